' Builds the packrun list queries for the main grid and the combo box, and fetches a run's packout
' and tipped-product tables. FetchList puts together one grouped SQL statement from a fixed column
' list plus optional fragments switched by application registry settings. It runs that statement,
' then makes a second pass over the returned DataTable to fill columns the SQL only returns as
' placeholders (Market Conflict, Grader, GraderId, Charge Type). Both list methods take any
' GraderId filter out of the caller's filter arguments and turn it into a PackrunToGrader
' existence check appended to the generated WHERE text. Optional columns that are not aggregated
' are listed again in a matching GROUP BY fragment, so the two must change together.
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Partial Public Class Packrun
    Inherits BaseBusinessClass
    Implements IOperationalCostClass, ICharacteristicType, ICustomFileExportObject


#Region " Business Object Properties and Methods "

    ''' <summary>
    ''' Returns the grid rows as an Object that is a DataTable. The orderBySql argument is ignored
    ''' and replaced below, and the caller's filterArgs loses any GraderId parameter during the
    ''' call.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        ' A null argument is replaced so the OptionalStringArgument and FilterParameters reads
        ' below have an object to work on.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sqlCommand, groupBySql, whereSql, extraColumns, invoiceSql As String
        Dim commandList As Object


        ' Only the default, empty OptionalStringArgument is handled. Any other value ends in the
        ' exception at the Else branch, and no query is built.
        If filterArgs.OptionalStringArgument = "" Then

            sqlCommand = "SELECT [dbo].[Packrun].PackrunId AS [ID], [dbo].[Planting].PlantingId, [dbo].[Planting].Comments AS [Planting]," &
            " [dbo].[Batch].BatchId, [dbo].[Batch].BatchCode AS [Batch], [dbo].[Facility].FacilityId," &
            " [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[Packrun].PackrunCode AS [Code]," &
            " [dbo].[Packrun].Comments AS [Comments], [dbo].[Packrun].StartDateTime AS [Start Date Time]," &
            " [dbo].[Packrun].EndDateTime AS [End Date Time], [dbo].[Packrun].DeletedDate AS [Deleted Date]," &
            " [dbo].[Packrun].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PackrunGroup].PackrunGroupID," &
            " [dbo].[PackrunGroup].PackrunGroupDescription AS [Group], [dbo].[PackrunType].PackrunTypeID," &
            " [dbo].[PackrunType].PackrunTypeDescription AS [Type], [dbo].[ProductOwner].ProductOwnerID," &
            " [dbo].[ProductOwner].ProductOwnerDescription AS [Product Owner], [dbo].[PackrunStatus].PackrunStatusID," &
            " [dbo].[PackrunStatus].PackrunStatusDescription AS [Status], [dbo].[PaymentRun].PaymentRunID," &
            " [dbo].[PaymentRun].PaymentRunNumber AS [Payment Run], [dbo].[Packrun].Active AS [Active]," &
            " [dbo].[CustomerGroup].CustomerGroupID, [dbo].[CustomerGroup].CustomerGroupDescription AS [Customer Group]," &
            " [dbo].[Packrun].PackrunId, [dbo].[Packrun].PackrunCode AS [Regrade]," &
            " [dbo].[PackrunChargeType].PackrunChargeTypeId, [dbo].[PackrunChargeType].PackrunChargeTypeDescription AS [Charge Type]," &
            " [dbo].[Order].OrderID, [dbo].[Order].CustomerID AS [Order], [dbo].[Packrun].IsMultiBatch AS [Is Multi Batch]," &
            " [dbo].[Packrun].TippedWeightFromProduct AS [Tipped Weight From Product]" &
            " FROM [dbo].[Packrun] " &
            " INNER JOIN dbo.[Planting] ON [dbo].[Packrun].[PlantingId] = dbo.[Planting].[PlantingId]" &
            " INNER JOIN dbo.[Batch] ON [dbo].[Packrun].[BatchId] = dbo.[Batch].[BatchId]" &
            " INNER JOIN dbo.[Facility] ON [dbo].[Packrun].[FacilityId] = dbo.[Facility].[FacilityId]" &
            " LEFT OUTER JOIN dbo.[PackrunGroup] ON [dbo].[Packrun].[PackrunGroupID] = dbo.[PackrunGroup].[PackrunGroupID]" &
            " INNER JOIN dbo.[PackrunType] ON [dbo].[Packrun].[PackrunTypeID] = dbo.[PackrunType].[PackrunTypeID]" &
            " LEFT OUTER JOIN dbo.[ProductOwner] ON [dbo].[Packrun].[ProductOwnerID] = dbo.[ProductOwner].[ProductOwnerID]" &
            " LEFT OUTER JOIN dbo.[PackrunStatus] ON [dbo].[Packrun].[PackrunStatusID] = dbo.[PackrunStatus].[PackrunStatusID]" &
            " INNER JOIN dbo.[PaymentRun] ON [dbo].[Packrun].[PaymentRunID] = dbo.[PaymentRun].[PaymentRunID]" &
            " INNER JOIN dbo.[CustomerGroup] ON [dbo].[Packrun].[CustomerGroupId] = dbo.[CustomerGroup].[CustomerGroupID]" &
            " INNER JOIN dbo.[Packrun] ON [dbo].[Packrun].[RegradePackrunId] = dbo.[Packrun].[PackrunId]" &
            " INNER JOIN dbo.[PackrunChargeType] ON [dbo].[Packrun].[PackrunChargeTypeId] = dbo.[PackrunChargeType].[PackrunChargeTypeId]" &
            " LEFT OUTER JOIN dbo.[Order] ON [dbo].[Packrun].[OrderId] = dbo.[Order].[OrderID]"

            groupBySql = ""
            ' By default the Code column repeats the numeric PackrunId. The registry check below
            ' can switch it to the stored code.
            extraColumns = ", PackrunId AS Code"
            ' Each optional fragment starts empty, so a disabled setting adds nothing to the
            ' SELECT, join or GROUP BY text.
            invoiceSql = String.Empty
            Dim marketSql As String = ""
            Dim marketSqlGroupBy As String = ""
            Dim marketerSql As String = ""
            Dim marketerSqlGroupBy As String = ""
            Dim payByPackrunSql As String = ""
            Dim payByPackrunSqlGroupBy As String = ""
            Dim allocationSql As String = ""
            Dim allocationJoinSql As String = ""
            Dim allocationGroupBySql As String = ""
            Dim marketValidationSql As String = ""
            Dim marketValidationGroupBySql As String = ""
            Dim supervisorSql As String = ""
            Dim supervisorJoinSql As String = ""
            Dim supervisorGroupBySql As String = ""
            ' The registry wrapper is read once here for all the optional fragments. Later checks
            ' call Registry.AppReg again.
            Dim appCt As DorleZa.RegistryWrappers.AppRegistryWraper = Registry.AppReg(mSysArgs)
            ' With format SetManually the Code column shows the stored PackrunCode. Otherwise it shows the
            ' numeric PackrunId.
            If appCt.PackrunCodeFormatId = PackrunCodeFormat.PackrunCodeFormatIndex.SetManually Then extraColumns = ", Packrun.PackrunCode AS Code"
            If appCt.EnablePackrunInvoiceReport Then
                ' The scalar subquery counts this run's matching ServiceInvoice rows. ISNULL turns
                ' "no group" into 0, and the cast to BIT maps any count above zero to 1. For
                ' example, 2 invoices give Invoiced = 1 and none give 0. The subquery is
                ' correlated on Packrun.PackrunId, which is grouped, so it needs no GROUP BY
                ' fragment of its own.
                invoiceSql = ", CAST(ISNULL " &
                    "((SELECT COUNT(ReferenceId) " &
                    "FROM ServiceInvoice " &
                    "WHERE (ServiceInvoice.InvoiceTypeId = 1000) AND " &
                    "(ServiceInvoice.DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102)) AND " &
                    "(ReferenceId = Packrun.PackrunId) " &
                    "GROUP BY ServiceInvoice.ReferenceId), 0) AS BIT) AS Invoiced"
            End If
            If appCt.IncludeMarketOnPackrun Then
                marketSql = ", Market.MarketDescription AS [Market Description]"
                marketSqlGroupBy = ", Market.MarketDescription"
            End If
            If appCt.MarketerBySupplier Then
                marketerSql = ", [dbo].[Marketer].MarketerDescription AS [Marketer]"
                marketerSqlGroupBy = ", Marketer.MarketerDescription"
            End If
            If appCt.PayByPackrun Then
                ' Payment type comes from the PackrunPaymentType left join, so a run with no
                ' payment type still appears, with a null description.
                payByPackrunSql = ", Packrun.PaymentRequired AS [Payment Required], PackrunPaymentType.PackrunPaymentTypeDescription AS [Packrun Payment Type]"
                payByPackrunSqlGroupBy = ", Packrun.PaymentRequired, PackrunPaymentType.PackrunPaymentTypeDescription"
            End If
            If appCt.MarketValidationOnPackrun Then
                ' Market Conflict is only a zero placeholder in SQL. Its real value is written per
                ' row after the fetch, in the loop that checks the same setting.
                marketValidationSql = ", Packrun.MarketId, CAST(0 as bit) as [Market Conflict]"
                marketValidationGroupBySql = ", Packrun.MarketId"
            End If
            If appCt.EnablePackrunPalletAllocation Then
                ' AllocatedBins is computed in a grouped derived table, so joining it adds at most
                ' one row per run and does not multiply the Pallet rows. RemainingBins subtracts
                ' tipped pallets from allocated ones: 10 allocated and 4 tipped gives 6. More
                ' tipped than allocated gives a negative number.
                allocationSql = ", ISNULL(Allocated.AllocatedBins,0) AS AllocatedBins, (ISNULL(Allocated.AllocatedBins,0) - COUNT(DISTINCT Pallet.PalletId)) AS RemainingBins"
                allocationJoinSql = " LEFT OUTER JOIN (SELECT AllocPallet.AllocatedPackrunId, COUNT(DISTINCT AllocPallet.PalletId) AS AllocatedBins FROM Pallet AllocPallet GROUP BY AllocPallet.AllocatedPackrunId) Allocated ON Allocated.AllocatedPackrunId = Packrun.PackrunId "
                allocationGroupBySql = ", Allocated.AllocatedBins"
            End If
            If appCt.SupervisorOnPackrun Then
                supervisorSql = ", [Core].[AppUser].AppUserName AS [Supervisor]"
                ' This is an inner join, so when the setting is on, a run whose
                ' SupervisorAppUserId has no AppUser row drops out of the list.
                supervisorJoinSql = " INNER JOIN Core.[AppUser] ON [dbo].[Packrun].[SupervisorAppUserId] = Core.[AppUser].[AppUserId]"
                supervisorGroupBySql = ", AppUser.AppUserName"
            End If

            ' Pallet is left-joined, so there is one row per tipped pallet before grouping.
            ' TippedBins counts distinct pallets and is 0 for runs with none. SUM(DISTINCT) keeps
            ' the batch totals from being multiplied by that fan-out: with 3 pallets and BatchBins
            ' 20, the result is 20 rather than 60. Inner joins on Season, Batch and Facility drop
            ' runs with no match; a run of no order, payment type or customer group (-1, as
            ' Grader.CreateReoccuringPackrunByGrader makes one) is still listed. The nested ON
            ' clauses attach the Marketer/Supplier/Planting chain through a RIGHT OUTER JOIN, so
            ' runs without that chain are still listed.
            sqlCommand = "SELECT Packrun.PackrunId AS ID, Packrun.PackrunCode + ' - ' + Batch.BatchCode AS Description, '' AS Grader, '' AS GraderId, Packrun.Active, Packrun.BatchId, Batch.BatchCode AS Batch, [Order].OrderNumber, Packrun.PlantingId, Planting.PlantingCode AS Planting, Packrun.FacilityId" & extraColumns & ", Packrun.Comments, Packrun.StartDateTime AS [Start Date Time], Packrun.StartDateTime AS [Start Time], Packrun.EndDateTime AS [End Date Time], Packrun.EndDateTime AS [End Time], COUNT(DISTINCT Pallet.PalletId) AS TippedBins, SUM(DISTINCT ISNULL(vw_BatchReceiptedBins.BatchBins, 0)) AS [Batch Receipted Bins], SUM(DISTINCT ISNULL(vw_BatchTippedBins.TippedBatchBins, 0)) AS [Batch Tipped Bins], SUM(DISTINCT ISNULL(vw_BatchReceiptedBins.BatchBins, 0)) - SUM(DISTINCT ISNULL(vw_BatchTippedBins.TippedBatchBins, 0)) AS [Batch Remaining Bins], Packrun.ProductOwnerID, Packrun.PackrunTypeID, Packrun.PackrunGroupID, ProductOwner.ProductOwnerCode AS [Product Owner], PackrunGroup.PackrunGroupDescription AS [Group], PackrunType.PackrunTypeDescription AS Type, Packrun.PackrunStatusID, PackrunStatus.PackrunStatusDescription AS Status, Packrun.DeletedDate AS [Deleted Date], Packrun.ConcurTimeStamp AS [Concur Time Stamp], Packrun.PaymentRunID, PaymentRun.PaymentRunNumber AS [Payment Run], CustomerGroup.CustomerGroupID, CustomerGroup.CustomerGroupDescription AS [Customer Group], Supplier.SupplierDescription, SupplierModule.SupplierModuleDescription, Packrun.ApprovedForWebPortal, Packrun.HarvestDate AS [Harvest Date], Packrun.ValidateHarvestDate AS [Validate Harvest Date], Packrun.TippedQuantity as [Manual Tipped Quantity], Packrun.FruitTipped as [Fruit Tipped], Packrun.Inweight as [Product In (Kgs)], '' AS [Charge Type], Packrun.EdiSent AS [Edi Sent], Facility.FacilityCode AS [Facility Code], Facility.FacilityDescription AS [Facility Description], Season.SeasonCode AS Season" &
                        marketSql & invoiceSql & marketerSql & payByPackrunSql & allocationSql & marketValidationSql & supervisorSql &
                        " FROM Marketer INNER JOIN SupplierModule INNER JOIN " &
                                                 "Planting ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId INNER JOIN " &
                                                 "Supplier ON SupplierModule.SupplierId = Supplier.SupplierId ON Marketer.MarketerId = Supplier.MarketerId RIGHT OUTER JOIN " &
                                                 "Packrun LEFT OUTER JOIN PackrunPaymentType ON Packrun.PackrunPaymentTypeId = PackrunPaymentType.PackrunPaymentTypeId INNER JOIN " &
                                                 "Planting AS Planting_1 ON Packrun.PlantingId = Planting_1.PlantingId INNER JOIN " &
                                                 "Season ON Planting_1.SeasonId = Season.SeasonId LEFT OUTER JOIN " &
                                                 "[Order] ON [Order].OrderID = Packrun.OrderId INNER JOIN " &
                                                 "Batch ON Packrun.BatchId = Batch.BatchId INNER JOIN " &
                                                 "Facility ON Packrun.FacilityId = Facility.FacilityId LEFT OUTER JOIN " &
                                                 "CustomerGroup ON Packrun.CustomerGroupId = CustomerGroup.CustomerGroupID LEFT OUTER JOIN " &
                                                 "Market ON Packrun.MarketId = Market.MarketId LEFT OUTER JOIN " &
                                                 "vw_BatchTippedBins On Batch.BatchId = vw_BatchTippedBins.BatchId LEFT OUTER JOIN " &
                                                 "vw_BatchReceiptedBins ON Batch.BatchId = vw_BatchReceiptedBins.BatchId LEFT OUTER JOIN " &
                                                 "Pallet ON Packrun.PackrunId = Pallet.TippedPackrunId ON Planting.PlantingId = Packrun.PlantingId LEFT OUTER JOIN " &
                                                 "PackrunGroup ON PackrunGroup.PackrunGroupID = Packrun.PackrunGroupID LEFT OUTER JOIN " &
                                                 "PackrunType ON PackrunType.PackrunTypeID = Packrun.PackrunTypeID LEFT OUTER JOIN " &
                                                 "ProductOwner ON ProductOwner.ProductOwnerID = Packrun.ProductOwnerID LEFT OUTER JOIN " &
                                                 "PackrunStatus ON Packrun.PackrunStatusID = PackrunStatus.PackrunStatusID LEFT OUTER JOIN " &
                                                 "PaymentRun ON Packrun.PaymentRunID = PaymentRun.PaymentRunID" &
                                                 allocationJoinSql &
                                                 supervisorJoinSql

            ' Without batch bin detail, the query is rebuilt without the two batch bin views and
            ' the three Batch bin columns. It keeps the same optional fragments and joins, so the
            ' shared GROUP BY below still fits both statements.
            If Not Registry.AppReg(mSysArgs).ShowBatchBinDetailOnPackrunList Then
                sqlCommand = "SELECT Packrun.PackrunId AS ID, Packrun.PackrunCode + ' - ' + Batch.BatchCode AS Description, '' AS Grader, '' AS GraderId, Packrun.Active, Packrun.BatchId, Batch.BatchCode AS Batch, [Order].OrderNumber, Packrun.PlantingId, Planting.PlantingCode AS Planting, Packrun.FacilityId" & extraColumns & ", Packrun.Comments, Packrun.StartDateTime AS [Start Date Time], Packrun.StartDateTime AS [Start Time], Packrun.EndDateTime AS [End Date Time], Packrun.EndDateTime AS [End Time], COUNT(DISTINCT Pallet.PalletId) AS TippedBins, Packrun.ProductOwnerID, Packrun.PackrunTypeID, Packrun.PackrunGroupID, ProductOwner.ProductOwnerCode AS [Product Owner], PackrunGroup.PackrunGroupDescription AS [Group], PackrunType.PackrunTypeDescription AS Type, Packrun.PackrunStatusID, PackrunStatus.PackrunStatusDescription AS Status, Packrun.DeletedDate AS [Deleted Date], Packrun.ConcurTimeStamp AS [Concur Time Stamp], Packrun.PaymentRunID, PaymentRun.PaymentRunNumber AS [Payment Run], CustomerGroup.CustomerGroupID, CustomerGroup.CustomerGroupDescription AS [Customer Group], Supplier.SupplierDescription, SupplierModule.SupplierModuleDescription, Packrun.ApprovedForWebPortal, Packrun.HarvestDate AS [Harvest Date], Packrun.ValidateHarvestDate AS [Validate Harvest Date], Packrun.TippedQuantity as [Manual Tipped Quantity], Packrun.FruitTipped as [Fruit Tipped], Packrun.Inweight as [Product In (Kgs)], '' AS [Charge Type], Packrun.EdiSent AS [Edi Sent], Facility.FacilityCode AS [Facility Code], Facility.FacilityDescription AS [Facility Description], Season.SeasonCode As Season" &
                            marketSql & invoiceSql & marketerSql & payByPackrunSql & allocationSql & marketValidationSql & supervisorSql &
                            " FROM Marketer INNER JOIN SupplierModule INNER JOIN " &
                                                     "Planting ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId INNER JOIN " &
                                                     "Supplier ON SupplierModule.SupplierId = Supplier.SupplierId ON Marketer.MarketerId = Supplier.MarketerId RIGHT OUTER JOIN " &
                                                     "Packrun LEFT OUTER JOIN PackrunPaymentType ON Packrun.PackrunPaymentTypeId = PackrunPaymentType.PackrunPaymentTypeId INNER JOIN " &
                                                     "Planting AS Planting_1 ON Packrun.PlantingId = Planting_1.PlantingId INNER JOIN " &
                                                     "Season ON Planting_1.SeasonId = Season.SeasonId LEFT OUTER JOIN " &
                                                     "[Order] ON [Order].OrderID = Packrun.OrderId INNER JOIN " &
                                                     "Batch ON Packrun.BatchId = Batch.BatchId INNER JOIN " &
                                                     "Facility ON Packrun.FacilityId = Facility.FacilityId LEFT OUTER JOIN " &
                                                     "CustomerGroup ON Packrun.CustomerGroupId = CustomerGroup.CustomerGroupID LEFT OUTER JOIN " &
                                                     "Market ON Packrun.MarketId = Market.MarketId LEFT OUTER JOIN " &
                                                     "Pallet ON Packrun.PackrunId = Pallet.TippedPackrunId ON Planting.PlantingId = Packrun.PlantingId LEFT OUTER JOIN " &
                                                     "PackrunGroup ON PackrunGroup.PackrunGroupID = Packrun.PackrunGroupID LEFT OUTER JOIN " &
                                                     "PackrunType ON PackrunType.PackrunTypeID = Packrun.PackrunTypeID LEFT OUTER JOIN " &
                                                     "ProductOwner ON ProductOwner.ProductOwnerID = Packrun.ProductOwnerID LEFT OUTER JOIN " &
                                                     "PackrunStatus ON Packrun.PackrunStatusID = PackrunStatus.PackrunStatusID LEFT OUTER JOIN " &
                                                     "PaymentRun ON Packrun.PaymentRunID = PaymentRun.PaymentRunID" &
                                                     allocationJoinSql &
                                                     supervisorJoinSql
            End If

            ' Every non-aggregated column of both SELECT variants must appear here. The COUNT and
            ' SUM(DISTINCT) columns are left out because they are aggregates. Adding a plain
            ' column to either SELECT without adding it here makes the statement fail.
            groupBySql = "GROUP BY dbo.Packrun.PackrunId, dbo.Packrun.PackrunCode + ' - ' + dbo.Batch.BatchCode, dbo.Packrun.BatchId, dbo.Batch.BatchCode, dbo.[Order].OrderNumber, dbo.Packrun.PlantingId, dbo.Planting.PlantingCode, dbo.Packrun.FacilityId, dbo.Packrun.PackrunCode, dbo.Packrun.Comments, dbo.Packrun.StartDateTime, dbo.Packrun.EndDateTime, dbo.Packrun.ProductOwnerID, dbo.Packrun.PackrunTypeID, dbo.Packrun.PackrunGroupID, dbo.ProductOwner.ProductOwnerCode, dbo.PackrunGroup.PackrunGroupDescription, dbo.PackrunType.PackrunTypeDescription, dbo.Packrun.PackrunStatusID, dbo.PackrunStatus.PackrunStatusDescription, dbo.Packrun.DeletedDate, dbo.Packrun.ConcurTimeStamp, dbo.Packrun.PaymentRunID, dbo.PaymentRun.PaymentRunNumber, dbo.CustomerGroup.CustomerGroupID, dbo.CustomerGroup.CustomerGroupDescription, dbo.Supplier.SupplierDescription, dbo.SupplierModule.SupplierModuleDescription, dbo.Packrun.ApprovedForWebPortal, dbo.Packrun.HarvestDate, dbo.Packrun.ValidateHarvestDate, dbo.Packrun.Active, Packrun.TippedQuantity , Packrun.FruitTipped , Packrun.Inweight , Packrun.EdiSent, Facility.FacilityCode, Facility.FacilityDescription, Season.SeasonCode" & marketSqlGroupBy & marketerSqlGroupBy & payByPackrunSqlGroupBy & allocationGroupBySql & marketValidationGroupBySql & supervisorGroupBySql

            ' Newest runs come first. OPTION(RECOMPILE) is a SQL Server hint that builds a fresh
            ' plan on each run, since the joins and filters vary with settings and arguments.
            orderBySql = " Order By Packrun.StartDateTime Desc OPTION(RECOMPILE)"

        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If

        'Build up &apply specific & general filters
        whereSql = String.Empty

        ' GraderId is not a Packrun column, so it is removed from the arguments before the WHERE
        ' text is generated. It is then applied as a correlated count over PackrunToGrader.
        If filterArgs.FilterParameters.Any(Function(fp) fp.FieldName = "GraderId") Then
            Dim graderParam = filterArgs.FilterParameters.Where(Function(fp) fp.FieldName = "GraderId").First()
            filterArgs.FilterParameters.Remove(graderParam)
            whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
            Dim graderIdValue As Integer = 0
            ' A value that does not parse as an integer leaves graderIdValue at 0. The filter then
            ' matches only links to grader 0. Only an Integer is interpolated into the SQL text.
            Integer.TryParse(Convert.ToString(graderParam.FieldValue), graderIdValue)
            whereSql &= $" AND (SELECT COUNT(*) FROM PackRunToGrader WHERE PackrunToGrader.GraderId = {graderIdValue} AND PackrunToGrader.PackrunId = Packrun.PackrunId) > 0"
        Else
            whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        End If

        ' The five-argument overload runs the assembled SELECT, WHERE, ORDER BY and GROUP BY
        ' pieces. The result is cast to DataTable by every step below.
        commandList = FetchList(filterArgs, sqlCommand, whereSql, orderBySql, groupBySql)

        If Registry.AppReg(mSysArgs).MarketValidationOnPackrun Then
            For Each row As DataRow In CType(commandList, DataTable).Rows
                ' Each row is marked as in conflict when ValidatePackrunMarketHolds fails for its
                ' ID and MarketId. NzInt is used to read the two values. The Market Conflict and
                ' MarketId columns exist only because the same setting added them to the SELECT.
                row("Market Conflict") = Not ValidatePackrunMarketHolds(row.NzInt("ID"), row.NzInt("MarketId"))
            Next
        End If

        ' The SQL returns Grader and GraderId as empty placeholders. This view supplies their
        ' values, matched to the list through its ID key field.
        Dim advancedListDllvwPackrunGraderCodes As New vw_PackrunGraderCodes(mSysArgs, Nothing)

        ' Only the Grader and GraderId fields are looked up, so other columns of the view are not
        ' copied into the list.
        Dim advancedListDllvwPackrunGraderCodesfieldnamesMap = advancedListDllvwPackrunGraderCodes.GetFieldnameLookupDictionary({"Grader", "GraderId"})

        Dim advancedListDllvwPackrunGraderCodesKeyfieldNamesMap = advancedListDllvwPackrunGraderCodes.GetKeyFieldnameMap("ID")

        ' The list table is passed in together with the key map, the field map and the view's
        ' ListAsDataTable as the data source, so the added values are written into the rows of the
        ' same table that is returned.
        Util.AddCsvColumnsToDatatable(CType(commandList, DataTable), advancedListDllvwPackrunGraderCodesKeyfieldNamesMap, advancedListDllvwPackrunGraderCodesfieldnamesMap, AddressOf advancedListDllvwPackrunGraderCodes.ListAsDataTable)

        ' This uses a different setting from EnablePackrunInvoiceReport above. When it is off,
        ' Charge Type stays the empty string from the SQL.
        If Registry.AppReg(mSysArgs).UsePackrunInvoicing Then

            Dim allowedChargeTypes As New vw_PackrunChargeTypes(mSysArgs, Nothing)

            Dim allowedChargeTypesfieldnamesMap = allowedChargeTypes.GetFieldnameLookupDictionary({"Charge Type"})

            Dim allowedChargeTypesKeyfieldNamesMap = allowedChargeTypes.GetKeyFieldnameMap("ID")

            ' Charge Type is filled by the same mechanism as the grader columns, from
            ' vw_PackrunChargeTypes keyed on ID.
            Util.AddCsvColumnsToDatatable(CType(commandList, DataTable), allowedChargeTypesKeyfieldNamesMap, allowedChargeTypesfieldnamesMap, AddressOf allowedChargeTypes.ListAsDataTable)

        End If

        Return commandList


    End Function


    ''' <summary>
    ''' Sets the row's Grader value from the first concatDt row whose PackrunId equals the row's ID.
    ''' First throws when no row matches, so concatDt must hold every listed run.
    ''' </summary>
    Private Sub PopulateGraderCodes(row As DataRow, concatDt As DataTable)
        row("Grader") = (From dr As DataRow In concatDt
                         Where dr("PackrunId") = CInt(row("ID"))
                         Select dr("GraderCodes")).First
    End Sub


    ''' <summary>
    ''' Returns the packout rows for one run from one of two report views, chosen by a registry
    ''' setting. Both views receive the same filter built against the chosen view's name.
    ''' </summary>
    Public Function GetPackrunGradeDistribution(packrunId As Integer) As DataTable
        Dim dt As New DataTable

        Dim useFirstFcn = Registry.AppReg(mSysArgs).UseObneTiaConsignmentNote
        ' The V2 packout view and its matching data object are used together when
        ' UseObneTiaConsignmentNote is set. The two branches below must stay paired with this
        ' choice.
        Dim tableName As String = If(useFirstFcn, "vw_RunPackoutReportV2", "vw_RunPackoutReport")

        Dim rprArgs As New Torvovia.Core.FilterArguments()
        ' The filter parameter is tied to tableName, so it must name the same view that is queried
        ' below.
        rprArgs.AddParameter(tableName, "PackrunId", DbType.Int32, packrunId, "=")

        If Registry.AppReg(mSysArgs).PalletisedProductOnlyForReporting Then
            ' When reporting is limited to palletised product, rows whose PalletId is -1 are
            ' excluded from the distribution.
            rprArgs.AddParameter(tableName, "PalletId", DbType.Int32, -1, "<>")
        End If

        If useFirstFcn Then
            dt = New vw_RunPackoutReportV2(mSysArgs, Nothing).ListAsDataTable(rprArgs, False)
        Else
            ' The two data objects expose different ListAsDataTable overloads. The V1 call takes
            ' an extra third argument.
            dt = New vw_RunPackoutReport(mSysArgs, Nothing).ListAsDataTable(rprArgs, False, 0)
        End If

        Return dt
    End Function

    ''' <summary>
    ''' Returns the tipped-product rows of vw_RunPackoutTipped for one run, using that view's typed
    ''' filter arguments with an equality test on PackrunId.
    ''' </summary>
    Public Function GetTippedProductData(packrunId As Integer) As DataTable
        Dim dt As New DataTable

        Dim args As New vw_RunPackoutTipped.FilterArguments()
        ' The indexer takes the comparison operator as its key, so this sets PackrunId =
        ' packrunId.
        args.PackrunId("=") = packrunId

        dt = New vw_RunPackoutTipped(mSysArgs, Nothing).ListAsDataTable(args)

        Return dt
    End Function


    ''' <summary>
    ''' Builds the combo-box list of runs with facility, batch, planting and, in single-grader mode,
    ''' grader code. The filterArgs is used without a null check.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim sqlCommand, groupBySql, whereSql As String
        Dim orderBySql As String

        Dim graderCodeField = String.Empty
        Dim graderCodeGroupBy = String.Empty

        ' With one grader per run, the grader code is shown and grouped. With multiple graders it
        ' is left out, so a run linked to several graders does not show one row per grader.
        If Not Registry.AppReg(mSysArgs).EnableMultipleGradersPerPackrun Then
            graderCodeField = ", Grader.GraderCode as Grader"
            graderCodeGroupBy = ", Grader.GraderCode"
        End If

        If filterArgs.OptionalStringArgument = "" Then
            groupBySql = ""
            orderBySql = ""

            sqlCommand = "SELECT  [dbo].[Packrun].PackrunId As [ID], [dbo].[Packrun].PackrunCode AS [Code]" & " FROM [dbo].[Packrun]"
            orderBySql = " ORDER BY [dbo].[Packrun].PackrunCode ASC"

            ' The right join to PackrunToGrader and inner join to Grader give one row per
            ' run-grader link. Runs with no grader link therefore do not appear. Grouping includes
            ' GraderId, but DISTINCT removes rows that look the same. For example, a run linked to
            ' graders 3 and 5 shows once in multi-grader mode and twice, with two Grader codes, in
            ' single-grader mode. Style 103 formats the start date as dd/mm/yyyy.
            sqlCommand = "SELECT DISTINCT Packrun.PackrunId AS ID, Packrun.PackrunCode AS [Run Code], CONVERT(VARCHAR(10), Packrun.StartDateTime, 103) AS [Start Date], Facility.FacilityDescription AS Facility, Batch.BatchCode AS Batch, Planting.PlantingCode AS Planting" & graderCodeField & " FROM Packrun INNER JOIN Facility ON Packrun.FacilityId = Facility.FacilityId INNER JOIN Planting ON Packrun.PlantingId = Planting.PlantingId INNER JOIN Batch ON Packrun.BatchId = Batch.BatchId RIGHT OUTER JOIN PackrunToGrader ON Packrun.PackrunId = PackrunToGrader.PackrunId INNER JOIN  Grader ON PackrunToGrader.GraderId = Grader.GraderId"
            orderBySql = " ORDER BY [dbo].[Packrun].PackrunId DESC"
            ' The short column names here rely on each name being unique across the joined tables.
            groupBySql = " GROUP BY dbo.Packrun.PackrunId, PackrunCode, StartDateTime, FacilityDescription, BatchCode, PlantingCode, dbo.PackrunToGrader.GraderId" & graderCodeGroupBy

        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If

        'Build up &apply specific & general filters
        whereSql = String.Empty
        Dim graderId As Integer = 0

        If filterArgs.FilterParameters.Any(Function(fp) fp.FieldName = "GraderId") Then
            Dim graderParam = filterArgs.FilterParameters.Where(Function(fp) fp.FieldName = "GraderId").First()
            ' Unlike FetchList, CInt is used here, so a non-numeric GraderId throws instead of
            ' becoming 0.
            graderId = CInt(graderParam.FieldValue)
            filterArgs.FilterParameters.Remove(graderParam)
        End If

        ' If the caller gave no FacilityId filter, FacilityUserHelper adds its own filter argument
        ' before the WHERE text is generated. A caller-supplied FacilityId is kept as it is.
        If Not filterArgs.FilterParameters.Any(Function(fp) fp.FieldName = "FacilityId") Then
            FacilityUserHelper.AddBusinessObjectFilterArgument(mSysArgs, filterArgs)
        End If

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' A grader id of 0 or below adds no grader condition, so every linked run is listed. The
        ' second condition keeps only the join row for that grader, so a run linked to graders 3
        ' and 5, filtered on 5, yields one row.
        If graderId > 0 Then
            whereSql &= $" AND (SELECT COUNT(*) FROM PackRunToGrader WHERE PackrunToGrader.GraderId = {graderId} AND PackrunToGrader.PackrunId = Packrun.PackrunId) > 0 AND dbo.PackrunToGrader.GraderId = {graderId}"
        End If

        ' The combo overload runs the assembled pieces with the filterArgs that has had GraderId
        ' removed and may have had a facility filter added.
        Return FetchListForComboControl(filterArgs, sqlCommand, whereSql, orderBySql, groupBySql)

    End Function

#End Region

End Class
