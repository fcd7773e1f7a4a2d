' Typed filter criteria over despatch, order and vessel columns: each member reads or writes one
' filter entry addressed by ViewTableName plus a column name, through the inherited
' FilterArguments helpers (SetFilter, GetFilterValue, GetFilterParameter). Each ID column has a
' single-value property with an optional operator, a Set method that takes a caller-written
' description, a List(Of Object) property, a SetXxxIds method for multi-select, and a _DataSource
' property that builds combo lists once mSysArgs is set. DespatchDate also has from/to bounds
' under separate parameter names and a dynamic-parameter form. All values live in the base class's
' filter store, so members for the same column write to the same table and column.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Partial Public Class ReportDataFactory
    Implements IReportDataFactory
    Partial Public Class OrderConfirmationCriteriaArguments
        Inherits FilterArguments
        ''' <summary>
        ''' Empty constructor; filters are added later through the properties and Set methods.
        ''' </summary>
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Loads the filter state of an existing FilterArguments through the base class's
        ''' LoadFromBaseArgs, so a generic argument set can be read through these typed members.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub
        ''' <summary>
        ''' The description here is built without a space before the operator, e.g. value 12,
        ''' description "D-12" and the default "=" give "Despatch= D-12", while the DespatchId
        ''' setter gives "Despatch = 12".
        ''' </summary>
        Public Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchID")
        End Sub
        ''' <summary>
        ''' UIHint and DisplayName are the standard DataAnnotations and ComponentModel hints for the
        ''' editor template and label. The getter ignores arithOperator and returns only the stored
        ''' value.
        ''' </summary>
        <RadListFilterAttribute(True, 0), UIHint("MultiSelectDespatchs"), RadPropertyKey(ViewTableName, "DespatchID"), DisplayName("Despatch")> Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no DespatchID filter is stored, so 0 cannot be told apart from
                ' "no filter" through this property.
                Return GetFilterValue(Of Integer)(ViewTableName, "DespatchID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, String.Format("{0} {1} {2}", "Despatch", arithOperator, Convert.ToString(value)), "DespatchID")
            End Set
        End Property
        Public ReadOnly Property Despatch_DataSource As DataTable
            Get
                ' Without system arguments no lookup object can be built, so callers must handle a
                ' Nothing data source.
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' A new Despatch object is built and its list fetched on every read of this
                ' property; nothing is cached.
                Return New Despatch(Me.mSysArgs).FetchListForComboControl()

            End Get
        End Property
        Public Property DespatchIds() As List(Of Object)
            Get
                ' A missing parameter yields an empty list rather than Nothing, so callers can
                ' iterate the result directly.
                Dim prm As FilterParameter = Me.GetFilterParameter(ViewTableName, "DespatchID")
                If prm Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                ' A multi-select filter holds an IList, which is copied element by element into a
                ' fresh list. A single-value filter, e.g. 12 set through DespatchId, comes back as
                ' {12}. A stored Nothing is not an IList, so it comes back as a one-element list
                ' holding Nothing.
                If TypeOf prm.FieldValue Is System.Collections.IList Then
                    For Each obj As Object In CType(prm.FieldValue, IList)
                        result.Add(obj)
                    Next
                Else
                    result.Add(prm.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                ' This overload passes no description or parameter name, unlike SetDespatchIds,
                ' which supplies both.
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, "=")
            End Set
        End Property
        Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strDescr As String
            ' Codes become the readable description, e.g. {"D1", "D2"} gives "Despatch = (D1,
            ' D2)". An empty code list leaves the joined empty string unwrapped, and Nothing gives
            ' String.Empty.
            If codes IsNot Nothing Then
                strDescr = String.Join(", ", codes)
                If Len(strDescr) > 0 Then
                    strDescr = "Despatch = (" & strDescr & ")"
                End If
            Else
                strDescr = String.Empty
            End If
            ' The values list is passed through unchanged, even when it is Nothing or empty; only
            ' the description depends on codes.
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=", strDescr, "DespatchID")
        End Sub
        ''' <summary>
        ''' Same description pattern as SetDespatchId: label, operator with no leading space, then
        ''' the caller's text.
        ''' </summary>
        Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, "DespatchRef")
        End Sub

        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset reference reads as String.Empty, not Nothing.
                Return GetFilterValue(Of String)(ViewTableName, "DespatchRef", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Despatch Ref", arithOperator, Convert.ToString(value)), "DespatchRef")
            End Set
        End Property
        ''' <summary>
        ''' The caller supplies the formatted date text; the value itself is stored as
        ''' DbType.DateTime.
        ''' </summary>
        Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
        End Sub

        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Date.MinValue when unset, whereas FromDespatchDate and ToDespatchDate
                ' fall back to Constants.EmptyDateValue.
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, String.Format("{0} {1} {2}", "Despatch Date", arithOperator, Convert.ToString(value)), "DespatchDate")
            End Set
        End Property
        ''' <summary>
        ''' Asks the base class whether DespatchDate holds a dynamic parameter rather than a fixed
        ''' date.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "DespatchDate")
        End Function
        Public Property DespatchDateDynamicParameterTypeID() As String
            Get
                ' With no dynamic parameter the type ID reads as String.Empty.
                Dim prm As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "DespatchDate")
                If prm Is Nothing Then
                    Return String.Empty
                End If
                Return prm.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)

                ' The written value is the dynamic parameter type ID itself, stored against the
                ' DespatchDate column.
                SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")

            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call; each description uses ToShortDateString, so its text
        ''' follows the current culture's short date format.
        ''' </summary>
        Public Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub
        Public Property FromDespatchDate() As Date
            Get
                ' The lower bound is stored under the name GetFromParameterName("DespatchDate") on
                ' the same column, so it can coexist with the upper bound and with a plain
                ' DespatchDate filter.
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", MyBase.GetFromParameterName("DespatchDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always uses ">=", so the bound includes the given date.
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("DespatchDate"))
            End Set
        End Property

        Public Property ToDespatchDate() As Date
            Get
                ' Reads the upper bound from the name given by GetToParameterName, the counterpart
                ' of the FromDespatchDate parameter.
                Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", MyBase.GetToParameterName("DespatchDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Always uses "<=". When the stored value carries a time of day, the comparison
                ' includes that time as well as the date.
                SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, MyBase.GetToParameterName("DespatchDate"))
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as SetDespatchId for the OrderID column: "Order" plus operator plus caller
        ''' text.
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
        End Sub

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no OrderID filter exists; the getter ignores arithOperator.
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, String.Format("{0} {1} {2}", "Order", arithOperator, Convert.ToString(value)), "OrderID")
            End Set
        End Property
        Public ReadOnly Property Order_DataSource As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' Built afresh from mSysArgs on each read, like Despatch_DataSource.
                Return New Order(Me.mSysArgs).FetchListForComboControl()

            End Get
        End Property
        Public Property OrderIds() As List(Of Object)
            Get
                ' Same list conversion as DespatchIds: an IList is copied, a single value is
                ' wrapped, and a missing parameter gives an empty list.
                Dim prm As FilterParameter = Me.GetFilterParameter(ViewTableName, "OrderID")
                If prm Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf prm.FieldValue Is System.Collections.IList Then
                    For Each obj As Object In CType(prm.FieldValue, IList)
                        result.Add(obj)
                    Next
                Else
                    result.Add(prm.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
            End Set
        End Property
        Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strDescr As String
            ' Codes {"A", "B"} give the description "Order = (A, B)"; Nothing codes give
            ' String.Empty.
            If codes IsNot Nothing Then
                strDescr = String.Join(", ", codes)
                If Len(strDescr) > 0 Then
                    strDescr = "Order = (" & strDescr & ")"
                End If
            Else
                strDescr = String.Empty
            End If
            SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", strDescr, "OrderID")
        End Sub
        Public Sub SetVesselId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Column and parameter name are spelled "VesselId" here, not with the "ID" casing of
            ' DespatchID and OrderID; every Vessel member uses the same spelling.
            SetFilter(ViewTableName, "VesselId", DbType.Int32, value, arithOperator, "Vessel" & arithOperator & " " & description, "VesselId")
        End Sub

        Public Property VesselId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "VesselId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "VesselId", DbType.Int32, value, arithOperator, String.Format("{0} {1} {2}", "Vessel", arithOperator, Convert.ToString(value)), "VesselId")
            End Set
        End Property
        Public ReadOnly Property Vessel_DataSource As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' Returns Nothing until mSysArgs is set; otherwise each read builds a new Vessel
                ' and fetches its list.
                Return New Vessel(Me.mSysArgs).FetchListForComboControl()

            End Get
        End Property
        Public Property VesselIds() As List(Of Object)
            Get
                ' Same IList-or-single-value conversion as DespatchIds, keyed on "VesselId".
                Dim prm As FilterParameter = Me.GetFilterParameter(ViewTableName, "VesselId")
                If prm Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim result As New List(Of Object)
                If TypeOf prm.FieldValue Is System.Collections.IList Then
                    For Each obj As Object In CType(prm.FieldValue, IList)
                        result.Add(obj)
                    Next
                Else
                    result.Add(prm.FieldValue)
                End If
                Return result
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "VesselId", DbType.Int32, value, "=")
            End Set
        End Property
        Public Sub SetVesselIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strDescr As String
            ' Codes join into "Vessel = (...)"; Nothing codes give an empty description, and
            ' values are passed through unchanged.
            If codes IsNot Nothing Then
                strDescr = String.Join(", ", codes)
                If Len(strDescr) > 0 Then
                    strDescr = "Vessel = (" & strDescr & ")"
                End If
            Else
                strDescr = String.Empty
            End If
            SetFilter(ViewTableName, "VesselId", DbType.Int32, values, "=", strDescr, "VesselId")
        End Sub

        Public Sub SetVesselDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' String filter on the VesselDescription column; the description reads "Vessel
            ' Description" directly followed by the operator.
            SetFilter(ViewTableName, "VesselDescription", DbType.String, value, arithOperator, "Vessel Description" & arithOperator & " " & description, "VesselDescription")
        End Sub

        Public Property VesselDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An unset description reads as String.Empty; the getter ignores arithOperator.
                Return GetFilterValue(Of String)(ViewTableName, "VesselDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "VesselDescription", DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Vessel Description", arithOperator, Convert.ToString(value)), "VesselDescription")
            End Set
        End Property
        Public Sub SetVoyage(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Same pattern for Voyage: e.g. value "V1", description "V1" and "=" give "Voyage=
            ' V1".
            SetFilter(ViewTableName, "Voyage", DbType.String, value, arithOperator, "Voyage" & arithOperator & " " & description, "Voyage")
        End Sub

        Public Property Voyage(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Voyage", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The setter's description puts spaces round the operator, e.g. "Voyage = V1".
                SetFilter(ViewTableName, "Voyage", DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Voyage", arithOperator, Convert.ToString(value)), "Voyage")
            End Set
        End Property
        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' String filter on OrderNumber with a caller-written description.
            SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub

        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no OrderNumber filter is stored, whatever operator is
                ' passed.
                Return GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, String.Format("{0} {1} {2}", "Order Number", arithOperator, Convert.ToString(value)), "OrderNumber")
            End Set
        End Property

    End Class

End Class
