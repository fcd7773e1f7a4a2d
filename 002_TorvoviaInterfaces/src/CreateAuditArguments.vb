Imports System.Data.Common

''' <summary>
''' What IRadAudit.CreateAudit records: the action on one row of a business object, written in
''' the object's transaction.
''' </summary>
Public Class CreateAuditArguments

  Public Sub New(ByVal auditableBusinessObject As IRadAuditableBusinessObject)
    Me.AuditableBusinessObject = auditableBusinessObject
  End Sub

  Public ReadOnly Property AuditableBusinessObject As IRadAuditableBusinessObject
  Public Property Action As IRadAudit.AuditAction
  Public Property DbTrans As DbTransaction
  Public Property ObjectType As String
  Public Property Row As DataRow

End Class

''' <summary>
''' One column of an audited row, handed to IRadAuditableBusinessObject.BeforeAuditColumnWrite
''' before its lines are added to the audit.
''' </summary>
Public Class BeforeAuditColumnWriteArguments

  Public Sub New(ByVal action As IRadAudit.AuditAction, ByVal row As DataRow, ByVal column As DataColumn)
    Me.Action = action
    Me.Row = row
    Me.Column = column
  End Sub

  Public ReadOnly Property Action As IRadAudit.AuditAction
  Public ReadOnly Property Row As DataRow
  Public ReadOnly Property Column As DataColumn

  ''' <summary>
  ''' Create writes the current value, Delete the original value and Update both, original
  ''' first, each as &lt;Column DataRowVersion=...&gt;value&lt;/Column&gt;.
  ''' </summary>
  Public Sub AppendLine(ByVal lines As Text.StringBuilder)
    Select Case Action
      Case IRadAudit.AuditAction.Create
        AppendVersion(lines, DataRowVersion.Current)
      Case IRadAudit.AuditAction.Update
        AppendVersion(lines, DataRowVersion.Original)
        AppendVersion(lines, DataRowVersion.Current)
      Case IRadAudit.AuditAction.Delete
        AppendVersion(lines, DataRowVersion.Original)
    End Select
  End Sub

  Private Sub AppendVersion(ByVal lines As Text.StringBuilder, ByVal version As DataRowVersion)
    lines.AppendLine(String.Format("<{0} DataRowVersion={2}>{1}</{0}>", Column.ColumnName, Row.Item(Column.Ordinal, version), version))
  End Sub

End Class
