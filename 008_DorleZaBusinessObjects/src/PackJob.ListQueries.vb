Imports Z.BulkOperations
Imports System.Data.SqlClient

Partial Public Class PackJob
    Inherits Torvovia.Core.BaseBusinessClass


    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       DeleteRecordsBySecondaryLabelTypeId
    '   Description:        Delete records matching from Search Argument
    '   Arguments:          n/a
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function DeleteRecordsBySecondaryLabelTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' An equality on SecondaryLabelTypeId is added to the arguments from
        ' GetDeleteFilterArguments, so any conditions those arguments already hold still apply.
        ' Both flags pass straight through to DeleteRecordsByFilterArguments.
        Dim filterArgs As PackJob.FilterArguments = GetDeleteFilterArguments()
        filterArgs.SecondaryLabelTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       DeleteRecordsByPalletisationPalletId
    '   Description:        Delete records matching from Search Argument
    '   Arguments:          n/a
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function DeleteRecordsByPalletisationPalletId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' An equality on PalletisationPalletId is added to the arguments from
        ' GetDeleteFilterArguments, so any conditions those arguments already hold still apply.
        ' Both flags pass straight through unchanged.
        Dim filterArgs As PackJob.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletisationPalletId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ReActivateRecord
    '   Description:        Reactivate a deleted record 
    '   Arguments:          ID of record to reactivate
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Overrides Sub ReActivateRecord(value As Object)
        ' Both sides are the same literal, so this block runs on every call.
        If "DeletedDate" = "DeletedDate" Then
            ' A separate instance is loaded, so the fields of this object are not changed. It
            ' shares mSysArgs and mDbTransaction with this object, so the open and the save use
            ' the same transaction.
            Dim parentRecord As New PackJob(mSysArgs, mDbTransaction)
            Dim methodResult As Torvovia.Interfaces.IMethodResult = parentRecord.OpenRecord(value)
            ' A failed open throws before anything is written. The exception carries the error
            ' text returned by the open.
            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(methodResult.ErrorMessage)
            End If

            Dim originalDeletedDate As DateTime = parentRecord.DeletedDate.AddMinutes(-1)
            ' The children are matched on the value captured above, not on the empty date constant
            ' written here.
            parentRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

            ' The parent is saved before any child is touched, so a failed save throws and leaves
            ' every child record as it was.
            methodResult = parentRecord.SaveRecord()
            If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(methodResult.ErrorMessage)
            End If

            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ReActivateChildRecords
    '   Description:        Reactivate all child records
    '   Arguments:          ID of record to reactivate
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
        ' Each child type is listed by this job's ID and the same DeletedDate bound, then
        ' reactivated one record at a time through its own ReActivateRecord. The order is Pack,
        ' pallet indicators, grader drops, printing station areas, then TransPack. An exception in
        ' one type stops the types after it.
        Dim childRecord0 As New Pack(mSysArgs, mDbTransaction)
        Dim childList0 As List(Of Pack) = childRecord0.ListAsPacksByPackJobId(value, originalDeletedDate)
        For Each loopRecord As Pack In childList0
            loopRecord.ReActivateRecord(loopRecord.ID)
        Next

        Dim childRecord1 As New PackJobPalletIndicator(mSysArgs, mDbTransaction)
        Dim childList1 As List(Of PackJobPalletIndicator) = childRecord1.ListAsPackJobPalletIndicatorsByPackJobId(value, originalDeletedDate)
        For Each loopRecord As PackJobPalletIndicator In childList1
            loopRecord.ReActivateRecord(loopRecord.ID)
        Next

        Dim childRecord2 As New PackJobToGraderDrop(mSysArgs, mDbTransaction)
        Dim childList2 As List(Of PackJobToGraderDrop) = childRecord2.ListAsPackJobToGraderDropsByPackJobId(value, originalDeletedDate)
        For Each loopRecord As PackJobToGraderDrop In childList2
            loopRecord.ReActivateRecord(loopRecord.ID)
        Next

        Dim childRecord3 As New PackJobToPrintingStationArea(mSysArgs, mDbTransaction)
        Dim childList3 As List(Of PackJobToPrintingStationArea) = childRecord3.ListAsPackJobToPrintingStationAreasByPackJobId(value, originalDeletedDate)
        For Each loopRecord As PackJobToPrintingStationArea In childList3
            loopRecord.ReActivateRecord(loopRecord.ID)
        Next

        Dim childRecord4 As New TransPack(mSysArgs, mDbTransaction)
        ' Unlike the four lists above, this call gets no originalDeletedDate. The TransPack
        ' records chosen here are therefore not bounded by the parent's deletion time the way the
        ' other child types are.
        Dim childList4 As List(Of TransPack) = childRecord4.ListAsTransPacksByPackJobId(value)
        For Each loopRecord As TransPack In childList4
            loopRecord.ReActivateRecord(loopRecord.ID)
        Next

    End Sub

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       PackJobs
    '   Description:        Search for records matching search criteria
    '   Arguments:          n/a
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function PackJobs() As IQueryable(Of PackJob)
        ' A new filter is built with no conditions set here. Unlike the ByX helpers, no
        ' DeletedDate bound is added.
        Return PackJobs(New PackJob.FilterArguments())
    End Function


    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       PackJobs
    '   Description:        Search for records matching search criteria
    '   Arguments:          filterArgs    Filter arguments
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Private Function PackJobs(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PackJob)
        Dim listAll As New List(Of PackJob)

        Dim row As DataRow                  'Data row to Contain the record
        Dim datTable As DataTable           'Data table to hold result

        '---------------------------------------------------------------------------------
        '   Perform fetch:
        '---------------------------------------------------------------------------------
        Dim sqlSelect As String = "SELECT  PackJobID, PackrunID, ProductID, OrderLineID, PackedOnDate, BestBeforeDate, TargetCrates, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder, LabelTypeID, CustomLabelText, ShowBrand, ShowSize, ShowGrower, ShowGrade, ShowPackType, ShowColour, EarlyColoured, ExportShowWeightOnCountLabel, Reprint, DisplayUntilDate, GraderId, HarvestDate, ICANumber, PalletiseModeId, PalletId, PalletTypeId, RequiredPallets, ContinuousPacking, CustomerGroupId, Paused, PackjobColour, UnitsPerPallet, PalletIndicatorId, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId, PrintInnerLabels, InnerLabelQuantity, SecondaryLabelTypeId, PalletisationPalletId, ProposedInventoryGenerated, DistancePerBin, Weight, PromptForPackQuantity, PromptForPalletType FROM [dbo].[PackJob]"
        Dim sqlOrderBy As String = String.Empty

        ' The column list above is identical to the one in ListAsPackJobs. Both lists feed
        ' OpenRecordByDataRow, so a column added or removed must be changed in both places.
        Using objCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCmd)
        End Using

        For Each row In datTable.Rows
            ' Each row gets its own PackJob, which carries this object's mSysArgs and
            ' mDbTransaction.
            Dim record As PackJob = New PackJob(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            listAll.Add(record)
        Next

        ' The query has already run and every row is in memory. LINQ operators applied to the
        ' result run against this array, not against SQL Server.
        Return listAll.ToArray.AsQueryable()
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsDataTable
    '   Description:        Return data as a data table
    '   Arguments:          None
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function ListAsDataTable() As DataTable

        ' The empty filter goes through the same client-type switch as the overload below, so RDS
        ' and SLE clients still use DalvaVanProvider.
        Return ListAsDataTable(New PackJob.FilterArguments)

    End Function

    ''' <summary>
    ''' A Nothing filterArgs is not replaced here, unlike in FetchList. For clients other than RDS
    ''' and SLE, a Nothing argument fails when OptionalStringArgument is read.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim datTable As DataTable

        ' RDS and SLE clients hand the whole request, filter included, to DalvaVanProvider. The SQL
        ' built below is used only for the other client types.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RDS, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SLE
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim selectSql As String
                Dim groupBySql As String
                Dim joinSql As String
                ' VB string comparison treats Nothing as "", so an unset OptionalStringArgument
                ' takes the default branch. Any other value throws NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        groupBySql = LIST_SQL_ORDER_BY
                        joinSql = ""

                    Case Else
                        'Include table names in where sql statement to resolve ambiguous column names by default
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

                End Select

                Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using objCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, groupBySql, joinSql)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCmd)
                End Using

        End Select

        Return datTable

    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       FetchListForComboControl
    '   Description:        Return data as a data table to populate a ComboBox
    '   Arguments:          None
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function FetchListForComboControl() As DataTable
        ' The empty filter picks up the Id > -1 condition that the overload below adds.
        Return FetchListForComboControl(New PackJob.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim cboQuery As String
        Dim cboOrderBy As String = ""
        Dim cboGroupBy As String = ""
        Dim cboJoin As String = ""

        ' The same Nothing-as-"" rule applies here. A Nothing filterArgs itself fails on this
        ' read, before the DirectCast below.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                cboGroupBy = ""
                cboOrderBy = ""
                cboQuery = "SELECT  [dbo].[PackJob].PackJobID As [ID], [dbo].[Packrun].Comments AS [Packrun] FROM [dbo].[PackJob]  LEFT OUTER JOIN [dbo].[Packrun] ON [dbo].[PackJob].PackrunID = [dbo].[Packrun].PackrunId"
                ' This ORDER BY refers to dbo.Packrun.Comments. The query built below does not
                ' select that column, but it does join dbo.Packrun, which is what lets the sort
                ' resolve. Removing the Packrun join from that query would break the sort.
                cboOrderBy = " ORDER BY dbo.Packrun.Comments ASC"
                ' The INNER JOINs leave out any pack job whose packrun has no matching planting,
                ' batch or facility row, or whose product row is missing. The combo can therefore
                ' list fewer jobs than the table holds.
                cboQuery = "SELECT dbo.PackJob.PackJobID AS ID, dbo.Packrun.PackrunCode AS Packrun, dbo.Product.ProductCode AS Product, dbo.Planting.PlantingCode AS Planting, dbo.Batch.BatchCode AS Batch, dbo.Facility.FacilityCode AS Facility FROM dbo.PackJob INNER JOIN dbo.Packrun ON dbo.PackJob.PackrunID = dbo.Packrun.PackrunId INNER JOIN dbo.Planting ON dbo.Packrun.PlantingId = dbo.Planting.PlantingId INNER JOIN dbo.Product ON dbo.PackJob.ProductID = dbo.Product.ProductId INNER JOIN dbo.Batch ON dbo.Packrun.BatchId = dbo.Batch.BatchId INNER JOIN dbo.Facility ON dbo.Packrun.FacilityId = dbo.Facility.FacilityId"

                'Set default filter arguments:
                DirectCast(filterArgs, PackJob.FilterArguments).Id(">") = -1

            Case Else
                'Include table names in where sql statement to resolve ambiguous column names by default
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The where clause includes the Id > -1 condition set above. That condition is written
        ' into the caller's filterArgs object and stays there after return. The DirectCast above
        ' throws InvalidCastException when filterArgs is not a PackJob.FilterArguments.
        Dim cboWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, cboQuery, cboWhere, cboOrderBy, cboGroupBy)

    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       FetchListTestUnique
    '   Description:        Test if the data will generate a duplicate unique index if saved
    '   Arguments:          Data table containing data to save
    '   Results:            True if the record is unique
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueConstraintFieldNameArray As String() = {}
        ' The uniqueness test covers only the field names that GetMappedFieldNames returns when
        ' given an empty list.
        uniqueConstraintFieldNameArray = GetMappedFieldNames(uniqueConstraintFieldNameArray)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueConstraintFieldNameArray)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       FetchList
    '   Description:        Return data as a generic list 
    '   Arguments:          None
    '   Results:            DataTable   Generic list containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)

    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       FetchList
    '   Description:        Return data as a generic list, ordered as specified 
    '   Arguments:          None
    '   Results:            DataTable   Generic list containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter becomes an empty FilterArguments, so callers may pass Nothing here but
        ' not to ListAsDataTable.
        If filterArgs Is Nothing Then
            filterArgs = New PackJob.FilterArguments
        End If

        Dim selectSql As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Every join is an INNER JOIN, so a pack job appears only when all fourteen joined
                ' rows exist. A missing market, pallet, secondary label type or any other
                ' referenced row drops the job from the list. LabelType and Pallet are each joined
                ' twice. The aliases LabelType_1 and Pallet_1 keep the SecondaryLabelTypeId and
                ' PalletisationPalletId joins apart from the LabelTypeID and PalletId joins.
                selectSql = "SELECT [dbo].[PackJob].PackJobID AS [ID], dbo.Packrun.PackrunId, dbo.Packrun.Comments AS [Packrun], dbo.Product.ProductId, dbo.Product.ProductDescription AS [Product], dbo.OrderLine.OrderLineID, dbo.OrderLine.LineNumber AS [Order Line], [dbo].[PackJob].PackedOnDate AS [Packed On Date], [dbo].[PackJob].BestBeforeDate AS [Best Before Date], [dbo].[PackJob].TargetCrates AS [Target Crates], [dbo].[PackJob].DeletedDate AS [Deleted Date], [dbo].[PackJob].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PackJob].SortOrder AS [Sort Order], dbo.LabelType.LabelTypeID, dbo.LabelType.LabelTypeDescription AS [Label Type], [dbo].[PackJob].CustomLabelText AS [Custom Label Text], [dbo].[PackJob].ShowBrand AS [Show Brand], [dbo].[PackJob].ShowSize AS [Show Size], [dbo].[PackJob].ShowGrower AS [Show Grower], [dbo].[PackJob].ShowGrade AS [Show Grade], [dbo].[PackJob].ShowPackType AS [Show Pack Type], [dbo].[PackJob].ShowColour AS [Show Colour], [dbo].[PackJob].EarlyColoured AS [Early Coloured], [dbo].[PackJob].ExportShowWeightOnCountLabel AS [Export Show Weight On Count Label], [dbo].[PackJob].Reprint AS [Reprint], [dbo].[PackJob].DisplayUntilDate AS [Display Until Date], dbo.Grader.GraderId, dbo.Grader.GraderDescription AS [Grader], [dbo].[PackJob].HarvestDate AS [Harvest Date], [dbo].[PackJob].ICANumber AS [ICANumber], dbo.PalletiseMode.PalletiseModeId, dbo.PalletiseMode.PalletiseModeDescription AS [Palletise Mode], dbo.Pallet.PalletId, dbo.Pallet.PalletNumber AS [Pallet], dbo.PalletType.PalletTypeID, dbo.PalletType.PalletTypeDescription AS [Pallet Type], [dbo].[PackJob].RequiredPallets AS [Required Pallets], [dbo].[PackJob].ContinuousPacking AS [Continuous Packing], dbo.CustomerGroup.CustomerGroupID, dbo.CustomerGroup.CustomerGroupDescription AS [Customer Group], [dbo].[PackJob].Paused AS [Paused], [dbo].[PackJob].PackjobColour AS [Packjob Colour], [dbo].[PackJob].UnitsPerPallet AS [Units Per Pallet], dbo.PalletIndicator.PalletIndicatorId, dbo.PalletIndicator.PalletIndicatorDescription AS [Pallet Indicator], [dbo].[PackJob].PrintPalletCards AS [Print Pallet Cards], [dbo].[PackJob].PrintPackLabels AS [Print Pack Labels], dbo.PalletCardFormat.PalletCardFormatId, dbo.PalletCardFormat.PalletCardFormatDescription AS [Pallet Card Format], dbo.Market.MarketId, dbo.Market.MarketDescription AS [Market], [dbo].[PackJob].PrintInnerLabels AS [Print Inner Labels], [dbo].[PackJob].InnerLabelQuantity AS [Inner Label Quantity], LabelType_1.LabelTypeID AS SecondaryLabelTypeId, LabelType_1.LabelTypeDescription AS [Secondary Label Type], Pallet_1.PalletId AS PalletisationPalletId, Pallet_1.PalletNumber AS [Palletisation Pallet], [dbo].[PackJob].ProposedInventoryGenerated AS [Proposed Inventory Generated], [dbo].[PackJob].DistancePerBin AS [Distance Per Bin], [dbo].[PackJob].Weight AS [Weight], [dbo].[PackJob].PromptForPackQuantity AS [Prompt For Pack Quantity], [dbo].[PackJob].PromptForPalletType AS [Prompt For Pallet Type] FROM [dbo].[PackJob]  INNER JOIN dbo.Packrun ON [dbo].[PackJob].[PackrunID] = dbo.Packrun.[PackrunId] INNER JOIN dbo.Product ON [dbo].[PackJob].[ProductID] = dbo.Product.[ProductId] INNER JOIN dbo.OrderLine ON [dbo].[PackJob].[OrderLineID] = dbo.OrderLine.[OrderLineID] INNER JOIN dbo.LabelType ON [dbo].[PackJob].[LabelTypeID] = dbo.LabelType.[LabelTypeID] INNER JOIN dbo.Grader ON [dbo].[PackJob].[GraderId] = dbo.Grader.[GraderId] INNER JOIN dbo.PalletiseMode ON [dbo].[PackJob].[PalletiseModeId] = dbo.PalletiseMode.[PalletiseModeId] INNER JOIN dbo.Pallet ON [dbo].[PackJob].[PalletId] = dbo.Pallet.[PalletId] INNER JOIN dbo.PalletType ON [dbo].[PackJob].[PalletTypeId] = dbo.PalletType.[PalletTypeID] INNER JOIN dbo.CustomerGroup ON [dbo].[PackJob].[CustomerGroupId] = dbo.CustomerGroup.[CustomerGroupID] INNER JOIN dbo.PalletIndicator ON [dbo].[PackJob].[PalletIndicatorId] = dbo.PalletIndicator.[PalletIndicatorId] INNER JOIN dbo.PalletCardFormat ON [dbo].[PackJob].[PalletCardFormatId] = dbo.PalletCardFormat.[PalletCardFormatId] INNER JOIN dbo.Market ON [dbo].[PackJob].[MarketId] = dbo.Market.[MarketId] INNER JOIN dbo.LabelType AS LabelType_1 ON [dbo].[PackJob].[SecondaryLabelTypeId] = LabelType_1.[LabelTypeID] INNER JOIN dbo.Pallet AS Pallet_1 ON [dbo].[PackJob].[PalletisationPalletId] = Pallet_1.[PalletId]"
                groupBySql = ""
            Case Else
                'Include table names in where sql statement to resolve ambiguous column names by default
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       FetchDataSet
    '   Description:        Return data as a Data Set
    '   Arguments:          fetchName   Name of fetch
    '                       filterArgs  Filter arguments
    '   Results:            DataSet     Data set containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Dim datSet As DataSet

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RDS, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SLE
                datSet = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Dim operationName As String = fetchName
                Select Case operationName
                    Case Else
                        ' For clients other than RDS and SLE, no fetch name is supported. Every
                        ' call throws, and the message names the fetch and this type.
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

                End Select

        End Select

        Return datSet

    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       PerformGenericOperation
    '   Description:        Perform a server-language specific defined method of the particular Data Object
    '   Arguments:          methodName      Named command to execute 
    '                       szData          Data to Save
    '                       errmsg          Error message returned by fetch
    '   Results:            Boolean         Success / Failure
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Dim returnValue As Boolean

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RDS, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SLE

                returnValue = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                Dim operationName As String = methodName
                ' For clients other than RDS and SLE, every method name fails. errmsg is set and
                ' False is returned, with no exception thrown.
                Select Case operationName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        returnValue = False

                End Select

        End Select

        '       Return success/failure
        Return returnValue

    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       PerformGenericOperation
    '   Description:        Perform a server-language specific named fetch of the particular Data Object
    '   Arguments:          fetchName   Name of fetchDataSet to Execute
    '                       dsData      DataSet containing fetch parameters
    '                       errMsg      Error Message returned by fetch
    '   Results:            Boolean     True if Success/False if Error 
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Dim returnValue As Boolean

        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RDS, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.SLE
                returnValue = mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Dim operationName As String = fetchName
                ' For clients other than RDS and SLE, every fetch name fails the same way. errMsg
                ' is set and False is returned, with no exception thrown.
                Select Case operationName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        returnValue = False

                End Select

        End Select

        '       Return success/failure
        Return returnValue

    End Function


    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsPackJobs
    '   Description:        Return data as a list 
    '   Arguments:          None
    '   Results:            List(Of PackJob)   List containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsPackJobs() As List(Of PackJob)
        ' Nothing is passed rather than a new FilterArguments, as PackJobs() does instead.
        ' CreateCommand decides how a Nothing filter is handled.
        Return ListAsPackJobs(Nothing)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsPackJobs
    '   Description:        Return data as a list 
    '   Arguments:          filterArgs  Filter arguments
    '   Results:            List(Of PackJob)   List containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Private Function ListAsPackJobs(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PackJob)
        Dim listAll As New List(Of PackJob)

        Dim row As DataRow                  'Data row to Contain the record
        Dim datTable As DataTable           'Data table to hold result

        '---------------------------------------------------------------------------------
        '   Perform fetch:
        '---------------------------------------------------------------------------------
        Dim sqlSelect As String = "SELECT  PackJobID, PackrunID, ProductID, OrderLineID, PackedOnDate, BestBeforeDate, TargetCrates, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder, LabelTypeID, CustomLabelText, ShowBrand, ShowSize, ShowGrower, ShowGrade, ShowPackType, ShowColour, EarlyColoured, ExportShowWeightOnCountLabel, Reprint, DisplayUntilDate, GraderId, HarvestDate, ICANumber, PalletiseModeId, PalletId, PalletTypeId, RequiredPallets, ContinuousPacking, CustomerGroupId, Paused, PackjobColour, UnitsPerPallet, PalletIndicatorId, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId, PrintInnerLabels, InnerLabelQuantity, SecondaryLabelTypeId, PalletisationPalletId, ProposedInventoryGenerated, DistancePerBin, Weight, PromptForPackQuantity, PromptForPalletType FROM [dbo].[PackJob]"
        Dim sqlOrderBy As String = String.Empty

        ' The column list above must stay identical to the one in PackJobs, because both feed
        ' OpenRecordByDataRow.
        Using objCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, objCmd)
        End Using

        For Each row In datTable.Rows
            Dim record As PackJob = New PackJob(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            listAll.Add(record)
        Next

        ' The List itself is returned, so callers can add or remove items. PackJobs instead
        ' returns a queryable over an array.
        Return listAll

    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsPackJobsWithProperties
    '   Description:        Return data as a generic list of type PackJob populated into specific Properties of PackJob
    '   Arguments:          filterArgs      Class containing filter criteria 
    '                       propertyList    IF any of List(of String) containing properties/column names to fetch
    '   Results:            List(Of PackJob)   List containing results
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsPackJobsWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PackJob)
        Dim listAll As New List(Of PackJob)

        Dim row As DataRow 'Data row to Contain the record
        ' The table holds only the columns chosen by propertyList. Each row is handed to
        ' OpenRecordByDataRow exactly as fetched.
        Dim datTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList) 'Data table to hold result

        '---------------------------------------------------------------------------------
        '   Populate PackJob objects
        '---------------------------------------------------------------------------------
        For Each row In datTable.Rows
            Dim record As PackJob = New PackJob(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            listAll.Add(record)
        Next

        Return listAll
    End Function

#Region "PackrunId"
    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       PackJobsByPackrunId
    '   Description:        Search for records matching search criteria
    '   Arguments:          value   PackrunId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function PackJobsByPackrunId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        ' A job matches only when its DeletedDate is on or after deletedDate and its PackrunId
        ' equals value.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return PackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsDataTableByPackrunId
    '   Description:        Return data as a data table
    '   Arguments:          value   PackrunId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsDataTableByPackrunId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        ' For RDS and SLE clients, these conditions reach DalvaVanProvider unchanged. Other clients
        ' get the local list SQL with these conditions as its where clause.
        Return ListAsDataTable(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsPackJobsByPackrunId
    '   Description:        Return data as a list
    '   Arguments:          value   PackrunId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            The generic list containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsPackJobsByPackrunId(value As Integer, deletedDate As DateTime) As List(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        Return ListAsPackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       FetchListForComboControlByPackrunId
    '   Description:        Return data as a data table to populate a ComboBox
    '   Arguments:          value   PackrunId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function FetchListForComboControlByPackrunId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId("=") = value
        ' The combo overload adds Id > -1 to the two conditions set here and writes it into this
        ' same filter object.
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "ProductId"
    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       PackJobsByProductId
    '   Description:        Search for records matching search criteria
    '   Arguments:          value   ProductId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function PackJobsByProductId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return PackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsDataTableByProductId
    '   Description:        Return data as a data table
    '   Arguments:          value   ProductId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsDataTableByProductId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsPackJobsByProductId
    '   Description:        Return data as a list
    '   Arguments:          value   ProductId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            The generic list containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsPackJobsByProductId(value As Integer, deletedDate As DateTime) As List(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsPackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       FetchListForComboControlByProductId
    '   Description:        Return data as a data table to populate a ComboBox
    '   Arguments:          value   ProductId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        ' The combo overload adds Id > -1 to the two conditions set here and writes it into this
        ' same filter object.
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "OrderLineId"
    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       PackJobsByOrderLineId
    '   Description:        Search for records matching search criteria
    '   Arguments:          value   OrderLineId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function PackJobsByOrderLineId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return PackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsDataTableByOrderLineId
    '   Description:        Return data as a data table
    '   Arguments:          value   OrderLineId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsDataTableByOrderLineId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsPackJobsByOrderLineId
    '   Description:        Return data as a list
    '   Arguments:          value   OrderLineId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            The generic list containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsPackJobsByOrderLineId(value As Integer, deletedDate As DateTime) As List(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        Return ListAsPackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       FetchListForComboControlByOrderLineId
    '   Description:        Return data as a data table to populate a ComboBox
    '   Arguments:          value   OrderLineId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function FetchListForComboControlByOrderLineId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.OrderLineId("=") = value
        ' The combo overload adds Id > -1 to the two conditions set here and writes it into this
        ' same filter object.
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "DeletedDate"
    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       PackJobsByDeletedDate
    '   Description:        Search for records matching search criteria
    '   Arguments:          value   DeletedDate to search for
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function PackJobsByDeletedDate(value As System.DateTime) As IQueryable(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        ' Despite the name, this matches every DeletedDate on or after value, not only an exact
        ' match.
        filterArgs.DeletedDate(">=") = value
        Return PackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsDataTableByDeletedDate
    '   Description:        Return data as a data table
    '   Arguments:          value   DeletedDate to search for
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsDataTableByDeletedDate(value As System.DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsPackJobsByDeletedDate
    '   Description:        Return data as a list
    '   Arguments:          value   DeletedDate to search for
    '   Results:            The generic list containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsPackJobsByDeletedDate(value As System.DateTime) As List(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       FetchListForComboControlByDeletedDate
    '   Description:        Return data as a data table to populate a ComboBox
    '   Arguments:          value   DeletedDate to search for
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function FetchListForComboControlByDeletedDate(value As System.DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' The combo overload adds Id > -1 to the DeletedDate condition set here.
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "LabelTypeId"
    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       PackJobsByLabelTypeId
    '   Description:        Search for records matching search criteria
    '   Arguments:          value   LabelTypeId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function PackJobsByLabelTypeId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabelTypeId("=") = value
        Return PackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsDataTableByLabelTypeId
    '   Description:        Return data as a data table
    '   Arguments:          value   LabelTypeId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsDataTableByLabelTypeId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabelTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsPackJobsByLabelTypeId
    '   Description:        Return data as a list
    '   Arguments:          value   LabelTypeId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            The generic list containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsPackJobsByLabelTypeId(value As Integer, deletedDate As DateTime) As List(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabelTypeId("=") = value
        Return ListAsPackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       FetchListForComboControlByLabelTypeId
    '   Description:        Return data as a data table to populate a ComboBox
    '   Arguments:          value   LabelTypeId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function FetchListForComboControlByLabelTypeId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LabelTypeId("=") = value
        ' The combo overload adds Id > -1 to the two conditions set here and writes it into this
        ' same filter object.
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "GraderId"
    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       PackJobsByGraderId
    '   Description:        Search for records matching search criteria
    '   Arguments:          value   GraderId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function PackJobsByGraderId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GraderId("=") = value
        Return PackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsDataTableByGraderId
    '   Description:        Return data as a data table
    '   Arguments:          value   GraderId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsDataTableByGraderId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GraderId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       ListAsPackJobsByGraderId
    '   Description:        Return data as a list
    '   Arguments:          value   GraderId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            The generic list containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function ListAsPackJobsByGraderId(value As Integer, deletedDate As DateTime) As List(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GraderId("=") = value
        Return ListAsPackJobs(filterArgs)
    End Function

    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       FetchListForComboControlByGraderId
    '   Description:        Return data as a data table to populate a ComboBox
    '   Arguments:          value   GraderId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            DataTable   Data table containing result
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function FetchListForComboControlByGraderId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GraderId("=") = value
        ' The combo overload adds Id > -1 to the two conditions set here and writes it into this
        ' same filter object.
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region
#Region "PalletiseModeId"
    '-----------------------------------------------------------------------------------------------------------------------------------
    '   Routine Name:       PackJobsByPalletiseModeId
    '   Description:        Search for records matching search criteria
    '   Arguments:          value   PalletiseModeId to search for
    '                       deletedDate Specify deleted date to capture
    '   Results:            n/a
    '-----------------------------------------------------------------------------------------------------------------------------------
    Public Function PackJobsByPalletiseModeId(value As Integer, deletedDate As DateTime) As IQueryable(Of PackJob)
        Dim filterArgs As New PackJob.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletiseModeId("=") = value
        ' The DeletedDate bound and the equality are both set on a new filter. The rows are read
        ' into memory by PackJobs before the queryable is returned.
        Return PackJobs(filterArgs)
    End Function

#End Region

End Class
