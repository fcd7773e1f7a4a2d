Imports Torvovia.Core
Imports DorleZa.Models
Imports DorleZa.DapperObjects
Imports Microsoft.VisualBasic
Imports System.Data
Imports Torvovia.Interfaces
Imports System.Linq
Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    ''' <summary>
    '''  Provides user interface for selecting values for 'TruckLoadSummary' report
    ''' </summary>
    Partial Public Class TruckLoadSummaryCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        '''  Sets value for filter on CustomerDescription.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetCustomerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The displayed text is the caller's description, not the value. This lets a name be
            ' shown while the value is what is filtered on.
            SetFilter(ViewTableName, FieldNames.CustomerDescription, DbType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, FieldNames.CustomerDescription)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on CustomerDescription.
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter ignores arithOperator and returns the stored value whatever operator
                ' it was set with. It returns String.Empty when no filter is set.
                Return GetFilterValue(ViewTableName, FieldNames.CustomerDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                ' Here the displayed text is the value itself, converted with Convert.ToString.
                SetFilter(ViewTableName, FieldNames.CustomerDescription, DbType.String, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), FieldNames.CustomerDescription)
            End Set
        End Property

        ''' <summary>
        '''  Sets value for filter on PalletId.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetPalletId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The description is caller text, such as a pallet number, while the filter compares
            ' the Id.
            SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, value, arithOperator, "Pallet" & arithOperator & " " & description, FieldNames.PalletId)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on PalletId.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no filter is set, so a filter on Id 0 cannot be told apart from
                ' no filter.
                Return GetFilterValue(ViewTableName, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                ' This setter shows the raw Id in the description.
                SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, value, arithOperator, "Pallet " & arithOperator & " " & Convert.ToString(value), FieldNames.PalletId)
            End Set
        End Property
        ''' <summary>
        '''  Real object which supplies data for selecting PalletId.
        ''' </summary>
        Public ReadOnly Property Pallet_DataSource() As DataTable
            Get
                ' Returns Nothing until mSysArgs is set. Each read creates a new Pallet and calls
                ' FetchListForComboControl again, so keep the table if it is bound more than once.
                If (mSysArgs Is Nothing) Then Return Nothing
                Dim rec As New Pallet(mSysArgs)
                Return rec.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        '''  Helps in creating a 'one of set' filter for PalletId
        ''' </summary>
        Public Property PalletIds() As List(Of Object)
            Get

                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, FieldNames.PalletId)
                ' With no PalletId filter this returns an empty list, never Nothing.
                If (filterParam Is Nothing) Then Return New List(Of Object)
                ' A new list is built on each read. Adding to or removing from the returned list
                ' does not change the filter, so assign changes back through PalletIds or
                ' SetPalletIds.
                Dim values As New List(Of Object)

                ' FieldValue is either a list (set through PalletIds or SetPalletIds) or a single
                ' value (set through PalletId or SetPalletId), because all of them write to the
                ' same view and field. Both shapes are flattened into one list here.
                If (TypeOf (filterParam.FieldValue) Is IList) Then
                    For Each value In CType(filterParam.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                ' Unlike SetPalletIds, this passes no display description and no parameter name,
                ' and the operator is always "=".
                SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        '''  Helps in creating a 'one of set' filter for PalletId. Also supplies the list of codes which are to be displayed for the filter.
        ''' </summary>
        Public Sub SetPalletIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String

            ' Codes are used only for the description and are not checked against values in count
            ' or order. Example: codes {"A1", "B2"} give "Pallet = (A1, B2)". A Nothing codes
            ' list, an empty one, or one whose entries join to "" leaves the description empty.
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Pallet = (" & description & ")"
            Else
                description = String.Empty
            End If
            ' Uses the same field and parameter name as PalletId, so reading PalletId afterwards
            ' reads this entry.
            SetFilter(ViewTableName, FieldNames.PalletId, DbType.Int32, values, "=", description, FieldNames.PalletId)
        End Sub

        ''' <summary>
        '''  Sets value for filter on OrderId.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderId, DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, FieldNames.OrderId)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on OrderId.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.OrderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.OrderId, DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderId)
            End Set
        End Property
        ''' <summary>
        '''  Real object which supplies data for selecting OrderId.
        ''' </summary>
        Public ReadOnly Property Order_DataSource() As DataTable
            Get
                ' Returns Nothing until mSysArgs is set. Each read builds a new Order and fetches
                ' the list again.
                If (mSysArgs Is Nothing) Then Return Nothing
                Dim rec As New Order(mSysArgs)
                Return rec.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        '''  Helps in creating a 'one of set' filter for OrderId
        ''' </summary>
        Public Property OrderIds() As List(Of Object)
            Get

                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, FieldNames.OrderId)
                If (filterParam Is Nothing) Then Return New List(Of Object)
                Dim values As New List(Of Object)

                ' Handles both a list from OrderIds or SetOrderIds and a single value from OrderId
                ' or SetOrderId. The result is a new list, so edits to it do not change the
                ' filter.
                If (TypeOf (filterParam.FieldValue) Is IList) Then
                    For Each value In CType(filterParam.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                ' No description or parameter name is passed, and the operator is fixed at "=".
                ' Use SetOrderIds to have codes shown.
                SetFilter(ViewTableName, FieldNames.OrderId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        '''  Helps in creating a 'one of set' filter for OrderId. Also supplies the list of codes which are to be displayed for the filter.
        ''' </summary>
        Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String

            ' Codes only build the description, for example {"O1", "O2"} gives "Order = (O1, O2)".
            ' Nothing, or codes joining to "", leaves it empty.
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Order = (" & description & ")"
            Else
                description = String.Empty
            End If
            ' Uses the same field and parameter name as OrderId.
            SetFilter(ViewTableName, FieldNames.OrderId, DbType.Int32, values, "=", description, FieldNames.OrderId)
        End Sub

        ''' <summary>
        '''  Sets value for filter on OrderNumber.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.OrderNumber, DbType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, FieldNames.OrderNumber)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on OrderNumber.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.OrderNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.OrderNumber, DbType.String, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), FieldNames.OrderNumber)
            End Set
        End Property

        ''' <summary>
        '''  Sets value for filter on PalletStatusId.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetPalletStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator, "Pallet Status" & arithOperator & " " & description, FieldNames.PalletStatusId)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on PalletStatusId.
        ''' </summary>
        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.PalletStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator, "Pallet Status " & arithOperator & " " & Convert.ToString(value), FieldNames.PalletStatusId)
            End Set
        End Property
        ''' <summary>
        '''  Real object which supplies data for selecting PalletStatusId.
        ''' </summary>
        Public ReadOnly Property PalletStatus_DataSource() As DataTable
            Get
                ' Returns Nothing until mSysArgs is set. Each read builds a new PalletStatus and
                ' fetches again.
                If (mSysArgs Is Nothing) Then Return Nothing
                Dim rec As New PalletStatus(mSysArgs)
                Return rec.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        '''  Helps in creating a 'one of set' filter for PalletStatusId
        ''' </summary>
        Public Property PalletStatusIds() As List(Of Object)
            Get

                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, FieldNames.PalletStatusId)
                If (filterParam Is Nothing) Then Return New List(Of Object)
                Dim values As New List(Of Object)

                ' Handles a list or a single value stored for PalletStatusId. The returned list is
                ' new on each read.
                If (TypeOf (filterParam.FieldValue) Is IList) Then
                    For Each value In CType(filterParam.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                ' No description or parameter name is passed, and the operator is fixed at "=".
                SetFilter(ViewTableName, FieldNames.PalletStatusId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        '''  Helps in creating a 'one of set' filter for PalletStatusId. Also supplies the list of codes which are to be displayed for the filter.
        ''' </summary>
        Public Sub SetPalletStatusIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String

            ' Codes only build the description. Nothing, or codes joining to "", leaves it empty.
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Pallet Status = (" & description & ")"
            Else
                description = String.Empty
            End If
            ' Uses the same field and parameter name as PalletStatusId.
            SetFilter(ViewTableName, FieldNames.PalletStatusId, DbType.Int32, values, "=", description, FieldNames.PalletStatusId)
        End Sub

        ''' <summary>
        '''  Sets value for filter on PalletStatusDescription.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetPalletStatusDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.PalletStatusDescription, DbType.String, value, arithOperator, "Pallet Status Description" & arithOperator & " " & description, FieldNames.PalletStatusDescription)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on PalletStatusDescription.
        ''' </summary>
        Public Property PalletStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.PalletStatusDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.PalletStatusDescription, DbType.String, value, arithOperator, "Pallet Status Description " & arithOperator & " " & Convert.ToString(value), FieldNames.PalletStatusDescription)
            End Set
        End Property

        ''' <summary>
        '''  Sets value for filter on TruckLoadDate.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetTruckLoadDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.TruckLoadDate, DbType.DateTime, value, arithOperator, "Truck Load Date" & arithOperator & " " & description, FieldNames.TruckLoadDate)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on TruckLoadDate.
        ''' </summary>
        Public Property TruckLoadDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is returned when no TruckLoadDate filter is set.
                Return GetFilterValue(ViewTableName, FieldNames.TruckLoadDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date uses the current culture and includes the time,
                ' unlike the date-only text of the range setters.
                SetFilter(ViewTableName, FieldNames.TruckLoadDate, DbType.DateTime, value, arithOperator, "Truck Load Date " & arithOperator & " " & Convert.ToString(value), FieldNames.TruckLoadDate)
            End Set
        End Property
        ''' <summary>
        '''  Checks whether filter has been set with computed values (eg: this week, last month etc.)
        ''' </summary>
        Public Function HasDynamicTruckLoadDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.TruckLoadDate)
        End Function
        ''' <summary>
        '''  Sets value for filter with computed value (eg: this week, last month etc.)
        ''' </summary>
        Public Property TruckLoadDateDynamicParameterTypeID() As String
            Get
                ' An empty string means no computed filter is held for TruckLoadDate.
                Dim dParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.TruckLoadDate)
                If (dParam Is Nothing) Then Return String.Empty
                Return dParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Only the dynamic parameter type ID is passed here, no dates.
                SetDynamicFilter(ViewTableName, FieldNames.TruckLoadDate, DbType.DateTime, value, FieldNames.TruckLoadDate)
            End Set
        End Property

        Public Sub SetTruckLoadDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both bounds are inclusive (>= and <=), each gets its own description, and the order
            ' of fromDate and toDate is not checked here.
            SetDateRange(ViewTableName, FieldNames.TruckLoadDate, fromDate, toDate, "Truck Load Date >= " & fromDate.ToShortDateString, "Truck Load Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        '''  Helps in creating a 'date range' filter for TruckLoadDate
        ''' </summary>
        Public Property FromTruckLoadDate() As Date
            Get
                ' An unset lower bound reads back as Constants.EmptyDateValue, not the
                ' Date.MinValue that TruckLoadDate returns, so test against the matching constant.
                Return GetFilterValue(ViewTableName, FieldNames.TruckLoadDate, GetFromParameterName(FieldNames.TruckLoadDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' The bound is stored under the name from GetFromParameterName, separate from the
                ' plain TruckLoadDate parameter, so a lower and an upper bound can both be held
                ' for the one field. The description shows the date only, in the current culture's
                ' short date format.
                SetFilter(ViewTableName, FieldNames.TruckLoadDate, DbType.DateTime, value, ">=", "Truck Load Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.TruckLoadDate))
            End Set
        End Property
        ''' <summary>
        '''  Helps in creating a 'date range' filter for TruckLoadDate
        ''' </summary>
        Public Property ToTruckLoadDate() As Date
            Get
                ' An unset upper bound reads back as Constants.EmptyDateValue.
                Return GetFilterValue(ViewTableName, FieldNames.TruckLoadDate, GetToParameterName(FieldNames.TruckLoadDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Stored under the name from GetToParameterName. The bound is inclusive, so the
                ' "<=" comparison applies to the full stored value, time included.
                SetFilter(ViewTableName, FieldNames.TruckLoadDate, DbType.DateTime, value, "<=", "Truck Load Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.TruckLoadDate))
            End Set
        End Property

        ''' <summary>
        '''  Sets value for filter on TruckLoadId.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetTruckLoadId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.TruckLoadId, DbType.Int32, value, arithOperator, "Truck Load" & arithOperator & " " & description, FieldNames.TruckLoadId)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on TruckLoadId.
        ''' </summary>
        Public Property TruckLoadId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.TruckLoadId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.TruckLoadId, DbType.Int32, value, arithOperator, "Truck Load " & arithOperator & " " & Convert.ToString(value), FieldNames.TruckLoadId)
            End Set
        End Property
        ''' <summary>
        '''  Real object which supplies data for selecting TruckLoadId.
        ''' </summary>
        Public ReadOnly Property TruckLoad_DataSource() As DataTable
            Get
                ' Returns Nothing until mSysArgs is set. Each read builds a new TruckLoad and
                ' fetches again.
                If (mSysArgs Is Nothing) Then Return Nothing
                Dim rec As New TruckLoad(mSysArgs)
                Return rec.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        '''  Helps in creating a 'one of set' filter for TruckLoadId
        ''' </summary>
        Public Property TruckLoadIds() As List(Of Object)
            Get

                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, FieldNames.TruckLoadId)
                If (filterParam Is Nothing) Then Return New List(Of Object)
                Dim values As New List(Of Object)

                ' Handles a list or a single value stored for TruckLoadId. The returned list is
                ' new on each read.
                If (TypeOf (filterParam.FieldValue) Is IList) Then
                    For Each value In CType(filterParam.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                ' No description or parameter name is passed, and the operator is fixed at "=".
                SetFilter(ViewTableName, FieldNames.TruckLoadId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        '''  Helps in creating a 'one of set' filter for TruckLoadId. Also supplies the list of codes which are to be displayed for the filter.
        ''' </summary>
        Public Sub SetTruckLoadIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String

            ' Codes only build the description. Nothing, or codes joining to "", leaves it empty.
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Truck Load = (" & description & ")"
            Else
                description = String.Empty
            End If
            ' Uses the same field and parameter name as TruckLoadId.
            SetFilter(ViewTableName, FieldNames.TruckLoadId, DbType.Int32, values, "=", description, FieldNames.TruckLoadId)
        End Sub

        ''' <summary>
        '''  Sets value for filter on TruckLoadPosition.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetTruckLoadPosition(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.TruckLoadPosition, DbType.Int32, value, arithOperator, "Truck Load Position" & arithOperator & " " & description, FieldNames.TruckLoadPosition)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on TruckLoadPosition.
        ''' </summary>
        Public Property TruckLoadPosition(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, FieldNames.TruckLoadPosition, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, FieldNames.TruckLoadPosition, DbType.Int32, value, arithOperator, "Truck Load Position " & arithOperator & " " & Convert.ToString(value), FieldNames.TruckLoadPosition)
            End Set
        End Property

        ''' <summary>
        '''  Sets value for filter on DespatchRef.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DespatchRef, DbType.String, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, FieldNames.DespatchRef)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on DespatchRef.
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.DespatchRef, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.DespatchRef, DbType.String, value, arithOperator, "Despatch Ref " & arithOperator & " " & Convert.ToString(value), FieldNames.DespatchRef)
            End Set
        End Property

        ''' <summary>
        '''  Sets value for filter on DespatchDate.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, FieldNames.DespatchDate)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on DespatchDate.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is returned when no DespatchDate filter is set.
                Return GetFilterValue(ViewTableName, FieldNames.DespatchDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), FieldNames.DespatchDate)
            End Set
        End Property
        ''' <summary>
        '''  Checks whether filter has been set with computed values (eg: this week, last month etc.)
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.DespatchDate)
        End Function
        ''' <summary>
        '''  Sets value for filter with computed value (eg: this week, last month etc.)
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID() As String
            Get
                ' An empty string means no computed filter is held for DespatchDate.
                Dim dParam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.DespatchDate)
                If (dParam Is Nothing) Then Return String.Empty
                Return dParam.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Only the dynamic parameter type ID is passed here, no dates.
                SetDynamicFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, FieldNames.DespatchDate)
            End Set
        End Property

        Public Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Same rules as SetTruckLoadDateDateRange: inclusive bounds, separate descriptions,
            ' order of fromDate and toDate not checked.
            SetDateRange(ViewTableName, FieldNames.DespatchDate, fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        '''  Helps in creating a 'date range' filter for DespatchDate
        ''' </summary>
        Public Property FromDespatchDate() As Date
            Get
                ' Unset reads back as Constants.EmptyDateValue, not Date.MinValue as DespatchDate
                ' returns.
                Return GetFilterValue(ViewTableName, FieldNames.DespatchDate, GetFromParameterName(FieldNames.DespatchDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Kept under the from-parameter name, so it sits alongside the upper bound and the
                ' plain DespatchDate filter.
                SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.DespatchDate))
            End Set
        End Property
        ''' <summary>
        '''  Helps in creating a 'date range' filter for DespatchDate
        ''' </summary>
        Public Property ToDespatchDate() As Date
            Get
                Return GetFilterValue(ViewTableName, FieldNames.DespatchDate, GetToParameterName(FieldNames.DespatchDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.DespatchDate))
            End Set
        End Property

        ''' <summary>
        '''  Sets value for filter on TruckLoadNumber.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetTruckLoadNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, FieldNames.TruckLoadNumber, DbType.String, value, arithOperator, "Truck Load Number" & arithOperator & " " & description, FieldNames.TruckLoadNumber)
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on TruckLoadNumber.
        ''' </summary>
        Public Property TruckLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, FieldNames.TruckLoadNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, FieldNames.TruckLoadNumber, DbType.String, value, arithOperator, "Truck Load Number " & arithOperator & " " & Convert.ToString(value), FieldNames.TruckLoadNumber)
            End Set
        End Property


        ''' <summary>
        '''   Contains the fields constants for filter arguments of TruckLoadSummary report
        ''' </summary>
        Public Class FieldNames
            ''' <summary>
            ''' The string values, not the constant names, are passed to SetFilter as field and
            ''' parameter names. Some differ in casing from their constant: CustomerId is
            ''' "CustomerID", OrderId is "OrderID" and PalletStatusId is "PalletStatusID".
            ''' </summary>
            Public Const PalletNumber As String = "PalletNumber"
            Public Const DriverId As String = "DriverId"
            Public Const DriverCode As String = "DriverCode"
            Public Const Quantity As String = "Quantity"
            Public Const ProductId As String = "ProductId"
            Public Const ProductDescription As String = "ProductDescription"
            Public Const VarietyCode As String = "VarietyCode"
            Public Const VarietyDescription As String = "VarietyDescription"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "ProduceCode"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const VarietyId As String = "VarietyId"
            Public Const ProductCode As String = "ProductCode"
            Public Const TransportCompanyId As String = "TransportCompanyId"
            Public Const TransportCompanyCode As String = "TransportCompanyCode"
            Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
            Public Const DriverName As String = "DriverName"
            Public Const CustomerId As String = "CustomerID"
            Public Const CustomerCode As String = "CustomerCode"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const PalletId As String = "PalletId"
            Public Const OrderId As String = "OrderID"
            Public Const OrderNumber As String = "OrderNumber"
            Public Const PalletStatusId As String = "PalletStatusID"
            Public Const PalletStatusDescription As String = "PalletStatusDescription"
            Public Const TruckLoadDate As String = "TruckLoadDate"
            Public Const TruckLoadId As String = "TruckLoadId"
            Public Const TruckLoadPosition As String = "TruckLoadPosition"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const DespatchDate As String = "DespatchDate"
            Public Const TruckLoadNumber As String = "TruckLoadNumber"

        End Class
    End Class

    ''' <summary>
    '''   Provides the inputting interface for report arguments.
    ''' </summary>
    <System.Reflection.DefaultMember("PaymentRunId")>
    Partial Public Class PaymentPoolExcludedProductReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Filters here are keyed on this view name and on literal field names. "PaymentRunId" and
        ''' "PackID" are repeated as strings in each member and in the RadPropertyKey attribute, so
        ''' a rename must change every copy.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PaymentPoolProduct"

        Public Sub New()

            MyBase.New()

        End Sub
        ''' <summary>
        ''' Builds an empty filter set first, then copies the filters from args into it. MyBase.New
        ''' must be the first statement in a VB constructor.
        ''' </summary>
        Public Sub New(args As FilterArguments)

            MyBase.New()
            MyBase.LoadFromBaseArgs(args)
        End Sub
        Public Sub SetPaymentRunId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The description uses the caller's text, so a run name can be shown while the filter
            ' uses the Id.
            SetFilter(ViewTableName, "PaymentRunId", DbType.Int32, value, arithOperator, "Payment Run" & arithOperator & " " & description, "PaymentRunId")
        End Sub

        ''' <summary>
        ''' RadPropertyKey names the same view and field as the filter calls below. The
        ''' DefaultMember attribute on the class names this property.
        ''' </summary>
        <System.ComponentModel.DisplayName("Payment Run"), RadPropertyKey(ViewTableName, "PaymentRunId"), RadListFilter(True, 0), System.ComponentModel.DataAnnotations.UIHint("MultiSelectPaymentRuns")> Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Typed read that returns 0 when no payment run filter is set.
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PaymentRunId", DbType.Int32, value, arithOperator, "Payment Run " & arithOperator & " " & Convert.ToString(value), "PaymentRunId")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Each read builds a new PaymentRun and fetches the
        ''' list again.
        ''' </summary>
        Public ReadOnly Property PaymentRun_DataSource() As DataTable
            Get
                If (mSysArgs Is Nothing) Then Return Nothing
                Dim rec As New PaymentRun(mSysArgs)
                Return rec.FetchListForComboControl
            End Get
        End Property
        Public Property PaymentRunIds() As List(Of Object)
            Get

                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "PaymentRunId")
                ' With no payment run filter this returns an empty list, never Nothing.
                If (filterParam Is Nothing) Then Return New List(Of Object)
                Dim values As New List(Of Object)

                ' Handles a list from PaymentRunIds or SetPaymentRunIds, or a single value from
                ' PaymentRunId or SetPaymentRunId. The returned list is new on each read.
                If (TypeOf (filterParam.FieldValue) Is IList) Then
                    For Each value In CType(filterParam.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(ByVal value As List(Of Object))
                ' No description or parameter name is passed, and the operator is fixed at "=".
                SetFilter(ViewTableName, "PaymentRunId", DbType.Int32, value, "=")
            End Set
        End Property
        Public Sub SetPaymentRunIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String

            ' Codes only build the description, for example {"R1", "R2"} gives "Payment Run = (R1,
            ' R2)". Nothing, or codes joining to "", leaves it empty.
            If (codes IsNot Nothing) Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then description = "Payment Run = (" & description & ")"
            Else
                description = String.Empty
            End If
            ' Uses the same field and parameter name as PaymentRunId.
            SetFilter(ViewTableName, "PaymentRunId", DbType.Int32, values, "=", description, "PaymentRunId")
        End Sub


        ''' <summary>
        '''  Sets value for filter on PackId.
        '''  Supplies value and description to be displayed for filter.
        ''' </summary>
        Public Sub SetPackId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The field and parameter name are both "PackID", with a capital D, unlike
            ' "PaymentRunId".
            SetFilter(ViewTableName, "PackID", DbType.Int32, value, arithOperator, "Pack" & arithOperator & " " & description, "PackID")
        End Sub
        ''' <summary>
        '''  Gets or sets value for filter on PackId.
        ''' </summary>
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no pack filter is set.
                Return GetFilterValue(ViewTableName, "PackID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackID", DbType.Int32, value, arithOperator, "Pack " & arithOperator & " " & Convert.ToString(value), "PackID")
            End Set
        End Property


    End Class

End Class
