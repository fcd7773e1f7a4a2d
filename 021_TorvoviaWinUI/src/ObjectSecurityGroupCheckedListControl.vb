' Shows object security groups in a checked list and checks the groups linked to ParentId through
' one of two link tables, chosen by ForeignKeyObject. Init checks the business object and stores
' it as DataObject, then InitCommon caches mSysArgs. Nothing is bound at that point, so callers
' run RefreshCheckedListItems before RefreshData. SaveData writes the checked and unchecked values
' back through the same link type that RefreshData read.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports Torvovia.Core
Imports Torvovia.Interfaces

<ToolboxItem(False)> _
Public Class ObjectSecurityGroupCheckedListControl


#Region " Private Declarations "
	''' <summary>
	''' Explicit values 0 and 1; the selected value picks the branch in both RefreshData and
	''' SaveData.
	''' </summary>
	Public Enum ForeignKeyObjectIndex
		<Description("Core. App User Group To Object Security Group")> AppUserGroupToObjectSecurityGroup = 0
		<Description("Core. Object Security Map")> ObjectSecurityMap = 1
	End Enum
#End Region

#Region " Constructor "
	Public Sub New()
		InitializeComponent()
	End Sub
#End Region

#Region " Properties and Methods "
    ''' <summary>
    ''' Throws before storing anything, so DataObject is never set from a null object or one without
    ''' SysArgs.
    ''' </summary>
    Public Overloads Sub Init(ByVal objBusinessObject As ObjectSecurityGroup)
        If (objBusinessObject Is Nothing) Then
            Throw New ArgumentNullException("businessObject")
        End If

        If (objBusinessObject.SysArgs Is Nothing) Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If

        BusinessObject = objBusinessObject

        InitCommon(objBusinessObject.SysArgs)
    End Sub
    ''' <summary>
    ''' Loads no lists; items appear only once RefreshCheckedListItems is called.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents

        If (BusinessObject Is Nothing) Then
            BusinessObject = New ObjectSecurityGroup(sysArgs)
        End If
    End Sub
	Public Property ForeignKeyObject() As ForeignKeyObjectIndex
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Property ParentId() As Integer
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Property BusinessObject() As ObjectSecurityGroup
		Get
            If (TypeOf Me.DataObject Is ObjectSecurityGroup) Then
                Return CType(Me.DataObject, ObjectSecurityGroup)
            End If
			Return Nothing
		End Get
		Set(ByVal value As ObjectSecurityGroup)
			Me.DataObject = value
		End Set
	End Property

#End Region

#Region " List Items "
    Public Sub RefreshCheckedListItems()
        Try
            ' Passes the current time as the deleted-date argument. The first two columns become
            ' the value and display members.
            Dim dt As DataTable = BusinessObject.ListAsDataTableByDeletedDate(Date.Now())
            Me.BindData(dt, dt.Columns(0).ColumnName, dt.Columns(1).ColumnName)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

#Region " Presentable Data "
	Public Sub RefreshData()
		Me.RefreshData(ParentId)
	End Sub
	Public Sub RefreshData(ByVal newParentId As Integer)
		Try
			If Me.ParentId <> newParentId Then Me.ParentId = newParentId
			Me.Clear()
			' An id of 0 leaves every item unchecked and skips the lookup.
			If newParentId = 0 Then Return

			Select Case ForeignKeyObject
				' Both branches check items by ObjectSecurityGroupId. Here newParentId is an app
				' user group id; in the ObjectSecurityMap branch it is an object security id.
				Case ForeignKeyObjectIndex.AppUserGroupToObjectSecurityGroup
					With New AppUserGroupToObjectSecurityGroup(mSysArgs)
						For Each OSM As AppUserGroupToObjectSecurityGroup In .ListAsAppUserGroupToObjectSecurityGroupsByAppUserGroupId(newParentId)
                            Me.SetItemChecked(OSM.ObjectSecurityGroupId, True)
                        Next
					End With
				Case ForeignKeyObjectIndex.ObjectSecurityMap
					With New ObjectSecurityMap(mSysArgs)
						For Each OSM As ObjectSecurityMap In .ListAsObjectSecurityMapsByObjectSecurityId(newParentId)
                            Me.SetItemChecked(OSM.ObjectSecurityGroupId, True)
						Next
					End With
			End Select
			Me.IsDirty = False
		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)
		End Try
	End Sub
	Public Function SaveData(ByRef errMsg As String) As Boolean
		' Unchanged lists return True without a save call.
		If Not Me.IsDirty Then Return True

        Dim result As IMethodResult = Nothing
		Select Case ForeignKeyObject
			Case ForeignKeyObjectIndex.AppUserGroupToObjectSecurityGroup
                ' The parent type string matches the meaning of ParentId in each branch, and no
                ' property name is passed.
                result = New AppUserGroupToObjectSecurityGroup(mSysArgs).SaveCheckedListData(DataObject, "AppUserGroup", ParentId, GetCheckedValues(), GetUnCheckedValues(), Nothing)
			Case ForeignKeyObjectIndex.ObjectSecurityMap
                result = New ObjectSecurityMap(mSysArgs).SaveCheckedListData(DataObject, "ObjectSecurity", ParentId, GetCheckedValues(), GetUnCheckedValues(), Nothing)
		End Select

		' A Nothing result counts as success, and errMsg is set only when the status is not
		' Success.
		If (result Is Nothing) Then Return True
		If (result.Result <> Interfaces.IMethodResult.MethodResultStatus.Success) Then errMsg = result.ErrorMessage
		Return (result.Result = IMethodResult.MethodResultStatus.Success)
	End Function
#End Region

#Region "List Controls Load"
    Public Sub ListControlsLoad()
    End Sub
#End Region

End Class
