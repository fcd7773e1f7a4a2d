' Shows a list window of statistic canvas layouts and hands selection, multi-select and save
' prompts to its embedded list control. OpenForm registers the form in Application.Forms, takes
' ObjectEvents from the system arguments, initialises the control and shows the form. FormClosed
' undoes the registration and closes the control. In select mode, OK or a double-click sends the
' selected key through ObjectEvents under SelectMessageId, then closes the form.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.WinUI.BaseForms

Public Class StatisticCanvasLayoutList

#Region " Class Variables "
    ''' <summary>
    ''' Holds the message ID that OK uses to return the selection. Zero means no message is sent.
    ''' </summary>
    Private mSelectMessageID As Long
#End Region


#Region " Constructor "
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()
        InitializeComponent()

        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        Me.mSysArgs = sysArgs

    End Sub

    Private Sub StatisticCanvasLayoutList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        Me.StatisticCanvasLayoutListControl1.Close()
        ' Removes the entry that OpenForm added, so the form does not stay registered after it
        ' closes.
        Application.Forms.Remove(Me)
    End Sub
#End Region

#Region " Form Properties "
    Public Property AllowMultiSelect As Boolean
        Get
            Return Me.StatisticCanvasLayoutListControl1.AllowMultiSelect
        End Get
        Set(value As Boolean)
            Me.StatisticCanvasLayoutListControl1.AllowMultiSelect = value
        End Set
    End Property

    Public Property SelectMessageId As Long
        Get
            Return mSelectMessageID
        End Get
        Set(value As Long)
            mSelectMessageID = value
        End Set
    End Property

#End Region

#Region " Public Methods/Functions "
    Public Sub OpenForm()

        Application.Forms.Add(Me)
        Me.objObjectEvents = Me.mSysArgs.ObjectEvents
        Me.StatisticCanvasLayoutListControl1.Init(mSysArgs)
        Me.LoadListControls()
        Me.Show()
    End Sub

    Public Sub LoadListControls()
    End Sub
#End Region

#Region " Menu Events "
    Private Sub StatisticCanvasLayoutList_OkClicked() Handles Me.OkClicked

        ' Any nonzero ID sends the selected key. Resetting it to 0 means the message goes out at
        ' most once for each time SelectMessageId is set.
        If mSelectMessageID Then
            Me.mSysArgs.ObjectEvents.SendMessage(mSelectMessageID, StatisticCanvasLayoutListControl1.SelectedKeyValue)
            mSelectMessageID = 0
        End If
        Me.Close()
    End Sub

    Private Sub StatisticCanvasLayoutList_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Any exception while loading or converting the image is ignored, so the form still
            ' loads with its existing icon.
            Using bmp As Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(StatisticCanvasLayout).Name), Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch ex As Exception
        End Try

    End Sub

    Private Sub StatisticCanvasLayoutList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim result As MsgBoxResult = StatisticCanvasLayoutListControl1.AskToSaveChanges(Me.Text)
            ' Only a Cancel answer keeps the form open. Other answers let it close.
            If result = MsgBoxResult.Cancel Then e.Cancel = True

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub StatisticCanvasLayoutList_CancelClicked() Handles Me.CancelClicked
        Me.Close()
    End Sub

    Private Sub StatisticCanvasLayoutListControl1_RecordDoubleClicked(sender As Object, rowHandle As Integer, keyValue As Object) Handles StatisticCanvasLayoutListControl1.RecordDoubleClicked

        ' Outside select mode a double-click does nothing here.
        If Me.Mode = Application.ListFormMode.SelectMode Then

            Me.StatisticCanvasLayoutList_OkClicked()
        End If
    End Sub

    Private Sub StatisticCanvasLayoutList_ModeChanged(value As Application.ListFormMode) Handles Me.ModeChanged
        ' Keeps the control's mode matching the form's mode before the title is updated.
        Me.StatisticCanvasLayoutListControl1.Mode = Me.Mode
        If value = Application.ListFormMode.SelectMode Then
            Me.Text = "Select " & "Statistic Canvas Layout"
        Else
            Me.Text = "Statistic Canvas Layout" & " List"
        End If
    End Sub
#End Region

End Class
