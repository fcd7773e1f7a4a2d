#Region " Imports "

Imports System.Text.RegularExpressions
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.TransHeader
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region

''' <summary>
''' This process is responsible for creating pallet, pack level data into the FreshPack system from a dataset from a matrix file. The matrix file data should basically be presented a flattened Pallet-> Pack data
''' This data set should have the following datasets in i.e. it must be tables[0], and have the columns as specified below. * means its an optional column.
''' 1. recordtype - basically either BTC, PID or BLN
''' 2. batchnumber - this is the pallet number
''' 3. *material - basically this is the product code. Will most probably have only 2 digits. This should be present in the BTC and PID lines, not BLN lines.
''' 4. *packrun - this is the packrun code. If the packrun is omitted, the name of the file  without extension is taken to be used as the packrun. This should be present in BTC, BLN and PID lines
''' 5. *grower - this is the grower/supplier code for the packrun. Thsi should be present in BTC, BLN and PID lines
''' 6. *maturityarea - This is the maturity area to be used to create the plantings for the batches. This should be present in BTC, BLN and PID lines
'''    If this is omitted, then the supplier module gets the code grower_ with an empty maturity area
''' 7. *packid - Required for PID lines. For BTC and BLN lines, we use the blank pack ID
''' 8. *packiso - Pack ISO date for use as the harvest date. If omitted sets will get the date the process is run as the harvest date, and packs will get Pallet ISO date
''' 9. *expiryiso - ISO Date for use as the best before date for packs. If blank, we use the product best before days to calculate on the ISO
''' If the columns need a name, then these names need to be configured and passed in the constructor of the class. At the minimum, recordtype, batchnumber need to be populated.
''' We have no support for setting start colors, hence we will create packs as graded.
''' All packs are created into the default facility, for the packrun specified in the default grader specified in settings.
''' </summary>
Public Class FreshPackKiwiPalletProcess

    Private _sysArgs As ISystemArguments
    Private _dbTrans As Common.DbTransaction
    Private _facilityId As Integer
    Private _products As New List(Of Product)
    Private _packruns As New List(Of Packrun)
    ''' <summary>
    ''' Keyed by the 10-character padded pack id, with the pack job id as value. Both mappings
    ''' are filled by CreatePackJobs and passed to pack creation.
    ''' </summary>
    Private _packJobMappings As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Maps the padded pack id back to the pack id as it was generated.
    ''' </summary>
    Private _packNumberMappings As New Dictionary(Of String, String)
    Private _packrunChargeTypeId As Integer
    Private _graderId As Integer
    Private _useMarketRequirements As Boolean
    Private _usePayments As Boolean
    Private _createdPallets As New List(Of String)

#Region " Properties "
    Private _facility As Facility
    Public ReadOnly Property Facility As Facility
        Get
            ' The facility object is created lazily and kept. A record whose ID differs from
            ' _facilityId is reopened, or reset with AddNew when _facilityId is -1.
            If _facility Is Nothing Then
                _facility = New Facility(_sysArgs, _dbTrans)
                _facility.AddNew()
            End If
            With _facility
                If CInt(.ID) <> _facilityId Then
                    If _facilityId = -1 Then
                        .AddNew()
                    Else
                        Dim op = .OpenRecord(_facilityId)
                        If op.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The field is cleared before throwing, so the next access starts
                            ' from a new object.
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & op.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property
#End Region

#Region " Constructor "

    ''' <summary>
    ''' Instantiates a new object that can process a pallet data set as given in the note for this class.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        ' Settings are read once here. ProcessDataSet rejects a facility, grader or charge
        ' type id of zero or less.
        _sysArgs = sysArgs
        Dim appReg = Registry.AppReg(_sysArgs)
        _facilityId = appReg.CM_FacilityId
        _graderId = appReg.CM_GraderId
        _packrunChargeTypeId = appReg.CM_PackrunChargeTypeId
        _usePayments = appReg.UsePayments
        _useMarketRequirements = appReg.UseMarketRequirements
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' This method processes a data set.
    ''' </summary>
    Public Function ProcessDataSet(palletData As DataSet) As IMethodResult

        ' Settings are checked before any database work, so a missing default returns Failed
        ' with nothing written.
        If _facilityId <= 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Please set the default facility in Application Settings -> Collaborative Marketing")
        End If

        If _graderId <= 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Please set the default grader in Application Settings -> Collaborative Marketing")
        End If

        If _packrunChargeTypeId <= 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Please set the default packrun charge type in Application Settings -> Collaborative Marketing")
        End If

        ' basic set up..we turn on caching because this class does many database lookups, and if we are not in a transaction, the SQL library will search
        ' for its relations every time..i.e. is saving something to the database. This slows down the save. Since we are directly writing to the database
        ' without validations or any other logic, we just want to read and write to the database. Caching does precisely that..it saves relations for an object
        ' once for a particular save operation, and hands over the existing parameters on subsequent saves, notably increasing the speed of the save operation.
        Dim methodResult As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

        ' A missing or empty data set returns plain Success without opening a connection.
        If palletData Is Nothing OrElse _
            palletData.Tables.Count = 0 OrElse _
            palletData.Tables(0).Rows.Count = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        ' we only require the PID and BTC rows for now
        Dim validRecordTypes As String() = "BTC,PID,BLN".Split(","c)
        ' Only rows whose recordtype is exactly BTC, PID or BLN are imported. Other types, and
        ' other letter case, are dropped before any step runs.
        Dim palletRows As List(Of DataRow) = palletData.Tables(0).AsEnumerable().Where(Function(row) validRecordTypes.Contains(row.NzStr("recordtype"))).ToList()

        _sysArgs.ObjectEvents.CacheStart()

        Using conn As Common.DbConnection = DirectCast(_sysArgs, SystemArguments).Db.CreateConnection()
            conn.Open()

            ' we have to use a transaction because if there is an error in the import file, we will have inconsistencies in the db and then we have to write massive delete scripts to  fix it.
            _dbTrans = conn.BeginTransaction()

            ' The order of these steps matters. Products must be loaded before any GetProduct
            ' call, pack ids must be generated before pack jobs map them, and packruns must be
            ' created before pallets look them up by code. Any exception rolls back every step
            ' that used _dbTrans.
            Try
                ' first get all the missing pack information. I.e. if a pack id (PID) line is missing product id, get the product id etc into the data row for that line.
                ' this is possible because we know that BTC and PID lines are grouped together
                PopulatePackRowsMissingData(palletRows)

                ' we delete existing pallets in the system, and corresponding packs for now. However, we have to make sure that the existing pallets only contain pack status as booked in
                ' these can be updated, otherwise no.
                DeleteExistingPallets(palletRows)

                ' now get a list of all product codes, and all should have valid codes
                Dim productCodes = palletRows.Select(Function(row) row.NzStr("material")).Distinct().ToList()

                ' validate product codes into product records
                ValidateProductCodes(productCodes)

                ' now we should generate pack numbers
                Dim packNumberResult As IMethodResult = GeneratePackNumbers(palletRows)
                If packNumberResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(packNumberResult.ErrorMessage)
                End If

                ' create packruns for all records that are populated. records may not be because we derive the required packrun name from the import file name. The rationale is that in each import file,
                ' there is only 1 packrun. If we decide that we want to populate the packrun name for each row, we don't have to change our code, but we simply reading this info from the column passsed.
                CreatePackRuns(palletRows)

                ' first process create pallets grouped by pallet number
                Dim palletGroups = palletRows.GroupBy(Function(row) row.NzStr("batchnumber"))
                Dim pallet As IGrouping(Of String, DataRow)
                For Each pallet In palletGroups
                    CreatePallet(pallet.ToList())
                Next

                _dbTrans.Commit()
            Catch ex As Exception
                _dbTrans.Rollback()

                ' The caller receives the exception text as a ProcessErrors result, not as an
                ' exception.
                If methodResult.Result = IMethodResult.MethodResultStatus.Success Then
                    methodResult = New MethodResult(IMethodResult.MethodResultStatus.ProcessErrors, ex.Message)
                End If
            Finally
                conn.Close()
            End Try

        End Using

        ' This is also reached after a rollback, because the exception is caught above.
        _sysArgs.ObjectEvents.CacheDrop()

        ' The message lists the padded pallet numbers that CreatePallet recorded. When none
        ' were created, the plain Success result is returned.
        If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso _
            _createdPallets.Count > 0 Then
            methodResult = New MethodResult(IMethodResult.MethodResultStatus.Success, String.Format("{0} pallets created:{1}{1}{2}", _createdPallets.Count, vbNewLine, String.Join(vbNewLine, _createdPallets)))
        End If

        Return methodResult

    End Function

    ''' <summary>
    ''' This function populates all rows that have empty product information
    ''' </summary>
    Private Sub PopulatePackRowsMissingData(rows As List(Of DataRow))

        ' This must run before product codes are collected, so PID rows carry the material
        ' that is validated next.
        For Each batchGroup In rows.GroupBy(Function(row) row.NzStr("batchnumber"))
            ' first we find the first BTC row, which will have the header data
            Dim btcRow = batchGroup.Where(Function(row) row.NzStr("recordtype") = "BTC").FirstOrDefault()

            If btcRow Is Nothing Then
                Continue For
            End If

            ' if we get here, then the group has a BTC row. For all remaining PID rows in the group, we populate the missing header data from the btc row
            For Each pidRow In batchGroup.Where(Function(row) row.NzStr("recordtype") = "PID")
                ' PID values are overwritten from the first BTC row of the same batch, even
                ' when the PID row has its own material or dates. Groups with no BTC row keep
                ' their PID values, and BLN rows are never changed.
                pidRow("material") = btcRow.NzStr("material")
                pidRow("packiso") = btcRow.NzStr("packiso")
                pidRow("expiryiso") = btcRow.NzStr("expiryiso")
            Next

        Next

    End Sub


    ''' <summary>
    ''' This method validates all product codes in the data set given to it, to make sure that it is a valid product code.
    ''' </summary>
    Private Sub ValidateProductCodes(productCodes As List(Of String))
        ' All unknown codes are gathered first so one exception lists every bad code. Blank
        ' codes are skipped and never reach _products, so GetProduct throws for any row that
        ' needs a product and has no material.
        Dim errors As New List(Of String)
        For Each code In productCodes
            ' if a product code is blank we continue to the next product code
            If String.IsNullOrEmpty(code) Then
                Continue For
            End If

            Dim newProduct As New Product(_sysArgs, _dbTrans)
            If newProduct.OpenRecordByProductCode(code).Result <> IMethodResult.MethodResultStatus.Success Then
                errors.Add($"Could not find a valid product for code : {code}")
            Else
                _products.Add(newProduct)
            End If
        Next

        If errors.Count > 0 Then
            Throw New ApplicationException(String.Join(vbNewLine, errors))
        End If

    End Sub

    ''' <summary>
    ''' This method deletes all existing pallets in the given rows from the db if we are not updating them. And their corresponding packs etc.. If the pallet is instore,
    ''' we update the packs, Every other pallet is deleted.
    ''' </summary>
    Private Sub DeleteExistingPallets(rows As List(Of DataRow))

        ' One Pallet object and one Pack object are reused for all lookups and deletes. The
        ' ids are copied into importablePallets before anything is deleted.
        Dim pallet As New Pallet(_sysArgs, _dbTrans)
        Dim pack As New Pack(_sysArgs, _dbTrans)

        ' Pallet numbers are padded to 9 characters, as in CreatePallet, so the lookup matches
        ' pallets that earlier imports created.
        Dim distinctPalletNumbers As List(Of String) = rows.Select(Function(row) GetFormattedPalletNumber(row.NzStr("batchnumber"))).Distinct.ToList()
        Dim importablePallets As New Dictionary(Of Integer, String)
        Dim nonImportablePallets As New List(Of String)

        For Each palletNumber In distinctPalletNumbers
            If pallet.OpenRecordByPalletNumber(palletNumber).Result = IMethodResult.MethodResultStatus.Success Then
                ' Only instore pallets may be replaced. Every blocking pallet is
                ' gathered first, so nothing is deleted when any pallet is blocked, and the
                ' message lists all of them.
                If pallet.PalletStatusId = PalletStatus.PalletStatusIndex.Instore Then
                    importablePallets.Add(CInt(pallet.ID), palletNumber)
                Else
                    nonImportablePallets.Add(palletNumber)
                End If
            End If
        Next

        If nonImportablePallets.Count > 0 Then
            Throw New ApplicationException($"The following pallets already exist in the system but cannot be updated as they are not instore:{vbNewLine}{vbNewLine}{String.Join(vbNewLine, nonImportablePallets)}")
        End If

        ' if we get here we delete all existing instore pallets
        Dim opResult As IMethodResult
        For Each palletKvp In importablePallets

            ' delete packs for the pallet
            pack.EnforceDelete = True
            ' Packs are removed before their pallet. A failure on either throws and rolls back
            ' the whole import.
            opResult = pack.DeleteRecordsByPalletId(palletKvp.Key, False, True)
            If opResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException($"Unable to delete existing pallet {palletKvp.Value}, error deleting packs: {opResult.ErrorMessage}")
            End If

            ' now we delete the pallet
            pallet.EnforceDelete = True
            opResult = pallet.DeleteRecord(palletKvp.Key, False, True)
            If opResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException($"Unable to delete existing pallet {palletKvp.Value}: {opResult.ErrorMessage}")
            End If
        Next


    End Sub

    ''' <summary>
    ''' This method creates pack runs from row data
    ''' </summary>
    Private Sub CreatePackRuns(palletRows As List(Of DataRow))
        For Each packrunGroup In palletRows.GroupBy(Function(row) row.NzStr("packrun"))
            ' Rows with a blank packrun get no packrun, grader link or pack jobs. If a PID row
            ' has a blank packrun, GetPackrun in CreatePacks finds no match for it and throws.
            Dim packrunName As String = packrunGroup.First().NzStr("packrun")

            ' skip this if there is no packrun defined
            If String.IsNullOrEmpty(packrunName) Then
                Continue For
            End If

            Dim result As IMethodResult
            Dim packrun As New Packrun(_sysArgs, _dbTrans)
            With packrun
                ' An existing packrun is reused as it is. Only new packruns get a planting, a
                ' batch, a harvest date and a QC lot.
                If .OpenRecordByPackrunCode(packrunName).Result <> IMethodResult.MethodResultStatus.Success Then
                    ' Grower, maturity area and material come from the first row of the
                    ' packrun group. That row must carry a validated material, or GetProduct
                    ' throws.
                    Dim productCategory As String = packrunGroup.First().NzStr("material")
                    .AddNew()
                    .PlantingId = GetPlantingId(packrunGroup.First().NzStr("grower"), packrunGroup.First().NzStr("maturityarea"), GetProduct(productCategory))
                    ' Each new packrun creates a new batch, dated now, under the facility's
                    ' packer.
                    .BatchId = GetBatchId(.PlantingId)
                    .FacilityId = _facilityId
                    .DescriptionField = packrunName
                    .PackrunTypeId = 1
                    .PackrunStatusId = PackrunStatus.PackrunStatusIndex.Current
                    .Active = False
                    .CustomerGroupId = -1
                    .PackrunChargeTypeId = _packrunChargeTypeId
                    .PaymentRunId = -1

                    ' Facility and Batch are reached through FacilityId and BatchId, so those
                    ' must be set above first. Any other rule id leaves HarvestDate unset.
                    Select Case .Facility.Packer.BatchCreationRuleId
                        Case 1 'this uses the batch harvest date
                            .HarvestDate = .Batch.HarvestDate

                        Case 2 'uses now
                            .HarvestDate = Now()
                    End Select

                    If _usePayments Then
                        ' get the current payment run id
                        Dim paymentRun As New PaymentRun(_sysArgs, _dbTrans)
                        .PaymentRunId = paymentRun.GetPaymentRunForDate(Now)
                    End If

                    ' save the packrun here
                    result = .SaveRecord()
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New ApplicationException($"Unable to create packrun record: {result.ErrorMessage}")
                    End If

                    .DescriptionField = packrunName
                    .SaveRecord()

                    ' while we are creating packruns here, we also add in the QC lot for this packrun
                    If _useMarketRequirements Then
                        result = PackrunQcLot.CreateNewQcLotForPackrun(_sysArgs, packrun, _dbTrans)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception($"Unable to create QC Lot for packrun {packrunName} : {result.ErrorMessage}")
                        End If
                    End If

                End If
            End With

            ' One we have the packrun record, we have to now add the grader record
            Dim packrunToGrader As New PackrunToGrader(_sysArgs, _dbTrans)
            With packrunToGrader
                ' The grader link is added only when it is missing, so re-importing the same
                ' packrun adds no duplicate link.
                result = .OpenRecordByFilterArguments(New PackrunToGrader.FilterArguments With {.PackrunId = CInt(packrun.ID), .GraderId = _graderId})
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    .AddNew()
                    .GraderId = _graderId
                    .PackrunId = CInt(packrun.ID)
                    result = .SaveRecord()
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New ApplicationException("Unable to create PackrunToGrader record: " & result.ErrorMessage)
                    End If
                End If
            End With

            ' now get and save the pack jobs for this packrun
            Dim packJobRows As List(Of DataRow) = packrunGroup.Where(Function(row) row.NzStr("recordtype") = "PID").ToList()
            ' Only PID rows create pack jobs; BTC and BLN rows in the group add none.
            CreatePackJobs(packrun, packJobRows)

            ' add this to memory
            _packruns.Add(packrun)
        Next
    End Sub

    ''' <summary>
    ''' This mehtod creates pack jobs from  pack rows.
    ''' </summary>
    Private Sub CreatePackJobs(packrun As Packrun, packRows As List(Of DataRow))
        Dim packJob As New PackJob(_sysArgs, _dbTrans)
        Dim result As IMethodResult
        Dim product As Product

        ' There is one pack job per packrun and product. An existing job for the pair is
        ' reused and keeps its own dates.
        For Each material In packRows.GroupBy(Function(row) row.NzStr("material"))
            ' get the product for the pack job
            product = GetProduct(material.Key)

            ' get the packiso and expiryiso as dates if we can
            Dim packDate As Date = GetDateFromIso(material(0), "packiso")
            ' Dates come from the first row of the material group. A blank or unreadable value
            ' yields Constants.EmptyDateValue.
            Dim expiryDate As Date = GetDateFromIso(material(0), "expiryiso")

            With packJob
                result = .OpenRecordByFilterArguments(New PackJob.filterArguments With {.PackrunId = CInt(packrun.ID), .ProductId = CInt(product.ID)})

                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    .AddNew()
                    .PackrunId = CInt(packrun.ID)
                    .ProductId = CInt(product.ID)
                    .LabelTypeId = product.LabelTypeId
                    .OrderLineId = -1
                    .PackedOnDate = packDate
                    ' Without an expiry date, best before is the pack date plus the product's
                    ' BestbeforeDays. For example, BestbeforeDays 28 gives a best before 28
                    ' days after packing.
                    .BestBeforeDate = If(expiryDate = Constants.EmptyDateValue, packDate.AddDays(product.BestbeforeDays), expiryDate)
                    .DisplayUntilDate = packDate.AddDays(product.DisplayUntilDays)
                    .HarvestDate = packrun.HarvestDate

                    result = .SaveRecord()
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New ApplicationException("Unable to create packjob record. " & result.ErrorMessage)
                    End If
                End If
            End With

            ' assign the pack job to the packranges for the pack record to be created later
            For Each packRow As DataRow In material
                Dim formattedPackNumber As String = GetFormattedPackNumber(packRow.NzStr("packid"))
                ' The first mapping for a padded pack id wins. A later row with the same
                ' padded id keeps the earlier pack job.
                If Not _packJobMappings.ContainsKey(formattedPackNumber) Then
                    _packJobMappings.Add(formattedPackNumber, CInt(packJob.ID))
                    _packNumberMappings.Add(formattedPackNumber, packRow.NzStr("packid"))
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' This method returns a planting based on the given arguments. If it does not exist in the db, it is created. The planting also requires a supplier and supply module
    ''' </summary>
    Private Function GetPlantingId(growerCode As String, maturityArea As String, product As Product) As Integer
        Dim supplierModule As New SupplierModule(_sysArgs, _dbTrans)
        Dim planting As New Planting(_sysArgs, _dbTrans)
        Dim result As IMethodResult

        With supplierModule
            Dim supplierId As Integer = GetSupplierId(growerCode)
            ' The module code joins grower and maturity area with an underscore. For example,
            ' "G1" and "A" give "G1_A", and a blank area gives "G1_".
            Dim moduleCode As String = String.Format("{0}_{1}", growerCode, maturityArea)
            result = .OpenRecordBySupplierIdSupplierModuleCode(supplierId, moduleCode)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                .AddNew()
                .SupplierId = supplierId
                .SupplierModuleCode = moduleCode
                .SupplierModuleDescription = moduleCode
                .SupplierModuleAlias = moduleCode
                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(String.Format("Unable to create supplier module record for grower {0}: {1}", growerCode, result.ErrorMessage))
                End If
            End If
        End With

        ' if this module doesn't have any plantings, create a planting for the module
        If supplierModule.Plantings.Count = 0 Then
            With planting
                .AddNew()
                .SupplierModuleId = CInt(supplierModule.ID)
                .ProduceId = product.ProduceId
                .VarietyId = product.VarietyId
                ' New plantings are open-ended and dated now, and take their produce and
                ' variety from the product.
                .EndDate = Constants.EmptyDateValue
                .PlantedDate = Now()
                .GenerateCode()

                result = .SaveRecord()

                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New ApplicationException(String.Format("Unable to create planting record for grower {0}: {1}", growerCode, result.ErrorMessage))
                End If

            End With

        Else
            ' The module's first existing planting is reused, whatever its produce or variety.
            planting = supplierModule.Plantings(0)
        End If

        Return CInt(planting.ID)
    End Function

    ''' <summary>
    ''' This method returns a batch for the given plantingid
    ''' </summary>
    Private Function GetBatchId(plantingId As Integer) As Integer
        Dim batchId As Integer
        ' Facility opens the _facilityId record on first use. The batch is created on the
        ' current transaction and dated now.
        Dim result As IMethodResult = Batch.CreateBatch(_sysArgs, plantingId, Now(), Facility.PackerId, batchId, _dbTrans)

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(String.Format("Unable to create batch record : {0}", result.ErrorMessage))
        End If

        Return batchId
    End Function

    ''' <summary>
    ''' This method returns a product with the given code
    ''' </summary>
    Private Function GetProduct(code As String) As Product
        ' Only products loaded by ValidateProductCodes are found here; any other code throws.
        Dim product = _products.FirstOrDefault(Function(x) x.ProductCode = code)
        If product Is Nothing Then
            Throw New ApplicationException(String.Format("Could not find a product with code : {0}", code))
        End If
        Return product
    End Function

    ''' <summary>
    ''' This method returns a packrun with the given code
    ''' </summary>
    Private Function GetPackrun(code As String) As Packrun
        ' Only packruns created or opened in CreatePackRuns are found here.
        Dim packrun = _packruns.FirstOrDefault(Function(x) x.DescriptionField = code)
        If packrun Is Nothing Then
            Throw New ApplicationException(String.Format("Could not find packrun {0}", code))
        End If
        Return packrun
    End Function

    ''' <summary>
    ''' This method returns a supplier id for the given growercode. If it doesn't exist, it is created.
    ''' </summary>
    Private Function GetSupplierId(growerCode As String) As Integer
        Dim supplier As New Supplier(_sysArgs, _dbTrans)
        Dim result As IMethodResult
        ' The grower code serves as both supplier code and description, and the entity is
        ' found or created from the same code.
        If supplier.OpenRecordBySupplierCode(growerCode).Result <> IMethodResult.MethodResultStatus.Success Then
            supplier.AddNew()
            supplier.SupplierCode = growerCode
            supplier.DescriptionField = growerCode
            supplier.EntityId = GetEntityId(growerCode)
            result = supplier.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(String.Format("Unable to create Supplier record : {0}", result.ErrorMessage))
            End If
        End If
        Return CInt(supplier.ID)
    End Function

    ''' <summary>
    ''' This method returns an entity id for the given grower code. If it doesn't xist in the db, it is created
    ''' </summary>
    Private Function GetEntityId(growerCode As String) As Integer
        Dim entity As New Entity(_sysArgs, _dbTrans)
        Dim result As IMethodResult
        ' The grower code serves as both entity code and entity name.
        If entity.OpenRecordByEntityCode(growerCode).Result <> IMethodResult.MethodResultStatus.Success Then
            entity.AddNew()
            entity.EntityCode = growerCode
            entity.EntityName = growerCode
            result = entity.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException(String.Format("Unable to create Entity record : {0}", result.ErrorMessage))
            End If
        End If
        Return CInt(entity.ID)
    End Function

    ''' <summary>
    ''' this method creates a pallet
    ''' </summary>
    Private Sub CreatePallet(palletRows As List(Of DataRow))
        Dim result As IMethodResult
        Dim errorMessage As String = String.Empty
        Dim palletId As Integer

        Dim pallet As New Pallet(_sysArgs, _dbTrans)
        Dim palletTypeId As Integer = 0
        Dim formattedPalletNumber As String = GetFormattedPalletNumber(palletRows(0).NzStr("batchnumber"))
        ' The first row's material picks the pallet type from the product's first
        ' ProductToPalletType. A product with none throws below.
        Dim product As Product = GetProduct(palletRows.First().NzStr("material"))

        Dim currentProductCode As String = ""
        If product IsNot Nothing Then
            Dim palletType As ProductToPalletType = product.ProductToPalletTypes.FirstOrDefault()
            currentProductCode = product.ProductCode
            If palletType IsNot Nothing Then
                palletTypeId = palletType.PalletTypeId
            End If
        End If

        If palletTypeId <= 0 Then
            Throw New ApplicationException($"Could not find a valid pallet type for pallet {formattedPalletNumber} with product {currentProductCode}")
        End If

        ' find the pack rows for this pallet and save the pallet
        With pallet
            ' CreateNewPallet returns the new id. The record is then reopened to set the
            ' padded number and full pallet number, and saved again.
            If Not .CreateNewPallet(palletTypeId, errorMessage, palletId, PalletStatus.PalletStatusIndex.InStore, -1, _dbTrans, _facilityId, "", "", "", "", -1, "", False) Then
                Throw New ApplicationException(errorMessage)
            End If
            result = .OpenRecord(palletId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Unable to open pallet record: " & result.ErrorMessage)
            End If

            ' fill in the pallet number, facility id and save the record here
            .LookupField = formattedPalletNumber
            ' FullPalletNumber is derived from the padded number, so PalletNumber must be set
            ' first.
            .FullPalletNumber = .CalculatePalletNumber(.PalletNumber, _dbTrans)
            .FacilityId = _facilityId
            result = .SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New ApplicationException("Unable to update pallet number: " & result.ErrorMessage)
            End If
        End With

        ' if we get here, pallet rows should be filled in for the pallet
        Dim packRows = palletRows.Where(Function(x) x.NzStr("recordtype") = "PID").ToList()
        ' Only PID rows become packs; BTC and BLN rows only shape the pallet.
        CreatePacks(pallet, packRows)
        _createdPallets.Add(pallet.PalletNumber)
    End Sub

    ''' <summary>
    ''' This method creates packs for the given pallet
    ''' </summary>
    Private Sub CreatePacks(pallet As Pallet, packRows As List(Of DataRow))
        Dim result As IMethodResult
        Dim transNoOut As String = String.Empty
        Dim pack As New Pack(_sysArgs, _dbTrans)
        For Each packrunPack In packRows.GroupBy(Function(row) row.NzStr("packrun"))
            Dim packrun As Packrun = GetPackrun(packrunPack.Key)
            For Each materialGroup In packrunPack.GroupBy(Function(row) row.NzStr("material"))
                Dim product As Product = GetProduct(materialGroup.Key)
                Dim packDate As Date = GetDateFromIso(materialGroup(0), "packiso")
                Dim packNumberList As List(Of String) = materialGroup.Select(Function(x) GetFormattedPackNumber(x.NzStr("packid"))).ToList()

                Dim weight As Decimal
                If product.Produce.RequiresInwardsWeights Then
                    ' The product-to-pallet-type record must match this pallet's type code. It
                    ' is not necessarily the first record that CreatePallet used to pick the
                    ' type.
                    Dim ptpt As ProductToPalletType = product.ProductToPalletTypes.FirstOrDefault(Function(x) x.PalletType.PalletTypeCode = pallet.PalletType.PalletTypeCode)
                    If ptpt Is Nothing Then
                        Throw New ApplicationException(String.Format("Unable to find a Product to Pallet Type record for Product {0} and Pallet Type {1}", materialGroup.Key, pallet.PalletType.PalletTypeCode))
                    End If

                    ' Net weight per unit is (gross - pallet tare - units x unit tare) /
                    ' units. For example, gross 400, pallet tare 25 and 100 units of tare 0.5
                    ' give (400 - 25 - 50) / 100 = 3.25. A gross below the total tare throws,
                    ' and a UnitsPerPallet of zero makes the Decimal division throw.
                    If ptpt.GrossWeight < pallet.PalletType.TareWeight + (ptpt.UnitsPerPallet * product.HandlingUnit.TareWeight) Then
                        Throw New Exception("The entered pallet weight " & ptpt.GrossWeight & " can not be smaller than the total tare weight " & pallet.PalletType.TareWeight + (ptpt.UnitsPerPallet * product.HandlingUnit.TareWeight) & ".")
                    End If
                    weight = (ptpt.GrossWeight - pallet.PalletType.TareWeight) - (ptpt.UnitsPerPallet * product.HandlingUnit.TareWeight)
                    weight = weight / ptpt.UnitsPerPallet
                Else
                    weight = product.Weight
                End If

                ' Packs are created as Packed, using the pack job and pack id mappings built
                ' in CreatePackJobs.
                result = pack.CreateInventoryImportPacks(packrun.PlantingId, packrun.BatchId, CInt(product.ID), packDate, _facilityId, packNumberList, weight, packrun.HarvestDate, _dbTrans, PackStatus.PackStatusIndex.Packed, _packJobMappings, _packNumberMappings, #12/31/2099#)

                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception(String.Format("Error creating packs with product {0} for pallet {1}: {2}", materialGroup.Key, pallet.PalletNumber, result.ErrorMessage))
                End If

                ' not move packs
                Dim transManager As New TransactionManager(_sysArgs, _dbTrans) With {.UseBulkMethods = True}
                ' Each product group gets its own CreateInventory transaction header. The
                ' packs are moved onto the pallet under that header and then processed with
                ' bulk methods.
                Dim transRecord As TransHeader = transManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.CreateInventory, "")
                ' On failure, transNoOut carries the text shown in the error message.
                If Not pallet.MovePacksToPallet(pallet.PalletNumber, packNumberList, transNoOut, _dbTrans, transRecord, False, False, DorleZaConstants.TransTypeIndex.MovePacks, False, True, False, False, False, False, False, False, "", False) Then
                    Throw New Exception(String.Format("Error moving packs with product {0} to pallet {1} : {2}", product.ProductCode, pallet.PalletNumber, transNoOut))
                End If

                Dim tpa As New TransactionManagerProcessObjects(_sysArgs, _dbTrans, transRecord)
                transManager.Process(tpa)

            Next
        Next
    End Sub

    ''' <summary>
    ''' This method retursn a date from the given datarow and field name.
    ''' </summary>
    Private Function GetDateFromIso(row As DataRow, fieldName As String) As Date
        Dim packDate As Date
        Try
            ' Any missing or unreadable value returns Constants.EmptyDateValue instead of
            ' throwing.
            packDate = ISODate.IsoToDate(row.NzStr(fieldName)).Value
        Catch ex As Exception
            packDate = Constants.EmptyDateValue
        End Try
        Return packDate
    End Function

    ''' <summary>
    ''' This method returns a formatted pallet number
    ''' </summary>
    Private Function GetFormattedPalletNumber(palletNumber As String) As String
        ' Left-pads with zeros to 9 characters, so "1234" becomes "000001234". Longer values
        ' keep only their last 9 characters.
        Return Right("000000000" & palletNumber, 9)
    End Function

    ''' <summary>
    ''' This method returns a formatted packnumber
    ''' </summary>
    Private Function GetFormattedPackNumber(packNumber As String) As String
        ' Left-pads to 10 characters, so "4567" becomes "0000004567". Longer values keep only
        ' their last 10 characters.
        Return Right("0000000000" & packNumber, 10)
    End Function

    ''' <summary>
    ''' This method generates new pack numbers for the given set of pack rows
    ''' </summary>
    Private Function GeneratePackNumbers(rows As List(Of DataRow)) As IMethodResult
        ' Failures are caught and returned as a ProcessErrors result rather than thrown.
        Try
            Dim packNumbers As New List(Of String)
            Dim packRows = rows.Where(Function(x) x.NzStr("recordtype") = "PID").ToList()

            For Each packRow In packRows
                ' Every PID row gets a freshly generated pack id that replaces any packid from
                ' the file. Later mappings and pack creation use only these generated ids.
                packRow("packid") = GeneratePackNumber()
            Next

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.ProcessErrors, $"Error generating pack numbers: {ex.Message}")
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' This method generates a new unique pack number and returns it
    ''' </summary>
    Private Function GeneratePackNumber() As String

        ' Each failed attempt waits 500 ms, so 3000 failures take about 25 minutes before the
        ' ApplicationException below.
        Const MaxAttempts As Integer = 3000 '3000 attempts
        Dim attempts As Integer = 1

        Dim myConn As Common.DbConnection = Nothing

        Dim packNumber As String = String.Empty

        ' Pack numbers are drawn on their own connection and committed one at a time. Each
        ' advance of the packer's counter is kept even if the import transaction later rolls
        ' back, and numbers used by a failed import are not given back.
        myConn = _sysArgs.Db.CreateConnection()
        myConn.Open()
        ' RepeatableRead stops another transaction from changing the counter row between this
        ' read and the save below. A conflict surfaces as an exception and is retried.
        Dim dbTrans As Common.DbTransaction = myConn.BeginTransaction(IsolationLevel.RepeatableRead)

        'Loop until its got a good pack number to put on the pack record 
        Dim passed As Boolean = False
        ' This is read once before the loop, so every attempt uses the same padding length.
        Dim packingCodeLength As Integer = Registry.AppReg(_sysArgs).PackingCodeLength
        Try
        Do While passed = False

            Try
                Dim nextPackNumber As Integer
                Dim packingCode As String = String.Empty

                ' The facility and packer are reread on each attempt inside the current
                ' transaction, so the counter value is current.
                Dim currentFacility As New Facility(_sysArgs, dbTrans)

                'This should never happen!
                If currentFacility.OpenRecord(_facilityId).Result <> IMethodResult.MethodResultStatus.Success Then
                    dbTrans.Rollback()
                    Throw New Exception
                End If

                With currentFacility.Packer

                    packingCode = .PackerPackingCode

                    nextPackNumber = .NextUniquePackNumber

                    ' For example, PackingCodeLength 2 gives 8 zeros of padding, so code "05"
                    ' with next number 123 becomes "05" and "00000123", which is "0500000123".
                    ' A number with more digits than the padding is not cut, so the result is
                    ' then longer than 10 characters.
                    Dim padding As String = String.Empty
                    For i As Integer = 0 To 10 - packingCodeLength - 1 '10 - the length of the packing code as 10 is the length in the pack table
                        padding &= "0"                                  '       - 1 because PackingCodeLength is now 2 (includes leading zero)
                    Next i

                    'Create the pack number
                    packNumber = String.Format("{0}{1:" & padding & "}", packingCode, nextPackNumber)

                    'Increment the next unique pack number for the next one
                    .NextUniquePackNumber = nextPackNumber + 1

                    'Save it
                    If .SaveRecord().Result <> IMethodResult.MethodResultStatus.Success Then
                        dbTrans.Rollback()
                        Throw New Exception
                    End If

                End With

                'Commit the changes
                dbTrans.Commit()
                passed = True
            Catch ex As Exception
                Try
                    dbTrans.Rollback()
                Catch
                End Try
                dbTrans.Dispose()
                Threading.Thread.Sleep(500)
                ' The next attempt runs in a new RepeatableRead transaction on the same
                ' connection.
                dbTrans = myConn.BeginTransaction(IsolationLevel.RepeatableRead)
            End Try

            attempts += 1

            If attempts > MaxAttempts Then
                Throw New ApplicationException("Unable to retrieve and Write")
            End If

        Loop
        Finally
            dbTrans.Dispose()
            myConn.Close()
            myConn.Dispose()
        End Try

        Return packNumber

    End Function

#End Region

End Class
