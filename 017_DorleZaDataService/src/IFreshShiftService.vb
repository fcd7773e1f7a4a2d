' WCF service contract exposing one operation for grader production data export.
Imports DorleZa.DataExport
Imports System.ServiceModel
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

<ServiceContract()>
Public Interface IFreshShiftService

    <OperationContract()>
    Function GetGraderProductionData(ByRef args As FreshShiftExportArgs) As Boolean


End Interface
