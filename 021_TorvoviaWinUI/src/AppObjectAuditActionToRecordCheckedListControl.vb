' Displays audit actions as a checked list and marks the ones linked to a parent application
' object. Init stores an AuditAction, kept in DataObject, along with its system arguments.
' RefreshCheckedListItems fills the list from that object's table. RefreshData then checks the
' items whose links match a parent id, and SaveData hands the checked and unchecked values back to
' the link object. The ParentId that RefreshData records is the key that SaveData writes under.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class AppObjectAuditActionToRecordCheckedListControl
    Inherits BaseCheckedListControl

    Public Enum ForeignKeyObjectIndex
        <Description("Application Object Audit Action To Record")> AppObjectAuditActionToRecord
    End Enum

    Private _ForeignKeyObject As ForeignKeyObjectIndex
    Private _ParentId As String

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rejects a null object or missing SysArgs up front, because InitCommon reads ObjectEvents
    ''' from SysArgs.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As AuditAction)
        If businessObject Is Nothing Then
            Throw New ArgumentNullException(NameOf(businessObject))
        End If
        If businessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If
        Me.BusinessObject = businessObject
        Me.InitCommon(businessObject.SysArgs)
    End Sub

    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        Me.objObjectEvents = mSysArgs.ObjectEvents
        ' Keeps any object that Init has already set and creates a new AuditAction only when none
        ' exists.
        If Me.BusinessObject Is Nothing Then
            Me.BusinessObject = New AuditAction(sysArgs)
        End If
    End Sub

    Public Property ForeignKeyObject() As ForeignKeyObjectIndex
        Get
            Return _ForeignKeyObject
        End Get
        Set(value As ForeignKeyObjectIndex)
            _ForeignKeyObject = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property ParentId() As String
        Get
            ' A null ParentId reads as an empty string, so RefreshData's comparison and empty
            ' check treat null and empty alike.
            Return If(_ParentId Is Nothing, "", _ParentId)
        End Get
        Set(value As String)
            _ParentId = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property BusinessObject() As AuditAction
        Get
            ' TryCast returns Nothing when DataObject holds some other type.
            Return TryCast(DataObject, AuditAction)
        End Get
        Set(value As AuditAction)
            DataObject = value
        End Set
    End Property

    Public Overloads Sub RefreshCheckedListItems()
        Try
            Dim dt = BusinessObject.ListAsDataTableByDeletedDate(Date.Now)
            ' The first two columns of the table go to BindData, so a table with fewer than two
            ' columns raises an error that ShowErr reports.
            Me.BindData(dt, dt.Columns(0).ColumnName, dt.Columns(1).ColumnName)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overloads Sub RefreshData()
        Me.RefreshData(Me.ParentId)
    End Sub

    Public Overloads Sub RefreshData(parentId As String)
        Try
            If Me.ParentId <> parentId Then Me.ParentId = parentId
            ' Clear runs before the empty-id return, so an empty parent leaves the list reset.
            Clear()
            If parentId Is Nothing OrElse parentId.Length = 0 Then Return
            Select Case Me.ForeignKeyObject
                Case ForeignKeyObjectIndex.AppObjectAuditActionToRecord
                    Dim objList As New AppObjectAuditActionToRecord(mSysArgs)
                    For Each obj In objList.ListAsAppObjectAuditActionToRecordsByAppObject(parentId)
                        ' Each link record found for the parent checks the item whose value equals
                        ' its AuditActionId.
                        SetItemChecked(obj.AuditActionId, True)
                    Next
            End Select
            ' Checks set while loading are not user edits, so the control is marked clean and
            ' SaveData will skip it.
            IsDirty = False
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Shadows Function SaveData(ByRef errMsg As String) As Boolean
        ' An unchanged list returns success without writing anything.
        If Not IsDirty Then Return True
        Dim result As IMethodResult
        Select Case Me.ForeignKeyObject
            Case ForeignKeyObjectIndex.AppObjectAuditActionToRecord
                result = (New AppObjectAuditActionToRecord(mSysArgs)).SaveCheckedListData(Me.DataObject,
                                                            NameOf(AppObjectAuditActionToRecord.AppObjectName),
                                                            Me.ParentId,
                                                            Me.GetCheckedValues,
                                                            Me.GetUnCheckedValues,
                                                            Nothing)
                ' errMsg is assigned only on failure; on success it keeps the caller's value.
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    errMsg = result.ErrorMessage
                    Return False
                End If
        End Select
        Return True
    End Function

End Class
