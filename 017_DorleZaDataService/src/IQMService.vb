' Declares the WCF contract through which clients sign in, read packhouse lookup lists and
' packrun, batch, pallet and pack data, change batches and record quality sample results. Most
' reads return DataTable or DataSet objects rather than typed models, so callers read columns by
' name. Several operations report success as a Boolean and pass detail back through ByRef
' parameters, which WCF carries in the reply message alongside the return value.
Imports System.ServiceModel
Imports DorleZa
Imports DorleZa.BusinessObjects

<ServiceContract()>
Public Interface IQMService

    ''' <summary>
    ''' Returns True or False; the error text, user id and full name come back only through the
    ''' ByRef parameters, not the return value.
    ''' </summary>
    <OperationContract()>
    Function LoginToFreshPack(szUser As String, _
                                      szPassword As String, _
                                      ByRef szErrorMessage As String, _
                                      ByRef nAppuserId As Integer, _
                                      ByRef szFullUserName As String) As Boolean


    <OperationContract()>
    Function GetServerDateTime() As Date

    <OperationContract()>
    Function GetPackrunOverviewData(currentBatchsOnly As Boolean) As DataTable

    <OperationContract()>
    Function GetPackhouseGraders() As DataTable

    <OperationContract()>
    Function GetAllPackruns(activeOnly As Boolean, fromStartDate As Date, toStartDate As Date) As DataTable

    <OperationContract()>
    Function PackrunEnquiry(packrunCode As String) As DataTable

    ''' <summary>
    ''' Reports the outcome as a Boolean and passes text back in resultMessage, the same pattern as
    ''' ChangePackrunBatch below.
    ''' </summary>
    <OperationContract()>
    Function GetCurrentBatchForPackrun(packrunCode As String, ByRef resultMessage As String) As Boolean

    <OperationContract()>
    Function GetCurrentPackrunBatch(szGrader As String) As DataTable

    <OperationContract()>
    Function ChangePackrunBatch(packrunCode As String, createNewBatch As Boolean, ByRef resultMessage As String) As Boolean

    <OperationContract()>
    Function GetMasterPackruns(activeOnly As Boolean, fromStartDate As Date, toStartDate As Date) As DataTable

    <OperationContract()>
    Function GetFruitClasses() As DataTable

    <OperationContract()>
    Function GetFruitSize() As DataTable

    <OperationContract()>
    Function GetPackTypes() As DataTable

    <OperationContract()>
    Function GetGrowers() As DataTable

    <OperationContract()>
    Function GetGrowMethods() As DataTable

    <OperationContract()>
    Function GetMarketHolds() As DataTable

    <OperationContract()>
    Function GetMaturityAreas() As DataTable

    <OperationContract()>
    Function GetVarieties() As DataTable

    <OperationContract()>
    Function PackOrPalletEnquiry(barcode As String) As DataTable

    <OperationContract()>
    Function PalletEnquiry(palletId As String, palletSumary As Boolean) As DataTable

    <OperationContract()>
    Function PackEnquiry(packId As String) As DataTable

    <OperationContract()>
    Function DatabaseVersion() As String

    ''' <summary>
    ''' Takes the sample as a QualitySampleResult business object and passes error text back through
    ''' errMsg, the same ByRef pattern as the login call.
    ''' </summary>
    <OperationContract>
    Function RecordSampleResult(oSampleResult As BusinessObjects.QualitySampleResult, ByRef errMsg As String) As Boolean

    <OperationContract>
    Function GetBatchStatusInfoByPackrun(packrun As String) As GetBatchStatusInfoResult

    <OperationContract>
    Function GetBatchStatusInfo(Packrun As String, batchCode As String) As GetBatchStatusInfoResult

    ''' <summary>
    ''' Unlike PalletEnquiry, the data comes back through the ByRef DataSet, while the Boolean and
    ''' errorMessage report the outcome.
    ''' </summary>
    <OperationContract>
    Function PalletEnquiryDataSet(palletNumber As String, ByRef palletDataSet As DataSet, ByRef errorMessage As String) As Boolean

End Interface
