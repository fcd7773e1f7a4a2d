Imports Torvovia.Core
Imports Torvovia.WinUI.Common
Imports Torvovia.WinUI.BaseForms
Imports Torvovia.Interfaces

''' <summary>
''' Code for the ComputerRegistry List Form - this is the form that holds the customized List Control
''' </summary>
''' <remarks></remarks>
Public Class ComputerRegistryList

#Region " Variables "
    Private mSelectMessageID As Long
#End Region

#Region " New "
    ''' <summary>
    ''' Create the new form
    ''' </summary>
    ''' <param name="sysArgs">The system arguents</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Every entry added here is removed in FormClosed. Registration happens before the sysArgs
        ' check below.
        Application.Forms.Add(Me)

        ' Add any initialization after the InitializeComponent() call.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        mSysArgs = sysArgs

        objObjectEvents = sysArgs.ObjectEvents
        ' The cast is needed to reach Init on the BaseListControl base type.
        CType(ComputerRegistryListControl1, BaseListControl).Init(sysArgs)
    End Sub

    Private Sub ComputerRegistryList_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Closes the list control before the references it may still use are cleared.
        Me.ComputerRegistryListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub
#End Region

#Region " Properties "

    ''' <summary>
    ''' If True the list form's ListControl will inclued a checkbox column 
    ''' to allow for multiple selection instead of a single row. The AllowMultiSelect value is passed to the listcocntrol's AllowMultiSelect property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AllowMultiSelect() As Boolean
        Get
            ' Stored on the list control itself, so setting it here takes effect in the grid
            ' directly.
            Return Me.ComputerRegistryListControl1.AllowMultiSelect
        End Get
        Set(ByVal Value As Boolean)
            Me.ComputerRegistryListControl1.AllowMultiSelect = Value
        End Set
    End Property

    ''' <summary>
    ''' Used for select lists only. By using this form in "Select Mode" (the ListForm.OK() button is pressed) this form will send
    ''' via the Object Events cclass a message id that must either be they tag that requested the form open of be registered to
    ''' receive that message.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property SelectMessageId() As Long
        Get
            ' Zero means the form is not in select mode.
            Return mSelectMessageID
        End Get
        Set(ByVal Value As Long)
            mSelectMessageID = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Open the form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenForm()
        ' Pick lists are loaded before Show so the filters are filled when the form first appears.
        LoadListControls()

        Me.Show()

    End Sub

#Region " Load List Values "
    ''' <summary>
    ''' Sub to load pick list values (source tables etc.) for each list in the form.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadListControls()
    End Sub
#End Region


#Region " OK / Cancel / Closing "

    ''' <summary>
    ''' OK
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ComputerRegistryList_OkClicked() Handles Me.OkClicked
        ' If this form is in "Select Mode", raise the selected a message
        If mSelectMessageID <> 0 Then
            ' Send a message whhich includes the SelectedKeyValue to reqestor or anyone who wants it
            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, ComputerRegistryListControl1.SelectedKeyValue)
            ' Reset to zero so a later OK or reuse of the form does not send the selection again.
            mSelectMessageID = 0
        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' Form closing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComputerRegistryList_FormClosing(ByVal sender As Object, _
                                                 ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                 Handles Me.FormClosing
        Try
            ' Ask if the user want to save changes if there are changes.
            Dim msgResult As MsgBoxResult = ComputerRegistryListControl1.AskToSaveChanges(Me.Text)
            If msgResult = MsgBoxResult.Cancel Then
                e.Cancel = True
                Return
            End If

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cancel the form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ComputerRegistryList_CancelClicked() Handles Me.CancelClicked
        ' Closing still passes through FormClosing, so unsaved changes are asked about here as
        ' well.
        Me.Close()
    End Sub

#End Region

End Class
