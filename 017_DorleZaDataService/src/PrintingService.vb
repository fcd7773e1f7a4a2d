' Serves remote client requests for pack jobs: creating packs and pallets and sending their labels
' to printers, tipping and untipping bins onto packruns, and listing lookup data such as graders,
' printing stations, facilities and packruns. Print requests first open the printing station area
' and the pack job records and stop at the first method result that is not Success. They report
' failure through a Boolean return plus a ByRef error message, and any exception becomes that
' message. Tipping methods return an empty string on success and the error text otherwise, while
' the unprocess methods throw ApplicationException instead. Two tipped-bin queries return
' compressed table bytes only when the data differs from the client's copy.
Imports System.ServiceModel
Imports System.ServiceModel.Activation
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic
Imports DorleZa.Reporting
Imports DorleZa.BusinessObjects.LabelPrinterDefaults

Partial Public Class PrintingService
    Implements IPrintingService, ServiceContracts.IFreshMobileContract



    ''' <summary>
    ''' Read only by LoadPacksToCreate; the other methods here build their business objects from
    ''' MainSysArgs instead.
    ''' </summary>
    Private _sysArgs As Torvovia.Core.SystemArguments

    Public Function PrintInnerLabels(printingStationAreaId As Integer, packJobId As Integer, deviceUserId As Integer, printSingle As Boolean, ByRef errmsg As String) As Boolean Implements IPrintingService.PrintInnerLabels

        ' The station area supplies the secondary printer, and the pack job supplies the secondary
        ' label type and the inner label count.
        Dim prntServiceLabelLine1 As New PrintingStationArea(MainSysArgs)
        Dim pack As New PackJob(MainSysArgs)

        ' Stays 1 when printSingle is True, which gives a single reprint; otherwise it becomes the
        ' job's InnerLabelQuantity.
        Dim quantityToPrint As Integer = 1


        Try
            ' Both records must open before anything is printed, so an unknown area or job id
            ' returns False with the record's own error text.
            Dim res As Torvovia.Interfaces.IMethodResult = prntServiceLabelLine1.OpenRecord(printingStationAreaId)
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                errmsg = res.ErrorMessage
                Return False
            End If

            res = pack.OpenRecord(packJobId)
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                errmsg = res.ErrorMessage
                Return False
            End If

            If printSingle = False Then
                quantityToPrint = pack.InnerLabelQuantity
            End If

            ' The label generator prints straight to the area's secondary printer; its result
            ' decides the Boolean returned to the caller.
            Dim cmr As Torvovia.Interfaces.IMethodResult = LabelGenerator.PrintInnerLabels(MainSysArgs, pack.SecondaryLabelTypeId, prntServiceLabelLine1.SecondaryPrinterId, quantityToPrint, packJobId)

            If cmr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                errmsg = cmr.ErrorMessage
                Return False
            End If

            cmr = Nothing
            Return True
        Catch ex As Exception
            errmsg = ex.Message
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Creates quantityToPrint packs for the job, then queues their labels. When stock is created
    ''' by pallet and the job prints pallet cards, it builds a full pallet instead.
    ''' </summary>
    Public Function RequestPrintJob(printingStationAreaId As Integer, packJobId As Integer, deviceUserId As Integer, ByRef errmsg As String, quantityToPrint As Integer, packWeight As Decimal) As Boolean Implements IPrintingService.RequestPrintJob

        Dim packCreator As New BusinessObjects.Pack(MainSysArgs)
        Dim job As New PackJob(MainSysArgs)
        Dim packIDList As New List(Of Integer)
        Dim labelSize As New PrintingStationArea(MainSysArgs)
        ' The packing mode is read once from the registry and decides below which helper creates
        ' each pack.
        Dim packingModeId As PackingMode.PackingModeIndex = Registry.AppReg(MainSysArgs).PackingModeId
        ' Passed unchanged into the pallet-packing CreatePack call for every pack in the loop.
        Dim palletId As Integer = -1
        Dim labelMode As Boolean = False

        Try

            Dim res As Torvovia.Interfaces.IMethodResult = labelSize.OpenRecord(printingStationAreaId)
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                errmsg = res.ErrorMessage
                Return False
            End If

            res = job.OpenRecord(packJobId)
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                errmsg = res.ErrorMessage
                Return False
            End If

            ' In this mode the whole request is delegated to CreateFullPallet with zero weight,
            ' pallet type and quantity, and the method returns without creating packs or printing
            ' pack labels. quantityToPrint and packWeight are not used on this path.
            If Registry.AppReg(MainSysArgs).CreateStockByPallet AndAlso job.PrintPalletCards Then
                res = (New PackjobPalletisePrintHelper).CreateFullPallet(MainSysArgs, job, printingStationAreaId, deviceUserId, 0D, 0, 0)

                If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    errmsg = res.ErrorMessage
                    Return False
                End If

                Return True


            End If


            ' A zero or negative quantity still produces one pack. For example, -2 becomes 1,
            ' while 3 runs the loop three times.
            If quantityToPrint <= 0 Then
                quantityToPrint = 1
            End If

            For i As Integer = 1 To quantityToPrint

                ' Each iteration creates a fresh Pack so that every created pack's ID can be
                ' collected separately for labelling.
                Dim p As New BusinessObjects.Pack(MainSysArgs)

                If packingModeId = PackingMode.PackingModeIndex.PalletPacking Then
                    res = (New PackjobPalletisePrintHelper).CreatePack(MainSysArgs, job, p, packingModeId, printingStationAreaId, packWeight, labelMode, palletId)
                Else
                    ' Standard creation gives the pack Packed status when the registry says
                    ' pallets are created packed, and Labelled status otherwise. Errors from this
                    ' call come back through both errmsg and res.
                    res = packCreator.CreatePacks(job, errmsg, p, If(Registry.AppReg(MainSysArgs).PalletsCreatedInPackedStatus, PackStatus.PackStatusIndex.Packed, PackStatus.PackStatusIndex.Labelled), Nothing, PackingMode.PackingModeIndex.StandardPacking, printingStationAreaId, packWeight)
                End If

                ' The ID is collected before the result check; a failure returns False at once, so
                ' the list is never printed in that case.
                packIDList.Add(p.ID)

                If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                    errmsg = res.ErrorMessage
                    Return False
                End If
            Next


            ' Labels are printed only when packs were created and the job has a pack label type,
            ' so a job with LabelTypeId 0 creates packs without printing.
            If packIDList.Count > 0 Then
                If job.LabelTypeId > 0 Then


                    Dim labelPrinter As Printer
                    ' By default the label goes to the printer of the printing station area.
                    labelPrinter = labelSize.Printer

                    ' The fallback lookup runs only when the area has no printer of its own and
                    ' the registry enables printer choice by label type. It matches the job's
                    ' label type and the area's printing station. If no default record opens, the
                    ' area's printer is kept.
                    If labelSize.PrinterId <= 0 AndAlso Registry.AppReg(MainSysArgs).SelectPrinterByLabelType Then
                        Dim fa As LabelPrinterDefaults.FilterArguments = New LabelPrinterDefaults.FilterArguments
                        Dim dlp As New LabelPrinterDefaults(MainSysArgs)

                        fa.LabelTypeId("=") = job.LabelTypeId
                        fa.PrintingStationId("=") = labelSize.PringtingStationId

                        res = dlp.OpenRecordByFilterArguments(fa)

                        If res.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            labelPrinter = dlp.Printer
                        End If
                    End If

                    ' Jobs that print pallet cards use their own pallet card format and its card
                    ' type. Other jobs use the registry's default base label format with type 1.
                    Dim defaultBaseLabelFormatId = If(job.PrintPalletCards, job.PalletCardFormatId, Registry.AppReg(MainSysArgs).DefaultBaseLabelFormatId)
                    Dim defaultBaseLabelType = If(job.PrintPalletCards, job.PalletCardFormat.PalletCardTypeId, 1)

                    ' When labelMode is still False at this point, the base label format id sent
                    ' to the generator is 0.
                    If labelMode = False Then
                        defaultBaseLabelFormatId = 0
                    End If


                    ' Printing runs on a background task and the method does not wait for it. A
                    ' True return therefore means the packs were created and their printing was
                    ' queued; the label result is not seen by the caller. The lambda captures job,
                    ' labelPrinter and packIDList, which must not change after this point.
                    Task.Run(Function()

                                 Dim labelResult = LabelGenerator.PrintPackLabels(MainSysArgs, job.LabelTypeId, labelPrinter, packIDList, packJobId, defaultBaseLabelFormatId, defaultBaseLabelType)

                                 Return labelResult
                             End Function)


                End If
            End If

            Return True
        Catch ex As Exception
            errmsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the area and the job, then hands everything to CreateFullPallet with the given pallet
    ''' type and quantity and a zero weight. packWeight and the local pack list are not used.
    ''' </summary>
    Public Function RequestPrintJobWithPalletType(printingStationAreaId As Integer, packJobId As Integer, deviceUserId As Integer, ByRef errmsg As String, quantityToPrint As Integer, packWeight As Decimal, palletTypeId As Integer) As Boolean Implements IPrintingService.RequestPrintJobWithPalletType

        Dim pack As New BusinessObjects.Pack(MainSysArgs)
        Dim job As New PackJob(MainSysArgs)
        Dim packIDList As New List(Of Integer)
        Dim labelSize As New PrintingStationArea(MainSysArgs)
        Dim packingModeId As PackingMode.PackingModeIndex = Registry.AppReg(MainSysArgs).PackingModeId


        Try

            Dim res As Torvovia.Interfaces.IMethodResult = labelSize.OpenRecord(printingStationAreaId)
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                errmsg = res.ErrorMessage
                Return False
            End If

            res = job.OpenRecord(packJobId)
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                errmsg = res.ErrorMessage
                Return False
            End If

            ' The quantity here is passed to the pallet helper as is, so the one-pack minimum
            ' applied in RequestPrintJob does not apply.
            res = (New PackjobPalletisePrintHelper).CreateFullPallet(MainSysArgs, job, printingStationAreaId, deviceUserId, 0D, palletTypeId, quantityToPrint)

            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                errmsg = res.ErrorMessage
                Return False
            End If


            Return True
        Catch ex As Exception
            errmsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same flow as the pallet-type variant, but the pack weight is passed through and the pallet
    ''' type and quantity are both 0.
    ''' </summary>
    Public Function RequestBinPrintJob(printingStationAreaId As Integer, packJobId As Integer, deviceUserId As Integer, ByRef errmsg As String, packWeight As Decimal) As Boolean Implements IPrintingService.RequestBinPrintJob

        Dim pack As New BusinessObjects.Pack(MainSysArgs)
        Dim job As New PackJob(MainSysArgs)
        Dim packIDList As New List(Of Integer)
        Dim labelSize As New PrintingStationArea(MainSysArgs)

        Dim packingModeId As PackingMode.PackingModeIndex = Registry.AppReg(MainSysArgs).PackingModeId


        Try

            Dim res As Torvovia.Interfaces.IMethodResult = labelSize.OpenRecord(printingStationAreaId)
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                errmsg = res.ErrorMessage
                Return False
            End If

            res = job.OpenRecord(packJobId)
            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                errmsg = res.ErrorMessage
                Return False
            End If

            res = (New PackjobPalletisePrintHelper).CreateFullPallet(MainSysArgs, job, printingStationAreaId, deviceUserId, packWeight, 0, 0)

            If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                errmsg = res.ErrorMessage
                Return False
            End If

            Return True
        Catch ex As Exception
            errmsg = ex.Message
            Return False
        End Try
    End Function

    Public Function IsPalletCardReprint(palletIds As List(Of Integer), palletCardTypeId As Integer, palletCardFormatId As Integer) As Boolean Implements IPrintingService.IsPalletCardReprint
        ' The printer is built with no printer argument because only its reprint check is used.
        Dim labelPrinter As TabletLabelPrinter = New TabletLabelPrinter(MainSysArgs, Nothing)
        Return labelPrinter.IsReprint(palletIds, palletCardTypeId, palletCardFormatId)
    End Function

    ''' <summary>
    ''' Returns how many units of the job's product fit on its pallet type and throws when no
    ''' product-to-pallet-type record matches.
    ''' </summary>
    Public Function LoadPacksToCreate(packJob As PackJob) As Integer
        Dim filterArgs As New ProductToPalletType.FilterArguments
        Dim productPalletType As New ProductToPalletType(_sysArgs)

        ' The job's own pallet type wins when it is positive; otherwise the type comes from the
        ' job's linked pallet.
        If packJob.PalletTypeId > 0 Then
            filterArgs.PalletTypeId("=") = packJob.PalletTypeId
        Else
            filterArgs.PalletTypeId("=") = packJob.Pallet.PalletTypeId
        End If

        filterArgs.ProductId("=") = packJob.ProductId

        Dim res As Torvovia.Interfaces.IMethodResult = productPalletType.OpenRecordByFilterArguments(filterArgs)

        If res.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New Exception("No Product To Pallet Type record forund.")
        End If

        ' Convert.ToInt32 rounds a fractional decimal to the nearest even integer, so 2.5 gives 2
        ' and 3.5 gives 4.
        Return Convert.ToInt32(productPalletType.UnitsPerPallet)
    End Function

    Public Function GetGraders() As DataTable Implements IPrintingService.GetGraders
        Dim grader As New Grader(MainSysArgs)

        Return grader.ListAsDataTable()
    End Function

    Public Function ValidateSettingsPin(pin As String) As Boolean Implements IPrintingService.ValidateSettingsPin
        ' An exact string match against the registry pin; there is no trimming or other
        ' normalising.
        Return Registry.AppReg(MainSysArgs).TabletPin = pin
    End Function

    Public Function SettingsRequirePin() As Boolean Implements IPrintingService.SettingsRequirePin
        Return Registry.AppReg(MainSysArgs).EnableTabletSettingsSecurity
    End Function

    Public Function GetGradersIncludingNa() As DataTable Implements IPrintingService.GetGradersIncludingNa
        Dim graders = New Grader(MainSysArgs)

        Return graders.ListAsDataTableTablet(New Grader.FilterArguments)
    End Function

    Public Function GetFacilities(includeSystemDefault As Boolean) As DataTable Implements IPrintingService.GetFacilities
        Dim fa As New Facility.FilterArguments

        ' A deletion date later than the current time keeps only facilities that are not yet
        ' deleted.
        fa.DeletedDate(">") = Now
        If includeSystemDefault = False Then
            ' The facility with Id -1 is left out unless the caller asks for it.
            fa.Id("<>") = -1
        End If

        Dim dt = (New Facility(MainSysArgs)).ListAsDataTableForMobile(fa)

        dt.TableName = "Facility"

        Return dt

    End Function

    Public Function UnprocessReworkPack(reworkPackId As Integer) As Boolean Implements IPrintingService.UnprocessReworkPack
        Dim errmsg As String = String.Empty

        ' A failed unprocess surfaces as an ApplicationException carrying the business object's
        ' message, not as a False return.
        If Not (New ReworkRunPack(MainSysArgs).UnprocessReworkPack(reworkPackId, errmsg)) Then
            Throw New ApplicationException(errmsg)
        Else
            Return True
        End If
    End Function

    Public Function UnprocessDowngradePack(packId As Integer) As Boolean Implements IPrintingService.UnprocessDowngradePack
        Dim errmsg As String = String.Empty

        If Not (New Pack(MainSysArgs).UnprocessDowngradePack(packId, errmsg)) Then
            Throw New ApplicationException(errmsg)
        Else
            Return True
        End If
    End Function

    Public Function GetGenericBusinessObjectForComboControl(className As String) As DataTable Implements IPrintingService.GetGenericBusinessObjectForComboControl
        ' The class name chooses which business object builds the combo list.
        Dim dt = New BusinessObjectHelper(MainSysArgs, className).BusinessObject.FetchListForComboControl

        ' The literal compares as "PrintingStation". For that class only, the Name column is
        ' renamed Code before the table is returned.
        If className = "Printing Station".Replace(" ", "") Then
            dt.Columns("Name").ColumnName = "Code"
        End If

        Return dt

    End Function

    Public Function GetIdentifyingTagObjectForComboControl() As DataTable Implements IPrintingService.GetIdentifyingTagObjectForComboControl
        Return New IdentifyingTag(MainSysArgs).FetchListForComboByTagType(TagType.TagTypeIndex.PackagingTag, True)

    End Function

    Public Function GetPrinters() As DataTable Implements IPrintingService.GetPrinters
        Return New Printer(MainSysArgs).FetchListForComboControl()
    End Function

    Public Function GetAppUsers() As DataTable Implements IPrintingService.GetAppUsers
        Return (New Torvovia.Core.AppUser(MainSysArgs)).FetchListForComboControl()
    End Function

    Public Function GetPrintingStations(graderId As Integer) As DataTable Implements IPrintingService.GetPrintingStations
        Dim printingStations As New BusinessObjects.PrintingStation(MainSysArgs)

        ' The server date, not the local clock, decides which stations still count as current.
        Return printingStations.ListAsDataTableByGraderId(graderId, MainSysArgs.GetServerDate)

    End Function


    Public Function GetPrintingStationsIncludingNa(graderId As Integer) As DataTable Implements IPrintingService.GetPrintingStationsIncludingNa
        Dim fa As New BusinessObjects.PrintingStation.FilterArguments
        Dim pa As New BusinessObjects.PrintingStation(MainSysArgs)

        fa.GraderId("=") = graderId
        ' Keeps stations whose deletion date is on or after the server date, so those being
        ' deleted today are still listed.
        fa.DeletedDate(">=") = MainSysArgs.GetServerDate

        Return pa.ListAsDataTableTablet(fa)

    End Function

    ''' <summary>
    ''' Acts as a change check for polling clients: they send the compressed table they already
    ''' hold. When it matches the current tipped bins, Nothing is returned and the client keeps its
    ''' copy; otherwise the fresh table is returned compressed.
    ''' </summary>
    Public Function GetTippedBinsForPackrun(packrunId As Integer, bytes As Byte()) As Byte() Implements IPrintingService.GetTippedBinsForPackrun
        Dim fa As New Pallet.FilterArguments
        Dim pa As New Pallet(MainSysArgs)

        fa.TippedPackrunId("=") = packrunId

        Dim dt = pa.FetchTippedPalletsDatatable(fa)

        ' An empty byte array skips the comparison and always returns the full table.
        If bytes.Length > 0 AndAlso Util.DataTablesEqual(dt, Util.GetDataTableFromCompressedBytes(bytes)) Then
            Return Nothing
        End If

        Return Util.GetCompressedDataTableBytes(dt)

    End Function

    ''' <summary>
    ''' Same change check as GetTippedBinsForPackrun, but over tipped packs rather than tipped
    ''' pallets.
    ''' </summary>
    Public Function GetTippedBinsForPackrunWithPackNumbers(packrunId As Integer, bytes As Byte()) As Byte() Implements IPrintingService.GetTippedBinsForPackrunWithPackNumbers
        Dim fa As New Pallet.FilterArguments
        Dim pa As New Pallet(MainSysArgs)

        fa.TippedPackrunId("=") = packrunId

        Dim dt = pa.FetchTippedPacksDatatable(fa)

        If bytes.Length > 0 AndAlso Util.DataTablesEqual(dt, Util.GetDataTableFromCompressedBytes(bytes)) Then
            Return Nothing
        End If

        Return Util.GetCompressedDataTableBytes(dt)

    End Function

    Public Function GetBinsForTipping(batchId As Integer, facilityId As Integer, inwards As Boolean, packrunId As Integer, ByRef isPrepackRetip As Boolean) As DataTable Implements IPrintingService.GetBinsForTipping
        Dim pr As New Packrun

        pr.OpenRecord(packrunId)

        ' The ByRef flag tells the caller whether the packrun is a prepack retip. The bin list
        ' itself comes from the tipping helper.
        isPrepackRetip = pr.PackrunTypeId = DorleZa.Interfaces.Enumerators.PackrunTypeIndex.PrepackRetip
        Return BinTippingHelper.GetBinsForTipping(batchId, facilityId, inwards, packrunId, MainSysArgs)
    End Function

    Public Function GetPackRunsForGrader(facilityId As Integer, graderId As Integer) As DataTable Implements IPrintingService.GetPackRunsForGrader
        Dim fa As New Packrun.FilterArguments
        Dim pa As New Packrun(MainSysArgs)

        ' Id -1 is excluded. Only in-progress packruns are listed, and a grader or facility id of
        ' 0 or less leaves that filter off, so it matches any.
        fa.Id("<>") = -1
        fa.PackrunStatusId("=") = PackrunStatus.PackrunStatusIndex.InProgress


        If graderId > 0 Then
            fa.GraderId("=") = graderId
        End If

        If facilityId > 0 Then
            fa.FacilityId("=") = facilityId
        End If


        Return pa.FetchList(fa)

    End Function
    Public Function GetPackRuns(facilityId As Integer) As DataTable Implements IPrintingService.GetPackRuns
        Dim fa As New Packrun.FilterArguments
        Dim pa As New Packrun(MainSysArgs)

        ' Same filter as GetPackRunsForGrader without the grader condition.
        fa.Id("<>") = -1
        fa.PackrunStatusId("=") = PackrunStatus.PackrunStatusIndex.InProgress


        If facilityId > 0 Then
            fa.FacilityId("=") = facilityId
        End If


        Return pa.FetchList(fa)

    End Function

    Public Function GetCustomerGroups() As DataTable Implements IPrintingService.GetCustomerGroups
        Dim groups As New CustomerGroup(MainSysArgs)

        Return groups.FetchListForComboControl

    End Function

    ''' <summary>
    ''' The first pack number chooses the container pallet. If that pallet holds exactly one pack,
    ''' it is tipped directly. Otherwise a new pallet of the same pallet type is created, all given
    ''' packs are scanned onto it, and that new pallet is tipped.
    ''' </summary>
    Public Function TipPacks(packNumbers() As String, packrunId As Integer, binWeight As Decimal, preValidatedForBinWeight As Boolean, deviceName As String, facilityId As Integer, allowsMixedMaterial As Boolean) As String Implements IPrintingService.TipPacks
        Dim responseMessage As String = String.Empty
        Dim newPalletId As Integer
        Dim palletNumber As String = String.Empty
        Dim containerPallet = GetPalletByPackNumber(packNumbers.FirstOrDefault)

        If containerPallet.Packs.Count = 1 Then
            palletNumber = containerPallet.LookupField
        Else
            Dim palletTypeId = containerPallet.PalletTypeId
            Dim newPalletDt = New DataTable()
            Dim requiresOverride As Boolean = False
            allowsMixedMaterial = True

            palletNumber = CreateNewPallet(allowsMixedMaterial, newPalletId, deviceName, palletTypeId, facilityId, newPalletDt)

            ' A scan failure returns its message before anything is tipped. When an override is
            ' required, the message also tells the user to turn override on.
            If Not ScanPacksToPallet(palletNumber, packNumbers, allowsMixedMaterial, responseMessage, New DataTable(), True, deviceName, True, requiresOverride) Then
                If requiresOverride Then
                    responseMessage = String.Format("{0} {1}", responseMessage, "Set override on to repalletise.")
                End If

                Return responseMessage
            End If
        End If

        Return TipBin(palletNumber, packrunId, binWeight, preValidatedForBinWeight, deviceName)
    End Function

    ''' <summary>
    ''' Resolves the external number to an in-storage or allocated pallet, then tips it through
    ''' TipBin.
    ''' </summary>
    Public Function TipBinByExternalPalletNumber(externalPalletNumber As String, packrunId As Integer, binWeight As Decimal, ByRef preValidatedForBinWeight As Boolean, deviceName As String) As String Implements IPrintingService.TipBinByExternalPalletNumber
        Dim msg As String
        Dim isSuccess As Boolean
        Dim enableBinWeightAtTip As Boolean = Registry.AppReg(MainSysArgs).EnableBinWeightAtTipping

        Dim palletNumber = GetPalletNumberByExternalPalletNumber(externalPalletNumber, isSuccess)

        ' On lookup failure the returned string is the error text, which goes straight back to the
        ' caller.
        If Not isSuccess Then
            Return palletNumber
        End If

        msg = TipBin(palletNumber, packrunId, binWeight, preValidatedForBinWeight, deviceName)

        Return msg
    End Function

    ''' <summary>
    ''' Tips one bin onto the packrun. When bins are weighed at tipping and a weight is given, the
    ''' weight is shared evenly over the bin's packs. Returns an empty string on success and the
    ''' message on failure.
    ''' </summary>
    Public Function TipBin(palletNumber As String, packrunId As Integer, binWeight As Decimal, ByRef preValidatedForBinWeight As Boolean, deviceName As String) As String Implements IPrintingService.TipBin
        Try
            Dim enableBinWeightAtTip As Boolean = Registry.AppReg(MainSysArgs).EnableBinWeightAtTipping
            Dim fa As New vw_PalletTipData.FilterArguments
            fa.PalletNumber("=") = palletNumber

            Dim palletList As DataTable = New vw_PalletTipData(MainSysArgs, Nothing).ListAsDataTable(fa)
            ' Weight is shared out only when weighing at tipping is enabled, a positive weight was
            ' given and the pallet has tip rows. The row check also prevents a division by zero.
            Dim useBinTipWeight As Boolean = enableBinWeightAtTip AndAlso binWeight > 0 AndAlso palletList.Rows.Count > 0
            ' Each row gets an equal share. For example, a 120 bin weight over 4 rows gives a pack
            ' weight of 30, while a weight of 0 sends 0 with weight use off.
            Dim packWeight As Decimal = If(useBinTipWeight, binWeight / palletList.Rows.Count, 0D)

            Dim mr As Torvovia.Interfaces.IMethodResult = New Pallet(MainSysArgs).TipPalletsToPackrun(palletList, packrunId, useBinTipWeight, packWeight, preValidatedForBinWeight, deviceName)
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return mr.ErrorMessage
            End If

            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns the pallet's lookup field when exactly one in-storage or allocated pallet has the
    ''' external number, and sets resultSuccess True. When none or several match, it returns an
    ''' error message with resultSuccess left False.
    ''' </summary>
    Public Function GetPalletNumberByExternalPalletNumber(externalPalletNumber As String, ByRef resultSuccess As Boolean) As String
        Dim palletRecord As Pallet
        Dim pallets As List(Of Pallet)
        Dim fa As Pallet.FilterArguments

        resultSuccess = False

        palletRecord = New Pallet(MainSysArgs)
        fa = New Pallet.FilterArguments
        fa.ExternalPalletNumber("=") = externalPalletNumber

        ' Only in-storage and allocated pallets are searched, so a bin that has already been
        ' tipped is not found.
        fa.PalletStatusIds("=") = New Integer() {PalletStatus.PalletStatusIndex.InStorage, PalletStatus.PalletStatusIndex.Allocated}.ToList

        pallets = palletRecord.ListAsPallets(fa)
        If pallets.Count > 0 Then
            If pallets.Count > 1 Then
                Return String.Format("Error opening bin record, Unable to open Pallet Record. More than one Pallet found with this External Pallet Number.")
            Else
                palletRecord = pallets(0)
            End If
        Else
            Return "Error opening bin record. No Instore/Allocated pallets contain this External Pallet Number. Has the bin already been tipped?"
        End If

        resultSuccess = True
        Return palletRecord.LookupField


    End Function

    ''' <summary>
    ''' Tips the listed pallets with bin weighting off and a zero weight. The helper's message is
    ''' returned on failure and an empty string on success.
    ''' </summary>
    Public Function TipBins(palletNumbers() As String, packrunId As Integer, deviceName As String) As String Implements IPrintingService.TipBins
        Dim msg As String = String.Empty

        If Not BinTippingHelper.TipBins(msg, palletNumbers.ToList(), packrunId, MainSysArgs, False, 0D, "") Then
            Return msg
        End If

        Return String.Empty
    End Function

    Public Function UntipBins(palletIds As Integer(), palletNumbers() As String, packrunId As Integer, deviceName As String) As String Implements IPrintingService.UntipBins
        Dim mr As Torvovia.Interfaces.IMethodResult

        ' Pallet ids take precedence; pallet numbers are used only when no ids are given. With
        ' neither, a fixed message is returned instead of calling the helper.
        If palletIds IsNot Nothing AndAlso palletIds.Count > 0 Then
            mr = BinTippingHelper.UntipBins(palletIds.ToList, packrunId, MainSysArgs, deviceName)
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return mr.ErrorMessage
            End If

            mr = Nothing
        ElseIf palletNumbers IsNot Nothing AndAlso palletNumbers.Count > 0 Then
            mr = BinTippingHelper.UntipBins(palletNumbers.ToList, packrunId, MainSysArgs, deviceName)
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return mr.ErrorMessage
            End If

            mr = Nothing
        Else
            Return "No PalletIds or PalletNumbers provided to untip. Please pass in some pallet details to untip"
        End If

        Return String.Empty
    End Function

    Public Function GetReworkRuns(includeCompleted As Boolean) As DataTable Implements IPrintingService.GetReworkRuns
        Dim fa As New ReworkRun.FilterArguments

        ' Without completed runs, the filter asks for Completed = False. With them, no Completed
        ' filter is set and every rework run is listed.
        If Not includeCompleted Then
            fa.Completed("=") = includeCompleted
        End If

        Return New ReworkRun(MainSysArgs).FetchList(fa)

    End Function

End Class
