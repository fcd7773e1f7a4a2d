' Holds the filter criteria for the detailed sales pivot report as typed properties over the
' inherited FilterArguments filter store, with every filter addressed by ViewTableName plus a
' column name. Getters read through GetFilterValue or GetFilterParameter with a per-type default,
' while setters and Set methods call SetFilter with a DbType, a comparison operator, a readable
' description and a parameter name. Date columns can also hold a dynamic parameter type ID or a
' From/To pair kept under separate parameter names of the same column. The Id columns accept
' either one value or a list of values. The *_DataSource lookup tables need mSysArgs to be set and
' return Nothing otherwise.
Imports System.ServiceModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Torvovia.CoolstoreMap
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects.Utilities
Imports Torvovia.WarehouseMovementOrdering

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region " Detailed Sales Pivot Report Data "
    Partial Public Class DetailedSalesPivotReportCriteriaArguments
        Inherits FilterArguments

#Region " Filters "

        ''' <summary>
        ''' Tri-state filter on AccountPaid. The getter ignores arithOperator and passes Any as the
        ''' default value.
        ''' </summary>
        Public Property AccountPaid(Optional arithOperator As String = "=") As Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Data.YesNoAnyState)(ViewTableName, "AccountPaid", Data.YesNoAnyState.Any)
            End Get
            Set(value As Data.YesNoAnyState)
                ' The description puts the operator straight after the label, then a space and the
                ' enum name from Convert.ToString, so setting Any with "=" gives "Account Paid=
                ' Any". SetYesNoAnyStateFilter is given no DbType or parameter name.
                SetYesNoAnyStateFilter(ViewTableName, "AccountPaid", value, arithOperator, "Account Paid" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' Same tri-state pattern as AccountPaid, on the Priced column.
        ''' </summary>
        Public Property Priced(Optional arithOperator As String = "=") As Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Data.YesNoAnyState)(ViewTableName, "Priced", Data.YesNoAnyState.Any)
            End Get
            Set(value As Data.YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, "Priced", value, arithOperator, "Priced" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' The caller supplies the description text, so value carries the real DateTime while the
        ''' filter text can read differently. SetHarvestDate(d, "start of season", "&gt;=") is
        ''' described as "Harvest Date&gt;= start of season".
        ''' </summary>
        Public Sub SetHarvestDate(value As Date, description As String, Optional arithOperator As String = "=")
            ' The last argument is the parameter name. The bare column name is used here, while
            ' the From/To members pass the results of GetFromParameterName and GetToParameterName
            ' for the same column.
            SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date" & arithOperator & " " & description, "HarvestDate")
        End Sub

        Public Property HarvestDate(Optional arithOperator As String = "=") As Date
            Get
                ' Uses the overload without a parameter name and with Date.MinValue as the
                ' default, whereas FromHarvestDate and ToHarvestDate default to
                ' Constants.EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", Date.MinValue)
            End Get
            Set(value As Date)
                ' Convert.ToString on a Date follows the current culture and includes the time
                ' part, whereas the range members use ToShortDateString and show only the date.
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date " & arithOperator & " " & Convert.ToString(value), "HarvestDate")
            End Set
        End Property

        ''' <summary>
        ''' Lets callers tell a dynamic HarvestDate filter apart from a fixed one before reading the
        ''' type ID or the date properties.
        ''' </summary>
        Public Function HasDynamicHarvestDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "HarvestDate")
        End Function

        Public Property HarvestDateDynamicParameterTypeID As String
            Get
                ' A missing dynamic parameter is returned as String.Empty rather than Nothing, so
                ' callers can test for an empty string.
                Dim dynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "HarvestDate")
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' Stores a type ID, not a date, as a DateTime filter under the parameter name
                ' HarvestDate, the same name the single-value setters use.
                SetDynamicFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "HarvestDate")
            End Set
        End Property

        Public Sub SetHarvestDateDateRange(fromDate As Date, toDate As Date)
            ' Sets both bounds in one call. Any time part of toDate is passed through unchanged
            ' but does not appear in the description, because ToShortDateString drops it.
            SetDateRange(ViewTableName, "HarvestDate", fromDate, toDate, "Harvest Date >= " & fromDate.ToShortDateString, "Harvest Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromHarvestDate() As Date
            Get
                ' Lower bound of a HarvestDate range. It is read under
                ' GetFromParameterName("HarvestDate"), so it is kept apart from the single value
                ' and from the upper bound on the same column.
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", GetFromParameterName("HarvestDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at ">=", so the bound is inclusive no matter how the
                ' caller set other HarvestDate filters.
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, ">=", "Harvest Date >= " & value.ToShortDateString, GetFromParameterName("HarvestDate"))
            End Set
        End Property

        Public Property ToHarvestDate() As Date
            Get
                ' Upper-bound counterpart, read under GetToParameterName("HarvestDate") with
                ' Constants.EmptyDateValue as the default.
                Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", GetToParameterName("HarvestDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Fixed "<=" operator, so the bound is inclusive. The description shows only the
                ' short date even when value carries a time.
                SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "<=", "Harvest Date <= " & value.ToShortDateString, GetToParameterName("HarvestDate"))
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters follow the same two forms as HarvestDate: a Set method that takes caller
        ''' text for the description, and a property that describes the value itself.
        ''' </summary>
        Public Sub SetIndicativePricePerUnit(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "IndicativePricePerUnit", DbType.Decimal, value, arithOperator, "Indicative Price Per Unit" & arithOperator & " " & description, "IndicativePricePerUnit")
        End Sub

        Public Property IndicativePricePerUnit(Optional arithOperator As String = "=") As Decimal
            Get
                ' 0 is the default passed here, the same as a value explicitly set to 0.
                Return GetFilterValue(Of Decimal)(ViewTableName, "IndicativePricePerUnit", 0)
            End Get
            Set(value As Decimal)
                ' Setting IndicativePricePerUnit(">") = 2.5D stores a DbType.Decimal filter
                ' described as "Indicative Price Per Unit > 2.5" in a culture that uses a dot as
                ' the decimal separator.
                SetFilter(ViewTableName, "IndicativePricePerUnit", DbType.Decimal, value, arithOperator, "Indicative Price Per Unit " & arithOperator & " " & Convert.ToString(value), "IndicativePricePerUnit")
            End Set
        End Property

        Public Sub SetOrderedQuantity(value As Decimal, description As String, Optional arithOperator As String = "=")
            ' There is no space before the operator here, so SetOrderedQuantity(10, "ten", ">=")
            ' is described as "Ordered Quantity>= ten".
            SetFilter(ViewTableName, "OrderedQuantity", DbType.Decimal, value, arithOperator, "Ordered Quantity" & arithOperator & " " & description, "OrderedQuantity")
        End Sub

        Public Property OrderedQuantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "OrderedQuantity", 0)
            End Get
            Set(value As Decimal)
                ' The property form inserts a space before the operator, so setting
                ' OrderedQuantity("<") = 4 gives "Ordered Quantity < 4".
                SetFilter(ViewTableName, "OrderedQuantity", DbType.Decimal, value, arithOperator, "Ordered Quantity " & arithOperator & " " & Convert.ToString(value), "OrderedQuantity")
            End Set
        End Property

        Public Sub SetExchangeRate(value As Decimal, description As String, Optional arithOperator As String = "=")
            ' Exchange rate uses the same decimal pattern as OrderedQuantity, with the description
            ' text supplied by the caller.
            SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate" & arithOperator & " " & description, "ExchangeRate")
        End Sub

        Public Property ExchangeRate(Optional arithOperator As String = "=") As Decimal
            Get
                ' The getter ignores arithOperator and passes 0 as the default.
                Return GetFilterValue(Of Decimal)(ViewTableName, "ExchangeRate", 0)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "ExchangeRate", DbType.Decimal, value, arithOperator, "Exchange Rate " & arithOperator & " " & Convert.ToString(value), "ExchangeRate")
            End Set
        End Property

        ''' <summary>
        ''' Tri-state filter on ImportedFromFile, built the same way as AccountPaid.
        ''' </summary>
        Public Property ImportedFromFile(Optional arithOperator As String = "=") As Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Data.YesNoAnyState)(ViewTableName, "ImportedFromFile", Data.YesNoAnyState.Any)
            End Get
            Set(value As Data.YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, "ImportedFromFile", value, arithOperator, "Imported From File" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        Public Sub SetImportFileName(value As String, description As String, Optional arithOperator As String = "=")
            ' Strings are sent as DbType.AnsiString, which is a non-Unicode parameter type.
            SetFilter(ViewTableName, "ImportFileName", DbType.AnsiString, value, arithOperator, "Import File Name" & arithOperator & " " & description, "ImportFileName")
        End Sub

        Public Property ImportFileName(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the default read value.
                Return GetFilterValue(Of String)(ViewTableName, "ImportFileName", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString returns Nothing for a Nothing string, and VB concatenation
                ' treats that as empty, so setting Nothing still gives "Import File Name = ".
                SetFilter(ViewTableName, "ImportFileName", DbType.AnsiString, value, arithOperator, "Import File Name " & arithOperator & " " & Convert.ToString(value), "ImportFileName")
            End Set
        End Property

        Public Sub SetPackDate(value As Date, description As String, Optional arithOperator As String = "=")
            ' PackDate mirrors HarvestDate member for member: a single value, a dynamic type ID,
            ' and a From/To range, all on the PackDate column.
            SetFilter(ViewTableName, "PackDate", DbType.DateTime, value, arithOperator, "Pack Date" & arithOperator & " " & description, "PackDate")
        End Sub

        Public Property PackDate(Optional arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the default for the single-value read, as with HarvestDate.
                Return GetFilterValue(Of Date)(ViewTableName, "PackDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "PackDate", DbType.DateTime, value, arithOperator, "Pack Date " & arithOperator & " " & Convert.ToString(value), "PackDate")
            End Set
        End Property

        ''' <summary>
        ''' Lets callers tell a dynamic PackDate filter apart from a fixed one.
        ''' </summary>
        Public Function HasDynamicPackDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "PackDate")
        End Function

        Public Property PackDateDynamicParameterTypeID As String
            Get
                ' Returns String.Empty when no dynamic parameter is stored for PackDate.
                Dim dynamicParameter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "PackDate")
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' Stores the type ID under the parameter name PackDate, the name the single-value
                ' setters use.
                SetDynamicFilter(ViewTableName, "PackDate", DbType.DateTime, value, "PackDate")
            End Set
        End Property

        Public Sub SetPackDateDateRange(fromDate As Date, toDate As Date)
            ' Any time part of toDate is kept in the value but dropped from the description.
            SetDateRange(ViewTableName, "PackDate", fromDate, toDate, "Pack Date >= " & fromDate.ToShortDateString, "Pack Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromPackDate() As Date
            Get
                ' Lower bound, kept under GetFromParameterName("PackDate") with
                ' Constants.EmptyDateValue as the default.
                Return GetFilterValue(Of Date)(ViewTableName, "PackDate", GetFromParameterName("PackDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at ">=", so the bound is inclusive.
                SetFilter(ViewTableName, "PackDate", DbType.DateTime, value, ">=", "Pack Date >= " & value.ToShortDateString, GetFromParameterName("PackDate"))
            End Set
        End Property

        Public Property ToPackDate() As Date
            Get
                ' Upper bound, kept under GetToParameterName("PackDate").
                Return GetFilterValue(Of Date)(ViewTableName, "PackDate", GetToParameterName("PackDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at "<=", so the bound is inclusive.
                SetFilter(ViewTableName, "PackDate", DbType.DateTime, value, "<=", "Pack Date <= " & value.ToShortDateString, GetToParameterName("PackDate"))
            End Set
        End Property

        Public Sub SetProductCode(value As String, description As String, Optional arithOperator As String = "=")
            ' The product code and description filters share the string pattern of ImportFileName.
            ' arithOperator is passed to SetFilter as given.
            SetFilter(ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the default, and the getter ignores arithOperator.
                Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductCode", DbType.AnsiString, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' Filters on the description text of the product rather than its code.
            SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' This single-Id form and VarietyIds/SetVarietyIds both write the VarietyId column of
            ' ViewTableName. VarietyIds reads back either form.
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
        End Sub

        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is the default for the single Id.
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
            End Set
        End Property

        Public ReadOnly Property Variety_DataSource() As DataTable
            Get
                ' Returns Nothing until mSysArgs is set. Otherwise each read constructs a new
                ' Variety and runs FetchListForComboControl again.
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Variety(mSysArgs).FetchListForComboControl
            End Get
        End Property

        Public Property VarietyIds() As List(Of Object)
            Get
                ' Reads the VarietyId filter back as a list however it was set. No parameter gives
                ' an empty list, a stored IList is copied item by item, and a scalar is wrapped.
                ' After SetVarietyId(7, ...) this returns {7}, and after SetVarietyIds({3, 5},
                ' ...) it returns {3, 5}.
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                ' A stored FieldValue of Nothing fails the IList test and comes back as a
                ' one-element list holding Nothing.
                If TypeOf param.FieldValue Is IList Then
                    Dim items As IList = CType(param.FieldValue, IList)
                    For Each item As Object In items
                        Dim itemValue As Object = item
                        ' Items go into a new list, so callers can change the result without
                        ' changing the stored filter value.
                        values.Add(itemValue)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' The property setter passes no description or parameter name, while SetVarietyIds
                ' passes both.
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim strDescription As String
            ' codes only shapes the description, and values is what gets filtered. Codes {"A",
            ' "B"} give "Variety = (A, B)". Nothing gives an empty description.
            If codes IsNot Nothing Then
                strDescription = String.Join(", ", codes)
                ' An empty codes list joins to an empty string and is left empty rather than
                ' wrapped as "Variety = ()".
                If Len(strDescription) > 0 Then
                    strDescription = "Variety = (" & strDescription & ")"
                End If
            Else
                strDescription = String.Empty
            End If
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", strDescription, "VarietyId")
        End Sub

        Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            ' Filters on the variety code text in the view, apart from the VarietyId filter.
            SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        Public Sub SetVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' Filters on the variety description text in the view.
            SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
        End Sub

        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property

        Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Produce repeats the Variety pattern: a single Id, a lookup table, a list of Ids and
            ' code and description text filters.
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property

        Public ReadOnly Property Produce_DataSource() As DataTable
            Get
                ' Returns Nothing without mSysArgs. Otherwise it fetches a fresh Produce lookup
                ' table on each read.
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Produce(mSysArgs).FetchListForComboControl
            End Get
        End Property

        Public Property ProduceIds() As List(Of Object)
            Get
                ' Same read-back as VarietyIds: empty when unset, a copied list, or a wrapped
                ' single value.
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    Dim items As IList = CType(param.FieldValue, IList)
                    For Each item As Object In items
                        Dim itemValue As Object = item
                        values.Add(itemValue)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' No description or parameter name is passed here, unlike SetProduceIds.
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim strDescription As String
            ' Codes {"X", "Y"} give "Produce = (X, Y)". Nothing or an empty list leaves the
            ' description empty.
            If codes IsNot Nothing Then
                strDescription = String.Join(", ", codes)
                If Len(strDescription) > 0 Then
                    strDescription = "Produce = (" & strDescription & ")"
                End If
            Else
                strDescription = String.Empty
            End If
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", strDescription, "ProduceId")
        End Sub

        Public Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=")
            ' Filters on the produce code text in the view, apart from ProduceId.
            SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code" & arithOperator & " " & description, "ProduceCode")
        End Sub

        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
            End Set
        End Property

        Public Sub SetProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' Filters on the produce description text in the view.
            SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub

        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property

        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Grade repeats the Variety pattern on the GradeId column.
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
        End Sub

        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
            End Set
        End Property

        Public ReadOnly Property Grade_DataSource() As DataTable
            Get
                ' Returns Nothing without mSysArgs. Otherwise it fetches a fresh Grade lookup
                ' table on each read.
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Grade(mSysArgs).FetchListForComboControl
            End Get
        End Property

        Public Property GradeIds() As List(Of Object)
            Get
                ' Same read-back as VarietyIds: empty when unset, a copied list, or a wrapped
                ' single value.
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    Dim items As IList = CType(param.FieldValue, IList)
                    For Each item As Object In items
                        Dim itemValue As Object = item
                        values.Add(itemValue)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' No description or parameter name is passed here, unlike SetGradeIds.
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))
            Dim strDescription As String
            ' Codes {"G1", "G2"} give "Grade = (G1, G2)". Nothing or an empty list leaves the
            ' description empty.
            If codes IsNot Nothing Then
                strDescription = String.Join(", ", codes)
                If Len(strDescription) > 0 Then
                    strDescription = "Grade = (" & strDescription & ")"
                End If
            Else
                strDescription = String.Empty
            End If
            SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", strDescription, "GradeId")
        End Sub

        Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=")
            ' Filters on the grade code text in the view, apart from GradeId.
            SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        Public Sub SetGradeDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' Filters on the grade description text in the view.
            SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description" & arithOperator & " " & description, "GradeDescription")
        End Sub

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
            End Set
        End Property

        Public Sub SetHandlingUnitId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' Handling unit follows the Id pattern with a single value and a list property, but it
            ' has no Set method that takes codes.
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
        End Sub

        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
            End Set
        End Property

        Public ReadOnly Property HandlingUnit_DataSource() As DataTable
            Get
                ' Returns Nothing without mSysArgs. Otherwise it fetches a fresh HandlingUnit
                ' lookup table on each read.
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New HandlingUnit(mSysArgs).FetchListForComboControl
            End Get
        End Property

        Public Property HandlingUnitIds() As List(Of Object)
            Get
                ' Same read-back as VarietyIds: empty when unset, a copied list, or a wrapped
                ' single value.
                Dim param As FilterParameter = GetFilterParameter(ViewTableName, "HandlingUnitId")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim values As New List(Of Object)
                If TypeOf param.FieldValue Is IList Then
                    Dim items As IList = CType(param.FieldValue, IList)
                    For Each item As Object In items
                        Dim itemValue As Object = item
                        values.Add(itemValue)
                    Next
                Else
                    values.Add(param.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' This is the only way to store several handling unit Ids, and it passes no
                ' description or parameter name.
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property

#End Region


#Region " Aliases (Non Persisted) "

#End Region


#Region " Joins (Non Persisted) "

#End Region

    End Class
#End Region


End Class
