' Builds report filter criteria on the nested SalesSummaryCriteriaArguments class, one column at a
' time, for the view named by ViewTableName. Each setter hands the inherited SetFilter the view
' name, the column name, a DbType, the value, a comparison operator, a readable label and a
' parameter name. Each getter reads the same column back through GetFilterValue, with a typed
' default for the unset case. Product size, season and supplier module each add a combo data
' source built from mSysArgs and a multi-value id list that writes the same column as their
' single-value id property. The required date can be filtered by one value, by separate lower and
' upper bounds, by a range in one call, or by a dynamic parameter type.
Imports DorleZa.Models.Data
Imports Torvovia.Core.Data
Imports DorleZa.BusinessObjects.SharedFactoryMethods
Imports DorleZa.BusinessObjects.SharedReportingCriteria
Imports System.Collections.Generic
Imports System.Linq
Imports DorleZa.BusinessObjects.CommonTasks
Imports System.Data
Imports DorleZa.BusinessObjects.ReportDataFactoryMethods
Imports Torvovia.Core
Imports DorleZa.BusinessObjects.ReportDataCriteriaCommon
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region " Sales Summary Criteria Arguments "

    Partial Public Class SalesSummaryCriteriaArguments

        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' The operator argument matters only when writing. The getter ignores it, so
        ''' CurrencyDescription("&lt;&gt;") reads the same stored value as CurrencyDescription().
        ''' </summary>
        Public Property CurrencyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset filter reads as String.Empty, so a caller can't tell it apart from a
                ' filter whose value is the empty string.
                Return GetFilterValue(Of String)(ViewTableName, "CurrencyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The property setters put spaces round the operator, so setting "EUR" with "="
                ' yields the label "Currency Description = EUR". The last argument repeats the
                ' column name as the parameter name. FromRequiredDate and ToRequiredDate pass
                ' GetFromParameterName or GetToParameterName in that same place.
                SetFilter(ViewTableName, "CurrencyDescription", DbType.AnsiString, value, arithOperator, "Currency Description " & arithOperator & " " & Convert.ToString(value), "CurrencyDescription")
            End Set
        End Property

        ''' <summary>
        ''' The Set* methods take the label text apart from the value, so a number can be filtered
        ''' while the report shows the caller's own wording. The label is the column caption joined
        ''' straight to the operator, then a space and the description: 1.25 with description "1.25"
        ''' and "&gt;=" gives "Exchange Rate&gt;= 1.25".
        ''' </summary>
        Public Sub SetExchangeRate(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate" & arithOperator & " " & description, "ExchangeRate")
        End Sub

        ''' <summary>
        ''' A Decimal filter reads as 0D when absent, so having no filter and having a filter of
        ''' zero return the same number.
        ''' </summary>
        Public Property ExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "ExchangeRate", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the decimal with the current culture. Under a culture
                ' that uses a comma separator, 1.5 is labelled "Exchange Rate = 1,5".
                SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate " & arithOperator & " " & Convert.ToString(value), "ExchangeRate")
            End Set
        End Property

        ''' <summary>
        ''' Follows the SetExchangeRate pattern for the RevenueDefaultCurrency column, with a
        ''' Decimal parameter and a caller-supplied label.
        ''' </summary>
        Public Sub SetRevenueDefaultCurrency(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "RevenueDefaultCurrency", DbType.Decimal, value, arithOperator, "Revenue Default Currency" & arithOperator & " " & description, "RevenueDefaultCurrency")
        End Sub

        Public Property RevenueDefaultCurrency(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' An unset filter reads as 0D, the same value as an explicit zero filter.
                Return GetFilterValue(Of Decimal)(ViewTableName, "RevenueDefaultCurrency", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "RevenueDefaultCurrency", DbType.Decimal, value, arithOperator, "Revenue Default Currency " & arithOperator & " " & Convert.ToString(value), "RevenueDefaultCurrency")
            End Set
        End Property

        ''' <summary>
        ''' Indicative revenue is written under its own column name, separate from
        ''' RevenueDefaultCurrency, so each keeps its own filter.
        ''' </summary>
        Public Sub SetIndicativeRevenueDefaultCurrency(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "IndicativeRevenueDefaultCurrency", DbType.Decimal, value, arithOperator, "Indicative Revenue Default Currency" & arithOperator & " " & description, "IndicativeRevenueDefaultCurrency")
        End Sub

        ''' <summary>
        ''' Like the other Decimal properties, the getter ignores arithOperator and falls back to
        ''' 0D.
        ''' </summary>
        Public Property IndicativeRevenueDefaultCurrency(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "IndicativeRevenueDefaultCurrency", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "IndicativeRevenueDefaultCurrency", DbType.Decimal, value, arithOperator, "Indicative Revenue Default Currency " & arithOperator & " " & Convert.ToString(value), "IndicativeRevenueDefaultCurrency")
            End Set
        End Property

        ''' <summary>
        ''' TotalKg and ActualTotalKgs are written under different column names, so a weight filter
        ''' on one does not address the other.
        ''' </summary>
        Public Sub SetTotalKg(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TotalKg", DbType.Decimal, value, arithOperator, "Total Kg" & arithOperator & " " & description, "TotalKg")
        End Sub

        ''' <summary>
        ''' Reading gives 0D when no TotalKg filter exists. The operator passed to the getter is
        ''' unused.
        ''' </summary>
        Public Property TotalKg(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "TotalKg", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "TotalKg", DbType.Decimal, value, arithOperator, "Total Kg " & arithOperator & " " & Convert.ToString(value), "TotalKg")
            End Set
        End Property

        ''' <summary>
        ''' This is a tri-state filter that reads as YesNoAnyState.Any when unset. Writing goes
        ''' through SetYesNoAnyStateFilter instead of SetFilter, so no DbType or parameter name is
        ''' supplied here.
        ''' </summary>
        Public Property ImportedFromFile(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "ImportedFromFile", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' The label shows the enum's integer value through CInt, not its name, so the
                ' description carries a number for each state.
                SetYesNoAnyStateFilter(ViewTableName, "ImportedFromFile", value, arithOperator, "Imported From File" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

        ''' <summary>
        ''' DbType.AnsiString sends the file name as a non-Unicode string parameter. The description
        ''' is used only in the label.
        ''' </summary>
        Public Sub SetImportFileName(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ImportFileName", DbType.AnsiString, value, arithOperator, "Import File Name" & arithOperator & " " & description, "ImportFileName")
        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when no file-name filter exists, whatever operator is
        ''' passed.
        ''' </summary>
        Public Property ImportFileName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ImportFileName", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ImportFileName", DbType.AnsiString, value, arithOperator, "Import File Name " & arithOperator & " " & Convert.ToString(value), "ImportFileName")
            End Set
        End Property

        ''' <summary>
        ''' ActualTotalKgs takes a Decimal and builds its label from the caller's description, e.g.
        ''' 500 with "&gt;" and "500" gives "Actual Total Kgs&gt; 500".
        ''' </summary>
        Public Sub SetActualTotalKgs(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ActualTotalKgs", DbType.Decimal, value, arithOperator, "Actual Total Kgs" & arithOperator & " " & description, "ActualTotalKgs")
        End Sub

        ''' <summary>
        ''' An absent filter reads as 0D.
        ''' </summary>
        Public Property ActualTotalKgs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "ActualTotalKgs", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "ActualTotalKgs", DbType.Decimal, value, arithOperator, "Actual Total Kgs " & arithOperator & " " & Convert.ToString(value), "ActualTotalKgs")
            End Set
        End Property

        ''' <summary>
        ''' This is an integer id filter whose description lets the label show a size name instead
        ''' of the bare id: 7 with description "Large" gives "Product Size= Large".
        ''' </summary>
        Public Sub SetProductSizeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
        End Sub

        ''' <summary>
        ''' An unset filter reads as 0. ProductSizeIds writes the same ProductSizeId column, so this
        ''' single-value form and the list form address one filter.
        ''' </summary>
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductSizeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' Combo source for choosing sizes. It returns Nothing until mSysArgs is set; otherwise
        ''' each read builds a new ProductSize from mSysArgs and fetches its list again, with no
        ''' caching here.
        ''' </summary>
        Public ReadOnly Property ProductSize_DataSource As DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, New ProductSize(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        ''' Multi-value view of the ProductSizeId filter, returned as a new List(Of Object) on each
        ''' read. Changing the returned list changes nothing until it is assigned back.
        ''' </summary>
        Public Property ProductSizeIds As List(Of Object)
            Get
                ' Reads the raw criteria object so FieldValue can be inspected whether it holds
                ' one id or a list.
                Dim Criteria = GetFilterParameter(ViewTableName, "ProductSizeId")
                ' With no ProductSizeId filter the result is an empty list, not Nothing, so
                ' callers can loop over it without a null check.
                If Criteria Is Nothing Then Return New List(Of Object)
                Dim Vals As New List(Of Object)
                ' A list value is copied item by item. A single value, such as one written through
                ' ProductSizeId, becomes a one-item list. A String is not an IList, so a text
                ' value also lands as one item.
                If TypeOf Criteria.FieldValue Is IList Then
                    For Each Val As Object In CType(Criteria.FieldValue, IList)
                        Vals.Add(Val)
                    Next
                Else
                    Vals.Add(Criteria.FieldValue)
                End If
                Return Vals
            End Get
            Set(value As List(Of Object))
                ' Writes the whole list with "=" and passes neither a label nor a parameter name;
                ' SetProductSizeIds is the path that supplies a readable description.
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The ids go in values, while codes feed only the description text and are never sent as
        ''' filter values.
        ''' </summary>
        Public Sub SetProductSizeIds(values As List(Of Object), codes As List(Of Object))
            ' The codes are joined with ", ", so codes S, M and L give "S, M, L". A codes list
            ' that is Nothing or empty gives an empty string.
            Dim valuesDescription = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' Only a non-empty join gets the caption, e.g. "Product Size = (S, M, L)". Otherwise
            ' the label stays empty instead of reading "Product Size = ()".
            If Len(valuesDescription) > 0 Then valuesDescription = "Product Size = (" & valuesDescription & ")"
            ' values is passed on as given; nothing checks that its count matches codes.
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", valuesDescription, "ProductSizeId")
        End Sub

        ''' <summary>
        ''' Size code and size description are separate text columns from ProductSizeId, so
        ''' filtering by code does not touch the id list.
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no code filter exists.
        ''' </summary>
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the size's description text, with the operator passed through unchanged.
        ''' </summary>
        Public Sub SetProductSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
        End Sub

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Supplier marketer is filtered only by text here, through a code column and a separate
        ''' description column.
        ''' </summary>
        Public Sub SetSupplierMarketerCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierMarketerCode", DbType.AnsiString, value, arithOperator, "Supplier Marketer Code" & arithOperator & " " & description, "SupplierMarketerCode")
        End Sub

        Public Property SupplierMarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierMarketerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierMarketerCode", DbType.AnsiString, value, arithOperator, "Supplier Marketer Code " & arithOperator & " " & Convert.ToString(value), "SupplierMarketerCode")
            End Set
        End Property

        Public Sub SetSupplierMarketerDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierMarketerDescription", DbType.AnsiString, value, arithOperator, "Supplier Marketer Description" & arithOperator & " " & description, "SupplierMarketerDescription")
        End Sub

        ''' <summary>
        ''' The getter falls back to String.Empty, the same as the other text columns.
        ''' </summary>
        Public Property SupplierMarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierMarketerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierMarketerDescription", DbType.AnsiString, value, arithOperator, "Supplier Marketer Description " & arithOperator & " " & Convert.ToString(value), "SupplierMarketerDescription")
            End Set
        End Property

        ''' <summary>
        ''' Season ids follow the same single-value, list and combo-source pattern as product size,
        ''' under the SeasonId column.
        ''' </summary>
        Public Sub SetSeasonId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator, "Season" & arithOperator & " " & description, "SeasonId")
        End Sub

        ''' <summary>
        ''' Unset reads as 0. SeasonIds writes this same column.
        ''' </summary>
        Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SeasonId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator, "Season " & arithOperator & " " & Convert.ToString(value), "SeasonId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing without mSysArgs; otherwise each read builds a new Season and fetches
        ''' its combo list.
        ''' </summary>
        Public ReadOnly Property Season_DataSource As DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, New Season(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        ''' Always returns a new list: empty when no SeasonId filter exists, one item for a single
        ''' value, or a copy of a stored list.
        ''' </summary>
        Public Property SeasonIds As List(Of Object)
            Get
                Dim Criteria = GetFilterParameter(ViewTableName, "SeasonId")
                If Criteria Is Nothing Then Return New List(Of Object)
                Dim Vals As New List(Of Object)
                If TypeOf Criteria.FieldValue Is IList Then
                    For Each Val As Object In CType(Criteria.FieldValue, IList)
                        Vals.Add(Val)
                    Next
                Else
                    Vals.Add(Criteria.FieldValue)
                End If
                Return Vals
            End Get
            Set(value As List(Of Object))
                ' Writes with "=" and no label, the same as ProductSizeIds.
                SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes "W" and "S" produce the label "Season = (W, S)". With no codes the label stays
        ''' empty while the ids are still written.
        ''' </summary>
        Public Sub SetSeasonIds(values As List(Of Object), codes As List(Of Object))
            Dim valuesDescription = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If Len(valuesDescription) > 0 Then valuesDescription = "Season = (" & valuesDescription & ")"
            SetFilter(ViewTableName, "SeasonId", DbType.Int32, values, "=", valuesDescription, "SeasonId")
        End Sub

        ''' <summary>
        ''' The season code is its own text column, separate from SeasonId.
        ''' </summary>
        Public Sub SetSeasonCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SeasonCode", DbType.AnsiString, value, arithOperator, "Season Code" & arithOperator & " " & description, "SeasonCode")
        End Sub

        Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SeasonCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SeasonCode", DbType.AnsiString, value, arithOperator, "Season Code " & arithOperator & " " & Convert.ToString(value), "SeasonCode")
            End Set
        End Property

        ''' <summary>
        ''' Supplier module follows the same id, list and combo-source pattern under the
        ''' SupplierModuleId column.
        ''' </summary>
        Public Sub SetSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")
        End Sub

        ''' <summary>
        ''' An unset filter reads as 0, which is also what an explicit id 0 returns.
        ''' </summary>
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierModuleId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), "SupplierModuleId")
            End Set
        End Property

        ''' <summary>
        ''' Gives Nothing when mSysArgs is absent; otherwise a new SupplierModule built from
        ''' mSysArgs fetches the combo list.
        ''' </summary>
        Public ReadOnly Property SupplierModule_DataSource As DataTable
            Get
                Return If(mSysArgs Is Nothing, Nothing, New SupplierModule(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        ''' The getter wraps a single stored id in a list and copies a stored list, so the caller
        ''' never gets the stored object itself.
        ''' </summary>
        Public Property SupplierModuleIds As List(Of Object)
            Get
                Dim Criteria = GetFilterParameter(ViewTableName, "SupplierModuleId")
                If Criteria Is Nothing Then Return New List(Of Object)
                Dim Vals As New List(Of Object)
                If TypeOf Criteria.FieldValue Is IList Then
                    For Each Val As Object In CType(Criteria.FieldValue, IList)
                        Vals.Add(Val)
                    Next
                Else
                    Vals.Add(Criteria.FieldValue)
                End If
                Return Vals
            End Get
            Set(value As List(Of Object))
                ' Passes the list with "=" and no description.
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' With codes A and B the label reads "Supplier Module = (A, B)"; codes of Nothing leave it
        ''' empty.
        ''' </summary>
        Public Sub SetSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
            Dim valuesDescription = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            If Len(valuesDescription) > 0 Then valuesDescription = "Supplier Module = (" & valuesDescription & ")"
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, values, "=", valuesDescription, "SupplierModuleId")
        End Sub

        ''' <summary>
        ''' The module code and module description are text filters on their own columns.
        ''' </summary>
        Public Sub SetSupplierModuleCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleCode", DbType.AnsiString, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
        End Sub

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierModuleCode", DbType.AnsiString, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property

        Public Sub SetSupplierModuleDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator, "Supplier Module Description" & arithOperator & " " & description, "SupplierModuleDescription")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when unset.
        ''' </summary>
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator, "Supplier Module Description " & arithOperator & " " & Convert.ToString(value), "SupplierModuleDescription")
            End Set
        End Property

        ''' <summary>
        ''' Product codes, bar codes, label text and colour fields are all AnsiString columns that
        ''' use the shared text pattern.
        ''' </summary>
        Public Sub SetExternalProductCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ExternalProductCode", DbType.AnsiString, value, arithOperator, "External Product Code" & arithOperator & " " & description, "ExternalProductCode")
        End Sub

        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ExternalProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ExternalProductCode", DbType.AnsiString, value, arithOperator, "External Product Code " & arithOperator & " " & Convert.ToString(value), "ExternalProductCode")
            End Set
        End Property

        ''' <summary>
        ''' The bar code is filtered as text, so any leading zeros are sent as part of the string.
        ''' </summary>
        Public Sub SetExternalProductBarCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ExternalProductBarCode", DbType.AnsiString, value, arithOperator, "External Product Bar Code" & arithOperator & " " & description, "ExternalProductBarCode")
        End Sub

        Public Property ExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ExternalProductBarCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ExternalProductBarCode", DbType.AnsiString, value, arithOperator, "External Product Bar Code " & arithOperator & " " & Convert.ToString(value), "ExternalProductBarCode")
            End Set
        End Property

        ''' <summary>
        ''' The label product text filter passes the caller's operator unchanged to SetFilter.
        ''' </summary>
        Public Sub SetLabelProductText(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "LabelProductText", DbType.AnsiString, value, arithOperator, "Label Product Text" & arithOperator & " " & description, "LabelProductText")
        End Sub

        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "LabelProductText", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "LabelProductText", DbType.AnsiString, value, arithOperator, "Label Product Text " & arithOperator & " " & Convert.ToString(value), "LabelProductText")
            End Set
        End Property

        ''' <summary>
        ''' The colour code and colour description are separate columns, each with its own filter.
        ''' </summary>
        Public Sub SetProductColourCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductColourCode", DbType.AnsiString, value, arithOperator, "Product Colour Code" & arithOperator & " " & description, "ProductColourCode")
        End Sub

        Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductColourCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductColourCode", DbType.AnsiString, value, arithOperator, "Product Colour Code " & arithOperator & " " & Convert.ToString(value), "ProductColourCode")
            End Set
        End Property

        Public Sub SetProductColourDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductColourDescription", DbType.AnsiString, value, arithOperator, "Product Colour Description" & arithOperator & " " & description, "ProductColourDescription")
        End Sub

        ''' <summary>
        ''' An unset colour description reads as String.Empty.
        ''' </summary>
        Public Property ProductColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductColourDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProductColourDescription", DbType.AnsiString, value, arithOperator, "Product Colour Description " & arithOperator & " " & Convert.ToString(value), "ProductColourDescription")
            End Set
        End Property

        ''' <summary>
        ''' Sent as a DbType.DateTime parameter, so the value's time of day goes along with its
        ''' date.
        ''' </summary>
        Public Sub SetRequiredDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, arithOperator, "Required Date" & arithOperator & " " & description, "RequiredDate")
        End Sub

        ''' <summary>
        ''' Unset reads as Date.MinValue here, while FromRequiredDate and ToRequiredDate fall back
        ''' to Constants.EmptyDateValue.
        ''' </summary>
        Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "RequiredDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' The label uses Convert.ToString on the date, so it shows the current culture's
                ' full date and time text, not the short date used by the range labels.
                SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, arithOperator, "Required Date " & arithOperator & " " & Convert.ToString(value), "RequiredDate")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether RequiredDate holds a dynamic parameter instead of a fixed date. The date
        ''' getters here don't consult it.
        ''' </summary>
        Public Function HasDynamicRequiredDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "RequiredDate")
        End Function

        ''' <summary>
        ''' Returns String.Empty when no dynamic RequiredDate filter exists; otherwise it returns
        ''' the DynamicParameterTypeID stored on that filter.
        ''' </summary>
        Public Property RequiredDateDynamicParameterTypeID As String
            Get
                Dim Param = GetDynamicFilterParameter(ViewTableName, "RequiredDate")
                If Param Is Nothing Then Return String.Empty
                Return Param.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores the type id in place of a concrete date, with RequiredDate as the
                ' parameter name and no label text.
                SetDynamicFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, "RequiredDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call. The labels use ToShortDateString, so they follow the
        ''' current culture's short date pattern. A fromDate later than toDate is passed on without
        ''' a check.
        ''' </summary>
        Public Sub SetRequiredDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "RequiredDate", fromDate, toDate, "Required Date >= " & fromDate.ToShortDateString, "Required Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The lower bound is stored under GetFromParameterName("RequiredDate"), so it can sit
        ''' beside the upper bound on the same column.
        ''' </summary>
        Public Property FromRequiredDate As Date
            Get
                ' The four-argument GetFilterValue selects the bound by parameter name and returns
                ' Constants.EmptyDateValue when that bound is unset.
                Return GetFilterValue(Of Date)(ViewTableName, "RequiredDate", GetFromParameterName("RequiredDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Always uses ">=", so the lower bound includes the given date and time.
                SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, ">=", "Required Date >= " & value.ToShortDateString, GetFromParameterName("RequiredDate"))
            End Set
        End Property

        ''' <summary>
        ''' The upper bound is stored under GetToParameterName("RequiredDate"), separate from the
        ''' lower bound and from the plain RequiredDate filter.
        ''' </summary>
        Public Property ToRequiredDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "RequiredDate", GetToParameterName("RequiredDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Always uses "<=", so a date holding midnight admits only rows up to that moment,
                ' not the rest of that day.
                SetFilter(ViewTableName, "RequiredDate", DbType.DateTime, value, "<=", "Required Date <= " & value.ToShortDateString, GetToParameterName("RequiredDate"))
            End Set
        End Property

        ''' <summary>
        ''' Integer marketer filter with a caller-supplied label: 12 with description "North" gives
        ''' "Marketer= North". It writes the MarketerId column with MarketerId as the parameter
        ''' name.
        ''' </summary>
        Public Sub SetMarketerId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, "Marketer" & arithOperator & " " & description, "MarketerId")
        End Sub

    End Class

#End Region


End Class
