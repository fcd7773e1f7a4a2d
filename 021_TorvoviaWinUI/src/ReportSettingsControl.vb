' Provides the Reports settings page, which covers the report logo size mode, whether report
' previews are scaled, and the company logo. When the base raises its lookup event, the size-mode
' combo is filled from the image size mode values. LoadSettings copies the stored values and the
' current logo into the controls. SaveSettings writes them back, and AfterSaveSettings then
' refreshes the application's cached settings. Changing the combo applies the chosen mode to the
' logo picture straight away.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DevExpress
Imports Torvovia.Interfaces
Imports Torvovia.Core
Public Class ReportSettingsControl
    Inherits Torvovia.WinUI.BaseSettingsControl

    Public Overrides Function CreateInstance(ByVal sysArgs As ISystemArguments) As ISettingsUI
        Return New ReportSettingsControl(sysArgs)
    End Function
    Public Overrides ReadOnly Property SettingsName() As String
        Get
            Return "Reports"
        End Get
    End Property


    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub
    Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub SettingsControl_evtLoadLookupControls() Handles MyBase.evtLoadLookupControls

        'Logo size mode
        UIHelper.ComboBoxBindDataTable(GetImageSizeModeDataSource, cmbReportLogoSizeMode)
        ' Gives the combo a starting value of AutoSize, which LoadSettings replaces with the
        ' stored mode.
        ReportLogoSizeMode = XtraPrinting.ImageSizeMode.AutoSize

    End Sub

#Region " Scale Report Preview "

    Public Property ScaleReportPreview() As Boolean
        Get
            Return chkScaleReportPreview.Checked
        End Get
        Set(ByVal value As Boolean)
            chkScaleReportPreview.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Builds one string per public static field of the type, in the order GetFields returns them.
    ''' Each string is the field's first Description attribute text, or otherwise the field's value
    ''' as text.
    ''' </summary>
    Public Shared Function GetDescriptions(ByVal enumType As Type) As String()
        Dim descriptions As New List(Of String)
        For Each fieldInfo As System.Reflection.FieldInfo In enumType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            Dim attribs() As DescriptionAttribute = _
                    DirectCast(fieldInfo.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
            ' A nonzero Length converts to True here, so any attribute counts.
            If attribs.Length Then
                descriptions.Add(attribs(0).Description)
            Else
                ' For a static field, GetValue ignores the object passed in.
                descriptions.Add(fieldInfo.GetValue(fieldInfo.Name).ToString)
            End If
        Next
        Return descriptions.ToArray
    End Function

#End Region

    Private Function GetImageSizeModeDataSource() As DataTable
        Return Core.Data.CreateDataTableOfEnums(GetType(XtraPrinting.ImageSizeMode))
    End Function
    Public Property ReportLogoSizeMode() As XtraPrinting.ImageSizeMode
        Get
            Return CType(cmbReportLogoSizeMode.EditValue, XtraPrinting.ImageSizeMode)
        End Get
        Set(ByVal value As XtraPrinting.ImageSizeMode)
            cmbReportLogoSizeMode.EditValue = value
        End Set
    End Property

    Public Overrides Function LoadSettings() As Boolean
        With AppRegistry
            ReportLogoSizeMode = .ReportLogoSizeMode
            ScaleReportPreview = .ScaleReportPreview
        End With

        PicCompanyLogo.Image = mSysArgs.CoreApp.CompanyLogo

        Return True
    End Function

    Public Overrides Function SaveSettings() As Boolean

        With AppRegistry
            .ReportLogoSizeMode = ReportLogoSizeMode
            .ScaleReportPreview = ScaleReportPreview
        End With
        ' The logo is held by the core application rather than by AppRegistry.
        mSysArgs.CoreApp.CompanyLogo = PicCompanyLogo.Image

        Return True
    End Function
    Public Overrides Function ValidateSettings(showWarnings As Boolean) As Boolean
        ' Accepts every input, so the page never blocks a save.
        Return True
    End Function
    Public Overrides Sub AfterSaveSettings()
        mSysArgs.CoreApp.CachedSettingsRefresh()
    End Sub

    Private Sub cmbReportLogoSizeMode_EditValueChanged(sender As Object, e As System.EventArgs) Handles cmbReportLogoSizeMode.EditValueChanged
        Try
            ' EditValue is an Object converted late to the picture's size mode, and any failure is
            ' ignored, keeping the previous mode.
            PicCompanyLogo.Properties.SizeMode = cmbReportLogoSizeMode.EditValue
        Catch
        End Try
    End Sub
End Class
