' A multi-select lookup editor: a popup text box whose drop-down grid has a checkbox column, bound
' to a DataTable or to an enumerable of ISelectableItem. Each row's selection is stored in the
' data source itself, in the "Selected" field, and every read and write goes through
' GetDataSourceValue and SetDataSourceValue by data-source index. Binding resolves the value and
' display members, puts an "Any" row first, adds the checkbox column and clears the selection;
' each toggle then passes through ToggleSelectionByRowHandle, which records the prior state before
' writing. The edit text is the comma-joined display values of the selected rows, and typed text
' is parsed back into selections by SearchEnteredText. Closing the popup accepts the flag changes
' and Cancel rejects them, while the BeginUpdate/EndUpdate counter holds back change notification.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.Data
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports Torvovia.Core.RadExtensions
Imports Torvovia.Interfaces

''' <summary>
''' ISupportInitialize lets designer code wrap its property setup in BeginInit/EndInit, and EndInit
''' then fixes the control's minimum height.
''' </summary>
<ToolboxItem(True)>
Public Class rsMultiSelectLookupControl
    Inherits RsBaseEdit
    Implements System.ComponentModel.ISupportInitialize '   Defines methods that convert an object member to an initialized state.

    ''' <summary>
    ''' Name of the boolean field that holds each row's selection flag. It is added as a column to a
    ''' DataTable that lacks it, and is looked up as a property on ISelectableItem elements.
    ''' </summary>
    Public Const SELECT_FIELDNAME = "Selected"

    Public Delegate Sub BeforeFetchDataEventHandler(ByVal filterArgs As Torvovia.Core.FilterArguments)
    ''' <summary>
    ''' Raised by both business-object Init overloads with a fresh FilterArguments before fetching.
    ''' If a handler adds any filter parameter, the filtered fetch overload is used instead of the
    ''' plain one.
    ''' </summary>
    Public Event BeforeFetchData As BeforeFetchDataEventHandler
    ' Checkboxes that indicates the item is selected or not
    Private WithEvents _riChkSelect As RepositoryItemCheckEdit
    ''' <summary>
    ''' Nesting depth of BeginUpdate calls. While it is nonzero, RaiseEditValueChanged sends
    ''' nothing, so bulk operations don't notify once per row.
    ''' </summary>
    Private _updateLock As Int32 = 0
    ''' <summary>
    ''' Set only by the DataSource setter. When True, the selection loops start just after
    ''' AnyItemRowIndex, the Any row can't be toggled, and the grid filter and sort handlers keep
    ''' that row visible.
    ''' </summary>
    Private _addAnyItem As Boolean = True
    ''' <summary>
    ''' True means no typed text is waiting to be parsed. A key press while the popup is closed sets
    ''' it False, and SearchEnteredText sets it back to True once it has run.
    ''' </summary>
    Private _userEnteredText As Boolean = True 'Used by popup to indicate that text was edited by user
    ''' <summary>
    ''' Data-source index mapped to the selection flag it held before its first change since the
    ''' last accept. OnBeforeItemSelected fills it for query-model sources, RejectDataChanges
    ''' restores from it, and ResetObjectStates and each rebind empty it.
    ''' </summary>
    Private _originalSelectedValues As New Dictionary(Of Int32, Boolean)
    ''' <summary>
    ''' Control data source
    ''' </summary>
    ''' <remarks></remarks>
    Private _dataSource As Object

    ''' <summary>
    ''' Contains type reflection information 
    ''' </summary>
    ''' <remarks></remarks>
    Private _propertyDescriptors As PropertyDescriptorCollection = Nothing

    ''' <summary>
    ''' Data source index of "Any" row (if it is on)
    ''' </summary>
    ''' <remarks></remarks>
    Protected Property AnyItemRowIndex As Int32 = 0

    ''' <summary>
    ''' The field contains the value of the item (usually the ID)
    ''' </summary>
    ''' <remarks></remarks>
    Protected _valueMember As String = "ID"

    ''' <summary>
    ''' The field containing the description of the item (usually the CODE)
    ''' </summary>
    ''' <remarks></remarks>
    Protected _displayMember As String = "Code"

#Region "Logical interface"

    ''' <summary>
    ''' Sets and gets data source on the control.
    ''' </summary>
    ''' <param name="addAllRow">Indicate whether to add allrow or not</param>
    ''' <remarks></remarks>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property DataSource(Optional addAllRow As Boolean = True) As Object
        Get
            ' The addAllRow argument only matters to the setter; the getter returns the stored
            ' object either way.
            Return _dataSource
        End Get
        Set(ByVal value As Object)
            _dataSource = value
            _addAnyItem = addAllRow
            ' Setting the source always triggers a full rebind: members resolved again, Any row
            ' inserted, checkbox column added and all flags cleared.
            Me.BindDataSource(_dataSource)
        End Set
    End Property

    ''' <summary>
    ''' Contains type reflection information 
    ''' </summary>
    ''' <remarks></remarks>
    Protected ReadOnly Property PropertyDescriptors As PropertyDescriptorCollection
        Get
            ' Only ISelectableItem enumerables are read through property descriptors; DataTables
            ' are read through their columns, so they get Nothing here.
            If TypeOf Me.DataSource Is IEnumerable(Of ISelectableItem) Then
                If _propertyDescriptors Is Nothing Then
                    If Me.DataSource IsNot Nothing Then
                        Dim innerDs As IEnumerable(Of ISelectableItem) = Me.DataSource
                        ' An empty source returns Nothing without caching, so a later non-empty
                        ' source can still fill the cache.
                        If innerDs.Count = 0 Then Return Nothing
                        ' Descriptors come from the first element's runtime type and are cached,
                        ' so every element is assumed to expose the same properties.
                        _propertyDescriptors = TypeDescriptor.GetProperties(innerDs.ElementAtOrDefault(0))
                    End If
                End If
                Return _propertyDescriptors
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets a list of the "Not Selected" identifiers
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NotSelectedIDs() As List(Of Object)
        Get
            ' Value-member values of every unselected row, with the Any row skipped when
            ' _addAnyItem is on; the list is a snapshot taken now.
            Return GetDeselectedCellValues(ValueMember).ToList
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets a list of the selected identifiers
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SelectedIDs() As List(Of Object)
        Get
            ' Snapshot of the value-member values of rows whose Selected flag is true, in
            ' data-source order.
            Return GetSelectedCellValues(ValueMember).ToList
        End Get
        Set(ByVal values As List(Of Object))
            ' The setter replaces rather than adds: every row is cleared first, then each given
            ' key is selected. The outer lock keeps the cleared state from raising
            ' EditValueChanged on its own.
            Try
                Me.BeginUpdate()

                ' Deselect all
                Me.DeselectAll(False)

                Me.SetSelectedIDs(values)
            Finally
                ' EndUpdate sits in Finally so the counter is balanced even if selecting throws;
                ' an unbalanced counter would block notifications for good.
                Me.EndUpdate()
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Returns a list of all selected items (from the source) 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedItems As List(Of Object)
        Get
            ' For a DataTable the items are DataRow objects; for an ISelectableItem source they
            ' are the elements themselves.
            Return GetSelectedItems.ToList
        End Get
    End Property

    ''' <summary>
    ''' Returns all selected items' Description Field text
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedCodes As List(Of Object)
        Get
            ' Display-member values of the selected rows, e.g. the Code column, in data-source
            ' order.
            Return GetSelectedCellValues(DisplayMember).ToList
        End Get
    End Property

    ''' <summary>
    ''' Determine if any item has been selected or not
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property HasSelection As Boolean
        Get
            ' Walks the selected rows each time it is read; nothing is cached.
            Return GetSelectedItems.Count > 0
        End Get
    End Property
    <DefaultValue("ID")>
    Public Property ValueMember() As String
        Get
            Return _valueMember
        End Get
        Set(ByVal value As String)
            _valueMember = value
        End Set
    End Property

    <DefaultValue("Code")>
    Public Property DisplayMember() As String
        Get
            Return _displayMember
        End Get
        Set(ByVal value As String)
            _displayMember = value
        End Set
    End Property


    ''' <summary>
    ''' Used only by GetSelectedCodesText. GetDisplayText and SearchEnteredText join and split on a
    ''' literal comma no matter what this holds.
    ''' </summary>
    <DefaultValue(",")>
    Public Property SeperatorCharacter() As String = ","

    <Description("Gets or sets a mask expression."), Category("Mask"),
    RefreshProperties(RefreshProperties.All),
    Localizable(True),
    DefaultValue("\P{Ll}+")>
    Public Property EditMask() As String
        Get
            ' Forwards to the inner popup editor's mask, so the designer value lives on that
            ' editor, not on this control.
            Return PopupContainerEdit1.Properties.Mask.EditMask
        End Get
        Set(ByVal value As String)
            PopupContainerEdit1.Properties.Mask.EditMask = value
        End Set
    End Property

    Public Property ShowSelectionButtons As Boolean

    ''' <summary>
    ''' Written into the Any row's display member when that member is a string. It is also compared
    ''' with the first row so a rebind doesn't insert a second Any row.
    ''' </summary>
    <DefaultValue("< Any >")>
    Public Property AnyItemDescription As String = "< Any >"

    ''' <summary>
    ''' Copied to the grid at each bind, so a later change takes effect only at the next bind.
    ''' </summary>
    <DefaultValue(True)>
    Public Property ShowColumnHeaders As Boolean = True
    <DefaultValue(True)>
    Public Property ShowAutoFilterRow As Boolean = True

    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Protected Property InvalidValues As List(Of String)
        Set(value As List(Of String))
            ' An empty list hides the editor's hint and stops Timer1; a non-empty list starts
            ' Timer1.
            _InvalidValues = value
            If _InvalidValues.Count = 0 Then
                Me.PopupContainerEdit1.ToolTipController.HideHint()
                Timer1.Stop()
            Else
                Timer1.Start()
            End If
        End Set
        Get
            Return _InvalidValues
        End Get
    End Property
    Protected _InvalidValues As List(Of String)

    Private bControlSettingEditValue As Boolean = False

#End Region

#Region "Selection manipulation code"
    ''' <summary>
    ''' This procedure could be used to manually disable drawing or other operations triggered by item selection events.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BeginUpdate()
        ' Calls nest: two BeginUpdate calls need two EndUpdate calls before UpdateInProgress
        ' returns False again.
        _updateLock += 1
    End Sub

    ''' <summary>
    ''' Increase number of EndUpdates request
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EndUpdate()
        ' Must pair with BeginUpdate, which is why callers put it in a Finally block.
        _updateLock -= 1
    End Sub

    ''' <summary>
    ''' Check if Update Locks are ON
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateInProgress() As Boolean
        Return _updateLock <> 0
    End Function

    ''' <summary>
    ''' Get the option Identifier value at the condition row. 
    ''' </summary>
    ''' <param name="dataSourceIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetKeyValue(ByVal dataSourceIndex As Int32) As Object
        Return Me.GetDataSourceValue(dataSourceIndex, ValueMember)
    End Function

    ''' <summary>
    ''' Get the option DisplayMember value at the condition row. 
    ''' </summary>
    ''' <param name="dataSourceIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDisplayValue(ByVal dataSourceIndex As Int32) As Object
        Return Me.GetDataSourceValue(dataSourceIndex, DisplayMember)
    End Function

    Public Function IsRowSelected(ByVal dataSourceIndex As Int32) As Boolean
        ' Reads the Selected field at a data-source index and converts it with CBool.
        Return CBool(Me.GetDataSourceValue(dataSourceIndex, SELECT_FIELDNAME))
    End Function

    ''' <summary>
    ''' Adds selections without clearing the existing ones. A Nothing list exits early, and Finally
    ''' still releases the lock.
    ''' </summary>
    Public Sub SetSelectedIDs(ByVal values As IList)
        Try
            Me.BeginUpdate()
            If values Is Nothing Then Exit Sub
            For Each value As Object In values
                Me.ToggleSelectionByKeyValue(value)
            Next value
            ' After the key toggles, the button text and Any flag are recomputed and the edit text
            ' rebuilt from the new selection.
            Me.UpdateSelectButtonText()
            Me.UpdateEditValue()
            ' Accepting here makes these selections the baseline, so a later Cancel in the popup
            ' won't revert them.
            Me.AcceptDataChanges()
        Finally
            Me.EndUpdate()
        End Try
    End Sub

    Private Sub UpdateEditValue()
        ' Pushes the computed comma-joined text into the editor, e.g. "A,B", or the Any text when
        ' nothing is selected.
        Me.PopupContainerEdit1.EditValue = Me.GetDisplayText
    End Sub

    Public Function GetSelectedIDs() As IList
        Return Me.GetSelectedCellValues(ValueMember).ToList()
    End Function

    Public Sub ClearSelection()
        Try
            Me.BeginUpdate()
            ' DeselectAll also updates the button and Any flag; the outer lock stops its
            ' EditValueChanged notification.
            Me.DeselectAll()
        Finally
            Me.EndUpdate()
        End Try
    End Sub

    Public Function GetSelectedCodesText() As String
        Dim selected = Me.SelectedCodes
        If selected Is Nothing Then Return ""
        ' Joins display values with SeperatorCharacter, e.g. selected codes "A" and "B" with ";"
        ' give "A;B". The ToList result is never Nothing, so an empty selection gives "".
        Return String.Join(Me.SeperatorCharacter, selected)
    End Function

    ''' <summary>
    ''' Automatically select an item by setting the Primary Key value (e.g. ProductID)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Sub SelectValue(ByVal value As Object)
        ' Sets the flag on every row whose value member equals the value, so duplicate keys are
        ' all selected. The Any row is skipped by ToggleSelectionByRowHandle.
        If value IsNot Nothing Then
            For i As Int32 = 0 To Me.DataSourceItemCount - 1
                If (Me.GetDataSourceValue(i, ValueMember).Equals(value)) Then
                    Me.ToggleSelectionByRowHandle(i)
                End If
            Next
            ' Only the button text and Any flag are refreshed here; the editor text is not
            ' rebuilt.
            Me.UpdateSelectButtonText()
        End If
    End Sub


    Public Sub Init(ByVal businessObject As Torvovia.Core.BaseBusinessClass)
        ' Apply filters - if any
        Dim FilterArgs As New Torvovia.Core.FilterArguments

        ' Fire Before fetch method if it has been captured
        RaiseEvent BeforeFetchData(FilterArgs)

        Dim dt As DataTable
        ' With no filter parameters the unfiltered fetch is used, otherwise the filtered overload;
        ' either result is bound as a DataTable.
        If FilterArgs.FilterParameters.Count = 0 Then
            dt = businessObject.FetchListForComboControl
        Else
            dt = businessObject.FetchListForComboControl(FilterArgs)
        End If
        Call Me.BindDataSource(dt)
    End Sub
    ''' <summary>
    ''' Same flow as the overload above, for the other business base class.
    ''' </summary>
    Public Sub Init(ByVal businessObject As Torvovia.Core.WelteLix.BaseBusinessClass)
        ' Apply filters - if any
        Dim FilterArgs As New Torvovia.Core.FilterArguments

        ' Fire Before fetch method if it has been captured
        RaiseEvent BeforeFetchData(FilterArgs)

        Dim dt As DataTable
        If FilterArgs.FilterParameters.Count = 0 Then
            dt = businessObject.FetchListForComboControl
        Else
            dt = businessObject.FetchListForComboControl(FilterArgs)
        End If
        Call Me.BindDataSource(dt)
    End Sub

    Public Sub Init(ByVal dataTable As DataTable)
        Call Me.BindDataSource(dataTable)
    End Sub

    Public Sub Init(ByVal businessObject As IDapperBusinessObject,
                    Optional ByVal fargs As IDapperFilterArguments = Nothing)
        ' Uses the given filter arguments, or asks the business object for its default ones. The
        ' runtime type of the result decides which binding branch handles it.
        Dim data = businessObject.FetchListForComboControl(If(fargs, businessObject.CreateFilterArguments))
        Call Me.BindDataSource(data)
    End Sub

    ''' <summary>
    ''' Central binding routine. It runs under both the control's update lock and the grid's update
    ''' lock, and releases both in Finally even if a step throws.
    ''' </summary>
    Private Sub BindDataSource(ByVal dataSource As Object)
        Try
            Me.BeginUpdate()
            ' Stored first because AddSelectColumn, DeselectAll and the value helpers all read
            ' Me.DataSource rather than the parameter.
            Me._dataSource = dataSource

            ' Clear up the the dictionary of original values
            _originalSelectedValues = New Dictionary(Of Integer, Boolean)

            ' Setup default value and attributes for the lookup
            Me.GridView1.BeginUpdate()
            ' Columns are cleared so PopulateColumns builds them again from the new source.
            Me.GridView1.Columns.Clear()
            Me.GridView1.OptionsView.ShowColumnHeaders = Me.ShowColumnHeaders
            Me.GridView1.OptionsView.ShowAutoFilterRow = Me.ShowAutoFilterRow
            ' Try to add the rows
            If TypeOf dataSource Is IList Then
                Dim list As IList = dataSource
                If list.Count > 0 Then
                    ' For lists, member names are checked against the first element's public
                    ' properties. For example, properties Key, Name, Selected with the defaults
                    ' ID/Code give ValueMember Key and DisplayMember Name.
                    Dim props() As System.Reflection.PropertyInfo = list(0).GetType().GetProperties()
                    If props.Where(Function(p) p.Name = Me.ValueMember).Count = 0 Then
                        Me.ValueMember = props.First.Name
                    End If
                    If props.Count >= 2 Then
                        If props.Where(Function(p) p.Name = Me.DisplayMember).Count = 0 Then
                            Me.DisplayMember = props.Skip(1).First.Name
                        End If
                    Else
                        ' With a single property, the one property serves as both value and
                        ' display member.
                        Me.DisplayMember = Me.ValueMember
                    End If
                End If
            ElseIf TypeOf dataSource Is DataTable Then
                Dim table As DataTable = dataSource
                ' Same fallback for tables: columns ProductID, Description with the defaults
                ' ID/Code give ValueMember ProductID and DisplayMember Description. These
                ' fallbacks overwrite the public properties, so they carry into later binds.
                If Not ColumnExists(table, Me.ValueMember) Then
                    Me.ValueMember = table.Columns(0).ColumnName
                End If
                If Not ColumnExists(table, Me.DisplayMember) Then
                    If table.Columns.Count >= 2 Then
                        DisplayMember = table.Columns(1).ColumnName
                    Else
                        DisplayMember = ValueMember
                    End If
                End If
            End If
            ' The Any row is inserted into the source object itself before the grid sees it, so it
            ' is data-source index 0.
            AddAnyItem(dataSource)
            Me.GridControl1.DataSource = Nothing
            ' Clearing first means a second bind of the same object, as from Requery, still goes
            ' through a new assignment.
            Me.GridControl1.DataSource = dataSource

            ' Create columns automatically
            If Me.GridView1.Columns.Count = 0 Then Me.GridView1.PopulateColumns(dataSource)

            ' Setup columns attributes
            ' ... calculate maximum width
            Dim pWidth As Int32 = Me.PopupContainerEdit1.Width
            ' Summed visible column widths, including the checkbox column added just below. The
            ' sum is taken before the value column is hidden and before BestFitColumns.
            Dim maxWidth As Int32 = 0

            ' ... setup the checkEdit column
            Me.AddSelectColumn()
            ' Deselect all by default
            Me.DeselectAll()

            ' The value-member column is hidden (names compared case-insensitively), other data
            ' columns are made read-only, and the checkbox column keeps its edit settings. Visible
            ' data columns use custom sorting so CustomColumnSort can keep the Any row on top.
            For Each column As DevExpress.XtraGrid.Columns.GridColumn In Me.GridView1.Columns
                ' Calculate the maximum width
                If column.Visible Then
                    maxWidth += column.VisibleWidth
                End If
                If column.FieldName <> SELECT_FIELDNAME Then
                    ' Hide the ID column
                    If UCase(column.FieldName) = UCase(Me.ValueMember) Then
                        column.Visible = False
                    Else
                        column.OptionsColumn.ReadOnly = True
                        column.OptionsColumn.AllowEdit = False
                    End If
                    ' if DisplayMember is same as ValueMember, display that column.
                    If column.FieldName = Me.DisplayMember AndAlso column.FieldName = ValueMember Then
                        column.Visible = True
                    End If
                    If column.Visible = True Then
                        column.SortMode = DevExpress.XtraGrid.ColumnSortMode.Custom
                    End If
                End If
            Next
            ' The popup width is the larger of the summed widths plus 20 and the editor width. For
            ' example, checkbox 30, ID 75 and Code 75 with a 150-wide editor give 200.
            Me.GridView1.BestFitColumns()
            ' Set the popup form's size
            Me.PopupContainerEdit1.Properties.PopupFormSize = New Size(
                Math.Max(maxWidth + 20, pWidth), Me.PopupContainerControl1.Height)

            Me.GridView1.RefreshData()
            Me.Refresh()
            Me.PopupContainerEdit1.Refresh()
            ' The editor text is rebuilt after DeselectAll, so a fresh bind shows the Any text.
            Me.UpdateEditValue()
            ' Accepting makes the inserted Any row, the new Selected column and the cleared flags
            ' the baseline that Cancel reverts to.
            Me.AcceptDataChanges()
        Finally
            Me.GridView1.EndUpdate()
            Me.EndUpdate()
        End Try
    End Sub

    Private Function ColumnExists(ByVal dataTable As DataTable, ByVal fieldName As String) As Boolean
        ' The extra ColumnName comparison makes the check exact-case, so a column "code" does not
        ' count as the member "Code".
        Return dataTable.Columns.Contains(fieldName) AndAlso dataTable.Columns(fieldName).ColumnName.Equals(fieldName)
    End Function

    ''' <summary>
    ''' Creates a new checkbox repository item on each bind. An existing "Selected" column is
    ''' reused, otherwise a blank one is added, then placed first, captionless, unsortable and fixed
    ''' in size.
    ''' </summary>
    Private Sub AddSelectColumn()
        ' Create checkedit column if it is not existing
        _riChkSelect = New RepositoryItemCheckEdit

        Dim selColumn As DevExpress.XtraGrid.Columns.GridColumn = _
            Me.GridView1.Columns.ColumnByFieldName(SELECT_FIELDNAME)
        If selColumn Is Nothing Then
            selColumn = Me.GridView1.Columns.Add
        End If

        ' Set properties for the checkbox column 
        With selColumn
            .OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
            .Visible = True
            .VisibleIndex = 0
            .Caption = "Select"
            .OptionsColumn.ShowCaption = False
            .OptionsColumn.AllowEdit = True
            .OptionsColumn.ReadOnly = False
            .OptionsColumn.AllowSize = False

            ' Set Data source
            If TypeOf Me.DataSource Is IEnumerable(Of ISelectableItem) Then
                Dim dataSource As IEnumerable(Of ISelectableItem) = Me.DataSource
                ' For ISelectableItem sources the field name is bound only when there is at least
                ' one element; an empty source leaves the column unbound.
                If dataSource.Count > 0 Then
                    Dim obj = dataSource.First
                    .FieldName = SELECT_FIELDNAME
                End If
            ElseIf TypeOf Me.DataSource Is DataTable Then
                Dim dataSource As DataTable = Me.DataSource
                ' The boolean column is added to the caller's table in place, defaulting to False,
                ' so the table itself carries the selection state.
                If Not dataSource.Columns.Contains(SELECT_FIELDNAME) Then
                    dataSource.Columns.Add(New DataColumn(SELECT_FIELDNAME, GetType(Boolean)) With
                                           {.DefaultValue = False})
                End If
                .FieldName = SELECT_FIELDNAME
            ElseIf TypeOf Me.DataSource Is IEnumerable(Of Torvovia.Core.DapperQueries.BaseQueryModel) Then
                ' Query-model enumerables reach this branch only when they are not
                ' ISelectableItem, and binding then stops with this exception.
                Throw New NotImplementedException("Query model must implement ISelectableItem")
            End If
            .BestFit()
            ' The checkbox editor's Click is wired to _riChkSelect_Click through WithEvents, which
            ' is why the field is reassigned here.
            .ColumnEdit = _riChkSelect
        End With
    End Sub
    Private Sub AddAnyItem(ByVal dataSource As Object)
        ' Inserts the Any row into the caller's list or table at position 0; a Nothing source is
        ' left alone.
        If dataSource Is Nothing Then Exit Sub
        ' Add new row as N/A
        If TypeOf dataSource Is IList Then
            Dim list As IList = dataSource
            Dim prop As Reflection.PropertyInfo
            If list.Count > 0 Then
                ' Check if the first item already is the "Any" item -> does not add item
                prop = list(0).GetType.GetProperty(Me.DisplayMember)
                If prop.PropertyType.Name = "String" Then
                    If CStr(prop.GetValue(list(0))) = Me.AnyItemDescription Then
                        Exit Sub
                    End If
                End If
            End If

            ' An empty list gets no Any row, because its element type comes from the first item.
            ' AnyItemRowIndex then keeps its previous value.
            If list.Count = 0 Then Exit Sub
            ' The element type needs a parameterless constructor; only the display member of the
            ' new item is set.
            Dim obj As Object = Activator.CreateInstance(list(0).GetType())
            prop = obj.GetType.GetProperty(Me.DisplayMember)
            Select Case (prop.PropertyType.Name)
                Case "String"
                    prop.SetValue(obj, Me.AnyItemDescription)
                Case Else
                    ' A non-string display member gets Nothing rather than the Any description.
                    prop.SetValue(obj, Nothing)
            End Select
            list.Insert(0, obj)
        ElseIf TypeOf dataSource Is DataTable Then
            Dim dt As DataTable = dataSource
            ' Same duplicate guard for tables: the first row's display text is compared with
            ' AnyItemDescription.
            If dt.Rows.Count > 0 AndAlso
                NzStr(dt.AsEnumerable.First, Me.DisplayMember) = Me.AnyItemDescription Then
                Exit Sub
            End If
            ' The new row takes the column defaults for every field, including the value member;
            ' only a string display column receives the Any text.
            Dim row As DataRow = dt.NewRow
            If dt.Columns(DisplayMember).DataType Is GetType(String) Then
                row.Item(DisplayMember) = AnyItemDescription
            End If
            dt.Rows.InsertAt(row, 0)
        End If
        Me.AnyItemRowIndex = 0
    End Sub

    ''' <summary>
    ''' Refetch data source & rebind it
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Requery()
        ' Rebinds the object already held, which re-runs member resolution and clears all
        ' selections; no fetch happens here.
        BindDataSource(Me.DataSource)
    End Sub

    ''' <summary>
    ''' Format the control display text
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDisplayText() As String
        ' With no source the text is empty. Otherwise the selected display values are joined with
        ' a literal comma, e.g. "A,B"; with none selected, the Any row's display value is used,
        ' e.g. "< Any >".
        If Me.DataSource Is Nothing Then Return ""
        Try
            Me.GridView1.BeginUpdate()
            Dim s As String = String.Empty
            ' Get displaymember value of the selected rows
            '    ... for each row, we only need the DisplayMember value
            For Each item As Object In Me.GetSelectedCellValues(DisplayMember)
                If s <> "" Then s &= ","
                s &= item
            Next

            If s = String.Empty Then
                s = GetDataSourceValue(AnyItemRowIndex, DisplayMember)
            End If
            Return s
        Finally
            Me.GridView1.EndUpdate()
        End Try
    End Function

    ''' <summary>
    ''' Paints rows whose Selected flag is true in the system highlight colours. Because
    ''' UpdateSelectButtonText sets the Any row's flag when nothing visible is selected, that row
    ''' lights up in that case.
    ''' </summary>
    Private Sub GridView1_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) _
        Handles GridView1.CustomDrawCell
        If e.RowHandle = -2147483646 Then Exit Sub
        Dim dataSourceIndex As Int32 = Me.GridView1.GetDataSourceRowIndex(e.RowHandle)
        ' Grid rows with no data-source index are left to the default painting.
        If dataSourceIndex = Int32.MinValue Then
            Exit Sub
        End If
        If IsRowSelected(dataSourceIndex) Then
            e.Appearance.BackColor = SystemColors.Highlight
            e.Appearance.ForeColor = SystemColors.HighlightText
        End If
    End Sub

    ''' <summary>
    ''' A click on any cell except the checkbox acts as single-select: everything is cleared, that
    ''' row is selected and the popup closes. Checkbox clicks are handled by _riChkSelect_Click.
    ''' </summary>
    Private Sub GridView1_RowCellClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles GridView1.RowCellClick
        Dim dsIndex As Int32 = Me.GridView1.GetDataSourceRowIndex(e.RowHandle)
        If dsIndex <> Int32.MinValue Then
            ' Toggle select/deselect
            If e.Column.FieldName <> SELECT_FIELDNAME Then
                ' Deselect all
                Me.DeselectAll()
                Me.ToggleSelectionByRowHandle(dsIndex)

                ' Close popup window
                Me.PopupContainerEdit1.ClosePopup()
            End If

            ' If an Any field is selected -> deselect others
            If _addAnyItem AndAlso dsIndex = Me.AnyItemRowIndex Then
                ' A click on the Any row also clears the other rows by grid row handle.
                ' ToggleSelectionByRowHandle ignores the Any index, so that row's own flag is set
                ' through UpdateSelectButtonText instead.
                For i As Int32 = 0 To Me.GridView1.DataRowCount
                    If i = e.RowHandle Then Continue For
                    Me.ToggleSelectionByVisibleRowHandle(i, False)
                Next
            End If

            ' Update Select button 
            Me.UpdateSelectButtonText()
        End If
    End Sub

    ''' <summary>
    ''' For a DataTable, AcceptChanges makes the current flags the state that a later RejectChanges
    ''' returns to. ResetObjectStates then marks touched query models Unchanged and empties the
    ''' originals map.
    ''' </summary>
    Private Sub AcceptDataChanges()
        If Me.DataSource Is Nothing Then Exit Sub
        If TypeOf Me.DataSource Is DataTable Then
            DirectCast(Me.DataSource, DataTable).AcceptChanges()
        End If
        Me.ResetObjectStates()
    End Sub
    ''' <summary>
    ''' A DataTable reverts to its last accepted values. A query-model list gets back the flags
    ''' recorded in _originalSelectedValues, for indexes still inside the list, through the Selected
    ''' property descriptor.
    ''' </summary>
    Private Sub RejectDataChanges()
        If Me.DataSource Is Nothing Then Exit Sub
        If TypeOf Me.DataSource Is DataTable Then
            DirectCast(Me.DataSource, DataTable).RejectChanges()
        End If
        If TypeOf Me.DataSource Is IEnumerable(Of Torvovia.Interfaces.IDapperQueryModel) Then
            Dim ds As IEnumerable(Of Torvovia.Interfaces.IDapperQueryModel) = Me.DataSource
            Dim propDesc As ComponentModel.PropertyDescriptor = Me.PropertyDescriptors.Find(SELECT_FIELDNAME, True)
            If propDesc IsNot Nothing Then
                ' The run the setValue on the property
                ' in case that dataset contains the object
                For Each kvp As KeyValuePair(Of Integer, Boolean) In _originalSelectedValues
                    If ds.Count > kvp.Key Then
                        propDesc.SetValue(ds(kvp.Key), kvp.Value)
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub ResetObjectStates()
        ' Only objects whose index was recorded are reset, since those are the ones
        ' OnBeforeItemSelected marked Updated.
        If Me.DataSource IsNot Nothing AndAlso TypeOf Me.DataSource Is IEnumerable(Of Torvovia.Interfaces.IDapperQueryModel) Then
            Dim ds As IEnumerable(Of Torvovia.Interfaces.IDapperQueryModel) = Me.DataSource
            For Each kvp As KeyValuePair(Of Integer, Boolean) In _originalSelectedValues
                If ds.Count > kvp.Key Then
                    ds(kvp.Key).ObjectState = Torvovia.Interfaces.ObjectStateIndex.Unchanged
                End If
            Next
        End If
        ' The map is emptied for every source type, so the next change records fresh originals.
        _originalSelectedValues.Clear()
    End Sub

#End Region

#Region "Code to handle popup behavior"

    ''' <summary>
    ''' Accepts changes in the datasource (in case it is a datatable)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PopupContainerEdit1_CloseUp(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.CloseUpEventArgs) Handles PopupContainerEdit1.CloseUp
        ' Errors from accepting are passed to RsBaseControl.BaseControlSysArgs.ShowErr instead of
        ' propagating out of the close event.
        Try
            Me.AcceptDataChanges()
        Catch ex As Exception
            RsBaseControl.BaseControlSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking on the control text area will start querying that value
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PopupContainerEdit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PopupContainerEdit1.Click
        ' Clicking the text area parses any typed text that has not been parsed yet.
        If Not Me._userEnteredText Then
            Me.SearchEnteredText()
        End If
    End Sub

    ''' <summary>
    ''' Convert _userEnteredText into a list of identifiers to be set as selected values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SearchEnteredText()
        ' Works only while typed text is pending and the popup is closed. Tooltip items are
        ' removed from the last one down to index 1, so the first item stays; with 4 items it
        ' removes 3, 2, then 1.
        If Not Me._userEnteredText Then ' Only working if user has entered the text
            If Not PopupContainerEdit1.IsPopupOpen Then
                ' Delete superTip messages if they've already been added
                For Each item As Integer In Enumerable.Range(1, Me.PopupContainerEdit1.SuperTip.Items.Count - 1).Reverse
                    Me.PopupContainerEdit1.SuperTip.Items.RemoveAt(item)
                Next

                ' A Nothing edit value returns before DeselectAll, so the current selection is
                ' left unchanged.
                If Me.PopupContainerEdit1.EditValue Is Nothing Then Exit Sub
                ' Deselect all
                Me.DeselectAll()
                ' The text is split on a literal comma; empty pieces are skipped and the others
                ' trimmed. For example, "a, B,," is looked up as "a" and "B", and every match is
                ' selected.
                Dim tmpArr() As String =
                    CStr(Me.PopupContainerEdit1.EditValue).Split(",")
                For Each str As String In tmpArr
                    ' Ignore all empty value
                    If String.IsNullOrWhiteSpace(str) Then Continue For
                    ' Search item by DisplayValue
                    Dim result As List(Of Object) = Me.SearchItemsByDisplayMember(str.Trim)
                    If result IsNot Nothing AndAlso result.Count > 0 Then
                        For Each item As Object In result
                            Me.ToggleSelectionByKeyValue(item)
                        Next
                    ElseIf Me.PopupContainerEdit1.SuperTip.Items.Count < 6 Then
                        ' Add "not found" item into the superToolTip
                        Me.PopupContainerEdit1.SuperTip.Items.Add(New DevExpress.Utils.ToolTipItem With {.Text = String.Format("""{0}"" was not found.", str)})
                    End If
                Next
                ' Tooltips are shown only if at least one not-found line was added.
                If Me.PopupContainerEdit1.SuperTip.Items.Count > 1 Then
                    Me.PopupContainerEdit1.ShowToolTips = True
                Else
                    Me.PopupContainerEdit1.ShowToolTips = False
                End If
            End If
            ' Reset even when the popup was open and nothing was parsed, so the pending text is
            ' dropped.
            _userEnteredText = True
        End If
    End Sub

    ''' <summary>
    ''' Compares each row's display value with the term in upper case and collects the matching
    ''' value-member values. No match gives an empty list, while unsupported sources or missing
    ''' descriptors give Nothing; callers treat both as not found.
    ''' </summary>
    Public Function SearchItemsByDisplayMember(ByVal term As String) As List(Of Object)
        Dim results As List(Of Object) = New List(Of Object)
        If TypeOf Me.DataSource Is DataTable Then
            Dim dt As DataTable = Me.DataSource
            For Each row As DataRow In dt.Rows
                ' Compare to displayValue
                If CStr(row(Me.DisplayMember)).ToUpper.Equals(term.ToUpper) Then
                    results.Add(row(Me.ValueMember))
                End If
            Next
            Return results
        ElseIf TypeOf Me.DataSource Is IEnumerable(Of Torvovia.Interfaces.ISelectableItem) Then
            If Me.PropertyDescriptors Is Nothing Then
                Return Nothing
            Else
                Dim displayMemberPropDesc As ComponentModel.PropertyDescriptor = Me.PropertyDescriptors.Find(Me.DisplayMember, False)
                If displayMemberPropDesc Is Nothing Then
                    Return Nothing
                Else
                    Dim ds As IEnumerable(Of Torvovia.Interfaces.ISelectableItem) =
                        Me.DataSource
                    For Each item As Torvovia.Interfaces.ISelectableItem In ds
                        ' Compare to displayValue
                        If CStr(displayMemberPropDesc.GetValue(item)).ToUpper.Equals(term.ToUpper) Then
                            Dim valueMemberPropDesc As ComponentModel.PropertyDescriptor = Me.PropertyDescriptors.Find(Me.ValueMember, False)
                            results.Add(If(valueMemberPropDesc Is Nothing,
                                           Nothing,
                                           valueMemberPropDesc.GetValue(item)))
                        End If
                    Next
                    Return results
                End If
            End If
        Else
            Return Nothing
        End If
    End Function

    Private Sub PopupContainerEdit1_QueryDisplayText(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.QueryDisplayTextEventArgs) Handles PopupContainerEdit1.QueryDisplayText
        ' Shows the edit value unchanged as the text, so the comma-joined string is what the user
        ' sees.
        e.DisplayText = e.EditValue
    End Sub

    Private Sub PopupContainerEdit1_QueryPopUp(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PopupContainerEdit1.QueryPopUp
        ' The popup is refused when there is no data source. Otherwise it is widened to at least
        ' the editor width, keeping the container height.
        e.Cancel = (Me.DataSource Is Nothing)
        ' Make sure that popup width is at least as wide as the control
        If Me.PopupContainerEdit1.Properties.PopupFormSize.Width < Me.PopupContainerEdit1.Width Then
            Me.PopupContainerEdit1.Properties.PopupFormSize = New Size(Me.PopupContainerEdit1.Width, Me.PopupContainerControl1.Height)
        End If
    End Sub

    Private Sub PopupContainerEdit1_QueryResultValue(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.QueryResultValueEventArgs) Handles PopupContainerEdit1.QueryResultValue
        ' When the popup returns its value, the edit value is rebuilt from the current flags,
        ' which is how grid changes reach the text box.
        e.Value = Me.GetDisplayText
    End Sub

    Private Sub PopupContainerEdit1_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PopupContainerEdit1.Popup
        ' The grid is refreshed before it shows, so flag changes made while closed are displayed,
        ' and focus goes to row handle 0.
        Me.GridView1.RefreshData()
        Me.GridView1.Focus()
        Me.GridView1.FocusedRowHandle = 0
    End Sub

    Private Sub PopupContainerEdit1_Closed(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ClosedEventArgs) Handles PopupContainerEdit1.Closed
        ' Every close accepts the flag changes; Cancel rejects them before closing, so only the
        ' accepted state survives.
        Me.AcceptDataChanges()
    End Sub

#End Region


#Region "Layout procedures/functions"
    Dim mIsInitializing As Boolean = False

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        mIsInitializing = True
    End Sub

    ''' <summary>
    ''' Calculate the control minimum height
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        mIsInitializing = False
        ' The minimum height is taken from a fresh LookUpEdit's minimum height, so this control
        ' matches a standard lookup's height.
        MyBase.MinimumSize = New Size(MyBase.MinimumSize.Width, New LookUpEdit().CalcMinHeight())
    End Sub
#End Region

#Region "Handling KeyDown/Click events"
    Private Sub GridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles GridView1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter in the grid closes the popup, which runs the close handlers that accept
                ' the changes.
                Me.PopupContainerEdit1.ClosePopup()
        End Select
    End Sub

#End Region

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        ' Flags are reverted before closing, so the text produced when the popup closes reflects
        ' the restored selection.
        Me.RejectDataChanges()
        Me.PopupContainerEdit1.ClosePopup()
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' OK only closes; acceptance comes from the close handlers.
        Me.PopupContainerEdit1.ClosePopup()
    End Sub

    ''' <summary>
    ''' Selects all text in the popupEdit
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SelectAll()
        ' Selects the editor's text; row selection is done by SelectAllItems.
        CType(Me.PopupContainerEdit1, TextEdit).SelectAll()
    End Sub

#Region "selection manipulations"
    ''' <summary>
    ''' Row count for a DataTable or element count for an ISelectableItem enumerable; any other
    ''' source type falls through to the Integer default of 0.
    ''' </summary>
    Public ReadOnly Property DataSourceItemCount As Integer
        Get
            If TypeOf Me.DataSource Is DataTable Then
                Dim dt As DataTable = Me.DataSource
                Return dt.Rows.Count
            ElseIf TypeOf Me.DataSource Is IEnumerable(Of Torvovia.Interfaces.ISelectableItem) Then
                Dim dt As IEnumerable(Of Torvovia.Interfaces.ISelectableItem) = Me.DataSource
                Return dt.Count
            End If
        End Get
    End Property

    ''' <summary>
    ''' For a table, a missing column gives Nothing. For a list, the property is found by exact-case
    ''' name, and elements are reached with ElementAtOrDefault.
    ''' </summary>
    Private Function GetDataSourceValue(ByVal dataSourceIndex As Int32, ByVal fieldName As String) As Object
        If TypeOf Me.DataSource Is DataTable Then
            Dim dt As DataTable = Me.DataSource
            If dataSourceIndex > dt.Rows.Count Then Return Nothing
            If Not dt.Columns.Contains(fieldName) Then Return Nothing
            Return dt.Rows(dataSourceIndex).Item(fieldName)
        ElseIf TypeOf Me.DataSource Is IEnumerable(Of Torvovia.Interfaces.ISelectableItem) Then
            If Me.PropertyDescriptors Is Nothing Then
                Return Nothing
            Else
                Dim propDesc As PropertyDescriptor = Me.PropertyDescriptors.Find(fieldName, False)
                Dim dt As IEnumerable(Of Torvovia.Interfaces.ISelectableItem) = Me.DataSource
                If dataSourceIndex > dt.Count Then Return Nothing
                Return propDesc.GetValue(dt.ElementAtOrDefault(dataSourceIndex))
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the DataRow or the element at a data-source index, for GetSelectedItems.
    ''' </summary>
    Private Function GetDataSourceItem(ByVal dataSourceIndex As Int32) As Object
        If TypeOf Me.DataSource Is DataTable Then
            Dim dt As DataTable = Me.DataSource
            If dataSourceIndex > dt.Rows.Count Then Return Nothing
            Return dt.Rows(dataSourceIndex)
        ElseIf TypeOf Me.DataSource Is IEnumerable(Of Torvovia.Interfaces.ISelectableItem) Then
            Dim dt As IEnumerable(Of Torvovia.Interfaces.ISelectableItem) = Me.DataSource
            If dataSourceIndex > dt.Count Then Return Nothing
            Return dt.ElementAtOrDefault(dataSourceIndex)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes one field by data-source index. A missing column or property is ignored without
    ''' error, so toggles on a source without a Selected field change nothing.
    ''' </summary>
    Private Sub SetDataSourceValue(ByVal dataSourceIndex As Int32, ByVal fieldName As String, ByVal fieldValue As Object)
        If TypeOf Me.DataSource Is DataTable Then
            Dim dt As DataTable = Me.DataSource
            If dataSourceIndex > dt.Rows.Count OrElse Not dt.Columns.Contains(fieldName) Then Exit Sub
            dt.Rows(dataSourceIndex).Item(fieldName) = fieldValue
        ElseIf TypeOf Me.DataSource Is IEnumerable(Of Torvovia.Interfaces.ISelectableItem) Then
            If Me.PropertyDescriptors Is Nothing Then Exit Sub
            Dim propDesc As PropertyDescriptor = Me.PropertyDescriptors.Find(fieldName, False)
            If propDesc Is Nothing Then Exit Sub
            Dim dt As IEnumerable(Of Torvovia.Interfaces.ISelectableItem) = Me.DataSource
            If dataSourceIndex > dt.Count Then Exit Sub
            propDesc.SetValue(dt(dataSourceIndex), fieldValue)
            ' Notify data changes to dataSource
            Call GridView1.RefreshRow(GridView1.GetRowHandle(dataSourceIndex))
        End If
        ' Refresh data display
        Me.GridView1.Invalidate()
    End Sub

    ''' <summary>
    ''' Toggle select/deselect item by its key value
    ''' </summary>
    ''' <param name="keyValue">Identifier value</param>
    ''' <param name="selectItem">True for select and false for deselect</param>
    ''' <remarks></remarks>
    Public Sub ToggleSelectionByKeyValue(ByVal keyValue As Object, Optional ByVal selectItem As Boolean = True)
        ' Sets (not flips) the flag on every row whose key equals keyValue, starting after the Any
        ' row when it is enabled; for example, key 7 on two rows selects both.
        If Me.DataSource Is Nothing Then Exit Sub
        For i As Int32 = If(_addAnyItem, Me.AnyItemRowIndex + 1, 0) To Me.DataSourceItemCount - 1
            If Me.GetDataSourceValue(i, ValueMember).Equals(keyValue) Then
                Me.ToggleSelectionByRowHandle(i, selectItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Toggle selected state on item by its Identifier
    ''' </summary>
    ''' <param name="rowHandle">Row Handle whose select state will be toggled</param>
    ''' <param name="selectItem">True for select and false for deselect</param>
    ''' <remarks></remarks>
    Public Sub ToggleSelectionByVisibleRowHandle(ByVal rowHandle As Integer, Optional ByVal selectItem As Boolean = True)
        ' Converts a grid row handle, which follows filtering and sorting, into a data-source
        ' index before toggling.
        If Int32.MinValue = rowHandle Then Exit Sub
        Dim dataSourceIndex As Int32 = GridView1.GetDataSourceRowIndex(rowHandle)
        ToggleSelectionByRowHandle(dataSourceIndex, selectItem)
    End Sub

    ''' <summary>
    ''' The single gate for per-row selection changes: an invalid index or the Any row is ignored,
    ''' and OnBeforeItemSelected records the prior state before the write.
    ''' </summary>
    Public Sub ToggleSelectionByRowHandle(ByVal dataSourceIndex As Int32, Optional ByVal selectItem As Boolean = True)
        If Int32.MinValue = dataSourceIndex Then Exit Sub
        If _addAnyItem AndAlso dataSourceIndex = Me.AnyItemRowIndex Then Exit Sub
        Me.OnBeforeItemSelected(dataSourceIndex, selectItem)
        Me.SetDataSourceValue(dataSourceIndex, SELECT_FIELDNAME, selectItem)
    End Sub

    ''' <summary>
    ''' Overridable hook. For query-model sources, the first change to an index records its previous
    ''' flag and marks the object Updated; later changes keep that first original, so Cancel
    ''' restores the state before editing began.
    ''' </summary>
    Protected Overridable Sub OnBeforeItemSelected(ByVal dataSourceIndex As Int32, ByVal selected As Boolean)
        If Me.DataSource Is Nothing Then Exit Sub
        If TypeOf Me.DataSource Is IEnumerable(Of Torvovia.Interfaces.IDapperQueryModel) Then
            Dim ds As IEnumerable(Of Torvovia.Interfaces.IDapperQueryModel) = Me.DataSource
            If ds.Count >= dataSourceIndex AndAlso Not _originalSelectedValues.ContainsKey(dataSourceIndex) Then
                _originalSelectedValues.Add(dataSourceIndex, Me.GetDataSourceValue(dataSourceIndex, SELECT_FIELDNAME))
                ds(dataSourceIndex).ObjectState = Torvovia.Interfaces.ObjectStateIndex.Updated
            End If
        End If


    End Sub

    ''' <summary>
    ''' Calls evtEditValueChanged only when no update lock is held.
    ''' </summary>
    Private Sub RaiseEditValueChanged()
        ' Editvalue changed -> display it
        If Not Me.UpdateInProgress() Then
            evtEditValueChanged(Me, New EventArgs)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Deselect all visible rows
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeselectVisibleRows()
        ' Uses the loop counter as a grid row handle, so only rows passing the current filter are
        ' cleared; the start skips the Any position when it is enabled.
        Me.GridView1.BeginUpdate()
        For i As Int32 = If(_addAnyItem, Me.AnyItemRowIndex + 1, 0) To Me.GridView1.RowCount - 1
            Me.ToggleSelectionByRowHandle(Me.GridView1.GetDataSourceRowIndex(i), False)
        Next
        Me.UpdateSelectButtonText()
        ' Editvalue changed -> display it
        RaiseEditValueChanged()
        Me.GridView1.EndUpdate()
    End Sub

    ''' <summary>
    ''' Deselect all items
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DeselectAll(Optional ByVal onlyVisible As Boolean = False)
        If Me.DataSource Is Nothing Then Exit Sub
        Try
            Me.GridView1.BeginUpdate()
            ' Clears every source row after the Any row, filtered or not, then refreshes the
            ' button and Any flag before notifying.
            For i As Int32 = If(_addAnyItem, Me.AnyItemRowIndex + 1, 0) To DataSourceItemCount - 1
                Me.ToggleSelectionByRowHandle(i, False)
            Next
            Me.UpdateSelectButtonText()
            ' Editvalue changed -> display it
            RaiseEditValueChanged()
        Finally
            Me.GridView1.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Selects every source row after the Any row, ignoring the grid filter.
    ''' </summary>
    Public Sub SelectAllItems()
        Try
            Me.GridView1.BeginUpdate()
            ' Select all
            For i As Int32 = If(_addAnyItem, Me.AnyItemRowIndex + 1, 0) To DataSourceItemCount - 1
                Me.ToggleSelectionByRowHandle(i, True)
            Next
            Me.UpdateSelectButtonText()
            ' Editvalue changed -> display it
            RaiseEditValueChanged()
        Finally
            Me.GridView1.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Selects only rows that pass the current filter, going by grid row handle.
    ''' </summary>
    Public Sub SelectAllVisibleItems()
        Try
            Me.GridView1.BeginUpdate()
            ' Select all
            For i As Int32 = If(_addAnyItem, Me.AnyItemRowIndex + 1, 0) To Me.GridView1.RowCount - 1
                Me.ToggleSelectionByVisibleRowHandle(i, True)
            Next
            Me.UpdateSelectButtonText()
            ' Editvalue changed -> display it
            RaiseEditValueChanged()
        Finally
            Me.GridView1.EndUpdate()
        End Try
    End Sub


    Private Sub rsMultiSelectLookupControl_Enter(sender As Object, e As EventArgs) Handles Me.Enter
    End Sub

    <DefaultValue(True)>
    Public Property SelectAllOnEnter As Boolean = True

#Region "MyBase over-writen commands"

    Public Overloads Sub Close()
        ' Close disposes the control rather than only hiding it.
        MyBase.Dispose()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
#End Region


#Region "Handling select all button"

    Private Sub btnSelectAll_Click(sender As Object, e As EventArgs) Handles btnSelectAll.Click
        ' The button caption doubles as state: "Select All" selects visible rows, anything else
        ' clears them.
        If Me.btnSelectAll.Text = "Select All" Then
            Me.SelectAllVisibleItems()
        Else
            Me.DeselectVisibleRows()
        End If
        Me.UpdateSelectButtonText()
    End Sub

    ''' <summary>
    ''' Driven by the visible selection after filtering. When no visible row is selected, the
    ''' caption becomes "Select All" and the Any row's flag is set; otherwise the caption becomes
    ''' "Select None" and the flag is cleared. The direct SetDataSourceValue write skips the Any
    ''' guard and OnBeforeItemSelected.
    ''' </summary>
    Private Sub UpdateSelectButtonText()
        If GetSelectedVisibleItems().Count = 0 Then
            Me.btnSelectAll.Text = "Select All"
            Me.SetDataSourceValue(Me.AnyItemRowIndex, SELECT_FIELDNAME, True)
        Else
            Me.btnSelectAll.Text = "Select None"
            Me.SetDataSourceValue(Me.AnyItemRowIndex, SELECT_FIELDNAME, False)
        End If
    End Sub

#End Region

    Private Sub PopupContainerEdit1_BeforePopup(sender As Object, e As EventArgs) _
        Handles PopupContainerEdit1.BeforePopup
        ' Automatically check the "Select All" options if there is no selected item
        ' Search for entered text if it is not searched yet
        If Not Me._userEnteredText Then
            ' Pending typed text is parsed before the popup opens, so the grid shows the typed
            ' selection.
            Me.SearchEnteredText()
        End If

        ' The Any flag is set from the full selection here, but UpdateSelectButtonText then sets
        ' it again from the visible selection, and that value stays.
        If Me.SelectedIDs.Count = 0 Then
            Me.SetDataSourceValue(Me.AnyItemRowIndex, SELECT_FIELDNAME, True)
        Else
            Me.SetDataSourceValue(Me.AnyItemRowIndex, SELECT_FIELDNAME, False)
        End If
        Me.UpdateSelectButtonText()
    End Sub

    ''' <summary>
    ''' Only show "Any" row out of filter
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridView1_CustomRowFilter(sender As Object, e As RowFilterEventArgs) Handles GridView1.CustomRowFilter
        ' The Any row always passes the row filter, so the auto-filter row never hides it.
        If _addAnyItem Then
            If e.ListSourceRow = Me.AnyItemRowIndex Then
                e.Handled = True
                e.Visible = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Make sure that "Any" row always on the top
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridView1_CustomColumnSort(sender As Object, e As CustomColumnSortEventArgs) Handles GridView1.CustomColumnSort
        ' When either compared row is the Any row, the result is fixed by sort order and the
        ' comparison is marked handled; other pairs fall back to the grid's own comparison. The
        ' check on row 2 runs last, so it decides when both rows match.
        If _addAnyItem Then
            If e.ListSourceRowIndex1 = Me.AnyItemRowIndex Then
                If e.SortOrder = ColumnSortOrder.Ascending Then
                    e.Result = -1
                ElseIf e.SortOrder = ColumnSortOrder.Descending Then
                    e.Result = 1
                Else
                    e.Result = 0
                End If
                e.Handled = True
            End If
            If e.ListSourceRowIndex2 = Me.AnyItemRowIndex Then
                If e.SortOrder = ColumnSortOrder.Ascending Then
                    e.Result = 1
                ElseIf e.SortOrder = ColumnSortOrder.Descending Then
                    e.Result = -1
                Else
                    e.Result = 0
                End If
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub _riChkSelect_Click(sender As Object, e As EventArgs) Handles _riChkSelect.Click
        Try
            If GridView1.GetFocusedDataSourceRowIndex = Integer.MinValue Then Exit Sub

            ' The in-place editor is closed first. The focused row's flag is then set to the
            ' opposite of the value read from the focused cell, and the button and Any flag are
            ' refreshed.
            Me.GridView1.CloseEditor()
            Me.ToggleSelectionByRowHandle(Me.GridView1.GetFocusedDataSourceRowIndex, Not CBool(Me.GridView1.GetFocusedRowCellValue(SELECT_FIELDNAME)))
            Me.UpdateSelectButtonText()

            ' Editvalue changed -> display it
            RaiseEditValueChanged()

            ' Exceptions in this click handler are swallowed, so a failed toggle leaves the
            ' earlier state without an error.
            GridView1.Invalidate()
        Catch ex As Exception
            ' Do nothing!
        End Try

    End Sub

    ''' <summary>
    ''' Popup tooltip in case that user entered invalid source
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PopupContainerEdit1_Validated(sender As Object, e As EventArgs) Handles PopupContainerEdit1.Validated
        ' Leaving the editor parses pending typed text, so the selection matches the text after
        ' validation.
        If Not Me._userEnteredText Then
            Me.SearchEnteredText()
        End If
    End Sub

    Private Sub PopupContainerEdit1_KeyDown(sender As Object, e As KeyEventArgs) Handles PopupContainerEdit1.KeyDown
        If Not PopupContainerEdit1.IsPopupOpen Then
            ' Any key pressed while the popup is closed marks the text as pending. Enter parses it
            ' right away; otherwise parsing waits for click, validation or the next popup.
            Me._userEnteredText = False
            If e.KeyCode = Keys.Enter Then
                Me.SearchEnteredText()
            End If
        End If
    End Sub

    Private Sub GridView1_ColumnFilterChanged(sender As Object, e As EventArgs) Handles GridView1.ColumnFilterChanged
        ' A filter change alters which rows are visible, so the caption and Any flag are
        ' recomputed from the new visible set.
        Me.UpdateSelectButtonText()
    End Sub

    Private Sub GridView1_MouseWheel(sender As Object, e As MouseEventArgs) Handles GridView1.MouseWheel
        If sender Is Nothing Then Exit Sub
        ' Any active in-place editor is closed when the grid is scrolled with the wheel.
        DirectCast(sender, GridView).CloseEditor()
    End Sub

    ''' <summary>
    ''' Get field values of selected items
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Iterator Function GetSelectedCellValues(ByVal fieldName As String) As IEnumerable(Of Object)
        ' Lazy iterator: flags are read at enumeration time, and the public properties take ToList
        ' snapshots. A Nothing source yields nothing.
        If Me.DataSource Is Nothing Then Exit Function
        For i As Int32 = If(_addAnyItem, Me.AnyItemRowIndex + 1, 0) To DataSourceItemCount - 1
            If CBool(Me.GetDataSourceValue(i, SELECT_FIELDNAME)) Then
                Yield Me.GetDataSourceValue(i, fieldName)
            End If
        Next
    End Function

    ''' <summary>
    ''' Get selected items
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Iterator Function GetSelectedItems() As IEnumerable(Of Object)
        ' Same walk as GetSelectedCellValues, but yields whole rows or elements through
        ' GetDataSourceItem.
        If Me.DataSource Is Nothing Then Exit Function
        For i As Int32 = If(_addAnyItem, Me.AnyItemRowIndex + 1, 0) To DataSourceItemCount - 1
            If CBool(Me.GetDataSourceValue(i, SELECT_FIELDNAME)) Then
                Yield Me.GetDataSourceItem(i)
            End If
        Next
    End Function

    ''' <summary>
    ''' Get the "visible" selected items
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Iterator Function GetSelectedVisibleItems() As IEnumerable(Of Object)
        ' Walks grid row handles and skips handles with no data-source index. It yields the grid's
        ' row objects, not the source items, and is used only to count visible selections.
        If Me.DataSource Is Nothing Then Exit Function
        For i As Int32 = If(_addAnyItem, Me.AnyItemRowIndex + 1, 0) To Me.GridView1.RowCount
            Dim dataSourceIndex As Int32 = Me.GridView1.GetDataSourceRowIndex(i)
            If dataSourceIndex = Int32.MinValue Then Continue For
            If CBool(Me.GetDataSourceValue(dataSourceIndex, SELECT_FIELDNAME)) Then
                Yield Me.GridView1.GetRow(i)
            End If
        Next
    End Function

    ''' <summary>
    ''' Get field values of deselected items
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Iterator Function GetDeselectedCellValues(ByVal fieldName As String) As IEnumerable(Of Object)
        ' The complement of GetSelectedCellValues, skipping the Any row when it is enabled.
        If Me.DataSource Is Nothing Then Exit Function
        For i As Int32 = If(_addAnyItem, Me.AnyItemRowIndex + 1, 0) To DataSourceItemCount - 1
            If Not CBool(Me.GetDataSourceValue(i, SELECT_FIELDNAME)) Then
                Yield Me.GetDataSourceValue(i, fieldName)
            End If
        Next
    End Function

End Class
