' Hosts the DevExpress end-user report designer for one XtraReport and plugs custom save and load
' command handlers into it. The report arrives with its handlers in one of two ways: the caller
' passes them in, or the constructor builds a SaveCommandHandler and a LoadCommandHandler from a
' LayoutRegistry record and loads that record's XML layout into the report. OpenForm must then be
' called; it registers the load handler on the designer, opens the report and shows the form. Each
' time a design panel loads, the save handler gets that panel, the load handler gets the designer,
' and the save handler is attached to the panel. Closing saves the designer layout, then drops the
' held references.
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraReports.UI
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports DevExpress.XtraBars

Partial Public Class ReportDesigner
    Inherits Torvovia.WinUI.BaseForms.BaseForm

    ''' <summary>
    ''' These are designer-generated ribbon, dock-panel and button components; btnImportReport and
    ''' btnExportReport are the ones given click handlers below through WithEvents.
    ''' </summary>
    Friend WithEvents XrDesignRibbonPageGroup1 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup2 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup3 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup4 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup5 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup6 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup7 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents XrDesignRibbonPageGroup8 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents RibbonPage4 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPage
    Friend WithEvents PrintPreviewRibbonPageGroup1 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup2 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup3 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup4 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup5 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup6 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup7 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup8 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents RibbonPage3 As DevExpress.XtraReports.UserDesigner.XRHtmlRibbonPage
    Friend WithEvents XrDesignRibbonPageGroup9 As DevExpress.XtraReports.UserDesigner.XRDesignRibbonPageGroup
    Friend WithEvents RibbonStatusBar1 As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents XrDesignDockManager1 As DevExpress.XtraReports.UserDesigner.XRDesignDockManager
    Friend WithEvents ErrorListDockPanel1 As DevExpress.XtraReports.UserDesigner.ErrorListDockPanel
    Friend WithEvents ErrorListDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Friend WithEvents GroupAndSortDockPanel1 As DevExpress.XtraReports.UserDesigner.GroupAndSortDockPanel
    Friend WithEvents GroupAndSortDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Friend WithEvents ToolBoxDockPanel1 As DevExpress.XtraReports.UserDesigner.ToolBoxDockPanel
    Friend WithEvents ToolBoxDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Friend WithEvents FieldListDockPanel1 As DevExpress.XtraReports.UserDesigner.FieldListDockPanel
    Friend WithEvents FieldListDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Friend WithEvents ReportExplorerDockPanel1 As DevExpress.XtraReports.UserDesigner.ReportExplorerDockPanel
    Friend WithEvents ReportExplorerDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Friend WithEvents PropertyGridDockPanel1 As DevExpress.XtraReports.UserDesigner.PropertyGridDockPanel
    Friend WithEvents PropertyGridDockPanel1_Container As DevExpress.XtraReports.UserDesigner.DesignControlContainer
    Friend WithEvents btnRestoreDefaults As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPage2 As DevExpress.XtraReports.UserDesigner.XRToolboxRibbonPage
    Friend WithEvents XrToolboxPageCategory1 As DevExpress.XtraReports.UserDesigner.XRToolboxPageCategory
    Friend WithEvents btnCopy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnImportReport As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExportReport As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents panelContainer2 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents panelContainer1 As DevExpress.XtraBars.Docking.DockPanel

    ''' <summary> System Arguments inherited from calling object </summary>
    Dim mSysArgs As Torvovia.Interfaces.ISystemArguments

    ''' <summary>
    ''' The save handler is attached to each design panel when that panel loads, in
    ''' OnDesignPanelLoaded, not at construction; it is cleared on FormClosed.
    ''' </summary>
    Private WithEvents _saveHandler As ICommandHandler
    ''' <summary>
    ''' The load handler is registered on the designer itself in LoadReport, and it is given the
    ''' designer as its controller when a panel loads.
    ''' </summary>
    Private WithEvents _loadHandler As ICommandHandler

    Private _report As XtraReport
    ''' <summary>
    ''' Set this before OpenForm, because LoadReport reads it only then; assigning a new report
    ''' afterwards only stores it and does not reopen the designer.
    ''' </summary>
    Public Property Report() As XtraReport
        Get
            Return Me._report
        End Get
        Set(ByVal value As XtraReport)
            Me._report = value
        End Set
    End Property

    ''' <summary>
    ''' This overload takes ready-made handlers and leaves LoadedLayoutID at 0, so LoadReport sets
    ''' the panel's FileName to Nothing.
    ''' </summary>
    Public Sub New _
    (
        ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
        ByVal report As XtraReport,
        ByVal saveHandler As ICommandHandler,
        ByVal loadHandler As ICommandHandler
    )
        Me.InitializeComponent()

        Me.mSysArgs = sysArgs
        Me._report = report
        Me._saveHandler = saveHandler
        Me._loadHandler = loadHandler

    End Sub

    ''' <summary>
    ''' Both handlers are built from the record's LayoutBranchName and LayoutKey, so save and load
    ''' address the same stored layout. If LayoutXML is empty, the report stays as passed.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal report As XtraReport, ByVal busObj As Torvovia.Core.LayoutRegistry)
        Me.InitializeComponent()

        Me.mSysArgs = sysArgs
        Me._report = report
        Me._saveHandler = New SaveCommandHandler(sysArgs, busObj.LayoutBranchName, busObj.LayoutKey)
        Me._loadHandler = New LoadCommandHandler(sysArgs, busObj.LayoutBranchName, busObj.LayoutKey)
        ReportDesigner.LoadLayout(Me._report, busObj.LayoutXML)
        ' report is the same object just stored in _report, so its display name shows up in the
        ' designer once it is opened.
        report.DisplayName = busObj.LayoutName
        ' A positive ID is copied into the design panel's FileName later, in LoadReport.
        Me.LoadedLayoutID = busObj.ID

    End Sub

    Private _LoadedLayoutID As Integer
    ''' <summary>
    ''' Zero, the default, means no stored layout is linked; LoadReport uses this value to choose
    ''' the panel's FileName.
    ''' </summary>
    Private Property LoadedLayoutID() As Integer
        Get
            Return Me._LoadedLayoutID
        End Get
        Set(ByVal value As Integer)
            Me._LoadedLayoutID = value
        End Set
    End Property

    ''' <summary>
    ''' Encodes the XML string as UTF-8 into a memory stream and loads it into the report, returning
    ''' True. If layout is Nothing or empty, it returns False and does not touch the report.
    ''' </summary>
    Public Shared Function LoadLayout(ByVal report As DevExpress.XtraReports.UI.XtraReport, ByVal layout As String) As Boolean
        If Not String.IsNullOrEmpty(layout) Then
            Using stream As New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(layout))
                report.LoadLayoutFromXml(stream, False)
                Return True
            End Using
        End If
        Return False
    End Function

    ''' <summary>
    ''' Any exception from loading or showing is reported through mSysArgs.ShowErr with only its
    ''' message. If LoadReport throws, Show is skipped and the form stays hidden.
    ''' </summary>
    Public Sub OpenForm()
        Try
            Me.LoadReport()
            Me.Show()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Called only from OpenForm. The load handler is added to the designer before the report is
    ''' opened in it.
    ''' </summary>
    Private Sub LoadReport()
        ReportDesigner1.AddCommandHandler(_loadHandler)
        ReportDesigner1.OpenReport(Me.Report)

        ' The layout ID becomes the panel's FileName; for example, an ID of 42 gives FileName
        ' "42", while 0 or less leaves FileName as Nothing.
        If Me.LoadedLayoutID > 0 Then
            ReportDesigner1.ActiveDesignPanel.FileName = Me.LoadedLayoutID.ToString
        Else
            ReportDesigner1.ActiveDesignPanel.FileName = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Runs for each design panel that loads. The sender is cast directly to XRDesignPanel, so a
    ''' sender of any other type throws. Handlers that also implement the optional panel or
    ''' controller interfaces are given their panel or the designer before the save handler is
    ''' attached.
    ''' </summary>
    Private Sub OnDesignPanelLoaded(ByVal sender As Object, ByVal e As DevExpress.XtraReports.UserDesigner.DesignerLoadedEventArgs)
        Dim savePanel As XRDesignPanel = DirectCast(sender, XRDesignPanel)

        If TypeOf _saveHandler Is ICommandHandlerWithPanel Then
            CType(_saveHandler, ICommandHandlerWithPanel).panel = savePanel
        End If
        If TypeOf _loadHandler Is ICommandHandlerWithController Then
            CType(_loadHandler, ICommandHandlerWithController).controller = ReportDesigner1
        End If

        savePanel.AddCommandHandler(_saveHandler)
        ' Toolbox pruning uses the designer host of the panel that just loaded, so it applies to
        ' each panel separately.
        InitializeDesignPanel(e.DesignerHost)
    End Sub

    ''' <summary>
    ''' When the application registry's AdditionalToolsForReportDesigner flag is False, this removes
    ''' every toolbox item whose TypeName matches the full type name of one of the listed advanced
    ''' report controls. When the flag is True, the toolbox is left unchanged.
    ''' </summary>
    Private Sub InitializeDesignPanel(ByVal designerHost As IDesignerHost)
        If Not Core.CoreRegistry.AppReg(Me.mSysArgs).AdditionalToolsForReportDesigner Then
            Dim toolboxService As IToolboxService =
        CType(designerHost.GetService(GetType(IToolboxService)), IToolboxService)
            Dim ItemCollection As ToolboxItemCollection = toolboxService.GetToolboxItems()

            For Each item As Drawing.Design.ToolboxItem In ItemCollection
                ' Items are matched by their full type name string, such as that of XRChart, so
                ' only those exact control types are removed.
                Select Case item.TypeName
                    Case GetType(XRSubreport).FullName,
                         GetType(XRChart).FullName,
                         GetType(XRCrossBandBox).FullName,
                         GetType(XRCrossBandLine).FullName,
                         GetType(XRTableOfContents).FullName,
                         GetType(XRSparkline).FullName,
                         GetType(XRPivotGrid).FullName,
                         GetType(XRGauge).FullName,
                         GetType(XRZipCode).FullName,
                         GetType(XRPageBreak).FullName
                        toolboxService.RemoveToolboxItem(item)
                End Select
            Next
        End If

    End Sub

    ''' <summary>
    ''' A failure while saving the designer layout is shown to the user but does not cancel the
    ''' close, because e.Cancel is never set.
    ''' </summary>
    Private Sub ReportDesigner_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            SaveReportDesignerLayout()
        Catch ex As Exception
            ' mSysArgs is checked for Nothing because FormClosed clears it.
            If mSysArgs IsNot Nothing Then mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after FormClosing, so the layout has already been saved before the arguments, report
    ''' and handlers are released here.
    ''' </summary>
    Private Sub ReportDesigner_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        mSysArgs = Nothing
        _report = Nothing
        _saveHandler = Nothing
        _loadHandler = Nothing
    End Sub

    Private Sub btnImportReport_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportReport.ItemClick
        With Me.ReportDesigner1
            ' Sends the active panel a command whose argument string names the load handler's
            ' import operation; the load handler was registered in LoadReport. This needs a report
            ' to be open, so that ActiveDesignPanel is set.
            .ActiveDesignPanel.ExecCommand(CType(4, ReportCommand), {"LoadCommandHandler.Import"})
        End With
    End Sub

    Private Sub btnExportReport_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExportReport.ItemClick
        With Me.ReportDesigner1
            ' Mirrors the import button: the argument string names the save handler's
            ' export-to-file operation, and the save handler was attached to the panel in
            ' OnDesignPanelLoaded.
            .ActiveDesignPanel.ExecCommand(CType(5, ReportCommand), {"SaveCommandHandler.ExportToFile"})
        End With
    End Sub

    Private _DoNotSaveDockLayouts As Boolean = False
    Public Property DoNotSaveDockLayouts As Boolean
        Get
            Return Me._DoNotSaveDockLayouts
        End Get
        Set(value As Boolean)
            Me._DoNotSaveDockLayouts = value
        End Set
    End Property

End Class
