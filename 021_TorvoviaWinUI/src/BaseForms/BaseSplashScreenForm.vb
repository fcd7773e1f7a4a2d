' Shows a splash dialog that fades in and out by stepping opacity on Timer1, and takes status text
' and progress from any thread. ShowDialogFadeIn starts at 10% opacity and blocks in the modal
' loop, where each tick raises opacity one point until full. FadeAndClose flips the shared
' direction so ticks lower it. At 10% the timer stops and evtCloseSplash is raised, leaving the
' closing to the listener.
Namespace BaseForms
Public Class BaseSplashScreenForm

#Region "Fade Code"
    Private Const FADE_STEP_VALUE As Double = 1
    Private Enum FadeDirection
        FadeIn
        FadeOut
    End Enum

    ''' <summary>
    ''' Read on every tick, so FadeAndClose during a fade-in turns the same timer around from the
    ''' current opacity.
    ''' </summary>
    Private mFadeDirection As FadeDirection

    Public Sub ShowDialogFadeIn()
        Me.Opacity = 0.1
        ' The timer is enabled before ShowDialog, which blocks until the form closes, so ticks run
        ' on the modal loop.
        FadeIn()
        Me.ShowDialog()
    End Sub
    Public Sub FadeAndClose()
        mFadeDirection = FadeDirection.FadeOut
        Timer1.Enabled = True
    End Sub
    Private Sub FadeIn()
        mFadeDirection = FadeDirection.FadeIn
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        FadeForm(mFadeDirection, FADE_STEP_VALUE)
    End Sub

    Private Sub FadeForm(ByVal direction As FadeDirection, ByVal stepValue As Double)
        ' In percent, fading in from 0.1 takes 91 ticks to pass 100.
        Dim OpacityPercent As Double = Me.Opacity * 100

        Select Case direction
            Case FadeDirection.FadeIn
                OpacityPercent += stepValue
                If OpacityPercent > 100 Then
                    Timer1.Enabled = False
                    Me.Opacity = 100
                    FadeDone()
                    Exit Sub
                End If
            Case FadeDirection.FadeOut
                OpacityPercent -= stepValue
                ' The form stays at about 10% opacity, and closing is left to the evtCloseSplash
                ' handler.
                If OpacityPercent <= 10 Then
                    Timer1.Enabled = False
                    FadeDone()
                    Exit Sub
                End If
        End Select
        Me.Opacity = OpacityPercent / 100
    End Sub

    Private Sub FadeDone()
        Select Case mFadeDirection
            Case FadeDirection.FadeIn
                Me.Opacity = 1
            Case FadeDirection.FadeOut
                RaiseEvent evtCloseSplash()
        End Select
    End Sub

#End Region

    Private Sub BaseSplashScreenForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Stops the ticks so no opacity change or event follows the close.
        Timer1.Enabled = False
    End Sub

#Region "Set Progress Messages"
    Public Delegate Sub SetMessageCallback(ByVal message As String, ByVal progress As Integer)

    Public Sub SetMessage(ByVal message As String, ByVal progress As Integer)
        If Me.InvokeRequired Then
            Dim d As New SetMessageCallback(AddressOf SetMessage)
            Me.Invoke(d, New Object() {message, progress})
        Else
            LblMessage.Text = message
            ' Negative progress updates only the text, and values above Maximum are capped.
            If progress >= 0 Then
                With ProgressBarControlLoading.Properties
                    If progress > .Maximum Then progress = .Maximum
                End With
                ProgressBarControlLoading.Position = progress
            End If
        End If
    End Sub
#End Region

    Public Event evtCloseSplash()
    Private Sub SplashScreenForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load runs on first show, replacing any ApplicationTitle set before then.
        Me.LblApplicationTitle.Text = System.Windows.Forms.Application.ProductName
        Me.Text = LblApplicationTitle.Text
    End Sub

    Public Property BackgroundImageForClient() As Image
        Get
            Return Me.BackgroundImage
        End Get
        Set(value As Image)
            Me.BackgroundImage = value
        End Set
    End Property
    Public Property ApplicationTitle As String
        Get
            Return LblApplicationTitle.Text
        End Get
        Set(value As String)
            With LblApplicationTitle
                ' Len of Nothing is also 0, so Nothing falls back to ProductName too.
                If Len(value) = 0 Then
                    .Text = System.Windows.Forms.Application.ProductName
                Else
                    .Text = value
                End If
            End With
        End Set
    End Property

End Class
End Namespace
