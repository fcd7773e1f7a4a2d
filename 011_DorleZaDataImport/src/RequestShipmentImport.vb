' Satisfies the dispatch request import contract for shipments by returning Successful without
' reading the data set, the facility, the transaction or CancelImport.
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects

Public Class RequestShipmentImport
  Implements IDataImport

  Public Property CancelImport As Boolean Implements IDataImport.CancelImport


  Public Function ProcessImport(sysargs As Torvovia.Interfaces.ISystemArguments, dataSource As DispatchRequestDataSet, facility As Facility, dbtrans As System.Data.Common.DbTransaction) As Torvovia.Interfaces.IMethodResult Implements IDataImport.ProcessImport
    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
  End Function
End Class
