' Contract for processing a dispatch request data set for one facility inside a database
' transaction the caller supplies. It also exposes a settable CancelImport flag.
Imports System.Data.Common
Imports GardeLin.MasterData
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Interface IDataImport
    Function ProcessImport(
                           sysArgs As ISystemArguments, dataSource As DispatchRequestDataSet, facility As Facility, dbTrans As DbTransaction
                           ) As IMethodResult
    Property CancelImport As Boolean
End Interface
