' Declares two nested criteria classes inside the partial ReportDataFactory, one for packaging
' material stocktake and one for delivery dockets, that turn typed report inputs into calls on
' their FilterArguments base. Each criterion pairs a Set method, which takes the value to filter
' on, a display text and an operator, with a property whose setter builds the display text from
' the value itself and whose getter reads the stored value back with a default. Multi-select
' fields take lists of IDs plus the matching codes, and the list properties turn what is stored
' back into a List(Of Object). Date fields also offer paired lower and upper bounds and a dynamic
' parameter type. The inherited base is the only state these members touch, reached through
' SetFilter, GetFilterValue, GetFilterParameter and the dynamic filter helpers.
Imports System.Web
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Core.CoreConstants
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

''' <summary>
''' This partial class is for report criteria collection objects.
''' Report criteria collections should be declared as methods here. 
''' The criteria collection objects are like wizard inputs that generate SQL where clauses.
''' </summary>
Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    ''' <summary>
    ''' Nested class that holds the field names that will be searched.
    ''' </summary>
    Partial Public Class PackagingMaterialInventoryStocktakeCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Sets one multi-value filter on PackagingMaterialId, with the operator fixed at "=". The
        ''' codes serve only as display text and the values are what get filtered on. With codes
        ''' {"BOX", "LID"} the description becomes "Packaging Material = (BOX, LID)". If codes is
        ''' Nothing, or it joins to an empty string, the description stays empty and has no label.
        ''' The values list is passed on unchanged, including when it is Nothing.
        ''' </summary>
        Public Sub SetPackagingMaterialIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim FilterDescription As String
            If (Not codes Is Nothing) Then
                FilterDescription = String.Join(", ", codes)
                ' An empty codes list joins to "", which fails this test, so no empty "()" label
                ' is ever produced.
                If Len(FilterDescription) > 0 Then
                    FilterDescription = "Packaging Material = (" & FilterDescription & ")"
                End If
            Else
                FilterDescription = String.Empty
            End If
            SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, values, "=", FilterDescription, "PackagingMaterialId")
        End Sub

        ''' <summary>
        ''' The value is what gets filtered on, while description is only display text. The operator
        ''' is written straight after the label with no space, so SetPackagingMaterialCode("P1",
        ''' "Pallet 1") gives "Packaging Material Code= Pallet 1".
        ''' </summary>
        Public Sub SetPackagingMaterialCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackagingMaterialCode", DbType.String, value, arithOperator, "Packaging Material Code" & arithOperator & " " & description, "PackagingMaterialCode")
        End Sub

        ''' <summary>
        ''' The optional operator is used only by the setter, for example
        ''' PackagingMaterialCode("&lt;&gt;") = "P1". The getter ignores it and returns String.Empty
        ''' when no filter is stored under that field.
        ''' </summary>
        Property PackagingMaterialCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Concatenating a Nothing string adds
                ' nothing. A Nothing value therefore leaves the description ending after the
                ' operator.
                SetFilter(ViewTableName, "PackagingMaterialCode", DbType.String, value, arithOperator, "Packaging Material Code" & arithOperator & " " & value, "PackagingMaterialCode")
            End Set
        End Property

        ''' <summary>
        ''' Works the same way as SetPackagingMaterialCode, but against the description column. A
        ''' call with "&gt;=" as the operator yields the text "Packaging Material Description&gt;= "
        ''' followed by the description argument.
        ''' </summary>
        Public Sub SetPackagingMaterialDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackagingMaterialDescription", DbType.String, value, arithOperator, "Packaging Material Description" & arithOperator & " " & description, "PackagingMaterialDescription")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument and falls back to String.Empty. The setter uses
        ''' the value itself as its display text, so the stored description always repeats the
        ''' filtered value.
        ''' </summary>
        Property PackagingMaterialDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackagingMaterialDescription", DbType.String, value, arithOperator, "Packaging Material Description" & arithOperator & " " & value, "PackagingMaterialDescription")
            End Set
        End Property

        ''' <summary>
        ''' Nested class to hold all the field names used in the fields and the criteria objects
        ''' </summary>
        Public Class FieldNames

            ''' <summary>
            ''' Each constant's value equals its own name, so callers can refer to the view's column
            ''' names without typing string literals.
            ''' </summary>
            Public Const PackagingMaterialInventoryId As String = "PackagingMaterialInventoryId"
            Public Const AvailableStock As String = "AvailableStock"
            Public Const FacilityId As String = "FacilityId"
            Public Const FacilityCode As String = "FacilityCode"
            Public Const FacilityDescription As String = "FacilityDescription"
            Public Const PackagingMaterialId As String = "PackagingMaterialId"
            Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
            Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"

        End Class

    End Class

    ''' <summary>
    ''' Nested class that holds the field names that will be searched.
    ''' </summary>
    Partial Public Class DeliveryDocketCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter in this class is keyed by this view name. Because it is a Const, the
        ''' RadPropertyKey attribute on DespatchId can also use it.
        ''' </summary>
        Public Const ViewTableName As String = "vw_DeliveryDocket"

        ''' <summary>
        ''' The parameterless constructor does no setup of its own, so an instance starts with
        ''' whatever state the base FilterArguments gives it.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Passes an existing FilterArguments to LoadFromBaseArgs, so generic arguments can be
        ''' reused through this typed class.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' The integer value is what gets filtered on, while description is display text only.
        ''' SetDespatchId(42, "DSP-42") stores 42 with the text "Despatch= DSP-42".
        ''' </summary>
        Public Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchID")
        End Sub

        ''' <summary>
        ''' DisplayName and UIHint are the standard ComponentModel and DataAnnotations attributes.
        ''' They supply the label "Despatch" and the UI template name "MultiSelectDespatchIds" for
        ''' this property.
        ''' </summary>
        <DisplayName("Despatch")>
        <RadPropertyKey(ViewTableName, "DespatchID")>
        <UIHint("MultiSelectDespatchIds")>
        <RadListFilter(True, 0)>
        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no DespatchID filter is stored. The other integer fields in this
                ' class fall back to Constants.EmptyValue instead.
                Return GetFilterValue(Of Integer)(ViewTableName, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                ' Unlike SetDespatchId, this text has a space before the operator, so setting
                ' DespatchId to 7 gives "Despatch = 7".
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Otherwise it builds a table from
        ''' GetDataTableGroupedByFieldName for the view, passing "DespatchID" as the field and
        ''' "Despatch" as the remaining argument.
        ''' </summary>
        Public ReadOnly Property Despatch_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "DespatchID", "Despatch")
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reads back the DespatchID filter as a list whatever shape it was stored in. Each element
        ''' of a stored IList is copied into a new list, a single stored value becomes a one-item
        ''' list, and an empty list is returned when no filter exists. Because a fresh list is
        ''' always built, changing the result never changes the stored filter.
        ''' </summary>
        Public Property DespatchIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, "DespatchID")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    ' A string does not implement IList, so a single string value is added as one
                    ' element here rather than split into characters.
                    If TypeOf param.FieldValue Is IList Then
                        For Each item In CType(param.FieldValue, IList)
                            result.Add(item)
                        Next
                    Else
                        result.Add(param.FieldValue)
                    End If
                    Return result
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' This setter passes no display text or parameter name, unlike SetDespatchIds. Use
                ' SetDespatchIds when the report needs a readable description.
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as SetPackagingMaterialIds. Values {3, 9} with codes {"D3", "D9"} give the
        ''' description "Despatch = (D3, D9)", while Nothing or empty codes give an empty
        ''' description.
        ''' </summary>
        Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim FilterDescription As String
            If (Not codes Is Nothing) Then
                FilterDescription = String.Join(", ", codes)
                If Len(FilterDescription) > 0 Then
                    FilterDescription = "Despatch = (" & FilterDescription & ")"
                End If
            Else
                FilterDescription = String.Empty
            End If
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=", FilterDescription, "DespatchID")
        End Sub

        ''' <summary>
        ''' The operator is written directly after "Despatch Ref" with no space, followed by a space
        ''' and the given description.
        ''' </summary>
        Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, "DespatchRef")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument and returns String.Empty when nothing is
        ''' stored.
        ''' </summary>
        Property DespatchRef(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DespatchRef", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref" & arithOperator & " " & value, "DespatchRef")
            End Set
        End Property

        ''' <summary>
        ''' Stores a single DateTime comparison on DespatchDate under its own field name as the
        ''' parameter. This is separate from the bounds that FromDespatchDate and ToDespatchDate
        ''' store under derived parameter names.
        ''' </summary>
        Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
        End Sub

        Property DespatchDate(Optional arithOperator As String = "=") As Date
            Get
                ' Falls back to Constants.EmptyDateValue, so callers should compare against that
                ' constant rather than Nothing to detect an unset date.
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' CStr formats the full date and time in the current culture. The range setters
                ' below use ToShortDateString instead, so the two paths produce different
                ' description text.
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & CStr(value), "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Reports whether a dynamic parameter exists for DespatchDate, delegating entirely to
        ''' HasDynamicParameter on the same view and field.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function

        ''' <summary>
        ''' The getter returns String.Empty when no dynamic parameter exists for DespatchDate, and
        ''' otherwise returns that parameter's DynamicParameterTypeID. The setter passes the type ID
        ''' to SetDynamicFilter under the same field name, so reads and writes refer to the same
        ''' entry.
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID As String
            Get
                Dim item As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
                If item Is Nothing Then
                    Return String.Empty
                Else
                    Return item.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call through SetDateRange. Each bound gets its own description,
        ''' "&gt;=" for fromDate and "&lt;=" for toDate, with each date shown in short date form.
        ''' </summary>
        Public Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Reads and writes the lower bound under the parameter name from GetFromParameterName
        ''' rather than the plain field name. The getter must use that same name to find the value,
        ''' and falls back to EmptyDateValue.
        ''' </summary>
        Property FromDespatchDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetFromParameterName("DespatchDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' The mirror of FromDespatchDate: it uses "&lt;=" and the name from GetToParameterName for
        ''' the upper bound, so the lower and upper bounds are stored under different parameter
        ''' names.
        ''' </summary>
        Property ToDespatchDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetToParameterName("DespatchDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName("DespatchDate"))
            End Set
        End Property

        ''' <summary>
        ''' Same single-comparison pattern as SetDespatchDate, applied to the EstimatedArrivalDate
        ''' column.
        ''' </summary>
        Public Sub SetEstimatedArrivalDate(ByVal value As Date, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date" & arithOperator & " " & description, "EstimatedArrivalDate")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument and returns EmptyDateValue when unset. The
        ''' setter builds its description with CStr, so the text follows the current culture's date
        ''' format.
        ''' </summary>
        Property EstimatedArrivalDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date" & arithOperator & " " & CStr(value), "EstimatedArrivalDate")
            End Set
        End Property

        ''' <summary>
        ''' Delegates to HasDynamicParameter for EstimatedArrivalDate, matching
        ''' HasDynamicDespatchDate.
        ''' </summary>
        Public Function HasDynamicEstimatedArrivalDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "EstimatedArrivalDate")
        End Function

        ''' <summary>
        ''' Returns String.Empty when no dynamic parameter is stored. The setter writes through
        ''' SetDynamicFilter under the same field name that the getter reads.
        ''' </summary>
        Public Property EstimatedArrivalDateDynamicParameterTypeID As String
            Get
                Dim item As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "EstimatedArrivalDate")
                If item Is Nothing Then
                    Return String.Empty
                Else
                    Return item.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "EstimatedArrivalDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets the lower and upper arrival date bounds together, each with its own short-date
        ''' description.
        ''' </summary>
        Public Sub SetEstimatedArrivalDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "EstimatedArrivalDate", fromDate, toDate, "Estimated Arrival Date >= " & fromDate.ToShortDateString, "Estimated Arrival Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Uses the parameter name from GetFromParameterName with "&gt;=", so this bound does not
        ''' take the plain EstimatedArrivalDate parameter name used by the single-comparison setter.
        ''' </summary>
        Property FromEstimatedArrivalDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", GetFromParameterName("EstimatedArrivalDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, ">=", "Estimated Arrival Date >= " & value.ToShortDateString, GetFromParameterName("EstimatedArrivalDate"))
            End Set
        End Property

        ''' <summary>
        ''' Uses the name from GetToParameterName with "&lt;=", so it is the counterpart of
        ''' FromEstimatedArrivalDate.
        ''' </summary>
        Property ToEstimatedArrivalDate As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", GetToParameterName("EstimatedArrivalDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "<=", "Estimated Arrival Date <= " & value.ToShortDateString, GetToParameterName("EstimatedArrivalDate"))
            End Set
        End Property

        ''' <summary>
        ''' SetPalletSpaces(10, "ten", "&gt;") stores 10 with the description "Pallet Spaces&gt;
        ''' ten".
        ''' </summary>
        Public Sub SetPalletSpaces(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletSpaces", DbType.Int32, value, arithOperator, "Pallet Spaces" & arithOperator & " " & description, "PalletSpaces")
        End Sub

        ''' <summary>
        ''' Defaults to Constants.EmptyValue when unset. The setter uses CStr(value) as its display
        ''' text.
        ''' </summary>
        Property PalletSpaces(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PalletSpaces", Torvovia.Interfaces.Constants.EmptyValue)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PalletSpaces", DbType.Int32, value, arithOperator, "Pallet Spaces" & arithOperator & " " & CStr(value), "PalletSpaces")
            End Set
        End Property

        ''' <summary>
        ''' The value is filtered on, while description is display text appended after "Chep Docket
        ''' Number" and the operator.
        ''' </summary>
        Public Sub SetChepDocketNumber(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ChepDocketNumber", DbType.String, value, arithOperator, "Chep Docket Number" & arithOperator & " " & description, "ChepDocketNumber")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and returns String.Empty when no ChepDocketNumber filter
        ''' is stored.
        ''' </summary>
        Property ChepDocketNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ChepDocketNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ChepDocketNumber", DbType.String, value, arithOperator, "Chep Docket Number" & arithOperator & " " & value, "ChepDocketNumber")
            End Set
        End Property

        ''' <summary>
        ''' The integer value is what gets filtered on and description is display only.
        ''' SetOrderId(42, "SO-42") gives "Order= SO-42".
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
        End Sub

        ''' <summary>
        ''' Defaults to Constants.EmptyValue, unlike DespatchId, which defaults to 0.
        ''' </summary>
        Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderID", Torvovia.Interfaces.Constants.EmptyValue)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & CStr(value), "OrderID")
            End Set
        End Property

        ''' <summary>
        ''' Same read-back logic as DespatchIds. A stored IList is copied item by item, a single
        ''' value is wrapped, and no filter gives an empty list.
        ''' </summary>
        Public Property OrderIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, "OrderID")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    If TypeOf param.FieldValue Is IList Then
                        For Each item In CType(param.FieldValue, IList)
                            result.Add(item)
                        Next
                    Else
                        result.Add(param.FieldValue)
                    End If
                    Return result
                End If
            End Get
            Set(ByVal value As List(Of Object))
                ' Passes no description or parameter name, so reports get no readable text from
                ' this path. SetOrderIds supplies both.
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' With codes {"SO1", "SO2"} the description becomes "Order = (SO1, SO2)". Nothing or empty
        ''' codes leave it empty, and values is passed through unchanged.
        ''' </summary>
        Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim FilterDescription As String
            If (Not codes Is Nothing) Then
                FilterDescription = String.Join(", ", codes)
                If Len(FilterDescription) > 0 Then
                    FilterDescription = "Order = (" & FilterDescription & ")"
                End If
            Else
                FilterDescription = String.Empty
            End If
            SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", FilterDescription, "OrderID")
        End Sub

        ''' <summary>
        ''' Display text is "Order Type" followed directly by the operator, then a space and
        ''' description.
        ''' </summary>
        Public Sub SetOrderTypeId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value, arithOperator, "Order Type" & arithOperator & " " & description, "OrderTypeID")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument and defaults to Constants.EmptyValue.
        ''' </summary>
        Property OrderTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderTypeID", Torvovia.Interfaces.Constants.EmptyValue)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value, arithOperator, "Order Type" & arithOperator & " " & CStr(value), "OrderTypeID")
            End Set
        End Property

        ''' <summary>
        ''' Returns a fresh list on every read, either the copied IList items, the single stored
        ''' value, or an empty list when nothing is stored.
        ''' </summary>
        Public Property OrderTypeIds As List(Of Object)
            Get
                Dim param = GetFilterParameter(ViewTableName, "OrderTypeID")
                If param Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    If TypeOf param.FieldValue Is IList Then
                        For Each item In CType(param.FieldValue, IList)
                            result.Add(item)
                        Next
                    Else
                        result.Add(param.FieldValue)
                    End If
                    Return result
                End If
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The description takes the form "Order Type = (codes)" only when the joined codes are
        ''' non-empty. Otherwise it is empty.
        ''' </summary>
        Public Sub SetOrderTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim FilterDescription As String
            If (Not codes Is Nothing) Then
                FilterDescription = String.Join(", ", codes)
                If Len(FilterDescription) > 0 Then
                    FilterDescription = "Order Type = (" & FilterDescription & ")"
                End If
            Else
                FilterDescription = String.Empty
            End If
            SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, values, "=", FilterDescription, "OrderTypeID")
        End Sub

        ''' <summary>
        ''' Stores a string comparison on OrderNumber, and the operator may be something other than
        ''' "=".
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and returns String.Empty when unset.
        ''' </summary>
        Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & value, "OrderNumber")
            End Set
        End Property

        ''' <summary>
        ''' The label here is "PONumber" with no space, so the text reads, for example, "PONumber=
        ''' PO-1".
        ''' </summary>
        Public Sub SetPoNumber(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, "PONumber" & arithOperator & " " & description, "PONumber")
        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when unset. The setter repeats the value itself as its
        ''' display text.
        ''' </summary>
        Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PONumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, "PONumber" & arithOperator & " " & value, "PONumber")
            End Set
        End Property

        ''' <summary>
        ''' The description argument, not value, follows "Source Facility Code" and the operator in
        ''' the display text.
        ''' </summary>
        Public Sub SetSourceFacilityCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceFacilityCode", DbType.String, value, arithOperator, "Source Facility Code" & arithOperator & " " & description, "SourceFacilityCode")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument and defaults to String.Empty.
        ''' </summary>
        Property SourceFacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceFacilityCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SourceFacilityCode", DbType.String, value, arithOperator, "Source Facility Code" & arithOperator & " " & value, "SourceFacilityCode")
            End Set
        End Property

        ''' <summary>
        ''' Same string-filter pattern, applied to SourceFacilityDescription.
        ''' </summary>
        Public Sub SetSourceFacilityDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceFacilityDescription", DbType.String, value, arithOperator, "Source Facility Description" & arithOperator & " " & description, "SourceFacilityDescription")
        End Sub

        ''' <summary>
        ''' Because the setter's text ends with the value, a Nothing value leaves the description
        ''' ending after the operator and a space.
        ''' </summary>
        Property SourceFacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceFacilityDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SourceFacilityDescription", DbType.String, value, arithOperator, "Source Facility Description" & arithOperator & " " & value, "SourceFacilityDescription")
            End Set
        End Property

        ''' <summary>
        ''' The value is filtered on. The description is shown after "Destination Code" and the
        ''' operator.
        ''' </summary>
        Public Sub SetDestinationCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationCode", DbType.String, value, arithOperator, "Destination Code" & arithOperator & " " & description, "DestinationCode")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and returns String.Empty when no DestinationCode filter
        ''' exists.
        ''' </summary>
        Property DestinationCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationCode", DbType.String, value, arithOperator, "Destination Code" & arithOperator & " " & value, "DestinationCode")
            End Set
        End Property

        ''' <summary>
        ''' Same pattern, applied to DestinationDescription.
        ''' </summary>
        Public Sub SetDestinationDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationDescription", DbType.String, value, arithOperator, "Destination Description" & arithOperator & " " & description, "DestinationDescription")
        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when unset, and the setter's display text repeats the
        ''' value.
        ''' </summary>
        Property DestinationDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationDescription", DbType.String, value, arithOperator, "Destination Description" & arithOperator & " " & value, "DestinationDescription")
            End Set
        End Property

        ''' <summary>
        ''' The street number is stored as a DbType.String filter, so any operator compares it as
        ''' text rather than as a number.
        ''' </summary>
        Public Sub SetDestinationStreetNo(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationStreetNo", DbType.String, value, arithOperator, "Destination Street No" & arithOperator & " " & description, "DestinationStreetNo")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument and defaults to String.Empty.
        ''' </summary>
        Property DestinationStreetNo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationStreetNo", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationStreetNo", DbType.String, value, arithOperator, "Destination Street No" & arithOperator & " " & value, "DestinationStreetNo")
            End Set
        End Property

        ''' <summary>
        ''' Same string-filter pattern, applied to DestinationRoad.
        ''' </summary>
        Public Sub SetDestinationRoad(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationRoad", DbType.String, value, arithOperator, "Destination Road" & arithOperator & " " & description, "DestinationRoad")
        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when unset.
        ''' </summary>
        Property DestinationRoad(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationRoad", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationRoad", DbType.String, value, arithOperator, "Destination Road" & arithOperator & " " & value, "DestinationRoad")
            End Set
        End Property

        ''' <summary>
        ''' Same string-filter pattern, applied to DestinationSuburb.
        ''' </summary>
        Public Sub SetDestinationSuburb(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationSuburb", DbType.String, value, arithOperator, "Destination Suburb" & arithOperator & " " & description, "DestinationSuburb")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and defaults to String.Empty.
        ''' </summary>
        Property DestinationSuburb(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationSuburb", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationSuburb", DbType.String, value, arithOperator, "Destination Suburb" & arithOperator & " " & value, "DestinationSuburb")
            End Set
        End Property

        ''' <summary>
        ''' Same string-filter pattern, applied to DestinationTown.
        ''' </summary>
        Public Sub SetDestinationTown(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationTown", DbType.String, value, arithOperator, "Destination Town" & arithOperator & " " & description, "DestinationTown")
        End Sub

        ''' <summary>
        ''' The getter returns String.Empty when unset.
        ''' </summary>
        Property DestinationTown(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationTown", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationTown", DbType.String, value, arithOperator, "Destination Town" & arithOperator & " " & value, "DestinationTown")
            End Set
        End Property

        ''' <summary>
        ''' The post code is stored as DbType.String, so "&lt;" and "&gt;" compare it as text.
        ''' </summary>
        Public Sub SetDestinationPostCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationPostCode", DbType.String, value, arithOperator, "Destination Post Code" & arithOperator & " " & description, "DestinationPostCode")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument and defaults to String.Empty. The setter's text
        ''' ends with the value itself.
        ''' </summary>
        Property DestinationPostCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationPostCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationPostCode", DbType.String, value, arithOperator, "Destination Post Code" & arithOperator & " " & value, "DestinationPostCode")
            End Set
        End Property

    End Class

End Class
