Imports Torvovia.Core.LinqExtensions
Imports System.ComponentModel
Imports DevExpress.XtraLayout.Customization
Imports DevExpress.XtraLayout
Imports DevExpress.XtraPrinting
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports Torvovia.Interfaces

Partial Public Class BaseDapperListControl
    Inherits RsBaseControl

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The filter controls are Protected Friend so derived list controls can adjust them.
    ''' </summary>
    Protected Friend WithEvents GroupControlFilters As DevExpress.XtraEditors.GroupControl
    Protected Friend WithEvents TxMaxRecordCount As DevExpress.XtraEditors.TextEdit
    Protected Friend WithEvents LblMaxRecords As DevExpress.XtraEditors.LabelControl
    Protected Friend WithEvents PnlDeletedAndMaxRecCount As DevExpress.XtraEditors.PanelControl
    Protected Friend WithEvents CheckEditHideDeleted As DevExpress.XtraEditors.CheckEdit
#End Region

#Region " Public Events "

    ''' <summary>
    ''' RaiseEvent on any of these does nothing when the host screen has attached no handler.
    ''' </summary>
    Public Event RecordChanged As RecordChangedEventHandler
    Public Event RecordClicked As RecordClickedEventHandler
    Public Event RecordDoubleClicked As RecordDoubleClickedEventHandler
    Public Event DeleteRecord As DeleteRecordEventHandler
    Public Event BeforeGridPrint As BeforeGridPrintEventHandler
    Public Event AfterRefreshData As AfterRefreshDataEventHandler
    Public Event InitNewRow As InitNewRowEventHandler
    Public Event ShowPopupMenu As ShowPopupMenuEventHandler
    Public Event CustomDrawCell As CustomDrawCellEventHandler
    Public Event CustomColumnDisplayText As CustomColumnDisplayTextEventHandler

    ''' <summary>
    ''' Allows the target cell to be forced unchanged by the enclosing form.
    ''' </summary>
    Public Event HandleCellValueChanged As HandleCellValueChangedEventHandler

#End Region

    ''' <summary>
    ''' Reassigning this WithEvents view moves every Handles-bound handler to the new view. Derived
    ''' controls can reach it because it is Protected Friend.
    ''' </summary>
    Protected Friend WithEvents gvList As DevExpress.XtraGrid.Views.Grid.GridView
    ''' <summary>
    ''' This device allows the screen designer to specify a unique addin for each list control.
    ''' </summary>
    Protected Friend WithEvents objObjectEvents As IObjectEvents
#Region " Declarations "


    ''' <summary>
    ''' Switches often have state flags that are set temporarily to avoid event recursion
    ''' Coming from VB6 my habit has been to name it "processing". That appropriate for a sub
    ''' or function which should not be called again while it's still running. But a property
    ''' used as a switch makes a bad example. "Changing" would still work but perhasps "Notify"
    ''' is even better.
    ''' </summary>
    <Browsable(False)>
    Public Property ObjectChangedEventProcessing As Boolean

#End Region

End Class
