Imports Torvovia.Interfaces

''' <summary>
''' List of the saved layouts (LayoutRegistry), optionally only those of one branch and key.
''' OpenFormDialog lets the user pick one: OK returns with it in SelectedKeyValue.
''' </summary>
Public Class LayoutRegistryList
    Inherits BaseForms.BaseListForm

    Friend WithEvents LayoutRegistryListControl1 As New LayoutRegistryListControl With {.Dock = DockStyle.Fill}

    Public Sub New(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        Text = "Layouts"
        Size = New Size(800, 500)
        Controls.Add(LayoutRegistryListControl1)
        LayoutRegistryListControl1.BringToFront()
        Application.Forms.Add(Me)
    End Sub

    Public Property AllowMultiSelect As Boolean
        Get
            Return LayoutRegistryListControl1.AllowMultiSelect
        End Get
        Set(value As Boolean)
            LayoutRegistryListControl1.AllowMultiSelect = value
        End Set
    End Property

    Public Function SelectedKeyValue() As Object
        Return LayoutRegistryListControl1.SelectedKeyValue
    End Function

    Public Sub OpenForm()
        OpenForm(String.Empty, String.Empty)
    End Sub

    Public Sub OpenForm(ByVal layoutBranch As String, ByVal layoutKey As String)
        LoadList(layoutBranch, layoutKey)
        Show()
    End Sub

    ''' <summary>
    ''' Shows the layouts of the branch and key in select mode; OK ends with the chosen one.
    ''' </summary>
    Public Function OpenFormDialog(ByVal layoutBranch As String, ByVal layoutKey As String) As DialogResult
        Mode = Application.ListFormMode.SelectMode
        LoadList(layoutBranch, layoutKey)
        Return ShowDialog()
    End Function

    Private Sub LoadList(ByVal layoutBranch As String, ByVal layoutKey As String)
        With LayoutRegistryListControl1
            .LayoutBranchFilter = layoutBranch
            .LayoutKeyFilter = layoutKey
            .Init(mSysArgs)
            .RefreshData()
        End With
    End Sub

    Private Sub LayoutRegistryList_OkClicked() Handles Me.OkClicked
        DialogResult = DialogResult.OK
    End Sub

    Private Sub LayoutRegistryList_CancelClicked() Handles Me.CancelClicked
        If Modal Then DialogResult = DialogResult.Cancel Else Close()
    End Sub

    Private Sub LayoutRegistryList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        LayoutRegistryListControl1.Close()
        Application.Forms.Remove(Me)
    End Sub

End Class
