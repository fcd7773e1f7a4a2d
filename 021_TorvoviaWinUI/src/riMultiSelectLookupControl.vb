' Presents a DataTable as a tick list in a grid inside a popup and keeps the selection in a
' Boolean "Select" column that is added at ordinal 0, with an optional "Any" row inserted at
' data-source index 0. Text typed into the inner editor is split on SeparatorCharacter and matched
' against DisplayMember to tick rows, and unmatched entries go into InvalidValues, which starts a
' timer that shows an error tooltip. The selection flows out two ways: as joined DisplayMember
' codes for the inner editor's text, and as joined ValueMember IDs for the repository item's
' value. Programmatic writes to the inner edit value must go through SetPopupContainerEditValue so
' that the _controlSettingEditValue flag stops EditValueChanged from parsing them again. Init (or
' a DataSource assignment) must run before the selection methods, because they read the table's
' rows and its Select column.
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class riMultiSelectLookupControl
    Inherits RepositoryItemPopupContainerEdit
    Implements ISupportInitialize


    ''' <summary>
    ''' True only when the current DataSource received an Any row. It gates the special handling of
    ''' AnyItemRowIndex in UpdateAnyTicked, UserClickedItem and ToggleSelectedItem.
    ''' </summary>
    Private _useAnyItem As Boolean
    ''' <summary>
    ''' Copied into the grid's OptionsView only when DataSource is assigned, so a later change has
    ''' no effect until the next assignment.
    ''' </summary>
    Private _showColumnHeaders As Boolean = True

    ' This is a flag to tell the EditValueChanged handler if the change 
    ' was triggered by the control or by the user
    Private _controlSettingEditValue As Boolean = False

    ''' <summary>
    ''' Boolean column added by AddSelectedColumn, which every selection method reads and writes.
    ''' Every row must hold a non-null value here, because GetItems and GetDisplayTextValue apply
    ''' CBool to it.
    ''' </summary>
    Protected Const SelectedColumnName As String = "Select"

    ' Exposes the largest allowed length of the display-text string 
    ' shown in the control.
    Private _MaxDisplayTextLength As Integer = 0
    ''' <summary>
    ''' Used only by GetDisplayTextFromEditValue. Zero or a negative value disables truncation.
    ''' </summary>
    Public Property MaxDisplayTextLength As Integer
        Get
            Return Me._MaxDisplayTextLength
        End Get
        Set(ByVal value As Integer)
            Me._MaxDisplayTextLength = value
        End Set
    End Property

    ''' <summary>
    ''' Handlers receive the FilterArguments that Init(businessObject) will pass to the fetch, and
    ''' can add filter parameters to it.
    ''' </summary>
    Public Delegate Sub BeforeFetchDataEventHandler(filterArgs As Torvovia.Core.FilterArguments)

    Public Event BeforeFetchData As BeforeFetchDataEventHandler


    ''' <summary>
    ''' The designer-created container becomes the popup. A standard text style lets the user type
    ''' codes directly into the editor.
    ''' </summary>
    Sub New()
        InitializeComponent()
        PopupControl = PopupContainerControl1
        ShowPopupCloseButton = False
        TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Add a property to keep the index of the Any row from the underlying data source.
    ''' This allows it to bypass the sort mechanism and always display at the top.
    ''' </summary>
    Private _AnyItemRowIndex As Integer = 0

    ''' <summary>
    ''' An index into the data-source rows, not a grid row handle. Callers compare it with
    ''' GetDataSourceRowIndex, so sorting or filtering the grid does not change which row is treated
    ''' as Any.
    ''' </summary>
    Protected Property AnyItemRowIndex() As Integer
        Get
            Return _AnyItemRowIndex
        End Get
        Set(ByVal value As Integer)
            _AnyItemRowIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Return or set selected IDs (for reports and UI-generated filters)
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SelectedIDs As List(Of Object)
        Get
            ' GetItems skips rows whose ValueMember is DBNull, so the Any row stays out of this
            ' list while its ValueMember is unset. Returns an empty list when there is no
            ' DataSource.
            Return SelectedItems(ValueMember)
        End Get
        Set(ByVal value As List(Of Object))
            SetSelectedIDs(value)
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ShowColumnHeaders As Boolean
        Get
            Return _showColumnHeaders
        End Get
        Set(value As Boolean)
            _showColumnHeaders = value
        End Set
    End Property


    ' Exposes the RepositoryItemPopupContainerEdit's internal GridView's ShowAutoFilterRow 
    ' OptionsView property as a settable/gettable property.
    Private _ShowAutoFilterRow As Boolean = False
    <DefaultValue(False)>
    Public Property ShowAutoFilterRow() As Boolean
        Get
            Return Me._ShowAutoFilterRow
        End Get
        Set(ByVal value As Boolean)
            Me._ShowAutoFilterRow = value
        End Set
    End Property

    ''' <summary>
    ''' Keep track of values that are not found in the drop down
    ''' </summary>
    Protected _InvalidValues As List(Of String)

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Protected Property InvalidValues As List(Of String)
        Get
            Return _InvalidValues
        End Get
        Set(ByVal value As List(Of String))
            _InvalidValues = value

            ' An empty list hides the hint and stops a pending timer. A non-empty list starts the
            ' timer, whose Tick shows the hint and stops itself.
            If _InvalidValues.Count = 0 Then
                ' Hide any visible tooltip
                PopupContainerEdit1.ToolTipController.HideHint()
                Timer1.Stop()
            Else
                ' Display the tooltip
                Timer1.Start()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Creates a message whenever invalid values are present
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Protected ReadOnly Property ToolTipMessage As String
        Get
            ' Joins the entries in list order, e.g. {"AB","XY"} gives "Cannot find AB, XY. Please
            ' check…". An empty list yields an empty string.
            Dim msg As String = String.Empty
            For Each m As String In InvalidValues
                msg &= m & ", "
            Next

            ' Last two characters will be a comma and space, remove them
            If msg <> String.Empty Then
                msg = "Cannot find " & msg.Substring(0, msg.Length - 2) & ". Please check that it appears in the drop down list."
            End If

            Return msg
        End Get
    End Property

    ''' <summary>
    ''' This is used by grid to find out if we have any data selected.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property HasSelection() As Boolean
        Get
            ' Ticking only the Any row yields False, because SelectedIDs leaves out rows with a
            ' DBNull ValueMember.
            Dim ids As List(Of Object) = SelectedIDs
            If ids Is Nothing Then
                Return False
            Else
                Return ids.Count > 0
            End If

        End Get
    End Property

    ''' <summary>
    ''' Init replaces this with the table's first column when the table has no such column.
    ''' </summary>
    Protected mValueMember As String = "ID"
    <DefaultValue("ID")>
    Public Property ValueMember() As String
        Get
            Return mValueMember
        End Get
        Set(ByVal value As String)
            mValueMember = value
        End Set
    End Property

    ''' <summary>
    ''' Init replaces this with the second column, or with ValueMember for a single-column table,
    ''' when the table has no such column.
    ''' </summary>
    Protected mDisplayMember As String = "Code"
    <DefaultValue("Code")>
    Public Property DisplayMember() As String
        Get
            Return mDisplayMember
        End Get
        Set(ByVal value As String)
            mDisplayMember = value
        End Set
    End Property

    Private _DataSource As DataTable
    ''' <summary>
    ''' Gets or sets a data source for displaying the potential values of the multi-select look up list.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DataSource(Optional addAllRow As Boolean = True) As DataTable
        Get
            Return _DataSource
        End Get
        Set(value As DataTable)

            ' Drop any rows
            GridCtrlMultiSelectLookUp.DataSource = Nothing

            ' Clearing the grid above raises DataSourceChanged, which sets _DataSource to Nothing,
            ' so the field is assigned again here.
            If value Is Nothing OrElse TypeOf (value) Is DataTable Then
                _DataSource = value
            Else
                Dim nType As String = value.GetType.FullName
                Throw New ArgumentException(String.Format("Type of {0} is not supported as a data source.", nType))

            End If

            With GridVwMultiSelectLookUp
                Try
                    ' Updates are suspended while columns are rebuilt. EndUpdate sits in Finally
                    ' so the view is not left locked if a step throws.
                    .BeginUpdate()
                    .Columns.Clear()

                    .OptionsView.ShowColumnHeaders = ShowColumnHeaders
                    .OptionsView.ShowAutoFilterRow = ShowAutoFilterRow
                    If Not (value Is Nothing) Then
                        ' Insert a column for ticked item
                        AddSelectedColumn(value)
                        If addAllRow Then
                            ' insert a row for Any item
                            AddSelectAllRow(value)
                        End If
                        _useAnyItem = addAllRow
                    Else
                        _useAnyItem = False
                    End If

                    ' Accepting here makes the Any row and the initial False ticks the baseline. A
                    ' later Cancel (RejectChanges) then reverts only popup edits and does not
                    ' remove the Any row.
                    AcceptDataChanges()
                    LoadItems()
                    ' Auto width is turned off before best-fitting, so columns size to their
                    ' content instead of stretching to the view.
                    .OptionsView.ColumnAutoWidth = False
                    .BestFitColumns()

                Catch ex As Exception
                    Throw ex

                Finally
                    .EndUpdate()

                End Try
            End With

        End Set
    End Property

    ''' <summary>
    ''' Used both to split typed text and edit values and to join output strings. No spaces are
    ''' added around it when joining.
    ''' </summary>
    Private _SeparatorCharacter As Char = ","c
    <DefaultValue(",")>
    Public Property SeparatorCharacter As Char
        Get
            Return _SeparatorCharacter
        End Get
        Set(ByVal value As Char)
            _SeparatorCharacter = value

        End Set
    End Property

    <Category("Mask")>
    <Description("Gets or sets a mask expression.")>
    <DefaultValue("\P{Ll}+")>
    <Localizable(True)>
    <RefreshProperties(RefreshProperties.All)>
    Public Property EditMask As String
        Get
            Return PopupContainerEdit1.Properties.Mask.EditMask
        End Get
        Set(ByVal value As String)
            PopupContainerEdit1.Properties.Mask.EditMask = value
        End Set
    End Property


    ''' <summary>
    ''' Written only when the DisplayMember column is string-typed; otherwise the Any row's display
    ''' cell stays empty.
    ''' </summary>
    Private _AnyItemDescription As String = "< Any >"
    <DefaultValue("< Any >")>
    Public Property AnyItemDescription() As String
        Get
            Return _AnyItemDescription
        End Get
        Set(ByVal value As String)
            _AnyItemDescription = value
        End Set
    End Property

    Private _SelectAllOnEnter As Boolean = True
    <DefaultValue(True)>
    Public Property SelectAllOnEnter As Boolean
        Get
            Return _SelectAllOnEnter
        End Get
        Set(ByVal value As Boolean)
            _SelectAllOnEnter = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' ValueMember values of unticked rows whose ValueMember is not DBNull.
    ''' </summary>
    Public Function NotSelectedIDs() As List(Of Object)
        Return Me.NotSelectedItems(Me.ValueMember)
    End Function


    Public Function SelectedCodes() As List(Of Object)
        Return Me.SelectedItems(Me.DisplayMember)
    End Function


    ''' <summary>
    ''' E.g. ticked codes "A" and "B" with a comma separator give "A,B".
    ''' </summary>
    Public Function GetSelectedCodesText() As String
        Dim codes As List(Of Object) = Me.SelectedCodes
        If codes Is Nothing Then
            Return String.Empty
        Else
            Return String.Join(Me.SeparatorCharacter, codes)
        End If

    End Function


    ''' <summary>
    ''' Joined IDs, e.g. IDs 3 and 7 give "3,7". QueryResultValue_1 reports this string as the
    ''' item's value, and the item's EditValueChanged handler compares against it.
    ''' </summary>
    Public Function GetSelectedIdsValue() As String
        Dim ids As List(Of Object) = Me.SelectedIDs
        If ids Is Nothing Then
            Return String.Empty
        Else
            Return String.Join(Me.SeparatorCharacter, ids)
        End If

    End Function


    ''' <summary>
    ''' Clearing first makes the result reflect exactly the given list. Values with no matching row
    ''' are ignored without error. Passing Nothing leaves everything unticked, because
    ''' ClearSelection has already refreshed Any and the text.
    ''' </summary>
    Public Sub SetSelectedIDs(values As IList)
        ClearSelection()

        If Not (values Is Nothing) Then
            For Each v As Object In values
                SelectValue(v, Me.ValueMember)
            Next
            UpdateAnyTicked()
            SetPopupContainerEditValue()
        End If
    End Sub


    ''' <summary>
    ''' Same as SetSelectedIDs, but values are matched against DisplayMember. The item's
    ''' EditValueChanged handler uses it to turn typed codes into a selection.
    ''' </summary>
    Public Sub SetSelectedCodes(values As IList)
        ClearSelection()
        If Not (values Is Nothing) Then
            For Each v As Object In values
                SelectValue(v, Me.DisplayMember)
            Next
            UpdateAnyTicked()
            SetPopupContainerEditValue()
        End If
    End Sub

    Public Function GetSelectedIDs() As IList
        Return Me.SelectedItems(Me.ValueMember)
    End Function



    ''' <summary>
    ''' Compares trimmed, upper-cased strings, so "ab " matches "AB". Every matching row is ticked,
    ''' not just the first. DataSource must be set. It neither recomputes Any nor refreshes the
    ''' text; callers do both afterwards.
    ''' </summary>
    Public Sub SelectValue(value As Object, fieldName As String)

        If Not (value Is Nothing) Then
            For Each row As DataRow In Me.DataSource.Rows
                If UCase(row(fieldName).ToString.Trim).Equals(UCase(value.ToString.Trim)) = True Then
                    row(SelectedColumnName) = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the grid and rebuilds its columns from the current table. No data is fetched again.
    ''' </summary>
    Public Sub Requery()
        LoadItems()
    End Sub


    ''' <summary>
    ''' Order matters: untick rows first, so UpdateAnyTicked sees an empty selection and ticks Any,
    ''' then push the (empty or Any) text to the editor.
    ''' </summary>
    Public Sub ClearSelection()
        UnselectAll()
        UpdateAnyTicked()
        SetPopupContainerEditValue()
    End Sub

    ''' <summary>
    ''' The event is raised before fetching so that handlers can add parameters. With none added,
    ''' the parameterless fetch is used.
    ''' </summary>
    Public Sub Init(businessObject As BaseBusinessClass)
        Dim filterArgs As New FilterArguments()
        RaiseEvent BeforeFetchData(filterArgs)

        Dim data As DataTable
        If filterArgs.FilterParameters.Count = 0 Then
            data = businessObject.FetchListForComboControl()
        Else
            data = businessObject.FetchListForComboControl(filterArgs)

        End If

        Init(data)
    End Sub

    Private _baseData As DataTable

    ''' <summary>
    ''' Nothing is ignored and the previous data stays. Fallback example: columns (Key, Name, Notes)
    ''' with the defaults ID/Code set ValueMember=Key and DisplayMember=Name; a single column Key
    ''' sets both to Key. This runs before the Select column is inserted at ordinal 0, so column 0
    ''' is still the caller's first column.
    ''' </summary>
    Public Sub Init(datTable As DataTable)
        If Not (datTable Is Nothing) Then

            If Not (datTable.Columns.Contains(Me.ValueMember)) Then
                Me.ValueMember = datTable.Columns(0).ColumnName
            End If

            If Not (datTable.Columns.Contains(Me.DisplayMember)) Then
                If datTable.Columns.Count = 1 Then
                    Me.DisplayMember = Me.ValueMember
                Else
                    Me.DisplayMember = datTable.Columns(1).ColumnName
                End If
            End If

            Me.DataSource = datTable
            ' Taken after the DataSource assignment, so the copy already holds the Select column
            ' and the Any row. GetDisplayTextFromEditValue uses it to translate IDs without
            ' depending on the current ticks.
            _baseData = datTable.Copy()
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Selects the inner editor's text, not list items.
    ''' </summary>
    Public Sub SelectAll()
        PopupContainerEdit1.SelectAll()
    End Sub


    Public Sub Close()
        Dispose()
    End Sub

    ''' <summary>
    ''' Shared and idempotent: it does nothing if the column already exists, so assigning the same
    ''' table again keeps its ticks. DefaultValue False covers rows added later, including the Any
    ''' row, and the loop sets False on existing rows so CBool never sees DBNull.
    ''' </summary>
    Public Shared Sub AddSelectedColumn(oData As DataTable)
        If Not (oData Is Nothing) Then
            If Not (oData.Columns.Contains(SelectedColumnName)) Then
                'Add column at first 
                Dim col As New DataColumn(SelectedColumnName, GetType(System.Boolean))
                col.DefaultValue = False

                oData.Columns.Add(col)
                oData.Columns(SelectedColumnName).SetOrdinal(0)

                For Each Row As DataRow In oData.Rows
                    Row(SelectedColumnName) = False
                Next
            End If

        End If
    End Sub


    Protected Function SelectedItems(cFieldName As String) As List(Of Object)
        Return GetItems(cFieldName, True)
    End Function

    Protected Function NotSelectedItems(cFieldName As String) As List(Of Object)
        Return GetItems(cFieldName, False)
    End Function

    ''' <summary>
    ''' Returns cFieldName values, in table order, of rows whose Select value equals bSelected and
    ''' whose ValueMember is not DBNull. With no DataSource it returns an empty list. Example: rows
    ''' (ID 3 ticked, ID 7 unticked) with "ID" and True give {3}.
    ''' </summary>
    Protected Function GetItems(cFieldName As String, bSelected As Boolean) As List(Of Object)
        Dim oColl As New List(Of Object)

        If DataSource Is Nothing Then
            Return oColl

        ElseIf TypeOf DataSource Is DataTable Then
            Dim xt As EnumerableRowCollection(Of Object) = From r As DataRow In DataSource.AsEnumerable
                                                           Where CBool(r(SelectedColumnName)) = bSelected And
                                                           Not (IsDBNull(r(Me.ValueMember)))
                                                           Select r(cFieldName)
            If xt.Count = 0 Then
                Return oColl
            Else
                For Each Item As Object In xt
                    oColl.Add(Item)
                Next

                Return oColl
            End If

        Else
            Return Nothing
        End If


    End Function


#Region "Private Methods"

    ''' <summary>
    ''' Binds the grid and regenerates its columns. The ValueMember column is hidden, the Select
    ''' column becomes an editable 45-pixel checkbox fixed on the left, and every other column is
    ''' read-only. The first format condition, if any, is moved onto the Select column. The popup
    ''' width is the sum of the visible best-fit widths plus 20, e.g. 45 + 120 gives 185.
    ''' </summary>
    Protected Sub LoadItems()
        GridCtrlMultiSelectLookUp.DataSource = DataSource
        GridVwMultiSelectLookUp.PopulateColumns(DataSource)
        Dim totalWidth As Integer = 0

        For Each col As GridColumn In GridVwMultiSelectLookUp.Columns
            Select Case UCase(col.FieldName)
                Case UCase(Me.ValueMember)
                    col.Visible = False
                    Exit Select
                Case UCase(SelectedColumnName)
                    col.OptionsColumn.ReadOnly = False

                    col.Fixed = FixedStyle.Left
                    col.Width = 45
                    col.ColumnEdit = SelectedCheckEdit1
                    col.OptionsColumn.AllowMove = False
                    col.OptionsColumn.FixedWidth = True

                    If GridVwMultiSelectLookUp.FormatConditions.Count > 0 Then
                        GridVwMultiSelectLookUp.FormatConditions(0).Column = col
                    End If

                Case Else
                    col.OptionsColumn.ReadOnly = True
                    col.OptionsColumn.AllowEdit = False

            End Select
            ' For a single-column table, DisplayMember equals ValueMember, and the only data
            ' column would otherwise stay hidden.
            If col.FieldName = Me.DisplayMember AndAlso col.FieldName = Me.ValueMember Then
                col.Visible = True
            End If
            If col.Visible Then
                col.BestFit()
                totalWidth += col.VisibleWidth
            End If
        Next

        PopupContainerEdit1.Properties.PopupFormSize = New Size(totalWidth + 20, PopupContainerControl1.Height)

        SetPopupContainerEditValue()
    End Sub

    ''' <summary>
    ''' Touches only the Select values. Callers follow it with UpdateAnyTicked and
    ''' SetPopupContainerEditValue.
    ''' </summary>
    Protected Sub UnselectAll()
        If Not (DataSource Is Nothing) Then
            For Each Row As DataRow In DataSource.Rows
                Row(SelectedColumnName) = False
            Next
        End If
    End Sub

    Private Sub SetPopupContainerEditValue()
        'This is the only method that should ever be calling this private property
        'When SetPopupContainerEditValue is called from within this class, _controlSettingEditValue
        '= True which tells the EditValueChanged handler to do nothing when _controlSettingEditValue = True
        'Otherwise, if an outside control assigns the value we call UserEnteringText to process that value
        _controlSettingEditValue = True
        ' The EditValueChanged this assignment raises sees the flag set and skips
        ' UserEnteringText.
        PopupContainerEdit1.EditValue = GetDisplayTextValue()
        _controlSettingEditValue = False
    End Sub

    ''' <summary>
    ''' Walks rows in data-source order, not grid sort order, and joins the DisplayMember text of
    ''' ticked rows. For example, with A ticked, B not and C ticked it gives "A,C". A ticked Any row
    ''' contributes its description.
    ''' </summary>
    Private Function GetDisplayTextValue() As String
        If DataSource Is Nothing Then
            Return ""
        End If

        Dim temp As String = String.Empty
        For Each Row As DataRow In DataSource.Rows
            If CBool(Row(SelectedColumnName)) Then
                If temp <> "" Then
                    temp &= SeparatorCharacter
                End If

                temp &= Row.NzStr(DisplayMember)
            End If
        Next

        Return temp

    End Function

    ''' <summary>
    ''' Treats editValue as joined IDs and returns the matching DisplayMember values in table order,
    ''' not edit-value order. IDs are matched as exact strings without trimming. For example, "7,3"
    ''' with rows (3,"A") and (7,"B") gives "A,B". Non-table data or a blank ValueMember gives an
    ''' empty string.
    ''' </summary>
    Private Function GetDisplayTextFromEditValue(editValue As String) As String
        Try
            If String.IsNullOrWhiteSpace(editValue) Then
                Return ""
            ElseIf Not TypeOf DataSource Is DataTable Then
                Return String.Empty
            ElseIf String.IsNullOrWhiteSpace(ValueMember) Then
                Return String.Empty
            Else
                ' Prefers the snapshot taken by Init. The live table is used only when
                ' Init(DataTable) has not run.
                Dim data As DataTable = IIf(_baseData Is Nothing, _DataSource, _baseData)

                Dim valueIDs As List(Of String) = editValue.Split(SeparatorCharacter).ToList.ConvertAll(Of String)(Function(x) x)
                Dim filtered = From row As DataRow In data
                               Where Not IsDBNull(row(ValueMember)) AndAlso
                                 valueIDs.Contains(row.NzStr(ValueMember))
                               Select row.NzStr(DisplayMember)
                Dim result As String = String.Join(SeparatorCharacter, filtered)
                ' For example, a limit of 10 and "AAA,BBB,CCC" (11 characters) gives "AAA,BBB...":
                ' 7 kept characters plus the three dots make exactly the limit.
                If MaxDisplayTextLength > 0 AndAlso result.Length > MaxDisplayTextLength Then
                    result = String.Format("{0}...", result.Substring(0, MaxDisplayTextLength - 3))
                End If
                Return result
            End If
        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Makes the current ticks the baseline that RejectDataChanges will return to.
    ''' </summary>
    Private Sub AcceptDataChanges()
        If Not (DataSource Is Nothing) Then
            DataSource.AcceptChanges()
        End If
    End Sub


    ''' <summary>
    ''' Restores tick values to the last accepted state and removes any rows added since then.
    ''' </summary>
    Private Sub RejectDataChanges()
        If Not (DataSource Is Nothing) Then

            DataSource.RejectChanges()

        End If
    End Sub

    ''' <summary>
    ''' Requires a non-empty DisplayMember. The new row takes column defaults, so Select is False
    ''' and ValueMember is normally DBNull, which keeps it out of GetItems. AnyItemRowIndex is set
    ''' to 0 because the row is inserted at position 0.
    ''' </summary>
    Private Sub AddSelectAllRow(data As DataTable)
        If Not (data Is Nothing) Then
            If Me.DisplayMember.Length = 0 Then
                Throw New ArgumentException(String.Format("DisplayMember not set for {0}", Me.GetType.Name))
            End If

            Dim row As DataRow = data.NewRow()

            If data.Columns(Me.DisplayMember).DataType.Equals(GetType(String)) Then
                row.Item(Me.DisplayMember) = AnyItemDescription

            End If

            row.Item(SelectedColumnName) = False
            data.Rows.InsertAt(row, 0)
            AnyItemRowIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Has two modes. Clicking the Any row (when present), or any cell outside the checkbox column,
    ''' ticks only that row and closes the popup, acting as a single pick. Clicking the checkbox of
    ''' an ordinary row toggles it and recomputes Any. nRowClicked is a grid handle and is mapped to
    ''' a data-source index so a sorted grid still hits the right row.
    ''' </summary>
    Private Sub UserClickedItem(oColumnClicked As GridColumn, nRowClicked As Integer)
        Dim selectedColumn As GridColumn = GridVwMultiSelectLookUp.Columns(SelectedColumnName)

        Dim dataSourceRowIndex As Integer = GridVwMultiSelectLookUp.GetDataSourceRowIndex(nRowClicked)

        If ((_useAnyItem) And (dataSourceRowIndex = AnyItemRowIndex)) Or
           (oColumnClicked IsNot selectedColumn) Then
            UnselectAll()
            ' Both the grid cell and the table row are set, so the view shows the tick at once.
            GridVwMultiSelectLookUp.SetRowCellValue(nRowClicked, selectedColumn, True)
            DataSource.Rows(dataSourceRowIndex).Item(SelectedColumnName) = True
            PopupContainerEdit1.ClosePopup()

        Else
            Dim current = CBool(DataSource.Rows(dataSourceRowIndex).Item(SelectedColumnName))
            DataSource.Rows(dataSourceRowIndex).Item(SelectedColumnName) = Not current

            UpdateAnyTicked()
        End If
    End Sub

    ''' <summary>
    ''' Any is ticked exactly when no ID is selected. Ticking B therefore unticks Any, and unticking
    ''' the last real row ticks Any again. RefreshData redraws the highlight.
    ''' </summary>
    Private Sub UpdateAnyTicked()
        If Me._useAnyItem Then
            Dim explicitSelected As Boolean = (SelectedIDs.Count = 0)

            Me.DataSource.Rows.Item(AnyItemRowIndex).Item(SelectedColumnName) = explicitSelected
            Me.GridVwMultiSelectLookUp.RefreshData()
        End If

    End Sub


    ''' <summary>
    ''' Runs when the inner edit value changes from outside SetPopupContainerEditValue. It clears
    ''' the ticks, then matches each separator-split, trimmed piece against DisplayMember, ignoring
    ''' case and stopping at the first matching row. For example, "ab, zz" with codes AB and CD
    ''' ticks AB and reports "zz". Empty pieces, such as from a trailing separator, are ignored.
    ''' </summary>
    Private Sub UserEnteringText()

        UnselectAll()

        ' Get value being entered by the user
        If Not (PopupContainerEdit1.EditValue Is Nothing) Then
            Try
                Dim unmatchedValues As New List(Of String)
                For Each selected As String In Split(PopupContainerEdit1.Text, _SeparatorCharacter)
                    Dim matchFound As Boolean = False
                    For Each row As DataRow In DataSource.Rows
                        ' Is the current row's DisplayMember value the same as the one that is being searched for?
                        If Not (IsDBNull(row(DisplayMember))) AndAlso
                            UCase(CStr(row(DisplayMember))) = selected.Trim.ToUpper Then
                            ' Yes, match found - set it Selected and stop investigating other rows...
                            row(SelectedColumnName) = True
                            matchFound = True
                            Exit For
                        End If
                    Next

                    ' Did we find a match? (If no exact match is found we leave the partial entry alone.)
                    If (Not matchFound) And (selected.Trim <> String.Empty) Then
                        ' Keep track of it to be shown in a tooltip
                        unmatchedValues.Add(selected.Trim)
                    End If
                Next

                ' Assigned through the property even when the list is empty, so that a stale
                ' tooltip is hidden and the timer stopped.
                InvalidValues = unmatchedValues

            Catch ex As Exception
                Throw New ApplicationException(ex.Message)
            End Try

        End If
        UpdateAnyTicked()
    End Sub


    ''' <summary>
    ''' Handles the Space key. Only real data rows are handled, not group or filter row handles. The
    ''' Any row cannot be unticked this way: it clears the others and stays ticked. Other rows
    ''' toggle through the grid.
    ''' </summary>
    Private Sub ToggleSelectedItem()
        If GridVwMultiSelectLookUp.IsDataRow(GridVwMultiSelectLookUp.FocusedRowHandle) Then

            Dim focusedRowDataSourceIndex As Integer = GridVwMultiSelectLookUp.GetDataSourceRowIndex(GridVwMultiSelectLookUp.FocusedRowHandle)

            If _useAnyItem AndAlso focusedRowDataSourceIndex = AnyItemRowIndex Then
                UnselectAll()
                GridVwMultiSelectLookUp.SetRowCellValue(GridVwMultiSelectLookUp.FocusedRowHandle, SelectedColumnName, True)

            Else
                GridVwMultiSelectLookUp.SetFocusedRowCellValue(SelectedColumnName, Not CBool(GridVwMultiSelectLookUp.GetFocusedRowCellValue(SelectedColumnName)))

                UpdateAnyTicked()
            End If
        End If

    End Sub

#End Region


    ''' <summary>
    ''' The first selected row counts as the clicked row. Passing the Select column makes
    ''' UserClickedItem toggle rather than single-pick.
    ''' </summary>
    Private Sub SelectedCheckEdit1_Click(sender As Object, e As EventArgs) Handles SelectedCheckEdit1.Click
        Try
            Dim nRowClicked As Integer = GridVwMultiSelectLookUp.GetSelectedRows()(0)
            UserClickedItem(GridVwMultiSelectLookUp.Columns(SelectedColumnName), nRowClicked)
        Catch ex As Exception
            ShowEx(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Draws every cell of a ticked row in system selection colours.
    ''' </summary>
    Private Sub GridView1_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridVwMultiSelectLookUp.CustomDrawCell
        If CBool(GridVwMultiSelectLookUp.GetRowCellValue(e.RowHandle, GridVwMultiSelectLookUp.Columns(SelectedColumnName))) Then
            e.Appearance.BackColor = SystemColors.Highlight
            e.Appearance.ForeColor = SystemColors.HighlightText
        End If
    End Sub

    ''' <summary>
    ''' A click in any column goes through UserClickedItem, so a click on a text cell single-picks
    ''' that row and closes the popup.
    ''' </summary>
    Private Sub GridView1_RowCellClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles GridVwMultiSelectLookUp.RowCellClick
        Try
            UserClickedItem(e.Column, e.RowHandle)
        Catch ex As Exception
            ShowEx(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Sizing the popup to the container plus the editor height plus 5 pixels makes the next
    ''' opening fit the whole container.
    ''' </summary>
    Private Sub PopupContainerEdit1_CloseUp(sender As Object, e As DevExpress.XtraEditors.Controls.CloseUpEventArgs) Handles PopupContainerEdit1.CloseUp
        Try

            'controls have different  sizes 
            PopupContainerEdit1.Properties.PopupFormSize = PopupContainerControl1.Size + New Size(0, PopupContainerEdit1.Height) + New Size(0, 5)
        Catch ex As Exception
            ShowEx(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub


    ''' <summary>
    ''' An internal write leaves the flag True; it is consumed and reset here, and parsing is
    ''' skipped. Every other change is parsed as typed codes.
    ''' </summary>
    Private Sub PopupContainerEdit1_EditValueChanged(sender As Object, e As EventArgs) Handles PopupContainerEdit1.EditValueChanged
        If _controlSettingEditValue Then
            _controlSettingEditValue = False
        Else
            UserEnteringText()
        End If
    End Sub


    'Details: Change display text
    Private Sub PopupContainerEdit1_QueryDisplayText(sender As Object, e As DevExpress.XtraEditors.Controls.QueryDisplayTextEventArgs) Handles PopupContainerEdit1.QueryDisplayText
        ' The inner editor always shows the codes of the current ticks, whatever its edit value
        ' holds.
        e.DisplayText = GetDisplayTextValue()
    End Sub

    'Details: Check whether user can open popup (at design time, DataSource is always Nothing)
    Private Sub PopupContainerEdit1_QueryPopUp(sender As Object, e As ComponentModel.CancelEventArgs) Handles PopupContainerEdit1.QueryPopUp
        ' Opening is refused without data. The popup is also widened to at least the editor's
        ' width.
        e.Cancel = DataSource Is Nothing

        If PopupContainerEdit1.Properties.PopupFormSize.Width < PopupContainerEdit1.Width Then
            PopupContainerEdit1.Properties.PopupFormSize = New Size(PopupContainerEdit1.Width, PopupContainerControl1.Height)
        End If
    End Sub


    Private Sub PopupContainerEdit1_QueryResultValue(sender As Object, e As DevExpress.XtraEditors.Controls.QueryResultValueEventArgs) Handles PopupContainerEdit1.QueryResultValue
        'popup is about to close and result value is expected
        e.Value = GetDisplayTextValue()
        ' The flag is raised only when the value will actually change, so the EditValueChanged
        ' that follows sees it and resets it instead of parsing the text.
        _controlSettingEditValue = Not Object.Equals(PopupContainerEdit1.EditValue, e.Value)
    End Sub

    ''' <summary>
    ''' Focuses the checkbox column of the first row so that Space toggles at once.
    ''' </summary>
    Private Sub PopupContainerEdit1_Popup(sender As Object, e As EventArgs) Handles PopupContainerEdit1.Popup
        GridVwMultiSelectLookUp.RefreshData()
        GridVwMultiSelectLookUp.Focus()
        GridVwMultiSelectLookUp.FocusedColumn = GridVwMultiSelectLookUp.Columns.ColumnByFieldName(SelectedColumnName)
        GridVwMultiSelectLookUp.FocusedRowHandle = 0
    End Sub

    Private Sub PopupContainerEdit1_Closed(sender As Object, e As DevExpress.XtraEditors.Controls.ClosedEventArgs) Handles PopupContainerEdit1.Closed
        ' Closing by any route makes the current ticks the new baseline for Cancel.
        AcceptDataChanges()
    End Sub

    ''' <summary>
    ''' Shows the hint once, titled with the DisplayMember name and listing InvalidValues, then
    ''' stops. The InvalidValues setter starts the timer again.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            Dim t As New ToolTipControllerShowEventArgs()
            'Details: Build the new ToolTipControllerShowEventArgs
            ' Nb. It's important to set ToolTipIconType = Error since this makes
            ' the tooltip go red which makes it unambiguous to the user that 
            ' something is wrong with the value entered.
            t.IconType = ToolTipIconType.Error
            t.ToolTip = ToolTipMessage
            t.Title = "Invalid " + DisplayMember
            t.ToolTipLocation = ToolTipLocation.RightTop
            t.IconSize = ToolTipIconSize.Small
            'Details: Display the tooltip
            PopupContainerEdit1.ToolTipController.ShowHint(t, PopupContainerEdit1)

            Timer1.Stop()
        Catch ex As Exception
            ShowEx(Reflection.MethodBase.GetCurrentMethod().Name, ex)

        End Try
    End Sub

    Dim mIsInitializing As Boolean = False

    Sub BeginInit() Implements ISupportInitialize.BeginInit
        mIsInitializing = True
    End Sub

    Sub EndInit() Implements ISupportInitialize.EndInit
        mIsInitializing = False
    End Sub

    ''' <summary>
    ''' Enter closes the popup, which triggers QueryResultValue. Space toggles the focused row.
    ''' </summary>
    Private Sub GridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles GridVwMultiSelectLookUp.KeyDown
        Try
            Select Case e.KeyCode
                Case Keys.Enter
                    PopupContainerEdit1.ClosePopup()

                Case Keys.Space
                    ToggleSelectedItem()

            End Select

        Catch ex As Exception
            ShowEx(Reflection.MethodBase.GetCurrentMethod().Name, ex)

        End Try
    End Sub


    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Try
            ' Ticks are restored before the popup is cancelled, so edits made in the popup are
            ' undone.
            RejectDataChanges()

            PopupContainerControl1.OwnerEdit.CancelPopup()
        Catch ex As Exception
            ShowEx(Reflection.MethodBase.GetCurrentMethod().Name, ex)

        End Try
    End Sub


    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Try
            ' Accepts the ticks before closing, so they become the new baseline for Cancel.
            AcceptDataChanges()

            PopupContainerControl1.OwnerEdit.ClosePopup()
        Catch ex As Exception
            ShowEx(Reflection.MethodBase.GetCurrentMethod().Name, ex)

        End Try
    End Sub

    Private Sub rsMultiSelectLookupControl_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        Try
            ' Selecting the text on entry lets typing replace the whole code list.
            If _SelectAllOnEnter Then
                SelectAll()

            End If
        Catch ex As Exception
            ShowEx(Reflection.MethodBase.GetCurrentMethod().Name, ex)

        End Try
    End Sub

    Private Sub QueryResultValue_1(sender As Object, e As DevExpress.XtraEditors.Controls.QueryResultValueEventArgs) Handles Me.QueryResultValue
        Try
            ' The repository item's value is the joined IDs, while its text shows codes.
            e.Value = GetSelectedIdsValue()
        Catch ex As Exception
            ShowEx(Reflection.MethodBase.GetCurrentMethod().Name, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Before opening, the ticks are rebuilt from the current edit value read as joined IDs; for
    ''' example, "3,7" ticks the rows with ID 3 and 7. A blank value clears the selection. Any
    ''' failure also clears it instead of showing an error.
    ''' </summary>
    Private Sub QueryPopUp_1(sender As Object, e As ComponentModel.CancelEventArgs) Handles Me.QueryPopUp
        Try
            Dim editValue = (TryCast(sender, PopupContainerEdit)).EditValue
            If editValue IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(editValue) Then
                ' Set the list of selected IDs
                SetSelectedIDs(CStr(editValue).Split(SeparatorCharacter).ToList.ConvertAll(Of String)(Function(x) x))
            Else
                ' Clear selection
                SetSelectedIDs(Nothing)
            End If

        Catch ex As Exception
            SetSelectedCodes(Nothing)
        End Try
    End Sub

    Private Sub riMultiSelectLookupControlTest_CloseUp(sender As Object, e As DevExpress.XtraEditors.Controls.CloseUpEventArgs) Handles Me.CloseUp
        ' Do nothing
    End Sub

    ''' <summary>
    ''' Values that are DBNull or not strings display as empty. String values are treated as joined
    ''' IDs and translated to codes.
    ''' </summary>
    Private Sub riMultiSelectLookupControlTest_QueryDisplayText(sender As Object, e As DevExpress.XtraEditors.Controls.QueryDisplayTextEventArgs) Handles Me.QueryDisplayText
        Try
            If IsDBNull(e.EditValue) OrElse Not (TypeOf e.EditValue Is String) Then
                e.DisplayText = ""
            Else
                e.DisplayText = GetDisplayTextFromEditValue(e.EditValue)
            End If
        Catch ex As Exception
            ShowEx(Reflection.MethodBase.GetCurrentMethod().Name, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Handlers report exceptions here, showing the method name and the full exception text,
    ''' instead of letting them leave the UI event.
    ''' </summary>
    Sub ShowEx(methodName As String, ex As Exception)
        XtraMessageBox.Show(String.Format("{0} Error: {1}", methodName, ex.ToString), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' A value that is empty or already equal to the current IDs text is skipped. Otherwise the
    ''' value is read as codes: upper-cased, stripped of all spaces and split. For example, "ab, cd"
    ''' ticks AB and CD, and the value becomes their IDs, e.g. "3,7". That assignment raises this
    ''' event again, but the value now matches GetSelectedIdsValue, so it exits.
    ''' </summary>
    Private Sub riMultiSelectLookupControl_EditValueChanged(sender As Object, e As EventArgs) Handles Me.EditValueChanged

        Try
            Dim content = TryCast(sender, PopupContainerEdit)
            If String.IsNullOrEmpty(content.EditValue) Or
               CStr(content.EditValue) = GetSelectedIdsValue() Then 'see if there is something changed

                Exit Sub 'skip the code below

            End If
            Dim codes As List(Of String) = UCase(content.EditValue).Replace(" ", "").Split(SeparatorCharacter).ToList.ConvertAll(Of String)(Function(x) x)
            SetSelectedCodes(codes)
            content.EditValue = GetSelectedIdsValue

        Catch ex As Exception
            ShowEx(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps _DataSource in step with whatever table the grid is bound to, including Nothing while
    ''' the DataSource setter clears the grid.
    ''' </summary>
    Private Sub GridCtrlMultiSelectLookUp_DataSourceChanged(sender As Object, e As EventArgs) Handles GridCtrlMultiSelectLookUp.DataSourceChanged
        _DataSource = CType(Me.GridCtrlMultiSelectLookUp.DataSource, DataTable)

    End Sub
End Class
