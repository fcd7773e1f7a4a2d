Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

''' <summary>
''' List window for audit records. In select mode it hands the chosen record's key back to the
''' caller through an object-events message.
''' </summary>
Public Class AuditList
    Inherits BaseListForm
    ''' <summary>
    ''' Zero means no caller is waiting for a selection, so OK only closes the window.
    ''' </summary>
    Private mSelectMessageID As Long 'Message ID of message to send and this grid is part of selector form.

    ''' <summary>
    ''' Creates a new instance of this form.
    ''' </summary>
    ''' <param name="sysArgs">System argument object used to initialise the form and relate
    ''' back to the calling interface.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Paired with the removal in FormClosed, so every form added here is taken out again
        ' there.
        Application.Forms.Add(Me)
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        Else
            mSysArgs = sysArgs
            objObjectEvents = sysArgs.ObjectEvents
            ' The list control gets the same system arguments, so it shares this form's object
            ' events and data access.
            Me.AuditListControl1.Init(sysArgs)
        End If

    End Sub

    ''' <summary>
    ''' Close the list form and call the close method in the Audit List Control.
    ''' </summary>
    Private Sub AuditList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' The list control is closed first, while mSysArgs and objObjectEvents are still set, in
        ' case its close work uses them.
        Me.AuditListControl1.Close()
        objObjectEvents = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    ''' <summary>
    ''' Gets or set the ability to select or deselect multiple records by dragging over the record selector column.
    ''' </summary>
    ''' <value>
    ''' Gets or set the ability to select or deselect multiple records by dragging over the record selector column.
    ''' </value>
    ''' <returns>
    ''' True if drag selection is enabled.
    ''' </returns>
    Public Property AllowMultiSelect() As Boolean
        Get
            Return Me.AuditListControl1.AllowMultiSelect
        End Get
        Set(ByVal value As Boolean)
            Me.AuditListControl1.AllowMultiSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a pointer to a message to be sent to the calling form for selector forms.
    ''' </summary>
    ''' <value>
    ''' Gets or sets a pointer to a message to be sent to the calling form for selector forms.
    ''' </value>
    ''' <returns>
    ''' ID of message to be returned to calling form.
    ''' </returns>
    ''' <remarks>
    ''' Notes:
    '''   13-April-2016  Added this property.
    ''' </remarks>
    Public Property SelectMessageId() As Long
        Get
            Return mSelectMessageID
        End Get
        Set(ByVal Value As Long)
            mSelectMessageID = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads and then opens the form.
    ''' </summary>
    Public Overloads Sub OpenForm()

        'Load all list controls.
        LoadListControls()

#Region "Setup the Modifiers"
        ' Audit records are only viewed here, so the add and edit buttons are hidden every time
        ' the form opens.
        With Me.AuditListControl1
            .ShowAddButton = False
            .ShowEditButton = False
        End With
#End Region

        'Open form showing it to the user.
        Me.WindowState = FormWindowState.Maximized
        ' Unlike the audit action list, this window always opens maximized.
        Me.Show()

    End Sub

    ''' <summary>
    ''' Loads the list controls.
    ''' </summary>
    Public Sub LoadListControls()
    End Sub

    ''' <summary>
    ''' Open and then close this form in select mode by actually selecting the current record.
    ''' </summary>
    Private Sub AuditList_OkClicked() Handles Me.OkClicked

        ' A key is reported back only when a caller set a non-zero message ID.
        If mSelectMessageID <> 0 Then

            mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, AuditListControl1.SelectedKeyValue)
            ' Cleared right after sending so the key goes out at most once, even if this handler
            ' runs again from a double-click.
            mSelectMessageID = 0

        End If
        Me.Close()

    End Sub

    ''' <summary>
    ''' Put the Audit icon on the form.
    ''' </summary>
    Private Sub AuditList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' The icon is looked up by the type name of Core.Audit. If no image is found or the
            ' cast fails, the designer icon stays.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(Core.Audit).Name), Bitmap))
        Catch
            '  Ignore any errors here but just means the correct icon is not displayed
        End Try
    End Sub

    ''' <summary>
    ''' Ask the user whether to save the changes they have
    ''' made to the records in the grid before closing
    ''' down this window.
    ''' </summary>
    ''' <param name="sender"> Standard definition</param>
    ''' <param name="e"> Standard definition</param>
    ''' <remarks>
    ''' Notes
    ''' 18-Aug-2011: Initial code written
    ''' 28-Nov-2011: File Moved
    ''' 28-Nov-2011: Changed form closing test to only process once
    ''' </remarks>
    Private Sub AuditList_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Dim SaveResult As MsgBoxResult
            SaveResult = AuditListControl1.AskToSaveChanges(Me.Text)
            ' Only Cancel keeps the window open. Any other answer lets the close go ahead.
            If SaveResult = MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        Catch ex As Exception
            ' A failure while asking is shown but leaves e.Cancel unset, so the window still
            ' closes.
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the click on the Cancel Button
    ''' by just closing this form.
    ''' </summary>
    Private Sub AuditList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    ''' <summary>
    ''' Selects the double clicked Audit when the form is in select mode.
    ''' </summary>
    ''' <param name="sender">System defined, not used in code</param>
    ''' <param name="rowHandle">Current grid row pointer</param>
    ''' <param name="keyValue">Key of the Audit that was double clicked.</param>
    ''' <remarks>
    ''' Notes:
    '''    04-Feb-2016 Initial code written
    ''' </remarks>
    Private Sub AuditListControl1_RecordDoubleClicked(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object) Handles AuditListControl1.RecordDoubleClicked
        ' Outside select mode a double-click does nothing here.
        If Me.Mode = Application.ListFormMode.SelectMode Then
            AuditList_OkClicked()
        End If
    End Sub

    ''' <summary>
    ''' Reacts to a change of Mode, changing it 
    ''' in the AuditListControl, this will trigger
    ''' the individual controls in the listbox to
    ''' adjust their mode if necessary 
    ''' </summary>
    ''' <param name="Value"> The Mode to change things 
    ''' to</param>
    Private Sub AuditList_ModeChanged(ByVal Value As Application.ListFormMode) Handles Me.ModeChanged
        With Me.AuditListControl1
            .Mode = Me.Mode
        End With
        ' The caption tells the user whether OK will return a record.
        If Value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Audit" 'let the user know that the for is for selection
        Else
            Me.Text = "Audit" & " List"
        End If
    End Sub

End Class
