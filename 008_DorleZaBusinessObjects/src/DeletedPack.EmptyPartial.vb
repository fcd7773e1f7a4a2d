Imports Dapper
Imports Z.BulkOperations

Partial Public Class DeletedPack

End Class
