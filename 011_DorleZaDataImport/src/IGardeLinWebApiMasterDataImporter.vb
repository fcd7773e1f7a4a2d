' Contract for importing master data that arrives through a WebApiMasterDataManager, with an
' optional transaction that defaults to Nothing.
Imports System.Data.Common
Imports Torvovia.Interfaces

Public Interface IGardeLinWebApiMasterDataImporter
    Sub ImportData(
        sysArgs As ISystemArguments,
        masterData As WebApiMasterDataManager,
        Optional trans As DbTransaction = Nothing
        )

    ''' <summary>
    ''' This event reports an object name where the data-set importer reports a table name.
    ''' </summary>
    Event RecordSaved(methodResult As IMethodResult, objectName As String, code As String)
    Property CancelImport As Boolean
End Interface
