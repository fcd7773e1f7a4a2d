' A modal dialog that asks for a name, and for super admins an owning user, under which to save a
' pivot template. The constructor runs InitializeComponent, stores sysArgs and only then calls
' NewCommon, because the user lookup load reads mSysArgs and fills controls that must already
' exist. OK closes the dialog only when the save-as name is not blank. The caller then reads
' TemplateNameSaveAs and AppUserId.
Imports Torvovia.Interfaces

Public Class SaveTemplateDialog
    Private mSysArgs As ISystemArguments
    Private mBusinessObject As Torvovia.Core.PivotReportingTemplate
    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mSysArgs = sysArgs
        NewCommon()
    End Sub

    Private Sub NewCommon()
        If PivotReport.FormIcon IsNot Nothing Then
            Icon = PivotReport.FormIcon
        End If

        LoadListControls()
        mBusinessObject = New Core.PivotReportingTemplate(mSysArgs)
    End Sub

    ''' <summary>
    ''' Super admins get the CmbAppUserIdLoad overload that takes the lookup's Properties and the
    ''' "[MASTER TEMPLATE]" text, and others get the one with no added item. Either way the current
    ''' user is preselected. With no sysArgs nothing is loaded.
    ''' </summary>
    Private Sub LoadListControls()
        If mSysArgs IsNot Nothing Then
            If mSysArgs.IsSuperAdminUser = True Then
                ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, LkpAppUserId.Properties, "[MASTER TEMPLATE]", Date.Now)
            Else
                ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, LkpAppUserId, Interfaces.Constants.addItemIndex.None, Date.Now)
            End If
            AppUserId = CType(mSysArgs.AppUserId, Integer)
        End If
    End Sub

    Public Property AppUserId() As Integer
        Get
            ' CType turns a Nothing EditValue into 0, so an empty lookup reads as user 0.
            Return CType(LkpAppUserId.EditValue, Integer)
        End Get
        Set(ByVal value As Integer)
            LkpAppUserId.EditValue = value
        End Set
    End Property

    Public Property TemplateNameSaveAs() As String
        Get
            Return TxtSaveTempalteName.Text
        End Get
        Set(ByVal value As String)
            TxtSaveTempalteName.Text = value
        End Set
    End Property

    Public Property TemplateNameOriginal() As String
        Get
            Return TxtOriginalTemplateName.Text
        End Get
        Set(ByVal value As String)
            ' Also seeds the save-as box, so by default the template is saved under its original
            ' name.
            TxtOriginalTemplateName.Text = value
            TxtSaveTempalteName.Text = value
        End Set
    End Property

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BtnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' Setting DialogResult closes the modal dialog, so on a validation failure the form stays
        ' open for correction.
        If ValidateRecord() Then
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

#Region "---------------------------------------- Messaging ----------------------------------------"

    Private Function ValidateRecord() As Boolean
        Dim errMsg As String = ""
        If UIHasErrors(errMsg) Then
            mSysArgs.ShowErr(Me, errMsg, IRenreLorError.ErrorDisplayStyle.Displayed)
            Return False
        Else
            Return True
        End If
    End Function
#End Region

#Region "---------------------------------------------- UIHasErrors--------------------------------------------------"

    ''' <summary>
    ''' errMsg must come in empty, because the result is simply whether it ends up non-empty.
    ''' Clearing the ErrorProvider first removes marks left by an earlier check.
    ''' </summary>
    Private Function UIHasErrors(ByRef errMsg As String) As Boolean
        ErrorProvider1.Clear()

        If Len(Trim(TxtSaveTempalteName.Text)) = 0 Then
            errMsg = "Please enter a Name to save this template as"
            ErrorProvider1.SetError(TxtSaveTempalteName, errMsg)
        End If

        Return Len(errMsg) > 0
    End Function
#End Region
    ''' <summary>
    ''' Re-runs the check on leaving the name box only to refresh the error icon. The result is
    ''' discarded.
    ''' </summary>
    Private Sub TxtSaveTempalteName_Validated(sender As Object, e As EventArgs) Handles TxtSaveTempalteName.Validated
        Dim errMsg As String = ""
        UIHasErrors(errMsg)
    End Sub
End Class
