''' <summary>
''' A base portrait report whose constructor fills its header from the system arguments: title,
''' print time and user, app version and company logo. The logo sizing mode comes from the
''' application registry. Callers may set a criteria string, which is written into the page header
''' just before that band prints. Before the whole report prints, the report hands itself to the
''' core app's object walker.
''' </summary>
Public Class BaseReportPortrait

    Implements Interfaces.IRadReport

#Region "Declarations"
    Protected mSysArgs As Interfaces.ISystemArguments
    Dim mszReportCriteria As String

#End Region

#Region "New Routines"

    Sub New(ByVal sysArgs As Interfaces.ISystemArguments, ByVal szReportTitle As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mSysArgs = sysArgs
        ReportTitle = szReportTitle
        ' mSysArgs must be assigned first, because both SetReportInformation and NewCommon
        ' dereference it.
        SetReportInformation()
        NewCommon()

    End Sub

    ''' <summary>
    ''' This constructor leaves mSysArgs as Nothing, so the header text, logo and sizing keep their
    ''' designer values.
    ''' </summary>
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub NewCommon()
        If Not Me.DesignMode Then
            With mSysArgs.CoreApp.ApplicationRegistry
                ' Reads an integer from the Settings section and falls back to StretchImage when
                ' none is stored, then casts it to the enum.
                ReportLogoSizeMode = CType(.GetInt32("Settings", "ReportLogoSizeMode", CInt(DevExpress.XtraPrinting.ImageSizeMode.StretchImage)), DevExpress.XtraPrinting.ImageSizeMode)
            End With
        End If
    End Sub
#End Region

#Region " Properties"

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ReportLogoSizeMode() As DevExpress.XtraPrinting.ImageSizeMode
        Get
            ' No backing field; the value lives only in the picture box's Sizing.
            Return Me.XrPictureBoxLogo.Sizing
        End Get
        Set(ByVal value As DevExpress.XtraPrinting.ImageSizeMode)
            Me.XrPictureBoxLogo.Sizing = value
        End Set
    End Property

    Public Property ReportTitle() As String Implements Interfaces.IRadReport.ReportTitle
        Get
            ReportTitle = Me.txtReportTitle.Text
        End Get
        Set(ByVal value As String)
            Me.txtReportTitle.Text = value
        End Set
    End Property

    Public Property ReportCriteria() As String Implements Interfaces.IRadReport.ReportCriteria
        Get
            Return mszReportCriteria
        End Get
        Set(ByVal value As String)
            mszReportCriteria = value
        End Set
    End Property

#End Region

#Region " Metods"

    Private Sub SetReportInformation()

        Me.txtDateandPrinted.Text = "Printed: " & Now.ToString("g") & " For: " & mSysArgs.AppUserName
        Me.txtVersion.Text = "App Ver: " & mSysArgs.CoreApp.ProductVersion
        Me.XrPictureBoxLogo.Image = mSysArgs.CoreApp.CompanyLogo
    End Sub

    Public ReadOnly Property Logo() As DevExpress.XtraReports.UI.XRPictureBox
        Get
            Return Me.XrPictureBoxLogo
        End Get
    End Property

#Region "Event Handlers"

    Private Sub PageHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint

        ' Len treats Nothing as 0, so an unset or empty criteria leaves the text box unchanged
        ' rather than printing a bare label.
        If Len(ReportCriteria) > 0 Then
            Me.txtReportCriteria.Text = "Report Criteria: " & ReportCriteria
        End If
    End Sub

    Private Sub BaseReportPortrait_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint
        ' The check skips the walk for instances built with the parameterless constructor.
        If mSysArgs IsNot Nothing Then
            mSysArgs.CoreApp.ObjectWalker.Walk(Me, String.Empty)
        End If
    End Sub
#End Region

#End Region

End Class
