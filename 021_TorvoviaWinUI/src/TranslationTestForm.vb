' Provides a test form where a user can be chosen from a combo box and the translation text list
' can be opened. The constructor requires system arguments and registers the form in
' Application.Forms. OpenForm loads the combo box before showing the form, so AppUserId only has
' meaningful items after that call.
Imports Torvovia.Interfaces

Public Class TranslationTestForm
    Inherits BaseForms.BaseForm

    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' This call is required by the designer.
        MyBase.New()
        InitializeComponent()
        NewCommon(sysArgs)
    End Sub

    Private Sub NewCommon(ByVal sysArgs As ISystemArguments)
        ' A null argument throws before any state is stored.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents
        Application.Forms.Add(Me)
    End Sub

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> Public Property AppUserId() As Integer
        Get
            Return CmbAppUserId.EditValue
        End Get
        Set(ByVal value As Integer)
            CmbAppUserId.EditValue = value
        End Set
    End Property

    Public Sub OpenForm()
        'call this from the main page.
        LoadListControls()
        Me.Show()
    End Sub
    Private Sub LoadListControls()
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserId, Torvovia.Interfaces.Constants.addItemIndex.AddDefaultPleaseSelect, mSysArgs.GetServerDate)
        ' After the list loads, the selection is reset to 0.
        AppUserId = 0
        CmbAppUserId.Properties.ShowHeader = True
    End Sub
    Private Sub btnTranslationTextList_Click(sender As System.Object, e As System.EventArgs) Handles btnTranslationTextList.Click
        Try
            ' Any error while opening the list is shown through ShowErr instead of being passed on
            ' to the caller.
            Dim oView As New TranslationTextList(mSysArgs)
            oView.OpenForm()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
End Class
