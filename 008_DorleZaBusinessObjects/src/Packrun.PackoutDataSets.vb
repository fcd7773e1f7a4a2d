' The partial Packrun class finds a facility's current run, lists a run's pack jobs, builds report
' tables for the run's inward, outward, retipped, packout and contract-packing invoice data, and
' checks for duplicate runs and clashing codes. Most table methods put filter parameters in a
' list, turn that list into a WHERE clause with the shared data helper, and run the command with
' the object's mSysArgs and mDbTransaction. GetActivePackrun can fall back on
' GetLatestPackrunByFacilityId. The two shared methods open or query a run themselves and turn any
' failure into 0.
Imports System.Xml.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects.PackrunStatus
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.Enumerators
Imports DorleZa.BusinessObjects.Enumerations
Imports System.Data.SqlClient
Imports DorleZa.Models

Partial Public Class Packrun
    Inherits Torvovia.Core.BaseBusinessClass
    Implements ICustomFileExportObject
    Implements ICharacteristicType
    Implements IOperationalCostClass

    ''' <summary>
    ''' Used as the message of the concurrency error that ValidateRecordUsingDatabase adds when the
    ''' record's timestamp is no longer current.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


    ''' <summary>
    ''' Returns the ID of the current-status run at the facility with the latest start time. When
    ''' graderId is 0 or less, the grader filter is dropped. The scalar call is given 0 as its
    ''' default value, and the method returns whatever that call yields.
    ''' </summary>
    Public Function GetLatestPackrunByFacilityId(facilityId As Integer, graderId As Integer) As Integer
        Dim result = 0
        Dim andClause As String = String.Empty
        ' The same clause string goes into both the outer and the inner query. The grader
        ' parameter is bound once, by name, and only when the clause is present, so the SQL and
        ' its parameters always match.
        If graderId > 0 Then andClause = " AND graderId = @graderId"
        ' The inner query takes the latest start time among current runs for the facility, and
        ' for the grader when one is given. The outer query returns the run holding that start
        ' time at the same facility and status, and on the grader when one is given.
        Dim szSQL = "select distinct packrun.packrunid from packrun inner join packruntograder on packruntograder.packrunid = packrun.packrunid where facilityid = @FacilityId AND packrunstatusid = @packrunstatusid" + andClause + " AND startdatetime = (select  max(startdatetime) from packrun inner join packruntograder on packruntograder.packrunid = packrun.packrunid where facilityid = @FacilityId AND packrunstatusid = @packrunstatusid" + andClause + ")"
        With CType(Me.mSysArgs, Torvovia.Core.SystemArguments).Db
            Try
                Dim cmd As System.Data.Common.DbCommand = .GetSqlStringCommand(szSQL)
                .AddInParameter(cmd, "FacilityId", DbType.Int32, facilityId)
                ' Both occurrences of the status placeholder bind to this single parameter, which
                ' is fixed to the Current status.
                .AddInParameter(cmd, "PackrunStatusID", DbType.Int32, PackrunStatusIndex.Current)
                If graderId > 0 Then
                    .AddInParameter(cmd, "GraderId", DbType.Int32, graderId)
                End If
                result = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, cmd, 0)
            Catch ex As System.Exception
                Throw ex
            End Try
        End With
        Return result
    End Function


    ''' <summary>
    ''' Returns the first current run at the facility, limited to runs that include the grader when
    ''' graderId is above 0. For example, with graderId 3 and two runs whose grader lists are {1,2}
    ''' and {3}, the second run's ID is returned. Any exception, including the one thrown on purpose
    ''' when no run matches, goes to the catch block. That block returns either the latest-started
    ''' run or 0.
    ''' </summary>
    Public Function GetActivePackrun(facilityId As Integer, graderId As Integer, returnLatestIfNoActiveRuns As Boolean) As Integer
        Dim result As Integer = 0
        Try
            Dim runs = Util.GetCurrentActivePackruns(mSysArgs, mDbTransaction).Where(Function(a) a.PackrunStatusId = PackrunStatusIndex.Current And a.FacilityId = facilityId)
            Dim idList As IEnumerable(Of Integer)
            If graderId > 0 Then
                idList = runs.Where(Function(a) a.GetGraderIds().Contains(graderId)).Select(Function(b) b.ID)
            Else
                idList = runs.Select(Function(a) a.ID)
            End If
            ' The first ID is taken in the order the utility list supplies. No ordering by start
            ' time is applied here, unlike in the fallback query.
            If Not idList Is Nothing AndAlso idList.Count > 0 Then result = idList.First
            If result = 0 Then
                Throw New Exception
            End If
            Return result
        Catch ex As Exception
            ' Fail safe: return the latest run ID if no active run found...
            If returnLatestIfNoActiveRuns Then
                Return GetLatestPackrunByFacilityId(facilityId, graderId)
            Else : Return 0
            End If
        End Try
    End Function

    ''' <summary>
    ''' An ID of -1 gives an empty list with no database call. Any other ID runs a new query on
    ''' every read, passing the current time. Callers that loop should read this property once.
    ''' </summary>
    Public ReadOnly Property PackJobs As List(Of PackJob)
        Get
            Dim rvalue As List(Of PackJob)
            If CInt(Me.ID) = -1 Then
                rvalue = New List(Of PackJob)
            Else
                rvalue = (New PackJob(mSysArgs, mDbTransaction)).ListAsPackJobsByPackrunId(CInt(Me.ID), Now)
            End If
            Return rvalue
        End Get
    End Property
    ''' <summary>
    ''' The timestamp comes from the database server's clock through GetDate(), not from the client.
    ''' The update runs inside the object's transaction.
    ''' </summary>
    Public Sub UpdateLastPackagingCalculationDate()
        Dim szSQL As String = " UPDATE Packrun Set LastPackagingCalculationDate = GetDate()
WHERE PackrunId = @PackrunId"
        With CType(Me.mSysArgs, Torvovia.Core.SystemArguments).Db
            Try
                Dim cmd As System.Data.Common.DbCommand = .GetSqlStringCommand(szSQL)
                .AddInParameter(cmd, "PackrunId", DbType.Int32, CInt(Me.ID))
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            Catch ex As System.Exception
                Throw ex
            End Try
        End With
    End Sub


    ''' <summary>
    ''' Adds failures to the caller's list instead of returning them. A registry flag sets the scope
    ''' of the code check: unique per planting, or unique across all runs. The timestamp check runs
    ''' in both cases.
    ''' </summary>
    Private Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Registry.AppReg(mSysArgs).PackrunCodeUniqueByPlanting Then

            Dim args As New Packrun.FilterArguments
            args.PackrunCode("=") = Me.DescriptionField
            args.PlantingId("=") = Me.PlantingId
            ' Leaving out this record's own ID stops a record from clashing with itself when it is
            ' saved again.
            args.Id("<>") = CInt(Me.ID)

            If CheckForExistanceOfPackrunCodeForPlanting(args) > 0 Then
                errors.Add(
                    New Torvovia.Core.ValidateRecordResult(
                        DISPLAY_FIELDNAME,
                        "A packrun with this combination of Code and Planting already exists.  " &
                        "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        Else
            If ValueAlreadyExists(DISPLAY_FIELDNAME, Me.DescriptionField, Me.ID) Then
                errors.Add(
                    New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME,
                                                           "A packrun with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Counts the Packrun rows that match the filter arguments. A count above 0 means a conflicting
    ''' code exists. Nothing is passed as the transaction argument, where most methods here pass
    ''' mDbTransaction.
    ''' </summary>
    Private Function CheckForExistanceOfPackrunCodeForPlanting(args As Packrun.FilterArguments) As Integer
        Dim result = 0
        Dim selectFieldList As String = "SELECT COUNT(*)" &
                                        "FROM Packrun"
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)
        Using cmd = Torvovia.Core.Data.CreateCommand(mDb, Nothing, args, selectFieldList, strWhere, String.Empty, String.Empty)
            result = Torvovia.Core.Data.ExecuteScalar(Of Integer)(Me.SysArgs, cmd, 0)
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Returns pack job summary rows for the run, ordered by SortOrder. Deleted jobs are left out
    ''' by matching DeletedDate to the empty-date constant, and jobs with NoPackingAllowed set are
    ''' left out too. For each job linked to printing station areas, Drops is replaced by the sorted
    ''' area names.
    ''' </summary>
    Public Function GetPackJobsForPackrun(ByVal nPackrunID As Integer, ByVal nPrintingStationID As Integer) As DataTable
        ' LabelsToPrint and PrintingStationAreaName are produced by the query itself as 0 and an
        ' empty string, not read from the view.
        Const selectFieldList As String = _
        "SELECT      " & _
                "PackedOnDate, " & _
                "BestBeforeDate, " & _
                "DisplayUntilDate, " & _
                "HarvestDate, " & _
                "TargetCrates," & _
                "ProductId, " & _
                "ProductCode, " & _
                "ProductDescription, " & _
                "Weight, " & _
                "LabelTypeDescription, " & _
                "PackTypeCode, " & _
                "HandlingUnitCode, " & _
                "ProductSizeCode, " & _
                "PackrunId, " & _
                "[Packed Crates], " & _
                "PackJobID, " & _
                "ProduceImage, " & _
                "Drops, " & _
                "0 as LabelsToPrint, " & _
                " LabelTypeID, " & _
                "Count, " & _
                "GraderDescription, " & _
                "GradeDescription, " & _
                "BrandDescription, " & _
                "PalletNumber, " & _
                "PalletPacks, " & _
                "PalletiseModeDescription, " & _
                "'' AS PrintingStationAreaName, " & _
                " Paused, " & _
                "ContinuousPacking, " & _
                "RequiredPallets, " & _
                "PackjobColour, " & _
                "CustomerGroupDescription, " & _
                "PalletCardFormatCode, " & _
                "MarketCode, " & _
                "DistancePerBin, " & _
                "Weight, " & _
                "PalletIndicatorCode " & _
        "FROM vw_PackJobSummary "

        Dim cmdArgs As New List(Of IFilterParameter)
        cmdArgs.Add(New Torvovia.Core.FilterParameter("PackrunID", DbType.Int32, nPackrunID))
        cmdArgs.Add(New Torvovia.Core.FilterParameter("DeletedDate", DbType.DateTime, Constants.EmptyDateValue, "="))
        'doesn't make sense to print labels for the no pack job. It confuses matters.
        cmdArgs.Add(New Torvovia.Core.FilterParameter("NoPackingAllowed", DbType.Boolean, False, "="))

        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(cmdArgs)

        ' All areas for the run are loaded once before the row loop, so each pack job is matched
        ' in memory rather than by a separate query.
        Dim allPrintStationsForRun As DataTable = PrintingStationArea.GetPrintingStationAreasForPackrun(mSysArgs, mDbTransaction, nPackrunID)

        Try

            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction,
                                                                                      cmdArgs, selectFieldList, strWhere,
                                                                                      "Order By SortOrder")
                Dim dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

                If Not allPrintStationsForRun Is Nothing AndAlso allPrintStationsForRun.Rows.Count > 0 Then
                    ' loop over each row and find the print areas associated to it and put them into the drops field with a comma between them
                    For Each row As DataRow In dt.Rows

                        ' For example, if job 12 has the areas "Line B" and "Line A", its Drops
                        ' becomes "Line A, Line B". A job with no matching area keeps the Drops
                        ' value from the view.
                        Dim matchingPrintingStations = From prints In allPrintStationsForRun
                                               Where (prints.NzInt("PackJobID") = row.NzInt("PackJobID"))
                                               Order By prints.NzStr("PrintingStationAreaName")
                                               Select prints.NzStr("PrintingStationAreaName")

                        If matchingPrintingStations.Count > 0 Then
                            row("Drops") = String.Join(", ", matchingPrintingStations.ToArray())
                        End If

                    Next

                End If

                Return dt
            End Using

        Catch ex As System.Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns the run's inward rows (supplier module, product, crates), ordered by product.
    ''' </summary>
    Public Function GetPackrunInwardsDs(ByVal nPackrunID As Integer) As DataTable
        Const selectFieldList As String = _
        "SELECT   SupplierModuleCode, " & _
                "Product, " & _
                "Crates, " & _
                "PackrunId " & _
        "FROM vw_PackrunInwardsReportDS"

        Dim cmdArgs As New List(Of IFilterParameter)
        cmdArgs.Add(New Torvovia.Core.FilterParameter("PackrunID", DbType.Int32, nPackrunID))

        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(cmdArgs)

        Try
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction,
                                                                                cmdArgs, selectFieldList, strWhere,
                                                                                "Order By Product")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the run's retipped rows by product and supplier, ordered by product.
    ''' </summary>
    Public Function GetPackrunRetipped(ByVal nPackrunID As Integer) As DataTable
        Const selectFieldList As String = _
         "SELECT  " & _
             "PackrunId, " & _
             "Product, " & _
             "Packs, " & _
             "SupplierCode, " & _
             "SupplierModuleCode " & _
         "FROM   vw_PackrunReportRetippedSub "

        Dim cmdArgs As New List(Of IFilterParameter)
        cmdArgs.Add(New Torvovia.Core.FilterParameter("PackrunID", DbType.Int32, nPackrunID))

        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(cmdArgs)

        Try
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction,
                                                                                cmdArgs, selectFieldList, strWhere,
                                                                                "Order By Product")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sums Weight, Crates and Count for each group of packed-on date, best-before date, product
    ''' and run. For example, two rows for the same product and dates with weights 5 and 7 become
    ''' one row with weight 12.
    ''' </summary>
    Public Function GetPackrunOutwardsDs(ByVal nPackrunID As Integer) As DataTable
        Const selectFieldList As String = _
           "SELECT PackedOnDate, BestBeforeDate, Product, Sum(Weight) As Weight, Sum(Crates) as Crates, PackrunID, Sum(Count) as Count " & _
           "FROM  vw_PackrunReportOutwardDS"

        Dim cmdArgs As New List(Of IFilterParameter)
        cmdArgs.Add(New Torvovia.Core.FilterParameter("PackrunID", DbType.Int32, nPackrunID))

        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(cmdArgs)

        Try
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction,
                                                                                cmdArgs, selectFieldList, strWhere,
                "GROUP BY PackedOnDate, BestBeforeDate, Product, " &
                " PackrunID " &
                " Order By Product")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Looks for other runs on the same batch and calendar day that share any of the given graders.
    ''' Runs of the single-crop job card type and the run nPackrunID are ignored. On a match it
    ''' returns True and sets szPackrunCode to the found IDs, for example "40,41" for runs 40 and
    ''' 41. Otherwise szPackrunCode is left unchanged.
    ''' </summary>
    Public Function IsPackrunDuplicate(ByRef szPackrunCode As String, batchId As Integer, nGraderIDs As IEnumerable(Of Integer), _
        dtDate As Date, nPackrunID As Integer) As Boolean
        Const selectFieldList As String =
            "Select Packrun.PackrunId, Count (*) AS Count" &
            " from Packrun INNER JOIN PackrunToGrader" &
            " ON Packrun.PackrunId = PackrunToGrader.PackrunId"

        Dim cmdArgs As New List(Of IFilterParameter)
        cmdArgs.Add(New Torvovia.Core.FilterParameter("BatchId", DbType.Int32, batchId))
        ' The window runs from midnight, inclusive, to the next midnight, exclusive, so every
        ' start time on the day falls inside it. Any time of day in dtDate gives the same window
        ' for that calendar day.
        cmdArgs.Add(New Torvovia.Core.FilterParameter(Packrun.TABLE_NAME, "StartDateTime", DbType.DateTime, New Date(dtDate.Year, dtDate.Month, dtDate.Day, 0, 0, 0), ">=", "Date1"))
        ' The upper bound is the next midnight, so the date filter uses the parameter name Date2.
        ' That keeps it apart from Date1, which filters the same column.
        cmdArgs.Add(New Torvovia.Core.FilterParameter(Packrun.TABLE_NAME, "StartDateTime", DbType.DateTime, New Date(dtDate.Year, dtDate.Month, dtDate.Day, 0, 0, 0).AddDays(1), "<", "Date2"))
        cmdArgs.Add(New Torvovia.Core.FilterParameter(Packrun.TABLE_NAME, "PackrunID", DbType.Int32, nPackrunID, "<>"))
        cmdArgs.Add(New Torvovia.Core.FilterParameter(Packrun.TABLE_NAME, "PackrunTypeID", DbType.Int32, PackrunTypeIndex.SingleCropJobCard, "<>"))
        cmdArgs.Add(New Torvovia.Core.FilterParameter("[dbo].[PackrunToGrader]", "GraderId", DbType.Int32, nGraderIDs.ToList, "="))

        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(cmdArgs)

        Try
            Dim isDuplicate As Boolean
            Dim tbl As DataTable

            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction,
                                                                                cmdArgs, selectFieldList, strWhere,
                "  GROUP BY Packrun.PackrunId")

                ' This overload takes no transaction argument, unlike the other table queries in
                ' this class.
                tbl = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, cmd)
                ' A run counts as a duplicate when at least one of the given graders joins to
                ' it on the same batch and day, that is when any run is grouped.
                isDuplicate = tbl.Rows.Count > 0
            End Using

            If Not isDuplicate Then Return False

            ' Each grouped row already has a count of at least 1, so this lists the IDs of
            ' every run found. It writes run IDs, not run
            ' codes, into the ByRef argument, replacing whatever the caller passed in.
            szPackrunCode = String.Join(",", tbl.AsEnumerable.Where(Function(dr) dr.NzInt("count") > 0).Select(Function(dr) dr("PackrunId")))
            Return True
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the tipped-by-pallet packout rows for the run, ordered by product description. The
    ''' second filter repeats the PackrunID column under its own parameter name, PackRunID2, so the
    ''' two parameters don't collide, and it excludes -1.
    ''' </summary>
    Public Function GetPackoutInwardsDs(ByVal nPackrunId As Integer) As DataTable
        Const selectFieldList As String = _
           "SELECT PackRunID, ProductDescription, PackCount, PalletNumber, ExternalLoadRef, TippedWeight " & _
           "FROM vw_RunPackoutTippedByPallet"

        Dim cmdArgs As New List(Of IFilterParameter)
        cmdArgs.Add(New Torvovia.Core.FilterParameter("PackrunID", DbType.Int32, nPackrunId))
        cmdArgs.Add(New Torvovia.Core.FilterParameter("vw_RunPackoutTippedByPallet", "PackrunID", DbType.Int32, -1, "<>", "PackRunID2"))

        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(cmdArgs)

        Try
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction,
                                                                                cmdArgs, selectFieldList, strWhere,
                                                                                "Order By ProductDescription")
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the run's packed-product packout rows, ordered by product description. It uses the
    ''' same pair of PackrunID filters as GetPackoutInwardsDs, with PackRunID2 excluding -1.
    ''' </summary>
    Public Function GetPackoutPackedProductDs(ByVal nPackrunId As Integer) As DataTable
        Const selectFieldList As String = _
           "SELECT PackedOnDate, BestBeforeDate, Product, Weight, Count, Crates, PackrunID, ProductDescription, Grouping, PaymentMethodID, Units FROM vw_GrowerPackoutOutDS"

        Dim cmdArgs As New List(Of IFilterParameter)
        cmdArgs.Add(New Torvovia.Core.FilterParameter("PackrunID", DbType.Int32, nPackrunId))
        cmdArgs.Add(New Torvovia.Core.FilterParameter("vw_GrowerPackoutOutDS", "PackrunID", DbType.Int32, -1, "<>", "PackRunID2"))

        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(cmdArgs)

        Try
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction,
                                                                                cmdArgs, selectFieldList, strWhere,
                                                                                "Order By ProductDescription")

                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the contract-packing invoice lines for the run. The trailing clause is empty, so the
    ''' lines keep whatever order the view gives.
    ''' </summary>
    Public Function GetContractPackingInvoiceDS(ByVal nPackrunID As Integer) As DataTable

        Const selectFieldList As String = _
           "SELECT PackrunID, ProductId, Quantity, DeductionTypeID, Rate, DeductionTypeCode, DeductionTypeDescription, Total, GSTRate, PackrunTypeID, Weight, PaymentMethodID, FruitPerPack, ChargeMethodID " & _
           "FROM vw_ContractPackingInvoiceLines"

        Dim cmdArgs As New List(Of IFilterParameter)
        cmdArgs.Add(New Torvovia.Core.FilterParameter("PackrunID", DbType.Int32, nPackrunID))

        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(cmdArgs)

        Try
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction,
                                                                                cmdArgs, selectFieldList, strWhere,
                                                                                "")

                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

            End Using
        Catch ex As System.Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Deletes each pack job of the run in turn. It stops at the first deletion that does not
    ''' succeed and returns that result, and jobs deleted before it are not restored here. A run
    ''' with no pack jobs, such as an unsaved one with ID -1, returns Success at once.
    ''' </summary>
    Public Function ClearGraderSetup() As IMethodResult
        For Each item In PackJobs
            Dim result As IMethodResult = item.DeleteRecord(item.ID, True, True)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
        Next
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Returns the hours between the run's start and end as a decimal. For example, 08:00 to 10:30
    ''' is 150 minutes, and 150 / 60 = 2.5. A run that fails to open, or has no end time yet, throws
    ''' on purpose and so returns 0.
    ''' </summary>
    Public Shared Function GetRunningTime(sysArgs As ISystemArguments, runId As Integer) As Decimal
        Dim result As Decimal
        Try
            Dim run As New Packrun(sysArgs)
            If run.OpenRecord(runId).Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception
            If run.EndDateTime = Torvovia.Interfaces.Constants.EmptyDateValue Then Throw New Exception
            Dim elapsed As TimeSpan = run.EndDateTime.Subtract(run.StartDateTime)
            Return CDec(elapsed.TotalMinutes / 60)     ' Hours & fraction value...
        Catch ex As Exception
            Return 0.0
        End Try
    End Function
    ''' <summary>
    ''' Sums one packout report column for the run, chosen by the piece-rate type: FruitPerPack for
    ''' Count, PackedWeight for Kg, PackedQuantity for Pack. For example, Pack rows with quantities
    ''' 10 and 15 give 25. A type that matches no case keeps the starting 0, and an empty view or
    ''' any exception also returns 0.
    ''' </summary>
    Public Shared Function GetLabourUnitQuantity(sysArgs As ISystemArguments, runId As Integer, pieceRateTypeId As Integer) As Decimal
        Dim result As Decimal = 0.0
        Try
            ' get the run packout report, then loop over it adding a total for each weight as appropriate
            ' note that the PackedWeight is in grams so needs to be converted, but we will do this in the report
            Dim palletisedOnly = Registry.AppReg(sysArgs).PalletisedProductOnlyForReporting
            Dim filter As New vw_RunPackoutReport.FilterArguments
            filter.PackrunId("=") = runId
            Dim report As New vw_RunPackoutReport(sysArgs, Nothing)
            Dim dt = report.ListAsDataTable(filter)
            Dim view As New DataView(dt)
            ' When the registry setting is on, only rows with a PalletID above 0 are counted. The
            ' filter applies to the view, so every sum below reads the view's table rather than
            ' dt.
            If palletisedOnly Then view.RowFilter = "PalletID > 0"

            ' Each call to ToTable builds a new table from the filtered view. No rows counts as a
            ' failure, so the catch block returns 0.
            If view.ToTable.Rows.Count = 0 Then Throw New Exception
            Select Case pieceRateTypeId
                Case LabourPieceRateType.LabourPieceRateTypeIndex.Count ' 2
                    result = view.ToTable.AsEnumerable.Sum(Function(row) row.NzDec("FruitPerPack"))
                Case LabourPieceRateType.LabourPieceRateTypeIndex.Kg ' 1
                    result = view.ToTable.AsEnumerable.Sum(Function(row) row.NzDec("PackedWeight"))
                Case LabourPieceRateType.LabourPieceRateTypeIndex.Pack ' 3
                    result = view.ToTable.AsEnumerable.Sum(Function(row) row.NzDec("PackedQuantity"))
            End Select
            Return result
        Catch ex As Exception
            Return 0.0
        End Try
    End Function

End Class
