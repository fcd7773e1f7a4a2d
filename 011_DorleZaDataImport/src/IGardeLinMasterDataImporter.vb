' Contract for importing a master data set and raising RecordSaved with a save's result, table
' name and code.
Imports Torvovia.Interfaces
Imports GardeLin.MasterData

Public Interface IGardeLinMasterDataImporter
    Sub ImportData(sysArgs As ISystemArguments,
                  dataSet As MasterDataSet)

    Event RecordSaved(methodResult As IMethodResult, tableName As String, code As String)
    Property CancelImport As Boolean
End Interface
