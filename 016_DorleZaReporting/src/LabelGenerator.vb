' Turns pallet, pack, bin, customer and seed-batch data into printed labels and pallet cards. Each
' job either becomes an XtraReport document sent to a network printer or a cloud print worker, or
' becomes data handed to a batch printing service when TCP/IP printing is enabled and the printer
' is of the iStar_Local type. Entry points such as PrintPalletCards,
' PrintPalletCardsWithDetailForReceipt, PrintPalletsWithPacks and CreateLabel queue a worker
' through a delegate's BeginInvoke and return Successful at once, so their result only says the
' job was started. The pallet-card workers fill a missing card format and copy count from the
' application registry for the card type, look up the printer mapped to that format and user,
' print, and then record a print job in its own transaction. The thread-static tray number links
' the print call to the StartPrint handler that picks the paper source.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces.AppExtensions
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects.LabelPrinting
Imports System.Runtime.CompilerServices
Imports DorleZa.BusinessObjects.Packing
Imports DorleZa.BusinessObjects.Packing.PackingRequestArgsFactory
Imports DorleZa.Interfaces.Enumerators
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects.PrinterType
Imports DorleZa.ApplicationLogic
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Instance members use the session arguments given to the constructor. Shared members take their
''' arguments as a parameter, so they can be queued and run without an instance.
''' </summary>
Public Class LabelGenerator
    Private WithEvents _sysArgs As ISystemArguments
    Private WithEvents _dbTrans As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Has the same parameters as CreateLabelAsync, so CreateLabel can queue that Shared worker
    ''' with BeginInvoke and pass every argument through unchanged.
    ''' </summary>
    Private Delegate Sub CreateLabelDelegate(packsList As IEnumerable(Of Integer), printer As Printer, sysargs As ISystemArguments, reworkRunId As Integer, labelType As LabelType, customerGroupId As Integer, despatchId As Integer, overrideValues As LabelPrintOverrideValues, copyQuantity As Integer)
    ''' <summary>
    ''' Shared by every instance, with one value per thread. It is set just before a print and put back to 0 in
    ''' a Finally, because the shared StartPrint handler PrintPalletCardByTray reads it when the
    ''' print starts. 0 means no tray handler is attached in
    ''' PrintPalletCardsWithDetailForReceiptAsync.
    ''' </summary>
    <ThreadStatic>
    Private Shared _PrintTrayNumber As Integer = 0

    ''' <summary>
    ''' The stored arguments are used by every instance method for registry settings, data objects,
    ''' printer lookup when no user is given, and error display.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, dbTrans As System.Data.Common.DbTransaction)
        Me._sysArgs = sysArgs
        Me._dbTrans = dbTrans
    End Sub

#Region "Predefined printing classes"

    ''' <summary>
    ''' The card type picks which registry defaults the pallet-card workers use. Full, SSCC, Temp
    ''' and Inwards each have a case there. Bin has no case in those Select blocks, so a Bin card
    ''' keeps whatever format and count the caller passed; the registry's bin settings are read only
    ''' in PreprintBinCards.
    ''' </summary>
    Public Enum PalletCardType
        Temp = 1
        Full = 2
        SSCC = 3
        Inwards = 4
        Bin = 5
    End Enum

#End Region

#Region "POST 2.0 - Voice Picking"
    ''' <summary>
    ''' Runs both workers directly on the calling thread, not through BeginInvoke. The base pallet
    ''' card is printed first and only when a base format is given, then the pack labels.
    ''' </summary>
    Public Overridable Function PrintBasePalletLabelWithPackLabels(baseLabeltypeId As Integer, baseLabelFormatId As Integer, palletIds As IEnumerable(Of Integer), packIds As IEnumerable(Of Integer), deviceUserId As Integer, printer As Printer) As IMethodResult
        If baseLabelFormatId > 0 Then
            ' The integer label type id is passed as the PalletCardType. One copy is printed, with
            ' no preview, and the base format id is used as the card format. With no printer
            ' given, the worker looks one up for deviceUserId.
            PrintPalletCardsAsync(palletIds, baseLabeltypeId, False, 1, printer, baseLabelFormatId, deviceUserId, 0, 0, 0)
        End If
        ' With a Nothing label type, the report path of CreateLabelAsync takes its layout from the
        ' first pack's own layout definition.
        CreateLabelAsync(packIds, printer, _sysArgs, 0, Nothing, 0, 0, Nothing, 0)

        ' Both workers catch and log their own errors, so Successful is returned even when nothing
        ' printed.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function
#End Region

#Region "PrintPalletCards"
    Private Delegate Sub PrintPalletCardsDelegate(palletIds As IEnumerable(Of Integer), type As PalletCardType, preview As Boolean, numCards As Integer, printer As Printer, palletCardFormatId As Integer, userId As Integer, packJobId As Integer, weight As Decimal, palletisationQtyToPrint As Integer)

    ''' <summary>
    ''' Only pallet ids, type, preview, count, printer, format, user, pack job, weight and
    ''' palletisation quantity reach the worker. The call returns before any printing happens.
    ''' </summary>
    Public Overridable Function PrintPalletCards(palletIds As IEnumerable(Of Integer), type As PalletCardType, preview As Boolean, Optional numCards As Integer = 0, Optional printer As Printer = Nothing, Optional palletCardFormatId As Integer = 0, Optional userId As Integer = 0, Optional packjobId As Integer = 0, Optional receiptId As Integer = 0, Optional batchId As Integer = 0, Optional productId As Integer = 0, Optional weight As Decimal = 0, Optional palletisationQtyToPrint As Integer = 0) As IMethodResult
        Dim proc As New PrintPalletCardsDelegate(AddressOf PrintPalletCardsAsync)
        ' AsyncProcessFinished runs on completion and only closes the wait handle. The worker's
        ' errors are logged and shown inside the worker, not passed back here.
        proc.BeginInvoke(palletIds, type, preview, numCards, printer, palletCardFormatId, userId, packjobId, weight, palletisationQtyToPrint, AddressOf AsyncProcessFinished, Nothing)
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function
#End Region

#Region "PrintPalletCardsWithDetailForReceipt"
    Private Delegate Sub PrintPalletCardsWithDetailForReceiptDelegate(palletIds As IEnumerable(Of Integer), type As PalletCardType, tran As System.Data.Common.DbTransaction, preview As Boolean, receiptId As Integer, batchId As Integer, productId As Integer, weight As Decimal, units As Integer, packDate As Date, numCards As Integer, printer As Printer, palletCardFormatId As Integer, userId As Integer)

    ''' <summary>
    ''' Queues PrintPalletCardsWithDetailForReceiptAsync with the caller's transaction. The worker
    ''' reads registry settings, the card format and the receipt detail data through that
    ''' transaction.
    ''' </summary>
    Public Overridable Function PrintPalletCardsWithDetailForReceipt(palletIds As IEnumerable(Of Integer), type As PalletCardType, tran As System.Data.Common.DbTransaction, preview As Boolean, receiptId As Integer, batchId As Integer, productId As Integer, weight As Decimal, units As Integer, packDate As Date, Optional numCards As Integer = 0, Optional printer As Printer = Nothing, Optional palletCardFormatId As Integer = 0, Optional userId As Integer = 0) As IMethodResult
        Dim proc As New PrintPalletCardsWithDetailForReceiptDelegate(AddressOf PrintPalletCardsWithDetailForReceiptAsync)
        proc.BeginInvoke(palletIds, type, tran, preview, receiptId, batchId, productId, weight, units, packDate, numCards, printer, palletCardFormatId, userId, AddressOf AsyncProcessFinished, Nothing)
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function
#End Region

#Region "POST 2.0 - PrintPalletsWithPacks"
    Private Delegate Sub PrintPalletsWithPacksDelegate(palletIds As IEnumerable(Of Integer), palletPacksMap As Dictionary(Of String, IEnumerable(Of Integer)), printer As Printer, type As PalletCardType, preview As Boolean, labelType As LabelType, customerGroupId As Integer, palletCardFormatId As Integer, userId As Integer)

    Public Function PrintPalletsWithPacks(palletIds As IEnumerable(Of Integer), palletPacksMap As Dictionary(Of String, IEnumerable(Of Integer)), printer As Printer, type As PalletCardType, printPacks As Boolean, labelType As LabelType, customerGroupId As Integer, Optional palletCardFormatId As Integer = 0, Optional userId As Integer = 0) As IMethodResult
        Dim proc As New PrintPalletsWithPacksDelegate(AddressOf PrintPalletsWithPacksAsync)
        ' printPacks goes into the delegate parameter named preview, which is the target's
        ' printPacks. The worker's IMethodResult is thrown away because the delegate is a Sub.
        proc.BeginInvoke(palletIds, palletPacksMap, printer, type, printPacks, labelType, customerGroupId, palletCardFormatId, userId, New AsyncCallback(AddressOf AsyncProcessFinished), Nothing)
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

#End Region

#Region "GetPrinter"
    ''' <summary>
    ''' Finds the printer mapped to a pallet card format for one user. The user is the one passed
    ''' in, or the session user when userId is 0 or less.
    ''' </summary>
    Public Overridable Function SelectPalletCardPrinter(palletCardFormatId As Integer, Optional userId As Integer = 0) As Printer
        Dim args As New DorleZa.BusinessObjects.PrinterPalletCardFormatMap.FilterArguments
        If userId > 0 Then
            args.AppUserId("=") = userId
        Else
            args.AppUserId("=") = _sysArgs.AppUserId
        End If
        args.PalletCardFormatId("=") = palletCardFormatId
        ' Matching the empty date keeps only map rows that have not been deleted.
        args.DeletedDate("=") = Torvovia.Interfaces.Constants.EmptyDateValue
        Dim map As New DorleZa.BusinessObjects.PrinterPalletCardFormatMap(_sysArgs)
        Dim result = map.OpenRecordByFilterArguments(args)
        If result.IsSuccessful = False Then
            result.ErrorMessage = String.Format("Failed to find a valid printer configuration: {0}", result.ErrorMessage)
            ' A failed lookup does not return Nothing. It throws, with the lookup error prefixed,
            ' so callers do not need to check the printer for Nothing.
            result.Throw()
        End If
        Return map.Printer
    End Function
#End Region

    ''' <summary>
    ''' Treats a printer as usable only when it exists and has a positive ID. A new, unsaved Printer
    ''' object fails this check.
    ''' </summary>
    Protected Overridable Function IsValidPrinter(printer As Printer)
        Return printer IsNot Nothing AndAlso printer.ID > 0
    End Function

#Region "CreateLabel"
    ''' <summary>
    ''' Returns Successful as soon as the worker is queued. Missing label data and printing errors
    ''' are only logged by CreateLabelAsync.
    ''' </summary>
    Public Shared Function CreateLabel(packsList As IEnumerable(Of Integer), printer As Printer, sysargs As ISystemArguments, Optional reworkRunId As Integer = 0, Optional labelType As LabelType = Nothing, Optional customerGroupId As Integer = 0, Optional despatchId As Integer = 0, Optional overrideValues As LabelPrintOverrideValues = Nothing, Optional copyQuantity As Integer = 0) As IMethodResult
        Dim proc As New CreateLabelDelegate(AddressOf CreateLabelAsync)
        proc.BeginInvoke(packsList, printer, sysargs, reworkRunId, labelType, customerGroupId, despatchId, overrideValues, copyQuantity, New AsyncCallback(AddressOf AsyncProcessFinished), Nothing)
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function
#End Region

#Region "ReprintLabels"
    ''' <summary>
    ''' Sends already loaded packs back through CreateLabel. One job is queued for each combination
    ''' of product label type and rework run.
    ''' </summary>
    Public Shared Function ReprintLabels(packList As IEnumerable(Of Pack), printer As Printer, sysargs As ISystemArguments) As IMethodResult
        Try
            ' A printer with no network share is rejected before anything is queued. A Nothing
            ' printer throws here and comes back as an Exception result from the Catch.
            If String.IsNullOrEmpty(printer.NetworkShare) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "Network share not specified for selected printer.")
            End If

            ' Example: packs A (label type 1, run 0), B (label type 1, run 7) and C (label type 2,
            ' run 0) give three CreateLabel calls, {A}, {B} with run 7, and {C}. No label type
            ' object is passed, so each call takes its layout from its first pack.
            For Each packGroup In packList.GroupBy(Function(pack) pack.Product.LabelTypeId)
                Dim groupedPacks As IEnumerable(Of Pack) = packGroup.ToList
                For Each reworkGroup In groupedPacks.GroupBy(Function(pack) pack.ReworkRunId)
                    ' All packs in the group share this rework run id. A positive id sends them to
                    ' the rework label data and the pack's rework layout.
                    Dim reworkRunId As Integer = reworkGroup(0).ReworkRunId
                    If reworkRunId > 0 Then
                        CreateLabel((From p In reworkGroup Select CInt(p.ID)), printer, sysargs, reworkRunId)
                    Else
                        CreateLabel((From p In reworkGroup Select CInt(p.ID)), printer, sysargs)
                    End If
                Next

            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function
#End Region

#Region "PreprintFieldPacklabels"
    ''' <summary>
    ''' Prints labels straight from caller-supplied text with no database read. Each inner list is
    ''' one label: pack number, picker code, first name, last name and payroll code, in that order.
    ''' </summary>
    Public Sub PreprintFieldPackLabels(packNumbers As List(Of List(Of String)), labelType As LabelType, printer As Printer)
        Try
            Dim printProof As New ProofLabel()
            ' An empty layout definition leaves the default ProofLabel layout in use. The
            ' multicolumn settings are applied only after a stored layout is loaded.
            If labelType.LayoutDefinition.Length > 0 Then
                Using ms As New System.IO.MemoryStream(System.Convert.FromBase64String(labelType.LayoutDefinition))
                    printProof.LoadLayout(ms)
                End Using
                If labelType.LabelTypeFormatId = 2 Then 'If label type is Multicolumn set MultiColumn Count and Rows Per Page
                    printProof.SetMultiColumnCount(labelType.PerPageX)
                    printProof.SetRowsPerPage(labelType.PerPageY)
                End If
            End If
            ' Clearing the source, member and schema stops the stored layout's own data binding
            ' from being used, before the table is built below.
            printProof.DataSource = Nothing
            printProof.DataMember = String.Empty
            printProof.DataSourceSchema = String.Empty
            Dim dt As New DataTable
            dt.Columns.Add(New DataColumn("PackNumber", GetType(String)))
            dt.Columns.Add(New DataColumn("PickerCode", GetType(String)))
            dt.Columns.Add(New DataColumn("PickerFirstName", GetType(String)))
            dt.Columns.Add(New DataColumn("PickerLastName", GetType(String)))
            dt.Columns.Add(New DataColumn("PickerPayrollCode", GetType(String)))
            For Each labelData In packNumbers
                Dim currentDataRow As DataRow = dt.NewRow
                ' Each inner list must have at least five items. A shorter list throws an index
                ' error, which the Catch rethrows to the caller.
                currentDataRow(0) = labelData(0)
                currentDataRow(1) = labelData(1)
                currentDataRow(2) = labelData(2)
                currentDataRow(3) = labelData(3)
                currentDataRow(4) = labelData(4)

                dt.Rows.Add(currentDataRow)
            Next

            ' An empty outer list produces no rows and is reported as an error instead of printing
            ' a blank page.
            If dt.Rows.Count = 0 Then
                Throw New ApplicationException("Label data not found")
            End If

            'Update the datasource of the report with the datatable created
            printProof.DataSource = dt
            ' The handler reads _PrintTrayNumber on this thread when the print starts. That is why
            ' the value is set before Print and cleared only in the Finally.
            If printer.SpecifyPrintTray Then
                _PrintTrayNumber = printer.PrinterTrayKind
                AddHandler printProof.PrintingSystem.StartPrint, AddressOf PrintPalletCardByTray
            End If

            ' Prints directly to the network share, so this path never uses cloud printing or the
            ' batch service.
            Using printTool As New ReportPrintTool(printProof)
                printTool.Print(printer.NetworkShare)
            End Using
        Catch ex As Exception
            Throw
        Finally
            _PrintTrayNumber = 0
        End Try
    End Sub
#End Region

#Region "PrintPalletsWithPacksAsync"

    ''' <summary>
    ''' Prints each pallet's card and, when printPacks is set, its pack labels. palletPacksMap is
    ''' keyed by pallet number, and every pallet printed must have an entry there, otherwise a
    ''' KeyNotFoundException ends the job. Errors are shown to the user but not logged, and the
    ''' returned result is discarded when the method runs through the delegate.
    ''' </summary>
    Private Function PrintPalletsWithPacksAsync(palletIds As IEnumerable(Of Integer), palletPacksMap As Dictionary(Of String, IEnumerable(Of Integer)), printer As Printer, type As PalletCardType, printPacks As Boolean, labelType As LabelType, customerGroupId As Integer, palletCardFormatId As Integer, userId As Integer) As IMethodResult
        Dim masterRep As New DevExpress.XtraReports.UI.XtraReport
        ' Despite its name, numCards holds the card format id, and cardQty holds the number of
        ' copies for each pallet.
        Dim numCards As Integer = palletCardFormatId
        Dim cardQty As Integer = 0
        With Registry.AppReg(_sysArgs)
            ' A Bin type matches no case, so the format and copy count stay as passed (copies 0).
            ' With format 0, GetPalletReport throws on the report path.
            Select Case type
                Case PalletCardType.Full
                    If numCards = 0 Then numCards = .DefaultFullPalletCardFormat
                    If cardQty = 0 Then cardQty = .FullPalletCardQtyToPrint
                Case PalletCardType.SSCC
                    If numCards = 0 Then numCards = .DefaultSSCCPalletCardFormat
                    If cardQty = 0 Then cardQty = .SsccPalletCardQtyToPrint
                Case PalletCardType.Temp
                    If numCards = 0 Then numCards = .DefaultTempPalletCardFormat
                    If cardQty = 0 Then cardQty = .TempPalletCardQtyToPrint
                Case PalletCardType.Inwards
                    If numCards = 0 Then numCards = .DefaultInwardsPalletCardFormat
                    If cardQty = 0 Then cardQty = .InwardsPalletCardQtyToPrint
            End Select
        End With

        Try
            ' The printer lookup uses the format resolved above, so a 0 passed in uses the
            ' registry default.
            Dim printPalletCardTo As DorleZa.BusinessObjects.Printer = SelectPalletCardPrinter(numCards, userId)

            Dim EnableTcpIpPrinting As Boolean = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs).EnableTcpIpPrinting
            ' Local batch printing is used only when the registry allows TCP/IP printing and the
            ' mapped card printer is of the iStar_Local type. Otherwise cards and labels are
            ' rendered as reports.
            Dim UseLocalPrinting = EnableTcpIpPrinting AndAlso printPalletCardTo.PrinterTypeId = PrinterTypeIndex.iStar_Local
            Dim palletCardDataTable As New DataTable
            If UseLocalPrinting Then
                ' The EvdaNia data table holds rows for all requested pallets. Rows are grouped by
                ' PalletId below, so each pallet gets its own card.
                palletCardDataTable = New vw_CustomPalletCardData(_sysArgs, Nothing).ListAsEvdaNiaPalletCardDataTable(palletIds.ToList)
                If palletCardDataTable.Rows.Count = 0 Then Throw New ApplicationException("Pallet card data not found")

                Dim palletCardFormat As New DorleZa.BusinessObjects.PalletCardFormat(_sysArgs)
                Dim numberOfExportCards = 2
                Dim batchprintingServiceIP = ""
                Dim batchPrintingServicePort = 0
                With DorleZa.BusinessObjects.Registry.ComputerReg(_sysArgs)
                    batchprintingServiceIP = .BatchPrintServiceIpAddress
                    batchPrintingServicePort = .BatchPrintServicePort
                End With


                ' The format record supplies the fixed label template the batch service prints
                ' with. A missing record ends the job through the Catch.
                Dim result = palletCardFormat.OpenRecord(numCards)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)
                Dim printerSettings As New BusinessObjects.LabelPrinting.LabelPrinterSettings
                With printerSettings
                    .IpAddress = printPalletCardTo.IpAddress
                    .PortNumber = printPalletCardTo.Port
                    .EvdaNiaId = printPalletCardTo.EvdaniaId
                    .PrinterType = printPalletCardTo.PrinterTypeId
                End With
                Dim printingService = BusinessObjects.LabelPrinting.PrintingServiceFactory.GetBatchModePrintingService(_sysArgs, numberOfExportCards, batchprintingServiceIP, batchPrintingServicePort, -1, -1)

                ' One card goes to the batch service for each PalletId group. The group's first
                ' row gives the PalletNumber used to find its packs in the map.
                For Each pltGroup In palletCardDataTable.AsEnumerable.GroupBy(Function(x) x("PalletId"))
                    printingService.PrintPalletCard(_sysArgs, palletCardFormat.FixedLabelTemplate, pltGroup.CopyToDataTable(), printPalletCardTo.EvdaniaId)

                    Dim packIds = palletPacksMap(pltGroup(0)("PalletNumber"))
                    If printPacks Then
                        For Each packId In packIds
                            ' A fresh request is built and filled for each pack from its stored
                            ' packing data. The fixed template of labelType is then applied, so
                            ' labelType must be set when packs are printed here.
                            Dim request = PackingRequestArgsFactory.CreateBatchRequestPackingArgs(printPalletCardTo.PrinterTypeId)
                            PackingRequestArgsFactory.FillPackingArgs(_sysArgs, packId, request)
                            DALVATROPackLabelDefinition.FillLabelData(labelType.FixedLabelTemplate, request)
                            printingService.PrintBatchLabels(_sysArgs, request.Labels, printerSettings)
                        Next
                    End If
                Next
            Else
                ' On the report path, each pallet record is opened to get the PalletNumber that
                ' keys palletPacksMap.
                For Each palletId In palletIds
                    Dim printpallet As New Pallet(_sysArgs)
                    printpallet.OpenRecord(palletId)

                    Dim packIds = palletPacksMap(printpallet.PalletNumber)
                    ' cardQty copies of this pallet's card are appended to one master report, so
                    ' all pallets go out as a single job to the card printer.
                    masterRep.Pages.AddRange(GetPalletReport(palletId, type, _sysArgs, numCards, cardQty).Pages)
                    ' The name builds up as PalletNumber_ for each pallet, for example two pallets
                    ' give "P1_P2_". It is used as the job name when the report is sent to a cloud
                    ' printer.
                    masterRep.Name &= printpallet.PalletNumber & "_"
                    If printPacks Then
                        ' Printers are compared by ID. When the label printer is also the card
                        ' printer, each pallet's labels follow its card in the same job; otherwise
                        ' they print right away as a separate job on the label printer.
                        If printPalletCardTo.ID = printer.ID Then 'Same printer selected for labels. so merge reports
                            masterRep.Pages.AddRange(GetPacksReport(packIds, _sysArgs, labelType, customerGroupId).Pages)
                        Else
                            ' Runs on the current thread, in the order of the pallets. Its own
                            ' errors are logged there and do not stop the pallet loop.
                            CreateLabelAsync(packIds, printer, _sysArgs, 0, labelType, customerGroupId, 0, Nothing, 0)
                        End If
                    End If
                Next

                ' The master report is sent once, after every pallet and merged label page has
                ' been added.
                PrintReport(_sysArgs, masterRep, printPalletCardTo)

            End If

            ' Reached only when printing did not throw. The job is recorded against the card
            ' printer and all pallet ids, in a transaction of its own.
            Dim printJobResult = PalletCardCreated(_sysArgs, type, palletCardFormatId, printPalletCardTo.ID, printPalletCardTo.NetworkShare, palletIds.ToList)
            printJobResult.ThrowIfError($"Error creating print job transaction: {printJobResult.ErrorMessage}")
        Catch ex As Exception
            ' No LogError here, unlike the other pallet-card workers; the message is only shown to
            ' the user.
            _sysArgs.ShowErr(Nothing, ex.Message)
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function
#End Region

#Region "PrintPalletCardsAsync"
    ''' <summary>
    ''' The worker of PrintPalletCards. The card format and the copies default to the registry's for
    ''' the card type and the printer to the one mapped to the format; the cards of all pallets are
    ''' printed (or previewed) as one job and the job is recorded. Errors are logged and shown, as in
    ''' PrintPalletCardsWithDetailForReceiptAsync. The card layouts take no pack job, weight or
    ''' palletisation quantity.
    ''' </summary>
    Public Overridable Sub PrintPalletCardsAsync(palletIds As IEnumerable(Of Integer), type As PalletCardType, preview As Boolean, numCards As Integer, printer As Printer, palletCardFormatId As Integer, userId As Integer, packJobId As Integer, weight As Decimal, palletisationQtyToPrint As Integer)
        Try
            Dim cardFormatId As Integer = palletCardFormatId
            With Registry.AppReg(_sysArgs)
                ' As in the other workers, Bin has no case, so a Bin card needs an explicit format
                ' id and copy count.
                Select Case type
                    Case PalletCardType.Full
                        If cardFormatId = 0 Then cardFormatId = .DefaultFullPalletCardFormat
                        If numCards = 0 Then numCards = .FullPalletCardQtyToPrint
                    Case PalletCardType.SSCC
                        If cardFormatId = 0 Then cardFormatId = .DefaultSSCCPalletCardFormat
                        If numCards = 0 Then numCards = .SsccPalletCardQtyToPrint
                    Case PalletCardType.Temp
                        If cardFormatId = 0 Then cardFormatId = .DefaultTempPalletCardFormat
                        If numCards = 0 Then numCards = .TempPalletCardQtyToPrint
                    Case PalletCardType.Inwards
                        If cardFormatId = 0 Then cardFormatId = .DefaultInwardsPalletCardFormat
                        If numCards = 0 Then numCards = .InwardsPalletCardQtyToPrint
                End Select
            End With
            ' A printer passed in is used as is. Only Nothing triggers the lookup for the resolved
            ' format and the given or session user.
            If printer Is Nothing Then printer = SelectPalletCardPrinter(cardFormatId, userId)

            Dim report As New DevExpress.XtraReports.UI.XtraReport
            For Each palletId In palletIds
                report.Pages.AddRange(GetPalletReport(palletId, type, _sysArgs, cardFormatId, numCards).Pages)
            Next
            ' Preview only shows the dialog. The print job below is still recorded in both cases.
            If preview Then
                Using tool As New ReportPrintTool(report)
                    tool.ShowPreviewDialog()
                End Using
            Else
                PrintReport(_sysArgs, report, printer)
            End If

            ' Unlike PrintPalletsWithPacksAsync, this records the resolved cardFormatId.
            Dim printJobResult = PalletCardCreated(_sysArgs, type, cardFormatId, printer.ID, printer.NetworkShare, palletIds.ToList)
            printJobResult.ThrowIfError($"Error creating print job transaction: {printJobResult.ErrorMessage}")
        Catch ex As Exception
            _sysArgs.LogError(ex)
            _sysArgs.ShowErr(Nothing, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the card pages for one pallet. It loads the format, reads that pallet's card data,
    ''' adds organisation details and voice pick codes, and renders numCards copies from the
    ''' format's layout.
    ''' </summary>
    Private Shared Function GetPalletReport(palletId As Integer, type As PalletCardType, sysargs As ISystemArguments, defaultCardFormatId As Integer, numCards As Integer) As DevExpress.XtraReports.UI.XtraReport
        Dim report As New DevExpress.XtraReports.UI.XtraReport
        ' A format id of 0 or less goes to the Else branch, which throws, so callers always get a
        ' format error instead of an empty report.
        If defaultCardFormatId > 0 Then
            Dim palletCardFormat As New PalletCardFormat(sysargs)
            Dim result = palletCardFormat.OpenRecord(defaultCardFormatId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)

            Dim ms As New System.IO.MemoryStream(System.Convert.FromBase64String(palletCardFormat.LayoutDefinition))
            Dim palletCardData As New vw_CustomPalletCardData(sysargs, Nothing)
            Dim args As New vw_CustomPalletCardData.FilterArguments()
            args.PalletId("=") = palletId
            'Get a table containing pallet pallet card data
            Dim dt = palletCardData.ListAsDataTable(args)
            ' A pallet with no rows in the card data view is an error, not a silent zero-page
            ' result.
            If dt.Rows.Count = 0 Then Throw New Exception("Pallet card data not found")
            AddOrganisationInfoToDataTable(dt, sysargs, Nothing)
            Calculators.VoicePickCodeCalculator.ComputeForDataTable(dt)

            ' The view is filtered to one pallet, so this normally gives a single group. Grouping
            ' keeps each card bound only to its own pallet's rows.
            For Each pltGroup In dt.AsEnumerable.GroupBy(Function(row) row.NzInt("PalletId"))
                Dim dataTbl = pltGroup.CopyToDataTable
                ' numCards copies are rendered. A count of 0 or less adds no pages, for example
                ' when the registry copy count is 0.
                For i = 0 To numCards - 1
                    Dim cardReport As DevExpress.XtraReports.UI.XtraReport
                    ' A format flagged for a custom report gets its report class from the factory.
                    ' Any other format uses ProofPalletCard, and both then load the same stored
                    ' layout.
                    If palletCardFormat.UseCustomReport Then
                        cardReport = CustomPalletCardReportFormatFactory.GetCustomPalletCardReport(sysargs, palletCardFormat)
                    Else
                        cardReport = New ProofPalletCard
                    End If

                    cardReport.LoadLayout(ms)
                    cardReport.DataMember = String.Empty
                    cardReport.DataAdapter = Nothing

                    cardReport.DataSourceSchema = String.Empty
                    cardReport.DataSource = dataTbl
                    cardReport.ShowPreviewMarginLines = False
                    cardReport.ShowPrintStatusDialog = False
                    cardReport.ShowPreviewMarginLines = False

                    ' CreateDocument renders the pages now, so they exist to be copied into the
                    ' combined report.
                    cardReport.CreateDocument()

                    report.Pages.AddRange(cardReport.Pages)
                Next
            Next


        Else
            ' The card type name in the message tells the user which registry default is missing,
            ' for example "No default Full pallet card format set up."
            Throw New Exception($"No default {type.ToString} pallet card format set up.")
        End If

        report.ShowPrintMarginsWarning = False
        report.ShowPrintStatusDialog = False
        report.ShowPreviewMarginLines = False
        Return report
    End Function

    ''' <summary>
    ''' Renders the pack labels for one set of packs, for merging into a pallet's report. A positive
    ''' customer group uses the inwards product label data for that group; otherwise the standard
    ''' label data is used with prefill off.
    ''' </summary>
    Private Shared Function GetPacksReport(packIds As IEnumerable(Of Integer), sysargs As ISystemArguments, labelType As LabelType, customerGroupId As Integer) As XtraReport
        Dim report As New ProofLabel
        ' An empty layout keeps the default ProofLabel layout. The data binding is cleared either
        ' way before the table is set.
        If labelType.LayoutDefinition.Length > 0 Then
            Using ms As New System.IO.MemoryStream(System.Convert.FromBase64String(labelType.LayoutDefinition))
                report.LoadLayout(ms)
            End Using
        End If
        report.DataSource = Nothing
        report.DataMember = String.Empty
        report.DataSourceSchema = String.Empty

        Dim dt As DataTable
        If customerGroupId > 0 Then
            Dim args As New vw_CustomLabelInwardsProductData.FilterArguments()
            args.PackIds("=") = packIds
            args.CustomerGroupId("=") = customerGroupId
            dt = New vw_CustomLabelInwardsProductData(sysargs, Nothing).ListAsDataTable(args)
        Else
            'Create FilterArguments instance for packid
            Dim args As New vw_CustomLabelData.FilterArguments
            args.PackIds("=") = packIds
            dt = New vw_CustomLabelData(sysargs, Nothing).ListAsDataTable(args, False, Nothing)
        End If
        ' No matching label rows throws, which ends the calling pallet job and shows the message.
        If dt.Rows.Count = 0 Then Throw New ApplicationException("Label data not found")
        AddOrganisationInfoToDataTable(dt, sysargs, Nothing)
        Calculators.VoicePickCodeCalculator.ComputeForDataTable(dt)
        report.DataSource = dt
        report.ShowPreviewMarginLines = False
        report.ShowPrintStatusDialog = False
        report.ShowPreviewMarginLines = False
        ' The document is rendered here so the caller can take its Pages directly.
        report.CreateDocument()

        Return report
    End Function

    ''' <summary>
    ''' Adds the organisation's name, address lines, logo, vendor number, phone, fax and email as
    ''' columns whose default value is the registry setting. The table's existing rows and any rows
    ''' added later take these values without any per-row code. Calling it twice on one table
    ''' throws, because the column names would be duplicated.
    ''' </summary>
    Public Shared Sub AddOrganisationInfoToDataTable(dt As DataTable, sysArgs As ISystemArguments, tran As System.Data.Common.DbTransaction)
        With Registry.AppReg(sysArgs, tran)
            Dim col As DataColumn
            col = New DataColumn("OrganisationName")
            col.DefaultValue = .OrganisationName
            dt.Columns.Add(col)
            col = New DataColumn("OrganisationAddress1")
            col.DefaultValue = .OrganisationAddressOne
            dt.Columns.Add(col)
            col = New DataColumn("OrganisationAddress2")
            col.DefaultValue = .OrganisationAddressTwo
            dt.Columns.Add(col)
            col = New DataColumn("OrganisationAddress3")
            col.DefaultValue = .OrganisationAddressThree
            dt.Columns.Add(col)
            col = New DataColumn("OrganisationLogo")
            ' The logo column is typed as a Bitmap so the layout can bind an image to it. Its
            ' value comes from the core application, not from the registry.
            col.DataType = GetType(System.Drawing.Bitmap)
            col.DefaultValue = sysArgs.CoreApp.CompanyLogo
            dt.Columns.Add(col)
            col = New DataColumn("OrganisationVendorNumber")
            col.DefaultValue = .VendorNumber
            dt.Columns.Add(col)
            col = New DataColumn("OrganisationPhone")
            col.DefaultValue = .OrganisationPhone
            dt.Columns.Add(col)
            col = New DataColumn("OrganisationFax")
            col.DefaultValue = .OrganisationFax
            dt.Columns.Add(col)
            col = New DataColumn("OrganisationEmail")
            col.DefaultValue = .OrganisationEmail
            dt.Columns.Add(col)
        End With
    End Sub
#End Region

#Region "PreprintBinCards"
    ''' <summary>
    ''' Prints a range of bin cards for a harvest event. Failures come back as a result instead of
    ''' being thrown or shown.
    ''' </summary>
    Public Function PreprintBinCards(startNumber As Integer, endNumber As Integer, harvestEventId As Integer, packingCode As String, Optional numberOfCards As Integer = 0, Optional palletCardFormatId As Integer = 0) As IMethodResult
        Try
            Dim printInTestMode = DorleZa.BusinessObjects.Registry.UserReg(_sysArgs).PrintInTestMode
            Dim masterRep As New DevExpress.XtraReports.UI.XtraReport
            ' As in PrintPalletsWithPacksAsync, numCards holds the card format id and
            ' numberOfCards holds the copies for each bin card. Both fall back to the registry's
            ' bin settings.
            Dim numCards As Integer = palletCardFormatId
            If numberOfCards = 0 Then numberOfCards = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs).BinCardQtyToPrint
            If numCards <= 0 Then numCards = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs).DefaultBinCardFormat
            ' A format id that is still 0 or less after the registry default is reported as
            ' Unsuccessful before any data is read.
            If numCards <= 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "No pallet card format set up for the bin pallet card type.")

            Dim palletCardFormat As New PalletCardFormat(_sysArgs)

            Dim result = palletCardFormat.OpenRecord(numCards)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, $"Unable to open Pallet Card Format record: {result.ErrorMessage}")


            Dim ms As New System.IO.MemoryStream(System.Convert.FromBase64String(palletCardFormat.LayoutDefinition))
            Dim binCardArgs As New vw_BinCardData.FilterArguments
            binCardArgs.HarvestEventId("=") = harvestEventId
            ' The card data is built from the start and end numbers and the packing code, limited
            ' to the harvest event. An empty result ends here with an Unsuccessful result.
            Dim binCardData As DataTable = New vw_BinCardData(_sysArgs, Nothing).CreateBinCardDatasource(startNumber, endNumber, packingCode, binCardArgs)
            If binCardData.Rows.Count = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "No bin card data found.")

            AddOrganisationInfoToDataTable(binCardData, _sysArgs, Nothing)
            ' Uses the resolved format, and always uses the session user.
            Dim printPalletCardTo As DorleZa.BusinessObjects.Printer = SelectPalletCardPrinter(numCards)
            Dim EnableTcpIpPrinting As Boolean = DorleZa.BusinessObjects.Registry.AppReg(_sysArgs).EnableTcpIpPrinting
            Dim UseLocalPrinting = EnableTcpIpPrinting AndAlso printPalletCardTo.PrinterTypeId = PrinterTypeIndex.iStar_Local
            If Not UseLocalPrinting Then
                ' On the report path each data row becomes its own card. For example, 3 rows with
                ' numberOfCards 2 give 6 rendered cards in one master report.
                For Each row As DataRow In binCardData.Rows
                    ' Clone copies only the columns, so each card's table holds just the one
                    ' imported row. The card binds to a single bin.
                    Dim binData As DataTable = binCardData.Clone
                    binData.ImportRow(row)
                    For i = 0 To numberOfCards - 1
                        Dim cardReport As XtraReport
                        cardReport = New ProofPalletCard
                        cardReport.LoadLayout(ms)
                        cardReport.DataMember = String.Empty
                        cardReport.DataSourceSchema = String.Empty
                        cardReport.DataAdapter = Nothing
                        cardReport.DataSource = binData
                        cardReport.CreateDocument()
                        masterRep.Pages.AddRange(cardReport.Pages)
                    Next
                Next

            End If
            With DorleZa.BusinessObjects.Registry.AppReg(_sysArgs)
                If UseLocalPrinting Then
                    Dim numberOfExportCards = 2
                    Dim batchprintingServiceIP = ""
                    Dim batchPrintingServicePort = 0
                    With DorleZa.BusinessObjects.Registry.ComputerReg(_sysArgs)
                        batchprintingServiceIP = .BatchPrintServiceIpAddress
                        batchPrintingServicePort = .BatchPrintServicePort
                    End With
                    Dim printingService = BusinessObjects.LabelPrinting.PrintingServiceFactory.GetBatchModePrintingService(_sysArgs, numberOfExportCards, batchprintingServiceIP, batchPrintingServicePort, -1, -1)

                    ' On the local path the report pages are never built. The whole bin card table
                    ' is handed to the batch service along with the format's fixed template id.
                    printingService.PrintBinCards(_sysArgs, FixedLabelTemplateIndex.NoLabel, palletCardFormat.FixedLabelTemplateId, CType(4, FixedLabelTemplateIndex), binCardData, printPalletCardTo.EvdaniaId)
                Else
                    PrintReport(_sysArgs, masterRep, printPalletCardTo)
                End If
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End With

        Catch mrex As MethodResultException
            ' A MethodResultException already carries a result, so that result is returned as it
            ' is. Any other exception is wrapped.
            Return mrex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

#End Region

#Region "PrintInnerLabels"
    ''' <summary>
    ''' A pack job's inner labels: the label type's layout, quantity times, with the job's packrun and
    ''' today's date on the label fields (see PrintCustomerLabels).
    ''' </summary>
    Public Shared Function PrintInnerLabels(sysArgs As ISystemArguments, labelTypeId As Integer, printerId As Integer, quantity As Integer, packJobId As Integer) As IMethodResult
        Dim job As New PackJob(sysArgs)
        Dim result = job.OpenRecord(packJobId)
        ' A pack job that cannot be opened returns its failed result without printing. The
        ' packrun's description becomes the label's packrun code.
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
        Dim run As New Packrun(sysArgs)
        run.OpenRecord(job.PackrunId)
        ' The empty best-before date makes PrintCustomerLabels leave that field unset in the label
        ' row.
        Return PrintCustomerLabels(sysArgs, labelTypeId, printerId, quantity, New CustomerLabelAdditionalFields With {
            .PackedOnDate = Today, .BestBeforeDate = Torvovia.Interfaces.Constants.EmptyDateValue, .Packrun = run.DescriptionField})
    End Function
#End Region

#Region "PrintPackLabels"
    ''' <summary>
    ''' A pack job's pack labels in the label type's layout (CreateLabel). The base label format and
    ''' type that the caller hands on are for pallet cards, which CreateLabel does not print.
    ''' </summary>
    Public Shared Function PrintPackLabels(sysArgs As ISystemArguments, labelTypeId As Integer, printer As Printer, packIds As List(Of Integer), packJobId As Integer, baseLabelFormatId As Integer, baseLabelType As Integer) As IMethodResult
        Dim labelType As New LabelType(sysArgs)
        Dim result = labelType.OpenRecord(labelTypeId)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
        ' The label type is opened first so a bad id fails at once. After that the result only
        ' means the labels were queued.
        Return CreateLabel(packIds, printer, sysArgs, labelType:=labelType)
    End Function
#End Region

#Region "PrintCustomerLabels"
    ''' <summary>
    ''' Prints quantity copies of a label type's layout on the printer with the given id. Failures
    ''' are returned as an exception result, not thrown.
    ''' </summary>
    Public Shared Function PrintCustomerLabels(sysArgs As ISystemArguments, labelTypeId As Integer, printerId As Integer, quantity As Integer, additionalFields As CustomerLabelAdditionalFields) As IMethodResult

        Try
            Dim masterReport As New DevExpress.XtraReports.UI.XtraReport
            Dim printer As New Printer(sysArgs)
            Dim labelType As New LabelType(sysArgs)
            Dim dataSource As DataTable = Nothing

            Dim result = labelType.OpenRecord(labelTypeId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception($"Unable to open Label Type record: {result.ErrorMessage}")
            End If

            result = printer.OpenRecord(printerId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception($"Unable to open Printer record: {result.ErrorMessage}")
            End If

            ' With no extra fields the data source stays Nothing, and each copy renders the layout
            ' with no bound data.
            If additionalFields IsNot Nothing Then
                ' Cloning the designer data's first table gives the columns the label layouts
                ' expect, with no rows. A single row is then filled from the extra fields.
                dataSource = New vw_CustomLabelData(sysArgs, Nothing).GetLabelDesignerData.Tables(0).Clone

                Calculators.VoicePickCodeCalculator.ComputeForDataTable(dataSource)

                Dim dr As DataRow = dataSource.NewRow()
                With additionalFields
                    dr("PackerLabelAddressText") = .LabelAddressText
                    ' An empty date leaves the column unset, so the label shows nothing for it
                    ' rather than a placeholder date.
                    If .PackedOnDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then dr("PackedOnDate") = .PackedOnDate
                    If .BestBeforeDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then dr("BestBeforeDate") = .BestBeforeDate
                    dr("PackrunCode") = .Packrun
                End With
                dataSource.Rows.Add(dr)
            End If

            ' The same decoded layout stream is loaded into every copy's report.
            Dim ms As New System.IO.MemoryStream(System.Convert.FromBase64String(labelType.LayoutDefinition))

            ' Each copy is rendered as its own report and appended. For example, quantity 3 gives
            ' three copies' pages in one print job; 0 or less sends an empty report.
            For i = 0 To quantity - 1
                Dim report As New ProofLabel
                report.LoadLayout(ms)
                report.DataMember = String.Empty
                report.DataSourceSchema = String.Empty
                report.DataAdapter = Nothing

                report.DataSource = dataSource

                report.CreateDocument()
                masterReport.Pages.AddRange(report.Pages)
            Next
            ' Goes through PrintReport, so a cloud printer is used when cloud printing is enabled
            ' in the registry.
            PrintReport(sysArgs, masterReport, printer)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

    End Function

    ''' <summary>
    ''' Values placed on a customer label. The two dates are skipped when they equal the empty date
    ''' constant.
    ''' </summary>
    Public Class CustomerLabelAdditionalFields
        Public Property LabelAddressText As String
        Public Property PackedOnDate As Date
        Public Property BestBeforeDate As Date
        Public Property Packrun As String
    End Class
#End Region

#Region "PrintSeedBatchLabels"
    ''' <summary>
    ''' Prints quantity copies of a seed batch label on the printer with the given id. All copies
    ''' share one row built from the seed batch and, when given, the planting.
    ''' </summary>
    Public Shared Function PrintSeedBatchLabels(sysArgs As ISystemArguments, labelTypeId As Integer, printerId As Integer, quantity As Integer, seedBatch As SeedBatch, planting As Planting) As IMethodResult

        Try
            Dim masterReport As New DevExpress.XtraReports.UI.XtraReport
            Dim printer As New Printer(sysArgs)
            Dim labelType As New LabelType(sysArgs)
            Dim dataSource As DataTable = Nothing

            Dim result = labelType.OpenRecord(labelTypeId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception($"Unable to open Label Type record: {result.ErrorMessage}")
            End If

            result = printer.OpenRecord(printerId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception($"Unable to open Printer record: {result.ErrorMessage}")
            End If

            dataSource = New vw_CustomLabelData(sysArgs, Nothing).GetLabelDesignerData.Tables(0).Clone

            Calculators.VoicePickCodeCalculator.ComputeForDataTable(dataSource)
            Dim dr As DataRow = dataSource.NewRow()

            Dim plantingTable As PlantingTable = Nothing

            If planting IsNot Nothing Then
                ' When a planting is given, its own seed batch replaces the seedBatch argument.
                ' Planting-only columns are filled only in that case.
                seedBatch = planting.SeedBatch
                plantingTable = planting.PlantingTable
                dr("PlantingCode") = planting.PlantingCode
                dr("SupplierModuleCode") = planting.SupplierModule.SupplierModuleCode
                dr("SeedBatchPlantingDatePutOut") = GetDatePutOutFromPlantingCode(planting.PlantingCode)
                dr("QuantityPutOut") = planting.NumberOfPlants
                dr("PutOutBy") = planting.PutOutBy
            End If

            With seedBatch
                dr("SeedBatchCode") = .SeedBatchCode
                dr("SubVarietyCode") = .SubVariety.SubVarietyCode
                dr("GerminationDate") = .GerminationDate
                ' PlantingTableCode is set only from a planting. SeedBatchPlantingTable below
                ' always comes from the seed batch.
                If plantingTable IsNot Nothing Then dr("PlantingTableCode") = plantingTable.PlantingTableCode
                dr("VarietyCode") = .Variety.VarietyCode

                dr("SeedingDate") = .SeedingDate
                dr("PackTypeCode") = .PackType.PackTypeCode
                dr("PackTypeDescription") = .PackType.PackTypeDescription
                dr("SupplierCode") = .Supplier.SupplierCode
                dr("SupplierDescription") = .Supplier.SupplierDescription

                dr("QuantitySeeded") = .QuantitySeeded
                dr("SeedBatchRoomCode") = .SupplierModule.SupplierModuleCode
                dr("SeedBatchRoomDescription") = .SupplierModule.SupplierModuleDescription
                ' The seed batch and each object read here must be set. A Nothing anywhere throws,
                ' and the Catch returns it as an exception result.
                dr("SeedBatchPlantingTable") = .PlantingTable.PlantingTableCode
                dr("SeededBy") = .GetSeedBatchSeededBy
                dr("SeedBatchSpacingDate") = .GetSeedBatchSpacingDate
                dr("DateToHarvest") = .GetDateToHarvest

            End With
            dataSource.Rows.Add(dr)
            Dim ms As New System.IO.MemoryStream(System.Convert.FromBase64String(labelType.LayoutDefinition))

            For i = 0 To quantity - 1
                Dim report As New ProofLabel
                report.LoadLayout(ms)
                report.DataMember = String.Empty
                report.DataSourceSchema = String.Empty
                report.DataAdapter = Nothing

                report.DataSource = dataSource

                report.CreateDocument()
                ' Same copy handling as PrintCustomerLabels: one rendered report per copy, all
                ' appended to one job.
                masterReport.Pages.AddRange(report.Pages)
            Next
            PrintReport(sysArgs, masterReport, printer)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the seventh space-separated part of the planting code. A code with fewer than seven
    ''' parts, or a Nothing code, gives an empty string instead of an error.
    ''' </summary>
    Private Shared Function GetDatePutOutFromPlantingCode(plantingCode As String) As String

        Try
            Return plantingCode.Split(" "c)(6)
        Catch ex As Exception
            Return ""
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Sends a finished report to a cloud printer or a network printer. The cloud path is used only
    ''' when the registry enables cloud printing and the printer is marked as a cloud printer.
    ''' </summary>
    Private Shared Sub PrintReport(sysargs As ISystemArguments, report As DevExpress.XtraReports.UI.XtraReport, printer As Printer)
        If Registry.AppReg(sysargs).EnableCloudPrinting = True AndAlso printer.IsCloudPrinter = True Then
            Dim worker As New NodePrintWorker(sysargs)
            Dim ms As New System.IO.MemoryStream
            ' The cloud worker takes a PDF, so the report is exported into memory. The report name
            ' and this machine's name go with the job.
            report.ExportToPdf(ms)
            worker.SendPrintJob(ms, printer.CloudPrinterId, report.Name, My.Computer.Name)
        Else
            ' The margins warning and status dialog are turned off so printing does not stop for
            ' user input.
            Using Printtool As New ReportPrintTool(report)
                Printtool.PrintingSystem.ShowMarginsWarning = False
                Printtool.PrintingSystem.ShowPrintStatusDialog = False
                Printtool.Print(printer.NetworkShare)
            End Using

        End If
    End Sub

#Region "PrintPalletCardsWithDetailForReceiptAsync"
    ''' <summary>
    ''' Prints pallet cards for received stock using receipt detail data: batch, product, receipt,
    ''' weight, units and pack date. Registry settings, the format record and the data are read
    ''' through the caller's transaction. Errors are logged and shown, and the tray number is always
    ''' cleared at the end.
    ''' </summary>
    Public Overridable Sub PrintPalletCardsWithDetailForReceiptAsync(palletIds As IEnumerable(Of Integer),
                                                                     type As PalletCardType, tran As System.Data.Common.DbTransaction, preview As Boolean, receiptId As Integer, batchId As Integer, productId As Integer, weight As Decimal, units As Integer, packDate As Date, Optional numCards As Integer = 0, Optional printer As Printer = Nothing, Optional palletCardFormatId As Integer = 0, Optional userId As Integer = 0)

        Try
            ' An empty pallet list returns at once with nothing printed and no print job recorded.
            If palletIds.Count = 0 Then Exit Sub
            Dim report As New DevExpress.XtraReports.UI.XtraReport
            Dim cardFormatId As Integer = palletCardFormatId
            With Registry.AppReg(_sysArgs, tran)

                Select Case type
                    Case PalletCardType.Full
                        If cardFormatId = 0 Then cardFormatId = .DefaultFullPalletCardFormat
                        If numCards = 0 Then numCards = .FullPalletCardQtyToPrint
                    Case PalletCardType.SSCC
                        If cardFormatId = 0 Then cardFormatId = .DefaultSSCCPalletCardFormat
                        If numCards = 0 Then numCards = .SsccPalletCardQtyToPrint
                    Case PalletCardType.Temp
                        If cardFormatId = 0 Then cardFormatId = .DefaultTempPalletCardFormat
                        If numCards = 0 Then numCards = .TempPalletCardQtyToPrint
                    Case PalletCardType.Inwards
                        If cardFormatId = 0 Then cardFormatId = .DefaultInwardsPalletCardFormat
                        If numCards = 0 Then numCards = .InwardsPalletCardQtyToPrint
                End Select
            End With
            ' Unlike PrintPalletCardsAsync, a format that is still missing here throws a clear
            ' error before any printer lookup.
            If cardFormatId <= 0 Then Throw New ApplicationException($"No default {type.ToString} pallet card format set up.")
            Dim printerName As String = String.Empty
            ' With no printer passed, IsValidPrinter is always False, so the mapped printer is
            ' always looked up. That lookup uses the resolved cardFormatId.
            If printer Is Nothing Then
                If Not IsValidPrinter(printer) Then
                    'try to fetch from data
                    printer = SelectPalletCardPrinter(cardFormatId, userId)
                End If
                printerName = printer.NetworkShare
                ' The tray number is set on this worker's thread, which is the thread whose print
                ' call raises StartPrint. A tray kind of 0 leaves the handler off.
                If printer.SpecifyPrintTray = True Then
                    _PrintTrayNumber = printer.PrinterTrayKind
                End If
            Else
                printerName = printer.NetworkShare

                If printer.SpecifyPrintTray = True Then
                    _PrintTrayNumber = printer.PrinterTrayKind
                End If
            End If
            ' Local batch printing needs both the registry flag and a printer of the iStar_Local
            ' type. It changes both the data read and how the cards are sent.
            Dim printpalletCardsToLocalPrinter As Boolean = Registry.AppReg(_sysArgs, tran).EnableTcpIpPrinting AndAlso printer.PrinterTypeId = PrinterTypeIndex.iStar_Local

            Dim palletCardFormat As New PalletCardFormat(_sysArgs, tran)


            Dim result = palletCardFormat.OpenRecord(cardFormatId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New Exception(result.ErrorMessage)


            ' The layout is decoded here on both paths, but only the report path loads it.
            Dim pcms As New System.IO.MemoryStream(System.Convert.FromBase64String(palletCardFormat.LayoutDefinition))
            Dim pcr As New vw_CustomPalletCardReceiptDetailData(_sysArgs, tran)
            Dim args As New vw_CustomPalletCardReceiptDetailData.FilterArguments()
            ' The receipt detail filter is built before the branch. Only the report path uses it.
            args.PalletIds("=") = palletIds.ToList
            args.BatchId("=") = batchId
            args.ProductId("=") = productId
            args.InwardsReceiptId("=") = receiptId
            Dim dt As DataTable
            ' The local path reads the EvdaNia card data for the pallets and leaves the report
            ' empty, because the batch service builds the cards from this table.
            If printpalletCardsToLocalPrinter Then
                dt = New vw_CustomPalletCardData(_sysArgs, tran).ListAsEvdaNiaPalletCardDataTable(palletIds.ToList)
                If dt.Rows.Count = 0 Then Throw New ApplicationException("Pallet card data not found")

            Else
                'Get a table containing pallet pallet card data
                dt = pcr.ListAsDataTable(args, weight, units, packDate)
                ' Receipt detail data is needed on the report path. No rows is an error, and no
                ' card is printed.
                If dt.Rows.Count = 0 Then Throw New ApplicationException("Pallet card data not found")
                AddOrganisationInfoToDataTable(dt, _sysArgs, tran)
                Calculators.VoicePickCodeCalculator.ComputeForDataTable(dt)

                ' Each pallet's rows are split out so every card copy binds only to that pallet's
                ' data. numCards copies are made for each pallet.
                For Each pltGroup In dt.AsEnumerable.GroupBy(Function(row) row.NzInt("PalletId"))
                    Dim pDt = pltGroup.CopyToDataTable
                    For i = 0 To numCards - 1
                        Dim cardReport As XtraReport
                        If palletCardFormat.UseCustomReport Then
                            cardReport = CustomPalletCardReportFormatFactory.GetCustomPalletCardReport(_sysArgs, palletCardFormat)
                        Else
                            cardReport = New ProofPalletCard
                        End If

                        cardReport.LoadLayout(pcms)
                        cardReport.DataMember = String.Empty
                        cardReport.DataAdapter = Nothing
                        cardReport.DataSourceSchema = String.Empty
                        cardReport.DataSource = pDt
                        cardReport.ShowPreviewMarginLines = False
                        cardReport.ShowPrintStatusDialog = False
                        cardReport.ShowPreviewMarginLines = False

                        cardReport.CreateDocument()

                        report.Pages.AddRange(cardReport.Pages)
                    Next
                Next
                report.ShowPrintMarginsWarning = False
                report.ShowPrintStatusDialog = False
                report.ShowPreviewMarginLines = False


            End If

            'Use pallet card printer to print the pallet cards

            If Registry.AppReg(_sysArgs, tran).EnableCloudPrinting = True AndAlso printer.IsCloudPrinter = True Then
                ' The cloud check comes before the local check, so a cloud printer with cloud
                ' printing enabled gets the exported report on either path.
                Dim worker As New NodePrintWorker(_sysArgs)
                Dim ms As New System.IO.MemoryStream
                report.ExportToPdf(ms)
                worker.SendPrintJob(ms, printer.CloudPrinterId, report.Name, My.Computer.Name)
            Else
                ' The whole EvdaNia table goes to the batch service in one call, with the format's
                ' fixed template and the printer's EvdaNia id.
                If printpalletCardsToLocalPrinter Then
                    Dim numberOfExportCards = 2
                    Dim batchprintingServiceIP = ""
                    Dim batchPrintingServicePort = 0
                    With Registry.ComputerReg(_sysArgs)
                        batchprintingServiceIP = .BatchPrintServiceIpAddress
                        batchPrintingServicePort = .BatchPrintServicePort
                    End With
                    Dim printingService = BusinessObjects.LabelPrinting.PrintingServiceFactory.GetBatchModePrintingService(_sysArgs, numberOfExportCards, batchprintingServiceIP, batchPrintingServicePort, -1, -1)
                    printingService.PrintPalletCard(_sysArgs, palletCardFormat.FixedLabelTemplate, dt, printer.EvdaniaId)
                Else


                    Using rpt As New ReportPrintTool(report)

                        ' The handler is attached to the report's printing system, so it runs when
                        ' rpt.Print starts and reads the tray number set above on this thread.
                        If _PrintTrayNumber > 0 Then

                            AddHandler report.PrintingSystem.StartPrint, AddressOf PrintPalletCardByTray
                        End If
                        rpt.PrintingSystem.ShowPrintStatusDialog = False
                        rpt.PrintingSystem.ShowMarginsWarning = False
                        ' Preview shows the dialog instead of printing. The print job is still
                        ' recorded afterwards.
                        If preview = False Then
                            rpt.Print(printerName)
                        Else
                            rpt.ShowPreviewDialog()
                        End If
                    End Using
                End If

            End If
            ' The job is recorded with palletCardFormatId as passed in and the printer used above.
            ' Its failure goes to the Catch like any print error.
            Dim printJobResult = PalletCardCreated(_sysArgs, type, palletCardFormatId, printer.ID, printer.NetworkShare, palletIds.ToList)
            printJobResult.ThrowIfError($"Error creating print job transaction: {printJobResult.ErrorMessage}")


        Catch ex As Exception
            _sysArgs.LogError(ex)
            _sysArgs.ShowErr(Nothing, ex.Message)
        Finally
            ' Resetting in Finally keeps a later job on this pool thread from picking up this
            ' job's tray.
            _PrintTrayNumber = 0
        End Try
    End Sub
#End Region

#Region "CreateLabelAsync"

    ''' <summary>
    ''' Prints pack labels either through the batch service or as one ProofLabel report for all
    ''' packs. Errors of either kind are only logged, never shown or returned.
    ''' </summary>
    Private Shared Sub CreateLabelAsync(packsList As IEnumerable(Of Integer), printer As Printer, sysargs As ISystemArguments, reworkRunId As Integer, labelType As LabelType, customerGroupId As Integer, despatchId As Integer, Optional overrideValues As LabelPrintOverrideValues = Nothing, Optional copyQuantity As Integer = 0)
        Try
            ' Batch printing is chosen only when the registry enables TCP/IP printing and the
            ' printer is of the iStar_Local type.
            If Registry.AppReg(sysargs).EnableTcpIpPrinting = True AndAlso printer.PrinterTypeId = PrinterTypeIndex.iStar_Local Then
                Dim numberOfExportCards = 2
                Dim batchprintingServiceIP = ""
                Dim batchPrintingServicePort = 0

                With Registry.ComputerReg(sysargs)
                    batchprintingServiceIP = .BatchPrintServiceIpAddress
                    batchPrintingServicePort = .BatchPrintServicePort
                End With
                Dim labelPrinter = New BusinessObjects.LabelPrinting.LabelPrinterSettings
                labelPrinter.IpAddress = printer.IpAddress
                labelPrinter.PortNumber = printer.Port
                labelPrinter.EvdaNiaId = printer.EvdaniaId
                labelPrinter.PrinterType = printer.PrinterTypeId
                Dim printingService = BusinessObjects.LabelPrinting.PrintingServiceFactory.GetBatchModePrintingService(sysargs, numberOfExportCards, batchprintingServiceIP, batchPrintingServicePort, -1, -1)
                For Each packId In packsList
                    ' A request is built for each pack from its stored packing data and filled
                    ' using labelType's fixed template, so this branch needs a label type.
                    Dim request = CreateBatchRequestPackingArgs(printer.PrinterTypeId)
                    FillPackingArgs(sysargs, packId, request)
                    DALVATROPackLabelDefinition.FillLabelData(labelType.FixedLabelTemplate, request)
                    printingService.PrintBatchLabels(sysargs, request.Labels, labelPrinter)
                Next

            Else
                Dim report As New ProofLabel
                ' A positive despatch id turns on the override of prefilled data when the standard
                ' label data is read.
                Dim overridePrefillData As Boolean = despatchId > 0
                'set label layout
                Dim packId As Integer = packsList.FirstOrDefault
                Dim layout As String
                ' With no label type, the first pack's layout is used for all packs, chosen as the
                ' rework layout when a rework run id is given. An empty pack list gives pack id 0.
                If labelType Is Nothing Then
                    layout = New Pack(sysargs).GetLayoutDefinition(packId, reworkRunId > 0)
                Else
                    layout = labelType.LayoutDefinition
                End If
                If layout.Length > 0 Then
                    Using ms As New System.IO.MemoryStream(System.Convert.FromBase64String(layout))
                        report.LoadLayout(ms)
                    End Using
                End If


                report.DataSource = Nothing
                report.DataMember = String.Empty
                report.DataSourceSchema = String.Empty


                Dim dataSource As DataTable
                ' Data source priority: a rework run wins, then a customer group (with the
                ' despatch-receipted data when a despatch id is also given, otherwise inwards
                ' product data), then the standard label data. Example: rework 0, group 5,
                ' despatch 9 selects the despatch-receipted view with the override values.
                If reworkRunId > 0 Then
                    Dim args As New vw_CustomLabelReworkData.FilterArguments
                    args.PackIds("=") = packsList.ToList
                    args.ReworkRunId("=") = reworkRunId
                    dataSource = New vw_CustomLabelReworkData(sysargs, Nothing).ListAsDataTable(args)
                ElseIf customerGroupId > 0 Then
                    If despatchId > 0 Then
                        Dim argsDespatchReceipted As New vw_CustomLabelDespatchReceipted.FilterArguments
                        argsDespatchReceipted.PackIds("=") = packsList.ToList
                        argsDespatchReceipted.DespatchId("=") = despatchId
                        argsDespatchReceipted.CustomerGroupId("=") = customerGroupId
                        dataSource = New vw_CustomLabelDespatchReceipted(sysargs, Nothing).ListAsDataTable(argsDespatchReceipted, overrideValues)

                    Else
                        'Create FilterArguments instance for packid
                        Dim args As New vw_CustomLabelInwardsProductData.FilterArguments()
                        args.PackIds("=") = packsList.ToList
                        args.CustomerGroupId("=") = customerGroupId
                        dataSource = New vw_CustomLabelInwardsProductData(sysargs, Nothing).ListAsDataTable(args)
                    End If
                Else
                    'Create FilterArguments instance for packid
                    Dim args As New vw_CustomLabelData.FilterArguments
                    args.PackIds("=") = packsList.ToList
                    dataSource = New vw_CustomLabelData(sysargs, Nothing).ListAsDataTable(args, overridePrefillData, overrideValues)
                End If


                ' Missing label data throws an ApplicationException, which the first Catch logs.
                If dataSource.Rows.Count = 0 Then Throw New ApplicationException("Label data not found")

                AddOrganisationInfoToDataTable(dataSource, sysargs, Nothing)
                Calculators.VoicePickCodeCalculator.ComputeForDataTable(dataSource)
                ' Adds copyQuantity − 1 copies of the first row only. For example, copyQuantity 3
                ' adds two rows, so the first pack's label prints three times while other packs
                ' print once; 0 or 1 adds nothing.
                If copyQuantity > 0 Then
                    For i = 0 To copyQuantity - 2
                        dataSource.Rows.Add(dataSource.Rows(0).ItemArray)
                    Next
                End If
                report.DataSource = dataSource
                If Registry.AppReg(sysargs).EnableCloudPrinting = True AndAlso printer.IsCloudPrinter = True Then
                    Dim worker As New NodePrintWorker(sysargs)
                    Dim ms As New System.IO.MemoryStream
                    report.ExportToPdf(ms)
                    ' The cloud job is named after the first pack id followed by an underscore,
                    ' for example "1234_".
                    worker.SendPrintJob(ms, printer.CloudPrinterId, packsList.FirstOrDefault.ToString & "_", My.Computer.Name)
                Else
                    Using Printtool As New ReportPrintTool(report)
                        Printtool.Print(printer.NetworkShare)
                    End Using
                End If
            End If
        Catch ex As ApplicationException
            ' Both catches only log, so a failed label job gives the user no message.
            sysargs.LogError(ex)
        Catch ex As Exception
            sysargs.LogError(ex)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' StartPrint handler that sets the default paper source from the thread's _PrintTrayNumber. It
    ''' is attached only when a tray number is set.
    ''' </summary>
    Private Shared Sub PrintPalletCardByTray(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.PrintDocumentEventArgs)

        ' The tray number is used as an index into the printer's paper sources. A number beyond
        ' the list throws during the print.
        e.PrintDocument.DefaultPageSettings.PaperSource = e.PrintDocument.PrinterSettings.PaperSources(_PrintTrayNumber)

    End Sub

    ''' <summary>
    ''' Completion callback for every queued print. It does not collect a result from the worker,
    ''' since each worker handles its own errors.
    ''' </summary>
    Private Shared Sub AsyncProcessFinished(result As IAsyncResult)
        Try
            ' Closing the wait handle frees it once the worker has finished. A failure here is
            ' thrown again as an ApplicationException on the callback thread.
            result.AsyncWaitHandle.Close()
        Catch ex As Exception
            Throw New ApplicationException(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Records one print job covering all given pallets with their card type, format, printer and
    ''' share. The type is passed as its integer enum value.
    ''' </summary>
    Private Shared Function PalletCardCreated(sysArgs As ISystemArguments, palletCardTypeId As Integer, palletCardFormatId As Integer, printerId As Integer, networkShare As String, palletIds As List(Of Integer)) As IMethodResult
        ' The record is written inside its own transaction created by WrapActionInTransaction,
        ' separate from any transaction the print itself used. A failure comes back as the
        ' returned result.
        Return Torvovia.Core.Util.WrapActionInTransaction(sysArgs, Function(tx) New PrintJobTransactionHelper(sysArgs, tx).CreatePrintJobTransaction(palletCardTypeId, palletCardFormatId, printerId, networkShare, palletIds.ToList), False)
    End Function

End Class
