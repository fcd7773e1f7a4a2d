' Declares the list control's grid, buttons, popup menus and menu items as WithEvents fields, and
' reacts when the export popup menu opens by passing that menu to WalkObject. An exception raised
' during that call is caught and handed to MessageBoxShowErr together with this control, rather
' than propagating out of the Popup event.
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports Torvovia.Core

Partial Public Class BaseDapperListControl
    Inherits Torvovia.WinUI.RsBaseControl
    Implements IFormListHelper

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to whatever instance the field currently holds, so
    ''' assigning a new instance moves those handlers to it and setting the field to Nothing
    ''' detaches them.
    ''' </summary>
    Protected Friend WithEvents riDateEditNoNull As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    ''' <summary>
    ''' Protected Friend fields can be reached from derived controls and from code in the same
    ''' assembly, while plain Protected fields such as ToolTipController1 can be reached only from
    ''' derived controls.
    ''' </summary>
    Protected Friend WithEvents btnExport As DropDownButton
    Protected Friend WithEvents btnEdit As SimpleButton
    Protected WithEvents ToolTipController1 As ToolTipController
    Protected Friend WithEvents btnPrint As SimpleButton
    Protected Friend WithEvents btnPreview As SimpleButton
    Protected Friend WithEvents btnDelete As SimpleButton
    Protected WithEvents BaseListGridPopupMenu As DevExpress.XtraBars.PopupMenu
    Protected WithEvents AddRecordMenuItem As DevExpress.XtraBars.BarButtonItem
    Protected WithEvents EditRecordMenuItem As DevExpress.XtraBars.BarButtonItem
    Protected WithEvents DeleteRecordMenuItem As DevExpress.XtraBars.BarButtonItem
    Protected WithEvents barCheckItemHideDeleted As DevExpress.XtraBars.BarCheckItem
    Protected WithEvents barButtonItemReactivateDeleted As DevExpress.XtraBars.BarButtonItem
    Protected WithEvents PrintGridMenuItem As DevExpress.XtraBars.BarButtonItem
    Protected WithEvents PrintPreviewGridMenuItem As DevExpress.XtraBars.BarButtonItem
    Protected WithEvents ExportGridMenuItem As DevExpress.XtraBars.BarButtonItem
    Protected WithEvents RefreshDataMenuItem As DevExpress.XtraBars.BarButtonItem
    Protected WithEvents ResetLayoutMenuItem As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents loadingGroup As DevExpress.XtraEditors.GroupControl
    Protected Friend WithEvents btnCancelThreadedLoad As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents GroupControlPrintOrExport As DevExpress.XtraEditors.GroupControl
    Protected Friend WithEvents btnRefresh As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' PopupMenuExport is the only field handled here; its Popup event is raised on every opening
    ''' of the menu, so the handler runs each time rather than once.
    ''' </summary>
    Protected WithEvents PopupMenuExport As DevExpress.XtraBars.PopupMenu
    Protected WithEvents btnAdd As DevExpress.XtraEditors.SimpleButton
    Public WithEvents GroupControlMaintainButtons As GroupControl
    Public WithEvents GroupControlBottom As GroupControl
    Public WithEvents pbLoadingImage As System.Windows.Forms.PictureBox
    Protected Friend WithEvents gridList As DevExpress.XtraGrid.GridControl

    Private Sub PopupMenuExport_Popup(sender As Object, e As EventArgs) Handles PopupMenuExport.Popup
        Try
            ' The sender is always PopupMenuExport, because no other menu's Popup event is bound
            ' to this handler.
            WalkObject(sender)

        Catch ex As Exception
            ' Passing Me gives MessageBoxShowErr this control alongside the exception.
            MessageBoxShowErr(ex, Me)
        End Try

    End Sub

End Class
