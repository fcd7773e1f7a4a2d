''' <summary>
''' Receives system arguments and a transaction to create default database data.
''' </summary>
Public Interface IDefaultData

  Sub CreateDatabaseDefaults(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

End Interface
