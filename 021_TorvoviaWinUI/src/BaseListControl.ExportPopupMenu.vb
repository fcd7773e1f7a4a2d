' Holds the list control's form fields and handles the opening of the export drop-down menu. Each
' field is declared WithEvents, so Handles clauses in any part of this partial class can attach to
' its events. The one handler here reacts to PopupMenuExport.Popup by passing the menu that raised
' the event to WalkObject. Any exception from that call is reported through MessageBoxShowErr
' rather than left to escape the event.
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base

Partial Class BaseListControl
    Inherits RsBaseControl
    Implements IToolTipControlClient, System.ComponentModel.ISupportInitialize
    Implements IFormListHelper

    ''' <summary>
    ''' WithEvents is what lets the Popup handler below attach through its Handles clause; assigning
    ''' another menu to this field moves that handler onto the new menu and detaches it from the old
    ''' one.
    ''' </summary>
    Protected WithEvents PopupMenuExport As DevExpress.XtraBars.PopupMenu

    Private Sub PopupMenuExport_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles PopupMenuExport.Popup
        Try
            ' The sender is passed on rather than the field, so the call works on whichever menu
            ' actually raised Popup.
            WalkObject(sender)
        Catch ex As Exception
            ' Catching here stops an error from escaping the UI event into the message loop; this
            ' control is passed along with the exception so the error is reported for it.
            MessageBoxShowErr(ex, Me)
        End Try
    End Sub

    Protected Friend WithEvents riDateEditNoNull As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Protected Friend WithEvents btnExport As DevExpress.XtraEditors.DropDownButton
    Protected Friend WithEvents btnEdit As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Protected Friend WithEvents btnPrint As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents btnPreview As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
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
    Protected WithEvents GroupControlFilters As DevExpress.XtraEditors.GroupControl
    Protected WithEvents CheckEditHideDeleted As DevExpress.XtraEditors.CheckEdit
    Protected Friend WithEvents loadingGroup As DevExpress.XtraEditors.GroupControl
    Protected Friend WithEvents btnCancelThreadedLoad As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents GroupControlPrintOrExport As DevExpress.XtraEditors.GroupControl
    Protected Friend WithEvents btnRefresh As DevExpress.XtraEditors.SimpleButton
    Protected Friend WithEvents gridList As DevExpress.XtraGrid.GridControl
    Protected WithEvents gvList As DevExpress.XtraGrid.Views.Grid.GridView
    Protected Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem

End Class
