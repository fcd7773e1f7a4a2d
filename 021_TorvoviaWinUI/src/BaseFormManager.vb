Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class BaseFormManager
  Implements IRadBaseFormManager

  Private _sysArgs As ISystemArguments

  Private _appUserId As Integer
  'user cannot change once they have logged in!
  'so if we do not already have an appuserId then one will be required

  Private _AppUser As AppUser

  Private ReadOnly Property AppUser As AppUser
    Get
      If _AppUser Is Nothing Then
        _AppUser = New AppUser(_sysArgs)
        _AppUser.AddNew()
      End If
      With _AppUser
        ' The cached record is reloaded only when its ID differs from the user fixed at
        ' construction; a user ID of 0 gets a blank new record instead.
        If CInt(.ID) <> _appUserId Then
          If _appUserId = 0 Then
            .AddNew()
          Else
            ' If the record cannot be opened, a blank new record is used in its place.
            If .OpenRecord(_appUserId).Result <> IMethodResult.MethodResultStatus.Success Then
              .AddNew()
            End If
          End If
        End If
      End With
      Return _AppUser
    End Get
  End Property

  Public ReadOnly Property UseEnterKeyAsTab As Boolean Implements IRadBaseFormManager.UseEnterKeyAsTab
    Get
      ' With no logged-in user (ID 0) the preference is off and no record is loaded.
      If _appUserId = 0 Then Return False
      Return AppUser.UseEnterKeyAsTab
    End Get
  End Property

#Region "Properties"
  ' ReSharper disable once MemberCanBePrivate.Global
  Public Sub New(sysArgs As ISystemArguments)
    _sysArgs = sysArgs
    _appUserId = sysArgs.AppUserId
  End Sub

  ''' <summary>
  ''' Get the value of a setting
  ''' </summary>
  Public Function GetValue(branchName As String, keyName As String, defaultValue As String) As String Implements IRadBaseFormManager.GetValue
    ' With no user defaultValue is returned, and SetValue saves nothing.
    If _appUserId = 0 Then Return defaultValue
    Return AppUser.UserRegistry.GetValue(_appUserId, branchName, keyName, defaultValue)
  End Function

  ''' <summary>
  ''' Set the value of a setting
  ''' </summary>
  Public Sub SetValue(branchName As String, keyName As String, value As String) Implements IRadBaseFormManager.SetValue
    If _appUserId = 0 Then Exit Sub
    AppUser.UserRegistry.SetValue(_appUserId, branchName, keyName, value)

  End Sub

  Public ReadOnly Property SysArgs As ISystemArguments Implements IRadBaseFormManager.SysArgs
    Get
      Return _sysArgs
    End Get
  End Property

  Public Function GetTextTranslation(textToTranslate As String) As String Implements IRadBaseFormManager.GetTextTranslation

    If _sysArgs Is Nothing Then Return textToTranslate
    Return _sysArgs.CoreApp.Translator.GetTextTranslation(textToTranslate)

  End Function

#End Region

End Class
