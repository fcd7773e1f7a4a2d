' Voyage import that reads nothing from the dataset, facility or transaction; CancelImport is
' stored but never read.
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports GardeLin.MasterData

Public Class RequestVoyageImport
	Implements IDataImport
	Private _CancelImport As Boolean
	Public Property CancelImport As Boolean Implements IDataImport.CancelImport
		Get
			Return _CancelImport
		End Get
		Set(ByVal value As Boolean)
			_CancelImport = value
		End Set
	End Property

	Public Function ProcessImport(sysArgs As ISystemArguments, dataSource As DispatchRequestDataSet, facility As Facility, dbTrans As Common.DbTransaction) As IMethodResult Implements IDataImport.ProcessImport
		' Any input, including an empty dataset, reports success.
		Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
	End Function

End Class
