' Wraps a DevExpress grid (GridMain with view GvMain) as an IDisplayGrid. A host calls Init to
' dock the control and add a Grid Options submenu to its main menu, then sets DataSource, which
' can build captioned, formatted columns from a DataTable, DataView, DataSet or object list.
' GetLayoutString saves the layout as a versioned serialized string. RestoreLayout clears the
' view, reads that string back with options chosen by the stored version, then reimposes fixed
' behaviour and resyncs the menu check items, which otherwise write straight into GvMain's
' options. ExportToFile asks for a file name and exports through ExporterFactory on a background
' worker or through a direct grid export, while a separate thread repeatedly collects garbage
' until the method returns.
Imports Torvovia.Interfaces
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data
Imports DevExpress.Utils
Imports System.IO
Imports System.Windows.Forms
Imports System.ComponentModel
Imports DevExpress.XtraBars
Imports Torvovia.WinUI.Helpers
Imports Torvovia.WinUI.Exporting
Imports System.Threading


Namespace Controls
''' <summary>
''' Kept out of the designer toolbox; the control is placed and docked by a host through Init.
''' </summary>
<ToolboxItem(False)>
Public Class CustomGridControl
  Inherits DevExpress.XtraEditors.XtraUserControl
  Implements IDisplayGrid

  ''' <summary>
  ''' Win32 calls used only by Thread_Start to trim this process's working set while an export runs;
  ''' SetProcessWorkingSetSize with both sizes set to -1 asks Windows to remove as many pages as it
  ''' can.
  ''' </summary>
  Private Declare Function EmptyWorkingSet Lib "psapi.dll" (ByVal hProcess As IntPtr) As Long
  Private Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

  ''' <summary>
  ''' Raised on a left click in the view, carrying the clicked column when the hit has one and
  ''' GvMain otherwise, so a listener can work with either.
  ''' </summary>
  Public Event CustomizableObjectSelected(ByVal sender As Object, ByVal columnOrGridView As Object) Implements IDisplayGrid.CustomizableObjectSelected
  ''' <summary>
  ''' Raised after a column move or resize, or after grouping or sorting ends; the args carry no
  ''' details, so listeners must read the grid to learn what changed.
  ''' </summary>
  Public Event LayoutChanged(ByVal sender As Object, ByVal e As LayoutChangedEventArgs)
  ''' <summary>
  ''' Backing field for AutoPopulateFields; it starts False, and while False, setting DataSource
  ''' only binds the data and leaves column creation to the view's own settings.
  ''' </summary>
  Private mAutoPopulateFields As Boolean
  Private mSysArgs As Torvovia.Interfaces.ISystemArguments
  ''' <summary>
  ''' Version written into every saved layout. GetOptionsLayout maps 0 and 1 to layouts without full
  ''' column options and 2 to layouts with them, so a new value here needs a matching Case there.
  ''' </summary>
  Const GRIDLAYOUTVERSION = 2
  ''' <summary>
  ''' Menu items built by SetupCustomMenuItems. They stay Nothing when the host has no bar manager
  ''' or main menu, which is why the public setters and UpdateGridMenuOptions check for Nothing
  ''' first.
  ''' </summary>
  Private WithEvents biGridOptions As DevExpress.XtraBars.BarSubItem
  Private WithEvents BciAutoFitColumns As DevExpress.XtraBars.BarCheckItem
  Private WithEvents BciShowAutoFilterRow As DevExpress.XtraBars.BarCheckItem
  Private WithEvents BciHideGroupedColumns As DevExpress.XtraBars.BarCheckItem
  Private WithEvents BciShowGridFooter As DevExpress.XtraBars.BarCheckItem
  Private WithEvents BbiBestFitColumns As DevExpress.XtraBars.BarButtonItem
  Private WithEvents BbiResetAutoFilterStringColumnConditions As DevExpress.XtraBars.BarButtonItem
  Private WithEvents BciMultiSelect As DevExpress.XtraBars.BarCheckItem
  Private WithEvents BciMultiSelectMode As DevExpress.XtraBars.BarCheckItem
  ''' <summary>
  ''' Last options passed to ApplyFormOptions, stored even when Nothing.
  ''' </summary>
  Private PivotFormOptions As Torvovia.WinUI.Pivot.PivotFormOptions

  ''' <summary>
  ''' Menu items created for the current column popup, tracked so RemoveColumnFormatMenuItemHandlers
  ''' can detach their Click handlers before the next popup and on close.
  ''' </summary>
  Private ColumnFormatMenuItems As Collection = New Collection
  ''' <summary>
  ''' Set just before the memory-trimming thread starts and cleared in ExportToFile's Finally;
  ''' Thread_Start keeps looping while it is True.
  ''' </summary>
  Private ExportStart As Boolean

  Public Property SysArgs As Torvovia.Interfaces.ISystemArguments Implements IDisplayGrid.SysArgs
    Get
      Return mSysArgs
    End Get
    Set(value As Torvovia.Interfaces.ISystemArguments)
      mSysArgs = value
    End Set
  End Property

  ''' <summary>
  ''' Always False, so image export is not offered for this grid.
  ''' </summary>
  Public ReadOnly Property SupportsExportToImage As Boolean Implements IDisplayGrid.SupportsExportToImage
    Get
      Return False
    End Get
  End Property
  ''' <summary>
  ''' If Init found no main menu, or has not run yet, the submenu does not exist and this call has
  ''' no effect.
  ''' </summary>
  Public Sub SetCustomMenuVisibility(ByVal visible As Boolean) Implements IDisplayGrid.SetCustomMenuVisibility
    'Must be called after the Init sub has been called
    If biGridOptions IsNot Nothing Then
      If visible Then
        biGridOptions.Visibility = BarItemVisibility.Always
      Else
        biGridOptions.Visibility = BarItemVisibility.Never
      End If
    End If
  End Sub
  ''' <summary>
  ''' Drops SysArgs, releases the menu item references, detaches the format menu handlers and
  ''' removes the control from its parent, in that order.
  ''' </summary>
  Public Sub ClosingControl() Implements IDisplayGrid.ClosingControl
    Me.mSysArgs = Nothing
    CloseCustomMenuItems()
    RemoveColumnFormatMenuItemHandlers()
    Parent = Nothing
  End Sub

  ''' <summary>
  ''' Builds the options used both to save and to restore a layout. Format rules, data settings and
  ''' visual options are always included, while column options are stored in full only for version
  ''' 2. For example, a layout saved as version 1 is read back without full column options, and any
  ''' version outside 0 to 2 leaves Columns.StoreAllOptions at its default.
  ''' </summary>
  Public Overloads Function GetOptionsLayout(version As Integer) As OptionsLayoutGrid
    Dim options As New OptionsLayoutGrid
    options.StoreFormatRules = True
    options.StoreDataSettings = True
    options.StoreVisualOptions = True
    options.StoreAllOptions = True
    Select Case version
      Case 0, 1
        options.Columns.StoreAllOptions = False
      Case 2
        options.Columns.StoreAllOptions = True
    End Select
    Return options
  End Function

  ''' <summary>
  ''' Saves GvMain with the current version's options into a memory stream, turns the stream into a
  ''' string and wraps it with the version number in a GridLayoutOptions. RestoreLayout later reads
  ''' that version back to pick matching options.
  ''' </summary>
  Public Function GetLayoutString() As String Implements IDisplayGrid.GetLayoutString
    Dim LayoutString As String = ""
    Dim gridLayoutOptions As New Torvovia.WinUI.LayoutOptions.GridLayoutOptions
    Dim options As OptionsLayoutGrid
    options = GetOptionsLayout(GRIDLAYOUTVERSION)

    Using memoryStream As New MemoryStream
      GvMain.SaveLayoutToStream(memoryStream, options)
      ' Saving leaves the stream positioned at its end, so it is rewound before the conversion
      ' reads it.
      memoryStream.Position = 0
      LayoutString = Torvovia.Core.Util.StreamToString(memoryStream)
      memoryStream.Close()
    End Using
    gridLayoutOptions.GridLayoutVersion = GRIDLAYOUTVERSION
    gridLayoutOptions.GridLayoutString = LayoutString
    Return gridLayoutOptions.GetSerializedString

  End Function

  <System.ComponentModel.Browsable(False)> _
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GridControl As System.Windows.Forms.Control Implements IDisplayGrid.GridControl
    Get
      Return GridMain
    End Get
  End Property

  ''' <summary>
  ''' Docks this control into the host's container and builds the Grid Options submenu on the host's
  ''' bar manager; SetCustomMenuVisibility and ShowMultiSelectMenuItem have no effect until this has
  ''' run.
  ''' </summary>
  Public Sub Init(ByVal host As IHostGridViewControls) Implements IDisplayGrid.Init
    Me.Parent = host.GridContainer
    Me.Dock = DockStyle.Fill
    SetupCustomMenuItems(host.BarManager)
  End Sub

  <System.ComponentModel.Browsable(False)> _
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GridView As DevExpress.XtraGrid.Views.Grid.GridView
    Get
      Return GvMain
    End Get
  End Property

  ''' <summary>
  ''' Raised by ClearLayout with GvMain while the view is still inside BeginUpdate.
  ''' </summary>
  Public Event LayoutReset(gv As GridView)

  ''' <summary>
  ''' Resets filters, grouping, selection, sorting, format conditions and rules and group summaries
  ''' inside one BeginUpdate/EndUpdate pair, then returns string columns to BeginsWith auto-filters.
  ''' Column order, widths and visibility are left as they are. Errors go to ShowErr, and EndUpdate
  ''' runs in every case because it sits in Finally.
  ''' </summary>
  Public Sub ClearLayout()
    With GvMain
      Try
        .BeginUpdate()
        .ClearColumnsFilter()
        .ClearGrouping()
        .ClearSelection()
        .ClearSorting()
        .FormatConditions.Clear()
        .FormatRules.Clear()
        .GroupSummary.Clear()
        ' Passing False also resets every auto-filter condition and lets users change conditions
        ' before string columns get BeginsWith.
        AutoFiltersReset(False)

        ' Raised before EndUpdate, so changes made by handlers fall into the same update batch.
        RaiseEvent LayoutReset(GvMain)
      Catch ex As Exception
        mSysArgs.ShowErr(Me, ex)
      Finally
        .EndUpdate()
      End Try
    End With
  End Sub

  ''' <summary>
  ''' When layoutHasBeenRestored is False, conditions are reset and users may change them. In both
  ''' cases, each visible column whose type is System.String and that has no filter criteria gets
  ''' BeginsWith, so active string filters from a restored layout keep their own condition. Hidden
  ''' columns are never touched.
  ''' </summary>
  Private Sub AutoFiltersReset(ByVal layoutHasBeenRestored As Boolean)
    'string columns begin with filter by default
    'this routine is called when a new layout is restored or cleard
    With GvMain
      .BeginUpdate()
      If Not (layoutHasBeenRestored) Then
        .ResetAutoFilterConditions()
        .OptionsFilter.AllowAutoFilterConditionChange = DefaultBoolean.True
      End If

      If .VisibleColumns.Count > 0 Then
        Dim enumerator As System.Collections.IEnumerator = Nothing
        Try
          enumerator = .VisibleColumns.GetEnumerator
          Do While enumerator.MoveNext
            Dim col As DevExpress.XtraGrid.Columns.GridColumn = DirectCast(enumerator.Current, DevExpress.XtraGrid.Columns.GridColumn)
            Select Case col.ColumnType.FullName
              Case "System.String"
                ' A column that is already filtering keeps whatever condition its filter uses.
                If col.FilterInfo.FilterCriteria Is Nothing Then
                  col.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.BeginsWith
                End If
            End Select
            col = Nothing
          Loop
        Finally
          If TypeOf enumerator Is IDisposable Then
            TryCast(enumerator, IDisposable).Dispose()
          End If
        End Try
      End If

      .EndUpdate()
    End With
  End Sub

  ''' <summary>
  ''' Raised only when RestoreLayout actually applies a layout; an empty string or one that cannot
  ''' be deserialized returns earlier without raising it.
  ''' </summary>
  Public Event AfterRestoreLayout()

  ''' <summary>
  ''' Always clears the current layout first, so an empty or unreadable string leaves the view
  ''' cleared rather than unchanged. The stored version selects the options used to read the layout.
  ''' The settings that follow then override whatever the layout carried, keeping the grid read-only
  ''' with groups expanded and the summary and formatting menu items available.
  ''' </summary>
  Public Sub RestoreLayout(ByVal layoutString As String) Implements IDisplayGrid.RestoreLayout
    ClearLayout()
    ' Len(Trim(...)) also gives 0 for Nothing, so a missing layout string counts as empty.
    If Len(Trim(layoutString)) = 0 Then Exit Sub
    Dim gridLayoutOptions = Torvovia.WinUI.LayoutOptions.GridLayoutOptions.Deserialize(layoutString)
    If gridLayoutOptions Is Nothing Then Exit Sub

    Dim options = GetOptionsLayout(gridLayoutOptions.GridLayoutVersion)
    Using memoryStream As MemoryStream = Torvovia.Core.Util.StringToStream(gridLayoutOptions.GridLayoutString)
      ' Rewound before reading so the restore starts at the first byte of the layout.
      memoryStream.Position = 0
      GvMain.RestoreLayoutFromStream(memoryStream, options)
      memoryStream.Close()
    End Using
    ' Passing True keeps the restored filter conditions and only fills in BeginsWith for
    ' unfiltered string columns.
    AutoFiltersReset(True)

    ' The view's own layout options get the same values; GetLayoutString does not use them because
    ' it passes explicit options.
    With GvMain.OptionsLayout
      .StoreFormatRules = True
      .StoreDataSettings = True
      .StoreVisualOptions = True
      .StoreAllOptions = True
    End With

    GvMain.OptionsCustomization.CustomizationFormSearchBoxVisible = True
    With GvMain.OptionsBehavior
      .AutoExpandAllGroups = True
      ' With AutoPopulateColumns off, later bindings do not have the view build columns itself;
      ' DoAutoPopulateFields adds missing ones instead.
      .AutoPopulateColumns = False
      .Editable = False
      .ReadOnly = True
    End With
    GvMain.OptionsFilter.UseNewCustomFilterDialog = True
    With GvMain.OptionsMenu
      .ShowGroupSortSummaryItems = True
      .ShowAddNewSummaryItem = DefaultBoolean.True
      .ShowAutoFilterRowItem = True
      .ShowGroupSummaryEditorItem = True 'must be set true for the group summary options to work
      .ShowConditionalFormattingItem = True
    End With
    ' Syncs the Grid Options check items with the options the restored layout just set.
    UpdateGridMenuOptions()
    RaiseEvent AfterRestoreLayout()

  End Sub


  ''' <summary>
  ''' Stored as the panel caption; ExportToFile also uses it as the default export file name.
  ''' </summary>
  <System.ComponentModel.DefaultValue("Grid Title")> _
  Public Property TitleName As String Implements IDisplayGrid.TitleName
    Set(value As String)
      GridContainerPanel.Text = value
    End Set
    Get
      Return GridContainerPanel.Text
    End Get
  End Property

  <System.ComponentModel.DefaultValue(True)> _
  Public Property ShowTitle As Boolean
    Set(value As Boolean)
      GridContainerPanel.ShowCaption = value
    End Set
    Get
      Return GridContainerPanel.ShowCaption
    End Get
  End Property

  ''' <summary>
  ''' Binds first, then optionally builds columns (reading DataSource back from GridMain), then
  ''' applies summary formats, so the formats also cover columns just added.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> _
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Property DataSource As Object Implements IDisplayGrid.DataSource
    Set(value As Object)
      GridMain.DataSource = value
      If AutoPopulateFields Then
        DoAutoPopulateFields()
      End If
      SetSummaryDisplayFormatsSuffixedWithSummaryType()
    End Set
    Get
      Return GridMain.DataSource
    End Get
  End Property
  ''' <summary>
  ''' Acts only when GridSummaryDisplayFormat is SuffixWithSummaryType, and runs on every data
  ''' source change.
  ''' </summary>
  Public Sub SetSummaryDisplayFormatsSuffixedWithSummaryType()
    If Me.GridSummaryDisplayFormat = Constants.GridSummaryDisplayFormatIndex.SuffixWithSummaryType Then
      UIHelper.DevExpressGrid.SetSummaryDisplayFormatsSuffixedWithSummaryType(Me.GridView)
    End If
  End Sub
  ''' <summary>
  ''' The Nothing initializer gives the enum's zero value, which matches the DefaultValue(0)
  ''' attribute.
  ''' </summary>
  <DefaultValue(0)>
  Public Property GridSummaryDisplayFormat As Constants.GridSummaryDisplayFormatIndex = Nothing


  Private Sub BciMultiSelect_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciMultiSelect.CheckedChanged
    GridView.OptionsSelection.MultiSelect = BciMultiSelect.Checked
  End Sub

  ''' <summary>
  ''' Cell selection turns header copying off and row selection turns it on, the same pairing
  ''' ApplyFormOptions uses.
  ''' </summary>
  Private Sub BciMultiSelectMode_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciMultiSelectMode.CheckedChanged
    If BciMultiSelectMode.Checked Then
      GridView.OptionsSelection.MultiSelectMode = GridMultiSelectMode.CellSelect
      GridView.OptionsClipboard.CopyColumnHeaders = DefaultBoolean.False
    Else
      GridView.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
      GridView.OptionsClipboard.CopyColumnHeaders = DefaultBoolean.True
    End If
  End Sub

  Private Sub BciShowGridFooter_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciShowGridFooter.CheckedChanged
    GridView.OptionsView.ShowFooter = BciShowGridFooter.Checked
  End Sub

  Private Sub BciHideGroupedColumns_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciHideGroupedColumns.CheckedChanged
    ' The menu item is worded as hiding, so its check state is the inverse of ShowGroupedColumns.
    GridView.OptionsView.ShowGroupedColumns = Not BciHideGroupedColumns.Checked
  End Sub

  ''' <summary>
  ''' Setting this from code also moves the menu check item; if the menu was never built, only the
  ''' view changes.
  ''' </summary>
  <System.ComponentModel.DefaultValue(False)> _
  Public Property ShowAutoFilterRow As Boolean
    Get
      Return GridView.OptionsView.ShowAutoFilterRow
    End Get
    Set(value As Boolean)
      GridView.OptionsView.ShowAutoFilterRow = value
      If BciShowAutoFilterRow IsNot Nothing Then BciShowAutoFilterRow.Checked = value
    End Set
  End Property

  ''' <summary>
  ''' Raised after the menu item toggles the auto filter row, and not when the ShowAutoFilterRow
  ''' property is set.
  ''' </summary>
  Public Event ShowAutoFilterRowCheckedChanged()

  ''' <summary>
  ''' On the direct export path these are raised around the export; on the ExporterFactory path they
  ''' are relayed from RsProgCtrlExport.
  ''' </summary>
  Public Event ExportStarted() Implements IDisplayGrid.ExportStarted

  Public Event ExportEnded() Implements IDisplayGrid.ExportEnded

  Private Sub BciShowAutoFilterRow_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciShowAutoFilterRow.CheckedChanged
    Try
      GridView.OptionsView.ShowAutoFilterRow = BciShowAutoFilterRow.Checked
      RaiseEvent ShowAutoFilterRowCheckedChanged()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  Private Sub BciAutoFitColumns_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciAutoFitColumns.CheckedChanged
    GridView.OptionsView.ColumnAutoWidth = BciAutoFitColumns.Checked
  End Sub

  ''' <summary>
  ''' Sizes the columns to their content once, unlike Auto Fit Columns, which stays in effect as a
  ''' view option.
  ''' </summary>
  Private Sub BbiBestFitColumns_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiBestFitColumns.ItemClick
    GridView.BestFitColumns()
  End Sub

  ''' <summary>
  ''' Resets all auto-filter conditions before setting BeginsWith, unlike AutoFiltersReset(True),
  ''' which spares columns with active filters.
  ''' </summary>
  Private Sub BbiResetAutoFilterStringColumnConditions_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiResetAutoFilterStringColumnConditions.ItemClick
    Try
      ResetAutoFilterConditionToBeginsWith(GridView)
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Read only by the DataSource setter; changing it does not rebuild columns for data that is
  ''' already bound.
  ''' </summary>
  <System.ComponentModel.DefaultValue(True)> _
  Public Property AutoPopulateFields As Boolean Implements IDisplayGrid.AutoPopulateFields
    Get
      Return mAutoPopulateFields
    End Get
    Set(value As Boolean)
      mAutoPopulateFields = value
    End Set
  End Property
  ''' <summary>
  ''' Adds a column for each field of the bound data that the view lacks, leaving existing columns
  ''' untouched. Tables are walked column by column; any other source is wrapped in a BindingSource
  ''' and its item properties are used after the layout is cleared. Null data removes every column.
  ''' </summary>
  Private Sub DoAutoPopulateFields()
    If DataSource Is Nothing Then
      GridView.Columns.Clear()
      Exit Sub
    End If

    Dim dt As DataTable = Nothing
    ' A DataView or DataSet resolves to its underlying table; a DataSet with no tables leaves dt
    ' as Nothing, so no columns are added.
    If TypeOf DataSource Is DataTable Then
      dt = TryCast(DataSource, DataTable)
    ElseIf TypeOf DataSource Is DataView Then
      Dim dv = TryCast(DataSource, DataView)
      If dv IsNot Nothing Then
        dt = dv.Table
      End If
    ElseIf TypeOf DataSource Is DataSet Then
      Dim ds As DataSet = CType(DataSource, DataSet)
      If ds.Tables.Count > 0 Then
        dt = ds.Tables(0)
      End If
    Else
      'Business Objects collection
      Dim bs As New BindingSource
      ' Wrapping the source in a BindingSource exposes one property descriptor for each public
      ' property of the list's item type.
      bs.DataSource = DataSource
      Dim props = bs.GetItemProperties(Nothing)
      ' The grid is unbound here and rebound in both branches below to the BindingSource, not to
      ' the original object.
      GridMain.DataSource = Nothing

      'clear the layout in case the grid is reusing an existing layout that may
      'contain column names that are not contained in the new DataSource
      RestoreLayout("")

      ' With properties present, columns are added by hand with captions and formats; with none,
      ' the view is left to build columns itself from the BindingSource.
      If props IsNot Nothing AndAlso props.Count > 0 Then
        GridView.OptionsBehavior.AutoPopulateColumns = False
        GridMain.DataSource = bs

        For i = 0 To props.Count - 1
          Dim col As DevExpress.XtraGrid.Columns.GridColumn = Nothing
          col = GridView.Columns.ColumnByFieldName(props(i).Name)
          If col Is Nothing Then
            If props(i).Name <> "PivotGridNullableColumn" Then 'PivotGrid adds a column called PivotGridNullableColumn as a data source join - this must be ignored
              col = GridView.Columns.AddField(props(i).Name)
              ' Column names get a col prefix; for example, field Amount becomes colAmount.
              col.Name = "col" & props(i).Name
              col.Visible = True

              ' FormattedColumnName supplies the caption, format type, format string and group
              ' interval from the property name and type.
              Dim fc As New FormattedColumnName(props(i).Name, props(i).PropertyType)
              col.Caption = fc.ColumnCaption
              col.DisplayFormat.FormatType = fc.FormatType
              col.DisplayFormat.FormatString = fc.FormatString
              col.GroupInterval = fc.GroupInterval

              ' A DateTime column whose format string lowercases to d groups by date; both d and D
              ' match, and this overrides the interval set just above.
              Dim lf = LCase(col.DisplayFormat.FormatString)
              If col.DisplayFormat.FormatType = FormatType.DateTime AndAlso lf = "d" Then
                col.GroupInterval = DevExpress.XtraGrid.ColumnGroupInterval.Date
              End If
            End If
          End If
        Next

        ' Leaves before the DataTable loop, which needs dt, and dt is Nothing on this path.
        Exit Sub
      Else
        GridView.OptionsBehavior.AutoPopulateColumns = True
        GridMain.DataSource = bs
        GridView.PopulateColumns()
        Exit Sub
      End If
    End If

    ' A DataColumn caption that differs from its name wins over the derived caption; for example,
    ' name CustNo with caption Customer No. is shown as Customer No. The editor also comes from
    ' FormattedColumnName. Unlike the object-list path, the layout is not cleared first, so
    ' restored columns keep their settings.
    If dt IsNot Nothing Then
      GridView.BeginUpdate()
      Dim enumer As System.Collections.IEnumerator = Nothing
      Try
        enumer = dt.Columns.GetEnumerator
        Do While enumer.MoveNext
          Dim dc = DirectCast(enumer.Current, System.Data.DataColumn)
          Dim col As DevExpress.XtraGrid.Columns.GridColumn = Nothing
          col = GridView.Columns.ColumnByFieldName(dc.ColumnName)
          If col Is Nothing Then
            col = GridView.Columns.AddField(dc.ColumnName)
            col.Name = "col" & dc.ColumnName

            Dim fc As New FormattedColumnName(dc)
            If dc.ColumnName <> dc.Caption Then
              col.Caption = dc.Caption
            Else
              col.Caption = fc.ColumnCaption
            End If
            col.DisplayFormat.FormatType = fc.FormatType
            col.DisplayFormat.FormatString = fc.FormatString
            col.ColumnEdit = fc.DevExpressColumnEditor

            Dim lf = LCase(col.DisplayFormat.FormatString)
            If col.DisplayFormat.FormatType = FormatType.DateTime AndAlso lf = "d" Then
              col.GroupInterval = DevExpress.XtraGrid.ColumnGroupInterval.Date
            End If

            col.Visible = True
          End If
          dc = Nothing
        Loop
      Finally
        If TypeOf enumer Is IDisposable Then
          TryCast(enumer, IDisposable).Dispose()
        End If
      End Try
      GridView.EndUpdate()
    End If
  End Sub
  ''' <summary>
  ''' Column moves, width changes and completed grouping or sorting each report a layout change
  ''' through LayoutChanged.
  ''' </summary>
  Private Sub GvMain_ColumnPositionChanged(ByVal sender As Object, e As System.EventArgs) _
    Handles GvMain.ColumnPositionChanged
    RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs)
  End Sub
  Private Sub GvMain_ColumnWidthChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) _
    Handles GvMain.ColumnWidthChanged
    RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs)
  End Sub
  Private Sub GvMain_EndGrouping(ByVal sender As Object, e As System.EventArgs) _
    Handles GvMain.EndGrouping
    RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs)
  End Sub

  Private Sub GvMain_EndSorting(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles GvMain.EndSorting
    RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs)
  End Sub
  ''' <summary>
  ''' Only left clicks on a valid hit area are reported; a hit on a header or cell yields its
  ''' column, and anything else in the view yields the view.
  ''' </summary>
  Private Sub GvMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
    Handles GvMain.MouseDown
    If e.Button = Windows.Forms.MouseButtons.Left Then
      Dim hi = GvMain.CalcHitInfo(e.Location)
      If hi.IsValid Then
        If hi.Column IsNot Nothing Then
          RaiseEvent CustomizableObjectSelected(Me, hi.Column)
        Else
          RaiseEvent CustomizableObjectSelected(Me, GvMain)
        End If
      End If

    End If
  End Sub

  ''' <summary>
  ''' Returns the active filter text, or an empty string when filtering is switched off, even if a
  ''' filter string is defined.
  ''' </summary>
  Public Function GetFilterDescription() As String Implements IDisplayGrid.GetFilterDescription
    If GridView.ActiveFilterEnabled Then
      Return GridView.ActiveFilterString
    Else
      Return String.Empty
    End If
  End Function

  ''' <summary>
  ''' Applies the options to the auto filter row, footer, optional best fit, multi select and
  ''' selection mode. Cell mode is chosen only when multi select ends up on; for example,
  ''' CellMultiSelect True with AllowMultiSelect False gives row mode with headers copied. Passing
  ''' Nothing stores Nothing and changes nothing, and the menu check items are not refreshed here.
  ''' </summary>
  Public Sub ApplyFormOptions(ByVal options As Torvovia.WinUI.Pivot.PivotFormOptions)
    PivotFormOptions = options
    If options IsNot Nothing Then
      With GridView.OptionsView
        .ShowAutoFilterRow = options.ShowGridAutoFilterRow
        .ShowFooter = options.ShowGridFooter

        If options.BestFitColumnsOnLoad Then Me.GridView.BestFitColumns()
      End With

      Me.MultiSelect = options.AllowMultiSelect
      If options.CellMultiSelect And GridView.OptionsSelection.MultiSelect Then
        GridView.OptionsClipboard.CopyColumnHeaders = DefaultBoolean.False
        GridView.OptionsSelection.MultiSelectMode = GridMultiSelectMode.CellSelect
      Else
        GridView.OptionsClipboard.CopyColumnHeaders = DefaultBoolean.True
        GridView.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
      End If

      If options.ResetAutoFilterConditionToBeginsWith Then
        ResetAutoFilterConditionToBeginsWith(GridView)
      End If
    End If
  End Sub

  ''' <summary>
  ''' These properties pass straight through to the view and leave the menu check items as they are.
  ''' </summary>
  Public Property MultiSelect As Boolean
    Get
      Return GridView.OptionsSelection.MultiSelect
    End Get
    Set(value As Boolean)
      GridView.OptionsSelection.MultiSelect = value
    End Set
  End Property

  Public Property MultiSelectMode As DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode
    Get
      Return GridView.OptionsSelection.MultiSelectMode
    End Get
    Set(value As DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode)
      GridView.OptionsSelection.MultiSelectMode = value
    End Set
  End Property
  ''' <summary>
  ''' Reads True only for an explicit DefaultBoolean.True; Default counts as False.
  ''' </summary>
  Public Property ClipboardCopyColumnHeadersEnabled As Boolean
    Get
      Return GridView.OptionsClipboard.CopyColumnHeaders = DefaultBoolean.True
    End Get
    Set(value As Boolean)
      If value Then
        GridView.OptionsClipboard.CopyColumnHeaders = DefaultBoolean.True
      Else
        GridView.OptionsClipboard.CopyColumnHeaders = DefaultBoolean.False
      End If
    End Set
  End Property

  ''' <summary>
  ''' Reports False before the menu is built, and setting it then does nothing.
  ''' </summary>
  Public Property ShowMultiSelectMenuItem As Boolean
    Get
      Return BciMultiSelect IsNot Nothing AndAlso BciMultiSelect.Visibility = BarItemVisibility.Always
    End Get
    Set(value As Boolean)
      If BciMultiSelect Is Nothing Then Exit Property
      If value Then
        BciMultiSelect.Visibility = BarItemVisibility.Always
      Else
        BciMultiSelect.Visibility = BarItemVisibility.Never
      End If
    End Set
  End Property

  ''' <summary>
  ''' Resets every auto-filter condition, then gives BeginsWith to visible columns whose short type
  ''' name is String. Their absolute indexes are gathered first and applied through Columns in a
  ''' second loop. Matching uses Name here and FullName in AutoFiltersReset.
  ''' </summary>
  Private Sub ResetAutoFilterConditionToBeginsWith(ByVal gv As DevExpress.XtraGrid.Views.Grid.GridView)
    With gv
      .ResetAutoFilterConditions()
      If .VisibleColumns.Count > 0 Then
        Dim stringColumnIndexes As New List(Of Integer)
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In .VisibleColumns
          Select Case col.ColumnType.Name
            Case "String"
              stringColumnIndexes.Add(col.AbsoluteIndex)
          End Select
        Next
        For Each index As Integer In stringColumnIndexes
          .Columns(index).OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.BeginsWith
        Next
      End If
    End With
  End Sub

  ''' <summary>
  ''' Opens the view's column customization form.
  ''' </summary>
  Public Sub ShowFieldChooser() Implements IDisplayGrid.ShowFieldChooser
    GvMain.ShowCustomization()
  End Sub

  ''' <summary>
  ''' Setting WithEvents fields to Nothing also unhooks their Handles methods, so the items stop
  ''' driving this grid.
  ''' </summary>
  Private Sub CloseCustomMenuItems()
    biGridOptions = Nothing
    BciAutoFitColumns = Nothing
    BciShowAutoFilterRow = Nothing
    BciHideGroupedColumns = Nothing
    BciShowGridFooter = Nothing
    BbiBestFitColumns = Nothing
    BbiResetAutoFilterStringColumnConditions = Nothing
    BciMultiSelect = Nothing
    BciMultiSelectMode = Nothing
  End Sub
  ''' <summary>
  ''' Builds the submenu with check items for auto fit, auto filter row, hidden grouped columns,
  ''' footer, multi select and cell select, plus reset and best-fit buttons, with best fit starting
  ''' a new group. Without a bar manager and main menu it does nothing and every item field stays
  ''' Nothing. Each call creates a fresh set of items.
  ''' </summary>
  Private Sub SetupCustomMenuItems(ByVal barManager As DevExpress.XtraBars.BarManager)
    If barManager Is Nothing OrElse barManager.MainMenu Is Nothing Then
      Exit Sub
    Else
      biGridOptions = New DevExpress.XtraBars.BarSubItem(barManager, "Grid Options")
      biGridOptions.Name = "biGridOptions"
      biGridOptions.MergeType = DevExpress.XtraBars.BarMenuMerge.MergeItems
      biGridOptions.MergeOrder = 6

      BciAutoFitColumns = New DevExpress.XtraBars.BarCheckItem(barManager)
      BciAutoFitColumns.Name = "BciAutoFitColumns"
      BciAutoFitColumns.Caption = "Auto Fit Columns"

      BciShowAutoFilterRow = New DevExpress.XtraBars.BarCheckItem(barManager)
      BciShowAutoFilterRow.Name = "BciShowAutoFilterRow"
      BciShowAutoFilterRow.Caption = "Show Auto Filter Row"

      BciHideGroupedColumns = New DevExpress.XtraBars.BarCheckItem(barManager)
      BciHideGroupedColumns.Name = "BciHideGroupedColumns"
      BciHideGroupedColumns.Caption = "Hide Grouped Columns"

      BciShowGridFooter = New DevExpress.XtraBars.BarCheckItem(barManager)
      BciShowGridFooter.Name = "BciShowGridFooter"
      BciShowGridFooter.Caption = "Show Grid Footer"

      BbiBestFitColumns = New DevExpress.XtraBars.BarButtonItem(barManager, "Best Fit Columns")
      BbiBestFitColumns.Name = "BbiBestFitColumns"

      BciMultiSelect = New DevExpress.XtraBars.BarCheckItem(barManager)
      BciMultiSelect.Name = "BciMultiSelect"
      BciMultiSelect.Caption = "Multi Select"
      BciMultiSelect.Visibility = BarItemVisibility.Always

      BciMultiSelectMode = New DevExpress.XtraBars.BarCheckItem(barManager)
      BciMultiSelectMode.Name = "BciMultiSelectMode"
      BciMultiSelectMode.Caption = "Single Cell Select"

      ' Created without the bar manager, unlike the other items.
      BbiResetAutoFilterStringColumnConditions = New DevExpress.XtraBars.BarButtonItem()
      BbiResetAutoFilterStringColumnConditions.Name = "BbiResetAutoFilterStringColumnConditions"
      BbiResetAutoFilterStringColumnConditions.Caption = "Reset filters to defaults"

      biGridOptions.AddItem(BciAutoFitColumns)
      biGridOptions.AddItem(BciShowAutoFilterRow)
      biGridOptions.AddItem(BciHideGroupedColumns)
      biGridOptions.AddItem(BciShowGridFooter)
      biGridOptions.AddItem(BciMultiSelect)
      biGridOptions.AddItem(BciMultiSelectMode)
      biGridOptions.AddItem(BbiResetAutoFilterStringColumnConditions)
      biGridOptions.AddItem(BbiBestFitColumns).BeginGroup = True

      barManager.ForceInitialize()
      barManager.MainMenu.AddItem(biGridOptions).BeginGroup = True
      ' Initial check states are read from the view so the menu starts in step with it.
      UpdateGridMenuOptions()
    End If
  End Sub

  ''' <summary>
  ''' Copies the view options into the check items, and returns early if the menu was never built.
  ''' </summary>
  Private Sub UpdateGridMenuOptions()
    If biGridOptions Is Nothing OrElse BciAutoFitColumns Is Nothing Then Exit Sub
    BciAutoFitColumns.Checked = Me.GridView.OptionsView.ColumnAutoWidth
    BciShowAutoFilterRow.Checked = Me.GridView.OptionsView.ShowAutoFilterRow
    BciHideGroupedColumns.Checked = Not GridView.OptionsView.ShowGroupedColumns
    BciShowGridFooter.Checked = Me.GridView.OptionsView.ShowFooter
    BciMultiSelect.Checked = Me.GridView.OptionsSelection.MultiSelect
    BciMultiSelectMode.Checked = Me.GridView.OptionsSelection.MultiSelectMode = GridMultiSelectMode.CellSelect
  End Sub

  ''' <summary>
  ''' Adds the Format Column submenu only to column header menus that refer to a real column.
  ''' </summary>
  Private Sub GvMain_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) _
    Handles GvMain.PopupMenuShowing
    If e.MenuType = GridMenuType.Column AndAlso e.HitInfo.Column IsNot Nothing Then
      AddColumnFormatMenuItems(e.Menu, e.HitInfo.Column.FieldName)
    End If
  End Sub

  ''' <summary>
  ''' Detaches the previous popup's handlers first, so ColumnFormatMenuItems holds only the current
  ''' popup's entries. One item is added for each tag GridFormatHelper returns for the field, and an
  ''' empty tag list leaves an empty submenu.
  ''' </summary>
  Private Sub AddColumnFormatMenuItems(popupMenu As DevExpress.Utils.Menu.DXPopupMenu, fieldName As String)
    Try
      RemoveColumnFormatMenuItemHandlers()

      Dim miSubFormat As New DevExpress.Utils.Menu.DXSubMenuItem
      miSubFormat.Caption = "Format Column"
      miSubFormat.BeginGroup = True

      popupMenu.Items.Add(miSubFormat)

      Dim tags = GridFormatHelper.GetFormatMenuItemTags(fieldName)
      For Each tag As GridFormatHelper.GridFormatFieldTag In tags
        AddColumnFormatMenu(miSubFormat, tag)
      Next
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Unhooks Click from each tracked item and empties the list; ClosingControl runs this as well.
  ''' </summary>
  Private Sub RemoveColumnFormatMenuItemHandlers()
    Dim enumer As System.Collections.IEnumerator = Nothing
    Try
      enumer = ColumnFormatMenuItems.GetEnumerator
      Do While enumer.MoveNext
        Dim mi As DevExpress.Utils.Menu.DXMenuItem = DirectCast(enumer.Current, DevExpress.Utils.Menu.DXMenuItem)
        RemoveHandler mi.Click, AddressOf menuFormatColumn_Clicked
      Loop
    Finally
      If TypeOf enumer Is IDisposable Then
        TryCast(enumer, IDisposable).Dispose()
      End If
    End Try
    ColumnFormatMenuItems.Clear()
  End Sub

  ''' <summary>
  ''' The tag travels on the menu item, so the click handler knows which field and format to apply;
  ''' each item is also tracked for later unhooking.
  ''' </summary>
  Private Sub AddColumnFormatMenu(miSub As DevExpress.Utils.Menu.DXSubMenuItem, tag As GridFormatHelper.GridFormatFieldTag)
    Try
      Dim mi As New DevExpress.Utils.Menu.DXMenuItem
      mi.Tag = tag
      mi.Caption = tag.MenuCaption
      AddHandler mi.Click, AddressOf menuFormatColumn_Clicked
      miSub.Items.Add(mi)
      ColumnFormatMenuItems.Add(mi)
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  ''' <summary>
  ''' Looks up the column by field name at click time; items whose Tag is missing or of another type
  ''' are ignored.
  ''' </summary>
  Private Sub menuFormatColumn_Clicked(sender As Object, e As EventArgs)
    Dim mi As DevExpress.Utils.Menu.DXMenuItem = DirectCast(sender, DevExpress.Utils.Menu.DXMenuItem)
    If mi.Tag IsNot Nothing Then
      Dim arg As GridFormatHelper.GridFormatFieldTag = TryCast(mi.Tag, GridFormatHelper.GridFormatFieldTag)
      If arg IsNot Nothing Then
        'Format each column where it is identified by its fieldname. 
        GridFormatHelper.SetGridColumnFormat(GvMain.Columns.ColumnByFieldName(arg.FieldName), arg.Format)
      End If
    End If
  End Sub

#Region "Export"
  ''' <summary>
  ''' An empty name from the prompt ends the method silently. Otherwise a registry setting chooses
  ''' the path. The ExporterFactory path uses RsProgCtrlExport for .csv, .xlsx and .xls, a direct
  ''' XML export for .xml, and nothing for other extensions. The other path uses the grid's own
  ''' export, wrapped in ExportStarted and ExportEnded.
  ''' </summary>
  Public Sub ExportToFile() Implements IDisplayGrid.ExportToFile
    Dim errMsg As String = String.Empty

    ' The title, made safe for use as a file name, is offered as the default name.
    Dim fileName = ExporterFactory.PromptForExportFileName(FileHelper.GetSafeFileName(TitleName))

    If fileName.Length <> 0 Then
      Dim th = New Threading.Thread(New Threading.ThreadStart(AddressOf Thread_Start))

      Try
        ' As a background thread it does not keep the process alive on its own.
        th.IsBackground = True
        ExportStart = True
        th.Start()

        If New Torvovia.Core.AppRegistry(Me.SysArgs).UseExporterFactoryMethod Then 'DevExpress changed behaviour when upgrading from 18.1 to 21.x
          'Use ExporterFactory to identify the exporter to be used. ExporterFactory
          'calls ExportToFile in this class.
          Select Case IO.Path.GetExtension(fileName).ToLower
            Case ".csv", ".xlsx", ".xls"
              'exporting to these file types is handled by ExporterFactory
              'as the grid's SaveToStream methods are not supported
              Dim args As New ExportArguments(GvMain, fileName)
              ' The args reach the DoWork handler as e.Argument, and results come back in
              ' RunWorkerCompleted.
              RsProgCtrlExport.Start(args)
            Case ".xml"
              'not currently supported by the ExporterFactory
              UIHelper.ExportDevExpressGridToXML(Me.GridMain, fileName)
          End Select
        Else
          ' A failed export with no message text shows nothing.
          RaiseEvent ExportStarted()
          'Export directly to the native method
          'This method does not work with DevExpress 21
          If UIHelper.ExportDevexpressGrid(Me.GridMain, fileName, True, errMsg) = False Then
            If Not String.IsNullOrEmpty(errMsg) Then mSysArgs.ShowErr(Me, errMsg)
          End If
          RaiseEvent ExportEnded()
        End If

      Catch ex As Exception
        Throw ex
      Finally
        ' Clearing the flag ends the loop in Thread_Start, so memory trimming stops when this
        ' method returns.
        ExportStart = False
        th.Abort()
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Runs on the background thread. While ExportStart is True, it forces a full collection once a
  ''' second, waits for finalizers and, on Windows NT platforms, asks Windows to trim this process's
  ''' working set.
  ''' </summary>
  Public Sub Thread_Start()
    While ExportStart
      GC.Collect()
      GC.WaitForPendingFinalizers()
      GC.RemoveMemoryPressure(GC.GetTotalMemory(True))
      If Environment.OSVersion.Platform = PlatformID.Win32NT Then
        EmptyWorkingSet(Process.GetCurrentProcess().Handle)
        SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, New IntPtr(-1), New IntPtr(-1))
      End If
      Thread.Sleep(1000)
    End While
  End Sub

  ''' <summary>
  ''' Shows a warning box; RunWorkerCompleted uses it for the cancelled-export notice.
  ''' </summary>
  Public Sub ShowMsg(ByVal msg As String, Optional ByVal title As String = "")
    MessageBoxHelper.MessageBoxShowWarn(msg, title)
  End Sub

  ''' <summary>
  ''' Relayed so listeners receive the same ExportStarted event on both export paths.
  ''' </summary>
  Private Sub RsProgCtrlExport_ExportStarted() Handles RsProgCtrlExport.ExportStarted
    RaiseEvent ExportStarted()
  End Sub

  ''' <summary>
  ''' Runs on the worker thread, where ExporterFactory writes the file with bgw available to it. A
  ''' cancel request sets args.Cancelled and an exception is stored in args.Exception. Because of
  ''' Finally, args is always handed back through e.Result, so RunWorkerCompleted can report the
  ''' outcome.
  ''' </summary>
  Private Sub RsProgCtrlExport_DoWork(ByVal bgw As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles RsProgCtrlExport.DoWork
    Dim args As ExportArguments
    args = DirectCast(e.Argument, ExportArguments)
    Try
      Dim errMsg = String.Empty
      Torvovia.WinUI.Exporting.ExporterFactory.ExportToFile(args, bgw)

      If bgw.CancellationPending = True Then
        args.Cancelled = True
        Exit Sub
      End If
    Catch ex As Exception
      args.Exception = ex
    Finally
      e.Result = args
    End Try
  End Sub

  ''' <summary>
  ''' Reports in priority order: exception, then error message, then cancellation; only a clean
  ''' export offers to open the file. For example, args with ErrMsg set and Cancelled True shows the
  ''' error, not Export Cancelled. The progress control is hidden in every case.
  ''' </summary>
  Private Sub RsProgCtrlExport_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles RsProgCtrlExport.RunWorkerCompleted
    Try
      Dim args = DirectCast(e.Result, ExportArguments)
      'Display a file export error
      If args.Exception IsNot Nothing Then
        mSysArgs.ShowErr(Me, args.Exception)
      ElseIf Not String.IsNullOrEmpty(args.ErrMsg) Then
        mSysArgs.ShowErr(Me, args.ErrMsg)
      ElseIf args.Cancelled Then
        ShowMsg("Export Cancelled.")
      Else
        ExporterFactory.AskToOpen(args.FileName)
      End If
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    Finally
      RsProgCtrlExport.Visible = False
    End Try
  End Sub
  ''' <summary>
  ''' Relayed in the same way as ExportStarted.
  ''' </summary>
  Private Sub RsProgCtrlExport_ExportEnded() Handles RsProgCtrlExport.ExportEnded
    RaiseEvent ExportEnded()
  End Sub
#End Region

End Class

End Namespace
