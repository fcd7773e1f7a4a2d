' Shows the audit history of a business object in a history grid and, for the chosen entry, a
' field-by-field comparison of original and new values in a changes grid. A caller enters through
' one of three OpenForm overloads: by audit ID, by an already loaded audit record, or by object
' type, action and key, which lists every matching audit row. Focusing a history row turns its
' ObjectState text into the comparison table. The constructor binds column field names, sets a
' highlight rule for changed values and fills the lookup editors.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Public Class AuditBusinessObjectHistoryViewForm

#Region "Form Instance Management"

    ''' <summary>
    ''' mSysArgs must be assigned before NewCommon runs, because LoadListControls passes it to the
    ''' lookup loaders.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        InitializeComponent()
        NewCommon()
    End Sub

#End Region

#Region "Data Load Handlers"

    Public Sub OpenForm(ByVal auditID As Integer)
        Dim oAudit As New Core.Audit(mSysArgs)
        Dim meResult As IMethodResult = oAudit.OpenRecord(auditID)

        ' On any status other than Success the error is shown and the form closes, so the Audit
        ' overload only receives an opened record.
        If meResult.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, meResult)
            Me.Close()
        Else
            OpenForm(oAudit)
        End If
    End Sub

    Public Sub OpenForm(ByVal oAudit As Core.Audit)
        ' The form is shown before binding, so a load error is reported over a visible form.
        Me.Show()
        Try
            ' Binding the history grid can raise FocusedRowChanged. Clearing the flag first keeps
            ' the comparison built from oAudit.ObjectState from being replaced. Nothing here sets
            ' the flag back, so changing rows afterwards leaves the changes grid as it is.
            UpdateChangeGridOnHistoryRowChanged = False
            Me.GridHistory.DataSource = oAudit.GetRecordDataTable
            Me.GridChanges.DataSource = Core.Audit.ConvertRecordObjectStateToRecordComparisonTable(oAudit.ObjectState)
            ColFieldName.BestFit()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Sub OpenForm(ByVal objectType As String, ByVal eAction As IRadAudit.AuditAction, ByVal keyFieldName As String, ByVal keyValue As Object)
        Me.Show()
        Try
            RefreshData(objectType, eAction, keyFieldName, keyValue)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

#End Region

#Region "Screen Setup Method"

    Private Sub NewCommon()
        ColAuditId.FieldName = "AuditId"
        ColObjectType.FieldName = "ObjectType"
        ColAuditActionId.FieldName = "AuditActionId"
        ColEventDate.FieldName = "EventDate"
        ColObjectState.FieldName = "ObjectState"
        ColAppUserId.FieldName = "AppUserId"
        ColDeviceName.FieldName = "DeviceName"
        ColFieldName.FieldName = "FieldName"
        ColOrigValue.FieldName = "OrigValue"
        ColNewValue.FieldName = "NewValue"

        Dim formatCondition1 As DevExpress.XtraGrid.StyleFormatCondition = Me.GvChanges.FormatConditions.Item(0)
        formatCondition1.Enabled = True
        ' The expression becomes "[OrigValue] != [NewValue]", so only rows whose values differ are
        ' styled. It relies on the designer having defined at least one format condition on
        ' GvChanges.
        formatCondition1.Expression = "[" & ColOrigValue.FieldName & "] != [" & ColNewValue.FieldName & "]"

        LoadListControls()
    End Sub

    Public WriteOnly Property EnableDiffHighlighting() As Boolean
        Set(ByVal value As Boolean)
            Dim formatCondition1 As DevExpress.XtraGrid.StyleFormatCondition = Me.GvChanges.FormatConditions.Item(0)
            ' Turns the same first format condition that NewCommon configured on or off.
            formatCondition1.Enabled = value
        End Set
    End Property

    Private Sub LoadListControls()
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, RiLkpAppUserId, addItemIndex.BlankRow, Now())
        ControlLoadsModule.CmbAuditActionIdLoad(mSysArgs, RiLkpAuditActionId, addItemIndex.BlankRow, Now())
    End Sub

#End Region

#Region "Data Manipulation Methods"

    Private Sub RefreshData(ByVal objectType As String, ByVal eAction As IRadAudit.AuditAction, ByVal keyFieldName As String, ByVal keyValue As Object)
        Dim oAudit As New Core.Audit(mSysArgs)
        ' The flag is still True on this path, so focusing a row in the new source fills the
        ' changes grid through GvHistory_FocusedRowChanged.
        Dim dt As DataTable = oAudit.ListAsDataTableByObjectTypeActionTypeObjectId(objectType, eAction, keyFieldName, keyValue)
        Me.GridHistory.DataSource = dt
    End Sub

    Private Property UpdateChangeGridOnHistoryRowChanged As Boolean = True

#End Region

#Region "History Grid Event Handlers"

    Private Sub GvHistory_FocusedRowChanged(ByVal sender As Object, ByVal e As FocusedRowChangedEventArgs) Handles GvHistory.FocusedRowChanged
        If UpdateChangeGridOnHistoryRowChanged Then
            Try
                With Me.GvHistory
                    ' Rows that are not data rows, such as group rows, have no ObjectState, so the
                    ' comparison is cleared.
                    If .IsDataRow(e.FocusedRowHandle) Then
                        ' The cell's display text, not its raw value, is what gets parsed.
                        Me.ShowAuditChanges(.GetFocusedRowCellDisplayText(ColObjectState))
                    Else
                        Me.GridChanges.DataSource = Nothing
                    End If
                End With
            Catch ex As Exception
                ' After a parse error the grid is emptied so that no stale comparison stays on
                ' screen.
                mSysArgs.ShowErr(Me, ex)
                Me.GridChanges.DataSource = Nothing
            End Try
        End If
    End Sub

    Private Sub ShowAuditChanges(ByVal changeData As String)
        Me.GridChanges.DataSource = Core.Audit.ConvertRecordObjectStateToRecordComparisonTable(changeData)
        Me.ColFieldName.BestFit()
    End Sub

#End Region

#Region "Control Button Handlers"

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#End Region

End Class
