''' <summary>
''' Exposes the IQMService operations over a packhouse database: lookups, packrun and batch status,
''' pack and pallet enquiries, login, quality sample recording and batch changes. Data methods reach
''' the database through MainSysArgs, which on first use builds a CoreApplication from the site's
''' Web.config, attaches a database provider and installs and registers the DorleZa business module;
''' later calls on the same instance reuse that state. Most queries are fixed SQL text plus a WHERE
''' clause built from a FilterArguments object, run through CreateCommand and ExecuteDataTable and
''' returned as DataTables. Record-based operations instead open business objects such as Packrun
''' and PackrunQcLot, and turn IMethodResult failures into messages, ByRef error strings or False.
''' </summary>
Public Class QMService
    Implements IQMService

#Region " Private Declares"
    ''' <summary>
    ''' Cached system arguments shared by every data method on this instance; stays Nothing until
    ''' RadAppInit runs, which is what MainSysArgs checks before initialising.
    ''' </summary>
    Private _sysArgs As Torvovia.Core.SystemArguments
    ''' <summary>
    ''' Core application built by RadAppInit; its Nothing check is the guard that keeps the whole
    ''' setup from running twice on one instance.
    ''' </summary>
    Private _seltaRenApp As Torvovia.Core.CoreApplication
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Left empty so that constructing the service reads no configuration and opens no database;
    ''' all setup waits for the first access to MainSysArgs.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' Lazy entry point to the system arguments: the first read runs RadAppInit, so any method that
    ''' touches it can also raise that setup's exceptions, including a failed install.
    ''' </summary>
    Private ReadOnly Property MainSysArgs() As Torvovia.Core.SystemArguments
        Get
            If (_sysArgs Is Nothing) Then RadAppInit()
            Return _sysArgs
        End Get
    End Property
#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Builds the core application from the physical Web.config, gives its system arguments a
    ''' RadDbDataProvider, sets the application user and exception logging, then installs the
    ''' business module. The provider is attached before InstallAndRegister, which receives these
    ''' same system arguments.
    ''' </summary>
    Private Sub RadAppInit()
        If (_seltaRenApp Is Nothing) Then
            Dim appPath As String = System.Web.Hosting.HostingEnvironment.ApplicationPhysicalPath
            _seltaRenApp = New Torvovia.Core.CoreApplication(appPath & "/Web.config", "Primary", False)
            _seltaRenApp.SysArgs.DalvaVanProvider = New Torvovia.Core.RadDbDataProvider(_seltaRenApp.SysArgs)
            _seltaRenApp.AppUserId = 1
            _sysArgs = _seltaRenApp.SysArgs
            _seltaRenApp.AutoLogExceptions = True
            _sysArgs.AppUserId = 1
            ' The DorleZa business tables go in after Core's, and the module is registered for GetDataObject.
            Dim installResult As Torvovia.Interfaces.IMethodResult = DorleZa.BusinessObjects.DorleZaApplication.InstallAndRegister(_sysArgs)
            ' A non-success install result is raised as an ApplicationException carrying its error
            ' message, so the first service call fails rather than continuing without the business
            ' module.
            If installResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(installResult.ErrorMessage)
        End If
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Passes an empty batch code, which makes GetBatchStatusInfo take its active-batch branch.
    ''' </summary>
    Public Function GetBatchStatusInfoByPackrun(packrun As String) As DorleZa.BusinessObjects.GetBatchStatusInfoResult _
        Implements IQMService.GetBatchStatusInfoByPackrun

        Return GetBatchStatusInfo(packrun, "")

    End Function

    Public Function LoginToFreshPack(szUser As String,
                                     szPassword As String,
                                     ByRef szErrorMessage As String,
                                     ByRef nAppuserId As Integer,
                                     ByRef szFullUserName As String) As Boolean _
        Implements IQMService.LoginToFreshPack

        ' The Try also covers the first MainSysArgs access, so a setup or install failure comes
        ' back as a "Login :" message and False instead of an exception.
        Try
            If Not MainSysArgs.CoreApp.Login(szUser, szPassword, False) Then
                ' Only the first entry of ReturnErrors goes into the message; if reading it
                ' throws, the Catch below supplies the exception text with the same prefix.
                szErrorMessage = "Login :" & MainSysArgs.CoreApp.ReturnErrors(0).ToString
                Return False
            End If
            ' The user id is read from the shared system arguments after Login returns True and
            ' converted with CInt.
            nAppuserId = CInt(MainSysArgs.AppUserId)
            szFullUserName = "ezmode"
            Return True

        Catch ex As Exception
            szErrorMessage = "Login :" & ex.Message
            Return False
        End Try

    End Function

    Public Function GetBatchStatusInfo(packrunCode As String, batchCode As String) As DorleZa.BusinessObjects.GetBatchStatusInfoResult _
        Implements IQMService.GetBatchStatusInfo

        Dim errorMessage As String = ""
        ' Both business objects are bound to the same system arguments; the packrun is opened
        ' first because its ID is needed to filter the QC lots.
        Dim packrunRecord As New DorleZa.BusinessObjects.Packrun(MainSysArgs)
        Dim qcLot As New DorleZa.BusinessObjects.PackrunQcLot(MainSysArgs)
        Dim result As Torvovia.Interfaces.IMethodResult = packrunRecord.OpenRecordByPackrunCode(packrunCode)

        ' Any non-success status, not only a missing row, is reported as "not found", with the
        ' provider's error text appended when there is one.
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            errorMessage = String.Format("Packrun {0} not found.", packrunCode)
            ' Len returns 0 for Nothing in Visual Basic, so a null ErrorMessage simply leaves the
            ' base message unchanged.
            If Len(result.ErrorMessage) > 0 Then errorMessage = errorMessage & " Err: " & result.ErrorMessage
            Return New DorleZa.BusinessObjects.GetBatchStatusInfoResult(errorMessage)
        End If

        ' Checked before any lot lookup, so a packrun with no QC lots at all gets this message
        ' rather than the "no active batch" one below.
        If packrunRecord.PackrunQcLots.Count = 0 Then
            Return New DorleZa.BusinessObjects.GetBatchStatusInfoResult(String.Format("Packrun {0} hasn't started packing yet.", packrunCode))
        End If

        ' The PackrunId condition is shared by both branches; each branch adds exactly one more
        ' condition, Active or LotNumber, before opening the lot.
        Dim filterArguments As New DorleZa.BusinessObjects.PackrunQcLot.FilterArguments
        filterArguments.PackrunId("=") = CInt(packrunRecord.ID)

        ' Empty or Nothing batch code means "whatever lot is currently active"; any other value is
        ' matched exactly against LotNumber within this packrun.
        If String.IsNullOrEmpty(batchCode) Then
            filterArguments.Active("=") = True
            result = qcLot.OpenRecordByFilterArguments(filterArguments)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return New DorleZa.BusinessObjects.GetBatchStatusInfoResult(String.Format("Unable to find an active batch for packrun {0}", packrunCode))
            End If
        Else
            filterArguments.LotNumber("=") = batchCode
            result = qcLot.OpenRecordByFilterArguments(filterArguments)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return New DorleZa.BusinessObjects.GetBatchStatusInfoResult(String.Format("Failed to find Batch {0} for Packrun {1}", batchCode, packrunCode))
            End If
        End If

        ' Market codes come from the chosen QC lot and from the packrun's batch, then are
        ' deduplicated and joined below. Example: lot markets A, B and batch markets B, C give "A,
        ' B, C", in first-seen order.
        Dim excludedMarkets As List(Of String) = qcLot.PackrunQcLotMarkets.Select(Function(x) x.Market.MarketCode).ToList()
        excludedMarkets.AddRange(packrunRecord.Batch.BatchMarkets.Select(Function(x) x.Market.MarketCode))

        ' TotalPackedUnits is converted to Double for TCEsPacked, and HasMarketGroups is set to
        ' False on every result this method builds.
        Return New DorleZa.BusinessObjects.GetBatchStatusInfoResult With {
            .PackrunCode = packrunCode,
            .PackrunBatchCode = qcLot.LotNumber,
            .TCEsPacked = Convert.ToDouble(qcLot.TotalPackedUnits),
            .TotalPhytoFruitSampled = qcLot.SampleSize,
            .ExcludedMarkets = String.Join(", ", excludedMarkets.Distinct()),
            .HasMarketGroups = False
        }

    End Function

    Public Function GetCurrentBatchForPackrun(packrunCode As String, ByRef resultMessage As String) As Boolean _
        Implements IQMService.GetCurrentBatchForPackrun

        ' MainSysArgs is read here, outside the Try, so a setup failure escapes as an exception
        ' instead of returning False with a message.
        Dim packrunRecord As New DorleZa.BusinessObjects.Packrun(MainSysArgs)
        Dim qcLot As New DorleZa.BusinessObjects.PackrunQcLot(MainSysArgs)
        Dim filterArguments As New DorleZa.BusinessObjects.PackrunQcLot.FilterArguments

        Try
            Dim result As Torvovia.Interfaces.IMethodResult = packrunRecord.OpenRecordByPackrunCode(packrunCode)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                ' Failures are thrown so that the single Catch below formats every error the same
                ' way, with the method name as prefix.
                Throw New Exception(String.Format("Could not open packrun record: {0}", result.ErrorMessage))
            End If

            filterArguments.PackrunId("=") = CInt(packrunRecord.ID)
            ' Only the packrun's active lot is looked up; there is no batch-code argument, unlike
            ' GetBatchStatusInfo.
            filterArguments.Active("=") = True

            result = qcLot.OpenRecordByFilterArguments(filterArguments)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Could not find active batch record: {0}", result.ErrorMessage))
            End If

            ' On success resultMessage carries the lot number itself, not a status text; callers
            ' tell the two apart by the Boolean result.
            resultMessage = qcLot.LotNumber
            Return True

        Catch ex As Exception
            resultMessage = "Error in GetCurrentBatchForPackrun method: " & ex.Message
            Return False
        End Try

    End Function

    Public Function GetPackrunOverviewData(currentBatchsOnly As Boolean) As DataTable _
        Implements IQMService.GetPackrunOverviewData

        ' One row per packrun and QC lot. The TCEs subquery sums Product.TCE over every pack of
        ' the packrun whose DeletedDate is later than GETDATE(), so the same packrun total repeats
        ' on each of its lot rows. FruitClass is a constant empty string.
        Dim sqlStmt = "SELECT PackrunCode AS Packrun, PackrunQCLot.LotNumber AS BatchCode, Supplier.SupplierCode AS RPIN, Supplier.SupplierDescription AS GrowerName, " &
                      "       Planting.PlantingCode AS MaturityArea, '' AS FruitClass, Variety.VarietyCode AS Variety, " &
                      "       (SELECT SUM(Product.TCE) AS TCEs   FROM PackJob INNER JOIN   Pack ON PackJob.PackJobID = Pack.PackJobID INNER JOIN   Product ON Pack.ProductID = Product.ProductId   WHERE (Pack.DeletedDate > GETDATE()) AND (PackJob.PackrunID = PackRun.PackrunId)) AS TCEs, " &
                      "       PackrunQCLot.Active AS IsCurrentBatch, PackrunQCLot.SampleSize AS Sampled " &
                      "  FROM Packrun INNER JOIN " &
                      "       Supplier ON Packrun.ProductOwnerID = Supplier.SupplierId INNER JOIN " &
                      "       Planting ON Packrun.PlantingId = Planting.PlantingId INNER JOIN " &
                      "       Variety ON Planting.VarietyId = Variety.VarietyId " &
                      "   LEFT OUTER JOIN PackrunQCLot ON Packrun.PackrunId = PackrunQCLot.PackrunId"

        ' The text is appended after the LEFT OUTER JOIN's ON condition, so it narrows the join
        ' rather than the WHERE: packruns without an active lot still appear, with null BatchCode
        ' and Sampled.
        If currentBatchsOnly Then sqlStmt &= " AND PackrunQCLot.Active = 1"

        Dim filterArguments As New DorleZa.BusinessObjects.Packrun.FilterArguments
        ' Regardless of currentBatchsOnly, only packruns in the Current status that are also
        ' marked Active are returned.
        filterArguments.PackrunStatusId("=") = DorleZa.BusinessObjects.PackrunStatus.PackrunStatusIndex.Current
        filterArguments.Active("=") = True
        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        ' CreateCommand takes the base SQL, the WHERE text, then ORDER BY and GROUP BY texts; both
        ' of the last two are empty here, so row order is left to the database.
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "", "")
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

    Public Function GetServerDateTime() As Date _
        Implements IQMService.GetServerDateTime

        ' Returns the web server's local clock, not the database server's.
        Return Now()

    End Function

    Public Function DatabaseVersion() As String _
        Implements IQMService.DatabaseVersion

        ' Example result: the core version string followed by " (server : database)", with the
        ' data source and database name taken from a new connection.
        Dim result As String = MainSysArgs.CoreApp.DatabaseVersion

        ' The connection is created only to read DataSource and Database; Using disposes it when
        ' the names have been read.
        Using conn = CType(MainSysArgs, Torvovia.Interfaces.IDalvaVanbase).Db.CreateConnection()
            result += String.Format(" ({0} : {1})", conn.DataSource, conn.Database)
        End Using

        Return result

    End Function

    Public Function PackEnquiry(packNumber As String) As DataTable _
        Implements IQMService.PackEnquiry

        ' Visual Basic's Trim turns Nothing into an empty string, so a null argument reaches the
        ' empty check below and returns Nothing.
        packNumber = Trim(packNumber)
        If String.IsNullOrEmpty(packNumber) Then Return Nothing
        ' Non-numeric input returns Nothing rather than raising, whereas PalletEnquiry throws for
        ' the same case.
        If Not IsNumeric(packNumber) Then Return Nothing

        ' One row per pack. The nested joins pair the trailing ON clauses with the earlier INNER
        ' JOINs, linking Pack through PackJob to Packrun and Grader. PackrunBatch is the lot
        ' recorded on the pack itself, and SiteCode and PackhouseCode both take the facility
        ' description; the remaining literal columns are constants.
        Dim sqlStmt = "SELECT dbo.Pallet.PalletNumber AS PalletId, dbo.Pack.PackNumber AS PackId, dbo.Packrun.PackrunCode AS Packrun, dbo.Supplier.SupplierCode AS GrowerCode, " &
                      "              dbo.Planting.PlantingCode AS MaturityArea, dbo.Grader.GraderCode AS Grader, dbo.Grade.GradeCode AS FruitClassCode, dbo.PackType.PackTypeCode, " &
                      "              dbo.ProductSize.ProductSizeCode AS FruitSize, dbo.Variety.VarietyCode, dbo.Facility.FacilityDescription AS SiteCode, " &
                      "              dbo.Facility.FacilityDescription AS PackhouseCode, '' AS HoldMarket, '' AS HoldBlock, '' AS HoldInternal, '' AS HoldMarketDescription, '' AS HoldBlockDescription, " &
                      "              '' AS HoldInternalDescription, 'N' AS GrowMethod, 1 AS PackCount, CAST(1 AS bit) AS OkStatus, dbo.Pack.PackedOnDate AS PackDate, dbo.Product.FruitPerPack, '' AS GraderDrop, " &
                      "              '' AS PackISODate, 0 AS FruitOnPalletQty, 0 AS InstoreFruitQty, dbo.PackrunQCLot.LotNumber AS PackrunBatch " &
                      "FROM         dbo.Grader INNER JOIN " &
                      "                      dbo.Packrun INNER JOIN " &
                      "                      dbo.Batch ON dbo.Packrun.BatchId = dbo.Batch.BatchId INNER JOIN " &
                      "                      dbo.Planting ON dbo.Packrun.PlantingId = dbo.Planting.PlantingId INNER JOIN " &
                      "                      dbo.SupplierModule ON dbo.Planting.SupplierModuleId = dbo.SupplierModule.SupplierModuleId INNER JOIN " &
                      "                      dbo.Supplier ON dbo.SupplierModule.SupplierId = dbo.Supplier.SupplierId INNER JOIN " &
                      "                      dbo.Product INNER JOIN " &
                      "                      dbo.Pack INNER JOIN " &
                      "                      dbo.Pallet ON dbo.Pack.PalletID = dbo.Pallet.PalletId ON dbo.Product.ProductId = dbo.Pack.ProductID INNER JOIN " &
                      "                      dbo.Variety ON dbo.Product.VarietyId = dbo.Variety.VarietyId INNER JOIN " &
                      "                      dbo.ProductSize ON dbo.Product.ProductSizeId = dbo.ProductSize.ProductSizeId INNER JOIN " &
                      "                      dbo.PackType ON dbo.Product.PackTypeId = dbo.PackType.PackTypeId INNER JOIN " &
                      "                      dbo.Grade ON dbo.Product.GradeId = dbo.Grade.GradeId INNER JOIN " &
                      "                      dbo.PackJob ON dbo.Pack.PackJobID = dbo.PackJob.PackJobID ON dbo.Packrun.PackrunId = dbo.PackJob.PackrunID ON " &
                      "                      dbo.Grader.GraderId = dbo.PackJob.GraderId INNER JOIN " &
                      "                      dbo.Facility ON dbo.Pallet.FacilityId = dbo.Facility.FacilityId INNER JOIN " &
                      "                      dbo.PackrunQCLot ON dbo.Pack.PackrunQcLotId = dbo.PackrunQCLot.PackrunQCLotId"

        Dim filterArguments As New DorleZa.BusinessObjects.Pack.FilterArguments
        ' The trimmed text is passed as the filter value, so the pack number match goes through
        ' the same filter-argument mechanism as the other queries.
        filterArguments.PackNumber("=") = packNumber

        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "", "")
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

    Public Function PackOrPalletEnquiry(barcode As String) As DataTable _
        Implements IQMService.PackOrPalletEnquiry

        If Len(barcode) = 9 Then
            Throw New Exception("do pallet query")
        End If

        Throw New Exception("do pack query")

    End Function

    Public Function PackrunEnquiry(packrunCode As String) As DataTable _
        Implements IQMService.PackrunEnquiry

        ' Nothing or empty returns Nothing before any query, so this method never lists all
        ' packruns.
        If String.IsNullOrEmpty(packrunCode) Then Return Nothing

        ' Not restricted to active packruns, limited to packruns with a QC lot, and given the
        ' empty date constant for both bounds so no start-date filter is added.
        Dim dt = GetPackrunInformation(packrunCode, False, True, Torvovia.Interfaces.Constants.EmptyDateValue, Torvovia.Interfaces.Constants.EmptyDateValue)

        Return dt

    End Function

    Public Function GetCurrentPackrunBatch(graderCode As String) As DataTable _
        Implements IQMService.GetCurrentPackrunBatch

        ' Lists packruns that have an active QC lot, with the grader codes linked through
        ' PackrunToGrader. The RIGHT OUTER JOIN keeps packruns that have no grader link, but the
        ' grader-code filter below then needs a matching grader, and MAX(GraderCode) lets the
        ' grader column sit outside the GROUP BY.
        Dim sqlStmt = "SELECT dbo.Packrun.PackrunCode AS Packrun, dbo.Supplier.SupplierCode AS GrowerCode, dbo.Supplier.SupplierDescription AS GrowerName, " &
                      "       dbo.Planting.PlantingCode AS MaturityArea, '' AS FruitClass, dbo.Variety.VarietyCode AS Variety, 'N' AS GrowMethod, " &
                      "       dbo.Facility.FacilityDescription AS Packhouse, dbo.PackrunQCLot.LotNumber AS CurrentBatch, " &
                      "       MAX(dbo.Grader.GraderCode) AS GraderCode " &
                      "  FROM dbo.Grader " &
                      "       INNER JOIN dbo.PackrunToGrader ON dbo.Grader.GraderId = dbo.PackrunToGrader.GraderId " &
                      "       RIGHT OUTER JOIN dbo.Packrun " &
                      "       INNER JOIN dbo.Planting " &
                      "               ON dbo.Packrun.PlantingId = dbo.Planting.PlantingId " &
                      "       INNER JOIN dbo.SupplierModule " &
                      "               ON dbo.Planting.SupplierModuleId = dbo.SupplierModule.SupplierModuleId " &
                      "       INNER JOIN dbo.Supplier " &
                      "               ON dbo.SupplierModule.SupplierId = dbo.Supplier.SupplierId " &
                      "       INNER JOIN dbo.Variety " &
                      "               ON dbo.Planting.VarietyId = dbo.Variety.VarietyId " &
                      "       INNER JOIN dbo.Facility " &
                      "               ON dbo.Packrun.FacilityId = dbo.Facility.FacilityId " &
                      "       INNER JOIN dbo.PackrunQCLot " &
                      "           ON  dbo.Packrun.PackrunId = dbo.PackrunQCLot.PackrunId " &
                      "           AND dbo.PackrunQCLot.Active = 1 " &
                      "   ON dbo.PackrunToGrader.PackrunId = dbo.Packrun.PackrunId "

        ' Grouping by every non-aggregated column collapses the rows from several grader links
        ' into one row per packrun and lot.
        Dim groupBy = " GROUP BY dbo.Packrun.PackrunCode, dbo.Supplier.SupplierCode, dbo.Supplier.SupplierDescription, dbo.Planting.PlantingCode, dbo.Variety.VarietyCode, dbo.Facility.FacilityDescription, dbo.PackrunQCLot.LotNumber"

        Dim filterArguments As New DorleZa.BusinessObjects.Grader.FilterArguments
        filterArguments.GraderCode("=") = graderCode

        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        ' Rows come back newest PackrunCode first, comparing codes as text.
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "Order By PackrunCode DESC", groupBy)
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

    Public Function RecordSampleResult(sampleResult As DorleZa.BusinessObjects.QualitySampleResult,
                                       ByRef errMsg As String) As Boolean _
        Implements IQMService.RecordSampleResult

        ' The recording itself is delegated to RecordQualityManagerSample; this method only maps
        ' its result to True or False plus errMsg.
        Dim result = (New DorleZa.BusinessObjects.RecordQualityManagerSample(MainSysArgs)).RecordResult(sampleResult)

        ' errMsg is written only on failure; on success it keeps whatever the caller passed in.
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            errMsg = result.ErrorMessage
            Return False

        End If

        Return True

    End Function

    Public Function ChangePackrunBatch(packrunCode As String,
                                       createNewBatch As Boolean,
                                       ByRef resultMessage As String) As Boolean _
        Implements IQMService.ChangePackrunBatch

        Dim result As Torvovia.Interfaces.IMethodResult
        Dim success As Boolean

        ' The lot change for the packrun is done entirely by ChangeQcLotForPackrun; resultMessage
        ' is written only when that call does not succeed.
        result = DorleZa.BusinessObjects.PackrunQcLot.ChangeQcLotForPackrun(MainSysArgs, packrunCode)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            resultMessage = result.ErrorMessage
            success = False
        Else
            result = Nothing
            success = True
        End If

        Return success

    End Function

    ''' <summary>
    ''' Builds an empty in-memory table with two String columns, used for lookups such as grow
    ''' methods that have no database table behind them.
    ''' </summary>
    Private Function CreateDataTable(tableName As String, codeField As String, descriptionField As String) As System.Data.DataTable

        Dim result As New DataTable(tableName)

        result.Columns.Add(New DataColumn(codeField, GetType(String)))
        result.Columns.Add(New DataColumn(descriptionField, GetType(String)))

        Return result

    End Function

#Region " Lookups "
    Public Function GetFruitClasses() As DataTable _
        Implements IQMService.GetFruitClasses

        ' Grade rows are renamed to FruitClass columns so that callers use fruit-class names while
        ' the data comes from Grade.
        Dim sqlStmt = "SELECT GradeCode AS FruitClassCode, GradeDescription AS FruitClassDescription FROM Grade"

        ' No filter values are set; the empty filter object still goes through
        ' CreateWhereFromArrayList and CreateCommand like every other lookup here.
        Dim filterArguments As New DorleZa.BusinessObjects.Grade.FilterArguments
        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "", "")
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

    Public Function GetPackTypes() As DataTable _
        Implements IQMService.GetPackTypes

        Dim sqlStmt As String
        Dim filterArguments As Torvovia.Interfaces.IFilterArguments

        ' A registry setting chooses the source table: with it on, handling units are returned
        ' under the PackTypeCode and PackTypeDescription column names, so the result's shape does
        ' not depend on the setting.
        If DorleZa.BusinessObjects.Registry.AppReg(MainSysArgs).SenddHuToQualityasPackType Then
            sqlStmt = "SELECT HandlingUnitCode as 'PackTypeCode', HandlingUnitDescription as 'PackTypeDescription' FROM HandlingUnit"
            ' The filter-arguments type is switched along with the table so the WHERE builder
            ' works against the same table the SELECT reads.
            filterArguments = New DorleZa.BusinessObjects.HandlingUnit.FilterArguments
        Else
            sqlStmt = "SELECT PackTypeCode, PackTypeDescription FROM PackType"
            filterArguments = New DorleZa.BusinessObjects.PackType.FilterArguments
        End If


        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "", "")
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

    Public Function GetMaturityAreas() As DataTable _
        Implements IQMService.GetMaturityAreas

        ' Maturity areas are plantings; the code is returned as both code and description, joined
        ' to their grower and variety, with a constant 'N' grow method matching the single row
        ' GetGrowMethods returns.
        Dim sqlStmt = "SELECT Planting.PlantingCode AS MaturityAreaCode, Planting.PlantingCode AS MaturityAreaDescription," &
                      "       Supplier.SupplierCode AS GrowerCode, Variety.VarietyCode, 'N' AS GrowMethodCode " &
                      "  FROM Variety INNER JOIN" &
                      "       Planting ON Variety.VarietyId = Planting.VarietyId INNER JOIN" &
                      "       SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN" &
                      "       Supplier ON SupplierModule.SupplierId = Supplier.SupplierId"

        Dim filterArguments As New DorleZa.BusinessObjects.Planting.FilterArguments
        ' The only condition is that the planting Id is not -1.
        filterArguments.Id("<>") = -1
        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "", "")
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

    Public Function GetGrowers() As DataTable _
        Implements IQMService.GetGrowers

        ' Suppliers are returned under grower column names, with no filter values set.
        Dim sqlStmt = "SELECT SupplierCode AS GrowerCode, SupplierDescription AS GrowerName FROM Supplier"

        Dim filterArguments As New DorleZa.BusinessObjects.Supplier.FilterArguments
        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "", "")
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

    Public Function GetFruitSize() As DataTable _
        Implements IQMService.GetFruitSize

        ' Product sizes are returned under fruit-size column names, with no filter values set.
        Dim sqlStmt = "SELECT ProductSizeCode AS FruitSizeCode, ProductSizeDescription AS FruitSizeDescription FROM ProductSize"

        Dim filterArguments As New DorleZa.BusinessObjects.ProductSize.FilterArguments
        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "", "")
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

    Public Function GetVarieties() As DataTable _
        Implements IQMService.GetVarieties

        ' Varieties keep their own column names; no filter values are set.
        Dim sqlStmt = "SELECT VarietyCode, VarietyDescription FROM Variety"

        Dim filterArguments As New DorleZa.BusinessObjects.Variety.FilterArguments
        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "", "")
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

    Public Function GetMarketHolds() As DataTable _
        Implements IQMService.GetMarketHolds

        ' Markets are returned as hold areas, with constant Position 0 and an empty HoldString on
        ' every row.
        Dim sqlStmt = "SELECT MarketCode AS HoldAreaCode, MarketDescription AS HoldAreaDescription," &
                      "       0 AS Position, '' AS HoldString " &
                      "  FROM Market"

        Dim filterArguments As New DorleZa.BusinessObjects.Market.FilterArguments
        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "", "")
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

    Public Function GetGrowMethods() As DataTable _
        Implements IQMService.GetGrowMethods

        ' Built in memory with no database call; the single row's code 'N' is the same constant
        ' the packrun and pack queries put in their GrowMethod columns.
        Dim result = CreateDataTable("GrowMethod", "GrowMethodCode", "GrowMethodDescription")

        Dim newRow As DataRow = result.NewRow()

        newRow("GrowMethodCode") = "N"
        newRow("GrowMethodDescription") = "Normal"

        result.Rows.Add(newRow)
        ' AcceptChanges marks the new row Unchanged, so the returned table carries no pending
        ' Added rows.
        result.AcceptChanges()

        Return result

    End Function

    Public Function GetPackhouseGraders() As DataTable _
        Implements IQMService.GetPackhouseGraders

        ' Grader rows are joined to their facility, so a grader whose FacilityId has no Facility
        ' row is left out.
        Dim sqlStmt = "SELECT GraderCode AS PackhouseGraderCode, GraderDescription AS PackhouseGraderDescription, FacilityCode AS Packhouse" &
                      "  FROM Grader INNER JOIN" &
                      "       Facility ON Grader.FacilityId = Facility.FacilityId"


        Dim filterArguments As New DorleZa.BusinessObjects.Grader.FilterArguments
        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "", "")
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

#End Region

    ''' <summary>
    ''' Same query as GetMasterPackruns but without the QC-lot restriction.
    ''' </summary>
    Public Function GetAllPackruns(activeOnly As Boolean, fromStartDate As Date, toStartDate As Date) As DataTable _
        Implements IQMService.GetAllPackruns

        Dim dt = GetPackrunInformation("", activeOnly, False, fromStartDate, toStartDate)

        Return dt

    End Function

    ''' <summary>
    ''' Differs from GetAllPackruns only by passing True for qcLotOnly.
    ''' </summary>
    Public Function GetMasterPackruns(activeOnly As Boolean, fromStartDate As Date, toStartDate As Date) As DataTable _
        Implements IQMService.GetMasterPackruns

        Dim dt = GetPackrunInformation("", activeOnly, True, fromStartDate, toStartDate)

        Return dt

    End Function

    ''' <summary>
    ''' Shared query behind PackrunEnquiry, GetAllPackruns and GetMasterPackruns: it fills a packrun
    ''' filter from its arguments and a registry setting, then runs one fixed SELECT with the active
    ''' QC lot as CurrentBatch, newest PackrunId first.
    ''' </summary>
    Private Function GetPackrunInformation(packrunCode As String, activeOnly As Boolean, qcLotOnly As Boolean, fromStartDate As Date, toStartDate As Date) As DataTable

        Dim filterArguments As New DorleZa.BusinessObjects.Packrun.FilterArguments

        ' Read on every call, so changing the registry value affects the next query without
        ' reinitialising the service.
        Dim useCurrentStatusAsActive As Boolean = DorleZa.BusinessObjects.Registry.AppReg(MainSysArgs).UseCurrentStatusAsActiveForQmPackruns

        'Optional argument PackrunCode
        If Not String.IsNullOrEmpty(packrunCode) Then filterArguments.PackrunCode("=") = packrunCode

        ' Example: activeOnly True with the setting on gives status = Current only; with it off
        ' gives Active = True and status <> Completed; activeOnly False gives status <> Completed
        ' alone.
        If activeOnly Then
            If useCurrentStatusAsActive Then
                filterArguments.PackrunStatusId("=") = DorleZa.BusinessObjects.PackrunStatus.PackrunStatusIndex.Current
            Else
                filterArguments.Active("=") = True
                filterArguments.PackrunStatusId("<>") = DorleZa.BusinessObjects.PackrunStatus.PackrunStatusIndex.Completed
            End If
        Else
            filterArguments.PackrunStatusId("<>") = DorleZa.BusinessObjects.PackrunStatus.PackrunStatusIndex.Completed
        End If

        ' qcLotOnly changes nothing else: it only adds a PackrunQCLotId filter parameter on top of
        ' the status and date conditions.
        If qcLotOnly Then filterArguments.FilterParameters.Add(New Torvovia.Core.FilterParameter("PackrunQCLotId", False))

        ' These defaults replace a bound equal to the Date default value and are used only in the
        ' range branch. Example: if both bounds are the Date default and that differs from
        ' EmptyDateValue, the range runs from six months before now to one day after now.
        Dim fd As Date = If(fromStartDate = Nothing, Now.AddMonths(-6), fromStartDate)
        Dim td As Date = If(toStartDate = Nothing, Now.AddDays(1), toStartDate)

        'Optional argument FromStartDate, ToStartDate
        If fromStartDate <> Torvovia.Interfaces.Constants.EmptyDateValue AndAlso toStartDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
            ' Both bounds given: a start-date range from fd to td. One bound given: only >= or
            ' only <= on StartDateTime. Neither: no date condition.
            filterArguments.StartDateTimeRangeSet(fd, td)
        Else
            If fromStartDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                filterArguments.StartDateTime(">=") = fromStartDate
            Else
                If toStartDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                    filterArguments.StartDateTime("<=") = toStartDate
                End If
            End If
        End If


        ' The LEFT OUTER JOIN carries PackrunQCLot.Active = 1 in its ON clause, so a packrun
        ' without an active lot still returns one row with a null CurrentBatch.
        Dim sqlStmt = "SELECT Packrun.PackrunCode AS Packrun, Supplier.SupplierCode AS GrowerCode,  " &
                      "       Supplier.SupplierDescription AS GrowerName, Planting.PlantingCode AS MaturityArea, '' AS FruitClass, " &
                      "       Variety.VarietyCode AS Variety, Variety.VarietyDescription, 'N' AS GrowMethod, Facility.FacilityDescription AS Packhouse, " &
                      "       PackrunQCLot.LotNumber AS CurrentBatch " &
                      "  FROM Packrun INNER JOIN " &
                      "       Planting ON Packrun.PlantingId = Planting.PlantingId INNER JOIN " &
                      "       SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN " &
                      "       Supplier ON SupplierModule.SupplierId = Supplier.SupplierId INNER JOIN " &
                      "       Variety ON Planting.VarietyId = Variety.VarietyId INNER JOIN " &
                      "       Facility ON Packrun.FacilityId = Facility.FacilityId" &
                      "   LEFT OUTER JOIN PackrunQCLot ON Packrun.PackrunId = PackrunQCLot.PackrunId AND PackrunQCLot.Active = 1"

        Dim whereStmt = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        ' Newest packruns first by PackrunId.
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, whereStmt, "ORDER BY Packrun.PackrunId DESC", "")
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function


    Public Function PalletEnquiry(palletNumber As String, palletSumary As Boolean) As DataTable _
    Implements IQMService.PalletEnquiry
        ' An empty or Nothing pallet number returns Nothing; a non-numeric one raises an
        ' ApplicationException naming the value.
        If String.IsNullOrEmpty(palletNumber) Then Return Nothing
        If Not IsNumeric(palletNumber) Then Throw New ApplicationException(String.Format("'{0}' is not valid Pallet Number.", palletNumber))


        ' Pack rows for the pallet are aggregated: pack count, summed FruitPerPack and earliest
        ' PackedOnDate. PackrunBatch comes from the packrun's currently active lot through the
        ' final RIGHT OUTER JOIN, not from each pack's own lot as in PackEnquiry.
        Dim sqlStmt = "SELECT dbo.Pallet.PalletNumber AS PalletId , '' AS PackId ," &
                        "dbo.Packrun.PackrunCode AS Packrun , dbo.PackrunQCLot.LotNumber AS PackrunBatch ," &
                        "dbo.Supplier.SupplierCode AS GrowerCode , dbo.Planting.PlantingCode AS MaturityArea ," &
                        "dbo.Facility.FacilityDescription AS SiteCode , '' AS PackhouseCode , dbo.Grade.GradeCode AS FruitClassCode ," &
                        "dbo.PackType.PackTypeCode , dbo.ProductSize.ProductSizeCode AS FruitSize , dbo.Variety.VarietyCode , 'N' AS GrowMethod ," &
                        "'' AS HoldMarket , '' AS HoldBlock , '' AS HoldInternal ," &
                        "'' AS HoldMarketDescription , '' AS HoldBlockDescription , '' AS HoldInternalDescription ," &
                        "COUNT(Pack.PackID) AS PackCount , CAST(1 AS bit) AS OkStatus , '' AS OkUntilISODate ," &
                        "'' AS PackISODate , MIN(Pack.PackedOnDate) AS PackDate , SUM(dbo.Product.FruitPerPack) AS PackedFruitQty ," &
                        "0 AS FruitOnPalletQty , 0 AS InstoreFruitQty , '' AS GraderCode, Market.MarketDescription " &
                        "FROM dbo.Product INNER JOIN " &
                        "dbo.Pallet INNER JOIN " &
                        "dbo.Pack AS Pack ON dbo.Pallet.PalletId = Pack.PalletID ON " &
                        "dbo.Product.ProductId = Pack.ProductID INNER JOIN " &
                        "dbo.Grade ON dbo.Product.GradeId = dbo.Grade.GradeId INNER JOIN " &
                        "dbo.PackType ON dbo.Product.PackTypeId = dbo.PackType.PackTypeId INNER JOIN " &
                        "dbo.ProductSize ON dbo.Product.ProductSizeId = dbo.ProductSize.ProductSizeId INNER JOIN " &
                        "dbo.Facility ON dbo.Pallet.FacilityId = dbo.Facility.FacilityId INNER JOIN " &
                        "dbo.Variety ON dbo.Product.VarietyId = dbo.Variety.VarietyId INNER JOIN " &
                        "dbo.Packrun INNER JOIN " &
                        "dbo.Planting ON dbo.Planting.PlantingId = dbo.Packrun.PlantingId INNER JOIN " &
                        "dbo.SupplierModule ON dbo.Planting.SupplierModuleId = dbo.SupplierModule.SupplierModuleId INNER JOIN " &
                        "dbo.Supplier ON dbo.SupplierModule.SupplierId = dbo.Supplier.SupplierId INNER JOIN " &
                        "dbo.PackJob ON dbo.Packrun.PackrunId = dbo.PackJob.PackrunID ON Pack.PackJobID = dbo.PackJob.PackJobID INNER JOIN " &
                        "dbo.Batch ON Pack.BatchId = dbo.Batch.BatchId INNER JOIN " &
                        "Market ON PackJob.MarketId = Market.MarketId RIGHT OUTER JOIN " &
                        "dbo.PackrunQCLot ON dbo.Packrun.PackrunId = dbo.PackrunQCLot.PackrunId AND dbo.PackrunQCLot.Active = 1"

        ' Despite its name this holds the GROUP BY clause and is passed in CreateCommand's GROUP
        ' BY position; including Batch.BatchCode and Product.FruitPerPack splits a pallet into one
        ' row per distinct combination of those values.
        Dim whereStmt = " GROUP BY Pallet.PalletNumber ,pallet.PalletId , Packrun.PackrunCode , Batch.BatchCode , " +
                        "Supplier.SupplierCode , Planting.PlantingCode , Grade.GradeCode , " +
                        "PackType.PackTypeCode , ProductSize.ProductSizeCode , Variety.VarietyCode , Product.FruitPerPack ," +
                        "PackrunQCLot.LotNumber , Facility.FacilityDescription , Market.MarketDescription "

        Dim filterArguments = New DorleZa.BusinessObjects.Pallet.FilterArguments
        filterArguments.PalletNumber("=") = palletNumber
        ' Only packs whose DeletedDate is at or after the current time are counted.
        filterArguments.AddParameter("Pack", "DeletedDate", Now, ">=")
        Dim pWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

        Using command As Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, pWhere, "", whereStmt)
            Return Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
        End Using

    End Function

    Public Function PalletEnquiryDataSet(palletNumber As String, ByRef palletDataSet As DataSet, ByRef errorMessage As String) As Boolean _
        Implements IQMService.PalletEnquiryDataSet
        Try
            ' The DataSet is created before any check, so the ByRef argument is never left unset,
            ' even when an empty pallet number returns False with errorMessage unchanged.
            palletDataSet = New DataSet("PalletDataSet")
            If String.IsNullOrEmpty(palletNumber) Then
                Return False
            End If

            ' Thrown inside the Try, so a non-numeric number is reported through errorMessage and
            ' False, not as an exception to the caller.
            If Not IsNumeric(palletNumber) Then Throw New ApplicationException(String.Format("'{0}' is not valid Pallet Number.", palletNumber))

            ' Header query: one row per pallet with its type, status, facility, product, location,
            ' tipped packrun and inwards receipt. Every one of these is an INNER JOIN, so a pallet
            ' missing any of those links returns no header row; packs are counted distinctly and
            ' their products' FruitPerPack summed.
            Dim sqlStmt = "SELECT Pallet.PalletId, Pallet.PalletNumber, PalletType.PalletTypeCode, PalletType.PalletTypeDescription, " &
                        "InwardsReceipt.InwardsReceiptNumber, Packrun.PackrunCode AS TippedPackrun, Facility.FacilityCode, " &
                        "Facility.FacilityDescription, Pallet.FullPalletNumber, Product.ProductCode, Product.ProductDescription, " &
                        "LocationRoom.LocationRoomCode, LocationRoom.LocationRoomDescription, LocationRow.LocationRowCode, LocationRow.LocationRoomId, " &
                        "Pallet.LocationColumn, Pallet.PartPallet, PalletStatus.PalletStatusDescription, COUNT(DISTINCT Pack.PackID) AS PackCount, " &
                        "SUM(Product_1.FruitPerPack) AS PackedFruitQty " &
                        "FROM Pallet INNER JOIN PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN PalletStatus ON " &
                        "Pallet.PalletStatusId = PalletStatus.PalletStatusID INNER JOIN Facility ON Pallet.FacilityId = Facility.FacilityId " &
                        "INNER JOIN Product ON Pallet.ProductId = Product.ProductId INNER JOIN LocationRow ON Pallet.LocationRowId = LocationRow.LocationRowId " &
                        "INNER JOIN LocationRoom ON Pallet.LocationRoomId = LocationRoom.LocationRoomId INNER JOIN Packrun ON " &
                        "Pallet.TippedPackrunId = Packrun.PackrunId INNER JOIN InwardsReceipt ON Pallet.InwardsReceiptId = InwardsReceipt.InwardsReceiptId INNER JOIN " &
                        "Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN " &
                      "Product AS Product_1 ON Pack.ProductID = Product_1.ProductId"

            ' Passed in the GROUP BY position of CreateCommand, as in PalletEnquiry.
            Dim whereStmt = "GROUP BY Pallet.PalletId, Pallet.PalletNumber, PalletType.PalletTypeCode, PalletType.PalletTypeDescription, " &
                        "InwardsReceipt.InwardsReceiptNumber, Packrun.PackrunCode, Facility.FacilityCode, " &
                        "Facility.FacilityDescription, Pallet.FullPalletNumber, Product.ProductCode, Product.ProductDescription, LocationRoom.LocationRoomCode, " &
                        "LocationRoom.LocationRoomDescription, LocationRow.LocationRowCode, LocationRow.LocationRoomId, Pallet.LocationColumn, " &
                        "PalletStatus.PalletStatusDescription, Pallet.PartPallet"

            ' The same filter object and WHERE text are reused by both queries below, so header
            ' and lines see the same pallet number and the same DeletedDate cut-off.
            Dim filterArguments = New DorleZa.BusinessObjects.Pallet.FilterArguments
            filterArguments.PalletNumber("=") = palletNumber
            filterArguments.AddParameter("Pack", "DeletedDate", Now, ">=")
            Dim palletWhereFilter As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArguments)

            Dim palletDataTable As DataTable
            Using command As Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, palletWhereFilter, "", whereStmt)

                palletDataTable = Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
                ' The table is named before merging because Merge adds or merges by table name;
                ' giving the two results different names keeps them as two separate tables in the
                ' DataSet.
                palletDataTable.TableName = "PalletDataTable"
            End Using
            palletDataSet.Merge(palletDataTable)

            ' Line query: one row per packrun, batch, supplier and QC lot on the pallet with a
            ' pack count. The LEFT OUTER JOIN on the pack's own lot keeps packs that have no QC
            ' lot, giving a null QCLotNumber.
            sqlStmt = "SELECT Pallet.PalletId, Pallet.PalletNumber, COUNT(Pack.PackID) AS Quantity, " &
                        "Packrun.PackrunCode, Batch.BatchCode, " &
                        "Supplier.SupplierCode, Supplier.SupplierDescription, PackrunQCLot.LotNumber AS QCLotNumber " &
                        "FROM SupplierModule INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId " &
                        "INNER JOIN Pack INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId " &
                          "INNER JOIN PackJob ON Pack.PackJobID = PackJob.PackJobID INNER JOIN Packrun ON PackJob.PackrunID = Packrun.PackrunId " &
                          "INNER JOIN Batch ON Pack.BatchId = Batch.BatchId LEFT OUTER JOIN PackrunQCLot ON Pack.PackrunQcLotId = PackrunQCLot.PackrunQCLotId " &
                          "INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingId ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId "

            whereStmt = " GROUP BY Pallet.PalletId, Pallet.PalletNumber, " &
                         "Batch.BatchCode, Supplier.SupplierCode, Supplier.SupplierDescription, Packrun.PackrunCode, " &
                         "PackrunQCLot.LotNumber"

            Dim palletLineDataTable As DataTable
            ' Reuses the filter arguments and WHERE text built for the header query, with this
            ' query's own GROUP BY.
            Using command As Common.DbCommand = Torvovia.Core.Data.CreateCommand(MainSysArgs, Nothing, filterArguments, sqlStmt, palletWhereFilter, "", whereStmt)
                palletLineDataTable = Torvovia.Core.Data.ExecuteDataTable(MainSysArgs, Nothing, command)
                palletLineDataTable.TableName = "PalletLineDataTable"
            End Using

            ' After this merge the DataSet holds PalletDataTable and PalletLineDataTable; on any
            ' failure the Catch returns False and the set may hold only the header table.
            palletDataSet.Merge(palletLineDataTable)

            Return True

        Catch ex As Exception
            errorMessage = ex.Message
            Return False
        End Try
    End Function

#End Region


End Class
