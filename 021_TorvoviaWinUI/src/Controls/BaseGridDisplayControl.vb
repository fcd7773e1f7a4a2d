' Hosts a pluggable grid display inside a user control and exposes the control's bar manager,
' filter container and grid panel through IHostGridViewControls. InitDisplay hands this control to
' the display's Init, so the display can populate those containers. The toolbar buttons route to
' printing, preview, export and the field chooser. Printing checks the runtime type of the
' display's grid control and feeds it to a DevExpress printable link, while export and the field
' chooser are delegated to the display. InitDisplay must run before SysArgs is assigned, and
' SysArgs must be set before export or field-chooser errors can be reported.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPivotGrid
Imports Torvovia.WinUI.Helpers
Imports Torvovia.Core
Imports DevExpress.XtraGrid
Imports DevExpress.XtraBars


Namespace Controls

    <System.ComponentModel.ToolboxItem(False)> _
    Public Class BaseGridDisplayControl
        Inherits DevExpress.XtraEditors.XtraUserControl
        Implements IHostGridViewControls


        ''' <summary>
        ''' Supplied by InitDisplay. It stays Nothing after the parameterless constructor until
        ''' InitDisplay is called.
        ''' </summary>
        Private mGridDisplay As IDisplayGrid
        Private mSysArgs As Torvovia.Interfaces.ISystemArguments

        Public Property SysArgs() As Torvovia.Interfaces.ISystemArguments
            Get
                Return mSysArgs
            End Get
            Set(ByVal value As Torvovia.Interfaces.ISystemArguments)
                mSysArgs = value
                ' Passes the same arguments object on to the display. This dereferences
                ' mGridDisplay, so assigning SysArgs before InitDisplay throws.
                mGridDisplay.SysArgs = value
            End Set
        End Property

        ''' <summary>
        ''' Designer constructor that attaches no display. The caller must follow it with
        ''' InitDisplay before using SysArgs, printing or export.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()
        End Sub

        Sub New(ByVal gridDisplay As IDisplayGrid)
            MyBase.New()
            'This call is required by the Windows Form Designer.
            InitializeComponent()
            InitDisplay(gridDisplay)
        End Sub
        ''' <summary>
        ''' The caption is copied before Init runs, so the display already sees its title on the
        ''' panel when it starts populating this host.
        ''' </summary>
        Public Sub InitDisplay(ByVal gridDisplay As IDisplayGrid)
            mGridDisplay = gridDisplay
            Me.GridTitleName = gridDisplay.TitleName
            mGridDisplay.Init(Me)
        End Sub

        Private Sub bbiPrint_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPrint.ItemClick
            PrintGrid(False)
        End Sub

        Public Property GridTitleName() As String Implements IHostGridViewControls.GridTitleName
            Get
                Return Me.GridContainerPanel.Text
            End Get
            Set(ByVal value As String)
                Me.GridContainerPanel.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Chooses the printable overload by the control's runtime type: pivot grids first, then
        ''' standard XtraGrid controls. Any other control, including Nothing, only produces an
        ''' information message.
        ''' </summary>
        Public Sub PrintGrid(ByVal showPreview As Boolean)
            Dim ctl As Control
            ctl = mGridDisplay.GridControl
            If TypeOf ctl Is PivotGridControl Then
                Dim pivt As PivotGridControl
                pivt = TryCast(ctl, PivotGridControl)
                If pivt IsNot Nothing Then PrintGrid(pivt, showPreview)
            ElseIf TypeOf ctl Is DevExpress.XtraGrid.GridControl Then
                Dim grd As DevExpress.XtraGrid.GridControl
                grd = TryCast(ctl, DevExpress.XtraGrid.GridControl)
                If grd IsNot Nothing Then PrintGrid(grd, showPreview)
            Else
                Dim msg As String = "Sorry, don't know what sort of grid this is"
                MessageBoxHelper.MessageBoxShowInfo(msg, "Unable to print Unknown Grid")
            End If
        End Sub
        ''' <summary>
        ''' Both grid kinds are passed in as IPrintable and used as the link's component. The Using
        ''' block disposes the link and its printing system once the dialog closes. Any failure is
        ''' reported in an error dialog instead of being thrown.
        ''' </summary>
        Private Sub PrintGrid(ByVal gridToPrint As IPrintable, ByVal showPreview As Boolean)
            Try
                Using ps As PrintingSystem = New PrintingSystem(), printableComponentLink1 As PrintableComponentLink = New PrintableComponentLink(ps)
                    printableComponentLink1.Component = CType(gridToPrint, IBasePrintable)

                    printableComponentLink1.Landscape = True
                    printableComponentLink1.PaperKind = System.Drawing.Printing.PaperKind.A4
                    ' The default stays A4 and switches to Letter only when the registry default
                    ' is exactly Letter. For example, a Legal default still prints on A4.
                    If CoreRegistry.AppReg(mSysArgs).DefaultPaperKind = System.Drawing.Printing.PaperKind.Letter Then printableComponentLink1.PaperKind = System.Drawing.Printing.PaperKind.Letter
                    ' The document must be built before either dialog can show pages.
                    printableComponentLink1.CreateDocument()

                    If showPreview Then
                        printableComponentLink1.ShowPreviewDialog()
                    Else
                        printableComponentLink1.PrintDlg()
                    End If
                End Using
            Catch ex As Exception
                ErrorHandlerForm.ShowErrorDialog("Error Printing Chart", ex.Message)
            End Try
        End Sub


        Private Sub bbiPreview_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiPreview.ItemClick
            PrintGrid(True)
        End Sub

        Private Sub bbiExport_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bbiExport.ItemClick
            ExportGrid()
        End Sub

        ''' <summary>
        ''' Export format and destination are left entirely to the display. Errors go through
        ''' mSysArgs, which must already be set.
        ''' </summary>
        Public Sub ExportGrid()
            Try
                mGridDisplay.ExportToFile()
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End Sub

        Public ReadOnly Property BarManager() As DevExpress.XtraBars.BarManager Implements IHostGridViewControls.BarManager
            Get
                Return Me.BarManager1
            End Get
        End Property
        Public ReadOnly Property FilterContainer() As System.Windows.Forms.Control Implements IHostGridViewControls.FilterContainer
            Get
                Return Me.NavBarGroupControlContainer1
            End Get
        End Property
        Public ReadOnly Property GridContainer() As System.Windows.Forms.Control Implements IHostGridViewControls.GridContainer
            Get
                Return Me.GridContainerPanel
            End Get
        End Property
        Public Property ShowNavBar() As Boolean
            Get
                Return Me.NavBarControl1.Visible
            End Get
            Set(ByVal value As Boolean)
                ' The splitter is hidden along with the nav bar, so no orphan splitter remains
                ' beside the grid.
                Me.NavBarControl1.Visible = value
                SplitterControl1.Visible = value
            End Set
        End Property
        Public Property ShowTitle() As Boolean Implements IHostGridViewControls.ShowTitle
            Get
                Return Me.GridContainerPanel.ShowCaption
            End Get
            Set(ByVal value As Boolean)
                Me.GridContainerPanel.ShowCaption = value
            End Set
        End Property

        ''' <summary>
        ''' Wrapped like export, so any failure inside the display's field chooser is reported
        ''' through SysArgs rather than escaping the click handler.
        ''' </summary>
        Private Sub BbiFieldChooser_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiFieldChooser.ItemClick
            Try
                mGridDisplay.ShowFieldChooser()
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End Sub
    End Class

End Namespace
