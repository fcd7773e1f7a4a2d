' Supplies the row-removal, button-state, printing, context-menu and grid-event parts of the
' generic list control. Toolbar buttons and context-menu items both route to the same RecordNew,
' RecordChange, RecordDelete, PrintGrid and DevGridExport calls, and ButtonEnableStatesRefresh
' keeps each button in step with its menu item. Printing stores the caller's
' BeforeGridPrintEventArguments in mCurrentBeforeGridPrintEventArguments so the header and footer
' callbacks fired during CreateDocument can read titles, fonts and criteria. Most grid view events
' get a little handling of their own here, such as the deleted-row font or a cancelled editor, and
' are then re-raised as events of the control. Most entry points do nothing until Initialised is
' set.
Imports DevExpress.Utils.Win
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraLayout.Utils
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Core.Reporting
Imports Torvovia.Interfaces.WelteLix
Imports Torvovia.WinUI.Helpers

Namespace WelteLix.Layout.Controls
    Partial Public Class GenericListControl : Inherits GenericBaseUserControl
        Implements IGenericListControl

#Region "Variable Declarations"

#End Region

        ''' <summary> Removes a row from the list </summary>
        Public Sub RowRemoveById(ByVal datTable As DataTable, ByVal value As Object)
            ' Nothing is removed before the control is initialised.
            If Not Me.Initialised Then
                Exit Sub
            End If

            'Need delimiters if it is a string, but not if numeric.
            Dim val As String = SQLServerClient.AddDelimiters(value)

            ' The filter always targets the table's first column, so that column must hold the row
            ' id. For example, a first column "Id" and a value of 42 give the expression
            ' "[Id]=42"; a string value arrives already wrapped by AddDelimiters.
            Dim str As String
            'The criteria expression to use to locate the required row
            str = String.Format("[{0}]={1}", datTable.Columns(0).ColumnName, val)
            'The rows which satisfy the criteria
            Dim FilteredRows() As DataRow = datTable.Select(str)
            'Only proceed if we found the row 
            Dim row As DataRow
            ' Only an exact single match is removed; zero or several matches leave the table
            ' untouched and raise no RowDeleted.
            If FilteredRows.Length() = 1 Then
                row = FilteredRows(0)
                'Mark row as deleted
                row.Delete()
                ' Button states are recomputed straight after the delete so Change and Remove
                ' reflect the reduced grid.
                ButtonEnableStatesRefresh()
                ' By calling accept changes, the delete is considered written to datasource. If I did not do this, 
                ' then a subsequent call to update the data wouldd also try to delete the row.
                datTable.AcceptChanges()
                'Raises event to be used by caller to dis / enable the delete button.
                RaiseEvent RowDeleted()
            End If

        End Sub

        ''' <summary>
        ''' Change and Remove are derived from the selection, and Print, Preview and Export from the
        ''' row count, with each button and its context-menu item always set together. It is
        ''' Overridable so a derived list can add its own rules.
        ''' </summary>
        Public Overridable Sub ButtonEnableStatesRefresh()
            ' A disabled or uninitialised control keeps whatever states its buttons already have.
            If Not (Me.Enabled AndAlso Me.Initialised) Then
                Return
            End If

            ' With multi-select, Change needs exactly one selected row while Remove needs one or
            ' more; for example, three selected rows give Change off and Remove on.
            If Me.AllowMultiSelect Then
                Select Case BslGridView.SelectedRowsCount
                    Case 0
                        Me.BtnChange.Enabled = False
                        Me.ChangeToolStripMenuItem.Enabled = False
                        Me.BtnRemove.Enabled = False
                        Me.RemoveToolStripMenuItem.Enabled = False

                    Case 1 ' Only one row highlighed
                        Me.BtnChange.Enabled = True
                        Me.ChangeToolStripMenuItem.Enabled = True
                        Me.BtnRemove.Enabled = True
                        Me.RemoveToolStripMenuItem.Enabled = True

                    Case Else ' More than one row highlighted
                        Me.BtnChange.Enabled = False
                        Me.ChangeToolStripMenuItem.Enabled = False
                        Me.BtnRemove.Enabled = True
                        Me.RemoveToolStripMenuItem.Enabled = True
                End Select
            Else
                ' In single-select mode either an exact single selection or any valid focused row
                ' enables both actions, so a focused row with nothing selected still counts.
                Dim Flag As Boolean = (BslGridView.SelectedRowsCount = 1) Or (BslGridView.FocusedRowHandle <> DevExpress.XtraGrid.GridControl.InvalidRowHandle)
                Me.BtnChange.Enabled = Flag
                Me.ChangeToolStripMenuItem.Enabled = Flag
                Me.BtnRemove.Enabled = Flag
                Me.RemoveToolStripMenuItem.Enabled = Flag
            End If

            ' Output actions only need at least one row in the view, whatever the selection.
            Dim gridHasRows As Boolean = (BslGridView.RowCount > 0)
            Me.BtnPrint.Enabled = gridHasRows
            Me.PrintToolStripMenuItem.Enabled = gridHasRows
            Me.BtnPreview.Enabled = gridHasRows
            Me.PreviewToolStripMenuItem.Enabled = gridHasRows
            Me.BtnExport.Enabled = gridHasRows
            Me.ExportToolStripMenuItem.Enabled = gridHasRows
        End Sub

        ''' <summary>
        ''' DefaultValue only guides the designer; it does not initialise mMode.
        ''' </summary>
        <System.ComponentModel.DefaultValue(IGenericListControl.ListFormModeIndex.Normal)>
        Public Property Mode() As IGenericListControl.ListFormModeIndex Implements IGenericListControl.Mode
            Get
                Return Me.mMode
            End Get
            Set(ByVal value As IGenericListControl.ListFormModeIndex)
                ' The setter only stores the mode; it refreshes nothing.
                mMode = value
            End Set
        End Property

        ''' <summary>
        ''' Hide or show a grid column which is no longer applicable eg doesn't come from same table.
        ''' </summary>
        Public Sub GridColVisibleSet(ByRef MyGridView As GridView, ByVal FieldName As String, ByVal HideColumn As Boolean, ByRef LastVisibleIndex As Integer)
            ' The ByRef LastVisibleIndex carries a column's position between a hide call and a
            ' later show call.
            If Not Me.Initialised Then
                Return
            End If

            ' An unknown field name leaves the grid and LastVisibleIndex unchanged.
            Dim col As DevExpress.XtraGrid.Columns.GridColumn = MyGridView.Columns(FieldName)
            If col IsNot Nothing Then
                With col
                    If HideColumn Then
                        ' Hiding records the old position. For example, a column at index 4 sets
                        ' LastVisibleIndex to 4 and becomes -1, and a later show puts it back at
                        ' 4. Hiding a column that is already hidden keeps the previous
                        ' LastVisibleIndex.
                        If .VisibleIndex > -1 Then
                            LastVisibleIndex = .VisibleIndex
                            .VisibleIndex = -1 'Hide
                        End If
                    ElseIf .VisibleIndex < 0 Then
                        .VisibleIndex = LastVisibleIndex 'Show - but at end
                    Else
                        'NFA Already visible, no action required
                        'Does not change visible index if already visible:
                        ' If for example UnitType has an index=7 eventhough there are 15 rows in the grid, it stays the same.
                        ' Only unhidden columns must be in consecutive order to avoid unexpected behaviour.
                    End If
                End With
            End If

        End Sub

        ''' <summary> Gets the currently selected ids from the grid, which are then deleted </summary>
        Public Function GetSelectedIds() As Integer()
            ' Nothing, not an empty array, comes back when uninitialised or on any exception, so
            ' callers must test for Nothing.
            If Not Me.Initialised Then
                Return Nothing
            End If

            Dim arList As New ArrayList
            ' The main view is taken to be a GridView.
            Dim GridView1 As GridView = Me.BslGridControl.MainView
            Try
                Dim selectedRows() As Integer = GridView1.GetSelectedRows()

                For Each rowHandle As Integer In selectedRows
                    ' The first column is converted to Integer and compared with Nothing, which
                    ' means 0, so rows whose id is 0 are skipped. A row with no data row or an id
                    ' that cannot convert throws, and the Catch then makes the whole call return
                    ' Nothing.
                    If CType(GridView1.GetDataRow(rowHandle)(0), Integer) <> Nothing Then
                        arList.Add(CType(GridView1.GetDataRow(rowHandle)(0), Integer))
                    End If
                Next rowHandle

                ' The ArrayList is copied into a typed Integer array.
                Return CType(arList.ToArray(GetType(Integer)), Integer())
            Catch
            End Try

            Return Nothing
        End Function

        Public Sub LocateById(ByVal value As Integer)
        End Sub


        ''' <summary>
        ''' Overridable hooks with no behaviour in this class.
        ''' </summary>
        Public Overridable Sub UserSettingsSave()

        End Sub

        Public Overridable Sub UserSettingsLoad()

        End Sub

        ''' <summary>
        ''' The new item is appended to the end of the context menu, and Name lets callers find it
        ''' again by key. It is not in PopUpMenuHandler's Handles list, so the caller must wire its
        ''' Click.
        ''' </summary>
        Public Function AddContextMenuItem(ByVal controlName As String, ByVal text As String) As ToolStripMenuItem
            Dim tsmi As New ToolStripMenuItem(text)
            tsmi.Name = controlName
            Me.BslContextMenuStrip.Items.Add(tsmi)
            Return tsmi
        End Function

        ''' <summary>
        ''' Appends a separator the same way, for grouping items added by AddContextMenuItem.
        ''' </summary>
        Public Function AddContextMenuSeparator(ByVal controlName As String) As ToolStripSeparator
            Dim s As New ToolStripSeparator
            s.Name = controlName
            Me.BslContextMenuStrip.Items.Add(s)
            Return s
        End Function

#Region "Print/Export"

        ''' <summary>
        ''' Prints with default arguments; overriding lets a derived list supply its own title,
        ''' fonts or orientation.
        ''' </summary>
        Public Overridable Sub PrintGrid(previewFirst As Boolean)
            BasePrintGrid(previewFirst, New BeforeGridPrintEventArguments)
        End Sub

        Public Overridable Sub BasePrintGrid(previewFirst As Boolean, e As BeforeGridPrintEventArguments)
            ' Printing is skipped in the designer as well as before initialisation.
            If Not Me.Initialised OrElse Me.DesignMode Then Exit Sub

            ' 31/1/11: Allow user to print grid if print not available?
            If Not Me.BslGridControl.IsPrintingAvailable Then
                ' When the grid's printing support is unavailable, the user is told and nothing is
                ' printed.
                MessageBoxHelper.MessageBoxShow(
                    $"Printing is not available at this time (print dll not installed).", "Print Grid",
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Criteria and user name are filled only when SysArgs exists; otherwise whatever e
            ' already holds is kept.
            If Me.SysArgs IsNot Nothing Then ' 24/7/14: Added Not nothing because of an error.
                e.Criteria = Me.SelectionCriteria()
                e.UserName = Me.SysArgs.AppUserName()
            End If

            ' Subscribers can change titles, fonts or Landscape, or set Handled to take over
            ' printing completely, which skips everything below.
            RaiseEvent BeforeGridPrint(Me, e)
            If e.Handled Then Exit Sub

            ' The arguments are kept in a field because the header and footer callbacks receive
            ' only CreateAreaEventArgs; the field stays set after printing.
            mCurrentBeforeGridPrintEventArguments = e

            Dim printingSystem As New DevExpress.XtraPrinting.PrintingSystem
            Dim printableComponentLink As New DevExpress.XtraPrinting.PrintableComponentLink(printingSystem)
            printableComponentLink.Component = Me.BslGridControl
            ' Handlers must be attached before CreateDocument, which is when the header and footer
            ' areas are built.
            AddHandler printableComponentLink.CreateReportHeaderArea, AddressOf PrintableGridComponentLink_CreateReportHeaderArea
            AddHandler printableComponentLink.CreateReportFooterArea, AddressOf PrintableGridComponentLink_CreateReportFooterArea
            ' Margins follow System.Drawing.Printing.Margins, which are in hundredths of an inch.
            Dim margins As System.Drawing.Printing.Margins = printableComponentLink.Margins
            margins.Bottom = 50
            margins.Top = 50
            margins.Left = 20
            margins.Right = 20
            printableComponentLink.Landscape = e.Landscape
            ' A4 is the default; only a registry default of Letter switches to Letter, and any
            ' other paper kind still gives A4.
            printableComponentLink.PaperKind = Printing.PaperKind.A4
            If CoreRegistry.AppReg(Me.SysArgs).DefaultPaperKind = Printing.PaperKind.Letter Then
                printableComponentLink.PaperKind = Printing.PaperKind.Letter
            End If
            ' Building the document here fires the header and footer callbacks below.
            printableComponentLink.CreateDocument()
            ' The preview form is shown non-modally with Show, so its printing system must outlive
            ' this method.
            If previewFirst Then
                Dim rf_preview As New ReportPreviewForm(Me.SysArgs, My.Resources.Printers2)
                rf_preview.ReportName = e.Title
                rf_preview.PrintingSystem = printableComponentLink.PrintingSystem
                rf_preview.Show()
            Else
                ' Without a preview, the print dialog is shown directly.
                printableComponentLink.PrintDlg()
            End If
            RemoveHandler printableComponentLink.CreateReportHeaderArea, AddressOf PrintableGridComponentLink_CreateReportHeaderArea
            RemoveHandler printableComponentLink.CreateReportFooterArea, AddressOf PrintableGridComponentLink_CreateReportFooterArea
            ' Only the direct-print path disposes the link and printing system; the preview path
            ' hands them to the open preview form.
            If Not previewFirst Then
                printableComponentLink.Dispose()
                printingSystem.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Lays out the page header top to bottom using a running offset: a centred title, a
        ''' centred subtitle, then one shared line with "Printed By" left in a 400-wide box and
        ''' "Printed On" right in a 300-wide box, then full-width criteria.
        ''' </summary>
        Private Sub PrintableGridComponentLink_CreateReportHeaderArea(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.CreateAreaEventArgs)
            If Not Me.Initialised OrElse Me.mCurrentBeforeGridPrintEventArguments Is Nothing Then
                Exit Sub
            End If

            Dim rect As New RectangleF()
            Dim topPositionForLastComponent As Single = 0.0F
            Dim itemHeight As Single = 20.0F

            Dim pageWidth As Single = e.Graph.ClientPageSize.Width
            With Me.mCurrentBeforeGridPrintEventArguments
                'print title
                If .Title <> "" Then
                    e.Graph.StringFormat =
                        New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Center)
                    e.Graph.Font = .TitleFont
                    itemHeight = e.Graph.Font.GetHeight() + 5
                    rect = CreatePrintRectangleForText(pageWidth, topPositionForLastComponent,
                                                       0, itemHeight, DockStyle.Fill)
                    e.Graph.DrawString(.Title, Color.Black, rect, DevExpress.XtraPrinting.BorderSide.None)

                    topPositionForLastComponent += itemHeight
                End If

                'print SubTitle
                If .SubTitle <> "" Then
                    e.Graph.StringFormat =
                        New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Center)
                    e.Graph.Font = .SubTitleFont
                    itemHeight = e.Graph.Font.GetHeight()
                    rect = CreatePrintRectangleForText(pageWidth, topPositionForLastComponent,
                                                       0, itemHeight, DockStyle.Fill)
                    e.Graph.DrawString(.SubTitle, Color.Black, rect, DevExpress.XtraPrinting.BorderSide.None)

                    topPositionForLastComponent += itemHeight
                End If


                'print UserName 
                itemHeight = 0 ' 2022.02.06 Reset default spacing between user summary items to 0
                ' The user name and the date are drawn at the same top offset, so neither advances
                ' the position by itself.
                If .UserName <> "" Then
                    e.Graph.StringFormat =
                        New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Near)
                    e.Graph.Font = .FooterTextFont
                    itemHeight = e.Graph.Font.GetHeight() + 2
                    rect = CreatePrintRectangleForText(pageWidth, topPositionForLastComponent,
                                                       400, itemHeight, DockStyle.Left)
                    e.Graph.DrawString("Printed By: " & .UserName, Color.Black, rect, DevExpress.XtraPrinting.BorderSide.None)
                End If

                ' print Printed On date
                If .ShowDateTimePrinted Then

                    e.Graph.StringFormat =
                        New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Far)
                    e.Graph.Font = .FooterTextFont
                    itemHeight = e.Graph.Font.GetHeight() + 2
                    rect = CreatePrintRectangleForText(pageWidth, topPositionForLastComponent,
                                                       300, itemHeight, DockStyle.Right)
                    ' The date uses the caller's DatePrintedFormat.
                    e.Graph.DrawString("Printed On " & .DatePrinted.ToString(.DatePrintedFormat), Color.Black, rect, DevExpress.XtraPrinting.BorderSide.None)
                End If

                ' Advances past the shared user/date line only once: itemHeight holds the height
                ' of whichever of the two was drawn last, or 0 when neither was printed. For
                ' example, a font height of 12 adds 14.
                topPositionForLastComponent += itemHeight 'a little space

                'print criteria
                If .Criteria <> "" Then
                    ' Criteria are drawn full width below the user/date line.
                    e.Graph.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Near)
                    e.Graph.Font = .CriteriaFont
                    itemHeight = e.Graph.Font.GetHeight() + 2
                    rect = CreatePrintRectangleForText(pageWidth, topPositionForLastComponent, 0, itemHeight, DockStyle.Fill)
                    e.Graph.DrawString("Criteria: " & .Criteria, Color.Black, rect, DevExpress.XtraPrinting.BorderSide.None)
                    topPositionForLastComponent += itemHeight
                End If
            End With
        End Sub

        ''' <summary>
        ''' Builds a one-line text box at the given top. Left starts at x 0 with the given width,
        ''' Right ends at the page edge (pageWidth 750 and width 300 give x 450), and Fill or any
        ''' other dock spans the full page and ignores width.
        ''' </summary>
        Private Function CreatePrintRectangleForText(ByVal pageWidth As Single, ByVal top As Single,
              ByVal width As Single, ByVal height As Single, ByVal dock As DockStyle) As RectangleF
            Select Case dock
                Case DockStyle.Left
                    Return New RectangleF(
                        0, top, width, height)
                Case DockStyle.Right
                    Return New RectangleF(
                        pageWidth - width, top, width, height)
                Case DockStyle.Fill
                    Return New RectangleF(
                        0, top, pageWidth, height)
                Case Else
                    Return New RectangleF(
                        0, top, pageWidth, height)
            End Select
        End Function

        ''' <summary>
        ''' The footer holds only the centred FooterText, and nothing is drawn when it is empty. The
        ''' same FooterTextFont is also used for the header's user and date lines.
        ''' </summary>
        Private Sub PrintableGridComponentLink_CreateReportFooterArea(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.CreateAreaEventArgs)

            If Not Me.Initialised OrElse Me.mCurrentBeforeGridPrintEventArguments Is Nothing Then
                Exit Sub
            End If
            Dim topPositionForLastComponent As Single = 0.0F
            Dim itemHeight As Single = 20.0F
            Dim pageWidth As Single = e.Graph.ClientPageSize.Width
            With Me.mCurrentBeforeGridPrintEventArguments
                If .FooterText <> "" Then
                    e.Graph.StringFormat =
                        New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Center)
                    e.Graph.Font = .FooterTextFont
                    itemHeight = e.Graph.Font.GetHeight()
                    Dim rect As RectangleF = CreatePrintRectangleForText(pageWidth, topPositionForLastComponent, 0, itemHeight, DockStyle.Fill)
                    e.Graph.DrawString(.FooterText, Color.Black, rect, DevExpress.XtraPrinting.BorderSide.None)
                    topPositionForLastComponent += itemHeight
                End If
            End With

        End Sub
#End Region

#Region "PopUp Menu"

        ''' <summary>
        ''' The getter returns only the stored flag, while the setter also attaches or detaches the
        ''' context menu. DefaultValue does not set the field, so the two agree only once the setter
        ''' has run.
        ''' </summary>
        <System.ComponentModel.DefaultValue(True)>
        Public Property PopUpMenuEnabled() As Boolean
            Get
                Return mbPopUpMenuEnabled
            End Get
            Set(ByVal value As Boolean)
                With Me.BslGridControl
                    If value Then
                        .ContextMenuStrip = Me.BslContextMenuStrip
                    Else
                        .ContextMenuStrip = Nothing
                    End If
                End With
                mbPopUpMenuEnabled = value
            End Set
        End Property

        ''' <summary>
        ''' Dispatch is by the item's displayed Text, including the &amp; mnemonic, so changing a
        ''' menu caption silently stops its action. Any exception is shown to the user rather than
        ''' propagated.
        ''' </summary>
        Private Sub PopUpMenuHandler(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles AddToolStripMenuItem.Click, ChangeToolStripMenuItem.Click, RemoveToolStripMenuItem.Click,
                    PrintToolStripMenuItem.Click, PreviewToolStripMenuItem.Click, ExportAsCSVToolStripMenuItem.Click
            If Not Me.Initialised Then
                Exit Sub
            End If

            Try
                Dim tsm As String = CType(sender, ToolStripItem).Text
                Select Case tsm
                    Case "&Add" : RecordNew()
                    Case "&Change" : RecordChange()
                    Case "&Remove" : RecordDelete()
                    Case "&Print" : PrintGrid(previewFirst:=False)
                    Case "Pre&view" : PrintGrid(previewFirst:=True)
                    Case "&Comma Separated Values (.CSV)" ' This has trouble with non vanilla ASCII chars.NB see 'My.Resources.Constants.Symbol_Copyright'
                        ' CSV export goes through the same DevGridExport as the Export button.
                        DevGridExport()
                End Select
            Catch ex As Exception
                ShowErrMsg(ex.ToString)
            End Try
        End Sub

        ''' <summary>
        ''' Errors during reactivation are shown to the user instead of propagating.
        ''' </summary>
        Private Sub TsmReactivateDeletedItem_Click(sender As Object, e As EventArgs) Handles TsmReactivateDeletedItem.Click
            Try
                ReactivateDeletedItem()
            Catch ex As Exception
                ShowErrMsg(ex.ToString)
            End Try
        End Sub

        ''' <summary>
        ''' The focused row's first column is used as the id, and its table name picks the data
        ''' object that reactivates it. Nothing happens when no row is focused.
        ''' </summary>
        Private Sub ReactivateDeletedItem()
            Dim row As DataRow = GetFocusedViewsDataRow()
            If row Is Nothing Then
                Exit Sub
            End If
            Dim id As Object = row.Item(0)
            Dim tableName As String = GetDataRowTableName(row)
            DataObject.FetchListDataObjectByTableName(tableName).ReactivateDeletedRecord(id)
        End Sub

        ''' <summary>
        ''' Subscribers to GridContextMenuPopup run first, and the overridable ContextMenuOpening
        ''' then runs and can overwrite their changes to Remove and Reactivate.
        ''' </summary>
        Private Sub ContextMenu1_Popup(sender As Object, e As EventArgs) Handles BslContextMenuStrip.Opening
            If Not Me.Initialised Then
                Exit Sub
            End If
            RaiseEvent GridContextMenuPopup(sender, e)
            ContextMenuOpening(sender, e)
        End Sub

        ''' <summary>
        ''' Deleted-row handling applies only when _UsesDeletedDate is set. A deleted row shows
        ''' Reactivate, limited to super admins when the data object reports it as protected. A live
        ''' row hides Reactivate and lets Remove follow AllowRemove. Errors are shown rather than
        ''' thrown.
        ''' </summary>
        Public Overridable Sub ContextMenuOpening(sender As Object, e As EventArgs)
            Try
                Dim currentRowHandle As Integer = Me.BslGridView.FocusedRowHandle
                If _UsesDeletedDate Then
                    If IsDeletedRow(currentRowHandle) Then
                        Dim row As DataRow = Me.BslGridView.GetDataRow(currentRowHandle)
                        If row Is Nothing Then
                            Me.RemoveToolStripMenuItem.Enabled = False
                            Me.TsmReactivateDeletedItem.Visible = False ' 05 Sep 2009
                        End If
                        Dim id As Object = row.Item(0)
                        Dim msg As String = ""
                        ' For a protected record only a super admin sees Reactivate; any other
                        ' deleted record shows it to everyone.
                        If DataObjectIsProtected(Me.DataObject, id, msg) Then
                            Me.TsmReactivateDeletedItem.Visible = Me.DataObject.SysArgs.IsSuperAdminUser
                        Else
                            Me.TsmReactivateDeletedItem.Visible = True
                        End If
                    Else
                        Me.RemoveToolStripMenuItem.Enabled = Me.AllowRemove
                        Me.TsmReactivateDeletedItem.Visible = False
                    End If
                End If

                ' Lists without UI action items stop here.
                If Me.UiActionToolStripMenuItems Is Nothing Then Exit Sub
                ' Any valid focused row counts as the single row, whatever the selection count.
                Dim singleRowSelected As Boolean = (currentRowHandle <> DevExpress.XtraGrid.GridControl.InvalidRowHandle)
                For Each tsm As ToolStripMenuItem In UiActionToolStripMenuItems
                    ' Each item's Tag must hold a UIAction; another tag makes the cast fail, and
                    ' the error is shown. Any and None leave Enabled as it was.
                    Select Case CType(tsm.Tag, UIAction).SelectMode
                        Case UIAction.SelectModeIndex.SingleRow
                            tsm.Enabled = singleRowSelected
                        Case UIAction.SelectModeIndex.Any
                        Case UIAction.SelectModeIndex.None
                    End Select
                Next tsm
            Catch ex As Exception
                ShowErrMsg(ex.ToString)
            End Try
        End Sub

        ''' <summary>
        ''' Maps only to Always or Never for layout items.
        ''' </summary>
        Public Function BooleanToLayoutVisibility(ByVal value As Boolean) As LayoutVisibility
            If value Then
                Return LayoutVisibility.Always
            Else
                Return LayoutVisibility.Never
            End If
        End Function

#End Region

#Region " Button Clicks  "
        ''' <summary>
        ''' The toolbar buttons call the same methods as the menu items but without a Try block, so
        ''' exceptions from these clicks propagate.
        ''' </summary>
        Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
            If Not Me.Initialised Then
                Exit Sub
            End If
            RecordNew()
        End Sub

        Private Sub BtnChange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnChange.Click
            If Not Me.Initialised Then
                Exit Sub
            End If
            RecordChange()
        End Sub
        Private Sub BtnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnRemove.Click
            If Not Me.Initialised Then
                Exit Sub
            End If
            RecordDelete()
        End Sub
        Private Sub BtnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnPrint.Click
            If Not Me.Initialised Then
                Exit Sub
            End If
            PrintGrid(previewFirst:=False)
        End Sub
        Private Sub BtnPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnPreview.Click
            If Not Me.Initialised Then
                Exit Sub
            End If
            PrintGrid(previewFirst:=True)
        End Sub
        Private Sub BtnExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnExport.Click
            If Not Me.Initialised Then
                Exit Sub
            End If
            DevGridExport()
        End Sub

#End Region

#Region " General Grid Events etc"

        ''' <summary>
        ''' The data object loads the detail data for the parent row before subscribers are
        ''' notified. With no data object the event is not raised at all, and errors are reported
        ''' with the handler's method name.
        ''' </summary>
        Private Sub BslGridView_MasterRowExpanding(sender As Object, e As DevExpress.XtraGrid.Views.Grid.MasterRowCanExpandEventArgs) _
            Handles BslGridView.MasterRowExpanding
            If Not Me.Initialised Then
                Exit Sub
            End If
            Try
                If Me.DataObject Is Nothing Then Exit Sub
                Dim grdView As GridView = CType(sender, GridView)
                Dim Row As DataRow = grdView.GetDataRow(e.RowHandle)
                DataObject.FetchListMasterRowExpanding(Row)
                RaiseEvent MasterRowExpanding(sender, e)

            Catch ex As Exception
                ShowErrMsg(System.Reflection.MethodBase.GetCurrentMethod.Name, ex.ToString)

            End Try
        End Sub


        ''' <summary>
        ''' Cell drawing is left wholly to subscribers.
        ''' </summary>
        Private Sub BslGridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) _
            Handles BslGridView.CustomDrawCell
            If Not Me.Initialised Then
                Exit Sub
            End If
            RaiseEvent CustomDrawCell(sender, e)
        End Sub

#Region "RowDeleted"

#End Region

        ''' <summary>
        ''' In an editable grid, editing needs both the activate-edit menu item checked and
        ''' AllowChange. Otherwise the editor is cancelled and GridShowingEditor is not raised; a
        ''' non-editable grid puts no limit here.
        ''' </summary>
        Private Sub BslGridView_ShowingEditor(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles BslGridView.ShowingEditor
            If Not Me.Initialised Then
                Exit Sub
            End If
            If Me.GridEditable AndAlso (Not Me.ActivateGridEditToolStripMenuItem.Checked Or
                Not Me.AllowChange) Then
                e.Cancel = True
                Exit Sub
            End If
            RaiseEvent GridShowingEditor(sender, e)
        End Sub

        ''' <summary>
        ''' A row counts as deleted when its deleted-date column differs from EmptyDateValue.
        ''' Handles with no data row, such as group rows, count as not deleted.
        ''' </summary>
        Public Function IsDeletedRow(rowHandle As Integer) As Boolean
            If Not Me._UsesDeletedDate Then
                Return False
            End If

            Dim row As DataRow = Me.BslGridView.GetDataRow(rowHandle)
            If row Is Nothing Then
                Return False
            End If

            Return CType(row.Item(Me._DeletedDateColumnName), Date) <> Interfaces.Constants.EmptyDateValue
        End Function


        ''' <summary>
        ''' The deleted font is applied before RowStyle is raised, so subscribers can still override
        ''' it.
        ''' </summary>
        Private Sub BslGridView_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles BslGridView.RowStyle
            If Not Me.Initialised Then
                Exit Sub
            End If
            If Me.IsDeletedRow(e.RowHandle) Then
                e.Appearance.Font = Me._IsDeletedFont
            End If

            RaiseEvent RowStyle(sender, e)
        End Sub

        ''' <summary>
        ''' Cell styling is passed on to subscribers unchanged.
        ''' </summary>
        Private Sub BslGridView_RowCellStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles BslGridView.RowCellStyle
            If Not Me.Initialised Then
                Exit Sub
            End If
            RaiseEvent RowCellStyle(sender, e)
        End Sub

        ''' <summary>
        ''' Row validation is delegated entirely to GridViewValidateRow subscribers.
        ''' </summary>
        Private Sub BslGridView_ValidateRow(sender As Object, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs) Handles BslGridView.ValidateRow
            If Not Me.Initialised Then
                Exit Sub
            End If
            RaiseEvent GridViewValidateRow(sender, e)
        End Sub

#End Region


    End Class

End Namespace
