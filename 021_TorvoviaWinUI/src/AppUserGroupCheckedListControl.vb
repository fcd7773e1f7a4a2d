' Shows app user groups as a checked list and marks the ones linked to one parent record through
' one of two link tables, picked by ForeignKeyObject. Init must run first: it stores the business
' object and system arguments that every later call uses. RefreshCheckedListItems loads the group
' rows, RefreshData checks the groups linked to a parent id, and SaveData passes the checked and
' unchecked values back to the same link table when IsDirty is set.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class AppUserGroupCheckedListControl
    Inherits BaseCheckedListControl

    ''' <summary>
    ''' BusinessObject is set before InitCommon, so InitCommon keeps it instead of creating a new
    ''' AppUserGroup.
    ''' </summary>
    Public Overloads Sub Init(businessObject As AppUserGroup)
        If businessObject Is Nothing Then
            Throw New ArgumentNullException(NameOf(businessObject))
        End If
        If businessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If
        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)
    End Sub

    Protected Overrides Sub InitCommon(sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents
        ' A new group is created only when InitCommon is reached without a business object already
        ' set.
        If Me.BusinessObject Is Nothing Then Me.BusinessObject = New AppUserGroup(sysArgs)
    End Sub

    Public Enum ForeignKeyObjectIndex
        <Description("Core. App User Group To Object Security Group")> AppUserGroupToObjectSecurityGroup
        <Description("Core. App User To App User Group")> AppUserToAppUserGroup
    End Enum

    Public Property ForeignKeyObject As ForeignKeyObjectIndex

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ParentId As Integer

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject As AppUserGroup
        Get
            ' Returns Nothing when DataObject holds some other type.
            Return TryCast(DataObject, AppUserGroup)
        End Get
        Set(value As AppUserGroup)
            DataObject = value
        End Set
    End Property

    Public Sub RefreshCheckedListItems()
        Try
            ' Only the first two columns of the table are passed to BindData, so the list needs at
            ' least two. Errors are shown through ShowErr, not thrown.
            Dim dt As DataTable = BusinessObject.ListAsDataTableByDeletedDate(Date.Now)
            BindData(dt, dt.Columns(0).ColumnName, dt.Columns(1).ColumnName)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Sub RefreshData()
        RefreshData(ParentId)
    End Sub

    Public Sub RefreshData(newParentId As Integer)
        Try
            ' ParentId is stored before the zero check, so RefreshData(0) leaves ParentId at 0 and
            ' exits with no checks and IsDirty unchanged.
            If ParentId <> newParentId Then ParentId = newParentId
            Clear()
            If newParentId = 0 Then Exit Sub
            ' The parent id is an object security group id in the first mode and an app user id in
            ' the second. Both modes check items by AppUserGroupId.
            Select Case Me.ForeignKeyObject
                Case ForeignKeyObjectIndex.AppUserGroupToObjectSecurityGroup
                    Dim obj As New AppUserGroupToObjectSecurityGroup(mSysArgs)
                    For Each item As AppUserGroupToObjectSecurityGroup In obj.ListAsAppUserGroupToObjectSecurityGroupsByObjectSecurityGroupId(newParentId)
                        SetItemChecked(item.AppUserGroupId, True)
                    Next
                Case ForeignKeyObjectIndex.AppUserToAppUserGroup
                    Dim obj As New AppUserToAppUserGroup(mSysArgs)
                    For Each item As AppUserToAppUserGroup In obj.ListAsAppUserToAppUserGroupsByAppUserId(newParentId)
                        SetItemChecked(item.AppUserGroupId, True)
                    Next
            End Select
            ' Checks made while loading count as unchanged, so SaveData skips saving until the
            ' user edits.
            IsDirty = False
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Function SaveData(ByRef errMsg As String) As Boolean
        ' Returns True without touching errMsg.
        If IsDirty = False Then Return True
        Dim mr As IMethodResult = Nothing
        Select Case Me.ForeignKeyObject
            Case ForeignKeyObjectIndex.AppUserGroupToObjectSecurityGroup
                mr = New AppUserGroupToObjectSecurityGroup(mSysArgs).SaveCheckedListData(DataObject, "ObjectSecurityGroup", ParentId, GetCheckedValues(), GetUnCheckedValues(), Nothing)
            Case ForeignKeyObjectIndex.AppUserToAppUserGroup
                mr = New AppUserToAppUserGroup(mSysArgs).SaveCheckedListData(DataObject, "AppUser", ParentId, GetCheckedValues(), GetUnCheckedValues(), Nothing)
        End Select
        ' mr stays Nothing when ForeignKeyObject matches neither case, and that counts as success.
        If mr Is Nothing Then Return True
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = mr.ErrorMessage
            Return False
        Else
            Return True
        End If
    End Function

End Class
