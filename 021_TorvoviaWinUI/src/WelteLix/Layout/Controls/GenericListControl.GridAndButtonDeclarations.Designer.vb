Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Designer
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports Torvovia.Reporting
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.WelteLix
Imports Torvovia.WinUI.WelteLix.Layout

Namespace WelteLix.Layout.Controls
Partial Class GenericListControl
    Inherits GenericBaseUserControl

    Protected WithEvents BslGridControl As DevExpress.XtraGrid.GridControl
    Protected WithEvents BslGridView As DevExpress.XtraGrid.Views.Grid.GridView

    Protected WithEvents btnAdd As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnExport As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnPreview As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnRemove As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnChange As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents BtnPrint As DevExpress.XtraEditors.SimpleButton

    Protected WithEvents BslContextMenuStrip As System.Windows.Forms.ContextMenuStrip

    Protected Friend WithEvents BtnRefresh As DevExpress.XtraEditors.SimpleButton
    Protected WithEvents ChkHideDeleted As DevExpress.XtraEditors.CheckEdit
End Class
End Namespace
