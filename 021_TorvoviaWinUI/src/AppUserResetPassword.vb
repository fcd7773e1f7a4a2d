' Shows a modal dialog that resets the password of one app user. OpenForm stores the user id and
' shows the dialog. OK calls RecordSave, which checks that the two entries match, loads the user
' by the id, sets the new password and saves it only when the record reports changes. Any failed
' step shows its message in an error label, which grows the dialog, and the dialog stays open so
' the user can retry. Cancel closes without saving.
Imports Torvovia.Core
Imports Torvovia.Interfaces


Public Class AppUserResetPassword


#Region " Fields "

    Private mAppUserId As Integer

#End Region


#Region " Form Variables "

    Private Const INFO As String = "Please enter a new password"

#End Region

#Region " Functions "

    Public Sub OpenForm(ByVal AppUserId As Object)

        ' A null id is refused before the dialog opens. Other values are passed unchecked to
        ' OpenRecord at save time.
        If AppUserId Is Nothing Then Throw New SystemException("Unable to reset password without a valid User Id.")

        Me.Id = AppUserId
        MyBase.ShowDialog()

    End Sub


#End Region

#Region " Constructors "

    ''' <summary>
    ''' Uses the default prompt text as the info label message.
    ''' </summary>
    Public Sub New(ByRef sysArgs As ISystemArguments)
        Me.New(sysArgs, INFO)

    End Sub

    Public Sub New(ByRef sysArgs As ISystemArguments, ByVal message As String)

        'This call is required by the form designer
        InitializeComponent()

        'Initialize local variables
        mSysArgs = sysArgs
        lblInfo.Text = message

    End Sub
#End Region

#Region " Form Events "


    Private Sub ButtonOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnOK.Click

        Try
            ' The dialog closes only when RecordSave returns True.
            If RecordSave() Then Me.Close()
        Catch ex As Exception
            SetError(ex.Message)
        End Try
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnCancel.Click
        Me.Close()
    End Sub

    Public Property Id() As Object
        Get
            Return mId
        End Get
        Set(ByVal Value As Object)
            mId = Value
        End Set
    End Property
    Private mId As Object


    Public Property Password() As String
        Get
            ' If the text box cannot be read, an empty string is returned.
            Try
                Return TxtPassword.Text
            Catch
                Return ""
            End Try
        End Get

        Set(ByVal Value As String)
            TxtPassword.Text = Value
        End Set
    End Property

    Public Property ConfirmPassword() As String
        Get
            Try
                Return TxtConfirmPassword.Text
            Catch
                Return ""
            End Try
        End Get

        Set(ByVal Value As String)
            TxtConfirmPassword.Text = Value
        End Set
    End Property

    Private Function FormIsValid() As IMethodResult

        ' Only checks that the two entries are equal, so two empty entries pass.
        If Me.Password <> Me.ConfirmPassword Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Confirm password does not match password.")
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function

    Public Function RecordSave() As Boolean

        Try

            'Save the record
            Dim lAppUser As Core.AppUser = New Core.AppUser(mSysArgs)

            ' The mismatch check runs before any database access.
            Dim ires = Me.FormIsValid
            ' Each failed step throws, and the Catch below turns it into a shown error and a False
            ' result.
            If ires.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(ires.ErrorMessage)

            With lAppUser

                'first we need to find the AppUser instance in the database
                ires = .OpenRecord(Me.Id)
                If ires.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(ires.ErrorMessage)
                .Password = Me.Password
                .SkipPasswordValidation = False

                ' When HasChanges reports no changes, no save happens and the method still returns
                ' True.
                If .HasChanges Then
                    ires = .SaveRecord
                    If ires.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(ires.ErrorMessage)
                End If

            End With

            Return True

        Catch ex As Exception
            SetError(ex.Message)
            Return False
        End Try
    End Function

    Private Sub SetError(ByVal ex As String)

        ' Measures the label before and after the new text and grows the form by the difference.
        ' For example, a label that goes from 15 to 45 pixels makes the form 30 pixels taller. A
        ' shorter message gives a negative difference, which shrinks the form.
        Dim origheight As Integer = Me.lblError.Height
        Me.lblError.Text = ex
        Dim heightChange As Integer = Me.lblError.Height - origheight
        Me.Height += heightChange
        Me.lblError.Visible = True

    End Sub

#End Region

End Class
