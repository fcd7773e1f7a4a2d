' Collects rows for one kind of record into a DataTable for a custom file format, and for some
' record kinds marks the source records once the export completes. Each class inherits
' BaseCustomFileExport. GetFileName supplies the name, GetFileData supplies the rows, and a
' CompleteExport override, where present, runs the follow-up step. Exports of many records query
' their view in batches of IDs and merge each batch into one table; exports of a single record
' query one view filtered by one ID. State shared between steps is the ID list or ID, a FileName
' set by the caller, and for despatches a record loaded once.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class CreditInvoiceCustomFileExport
    Inherits BaseCustomFileExport

    ''' <summary>
    ''' Set by the caller before GetFileName; if left unset, the name is only the extension, because
    ''' an unset String interpolates as empty.
    ''' </summary>
    Property FileName As String

    Public Sub New(sysargs As ISystemArguments, creditNoteIds As List(Of Integer), customFileFormatId As Integer)
        MyBase.New(sysargs, customFileFormatId)
        IDs = creditNoteIds
    End Sub

    Public Overrides Function GetFileName() As String
        Return $"{FileName}{GetFileExtension()}"
    End Function

    Protected Overrides Function GetFileData() As DataTable
        Dim results As New DataTable

        ' Splits the IDs into lists of at most 800 and runs one view query per list, so 2,000 IDs
        ' give lists of 800, 800 and 400 and three queries. Merging into the empty table takes its
        ' columns from the first batch, so an empty ID list returns a table with no columns or
        ' rows.
        For Each myBatch In IDs.InBatches(800)
            results.Merge(GetViewDataTable(
                          New vw_CustomFileExportCredits(SysArgs, Nothing),
                          New vw_CustomFileExportCredits.FilterArguments With {.CreditNoteIds = myBatch.ToList}))
        Next

        Return results
    End Function

    ''' <summary>
    ''' Returns a new MethodResult without touching the credit notes, so nothing is flagged after
    ''' this export.
    ''' </summary>
    Public Overrides Function CompleteExport() As IMethodResult
        Return New MethodResult()
    End Function
End Class


Public Class SalesInvoiceCustomFileExport
    Inherits BaseCustomFileExport

    Property FileName As String
    Private Property _customFileFormatId As Integer
    Private Property _sysArgs As Torvovia.Interfaces.ISystemArguments

    Public Sub New(sysargs As ISystemArguments, despatchids As List(Of Integer), customFileFormatId As Integer)
        MyBase.New(sysargs, customFileFormatId)
        IDs = despatchids
        _customFileFormatId = customFileFormatId
        _sysArgs = sysargs
    End Sub

    Public Overrides Function GetFileName() As String
        Return $"{FileName}{GetFileExtension()}"
    End Function

    Protected Overrides Function GetFileData() As DataTable
        Dim results As New DataTable

        ' The format record is read once, before batching, so every batch uses the same view
        ' chosen by the format's secondary export source.
        Dim myCFF As New CustomFileFormat(_sysArgs)
        myCFF.OpenRecord(_customFileFormatId)

        For Each myBatch In IDs.InBatches(800)
            ' Pallet, handling-unit and packaging-material sources each have their own summary
            ' view; any other source value falls through to the plain sales invoice view.
            Select Case myCFF.CustomFileFormatSecondaryExportSourceId
                Case CustomFileFormatSecondaryExportSource.CustomFileFormatSecondaryExportSourceIndex.SalesInvoicePalletSummary
                    results.Merge(GetViewDataTable(
                              New vw_CustomFileExportSaleInvoicePalletSummary(SysArgs, Nothing),
                              New vw_CustomFileExportSaleInvoicePalletSummary.FilterArguments With {.SalesInvioceIds = myBatch.ToList}))
                Case CustomFileFormatSecondaryExportSource.CustomFileFormatSecondaryExportSourceIndex.SalesInvoiceHandlingUnitSummary
                    results.Merge(GetViewDataTable(
                              New vw_CustomFileExportSaleInvoiceHandlingUnitSummary(SysArgs, Nothing),
                              New vw_CustomFileExportSaleInvoiceHandlingUnitSummary.FilterArguments With {.SalesInvioceIds = myBatch.ToList}))
                Case CustomFileFormatSecondaryExportSource.CustomFileFormatSecondaryExportSourceIndex.SalesInvoicePackagingMaterialSummary
                    results.Merge(GetViewDataTable(
                              New vw_CustomFileExportSaleInvoicePackagingMaterialSummary(SysArgs, Nothing),
                              New vw_CustomFileExportSaleInvoicePackagingMaterialSummary.FilterArguments With {.SalesInvioceIds = myBatch.ToList}))
                Case Else
                    results.Merge(GetViewDataTable(
                              New vw_CustomFileExportSaleInvoice(SysArgs, Nothing),
                              New vw_CustomFileExportSaleInvoice.FilterArguments With {.SalesInvioceIds = myBatch.ToList}))
            End Select
        Next

        Return results
    End Function

    Public Overrides Function CompleteExport() As IMethodResult
        Return New MethodResult()
    End Function
End Class


Public Class PackagingPurchaseOrderCustomFileExport
    Inherits BaseCustomFileExport

    Property FileName As String

    Public Sub New(sysargs As ISystemArguments, myIds As List(Of Integer), customFileFormatId As Integer)
        MyBase.New(sysargs, customFileFormatId)
        IDs = myIds
    End Sub

    Public Overrides Function GetFileName() As String
        Return $"{FileName}{GetFileExtension()}"
    End Function

    Protected Overrides Function GetFileData() As DataTable
        Dim results As New DataTable

        For Each myBatch In IDs.InBatches(800)
            results.Merge(GetViewDataTable(
                          New vw_CustomFileExportPackagingPurchaseOrders(SysArgs, Nothing),
                          New vw_CustomFileExportPackagingPurchaseOrders.FilterArguments With {.PackagingPurchaseOrderIds = myBatch.ToList}))
        Next

        Return results
    End Function

    Public Overrides Function CompleteExport() As IMethodResult
        Return New MethodResult()
    End Function
End Class

Public Class PurchaseOrderCustomFileExport
    Inherits BaseCustomFileExport

    Property FileName As String

    Public Sub New(sysargs As ISystemArguments, myIds As IEnumerable(Of Integer), customFileFormatId As Integer)
        MyBase.New(sysargs, customFileFormatId)
        IDs = myIds
    End Sub

    Public Overrides Function GetFileName() As String
        Return $"{FileName}{GetFileExtension()}"
    End Function

    Protected Overrides Function GetFileData() As DataTable
        Dim results As New DataTable

        For Each myBatch In IDs.InBatches(800)
            results.Merge(GetViewDataTable(
                          New vw_CustomFileExportPurchaseOrders(SysArgs, Nothing),
                          New vw_CustomFileExportPurchaseOrders.FilterArguments With {.PurchaseOrderIds = myBatch.ToList}))
        Next

        Return results
    End Function

    Public Overrides Function CompleteExport() As IMethodResult
        MyBase.CompleteExport()

        ' Runs after the base completion and flags every purchase order in IDs as Exported in one
        ' bulk update; that update's result is what the caller receives.
        Return New PurchaseOrder(SysArgs, Nothing).BulkUpdateFields(IDs.ToList, True, New BulkUpdateField("Exported", True))
    End Function
End Class

Public Class OperationalCostCustomFileExport
    Inherits BaseCustomFileExport

    ''' <summary>
    ''' Maps each operational cost object type to the IDs of its cost records; the key sets the view
    ''' filter in GetFileData and picks the business object to update in CompleteExport.
    ''' </summary>
    Property MyIds As New Dictionary(Of OperationalCostObjectType.OperationalCostObjectTypeIndex, List(Of Integer))

    Property FileName As String

    Public Sub New(sysargs As ISystemArguments, myIds As Dictionary(Of OperationalCostObjectType.OperationalCostObjectTypeIndex, List(Of Integer)), customFileFormatId As Integer)
        MyBase.New(sysargs, customFileFormatId)
        Me.MyIds = myIds
    End Sub

    Public Overrides Function GetFileName() As String
        Return $"{FileName}{GetFileExtension()}"
    End Function

    Protected Overrides Function GetFileData() As DataTable
        Dim results As New DataTable

        For Each myKey In MyIds.Keys
            ' Duplicates are removed before batching and each batch holds at most 500 IDs, so the
            ' list 5, 5, 7 gives one query for 5 and 7; each key runs its own queries with its
            ' type set on the filter.
            For Each myBatch In MyIds(myKey).Distinct.InBatches(500)
                Dim myArgs As New vw_CustomFileExportOperationalCosts.FilterArguments With {
                    .KeyIds = myBatch.ToList,
                    .OperationalCostObjectTypeId = myKey}
                Dim myView As New vw_CustomFileExportOperationalCosts(SysArgs, Nothing)
                Dim dt = GetViewDataTable(myView, myArgs)
                results.Merge(dt)
            Next

        Next

        Return results
    End Function

    Public Overrides Function CompleteExport() As IMethodResult
        MyBase.CompleteExport()

        ' Keys are handled in dictionary order, and the update list is used as stored, without the
        ' Distinct applied when reading rows.
        For Each myKey In MyIds.Keys
            Dim myList = MyIds(myKey)
            Dim myResult As IMethodResult
            ' Key 3 updates packrun costs, 2 despatch sundry costs, 4 credit note costs and 1
            ' purchase order sundry costs; any other key throws after earlier keys have already
            ' been updated.
            Select Case myKey
                Case 3
                    myResult = New PackrunOperationalCost(SysArgs, Nothing).BulkUpdateFields(myList, True, New BulkUpdateField("Exported", True))
                Case 2
                    myResult = New DespatchSundryCost(SysArgs, Nothing).BulkUpdateFields(myList, True, New BulkUpdateField("Exported", True))
                Case 4
                    myResult = New CreditNoteOperationalCost(SysArgs, Nothing).BulkUpdateFields(myList, True, New BulkUpdateField("Exported", True))
                Case 1
                    myResult = New PurchaseOrderSundryCost(SysArgs, Nothing).BulkUpdateFields(myList, True, New BulkUpdateField("Exported", True))
                Case Else
                    Throw New NotImplementedException("Unable to find the suitable business object for this operational cost type.")
            End Select
            ' Stops at the first failed update and returns its result; keys handled before it are
            ' not revisited.
            If Not myResult.IsSuccessful Then Return myResult
        Next

        ' Pass is returned only when every key's update succeeded, which includes an empty
        ' dictionary.
        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
    End Function
End Class

Public Class DespatchCustomFileExport
    Inherits BaseCustomFileExport

    Property DespatchId As Integer

    ''' <summary>
    ''' Loads the despatch on first use and caches it in _despatch, so GetFileName, GetFileData and
    ''' CompleteExport share one record. A failed open throws, and changing DespatchId after the
    ''' first load does not reload it.
    ''' </summary>
    Private ReadOnly Property Despatch As Despatch
        Get
            If _despatch Is Nothing Then
                Dim myDespatch As New Despatch(SysArgs)
                Dim myMR = myDespatch.OpenRecord(DespatchId)
                If Not myMR.IsSuccessful Then myMR.Throw()
                _despatch = myDespatch
            End If
            Return _despatch
        End Get
    End Property
    Dim _despatch As Despatch

    Public Sub New(sysargs As ISystemArguments, despatchId As Integer, customFileFormatId As Integer)
        MyBase.New(sysargs, customFileFormatId)
        Me.DespatchId = despatchId
    End Sub

    Public Overrides Function GetFileName() As String
        ' Naming the file after the despatch reference is what triggers the despatch load if it
        ' has not happened yet.
        Return $"{Despatch.DespatchRef}{GetFileExtension()}"
    End Function

    Protected Overrides Function GetFileData() As DataTable
        Dim results = GetViewDataTable(
                            New vw_CustomFileExportDespatchData(SysArgs, Nothing),
                            New vw_CustomFileExportDespatchData.FilterArguments With {
                                .DespatchId = DespatchId})


        ' Market clearances are filled in only under this registry setting; otherwise the view
        ' rows are returned unchanged.
        If Registry.AppReg(SysArgs).DOCTypeId = 3 Then
            ' Selects the code and description of each market joined to the clearances recorded
            ' for the despatch's order.
            Dim myData = RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(New OrderMarketClearances(SysArgs)).
              Select(Of Market)({"MarketCode", "MarketDescription"}).
              InnerJoin(Of OrderMarketClearances)(New Market).Execute(New OrderMarketClearances.FilterArguments With {.OrderId = Despatch.OrderId})
            Dim myCodes As EnumerableRowCollection(Of String) = (From dr As DataRow In myData Select dr.NzStr("MarketCode"))
            Dim myDescriptions As EnumerableRowCollection(Of String) = (From dr As DataRow In myData Select dr.NzStr("MarketDescription"))

            ' Both columns must exist in the view's output. The same joined text is written into
            ' every row, so clearances X and Y become "X, Y" on each line, and no clearances give
            ' empty text.
            If results.Columns.Contains("MarketClearanceCode") AndAlso results.Columns.Contains("MarketClearanceDescription") Then
                For Each dr In results.Rows
                    dr("MarketClearanceCode") = myCodes.ToList().ToDelimitedString(", ")
                    dr("MarketClearanceDescription") = myDescriptions.ToList().ToDelimitedString(", ")
                Next
            End If
        End If

        Return results
    End Function

    Public Overrides Function CompleteExport() As IMethodResult
        MyBase.CompleteExport()

        ' Sets EdiSent on the cached despatch and saves it; the save result becomes the completion
        ' result, so a failed save reaches the caller.
        With Despatch
            .EdiSent = True
            Return .SaveRecord()
        End With
    End Function

End Class

Public Class PackrunCustomFileExport
    Inherits BaseCustomFileExport

    Property PackrunId As Integer

    Public Sub New(sysargs As ISystemArguments, packrunId As Integer, customFileFormatId As Integer)
        ' Unlike the multi-record exports, this passes Nothing as a third base argument. With no
        ' CompleteExport override, completion is left to the base class.
        MyBase.New(sysargs, customFileFormatId, Nothing)
        Me.PackrunId = packrunId
    End Sub

    Public Overrides Function GetFileName() As String
        ' The packrun is opened again on every call rather than cached, and a failed open throws
        ' before any name is built.
        Dim myPackrun As New Packrun(SysArgs)
        Dim myMR = myPackrun.OpenRecord(PackrunId)
        If Not myMR.IsSuccessful Then myMR.Throw()
        Return $"{myPackrun.DescriptionField}{GetFileExtension()}"
    End Function

    Protected Overrides Function GetFileData() As DataTable
        Return GetViewDataTable(
                            New vw_CustomFileExportPackrunData(SysArgs, Nothing),
                            New vw_CustomFileExportPackrunData.FilterArguments With {
                                .PackrunId = PackrunId})
    End Function

End Class

Public Class InwardsReceiptCustomFileExport
    Inherits BaseCustomFileExport
    Property ReceiptId As Integer

    Public Sub New(sysargs As ISystemArguments, receiptId As Integer, customFileFormatId As Integer)
        MyBase.New(sysargs, customFileFormatId, Nothing)
        Me.ReceiptId = receiptId
    End Sub
    Public Overrides Function GetFileName() As String
        ' The receipt is loaded on each call only to read its number for the file name.
        Dim myReceipt As New InwardsReceipt(SysArgs)
        myReceipt.OpenRecord(ReceiptId)
        Return $"{myReceipt.InwardsReceiptNumber}{GetFileExtension()}"
    End Function

    Protected Overrides Function GetFileData() As DataTable
        ' A single view query filtered by the one receipt ID supplies all rows, so no batching or
        ' merging is involved.
        Return GetViewDataTable(New vw_InwardsReceiptEdiFileExport(SysArgs, Nothing),
                                  New vw_InwardsReceiptEdiFileExport.FilterArguments With {
                                      .InwardsReceiptId = ReceiptId})
    End Function
End Class
