' Abstract base that makes subclasses supply a table name and field names, and keeps the system
' arguments and transaction given at construction.
Imports Torvovia.Interfaces

Public MustInherit Class BaseViewObject

    Public MustOverride Function GetFieldNames() As String()
    Public MustOverride ReadOnly Property TableName As String

    Property SysArgs As ISystemArguments
    Property DbTransaction As Data.Common.DbTransaction

    Public Sub New(sysArgs As ISystemArguments, ByVal transaction As Data.Common.DbTransaction)
        Me.SysArgs = sysArgs
        Me.DbTransaction = transaction
    End Sub
End Class
