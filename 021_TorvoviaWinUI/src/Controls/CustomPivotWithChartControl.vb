' Hosts a DevExpress pivot grid beside a chart that draws its points from the grid's chart data
' source, inside a split container whose panels follow a display-mode selector. A host calls Init
' first: it creates the chart container, moves the filter container into the host and builds a
' "Pivot Options" menu. Assigning DataSource then rebuilds the field list from a DataTable,
' DataView, DataSet, LINQ server-mode source or binding list. GetLayoutString and RestoreLayout
' save and restore the grid layout, chart options, display mode and filter/merge flags as one
' serialized string. Popup-menu handlers set per-field summaries, ISO-week grouping and cell
' formats, and most user changes are reported through LayoutChanged.
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Reflection
Imports DevExpress.XtraPivotGrid
Imports DevExpress.Data.PivotGrid
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace Controls
<System.ComponentModel.ToolboxItem(False)> _
Partial Public Class CustomPivotWithChartControl
    Inherits RsBaseControl
    Implements IDisplayGrid
    Implements ComponentModel.ISupportInitialize

    ''' <summary>
    ''' Raised on a left click in the grid, with the header field under the mouse or, when no header
    ''' was hit, the grid control itself.
    ''' </summary>
    Public Event CustomizableObjectSelected(sender As Object, obj As Object) Implements IDisplayGrid.CustomizableObjectSelected
    ''' <summary>
    ''' Raised whenever something a saved layout would capture changes: display mode, filter-area
    ''' visibility, field area, filter or width, summary choice, or a chart layout change passed up
    ''' from the chart container.
    ''' </summary>
    Public Event LayoutChanged(sender As Object, e As LayoutChangedEventArgs)
    ''' <summary>
    ''' The table is passed ByRef, so a handler can substitute a different schema table, and
    ''' DoAutoPopulateFields builds the pivot fields from whatever table it holds afterwards.
    ''' </summary>
    Public Event FieldListLoaded(ByRef columndata As DataTable)

    Public Event ExportStarted As IDisplayGrid.ExportStartedEventHandler Implements IDisplayGrid.ExportStarted
    Public Event ExportEnded As IDisplayGrid.ExportEndedEventHandler Implements IDisplayGrid.ExportEnded

    ''' <summary>
    ''' Created in Init and released in Close; members that touch the chart, such as SetDisplayMode,
    ''' GetLayoutString and RestoreLayout, need it to exist.
    ''' </summary>
    Private WithEvents mChartContainer As BaseChartDisplayControl

    Private mInitializing As Boolean

    Private mSysArgs As ISystemArguments

#Region " Pivot Field summary types "
    ''' <summary>
    ''' These captions are shown on the summary popup items and are also the keys that
    ''' menuSummaryClicked matches on, so renaming one changes which summary a click applies.
    ''' </summary>
    Private Const COLUMN_SUMMARY_TYPE_Min As String = "Min"
    Private Const COLUMN_SUMMARY_TYPE_Max As String = "Max"
    Private Const COLUMN_SUMMARY_TYPE_DCount As String = "Distinct Count"
    Private Const COLUMN_SUMMARY_TYPE_Count As String = "Count"
    Private Const COLUMN_SUMMARY_TYPE_Sum As String = "Sum"
    Private Const COLUMN_SUMMARY_TYPE_Average As String = "Average"
    Private Const COLUMN_SUMMARY_TYPE_StandardDeviation As String = "Standard Deviation"
    Private Const COLUMN_SUMMARY_TYPE_Variance As String = "Variance"
    Private Const COLUMN_SUMMARY_TYPE_ColumnPercent As String = "Column %"
    Private Const COLUMN_SUMMARY_TYPE_RowPercent As String = "Row %"
    Private Const COLUMN_SUMMARY_TYPE_WeekOfYear As String = "Week Of Year"
#End Region

#Region " Pivot Dymamic Menu Items"
    ''' <summary>
    ''' The option items are created only by SetupCustomMenuItems, and only when the host has a bar
    ''' manager with a main menu; members that read them check for Nothing first.
    ''' </summary>
    Private WithEvents biPivotGridOptions As DevExpress.XtraBars.BarSubItem
    Private WithEvents biColumnsAsSeries As DevExpress.XtraBars.BarCheckItem
    Private WithEvents biChartSelectionOnly As DevExpress.XtraBars.BarCheckItem
    Private WithEvents biChartTotals As DevExpress.XtraBars.BarCheckItem
    Private WithEvents biShowCalculatedTotals As DevExpress.XtraBars.BarCheckItem
    Private WithEvents biShowColumnGrandTotals As DevExpress.XtraBars.BarCheckItem
    Private WithEvents biShowRowGrandTotals As DevExpress.XtraBars.BarCheckItem
    Private WithEvents biTransposeChartValues As DevExpress.XtraBars.BarCheckItem
    Private WithEvents BciMergeColumnFieldValues As DevExpress.XtraBars.BarCheckItem
    Private WithEvents BciMergeRowFieldValues As DevExpress.XtraBars.BarCheckItem
    Private WithEvents bbiRetrieveFields As DevExpress.XtraBars.BarButtonItem

#End Region


    Private PivotGridUpdateInProgress As Boolean    'Flag to indicate that a layout update is already in progress

    ''' <summary>
    ''' Read by the DataSource setter to choose between rebuilding the field list and a plain
    ''' assignment.
    ''' </summary>
    Private mAutoPopulateFields As Boolean = True
    Public ShowIdColumnsWhenUsingLinq As Boolean      'Set to True to show ID columns when first displaying a list of columns for selection. Overriding the default behaviour of hiding ID columns to enforce Normalization
    ''' <summary>
    ''' Set once a LINQ server-mode source has been assigned through DoAutoPopulateFields; nothing
    ''' in this class resets it to False.
    ''' </summary>
    Private UsingLinqDataSource As Boolean       'Flag is set to true if the DataSource is of type LinqServerModeSource

    Private Const WindowTitleBarHeightAllowance As Integer = 20

    Dim mGridSearchHelper As Pivot.CustomizationFindHelper
    ''' <summary>
    ''' Loaded from the application registry in Init, and only when SysArgs is set. When it stays
    ''' False, RestoreLayout skips pruning filtered fields whose columns have left the data source.
    ''' </summary>
    Private RemoveFieldsNotInFiltersEnabled As Boolean

    Private mTitleName As String

    ''' <summary>
    ''' While True, field changes made by FixHiddenFields neither refresh the grid nor raise
    ''' LayoutChanged.
    ''' </summary>
    Private _UpdatingFieldProperties As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' ExportSettings.DefaultExportType is a static DevExpress setting, so creating this
        ' control switches every later export in the process to WYSIWYG mode.
        DevExpress.Export.ExportSettings.DefaultExportType = DevExpress.Export.ExportType.WYSIWYG

    End Sub



#Region " Designer properties"

    ''' <summary>
    ''' The enum value is used directly as the radio group's index: 0 = both panels, 1 = grid only,
    ''' 2 = chart only, as SetDisplayMode interprets it. Setting it raises SelectedIndexChanged when
    ''' the index actually changes.
    ''' </summary>
    Public Property DisplayMode As PivotWithChartDisplayMode
        Get
            Return rgDisplayMode.SelectedIndex
        End Get
        Set(value As PivotWithChartDisplayMode)
            rgDisplayMode.SelectedIndex = value
        End Set
    End Property

    <ComponentModel.DefaultValue(True)> _
    Public Property ShowDisplayModeSelector As Boolean
        Get
            Return PnlDisplayMode.Visible
        End Get
        Set(value As Boolean)
            PnlDisplayMode.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this also raises LayoutChanged, so both the filter-area popup item and RestoreLayout
    ''' report a layout change.
    ''' </summary>
    <ComponentModel.DefaultValue(False)>
    Public Property ShowFilterRowHeaders As Boolean
        Get
            Return Me.PivotGrid.OptionsView.ShowFilterHeaders
        End Get
        Set(value As Boolean)
            Me.PivotGrid.OptionsView.ShowFilterHeaders = value
            RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs)
        End Set
    End Property

#End Region

    Private Sub rgDisplayMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rgDisplayMode.SelectedIndexChanged
        SetDisplayMode()
    End Sub

    ''' <summary>
    ''' Builds a caption from the double-clicked cell's values, column-area fields first and then
    ''' row-area fields, joined by " | ". For example, column field Quarter = "Q1" and row field
    ''' Region = "North" give "Pivot Drill Down: Q1 | North". If reading any value fails, the
    ''' caption is left empty but the drill-down form still opens with the cell's underlying rows.
    ''' </summary>
    Private Sub PivotGrid_CellDoubleClick(sender As Object, e As DevExpress.XtraPivotGrid.PivotCellEventArgs) Handles PivotGrid.CellDoubleClick
        Dim drillDownCaption As String = ""
        Try
            Try
                'Get the names of the fields in row & column area.
                Dim columnFields As List(Of PivotGridField) = Me.PivotGrid.GetFieldsByArea(PivotArea.ColumnArea)
                Dim rowFields As List(Of PivotGridField) = Me.PivotGrid.GetFieldsByArea(PivotArea.RowArea)

                For Each columnField As PivotGridField In columnFields
                    If Len(drillDownCaption) > 0 Then drillDownCaption &= " | "
                    drillDownCaption &= e.GetFieldValue(columnField)
                Next

                For Each rowField As PivotGridField In rowFields
                    If Len(drillDownCaption) > 0 Then drillDownCaption &= " | "
                    drillDownCaption &= e.GetFieldValue(rowField)
                Next

            Catch ex As Exception
                drillDownCaption = ""
            End Try

            Dim f As New PivotGridCellDrilldownForm(Me.mSysArgs)
            f.OpenForm("Pivot Drill Down: " & drillDownCaption, Me.PivotGrid.CreateDrillDownDataSource(e.ColumnIndex, e.RowIndex))
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)   'Display an appropriate message to the user
        End Try
    End Sub

    ''' <summary>
    ''' Mouse events can be routed here from outside the UI thread, so the work is marshalled
    ''' through Invoke; any exception, including one raised inside the invoked call, is shown to the
    ''' user rather than thrown.
    ''' </summary>
    Private Sub PivotGrid_MouseDown(sender As Object, e As MouseEventArgs) Handles PivotGrid.MouseDown
        Try
            If Me.InvokeRequired Then
                Me.Invoke(Sub() PivotGridMouseDown(sender, e))
                Exit Sub
            End If
            PivotGridMouseDown(sender, e)
        Catch ex As Exception
            ShowException(ex)   'Display an appropriate message to the user
        End Try
    End Sub

    ''' <summary>
    ''' Only left clicks are handled. Any hit that is not on a field header, a data cell for
    ''' example, selects the grid as a whole.
    ''' </summary>
    Private Sub PivotGridMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim hi As DevExpress.XtraPivotGrid.PivotGridHitInfo = Me.PivotGrid.CalcHitInfo(e.Location)
            If Not hi Is Nothing Then
                If Not hi.HeaderField Is Nothing Then
                    RaiseEvent CustomizableObjectSelected(Me, hi.HeaderField)
                Else
                    Dim g As DevExpress.XtraPivotGrid.PivotGridControl = DirectCast(sender, DevExpress.XtraPivotGrid.PivotGridControl)
                    RaiseEvent CustomizableObjectSelected(Me, g)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The chart's DataSource is pointed back at the grid first, because grid-only mode detaches
    ''' it. Without that step, switching from grid-only back to "Both" or "Chart Only" would leave
    ''' an empty chart. Panel1 holds the grid and Panel2 the chart.
    ''' </summary>
    Private Sub SetDisplayMode()
        mChartContainer.ChartView.Chart.DataSource = PivotGrid
        Select Case rgDisplayMode.SelectedIndex
            Case 0 'Both
                SplitContainerControl1.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both
            Case 1 'Grid Only
                SplitContainerControl1.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
                mChartContainer.ChartView.Chart.DataSource = Nothing
            Case 2 'Chart Only
                SplitContainerControl1.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel2
        End Select

        RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs)
    End Sub

    Public Property SysArgs As ISystemArguments Implements IDisplayGrid.SysArgs
        Get
            Return mSysArgs
        End Get
        Set(ByVal value As ISystemArguments)
            mSysArgs = value
        End Set
    End Property

    ''' <summary>
    ''' Only drops the references to the option menu items. The items themselves stay in the bar
    ''' manager, and SetCustomMenuVisibility and UpdatePivotMenuOptionsFromGridSettings do nothing
    ''' once they are Nothing.
    ''' </summary>
    Private Sub CloseDynamicMenuItems()
        Me.biPivotGridOptions = Nothing
        Me.biColumnsAsSeries = Nothing
        Me.biChartSelectionOnly = Nothing
        Me.biChartTotals = Nothing
        Me.biShowCalculatedTotals = Nothing
        Me.biShowColumnGrandTotals = Nothing
        Me.biShowRowGrandTotals = Nothing
        Me.biTransposeChartValues = Nothing
        Me.BciMergeColumnFieldValues = Nothing
        Me.BciMergeRowFieldValues = Nothing
        Me.bbiRetrieveFields = Nothing
    End Sub

    ''' <summary>
    ''' Builds the "Pivot Options" submenu and attaches it to the host's main menu. The checked
    ''' values passed to each constructor are only initial; UpdatePivotMenuOptionsFromGridSettings
    ''' then overwrites several of them from the grid's current options. The merge-columns item is
    ''' created but kept hidden.
    ''' </summary>
    Private Sub SetupCustomMenuItems(barManager As DevExpress.XtraBars.BarManager)
        If barManager Is Nothing OrElse barManager.MainMenu Is Nothing Then Exit Sub

        'Add menu items to enable Showing Totals
        Me.biPivotGridOptions = New DevExpress.XtraBars.BarSubItem(barManager, "Pivot Options")
        Me.biPivotGridOptions.Name = "biPivotGridOptions"
        Me.biPivotGridOptions.MergeType = DevExpress.XtraBars.BarMenuMerge.MergeItems
        Me.biPivotGridOptions.MergeOrder = 5
        Me.biPivotGridOptions.Glyph = My.Resources.properties_16x16

        Me.biColumnsAsSeries = New DevExpress.XtraBars.BarCheckItem(barManager, True)
        Me.biColumnsAsSeries.Caption = "Generate Series from Columns"
        Me.biPivotGridOptions.AddItem(Me.biColumnsAsSeries)

        Me.BciMergeColumnFieldValues = New DevExpress.XtraBars.BarCheckItem(barManager, False)
        Me.BciMergeColumnFieldValues.Caption = "Merge Columns For Export/Print"
        Me.biPivotGridOptions.AddItem(Me.BciMergeColumnFieldValues)
        Me.BciMergeColumnFieldValues.Visibility = DevExpress.XtraBars.BarItemVisibility.Never

        Me.biChartSelectionOnly = New DevExpress.XtraBars.BarCheckItem(barManager, True)
        Me.biChartSelectionOnly.Caption = "Chart Selection Only"
        Me.biPivotGridOptions.AddItem(Me.biChartSelectionOnly)

        Me.BciMergeRowFieldValues = New DevExpress.XtraBars.BarCheckItem(barManager, False)
        Me.BciMergeRowFieldValues.Caption = "Merge Rows For Export/Print"
        Me.biPivotGridOptions.AddItem(Me.BciMergeRowFieldValues)

        Me.biChartTotals = New DevExpress.XtraBars.BarCheckItem(barManager, False)
        Me.biChartTotals.Caption = "Show Totals in Chart"
        Me.biPivotGridOptions.AddItem(Me.biChartTotals)

        Me.biShowCalculatedTotals = New DevExpress.XtraBars.BarCheckItem(barManager, True)
        Me.biShowCalculatedTotals.Caption = "Show Row && Column Totals"
        Me.biPivotGridOptions.AddItem(Me.biShowCalculatedTotals)

        Me.biShowColumnGrandTotals = New DevExpress.XtraBars.BarCheckItem(barManager, True)
        Me.biShowColumnGrandTotals.Caption = "Show Column Grand Totals"
        Me.biPivotGridOptions.AddItem(Me.biShowColumnGrandTotals)

        Me.biShowRowGrandTotals = New DevExpress.XtraBars.BarCheckItem(barManager, True)
        Me.biShowRowGrandTotals.Caption = "Show Row Grand Totals"
        Me.biPivotGridOptions.AddItem(Me.biShowRowGrandTotals)

        Me.biTransposeChartValues = New DevExpress.XtraBars.BarCheckItem(barManager, False)
        Me.biTransposeChartValues.Caption = "Auto Transpose Chart Values"
        Me.biPivotGridOptions.AddItem(Me.biTransposeChartValues)

        Me.bbiRetrieveFields = New DevExpress.XtraBars.BarButtonItem(barManager, "Refresh Field Chooser")

        ' The bar manager is initialized before the submenu is added to its main menu; the new
        ' group starts with a separator.
        barManager.ForceInitialize()
        barManager.MainMenu.AddItem(Me.biPivotGridOptions).BeginGroup = True

        Me.UpdatePivotMenuOptionsFromGridSettings()

    End Sub

    ''' <summary>
    ''' biColumnsAsSeries doubles as the marker that the menu exists, since SetupCustomMenuItems
    ''' creates all the check items together. Grand-total checks are not set here;
    ''' biPivotGridOptions_Popup refreshes those each time the menu opens.
    ''' </summary>
    Private Sub UpdatePivotMenuOptionsFromGridSettings()
        If Me.biColumnsAsSeries Is Nothing Then Exit Sub
        Me.biColumnsAsSeries.Checked = Me.PivotGrid.OptionsChartDataSource.ProvideDataByColumns
        Me.biChartSelectionOnly.Checked = Me.PivotGrid.OptionsChartDataSource.SelectionOnly
        Me.biChartTotals.Checked = Me.PivotGrid.OptionsChartDataSource.ProvideColumnTotals

        Me.biShowCalculatedTotals.Checked = Me.PivotGrid.OptionsView.ShowColumnTotals
        Me.biTransposeChartValues.Checked = Me.PivotGrid.OptionsChartDataSource.AutoTransposeChart

    End Sub

    ''' <summary>
    ''' One check drives both column and row totals, while the menu's initial state is read from
    ''' ShowColumnTotals alone.
    ''' </summary>
    Private Sub OnbiShowCalculatedTotals_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles biShowCalculatedTotals.ItemClick
        Dim be As DevExpress.XtraBars.BarCheckItem = TryCast(e.Item, DevExpress.XtraBars.BarCheckItem)

        If be IsNot Nothing Then
            With Me.PivotGrid.OptionsView
                .ShowColumnTotals = be.Checked
                .ShowRowTotals = be.Checked
            End With
        End If

    End Sub

    Private Sub OnbiShowColumnGrandTotals_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles biShowColumnGrandTotals.ItemClick
        Dim be As DevExpress.XtraBars.BarCheckItem = TryCast(e.Item, DevExpress.XtraBars.BarCheckItem)
        If be IsNot Nothing Then
            Dim val As Boolean = be.Checked
            With Me.PivotGrid.OptionsView
                .ShowColumnGrandTotals = val
            End With
        End If

    End Sub

    Private Sub OnbiShowGrandTotals_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles biShowRowGrandTotals.ItemClick
        Dim be As DevExpress.XtraBars.BarCheckItem = TryCast(e.Item, DevExpress.XtraBars.BarCheckItem)
        If be IsNot Nothing Then
            Dim val As Boolean = be.Checked
            With Me.PivotGrid.OptionsView
                .ShowRowGrandTotals = val
            End With
        End If

    End Sub

    ''' <summary>
    ''' A single check switches all four total kinds (column, row, and both grand totals) into or
    ''' out of the chart data.
    ''' </summary>
    Private Sub OnBiChartTotals_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles biChartTotals.ItemClick
        Dim be As DevExpress.XtraBars.BarCheckItem = TryCast(e.Item, DevExpress.XtraBars.BarCheckItem)
        If be IsNot Nothing Then
            With Me.PivotGrid.OptionsChartDataSource
                .ProvideColumnGrandTotals = be.Checked
                .ProvideColumnTotals = be.Checked
                .ProvideRowGrandTotals = be.Checked
                .ProvideRowTotals = be.Checked
            End With
        End If

    End Sub

    Private Sub OnChartSelectionOnly_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles biChartSelectionOnly.ItemClick
        Dim be As DevExpress.XtraBars.BarCheckItem = TryCast(e.Item, DevExpress.XtraBars.BarCheckItem)
        If be IsNot Nothing Then
            With Me.PivotGrid.OptionsChartDataSource
                .SelectionOnly = be.Checked
            End With
        End If

    End Sub

    Private Sub OnBiColumnsAsSeries_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles biColumnsAsSeries.ItemClick
        Dim be As DevExpress.XtraBars.BarCheckItem = TryCast(e.Item, DevExpress.XtraBars.BarCheckItem)
        If be IsNot Nothing Then
            With Me.PivotGrid.OptionsChartDataSource
                .ProvideDataByColumns = be.Checked
            End With
        End If

    End Sub

    Private Sub OnBiTransposeChart_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles biTransposeChartValues.ItemClick
        Dim be As DevExpress.XtraBars.BarCheckItem = TryCast(e.Item, DevExpress.XtraBars.BarCheckItem)
        If be IsNot Nothing Then
            With Me.PivotGrid.OptionsChartDataSource
                .AutoTransposeChart = be.Checked
            End With
        End If
    End Sub


    ''' <summary>
    ''' Builds "Caption=v1,v2;" for every field that has filter values. Strings are single-quoted,
    ''' dates use dd/MM/yyyy, and everything else uses its string form. For example, Region filtered
    ''' to North and South gives "Region='North','South';". The Remove call drops the comma left
    ''' after the last value.
    ''' </summary>
    Public Function GetFilterDescription() As String Implements IDisplayGrid.GetFilterDescription
        Dim sb As New System.Text.StringBuilder
        For Each f As PivotGridField In Me.PivotGrid.Fields
            Dim fv As PivotGridFieldFilterValues = f.FilterValues
            If fv IsNot Nothing AndAlso fv.Count > 0 Then
                sb = sb.Append(f.Caption)
                fv = f.FilterValues
                sb = sb.Append("=")
                For Each v In fv.ValuesIncluded
                    If TypeOf v Is String Then
                        sb.AppendFormat("'{0}',", CStr(v))
                    ElseIf TypeOf v Is Date Then
                        sb.AppendFormat("{0:dd/MM/yyyy},", CDate(v))
                    Else
                        sb.AppendFormat("{0},", CStr(v))
                    End If
                Next
                sb = sb.Remove(sb.Length - 1, 1)    'Remove the last comma

                sb = sb.Append(";")
            End If
        Next
        Return sb.ToString
    End Function

    ReadOnly Property SupportsExportToImage As Boolean Implements IDisplayGrid.SupportsExportToImage
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Does nothing when the options submenu was never created, for example when the host had no
    ''' main menu.
    ''' </summary>
    Public Sub SetCustomMenuVisibility(visible As Boolean) Implements IDisplayGrid.SetCustomMenuVisibility
        If Me.biPivotGridOptions Is Nothing Then Exit Sub
        If visible Then
            Me.biPivotGridOptions.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        Else
            Me.biPivotGridOptions.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        End If
    End Sub

    ''' <summary>
    ''' Packs the grid's own layout stream (as a string) with the chart options, filter-area flag,
    ''' display-mode index and merge-rows flag into one options object. RestoreLayout reads that
    ''' object back in the same order.
    ''' </summary>
    Public Function GetLayoutString() As String Implements IDisplayGrid.GetLayoutString
        Dim layoutString As String = ""

        Dim layoutOptions As New LayoutOptions.PivotWithChartLayoutOptions

        Using mem As New System.IO.MemoryStream
            Me.PivotGrid.SaveLayoutToStream(mem)
            mem.Position = 0
            layoutString = Core.Util.StreamToString(mem)
            mem.Close()
        End Using

        layoutOptions.PivotGridLayoutString = layoutString
        layoutOptions.ChartLayoutOptions = Me.mChartContainer.GetChartLayoutOptions
        layoutOptions.PivotGridShowFilterArea = Me.ShowFilterRowHeaders
        layoutOptions.DisplayModeIndex = Me.DisplayMode
        ' This reads the menu check item, or the grid's print option when there is no menu.
        ' GetLayoutString also needs the chart container created in Init.
        layoutOptions.MergeRowFieldValues = Me.MergeRowFieldValues

        Return layoutOptions.GetSerializedString
    End Function

    ''' <summary>
    ''' Format conditions and format rules are cleared before a restore so rules from an earlier
    ''' layout don't remain alongside the restored ones. Errors are reported through mSysArgs, so
    ''' SysArgs must be assigned before this runs.
    ''' </summary>
    Public Sub ClearLayout()
        Try
            With Me.PivotGrid
                .FormatConditions.Clear()
                .FormatRules.Clear()
            End With
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters here. The grid is update-locked and the in-progress flag set before anything
    ''' changes. The grid stream is restored before runtime options are forced on. The chart and
    ''' display mode follow, then the menu checks are resynced and filtered fields no longer in the
    ''' data are pruned. Calls made while a restore is already running are ignored.
    ''' </summary>
    Public Sub RestoreLayout(layoutString As String) Implements IDisplayGrid.RestoreLayout

        If String.IsNullOrEmpty(layoutString) Then Exit Sub
        If Me.PivotGridUpdateInProgress Then Exit Sub

        Try

            Me.PivotGrid.BeginUpdate()
            Me.PivotGridUpdateInProgress = True

            ClearLayout()

            ' IsNullOrEmpty has already returned for empty input, so this only catches
            ' whitespace-only strings. That case clears all fields, and the Finally block still
            ' releases the update lock.
            If Len(Trim(layoutString)) = 0 Then
                Me.PivotGrid.Fields.Clear()          'Clear out any existing fields so they can be populated when Datasource is set
                Exit Sub
            End If

            ' Keeps grid fields that the saved layout does not mention instead of discarding them
            ' during the restore.
            Me.PivotGrid.OptionsLayout.Columns.RemoveOldColumns = False

            Dim lay As LayoutOptions.PivotWithChartLayoutOptions = LayoutOptions.PivotWithChartLayoutOptions.Deserialize(layoutString)

            Using mem As System.IO.MemoryStream = Core.Util.StringToStream(lay.PivotGridLayoutString)
                mem.Position = 0
                Me.PivotGrid.RestoreLayoutFromStream(mem)
                mem.Close()
            End Using

            'Enable all options which can be changed at runtime
            With Me.PivotGrid
                ' Re-enabled after the restore because the restored stream can carry different
                ' menu, layout-storage and customization settings.
                .OptionsMenu.EnableFormatRulesMenu = True
                .OptionsMenu.EnableFieldValueMenu = True
                .OptionsLayout.StoreDataSettings = True
                .OptionsLayout.StoreFormatRules = True
                .OptionsLayout.StoreLayoutOptions = True
                .OptionsLayout.StoreVisualOptions = True

                .OptionsCustomization.AllowFilterInCustomizationForm = True
                .OptionsCustomization.AllowSortInCustomizationForm = True
                .OptionsCustomization.AllowSortBySummary = True
            End With

            With lay
                Me.ShowFilterRowHeaders = .PivotGridShowFilterArea
                Me.MergeRowFieldValues = .MergeRowFieldValues
            End With
            mChartContainer.SetChartLayoutOptions(lay.ChartLayoutOptions)
            ' Changing the display mode raises the selector's change event when the index differs,
            ' which calls SetDisplayMode.
            Me.DisplayMode = CType(lay.DisplayModeIndex, PivotWithChartDisplayMode)

            UpdatePivotMenuOptionsFromGridSettings()

            ' The asynchronous end-update reports failures to EndUpdateAsyncCompleted. The Finally
            ' block's EndPivotUpdate releases the lock only if it is still held.
            Me.PivotGrid.EndUpdateAsync(Sub(ar) Me.EndUpdateAsyncCompleted(ar))
            RemoveMissingColumnsNotInFilters()
            Me.FixHiddenFields()

        Catch ex As Exception
            MessageBoxShowErr("Error restoring layout", ex)
        Finally
            EndPivotUpdate()
            Me.PivotGridUpdateInProgress = False
        End Try


    End Sub

    ''' <summary>
    ''' Acts only when the asynchronous update failed, and then just makes sure the update lock is
    ''' released.
    ''' </summary>
    Private Sub EndUpdateAsyncCompleted(ar As AsyncOperationResult)
        If ar.Exception IsNot Nothing Then
            'Stop the updating flag from rasing excpetions when the form is first loaded and the 
            'EndUpdate occurs before the UpdateLock count is established
            EndPivotUpdate()
        End If
    End Sub

    ''' <summary>
    ''' EndUpdate is called only while the grid is still locked, so extra calls after the lock has
    ''' been released do nothing. Any exception from EndUpdate is swallowed.
    ''' </summary>
    Private Sub EndPivotUpdate()
        Try
            If Me.PivotGrid.IsUpdateLocked Then Me.PivotGrid.EndUpdate()
        Catch ex As Exception
            'Just trap error 
        End Try
    End Sub

    ''' <summary>
    ''' Active filters and the prefilter are checked separately because each keeps its own list of
    ''' column names.
    ''' </summary>
    Private Sub RemoveMissingColumnsNotInFilters()
        If Not Me.RemoveFieldsNotInFiltersEnabled Then Exit Sub

        With Me.PivotGrid
            RemovePivotGridFieldsMissingFromDataSourceButInFilters(.ActiveFilter.FilterColumnNames)
            RemovePivotGridFieldsMissingFromDataSourceButInFilters(.Prefilter.PrefilterColumnNames)
        End With
    End Sub

    ''' <summary>
    ''' Applies only when the data source is a DataTable. Filter names are expected to start with
    ''' "field", and the first five characters are stripped to get the data column name:
    ''' "fieldAmount" looks up column "Amount". A field is removed only when that column is missing
    ''' and the field has a non-empty FieldName. Names without the prefix are left alone.
    ''' </summary>
    Private Sub RemovePivotGridFieldsMissingFromDataSourceButInFilters(filterColumnNames As List(Of String))
        If filterColumnNames.Count = 0 Then Exit Sub

        With Me.PivotGrid

            If TypeOf .DataSource Is DataTable Then
                Dim dt As DataTable = DirectCast(.DataSource, DataTable)
                For Each colName In filterColumnNames
                    If colName.StartsWith("field") Then
                        Dim dataColumnName As String = colName.Substring(5)
                        If dt.Columns.IndexOf(dataColumnName) = -1 Then
                            'Missing from datasource
                            Dim pgf As DevExpress.XtraPivotGrid.PivotGridField = .Fields.GetFieldByName(colName)
                            If pgf IsNot Nothing AndAlso Not String.IsNullOrEmpty(pgf.FieldName) Then
                                .Fields.Remove(pgf)
                            End If
                        End If
                    End If
                Next
            End If
        End With

    End Sub

    ''' <summary>
    ''' Only detaches the search helper. Close performs the fuller teardown.
    ''' </summary>
    Public Sub ClosingControl() Implements IDisplayGrid.ClosingControl
        If Me.mGridSearchHelper Is Nothing = False Then
            Me.mGridSearchHelper.Detach()
            Me.mGridSearchHelper = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Releases the control in stages. It leaves its parent, unbinds and closes the chart, drops
    ''' the menu item references, unhooks popup and format menu handlers, detaches the search
    ''' helper, then empties the grid. The chart container and menu items are Nothing afterwards, so
    ''' Init must run again before reuse.
    ''' </summary>
    Public Sub Close()

        Me.Parent = Nothing

        If mChartContainer IsNot Nothing Then
            mChartContainer.ChartView.Chart.DataSource = Nothing

            mChartContainer.Close()
            mChartContainer = Nothing
        End If

        CloseDynamicMenuItems()
        RemovePivotGridPopUpMenuHandlers()
        RemoveColumnFormatMenuItemHandlers()

        If Me.mGridSearchHelper Is Nothing = False Then
            Me.mGridSearchHelper.Detach()
            Me.mGridSearchHelper = Nothing
        End If
        Me.PivotGrid.DataSource = Nothing
        PivotGrid.Fields.Clear()
        PivotGrid.HideCustomization()
    End Sub

    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property GridControl() As System.Windows.Forms.Control Implements IDisplayGrid.GridControl
        Get
            Return Me.PivotGrid
        End Get
    End Property

    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DataSource As Object Implements IDisplayGrid.DataSource
        Get
            Return Me.PivotGrid.DataSource
        End Get
        Set(ds As Object)
            If Me.AutoPopulateFields Then
                DoAutoPopulateFields(ds)
            Else
                Me.PivotGrid.DataSource = ds
            End If
        End Set
    End Property


    ''' <summary>
    ''' If true when a DataTable is assigned to the DataSource the fieldlist will be updated with the columns from the table
    ''' </summary>
    ''' <value>Boolean indicating whether fields should be auto populated on datasource change. Default is True</value>
    ''' <returns>Boolean indicating whether fields will be auto populated on datasource change.</returns>
    ''' <remarks>Does not support Drill Down</remarks>
    <ComponentModel.DefaultValue(True)> _
    Public Property AutoPopulateFields As Boolean Implements IDisplayGrid.AutoPopulateFields
        Get
            Return mAutoPopulateFields
        End Get
        Set(ByVal value As Boolean)
            mAutoPopulateFields = value
        End Set
    End Property

    ''' <summary>
    ''' Produces an empty schema table with one column per public property of the list's item type.
    ''' The caption comes from a DisplayName attribute when present, otherwise the property name is
    ''' used.
    ''' </summary>
    Private Function CreateFieldListDatatableForBindingList(bindingLst As System.ComponentModel.IBindingList) As DataTable
        Dim t As Type = ListBindingHelper.GetListItemType(bindingLst)
        Dim pis As PropertyInfo() = t.GetProperties()

        'Add fields to fieldlist....
        Dim dt As DataTable = New DataTable(t.Name)
        Dim caption As String

        For Each pi In pis
            caption = pi.GetCustomAttribute(Of ComponentModel.DisplayNameAttribute)?.DisplayName
            If String.IsNullOrEmpty(caption) Then caption = pi.Name
            dt.Columns.Add(New DataColumn(pi.Name, pi.PropertyType) With {.Caption = caption})
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Produces a schema table from the queryable's element type. Properties whose names end in
    ''' "ID" or "Id" are skipped unless ShowIdColumnsWhenUsingLinq is set. Columns keep the property
    ''' name, but the caption becomes the Name argument of a LINQ-to-SQL Column attribute with
    ''' square brackets removed: property OrderDate with Name "[Order Date]" gets caption "Order
    ''' Date".
    ''' </summary>
    Private Function CreateFieldListDatatableForLinqDatasource(linqSource As DevExpress.Data.Linq.LinqServerModeSource) As DataTable
        Dim t As Type = linqSource.QueryableSource.ElementType

        Dim dt As DataTable = New DataTable(linqSource.ElementType.Name)

        Dim columnProperties As PropertyInfo() = t.GetProperties()

        For Each cp As PropertyInfo In columnProperties
            ' The match is case-sensitive, so "CustomerId" and "OrderID" are skipped while "Paid"
            ' is kept.
            If Not ShowIdColumnsWhenUsingLinq AndAlso New System.Text.RegularExpressions.Regex(".*((ID)|(Id))$").IsMatch(cp.Name) Then Continue For

            Dim fieldList As IList(Of Reflection.CustomAttributeNamedArgument)
            Dim fieldName As String = cp.Name
            Dim columnAttributes As List(Of Reflection.CustomAttributeData) = _
                cp.CustomAttributes.Where(Function(p) p.AttributeType.FullName = "System.Data.Linq.Mapping.ColumnAttribute").ToList()
            For Each a As Reflection.CustomAttributeData In columnAttributes
                fieldList = a.NamedArguments
                Dim fieldNameAttribute As Reflection.CustomAttributeNamedArgument
                fieldNameAttribute = fieldList.SingleOrDefault(Function(c) c.MemberName = "Name")
                If fieldNameAttribute.TypedValue.Value IsNot Nothing Then
                    fieldName = New Text.RegularExpressions.Regex("\[|\]").Replace(fieldNameAttribute.TypedValue.Value.ToString, String.Empty)
                End If
            Next

            'Convert Nullable Types which Linq Pivot does not handle so well.
            Dim columnType As Type = cp.PropertyType
            ' Any constructed generic type is reduced to its first type argument, so Nullable(Of
            ' Integer) becomes Integer.
            If columnType.IsConstructedGenericType Then
                columnType = columnType.GenericTypeArguments.First
            End If


            dt.Columns.Add(New DataColumn(cp.Name, columnType) With {.Caption = fieldName})
        Next

        Return dt
    End Function

    ''' <summary>
    ''' First resolves the source to a schema table. DataTable is used directly, DataView gives its
    ''' Table, DataSet gives its first table, and LINQ server-mode sources and binding lists get a
    ''' synthesized table that is offered to FieldListLoaded handlers. Any other type, or a DataSet
    ''' without tables, leaves the grid unbound. A Nothing source also clears every field.
    ''' </summary>
    Private Sub DoAutoPopulateFields(ds As Object)
        Try
            If ds Is Nothing Then
                Me.PivotGrid.DataSource = Nothing
                Me.PivotGrid.Fields.Clear()          'Clear out any existing fields so they can be populated when Datasource is set
                Exit Sub
            End If

            Dim dt As DataTable = Nothing

            If TypeOf ds Is DataTable Then
                dt = DirectCast(ds, DataTable)
            ElseIf TypeOf ds Is DataView Then
                With DirectCast(ds, DataView)
                    dt = .Table
                End With
            ElseIf TypeOf (ds) Is DataSet Then
                With DirectCast(ds, DataSet)
                    If .Tables.Count > 0 Then dt = .Tables(0)
                End With
            ElseIf TypeOf ds Is DevExpress.Data.Linq.LinqServerModeSource Then
                Me.UsingLinqDataSource = True
                Dim linqSource As DevExpress.Data.Linq.LinqServerModeSource = CType(ds, DevExpress.Data.Linq.LinqServerModeSource)
                Dim t As Type = linqSource.QueryableSource.ElementType()
                dt = CreateFieldListDatatableForLinqDatasource(linqSource)
                RaiseEvent FieldListLoaded(dt)

            ElseIf TypeOf ds Is System.ComponentModel.IBindingList Then
                Dim bindingLst As System.ComponentModel.IBindingList = DirectCast(ds, System.ComponentModel.IBindingList)
                dt = CreateFieldListDatatableForBindingList(bindingLst)
                RaiseEvent FieldListLoaded(dt)
            End If


            If dt Is Nothing Then
                Me.PivotGrid.DataSource = Nothing
                Exit Sub
            End If


            'Clear the grid and get the columns from the DataTable 
            Me.PivotGrid.BeginUpdate()
            Try
                Me.PivotGrid.DataSource = Nothing
                Me.PivotGrid.Fields.Clear()          'Clear out any existing fields so they can be populated when Datasource is set
                Me.PivotGrid.RefreshData()

                Me.PivotGrid.DataSource = ds

                Dim uniqueName As String
                Dim isNewField As Boolean

                For Each col As DataColumn In dt.Columns
                    ' Fields are named with the DevExpress name prefix plus the column name. A
                    ' field already present under that name is reused and keeps its visibility; a
                    ' new one is added to the filter area and hidden.
                    uniqueName = String.Format("{0}{1}", PivotGridField.NamePrefix, col.ColumnName)

                    'Get the field we want to work with
                    Dim fld As PivotGridField = Me.PivotGrid.Fields.GetFieldByName(uniqueName)
                    isNewField = False
                    If fld Is Nothing Then
                        fld = Me.PivotGrid.Fields.Add(col.ColumnName, PivotArea.FilterArea)
                        fld.Name = uniqueName
                        isNewField = True
                    End If

                    'Set caption to friendly name
                    Dim fn As New FormattedColumnName(col)

                    ' A caption set on the column (for example from a DisplayName or LINQ column
                    ' attribute) wins. Otherwise FormattedColumnName supplies one. Either way the
                    ' result goes through the application's translator, which requires SysArgs to
                    ' be set.
                    If col.ColumnName <> col.Caption Then
                        fld.Caption = col.Caption
                    Else
                        fld.Caption = fn.ColumnCaption
                    End If

                    fld.Caption = SysArgs.CoreApp.Translator.TranslateTextForPivotReport(fld.Caption)

                    'Set format for the field
                    fld.CellFormat.FormatType = fn.FormatType
                    fld.CellFormat.FormatString = fn.FormatString
                    fld.GroupInterval = fn.GroupInterval

                    If isNewField Then
                        'Set initial setting of being visible to false 
                        fld.Visible = False
                    End If

                Next

                ' The fields to remove are collected first and removed in a second loop, because
                ' removing from Fields while enumerating it would break the enumeration. This
                ' removes every field whose FieldName is not a column of the schema table.
                Dim flds = New List(Of PivotGridField)
                For Each fld As PivotGridField In Me.PivotGrid.Fields
                    'Since we are using uniqueName to "namespace" our fields from the built in Pivot
                    ' our FieldName property here, when showing a field - is not the actual field name
                    If Not dt.Columns.Contains(fld.FieldName) Then
                        flds.Add(fld)
                    End If
                Next
                For Each fld In flds
                    Me.PivotGrid.Fields.Remove(fld)
                Next
                flds.Clear()
                flds = Nothing


            Finally
                Me.PivotGrid.EndUpdate()
            End Try
            Me.PivotGrid.BestFit()

        Catch ex As Exception
            ShowException(ex)   'Display an appropriate message to the user
        End Try
    End Sub


    ''' <summary>
    ''' Works as a toggle. When both panels are showing, the field panel is hidden. Otherwise the
    ''' Excel2007-style customization form is set up and shown in FieldContainer. It is embedded
    ''' only once, while the container is still empty, so repeated calls don't add another copy.
    ''' </summary>
    Public Sub ShowFieldChooser() Implements IDisplayGrid.ShowFieldChooser
        If Me.SplitContainerControl2.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both Then
            Me.SplitContainerControl2.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
        Else
            With Me.PivotGrid.OptionsCustomization
                .CustomizationFormStyle = DevExpress.XtraPivotGrid.Customization.CustomizationFormStyle.Excel2007
                .AllowFilterInCustomizationForm = True
                .AllowSortInCustomizationForm = True
            End With

            If Me.FieldContainer.Controls.Count = 0 Then
                Me.PivotGrid.FieldsCustomization(Me.FieldContainer)
            End If

            Me.SplitContainerControl2.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both
        End If

    End Sub

    ReadOnly Property GridSearchHelper As Pivot.CustomizationFindHelper
        Get
            Return mGridSearchHelper
        End Get
    End Property

    ''' <summary>
    ''' Checks whether the entry assembly's file name starts with a fixed prefix; any failure, such
    ''' as no entry assembly, counts as no match.
    ''' </summary>
    Private Function AppIsFreshInsights() As Boolean
        Try
            Return System.IO.Path.GetFileNameWithoutExtension(System.Reflection.Assembly.GetEntryAssembly().Location).StartsWith("FreshInsight")
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' SysArgs should be set before this runs: it is copied to the chart container and is needed
    ''' for the registry read at the end. The chart container must exist before menu setup, and the
    ''' chart data-source options are set first because SetupCustomMenuItems copies them into the
    ''' new check items.
    ''' </summary>
    Public Sub Init(host As IHostGridViewControls) Implements IDisplayGrid.Init
        Me.Parent = host.GridContainer
        Me.Dock = DockStyle.Fill

        Me.FilterContainer.Parent = host.FilterContainer
        Me.FilterContainer.Dock = DockStyle.Fill
        If AppIsFreshInsights() Then Me.ShowIdColumnsWhenUsingLinq = True

        Me.lblChartWillLoadAtRuntimeMessage.Visible = False

        mChartContainer = New BaseChartDisplayControl(New NonCustomizedChartDisplayControl)
        mChartContainer.ShowNavBar = False
        mChartContainer.Parent = Me.SplitContainerControl1.Panel2
        mChartContainer.Dock = DockStyle.Fill
        mChartContainer.ChartTitle = Me.TitleName
        mChartContainer.ShowChartLabels = False
        mChartContainer.ShowChartCaption = False
        mChartContainer.SysArgs = Me.SysArgs

        ' The chart takes its series, arguments and values from the pivot grid's chart data source
        ' through the "Series", "Arguments" and "Values" member names.
        With mChartContainer.ChartView.Chart
            .DataSource = Me.PivotGrid
            .SeriesDataMember = "Series"
            .SeriesTemplate.ArgumentDataMember = "Arguments"
            .SeriesTemplate.ValueDataMembers.AddRange(New String() {"Values"})

            Dim lbl As DevExpress.XtraCharts.PointSeriesLabel = TryCast(mChartContainer.ChartView.Chart.SeriesTemplate.Label, DevExpress.XtraCharts.PointSeriesLabel)
            If Not lbl Is Nothing Then
                lbl.Angle = -45
                lbl.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.False
            End If
        End With

        ' Defaults: columns generate the series, and grand totals are kept out of the chart.
        With Me.PivotGrid.OptionsChartDataSource
            .ProvideDataByColumns = True
            .ProvideColumnGrandTotals = False
            .ProvideRowGrandTotals = False
        End With

        SetupCustomMenuItems(host.BarManager)

        'Since the RestoreLayout occurs before DataSource is assigned 
        'as a Fudge I'm making sure that the Customization option is enabled BEFORE the grid is populated with data
        ShowFieldChooser()

        PivotGrid.OptionsFilterPopup.ToolbarButtons = CType(51, FilterPopupToolbarButtons)

        'Register Custom DistinctCount Function
        DevExpress.Data.Filtering.CriteriaOperator.RegisterCustomFunction(New DistinctCountFunction)

        If Me.SysArgs IsNot Nothing Then Me.RemoveFieldsNotInFiltersEnabled = Me.SysArgs.CoreApp.ApplicationRegistry.GetBool("CustomPivot", "RemoveFieldsNotInFiltersEnabled", True)

    End Sub


    Public Property TitleName As String Implements IDisplayGrid.TitleName
        Get
            Return mTitleName
        End Get
        Set(ByVal value As String)
            mTitleName = value
        End Set
    End Property

    ''' <summary>
    ''' Only sets the initializing flag; no member shown here reads it.
    ''' </summary>
    Public Sub BeginInit() Implements ComponentModel.ISupportInitialize.BeginInit
        'Inform any other Components they can disable any event handlers whilst we are performing our initialization
        mInitializing = True

    End Sub

    Public Sub EndInit() Implements ComponentModel.ISupportInitialize.EndInit
        'Initialization has completed, allow common components to be re-enabled
        mInitializing = False

    End Sub

    Private Sub PivotGrid_OnLayoutChanged(sender As Object, e As DevExpress.XtraPivotGrid.PivotFieldEventArgs) Handles PivotGrid.FieldAreaChanged, PivotGrid.FieldFilterChanged, PivotGrid.FieldWidthChanged
        Try
            PivotGridOnLayoutChangedRefresh()

        Catch ex As Exception
            ShowException(ex)   'Display an appropriate message to the user
        End Try
    End Sub

    ''' <summary>
    ''' Skipped while FixHiddenFields is changing fields, so its bulk changes neither refresh the
    ''' grid nor raise LayoutChanged.
    ''' </summary>
    Private Sub PivotGridOnLayoutChangedRefresh()
        If Me._UpdatingFieldProperties Then Exit Sub
        'Mark grids as Modified (i.e. Enable the Save Toolbar Button)
        Me.PivotGrid.Refresh()
        RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs)
    End Sub

    Private Sub mChartContainer_LayoutChanged(sender As Object, e As LayoutChangedEventArgs) Handles mChartContainer.LayoutChanged
        RaiseEvent LayoutChanged(Me, e)
    End Sub


    ''' <summary>
    ''' Popup items are rebuilt every time a menu opens. Unhooking the previous items first stops
    ''' stale items from still calling the handlers. Each removal is guarded because a given item
    ''' exists only if its menu kind has been shown.
    ''' </summary>
    Private Sub RemovePivotGridPopUpMenuHandlers()
        If PivotGridPopupMenu_Count IsNot Nothing Then RemoveHandler PivotGridPopupMenu_Count.CheckedChanged, AddressOf menuSummaryClicked
        If PivotGridPopupMenu_DistinctCount IsNot Nothing Then RemoveHandler PivotGridPopupMenu_DistinctCount.CheckedChanged, AddressOf menuSummaryClicked
        If PivotGridPopupMenu_Min IsNot Nothing Then RemoveHandler PivotGridPopupMenu_Min.CheckedChanged, AddressOf menuSummaryClicked
        If PivotGridPopupMenu_Max IsNot Nothing Then RemoveHandler PivotGridPopupMenu_Max.CheckedChanged, AddressOf menuSummaryClicked
        If PivotGridPopupMenu_Sum IsNot Nothing Then RemoveHandler PivotGridPopupMenu_Sum.CheckedChanged, AddressOf menuSummaryClicked
        If PivotGridPopupMenu_Average IsNot Nothing Then RemoveHandler PivotGridPopupMenu_Average.CheckedChanged, AddressOf menuSummaryClicked
        If PivotGridPopupMenu_StdDev IsNot Nothing Then RemoveHandler PivotGridPopupMenu_StdDev.CheckedChanged, AddressOf menuSummaryClicked
        If PivotGridPopupMenu_Variance IsNot Nothing Then RemoveHandler PivotGridPopupMenu_Variance.CheckedChanged, AddressOf menuSummaryClicked
        If PivotGridPopupMenu_ColumnPercent IsNot Nothing Then RemoveHandler PivotGridPopupMenu_ColumnPercent.CheckedChanged, AddressOf menuSummaryClicked
        If PivotGridPopupMenu_RowPercent IsNot Nothing Then RemoveHandler PivotGridPopupMenu_RowPercent.CheckedChanged, AddressOf menuSummaryClicked
        If PivotGridPopupMenu_ShowFilterHeaders IsNot Nothing Then RemoveHandler PivotGridPopupMenu_ShowFilterHeaders.CheckedChanged, AddressOf menuShowHideFilterHeaderClicked
        If PivotGridPopupMenu_DeleteExpression IsNot Nothing Then RemoveHandler PivotGridPopupMenu_DeleteExpression.Click, AddressOf menuDeleteExpressionColumn_Clicked
        If PivotGridPopupMenu_WeekOfYear IsNot Nothing Then RemoveHandler PivotGridPopupMenu_WeekOfYear.CheckedChanged, AddressOf menuWeekOfYearFormat_Clicked
    End Sub
    Private Sub RemovePivotGridPopUpMenuSummaryClickedHandler(mnuItem As DevExpress.Utils.Menu.DXMenuCheckItem)
        If mnuItem IsNot Nothing Then RemoveHandler mnuItem.CheckedChanged, AddressOf menuSummaryClicked
    End Sub

    ''' <summary>
    ''' The popup menu fields hold only the most recently built items, so their handlers can be
    ''' removed before the next menu is built.
    ''' </summary>
    Private PivotGridPopupMenu_ShowFilterHeaders As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_Count As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_DistinctCount As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_Min As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_Max As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_Sum As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_Average As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_StdDev As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_Variance As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_ColumnPercent As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_RowPercent As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_WeekOfYear As DevExpress.Utils.Menu.DXMenuCheckItem
    Private PivotGridPopupMenu_DeleteExpression As DevExpress.Utils.Menu.DXMenuItem
    ''' <summary>
    ''' Tracks every "Format Column" item created so that their Click handlers can be removed before
    ''' the next menu is built.
    ''' </summary>
    Private ColumnFormatMenuItems As New Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' The column area only gets a show/hide filter-area toggle. The data area gets the summary
    ''' choices, but only when a field is attached (header clicks) and that field may sit in the
    ''' data area. Any header menu for a field may then add the ISO-week item, a delete item for
    ''' expression fields, and the format submenu.
    ''' </summary>
    Private Sub PivotGrid_PopupMenuShowing(sender As Object, e As DevExpress.XtraPivotGrid.PopupMenuShowingEventArgs) Handles PivotGrid.PopupMenuShowing
        Dim addSeparatorToFirstMenuItem As Boolean = False
        RemovePivotGridPopUpMenuHandlers()
        Try
            Select Case e.Area
                Case DevExpress.XtraPivotGrid.PivotArea.ColumnArea
                    Me.PivotGridPopupMenu_ShowFilterHeaders = New DevExpress.Utils.Menu.DXMenuCheckItem
                    With PivotGridPopupMenu_ShowFilterHeaders
                        .Checked = PivotGrid.OptionsView.ShowFilterHeaders
                        If .Checked Then
                            .Caption = "Hide Filter Area"
                        Else
                            .Caption = "Show Filter Area"
                        End If
                    End With
                    AddHandler PivotGridPopupMenu_ShowFilterHeaders.CheckedChanged, AddressOf menuShowHideFilterHeaderClicked
                    e.Menu.Items.Add(Me.PivotGridPopupMenu_ShowFilterHeaders)

                Case DevExpress.XtraPivotGrid.PivotArea.DataArea
                    ' A separator is added only when the built-in menu already has more than one
                    ' item, so the summary items stand apart from those items.
                    If e.Menu.Items.Count > 1 Then
                        addSeparatorToFirstMenuItem = True
                    End If

                    If e.Field IsNot Nothing Then
                        'Menu items have to be created for each PivotGridPopup depending 
                        'whether the grid was clicked or header was clicked because the datafield oject 
                        'only gets passed into header field clicks

                        If e.Field.IsAreaAllowed(PivotArea.DataArea) Then
                            Me.PivotGridPopupMenu_Count = New DevExpress.Utils.Menu.DXMenuCheckItem
                            With PivotGridPopupMenu_Count
                                .BeginGroup = addSeparatorToFirstMenuItem
                                .Tag = e.Field
                                .Caption = COLUMN_SUMMARY_TYPE_Count
                                .Checked = (e.Field.SummaryType = PivotSummaryType.Count)
                            End With
                            AddHandler PivotGridPopupMenu_Count.CheckedChanged, AddressOf menuSummaryClicked
                            e.Menu.Items.Add(Me.PivotGridPopupMenu_Count)


                            Me.PivotGridPopupMenu_DistinctCount = New DevExpress.Utils.Menu.DXMenuCheckItem
                            With PivotGridPopupMenu_DistinctCount
                                .BeginGroup = addSeparatorToFirstMenuItem
                                .Tag = e.Field
                                .Caption = COLUMN_SUMMARY_TYPE_DCount
                                ' Distinct count has no built-in summary type. It is marked by
                                ' PivotSummaryType.Custom, which PivotGrid_CustomSummary computes,
                                ' so any field with a Custom summary shows as distinct count.
                                .Checked = (e.Field.SummaryType = PivotSummaryType.Custom)
                            End With
                            AddHandler PivotGridPopupMenu_DistinctCount.CheckedChanged, AddressOf menuSummaryClicked
                            e.Menu.Items.Add(Me.PivotGridPopupMenu_DistinctCount)

                            Me.PivotGridPopupMenu_Min = New DevExpress.Utils.Menu.DXMenuCheckItem
                            With PivotGridPopupMenu_Min
                                .Tag = e.Field
                                .Caption = COLUMN_SUMMARY_TYPE_Min
                                .Checked = (e.Field.SummaryType = PivotSummaryType.Min)
                            End With
                            AddHandler PivotGridPopupMenu_Min.CheckedChanged, AddressOf menuSummaryClicked
                            e.Menu.Items.Add(Me.PivotGridPopupMenu_Min)

                            Me.PivotGridPopupMenu_Max = New DevExpress.Utils.Menu.DXMenuCheckItem
                            With PivotGridPopupMenu_Max
                                .Tag = e.Field
                                .Caption = COLUMN_SUMMARY_TYPE_Max
                                .Checked = (e.Field.SummaryType = PivotSummaryType.Max)
                            End With
                            AddHandler PivotGridPopupMenu_Max.CheckedChanged, AddressOf menuSummaryClicked
                            e.Menu.Items.Add(Me.PivotGridPopupMenu_Max)



                            Me.PivotGridPopupMenu_Sum = New DevExpress.Utils.Menu.DXMenuCheckItem
                            With PivotGridPopupMenu_Sum
                                .Tag = e.Field
                                .Caption = COLUMN_SUMMARY_TYPE_Sum
                                .Checked = (e.Field.SummaryType = PivotSummaryType.Sum)
                            End With
                            AddHandler PivotGridPopupMenu_Sum.CheckedChanged, AddressOf menuSummaryClicked
                            e.Menu.Items.Add(Me.PivotGridPopupMenu_Sum)

                            Me.PivotGridPopupMenu_Average = New DevExpress.Utils.Menu.DXMenuCheckItem
                            With PivotGridPopupMenu_Average
                                .Tag = e.Field
                                .Caption = COLUMN_SUMMARY_TYPE_Average
                                .Checked = (e.Field.SummaryType = PivotSummaryType.Average)
                            End With
                            AddHandler PivotGridPopupMenu_Average.CheckedChanged, AddressOf menuSummaryClicked
                            e.Menu.Items.Add(Me.PivotGridPopupMenu_Average)

                            Me.PivotGridPopupMenu_StdDev = New DevExpress.Utils.Menu.DXMenuCheckItem
                            With PivotGridPopupMenu_StdDev
                                .Tag = e.Field
                                .Caption = COLUMN_SUMMARY_TYPE_StandardDeviation
                                .Checked = e.Field.SummaryType = PivotSummaryType.StdDev
                            End With
                            AddHandler PivotGridPopupMenu_StdDev.CheckedChanged, AddressOf menuSummaryClicked
                            e.Menu.Items.Add(Me.PivotGridPopupMenu_StdDev)

                            Me.PivotGridPopupMenu_Variance = New DevExpress.Utils.Menu.DXMenuCheckItem
                            With PivotGridPopupMenu_Variance
                                .Tag = e.Field
                                .Caption = COLUMN_SUMMARY_TYPE_Variance
                                .Checked = e.Field.SummaryType = PivotSummaryType.Var
                            End With
                            AddHandler PivotGridPopupMenu_Variance.CheckedChanged, AddressOf menuSummaryClicked
                            e.Menu.Items.Add(Me.PivotGridPopupMenu_Variance)

                            Me.PivotGridPopupMenu_ColumnPercent = New DevExpress.Utils.Menu.DXMenuCheckItem
                            With PivotGridPopupMenu_ColumnPercent
                                .Tag = e.Field
                                .Caption = COLUMN_SUMMARY_TYPE_ColumnPercent
                                .Checked = e.Field.SummaryDisplayType = PivotSummaryDisplayType.PercentOfColumn
                            End With
                            AddHandler PivotGridPopupMenu_ColumnPercent.CheckedChanged, AddressOf menuSummaryClicked
                            e.Menu.Items.Add(Me.PivotGridPopupMenu_ColumnPercent)
                            ' Column % and Row % change the display type rather than the summary
                            ' type, so they start their own group in the menu.
                            Me.PivotGridPopupMenu_ColumnPercent.BeginGroup = True

                            Me.PivotGridPopupMenu_RowPercent = New DevExpress.Utils.Menu.DXMenuCheckItem
                            With PivotGridPopupMenu_RowPercent
                                .Tag = e.Field
                                .Caption = COLUMN_SUMMARY_TYPE_RowPercent
                                .Checked = e.Field.SummaryDisplayType = PivotSummaryDisplayType.PercentOfRow
                            End With
                            AddHandler PivotGridPopupMenu_RowPercent.CheckedChanged, AddressOf menuSummaryClicked
                            e.Menu.Items.Add(Me.PivotGridPopupMenu_RowPercent)


                        End If
                    End If
            End Select

            If e.MenuType = DevExpress.XtraPivotGrid.PivotGridMenuType.Header AndAlso e.Field IsNot Nothing Then
                ' ISO week is offered only for row or column header fields that hold DateTime
                ' values or already have a grouping interval. The item is placed just before the
                ' built-in "Day" item; when no "Day" item exists it is created and hooked but
                ' never added to the menu.
                If e.Area <> PivotArea.DataArea AndAlso e.Area <> PivotArea.FilterArea Then
                    If e.Field.DataType Is GetType(System.DateTime) OrElse e.Field.GroupInterval <> PivotGroupInterval.Default Then
                        'ISO 8601 followed by most European countries 
                        Me.PivotGridPopupMenu_WeekOfYear = New DevExpress.Utils.Menu.DXMenuCheckItem
                        With Me.PivotGridPopupMenu_WeekOfYear
                            .Tag = e.Field
                            .Caption = "ISO Week"
                            .BeginGroup = False
                            ' Shown checked only when the field uses a Custom interval and its Tag
                            ' holds the ISO-week value that menuWeekOfYearFormat_Clicked stores
                            ' there.
                            .Checked = (e.Field.GroupInterval = PivotGroupInterval.Custom AndAlso e.Field.Tag IsNot Nothing AndAlso CInt(e.Field.Tag) = CustomGroupingIntervalEnum.IsoWeek)
                            ' Hidden for LINQ server-mode sources.
                            If TypeOf Me.PivotGrid.DataSource Is DevExpress.Data.Linq.LinqServerModeSource Then
                                .Visible = False
                            End If
                        End With
                        AddHandler Me.PivotGridPopupMenu_WeekOfYear.CheckedChanged, AddressOf menuWeekOfYearFormat_Clicked

                        Dim m As DevExpress.Utils.Menu.DXMenuItem = e.Menu.Items.Where(Function(x) x.Caption = "Day").FirstOrDefault
                        If m IsNot Nothing Then
                            Dim idx As Integer = e.Menu.Items.IndexOf(m)
                            e.Menu.Items.Insert(idx, Me.PivotGridPopupMenu_WeekOfYear)
                        End If
                    End If
                End If

                ' Only fields defined by an unbound expression can be deleted from this menu;
                ' fields bound to data columns are left alone.
                If e.Field.IsUnboundExpression Then
                    Me.PivotGridPopupMenu_DeleteExpression = New DevExpress.Utils.Menu.DXMenuItem
                    With Me.PivotGridPopupMenu_DeleteExpression
                        .Tag = e.Field
                        .Caption = "Delete Expression"
                        .Image = My.Resources.MenuBar_Delete
                        .BeginGroup = True
                    End With
                    AddHandler Me.PivotGridPopupMenu_DeleteExpression.Click, AddressOf menuDeleteExpressionColumn_Clicked
                    e.Menu.Items.Add(Me.PivotGridPopupMenu_DeleteExpression)

                End If

                AddColumnFormatMenuItems(e.Menu, e.Field.FieldName)

            End If 'Header

        Catch ex As Exception
            MessageBoxShowErr(ex, Me)   'Display an appropriate message to the user
        End Try
    End Sub

    ''' <summary>
    ''' Handlers on the previous format items are removed before new ones are created, so
    ''' ColumnFormatMenuItems holds only the items in the menu now being built.
    ''' </summary>
    Private Sub AddColumnFormatMenuItems(popupMenu As DevExpress.Utils.Menu.DXPopupMenu, fieldName As String)

        RemoveColumnFormatMenuItemHandlers()

        Dim miSub As New DevExpress.Utils.Menu.DXSubMenuItem
        miSub.Caption = "Format Column"
        miSub.BeginGroup = True
        popupMenu.Items.Add(miSub)

        Dim list = GridFormatHelper.GetFormatMenuItemTags(fieldName)

        For Each tag As GridFormatHelper.GridFormatFieldTag In list
            AddColumnFormatMenu(miSub, tag)
        Next
    End Sub

    ''' <summary>
    ''' The format tag stored on each item carries both the field name and the format to apply when
    ''' the item is clicked.
    ''' </summary>
    Private Sub AddColumnFormatMenu(miSub As DevExpress.Utils.Menu.DXSubMenuItem, tag As GridFormatHelper.GridFormatFieldTag)
        Dim mi As New DevExpress.Utils.Menu.DXMenuItem
        mi.Tag = tag
        mi.Caption = tag.MenuCaption
        AddHandler mi.Click, AddressOf menuFormatColumn_Clicked
        miSub.Items.Add(mi)

        ColumnFormatMenuItems.Add(mi)
    End Sub

    Private Sub RemoveColumnFormatMenuItemHandlers()
        Dim miIter As System.Collections.IEnumerator = ColumnFormatMenuItems.GetEnumerator
        Do While miIter.MoveNext
            RemoveHandler DirectCast(miIter.Current, DevExpress.Utils.Menu.DXMenuItem).Click, AddressOf menuFormatColumn_Clicked
        Loop
        ColumnFormatMenuItems.Clear()
    End Sub

    ''' <summary>
    ''' The field is looked up by the tag's FieldName when the item is clicked.
    ''' </summary>
    Private Sub menuFormatColumn_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim mi As DevExpress.Utils.Menu.DXMenuItem = DirectCast(sender, DevExpress.Utils.Menu.DXMenuItem)
        If mi.Tag IsNot Nothing Then
            Dim tag As GridFormatHelper.GridFormatFieldTag = TryCast(mi.Tag, GridFormatHelper.GridFormatFieldTag)
            If tag IsNot Nothing Then
                GridFormatHelper.SetPivotFieldCellFormat(Me.PivotGrid.Fields.Item(tag.FieldName), tag.Format)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unchecking only returns the interval to Default and leaves the Tag as it was. Checking
    ''' stores the ISO-week value in Tag before switching to a Custom interval, so the Tag is
    ''' already set when PivotGrid_CustomGroupInterval reads it.
    ''' </summary>
    Private Sub menuWeekOfYearFormat_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim mi As DevExpress.Utils.Menu.DXMenuCheckItem = DirectCast(sender, DevExpress.Utils.Menu.DXMenuCheckItem)
            If mi.Tag Is Nothing Then Exit Sub
            Dim pgf As PivotGridField = TryCast(mi.Tag, PivotGridField)
            If pgf Is Nothing Then Exit Sub

            If Not mi.Checked Then
                pgf.GroupInterval = PivotGroupInterval.Default
                Exit Sub
            End If

            pgf.Tag = CustomGroupingIntervalEnum.IsoWeek
            pgf.GroupInterval = PivotGroupInterval.Custom

        Catch ex As Exception
            MessageBoxShowErr(ex, Me)   'Display an appropriate message to the user
        End Try
    End Sub

    ''' <summary>
    ''' Runs only for unbound-expression fields. The Tag is cleared afterwards so the item no longer
    ''' refers to the removed field.
    ''' </summary>
    Private Sub menuDeleteExpressionColumn_Clicked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim mi As DevExpress.Utils.Menu.DXMenuItem = DirectCast(sender, DevExpress.Utils.Menu.DXMenuItem)
            If mi.Tag Is Nothing Then Exit Sub

            Dim pgf As PivotGridField = TryCast(mi.Tag, PivotGridField)
            If pgf Is Nothing Then Exit Sub
            If Not pgf.IsUnboundExpression Then Exit Sub

            Me.PivotGrid.Fields.Remove(pgf)
            Me.PivotGrid.Refresh()
            mi.Tag = Nothing
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)   'Display an appropriate message to the user
        End Try
    End Sub

    Private Sub menuShowHideFilterHeaderClicked(sender As Object, e As EventArgs)
        Dim mi As DevExpress.Utils.Menu.DXMenuCheckItem = DirectCast(sender, DevExpress.Utils.Menu.DXMenuCheckItem)
        Me.ShowFilterRowHeaders = mi.Checked
    End Sub

    ''' <summary>
    ''' The clicked item's caption picks the change, and the item's Tag carries the field. A
    ''' distinct-count expression set earlier for a LINQ source is removed first, returning the
    ''' field to a bound column with the default display type. The caption then becomes
    ''' "&lt;choice&gt; of &lt;FieldName&gt;(s)", for example "Sum of Amount(s)".
    ''' </summary>
    Private Sub menuSummaryClicked(sender As Object, e As EventArgs)
        Dim mi As DevExpress.Utils.Menu.DXMenuCheckItem = DirectCast(sender, DevExpress.Utils.Menu.DXMenuCheckItem)

        'Get the datafield stored in Tag
        Dim pgf As PivotGridField = TryCast(mi.Tag, PivotGridField)
        If pgf Is Nothing Then Exit Sub

        If pgf.UnboundExpression.Contains("DistinctCount") Then
            pgf.SummaryDisplayType = DevExpress.Data.PivotGrid.PivotSummaryDisplayType.Default
            pgf.UnboundExpression = String.Empty
            pgf.UnboundExpressionMode = DevExpress.XtraPivotGrid.UnboundExpressionMode.Default
            pgf.UnboundType = DevExpress.Data.UnboundColumnType.Bound
        End If

        Select Case mi.Caption
            Case COLUMN_SUMMARY_TYPE_Max
                pgf.SummaryType = PivotSummaryType.Max
            Case COLUMN_SUMMARY_TYPE_Min
                pgf.SummaryType = PivotSummaryType.Min
            Case COLUMN_SUMMARY_TYPE_Sum
                pgf.SummaryType = PivotSummaryType.Sum
            Case COLUMN_SUMMARY_TYPE_Average
                pgf.SummaryType = PivotSummaryType.Average
            Case COLUMN_SUMMARY_TYPE_Count
                pgf.SummaryType = PivotSummaryType.Count
            Case COLUMN_SUMMARY_TYPE_StandardDeviation
                pgf.SummaryType = PivotSummaryType.StdDev
            Case COLUMN_SUMMARY_TYPE_Variance
                pgf.SummaryType = PivotSummaryType.Var
            Case COLUMN_SUMMARY_TYPE_ColumnPercent
                pgf.SummaryDisplayType = PivotSummaryDisplayType.PercentOfColumn
            Case COLUMN_SUMMARY_TYPE_RowPercent
                pgf.SummaryDisplayType = PivotSummaryDisplayType.PercentOfRow
            ' For LINQ server-mode sources the distinct count is turned into an aggregate
            ' expression using the function registered in Init, for example
            ' "DistinctCount([Amount])". Other sources rely on the Custom summary computed in
            ' PivotGrid_CustomSummary.
            Case COLUMN_SUMMARY_TYPE_DCount
                pgf.SummaryType = PivotSummaryType.Custom
                If TypeOf Me.PivotGrid.DataSource Is DevExpress.Data.Linq.LinqServerModeSource Then
                    pgf.UnboundExpression = String.Format("DistinctCount([{0}])", pgf.FieldName)
                    pgf.UnboundExpressionMode = DevExpress.XtraPivotGrid.UnboundExpressionMode.UseAggregateFunctions
                    pgf.UnboundType = DevExpress.Data.UnboundColumnType.Integer
                End If
            Case Else
                Exit Sub
        End Select

        pgf.Caption = mi.Caption & " of " & pgf.FieldName & "(s)"

        RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs)
    End Sub





    Private Sub BtnShowFieldChooser_Click(sender As Object, e As EventArgs) Handles BtnShowFieldChooser.Click
        ShowFieldChooser()
    End Sub

    Public Sub ApplyFormOptions(options As Pivot.PivotFormOptions)
        If options Is Nothing Then Exit Sub
        Me.PivotGrid.OptionsSelection.MultiSelect = options.AllowMultiSelect
    End Sub

    Public Sub AddExpressionColumn()
        Try
            Dim frm As New AddPivotGridFieldDialog
            If frm.ShowDialog(Me.FindForm) = Windows.Forms.DialogResult.OK Then
                AddExpressionColumn(frm.FieldName, frm.UnboundType, frm.AddToArea)
            End If
            frm = Nothing
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)   'Display an appropriate message to the user
        End Try
    End Sub
    ''' <summary>
    ''' The new field is named "ColExPression_" plus the current field count; with 7 fields it
    ''' becomes "ColExPression_7". That name is also used as the unbound field name. The field is
    ''' added before the expression editor opens and removed again if the editor returns False.
    ''' </summary>
    Public Sub AddExpressionColumn(fieldName As String, unboundType As DevExpress.Data.UnboundColumnType, addToArea As DevExpress.XtraPivotGrid.PivotArea)
        Dim f As New PivotGridField()
        With f
            .Name = "ColExPression_" & Me.PivotGrid.Fields.Count.ToString
            .UnboundFieldName = .Name
            .UnboundType = unboundType
            .FieldName = fieldName
            .Caption = fieldName
            .Options.ShowUnboundExpressionMenu = True
            .Options.AllowEdit = False
        End With

        f.Options.ShowUnboundExpressionMenu = True
        f.Area = addToArea

        Me.PivotGrid.Fields.Add(f)

        'Display the editor to create the expression
        If Not Me.PivotGrid.ShowUnboundExpressionEditor(f) Then
            Me.PivotGrid.Fields.Remove(f)
        End If

    End Sub

    Private Sub BtnAddExpressionField_Click(sender As Object, e As EventArgs) Handles BtnAddExpressionField.Click
        AddExpressionColumn()
    End Sub

    ''' <summary>
    ''' Computes distinct counts for fields with a Custom summary. The cell's underlying rows are
    ''' put into a Hashtable keyed by value, skipping Nothing and DBNull, and the number of keys is
    ''' the result. Values 5, 5, 7 and DBNull give 2.
    ''' </summary>
    Private Sub PivotGrid_CustomSummary(sender As Object, e As DevExpress.XtraPivotGrid.PivotGridCustomSummaryEventArgs) Handles PivotGrid.CustomSummary
        Dim fieldName As String = e.DataField.FieldName
        If e.DataField.SummaryType = DevExpress.Data.PivotGrid.PivotSummaryType.Custom Then
            Dim items As IList = e.CreateDrillDownDataSource()

            Dim ht As New Hashtable
            For i As Integer = 0 To items.Count - 1
                Dim val As Object = CType(items(i), DevExpress.XtraPivotGrid.PivotDrillDownDataRow)(fieldName)
                If Not IsNothing(val) AndAlso val IsNot DBNull.Value Then
                    ht(val) = val
                End If
            Next
            e.CustomValue = ht.Count
        End If
    End Sub

    Private Function GetWeekOfYear(d As Date) As Integer
        Return System.Windows.Forms.Application.CurrentCulture.Calendar.GetWeekOfYear(d, Windows.Forms.Application.CurrentCulture.DateTimeFormat.CalendarWeekRule, Windows.Forms.Application.CurrentCulture.DateTimeFormat.FirstDayOfWeek)
    End Function

    ReadOnly Property PivotGridControl As DevExpress.XtraPivotGrid.PivotGridControl
        Get
            Return Me.PivotGrid
        End Get
    End Property

    <ComponentModel.DefaultValue(False)>
    Public Property MergeColumnFieldValues As Boolean
        Get
            Return BciMergeColumnFieldValues.Checked
        End Get
        Set(value As Boolean)
            BciMergeColumnFieldValues.Checked = value
            MergeColumnFieldValuesRefresh()
        End Set
    End Property

    ''' <summary>
    ''' Copies the check item's state into the grid's print option. The item's click handler calls
    ''' this after the check has toggled.
    ''' </summary>
    Private Sub MergeColumnFieldValuesRefresh()
        Me.PivotGrid.OptionsPrint.MergeColumnFieldValues = MergeColumnFieldValues

    End Sub
    Private Sub BciMergeColumnFieldValues_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BciMergeColumnFieldValues.ItemClick
        Try
            MergeColumnFieldValuesRefresh()
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)   'Display an appropriate message to the user
        End Try

    End Sub

    Private Sub bbiRetrieveFields_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiRetrieveFields.ItemClick

        FixHiddenFields()

    End Sub

    ''' <summary>
    ''' Makes every field visible in the customization form again. It runs under an update lock with
    ''' _UpdatingFieldProperties set, so the changes don't raise LayoutChanged, and the Finally
    ''' block clears the flag and releases the lock even on error.
    ''' </summary>
    Private Sub FixHiddenFields()
        Try
            Me.PivotGrid.BeginUpdate()
            Me._UpdatingFieldProperties = True

            For Each pgf As PivotGridField In Me.PivotGrid.Fields
                If Not pgf.Options.ShowInCustomizationForm Then
                    pgf.Options.ShowInCustomizationForm = True
                End If
            Next

        Catch ex As Exception
            ShowException(ex)   'Display an appropriate message to the user
        Finally
            Me._UpdatingFieldProperties = False
            Me.EndPivotUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Without the options menu (for example, no main menu in the host) the value is stored
    ''' directly in the grid's print option. This lets RestoreLayout and GetLayoutString work either
    ''' way.
    ''' </summary>
    <ComponentModel.DefaultValue(False)>
    Public Property MergeRowFieldValues As Boolean
        Get
            If BciMergeRowFieldValues Is Nothing Then Return Me.PivotGrid.OptionsPrint.MergeRowFieldValues
            Return BciMergeRowFieldValues.Checked
        End Get
        Set(value As Boolean)
            If BciMergeRowFieldValues Is Nothing Then
                Me.PivotGrid.OptionsPrint.MergeRowFieldValues = value
                Exit Property
            End If
            BciMergeRowFieldValues.Checked = value
            MergeRowFieldValuesRefresh()
        End Set
    End Property

    Private Sub MergeRowFieldValuesRefresh()
        Me.PivotGrid.OptionsPrint.MergeRowFieldValues = MergeRowFieldValues
    End Sub

    Private Sub BciMergeRowFieldValues_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BciMergeRowFieldValues.ItemClick
        Try
            MergeRowFieldValuesRefresh()
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)   'Display an appropriate message to the user
        End Try
    End Sub

    ''' <summary>
    ''' The grand-total checks are refreshed from the grid each time the submenu opens, so they
    ''' reflect changes made elsewhere, such as a restored layout.
    ''' </summary>
    Private Sub biPivotGridOptions_Popup(sender As Object, e As EventArgs) Handles biPivotGridOptions.Popup
        Try
            If Me.biShowColumnGrandTotals IsNot Nothing Then Me.biShowColumnGrandTotals.Checked = Me.PivotGrid.OptionsView.ShowColumnGrandTotals
            If Me.biShowRowGrandTotals IsNot Nothing Then Me.biShowRowGrandTotals.Checked = Me.PivotGrid.OptionsView.ShowRowGrandTotals
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)   'Display an appropriate message to the user
        End Try
    End Sub

    <ComponentModel.DefaultValue(True)>
    Public Property ShowGridSummaries As Boolean
        Get
            Return Me.PnlGridSummaries.Visible
        End Get
        Set(value As Boolean)
            Me.PnlGridSummaries.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Updates the summary labels only when more than one non-empty cell is selected. All non-empty
    ''' cells are counted, but only values that parse as Decimal are summed and averaged. Cells 10,
    ''' 20, "abc" and an empty cell give Count 3, Sum 30 and Avg 15. If no selected cell parses, Sum
    ''' and Avg are hidden while Count is still shown.
    ''' </summary>
    Private Sub PivotGrid_CellSelectionChanged(sender As Object, e As EventArgs) Handles PivotGrid.CellSelectionChanged
        Dim selCells As DevExpress.XtraPivotGrid.Selection.ReadOnlyCells = Me.PivotGrid.Cells.MultiSelection.SelectedCells
        If selCells.Count > 1 Then
            Dim aggregate_param As New List(Of Decimal)
            Dim maxcell_param As Long
            For Each point As Point In selCells
                Dim cellObj = Me.PivotGrid.GetCellValue(point.X, point.Y)
                If (cellObj IsNot Nothing AndAlso cellObj.ToString IsNot String.Empty) Then
                    maxcell_param += 1
                    Dim decTry As Decimal
                    If Decimal.TryParse(cellObj.ToString, decTry) Then
                        aggregate_param.Add(decTry)
                    End If
                End If
            Next
            If (maxcell_param > 1) Then
                CountLabelValue.Text = FormatCalculation(maxcell_param)
                ToggleCount(True)
                If aggregate_param.Count > 0 Then
                    SumLabelValue.Text = FormatCalculation(aggregate_param.Sum)
                    AvgLabelValue.Text = FormatCalculation(aggregate_param.Average)
                    ToggleSum(True)
                    ToggleAvg(True)
                Else
                    ToggleSum(False)
                    ToggleAvg(False)
                End If
            Else
                ToggleCount(False)
                ToggleSum(False)
                ToggleAvg(False)
            End If
        Else
            ToggleCount(False)
            ToggleSum(False)
            ToggleAvg(False)

        End If

    End Sub

    Private Sub ToggleCount(show As Boolean)
        Me.CountLabel.Visible = show
        Me.CountLabelValue.Visible = show
    End Sub

    Private Sub ToggleSum(show As Boolean)
        Me.SumLabel.Visible = show
        Me.SumLabelValue.Visible = show
    End Sub

    Private Sub ToggleAvg(show As Boolean)
        Me.AvgLabel.Visible = show
        Me.AvgLabelValue.Visible = show
    End Sub

    ''' <summary>
    ''' Values whose magnitude is 10,000,000,000 or more use scientific notation: 12345678901
    ''' becomes "1.23457E+10". Smaller values are rounded so that integer digits plus decimals come
    ''' to about ten. 1234.567891234 has 4 integer digits and keeps 6 decimals, giving 1234.567891.
    ''' A minus sign counts as a digit, so -12.345 allows 7 decimals.
    ''' </summary>
    Private Function FormatCalculation(num As Decimal) As String
        Dim result As String
        If num >= 10000000000D Or num <= -10000000000D Then
            result = num.ToString("0.#####E+0")
        Else
            ' The integer part is rounded by Convert.ToInt64 before its digits are counted, so 9.6
            ' counts as the two digits of 10.
            Dim digits As Integer = System.Convert.ToInt64(num).ToString().Length
            result = Decimal.Round(num, Math.Max(0, 10 - digits)).ToString()
        End If
        Return result

    End Function

    ''' <summary>
    ''' An error is shown only when the export helper reports failure and returns a message; a
    ''' failure with no message passes silently.
    ''' </summary>
    Public Sub ExportToFile() Implements IDisplayGrid.ExportToFile

        Dim msg As String = String.Empty
        If Not UIHelper.ExportDevExpressPivotGrid(Me.PivotGrid, msg) Then
            If Not String.IsNullOrEmpty(msg) Then
                mSysArgs.ShowErr(Me, msg)
            End If
        End If

    End Sub


    Private Sub ShowException(ex As System.Exception)
        ShowException(ex, String.Empty)
    End Sub

    ''' <summary>
    ''' The text shown is the optional message, then a line break, then the full exception text
    ''' including its stack trace; the control's Name is passed along with it.
    ''' </summary>
    Private Sub ShowException(ex As System.Exception, message As String)
        If message.Length > 0 Then
            message &= vbCrLf & ex.ToString()
        Else
            message = ex.ToString()
        End If

        MessageBoxShowWarn(message, Me.Name)
    End Sub

    ''' <summary>
    ''' Only the ISO-week value stored in the field's Tag is handled; any other Tag value leaves the
    ''' grouping unchanged. A Nothing Tag converts to 0. Values that are not dates fall into a
    ''' Nothing group, and dates are grouped by their ISO 8601 week number.
    ''' </summary>
    Private Sub PivotGrid_CustomGroupInterval(sender As Object, e As DevExpress.XtraPivotGrid.PivotCustomGroupIntervalEventArgs) Handles PivotGrid.CustomGroupInterval
        Dim customGroupInterval As CustomGroupingIntervalEnum = CInt(e.Field.Tag)
        Select Case customGroupInterval
            Case CustomGroupingIntervalEnum.IsoWeek
                If Not TypeOf (e.Value) Is Date Then
                    e.GroupValue = Nothing
                Else
                    Dim dt As Date = CDate(e.Value)
                    e.GroupValue = ISODate.GetIso8601WeekOfYear(dt)
                End If
        End Select
    End Sub
End Class
End Namespace
