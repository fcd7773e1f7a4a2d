' A designer-visible user control for editing a subscriber SQL query, picking a stored example
' query, testing the query and mapping each of its result columns to a filter property name. Each
' change to the query text marks the control dirty and rebuilds the match grid, listing the
' query's result columns beside an empty "Filter Name" column. The filter-name lookup is then
' filled from the print grid column data of the process chosen by RadProcessID. Choosing the test
' tab runs the query into a test grid, and double-clicking an example copies its query into the
' editor. Init must run first so that mSysArgs is set, and SubscriberFilterMatchData can only
' restore mappings after the match grid has been built.
Imports Torvovia.Core

<System.ComponentModel.ToolboxItem(True)> _
Public Class SubscriptionDataDrivenControl
    Inherits BaseUserControl

    ''' <summary>
    ''' Cached example record, reused across reads of SubscriberQueryExample and reloaded only when
    ''' the selected list ID no longer matches its ID.
    ''' </summary>
    Private mSubscriberQueryExample As SubscriberQueryExample
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SubscriberQueryExampleId() As Integer
        Get
            ' Reads as 0 during initialization, so SubscriberQueryExample then starts a new record
            ' instead of opening one.
            Return If(Me.IsInitializing, 0, UIHelper.ListBoxCtrlValueGet(ListBoxCtrlSubscriberQueryExampleId))
        End Get
        Set(ByVal value As Integer)
            UIHelper.ListBoxCtrlValueSet(Me.ListBoxCtrlSubscriberQueryExampleId, value)
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SubscriberQueryExample() As SubscriberQueryExample
        Get
            ' On first access a new record is created, so the ID comparison below always has an
            ' object to test.
            If mSubscriberQueryExample Is Nothing Then
                mSubscriberQueryExample = New SubscriberQueryExample(mSysArgs)
                mSubscriberQueryExample.AddNew()
            End If
            With mSubscriberQueryExample
                'If we have changed rows - we need to replace our object with the current record
                If CInt(.ID) <> SubscriberQueryExampleId Then
                    ' ID 0 means nothing is selected in the list, so a blank record replaces the
                    ' current one.
                    If SubscriberQueryExampleId = 0 Then
                        'Create new object
                        .AddNew()
                    Else
                        Dim result As Interfaces.IMethodResult = .OpenRecord(SubscriberQueryExampleId)
                        If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read builds a
                            ' fresh object instead of reusing the one whose open failed.
                            mSubscriberQueryExample = Nothing
                            Throw New ApplicationException("Unable to open Subscriber Query Example record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me.mSubscriberQueryExample
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SubscriberQuery() As String
        Get
            If Me.IsInitializing Then
                Return String.Empty
            Else
                Try
                    ' Any failure converting the editor value falls through to the catch and
                    ' yields an empty string.
                    Return CStr(MemoEditSubscriberQuery.EditValue)

                Catch ex As Exception
                    Return ""
                End Try
            End If
        End Get
        Set(value As String)
            ' Null input is stored as "", and the assignment raises the editor's change handler,
            ' which rebuilds the match grid.
            If String.IsNullOrEmpty(value) Then
                MemoEditSubscriberQuery.EditValue = ""
            Else
                MemoEditSubscriberQuery.EditValue = value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SubscriberFilterMatchData() As String
        'First column is the property name, second column is the filter name
        Get
            If Me.IsInitializing Then
                Return String.Empty
            Else
                Try
                    With Me.GridControlSubscrQryMatch
                        'If we don't have any data return nothing
                        If .DataSource Is Nothing Then Return String.Empty

                        ' A DataView over the grid's table lets the row filter drop unmapped rows
                        ' before serializing. For example, the rows (CustomerId, "") and (Email,
                        ' "EmailAddress") produce XML holding only the Email row.
                        Dim dvSubscrQryMtch As New DataView(CType(.DataSource, DataTable))
                        'Only return rows with a filter name
                        dvSubscrQryMtch.RowFilter = "[Filter Name]<>''"
                        Return dvSubscrQryMtch.ToTable.ToXmlString()
                    End With
                Catch ex As Exception
                    Return String.Empty
                End Try
            End If
        End Get
        Set(value As String)
            If Not String.IsNullOrEmpty(value) Then
                With Me.GridControlSubscrQryMatch
                    'only do anything if we have a destination grid to put our data into (ie. we are in the right process)
                    If .DataSource Is Nothing Then Exit Property

                    Dim dtFilters As DataTable = OutputSubscription.GetSubscriberFilterMatchDataTable(value)
                    If dtFilters Is Nothing OrElse dtFilters.Columns.Count = 0 Then Exit Property

                    Dim propertyName As String
                    Dim drFilter As DataRow()
                    ' Rows are matched on the first column (the query column name). Rows with no
                    ' matching filter keep their current filter name.
                    For Each drSubscrQryMtcItem As DataRow In CType(.DataSource, DataTable).Rows
                        'Try to find an associated filter name by matching name
                        propertyName = CStr(drSubscrQryMtcItem.Item(0))
                        ' Single quotes are doubled so a name like O'Brien becomes 'O''Brien' in
                        ' the Select expression instead of breaking it.
                        drFilter = dtFilters.Select("[Column Name]='" & propertyName.Replace("'", "''") & "'")

                        'If match returns a row then set the appropriate filter name
                        If drFilter.Length > 0 Then
                            ' Only the first matching filter row is used, and its second column
                            ' becomes the grid row's filter name.
                            drSubscrQryMtcItem.Item(1) = drFilter(0).Item(1)
                        End If
                    Next
                End With
            End If
        End Set
    End Property

    Public Event RadProcessIDChanged(ByVal radProcessID As Guid)
    ''' <summary>
    ''' Starts as Guid.Empty, so the first non-empty assignment always counts as a change.
    ''' </summary>
    Private _RadProcessID As Guid = Guid.Empty
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property RadProcessID() As Guid
        Get
            Return _RadProcessID
        End Get
        Set(ByVal value As Guid)
            ' Assignments made during initialization are ignored entirely, so the field keeps its
            ' previous value.
            If IsInitializing Then Exit Property

            ' Only a real change rebuilds the grid, and the rebuild happens before the event is
            ' raised, so handlers see the new grid. The rebuild clears any existing filter
            ' mappings.
            If Not value.Equals(Me._RadProcessID) Then
                Me._RadProcessID = value
                GridControlSubscrQryRefresh() 'Refresh the lookups and grids
                RaiseEvent RadProcessIDChanged(value)
            Else
                Me._RadProcessID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cached process object, refetched whenever its ID differs from RadProcessID and initialized
    ''' with mSysArgs after each fetch.
    ''' </summary>
    Private _RadProcess As Interfaces.IRadProcessObject
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property RadProcess() As Interfaces.IRadProcessObject
        Get
            If IsInitializing Then Return Nothing
            If _RadProcess Is Nothing Then
                _RadProcess = RenreLorSchedule.GetRadProcess(RadProcessID)
                If _RadProcess IsNot Nothing Then _RadProcess.Init(mSysArgs)
            ElseIf Not _RadProcess.RadProcessID.Equals(RadProcessID) Then
                _RadProcess = RenreLorSchedule.GetRadProcess(RadProcessID)
                If _RadProcess IsNot Nothing Then _RadProcess.Init(mSysArgs)
            End If
            Return _RadProcess
        End Get
    End Property

    ''' <summary>
    ''' The base Init runs first because the list load below reads mSysArgs. The list is filled with
    ''' no extra item, using the server date.
    ''' </summary>
    Public Overrides Sub Init(ByVal sysArgs As Interfaces.ISystemArguments)
        MyBase.Init(sysArgs)

        ControlLoadsModule.ListBoxCtrlSubscriberQueryExampleIdLoad(MyBase.mSysArgs, Me.ListBoxCtrlSubscriberQueryExampleId, Interfaces.Constants.addItemIndex.None, mSysArgs.GetServerDate())
    End Sub

    ''' <summary>
    ''' Returns a one-column table naming the query's result columns, which means the query is run
    ''' on every call. When t is Nothing every column is listed; otherwise only columns whose
    ''' DataType equals t exactly are listed. If the query fails, only the template is returned,
    ''' holding one blank row when addBlankRow is True.
    ''' </summary>
    Public Function SubscriberQueryColumnsToDataTable(ByVal t As Type, Optional ByVal addBlankRow As Boolean = True) As DataTable
        'Get a blank data table template
        Dim dtSqlColumnsNew As DataTable = GetSubscriberQueryColumnsDataTable(addBlankRow)
        Dim dtSubscrQryDat As DataTable = GetSubscriberQueryDataTable()
        If dtSubscrQryDat IsNot Nothing Then
            'Add list of columns to grid
            For Each col As DataColumn In dtSubscrQryDat.Columns
                If t Is Nothing Then
                    Dim rowNew As DataRow = dtSqlColumnsNew.NewRow()
                    rowNew.Item(0) = col.ColumnName
                    dtSqlColumnsNew.Rows.Add(rowNew)

                ElseIf col.DataType = t Then
                    Dim rowNew As DataRow = dtSqlColumnsNew.NewRow()
                    rowNew.Item(0) = col.ColumnName
                    dtSqlColumnsNew.Rows.Add(rowNew)
                End If
            Next
        End If
        Return dtSqlColumnsNew
    End Function

    Public Event QueryChanged()
    ''' <summary>
    ''' Each change of the query text re-executes the query to rebuild the grid, and only then
    ''' raises QueryChanged.
    ''' </summary>
    Private Sub MemoEditSubscriberQuery_EditValueChanged(sender As Object, e As System.EventArgs) Handles MemoEditSubscriberQuery.EditValueChanged
        Try
            If Me.IsInitializing Then Exit Sub
            Me.DirtyChanged()
            GridControlSubscrQryRefresh()
            RaiseEvent QueryChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub XtraTabControlSubscriberQuery_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabControlSubscriberQuery.SelectedPageChanged
        If Not Me.IsInitializing Then
            Try
                'Only run the query when the test page is selected
                If e.Page.Name = XtraTabPageSubscrQryTest.Name Then
                    SubscriberQueryTest()
                End If
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The lookup starts with one blank entry so a user can clear a mapping back to an empty filter
    ''' name.
    ''' </summary>
    Private Function GetFilterPropertyNamesLookUpDataTable() As DataTable
        Dim dtfpn As New DataTable("dtFilterPropertyNames")
        Dim columnFilterName As New DataColumn("Filter Name", GetType(System.String))
        columnFilterName.DefaultValue = String.Empty
        dtfpn.Columns.Add(columnFilterName)
        Dim rowItem As DataRow = dtfpn.NewRow()
        rowItem.Item(0) = String.Empty
        dtfpn.Rows.Add(rowItem)

        Return dtfpn
    End Function

    Private Function GetSubscriberQueryColumnsDataTable(Optional ByVal addBlankRow As Boolean = True) As DataTable
        Dim dtNew As New DataTable("dtSubscriberQueryColumns")
        Dim column As New DataColumn("Column Name", GetType(System.String))
        column.DefaultValue = String.Empty
        dtNew.Columns.Add(column)
        If addBlankRow Then
            Dim rowItem As DataRow = dtNew.NewRow()
            rowItem(0) = String.Empty
            dtNew.Rows.Add(rowItem)
        End If
        Return dtNew
    End Function

    Private Function GetSubscriberQueryDataTable() As DataTable
        Try
            ' Errors are swallowed here, so invalid SQL produces an empty column list rather than
            ' a message.
            Return Core.Data.ExecuteDataTable(Me.mSysArgs, Nothing, SubscriberQuery)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Sub SubscriberQueryTest()
        With Me.gridSubscriberQueryTest
            .DataSource = Nothing
            ' Unlike GetSubscriberQueryDataTable, this lets query errors propagate, and the tab
            ' handler reports them through ShowErr.
            .DataSource = Core.Data.ExecuteDataTable(Me.mSysArgs, Nothing, SubscriberQuery)
        End With
    End Sub

#Region "Filter Property Names Lookup functionality - most of this 'should' be able to be replace with standard lookup values"
    ''' <summary>
    ''' Replaces the match grid's data source with a new table, which discards every existing filter
    ''' mapping.
    ''' </summary>
    Private Sub GridControlSubscrQryRefresh()
        'Set the grid 
        Dim dtlvSubscrQryDat As DataTable = SubscriberQueryColumnsToDataTable(Nothing, False)
        Dim columnFilterName As New DataColumn("Filter Name", GetType(System.String))
        columnFilterName.DefaultValue = String.Empty

        dtlvSubscrQryDat.Columns.Add(columnFilterName)
        GridControlSubscrQryMatch.DataSource = dtlvSubscrQryDat

        'Try to load Published Data
        Dim dtPrintGridColLookups As DataTable = GetFilterPropertyNamesLookUpDataTable()
        ' Reading RadProcess may fetch and initialize the process, and it is initialized again
        ' below on every refresh.
        If Me.RadProcess IsNot Nothing Then
            With RadProcess
                .Init(mSysArgs)
                Dim reportColumnArguments As Interfaces.IWelteLix = _
                    .GetCriteriaArguments()
                If reportColumnArguments IsNot Nothing Then
                    ' Each PrintGridCols entry contributes its PropertyName as one lookup choice,
                    ' after the blank entry.
                    Dim displayFields As Collection = reportColumnArguments.GetUIControlData(Interfaces.Constants.CtrlType.PrintGridCols, True)
                    If displayFields IsNot Nothing Then
                        For Each gCol As Core.GenericUIData In displayFields
                            Dim drGcol As DataRow = dtPrintGridColLookups.NewRow()
                            drGcol(0) = gCol.PropertyName
                            dtPrintGridColLookups.Rows.Add(drGcol)
                        Next
                    End If
                End If
            End With
        End If

        UIHelper.BindLookupEditToDataTable(dtPrintGridColLookups, Me.riLookUpEditFilterPropertyNames)
        With Me.GridViewSubscrQryMatch
            ' The grid view has no columns until a data source with columns is bound, so the
            ' column setup is skipped when the query returned nothing.
            If .Columns.Count > 0 Then
                .Columns(0).OptionsColumn.AllowEdit = False 'Do not allow editing of column name cell at all
                .Columns("Filter Name").ColumnEdit = Me.riLookUpEditFilterPropertyNames  'Set lookup for column editor
            End If

        End With
    End Sub

    Private Sub GridViewSubscrQryMatch_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridViewSubscrQryMatch.CellValueChanged
        Try
            'Do nothing if we are initializing
            If Me.IsInitializing Then Exit Sub
            Me.DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region
    Private Sub ListBoxCtrlSubscriberQueryExampleId_DoubleClick(sender As Object, e As System.EventArgs) Handles ListBoxCtrlSubscriberQueryExampleId.DoubleClick
        Try
            ' Opening the selected example can throw when the record fails to load, and that error
            ' is shown through ShowErr. Setting the query also triggers the rebuild of the match
            ' grid.
            Me.SubscriberQuery = Me.SubscriberQueryExample.SubscriberQuery
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub
End Class
