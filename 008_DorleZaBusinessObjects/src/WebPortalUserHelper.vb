' Links WebPortalUser records to ASP.NET Membership accounts and reads the security group
' functionality rows used by WebPortalSecurityObject. Each public method that calls Membership
' first runs SetConnectionDetails. That points the Membership and Profile providers at the
' database in the given system arguments and sets the application name, which the username-change
' stored procedure also receives. Saving either updates an existing membership account (password,
' email, approval and username, in that order) or creates one and writes its key back onto the
' portal user. Failures are mostly reported as MethodResult values or neutral defaults rather than
' thrown.
Imports System.Data.DataTable
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Linq
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Web.Profile
Imports System.Web.Security
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebPortalUserHelper

    ''' <summary>
    ''' Looks the account up by the portal user's AspUserId. If an account is found it is updated;
    ''' otherwise CreateNewUser runs, relying on the connection setup done here first.
    ''' </summary>
    Public Shared Function SaveAspNetUser(ByVal webPortalUser As WebPortalUser) As IMethodResult
        Dim retVal As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Try
            'Ensure that the connection string is correct. This can change for local or remote data depending on where the folder is.
            SetConnectionDetails(webPortalUser.SysArgs)
            'Check if the aspnet user already exists. 
            Dim aspUser As System.Web.Security.MembershipUser = Membership.GetUser(webPortalUser.AspUserId)
            If aspUser IsNot Nothing Then 'Then the user wants to update their membership details:
                With webPortalUser
                    ' Checks the password against the provider's own length, symbol and regex
                    ' settings before anything changes. An invalid password therefore leaves the
                    ' account untouched.
                    If Not CheckPasswordComplexity(Membership.Provider, webPortalUser.Password) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError,
                            "The password you provided is invalid. It must be at least seven characters long and have at least one non-alphanumeric character.")
                    End If
                    ' ChangePassword needs the current password, so ResetPassword is called with
                    ' the fixed answer that CreateNewUser registers. It supplies a generated
                    ' password, which is then replaced by the new one.
                    If Not aspUser.ChangePassword(aspUser.ResetPassword("Answer"), webPortalUser.Password) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Error updating aspnet password")
                    End If
                    'update the password and other details such as email from this user object:
                    aspUser.Email = webPortalUser.EmailAddress
                    ' The portal user's AccountStatus becomes the membership approval flag, and
                    ' UpdateUser saves it together with the email.
                    aspUser.IsApproved = webPortalUser.AccountStatus
                    Membership.UpdateUser(aspUser)
                    'Change the username:
                    If .Username <> aspUser.UserName Then
                        ' The rename runs after UpdateUser has already saved the email and
                        ' approval changes. A rename failure returns its own result, but those
                        ' changes stay saved.
                        retVal = ChangeUsername(.SysArgs, aspUser.UserName, .Username)
                        If retVal.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return retVal                                                   ' return the new returVal.
                        End If
                    End If
                End With
                Return retVal
            Else 'otherwise the current user needs to be created.
                retVal = CreateNewUser(webPortalUser)
            End If
        Catch ex As Exception
            retVal = New MethodResult(IMethodResult.MethodResultStatus.ValidationError, ex.Message)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Changes only the portal record: it finds it by membership GUID, sets Password and returns
    ''' whatever SaveRecord returns. A failed lookup returns the lookup's result unchanged.
    ''' </summary>
    Public Shared Function ChangeUserPassword(sysArgs As ISystemArguments, aspUserId As Guid, newPassword As String) As IMethodResult
        Try
            Dim portalUser = New WebPortalUser(sysArgs)
            Dim filterArgs = New WebPortalUser.FilterArguments
            filterArgs.AspUserId("=") = aspUserId
            Dim retVal = portalUser.OpenRecordByFilterArguments(filterArgs)
            If retVal.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return retVal
            End If
            portalUser.Password = newPassword
            retVal = portalUser.SaveRecord
            Return retVal
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Exception Thrown: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns False when the GUID has no membership account or any call fails, so "not locked"
    ''' also covers "unknown".
    ''' </summary>
    Public Shared Function GetLockedOutStatus(portalUser As WebPortalUser) As Boolean
        Try
            'Ensure that the connection string is correct. This can change for local or remote data depending on where the folder is.
            SetConnectionDetails(portalUser.SysArgs)
            'Check if the aspnet user already exists. 
            Dim aspUser As System.Web.Security.MembershipUser = Membership.GetUser(portalUser.AspUserId)
            If aspUser Is Nothing Then
                'Then the user has no membership:
                Return False
            End If
            Return aspUser.IsLockedOut
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A user with no membership account counts as successfully unlocked, since there is nothing to
    ''' unlock.
    ''' </summary>
    Public Shared Function UnlockAccount(portalUser As WebPortalUser) As IMethodResult
        Try
            'Ensure that the connection string is correct. This can change for local or remote data depending on where the folder is.
            SetConnectionDetails(portalUser.SysArgs)
            'Check if the aspnet user already exists. 
            Dim aspUser As System.Web.Security.MembershipUser = Membership.GetUser(portalUser.AspUserId)
            If aspUser Is Nothing Then
                'Then the user has no membership:
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            If Not aspUser.UnlockUser() Then
                Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Unable to unlock user account")
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per functionality granted to the user's security group, joined from the user
    ''' through the group. Callers read the FunctionalityId column. Any exception gives Nothing,
    ''' which PopulateSavedFunctionalityIds treats as no functionalities.
    ''' </summary>
    Public Shared Function GetWebPortalUserSecurityData(sysArgs As ISystemArguments, aspUserId As Guid) As DataTable
        Try
            Dim securityTable As New DataTable
            Dim sqlString As String =
            "SELECT WebPortalUser.WebPortalUserId, WebPortalUser.Username, SecurityGroup.SecurityGroupCode, " &
                "SecurityGroup.SecurityGroupDescription, Functionality.FunctionalityId, Functionality.FunctionalityType " &
            "FROM WebPortalUser INNER JOIN SecurityGroup ON WebPortalUser.SecurityGroupId = SecurityGroup.SecurityGroupId " &
                "INNER JOIN SecurityGroupFunctionality ON SecurityGroup.SecurityGroupId = SecurityGroupFunctionality.SecurityGroupId " &
                "INNER JOIN Functionality ON SecurityGroupFunctionality.FunctionalityId = Functionality.FunctionalityId"
            Dim orderBy As String = ""
            Dim groupBy As String = ""

            Dim arrayList As New List(Of IFilterParameter)
            arrayList.Add(New FilterParameter("[dbo].[WebPortalUser]", "ASPUserId", DbType.Guid, aspUserId))
            ' Keeps only group and functionality links whose DeletedDate is later than the current
            ' time.
            arrayList.Add(New FilterParameter("[dbo].[SecurityGroupFunctionality]", "DeletedDate", DbType.Date, Now, ">"))
            Dim whereString As String = Data.CreateWhereFromArrayList(arrayList)
            Using command As Common.DbCommand = Data.CreateCommand(sysArgs, Nothing, arrayList, sqlString, whereString, orderBy, groupBy)
                Return Data.ExecuteDataTable(sysArgs, Nothing, command)
            End Using
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses reflection to overwrite the providers' non-public connection string field, so
    ''' Membership and Profile calls hit the database in the system arguments. If a provider type
    ''' has no such field, it is silently left as configured.
    ''' </summary>
    Private Shared Sub SetConnectionDetails(sysArgs As ISystemArguments)
        Dim connectionString = sysArgs.Db.ConnectionString
        Dim fi = Membership.Provider.GetType().GetField("_sqlConnectionString", BindingFlags.Instance Or BindingFlags.NonPublic)
        If fi IsNot Nothing Then
            fi.SetValue(Membership.Provider, connectionString)
        End If
        Dim fiProfileManager = ProfileManager.Provider.GetType().GetField("_sqlConnectionString", BindingFlags.Instance Or BindingFlags.NonPublic)
        If fiProfileManager IsNot Nothing Then
            fiProfileManager.SetValue(ProfileManager.Provider, connectionString)
        End If
        ' The application name scopes every later Membership lookup, and ChangeUsername passes the
        ' same value to the stored procedure.
        Membership.ApplicationName = "DorleZaWebPortal"
    End Sub

    Private Shared Sub AddCommandParameter(command As SqlCommand, paramName As String, dbType As SqlDbType, value As Object)
        ' Adds the "@" prefix, so callers pass bare parameter names.
        Dim p As SqlParameter = command.Parameters.Add("@" & paramName, dbType)
        p.Direction = ParameterDirection.Input
        p.Value = value
    End Sub

    Private Shared Function CreateNewUser(portalUser As WebPortalUser) As IMethodResult
        Try
            Dim createStatus As System.Web.Security.MembershipCreateStatus
            ' Registers fixed question and answer strings and approves the account at once. The
            ' answer must match what SaveAspNetUser later passes to ResetPassword.
            Dim newUser As MembershipUser = Membership.CreateUser(portalUser.Username, portalUser.Password, portalUser.EmailAddress, "Question", "Answer", True, createStatus)
            Select Case createStatus
                Case MembershipCreateStatus.Success
                    ' Copies the new account key onto the portal user so later lookups by
                    ' AspUserId find this account.
                    portalUser.AspUserId = newUser.ProviderUserKey
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Case MembershipCreateStatus.DuplicateUserName
                    Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError,
                            String.Format("Username {0} is already in use. Please enter a new username", portalUser.Username))
                Case MembershipCreateStatus.DuplicateEmail
                    Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError,
                        "There already exists a user with this email address.")
                Case MembershipCreateStatus.InvalidEmail
                    Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError,
                        "The email address you provided in invalid.")
                Case MembershipCreateStatus.InvalidAnswer
                    Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError,
                        "The security answer was invalid.")
                Case MembershipCreateStatus.InvalidQuestion
                    Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError,
                        "The security question was invalid.")
                Case MembershipCreateStatus.InvalidPassword
                    Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError,
                        "The password you provided is invalid. It must be at least seven characters long and have at least one non-alphanumeric character.")
                Case Else
                    Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError,
                        "There was an unknown error; the user account was not created.")
            End Select
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Calls the membership rename stored procedure directly on the system arguments connection.
    ''' The procedure reports its outcome as a return code rather than a result set.
    ''' </summary>
    Private Shared Function ChangeUsername(sysArgs As ISystemArguments, oldUsername As String, newUsername As String) As IMethodResult
        Using connection As New SqlConnection
            connection.ConnectionString = sysArgs.Db.ConnectionString
            Dim command As New SqlCommand
            command.Connection = connection
            command.CommandText = "aspnet_Membership_ChangeUsername"
            command.CommandType = CommandType.StoredProcedure

            AddCommandParameter(command, "ApplicationName", VarChar, Membership.ApplicationName)
            AddCommandParameter(command, "OldUserName", VarChar, oldUsername)
            AddCommandParameter(command, "NewUserName", VarChar, newUsername)

            Dim returnParam As New SqlParameter("@ReturnValue", Int)
            returnParam.Direction = ParameterDirection.ReturnValue
            command.Parameters.Add(returnParam)

            connection.Open()
            command.ExecuteNonQuery()
            connection.Close()

            ' Starts at -1 so that a missing return value falls into the generic error branch.
            Dim retVal As Integer = -1
            If returnParam.Value IsNot Nothing Then
                retVal = Convert.ToInt32(returnParam.Value)
            End If

            ' Return codes: 0 is success, 1 means the old name does not exist, 2 means the new
            ' name is already taken. Any other code gives a generic error.
            Select Case retVal
                Case 0 'Username successfully changed.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Case 1 'User does not exist
                    Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, String.Format("Cannot change user name. {0} was Not found", oldUsername))
                Case 2 'Username already exists
                    Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, String.Format("Cannot change user name. User name {0} is already in use", newUsername))
                Case Else
                    Return New MethodResult(IMethodResult.MethodResultStatus.ValidationError, "Error changing user name")
            End Select
        End Using
    End Function

    ''' <summary>
    ''' Repeats the provider's password rules locally so an update can be rejected before the
    ''' password is reset. For example, with a minimum length of 7 and one required symbol,
    ''' "abc12!x" passes both checks while "abcdefg" fails the symbol count.
    ''' </summary>
    Private Shared Function CheckPasswordComplexity(membershipProvider As MembershipProvider, password As String) As Boolean
        If String.IsNullOrEmpty(password) Then
            Return False
        End If

        If password.Length < membershipProvider.MinRequiredPasswordLength Then
            Return False
        End If

        Dim numberOfNonAlphanumericCharacters As Integer = 0
        For i As Integer = 0 To password.Length - 1
            ' Counts every character that is neither a letter nor a digit, so spaces and
            ' punctuation both count toward the requirement.
            If Not System.Char.IsLetterOrDigit(password, i) Then
                numberOfNonAlphanumericCharacters += 1
            End If
        Next

        If numberOfNonAlphanumericCharacters < membershipProvider.MinRequiredNonAlphanumericCharacters Then
            Return False
        End If

        ' The provider's regex is only applied when one is configured; an empty expression skips
        ' this check.
        If Not String.IsNullOrEmpty(membershipProvider.PasswordStrengthRegularExpression) Then
            If Not Regex.IsMatch(password, membershipProvider.PasswordStrengthRegularExpression) Then
                Return False
            End If
        End If

        Return True
    End Function

End Class
