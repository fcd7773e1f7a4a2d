Namespace WelteLix.Layout.Controls

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class GenericListControl
        Inherits GenericBaseUserControl
        Implements IGenericListControl

        'UserControl overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ChangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents RemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents PreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ExportAsCSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ExpandOrCollapseToolStripSeparator As System.Windows.Forms.ToolStripSeparator
        Friend WithEvents ExpandAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents CollapseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents TsmReactivateDeletedItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents ActivateGridEditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents LcMain As DevExpress.XtraLayout.LayoutControl
        Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
        Friend WithEvents LciChkHideDeleted As DevExpress.XtraLayout.LayoutControlItem
        Friend WithEvents LcgEditButtons As DevExpress.XtraLayout.LayoutControlGroup
        Friend WithEvents LciBtnAdd As DevExpress.XtraLayout.LayoutControlItem
        Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
        Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
        Friend WithEvents LcgDeleted As DevExpress.XtraLayout.LayoutControlGroup
        Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
        Friend WithEvents LcgOutputTo As DevExpress.XtraLayout.LayoutControlGroup
        Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
        Friend WithEvents LayoutControlItem6 As DevExpress.XtraLayout.LayoutControlItem
        Friend WithEvents LayoutControlItem7 As DevExpress.XtraLayout.LayoutControlItem
        Friend WithEvents LayoutControlItem8 As DevExpress.XtraLayout.LayoutControlItem
        Friend WithEvents LayoutControlItem9 As DevExpress.XtraLayout.LayoutControlItem
        Friend WithEvents LcgFilters As DevExpress.XtraLayout.LayoutControlGroup
        Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
        Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
        Friend WithEvents LcgBottom As DevExpress.XtraLayout.LayoutControlGroup
        Friend WithEvents LcgLeft As DevExpress.XtraLayout.LayoutControlGroup
        Friend WithEvents LcgTop As DevExpress.XtraLayout.LayoutControlGroup
        Friend WithEvents LcgMiddle As DevExpress.XtraLayout.LayoutControlGroup

        Public Event FocusedRowChanged As FocusedRowChangedEventHandler
        Public Event TopRowChanged As TopRowChangedEventHandler
        Public Event LeftCoordChanged As LeftCoordChangedEventHandler
        Public Event RecordDoubleClicked As IGenericListControl.RecordDoubleClickedEventHandler Implements IGenericListControl.RecordDoubleClicked
        Public Event ReadOnlyWasSet As ReadOnlyWasSetEventHandler
        Public Event GridContextMenuPopup As GridContextMenuPopupEventHandler
        Public Event RowCellStyle As RowCellStyleEventHandler
        Public Event ViewRegistered As ViewRegisteredEventHandler
        Public Event MasterRowExpanding As MasterRowExpandingEventHandler
        Public Event CustomDrawCell As CustomDrawCellEventHandler
        Public Event GridShowingEditor As GridShowingEditorEventHandler

        Private _VisualAsm As System.Reflection.Assembly
        Private _DataObject As Torvovia.Interfaces.WelteLix.IRGDataObject
        Private _GridEditable As Boolean

        Public Event GridEditableChanged As GridEditableChangedEventHandler
        Public Event CellValueChanged As CellValueChangedEventHandler

        Private mbAllowRefresh As Boolean
        Private _SelectMessageId As Long
        Public SysArgs As Torvovia.Interfaces.ISystemArguments
        Public Initialised As Boolean
        Private UiActionToolStripMenuItems As List(Of System.Windows.Forms.ToolStripMenuItem)
        Private _AllowMultiSelect As Boolean

        Public Event RowDeleted As RowDeletedEventHandler

        Public Event BeforeGridPrint As BeforeGridPrintEventHandler

        Private mCurrentBeforeGridPrintEventArguments As BeforeGridPrintEventArguments
        Private _UsesDeletedDate As Boolean
        Private _DeletedDateColumnName As String
        Private _IsDeletedFont As System.Drawing.Font

        Public Event RowStyle As RowStyleEventHandler
        Public Event GridViewValidateRow As GridViewValidateRowEventHandler
        Public Event GridViewRowUpdated As GridViewRowUpdatedEventHandler

        Private OTDs As List(Of ObjectTypeData)

        Public Event ControlsAdded As ControlsAddedEventHandler
        Public Event OKClicked As OKClickedEventHandler

        Private _MasterDetailEnabled As Boolean
        Private _RestoreTemporaryLayoutEnabled As Boolean
        Private TemporaryGridLayout As System.IO.Stream
        Public GridLoading As Boolean
    End Class

End Namespace
