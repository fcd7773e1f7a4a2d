' Pairs a WCF service contract, marked with System.ServiceModel attributes, with eight
' single-method interfaces, each carrying one of the contract's nine operations. Every operation
' is a parameterless Sub, so a caller passes no data in and gets no result value back.
Imports System.ServiceModel

''' <summary>
''' The contract of the multi-site services host; each IFreshPackMulti*Service asks it to run one job.
''' </summary>
<ServiceContract()>
Public Interface IFreshPackMultiServices

    <OperationContract()>
    Sub ExportSoh()

    <OperationContract()>
    Sub ExportSummaries()

    <OperationContract()>
    Sub Recycle()

    <OperationContract()>
    Sub AutoDownloadOrders()

    <OperationContract()>
    Sub AutoDeleteStock()

    <OperationContract()>
    Sub RecalculatePnl()

    <OperationContract()>
    Sub ImportReceipts()

    <OperationContract()>
    Sub CalculateInstoreProductSummaries()

    <OperationContract()>
    Sub ProcessUnsyncedReceiptData()

End Interface

Public Interface IFreshPackMultiSohService
    Sub ExportSoh()
End Interface

''' <summary>
''' This interface names its method ExportPackSummaries, while the contract's operation is
''' ExportSummaries. ImportReceipts is the one contract operation with no single-job interface of
''' its own.
''' </summary>
Public Interface IFreshPackMultiPackSummaryService
    Sub ExportPackSummaries()
End Interface

Public Interface IFreshPackMultiSystemService
    Sub Recycle()
End Interface

Public Interface IFreshPackMultiAutoDownloadOrdersService
    Sub AutoDownloadOrders()
End Interface

Public Interface IFreshPackMultiStockDeletionService
    Sub AutoDeleteStock()
End Interface

Public Interface IFreshPackMultiPnlService
    Sub RecalculatePnl()
End Interface

Public Interface IFreshPackMultiInstoreProductSummariesService
    Sub CalculateInstoreProductSummaries()
End Interface

Public Interface IFreshPackMultiOfflineReceiptService
    Sub ProcessUnsyncedReceiptData()
End Interface
