' Shows object-security items in a checked list, filtered by the parent chosen in
' LookUpEditParent, and checks the ones mapped to group ParentId for the property chosen in
' RadioGroupPropertyName. Init checks the business object, stores it as DataObject, then calls
' InitCommon, which caches mSysArgs and fills the parent lookup. Changing either editor rebinds
' the items and then reapplies the checks, in that order. SaveData sends the checked and unchecked
' values to ObjectSecurityMap for the same ParentId and PropertyName. Init must run first, because
' every refresh and save relies on mSysArgs.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.CheckedListBoxControl
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGauges.Win
Imports Torvovia.Core
Imports Torvovia.Interfaces

<ToolboxItem(False)> _
Public Class ObjectSecurityCheckedListControl

#Region " Private Declarations "
	''' <summary>
	''' Chooses the mapping table used by RefreshData and SaveData; ObjectSecurityMap is its only
	''' value.
	''' </summary>
	Public Enum ForeignKeyObjectIndex
        <Description("Core. Object Security Map")> ObjectSecurityMap = 0
	End Enum
#End Region

#Region " Constructor "
	Public Sub New()
		InitializeComponent()
	End Sub
#End Region

#Region " Public "
    ''' <summary>
    ''' Throws before storing anything, so a null object or one without SysArgs is never set as
    ''' DataObject.
    ''' </summary>
    Public Overloads Sub Init(ByVal objBusinessObject As ObjectSecurity)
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
	''' mSysArgs must be set before ListControlsLoad, because LookUpEditParentLoad builds an
	''' ObjectSecurity from it.
	''' </summary>
	Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
		mSysArgs = sysArgs
		objObjectEvents = mSysArgs.ObjectEvents

		' After Init the object is already set, so a default one is created only when InitCommon
		' is reached some other way.
		If (BusinessObject Is Nothing) Then
            BusinessObject = New ObjectSecurity(sysArgs)
		End If

		ListControlsLoad()
	End Sub
	Public Property ForeignKeyObject() As ForeignKeyObjectIndex
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Property ParentId() As Integer
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property BusinessObject() As ObjectSecurity
        Get
            ' Returns Nothing when DataObject holds another type, so callers such as
            ' RefreshCheckedListItems then fail inside their own error handlers.
            If (TypeOf Me.DataObject Is ObjectSecurity) Then
                Return CType(Me.DataObject, ObjectSecurity)
            End If
            Return Nothing
        End Get
        Set(ByVal value As ObjectSecurity)
            Me.DataObject = value
        End Set
    End Property
	Public Property ParentName() As String
		Get
			' The "< Any >" entry and Nothing both read as "", and the setter turns "" back into
			' "< Any >", so "" means no parent filter.
			If LookUpEditParent.EditValue Is Nothing Then Return ""
			Dim s As String = CStr(LookUpEditParent.EditValue)
			If s = "< Any >" Then Return ""
			Return s
		End Get
		Set(ByVal value As String)
			With LookUpEditParent
                If value = "" Then
                    .EditValue = "< Any >"
                Else
                    .EditValue = value
                End If
			End With
		End Set
	End Property
	Public Property PropertyName() As String
		Get
			If Me.RadioGroupPropertyName.EditValue Is Nothing Then Return ""
			Return CStr(Me.RadioGroupPropertyName.EditValue)
		End Get
		Set(ByVal value As String)
			Me.RadioGroupPropertyName.EditValue = value
		End Set
	End Property

	''' <summary>
	''' Queries through a new ObjectSecurity, so the bound business object is not changed, then adds
	''' the Any row before binding.
	''' </summary>
	Public Sub LookUpEditParentLoad()
        Dim objSecurity As New ObjectSecurity(mSysArgs)
        Dim dt As DataTable = objSecurity.ListUniqueParentsAsDataTable
        Core.Data.AddItemToDataTable(dt, Interfaces.Constants.addItemIndex.Any)
        UIHelper.ComboBoxBindDataTable(dt, LookUpEditParent)
	End Sub
#End Region

#Region " Event Handlers "
	Private Sub RadioGroupPropertyName_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioGroupPropertyName.EditValueChanged
		Try
			' Skipped during initialization so that setting the editors does not start queries.
			' Items are rebound before RefreshData because checks are applied by value to the
			' bound items.
			If Me.IsInitializing = True Then Exit Sub
			Me.RefreshCheckedListItems()
			Me.RefreshData()
        Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)
		End Try
	End Sub
	Private Sub LookUpEditParent_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LookUpEditParent.EditValueChanged
		Try
			If Me.IsInitializing = True Then Exit Sub
			Me.RefreshCheckedListItems()
			Me.RefreshData()
		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)
		End Try
	End Sub
#End Region

#Region " List Items "
    Public Sub RefreshCheckedListItems()
        Try
            Dim dt As DataTable = BusinessObject.ListAsDataTableByParent(Me.ParentName)
            ' The first column becomes the value member and the second the display text, so the
            ' table needs at least two columns; errors go to ShowErr.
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
    ''' <summary>
    ''' Clears all checks, then for a nonzero id checks each ObjectSecurityId mapped to that group
    ''' and PropertyName. Resetting IsDirty afterwards keeps these checks from counting as user
    ''' edits. For example, RefreshData(0) only stores 0 and clears.
    ''' </summary>
    Public Sub RefreshData(ByVal newParentId As Integer)
        Try
            If Me.ParentId <> newParentId Then Me.ParentId = newParentId
            Me.Clear()
            If newParentId = 0 Then Return

            Select Case ForeignKeyObject
                Case ForeignKeyObjectIndex.ObjectSecurityMap
                    With New ObjectSecurityMap(mSysArgs)
                        For Each osm As ObjectSecurityMap In .ListAsObjectSecurityMapsByObjectSecurityGroupIdAndPropertyName(newParentId, PropertyName)
                            Me.SetItemChecked(osm.ObjectSecurityId, True)
                        Next
                    End With
            End Select
            Me.IsDirty = False
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
	Public Function SaveData(ByRef errMsg As String) As Boolean
		' Nothing is saved when there are no edits, and errMsg is written only on failure.
		If Not Me.IsDirty Then Return True

		Dim result As IMethodResult = Nothing
		Select Case ForeignKeyObject
            Case ForeignKeyObjectIndex.ObjectSecurityMap
                result = New ObjectSecurityMap(mSysArgs).SaveCheckedListData(DataObject, "ObjectSecurityGroup", ParentId, GetCheckedValues(), GetUnCheckedValues(), PropertyName)
        End Select

		' A Nothing result, meaning no case matched, counts as success.
		If (result Is Nothing) Then Return True
		If (result.Result <> Interfaces.IMethodResult.MethodResultStatus.Success) Then errMsg = result.ErrorMessage
		Return (result.Result = IMethodResult.MethodResultStatus.Success)
	End Function
#End Region

#Region "List Controls Load"
    Public Sub ListControlsLoad()
        LookUpEditParentLoad()
        ' Selects the "< Any >" row that LookUpEditParentLoad has just added.
        ParentName = ""
    End Sub
#End Region
End Class
