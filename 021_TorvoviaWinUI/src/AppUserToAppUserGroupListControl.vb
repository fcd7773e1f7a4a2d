Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' List of the users linked to user groups (AppUserToAppUserGroup). AppUserGroupId limits it to
''' one group; 0 shows every group's users.
''' </summary>
Public Class AppUserToAppUserGroupListControl
    Inherits BaseListControl

    Private mAppUserGroupId As Integer

    Public Overloads Sub Init(ByVal businessObject As AppUserToAppUserGroup)
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        Me.DataObject = businessObject
        InitCommon(businessObject.SysArgs)
    End Sub

    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        If Me.DataObject Is Nothing Then Me.DataObject = New AppUserToAppUserGroup(sysArgs)
        If Me.EnableAutoDataLoading Then RefreshData()
    End Sub

    ''' <summary>
    ''' The group whose users are listed; setting it reloads the list when
    ''' AutoRefreshOnFilterChanged is on.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property AppUserGroupId As Integer
        Get
            Return mAppUserGroupId
        End Get
        Set(ByVal value As Integer)
            mAppUserGroupId = value
            If Me.AutoRefreshOnFilterChanged AndAlso mSysArgs IsNot Nothing Then RefreshData()
        End Set
    End Property

    Private Sub AppUserToAppUserGroupListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim filterArgs As New AppUserToAppUserGroup.FilterArguments
        If mAppUserGroupId <> 0 Then filterArgs.AppUserGroupId("=") = mAppUserGroupId
        gridRefreshArgs.FilterArgs = filterArgs
    End Sub

End Class
