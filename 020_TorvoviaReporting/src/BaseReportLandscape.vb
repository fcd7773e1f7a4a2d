' Base landscape report that stamps each printout with a title, print time, user name, application
' version and company logo, all taken from the supplied system arguments. The argument constructor
' stores those arguments first because SetReportInformation and NewCommon both read them. The
' parameterless constructor leaves them Nothing, so the report-level BeforePrint handler checks
' for them before walking the report. Criteria text reaches the header only while printing.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI

Public Class BaseReportLandscape
    Implements IRadReport

    Protected mSysArgs As ISystemArguments
    Public Sub New(sysArgs As ISystemArguments, szReportTitle As String)
        MyBase.New()
        InitializeComponent()
        ' Must come before SetReportInformation and NewCommon, which both dereference mSysArgs.
        mSysArgs = sysArgs
        Me.ReportTitle = szReportTitle
        SetReportInformation()
        NewCommon()
    End Sub
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


    Private Sub NewCommon()
        ' Skips the registry read at design time; StretchImage is passed as the default argument
        ' for this setting.
        If Me.DesignMode = False Then
            With mSysArgs.CoreApp.ApplicationRegistry
                Me.ReportLogoSizeMode = .GetInt32("Settings", "ReportLogoSizeMode", ImageSizeMode.StretchImage)
            End With
        End If
    End Sub

#Region " Public Properties "

#Region " Public Property : ReportTitle "
    ''' <summary>
    ''' The title is kept only in the title label's text, so no separate field backs it.
    ''' </summary>
    Public Property ReportTitle As String Implements IRadReport.ReportTitle
        Get
            Return txtReportTitle.Text
        End Get
        Set(ByVal Value As String)
            txtReportTitle.Text = Value
        End Set
    End Property

#End Region
#Region " Public Property : ReportCriteria "
    Public Property ReportCriteria As String Implements IRadReport.ReportCriteria
        Get
            Return mszReportCriteria
        End Get
        Set(value As String)
            mszReportCriteria = value
        End Set
    End Property
    Private mszReportCriteria As String
#End Region
#Region " Public Property : ReportLogoSizeMode "
    ''' <summary>
    ''' Hidden from the property grid and designer serialization; the value lives only in the logo
    ''' picture box's Sizing.
    ''' </summary>
    <Browsable(False), _
          DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ReportLogoSizeMode As ImageSizeMode
        Get
            Return XrPictureBoxLogo.Sizing
        End Get
        Set(ByVal value As ImageSizeMode)
            XrPictureBoxLogo.Sizing = value
        End Set
    End Property

#End Region


#End Region

    Private Sub SetReportInformation()

        ' Format "g" gives short date plus short time in the current culture.
        txtDateandPrinted.Text = "Printed: " &
                Now.ToString("g") &
                " For: " & mSysArgs.AppUserName

        txtVersion.Text = "App Ver: " & mSysArgs.CoreApp.ProductVersion

        Me.XrPictureBoxLogo.Image = Me.mSysArgs.CoreApp.CompanyLogo

    End Sub

    Public ReadOnly Property Logo As XRPictureBox
        Get
            Return Me.XrPictureBoxLogo
        End Get
    End Property

    Private Sub PageHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint
        ' Len returns 0 for Nothing as well as for an empty string, so the criteria label keeps
        ' its existing text unless criteria were set.
        If Len(Me.ReportCriteria) > 0 Then
            txtReportCriteria.Text = "Report Criteria: " & Me.ReportCriteria
        End If
    End Sub

    Private Sub BaseReportLandscape_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint
        ' Reports built with the parameterless constructor have no system arguments and skip the
        ' walk.
        If Not Me.mSysArgs Is Nothing Then
            Me.mSysArgs.CoreApp.ObjectWalker.Walk(Me, String.Empty)
        End If
    End Sub

End Class
