' Builds the SQL and filters for fetching Pack records in bulk, and sends dataset fetches and
' generic operations to the DalvaVanProvider held in mSysArgs. FetchList picks a SELECT text from
' the filter's OptionalStringArgument and passes it, with a WHERE clause built from the same
' filter, to the five-argument FetchList overload. ListAsPacksWithProperties turns fetched rows
' into Pack objects that share this object's mSysArgs and mDbTransaction. The per-key shortcuts
' each build a new FilterArguments with a DeletedDate lower bound and, in most regions, one
' equality on a key column. They hand that filter to Packs, ListAsDataTable, ListAsPacks or
' FetchListForComboControl, so what a shortcut returns depends on which of these it calls.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects

Partial Public Class Pack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

#Region "Overridden Fetch functions"

    ''' <summary>
    ''' Returns whatever the five-argument FetchList overload returns for the default pack list.
    ''' filterArgs decides two things: OptionalStringArgument picks the SELECT text, and the
    ''' conditions it holds become the WHERE text, so one object drives both the shape and the
    ''' filtering of the result.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' Swapping Nothing for a new FilterArguments lets the Select Case and the WHERE helper
        ' below read a real object, so callers may pass Nothing without a null dereference here.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim SelectSQL As String
        Dim FromSQL As String
        Dim WhereSql As String

        ' The empty string selects the only supported view. Every other value throws before any
        ' SQL is run, so a new view needs its own Case with its own SELECT text.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SelectSQL = "SELECT [dbo].[Pack].PackID AS [ID], " _
                          & "[dbo].[Pack].PackNumber AS [Number], " _
                          & "[dbo].[Pack].PackedOnDate AS [Packed On Date], " _
                          & "[dbo].[Pack].BestBeforeDate AS [Best Before Date], " _
                          & "dbo.PackStatus.PackStatusID, dbo.PackStatus.PackStatusDescription AS [Status], " _
                          & "dbo.Product.ProductId, dbo.Product.ProductDescription AS [Product], " _
                          & "dbo.PackJob.PackJobID, dbo.PackJob.CustomLabelText AS [Job], " _
                          & "dbo.Planting.PlantingId, dbo.Planting.Comments AS [Planting], " _
                          & "dbo.Pallet.PalletId, dbo.Pallet.PalletNumber AS [Pallet], " _
                          & "[dbo].[Pack].PackedOrderLineID AS [ed Order Line], " _
                          & "[dbo].[Pack].DeletedDate AS [Deleted Date], " _
                          & "[dbo].[Pack].ConcurTimeStamp AS [Concur Time Stamp], " _
                          & "dbo.ReasonForLoss.ReasonForLossID, dbo.ReasonForLoss.ReasonForLossDescription AS [Reason For Loss], " _
                          & "[dbo].[Pack].WriteOffValue AS [Write Off Value], " _
                          & "[dbo].[Pack].Reprint AS [Reprint], " _
                          & "[dbo].[Pack].Contract AS [Contract], " _
                          & "dbo.Facility.FacilityId, dbo.Facility.FacilityDescription AS [Facility], " _
                          & "[dbo].[Pack].Weight AS [Weight], " _
                          & "dbo.Batch.BatchId, dbo.Batch.BatchCode AS [Batch], " _
                          & "dbo.ReworkRun.ReworkRunId, dbo.ReworkRun.ReworkRunCode AS [Rework Run], " _
                          & "dbo.PackrunQcLot.PackrunQCLotId, dbo.PackrunQcLot.PackrunId AS [run Qc Lot], " _
                          & "[dbo].[Pack].DisplayUntilDate AS [Display Until Date], " _
                          & "[dbo].[Pack].ExternalPackNumber AS [External Number], " _
                          & "dbo.Picker.PickerId, dbo.Picker.FirstName AS [Picker], " _
                          & "[dbo].[Pack].PayrollExported AS [Payroll Exported], " _
                          & "dbo.FieldPackQuality.FieldPackQualityId, dbo.FieldPackQuality.FieldPackQualityDescription AS [Field Quality], " _
                          & "dbo.PickRate.PickRateId, dbo.PickRate.PickRateDescription AS [Pick Rate], " _
                          & "[dbo].[Pack].HarvestDate AS [Harvest Date], " _
                          & "[dbo].[Pack].TempPalletId AS [Temp Pallet], " _
                          & "[dbo].[Pack].SequenceNumber AS [Sequence Number], " _
                          & "dbo.PrintingStationArea.PrintingStationAreaId, dbo.PrintingStationArea.PrintingStationAreaName AS [Printing Station Area], " _
                          & "dbo.PaymentPool.PaymentPoolId, dbo.PaymentPool.PaymentPoolDescription AS [Payment Pool], " _
                          & "[dbo].[Pack].PoolManuallyAssigned AS [Pool Manually Assigned], " _
                          & "[dbo].[Pack].FairTrade AS [Fair Trade], " _
                          & "dbo.PaymentAccount.PaymentAccountId, dbo.PaymentAccount.PaymentAccountDescription AS [Payment Account]" _
                          & " FROM [dbo].[Pack] " _
                          & " INNER JOIN dbo.PackStatus ON [dbo].[Pack].[PackStatusID] = dbo.PackStatus.[PackStatusID]" _
                          & " INNER JOIN dbo.Product ON [dbo].[Pack].[ProductID] = dbo.Product.[ProductId]" _
                          & " INNER JOIN dbo.PackJob ON [dbo].[Pack].[PackJobID] = dbo.PackJob.[PackJobID]" _
                          & " INNER JOIN dbo.Planting ON [dbo].[Pack].[PlantingID] = dbo.Planting.[PlantingId]" _
                          & " INNER JOIN dbo.Pallet ON [dbo].[Pack].[PalletID] = dbo.Pallet.[PalletId]" _
                          & " INNER JOIN dbo.ReasonForLoss ON [dbo].[Pack].[ReasonForLossID] = dbo.ReasonForLoss.[ReasonForLossID]" _
                          & " INNER JOIN dbo.Facility ON [dbo].[Pack].[FacilityId] = dbo.Facility.[FacilityId]" _
                          & " INNER JOIN dbo.Batch ON [dbo].[Pack].[BatchId] = dbo.Batch.[BatchId]" _
                          & " INNER JOIN dbo.ReworkRun ON [dbo].[Pack].[ReworkRunId] = dbo.ReworkRun.[ReworkRunId]" _
                          & " INNER JOIN dbo.PackrunQcLot ON [dbo].[Pack].[PackrunQcLotId] = dbo.PackrunQcLot.[PackrunQCLotId]" _
                          & " INNER JOIN dbo.Picker ON [dbo].[Pack].[PickerId] = dbo.Picker.[PickerId]" _
                          & " INNER JOIN dbo.FieldPackQuality ON [dbo].[Pack].[FieldPackQualityId] = dbo.FieldPackQuality.[FieldPackQualityId]" _
                          & " INNER JOIN dbo.PickRate ON [dbo].[Pack].[PickRateId] = dbo.PickRate.[PickRateId]" _
                          & " INNER JOIN dbo.PrintingStationArea ON [dbo].[Pack].[PrintingStationAreaId] = dbo.PrintingStationArea.[PrintingStationAreaId]" _
                          & " INNER JOIN dbo.PaymentPool ON [dbo].[Pack].[PaymentPoolId] = dbo.PaymentPool.[PaymentPoolId]" _
                          & " INNER JOIN dbo.PaymentAccount ON [dbo].[Pack].[PaymentAccountId] = dbo.PaymentAccount.[PaymentAccountId]"
                ' The FROM clause and all the joins are part of the SelectSQL text, so an empty
                ' string is passed as the separate FROM part.
                FromSQL = ""
                ' This query returns the Pack columns plus an ID and description pair for each
                ' lookup table, with PackNumber appearing twice, as [Number] and [Pack Number].
                ' All nine joins are INNER JOINs, so a pack is missing from the list if its
                ' PackStatusID, ProductID, PackJobID, PlantingID, PalletID, PackedOrderLineID,
                ' ReasonForLossID, FacilityId or BatchId is NULL or has no matching row. Changing
                ' a join type changes which packs appear.
                SelectSQL = "SELECT [dbo].[Pack].PackID AS [ID], " _
                          & "[dbo].[Pack].PackNumber AS [Number], " _
                          & "[dbo].[Pack].PackNumber AS [Pack Number], " _
                          & "[dbo].[Pack].PackedOnDate AS [Packed On Date], " _
                          & "[dbo].[Pack].BestBeforeDate AS [Best Before Date], " _
                          & "[dbo].[Pack].DisplayUntilDate AS [Display Until Date], " _
                          & "[dbo].[PackStatus].PackStatusID, " _
                          & "[dbo].[PackStatus].PackStatusDescription AS [Status], " _
                          & "[dbo].[Product].ProductId, " _
                          & "[dbo].[Product].ProductDescription AS [Product], " _
                          & "[dbo].[PackJob].PackJobID, " _
                          & "[dbo].[PackJob].CustomLabelText AS [Job], " _
                          & "[dbo].[Planting].PlantingId, " _
                          & "[dbo].[Planting].Comments AS [Planting], " _
                          & "[dbo].[Pallet].PalletID, " _
                          & "[dbo].[Pallet].PalletNumber AS [Pallet], " _
                          & "[dbo].[OrderLine].OrderLineID, " _
                          & "[dbo].[OrderLine].LineNumber AS [Packed Order Line], " _
                          & "[dbo].[Pack].DeletedDate AS [Deleted Date], " _
                          & "[dbo].[Pack].ConcurTimeStamp AS [Concur Time Stamp], " _
                          & "[dbo].[ReasonForLoss].ReasonForLossID, " _
                          & "[dbo].[ReasonForLoss].ReasonForLossDescription AS [Reason For Loss], " _
                          & "[dbo].[Pack].WriteOffValue AS [Write Off Value], " _
                          & "[dbo].[Facility].FacilityId, " _
                          & "[dbo].[Facility].FacilityDescription AS [Facility], " _
                          & "[dbo].[Pack].Reprint AS [Reprint], " _
                          & "[dbo].[Pack].Weight AS [Weight], " _
                          & "[dbo].[Pack].Contract AS [Contract], " _
                          & "[dbo].[Batch].BatchId, " _
                          & "[dbo].[Batch].BatchCode AS [Batch]" _
                          & " FROM [dbo].[Pack] " _
                          & " INNER JOIN dbo.[PackStatus] ON [dbo].[Pack].[PackStatusID] = dbo.[PackStatus].[PackStatusID]" _
                          & " INNER JOIN dbo.[Product] ON [dbo].[Pack].[ProductID] = dbo.[Product].[ProductId]" _
                          & " INNER JOIN dbo.[PackJob] ON [dbo].[Pack].[PackJobID] = dbo.[PackJob].[PackJobID]" _
                          & " INNER JOIN dbo.[Planting] ON [dbo].[Pack].[PlantingID] = dbo.[Planting].[PlantingId]" _
                          & " INNER JOIN dbo.[Pallet] ON [dbo].[Pack].[PalletID] = dbo.[Pallet].[PalletID]" _
                          & " INNER JOIN dbo.[OrderLine] ON [dbo].[Pack].[PackedOrderLineID] = dbo.[OrderLine].[OrderLineID]" _
                          & " INNER JOIN dbo.[ReasonForLoss] ON [dbo].[Pack].[ReasonForLossID] = dbo.[ReasonForLoss].[ReasonForLossID]" _
                          & " INNER JOIN dbo.[Facility] ON [dbo].[Pack].[FacilityId] = dbo.[Facility].[FacilityId]" _
                          & " INNER JOIN dbo.[Batch] ON [dbo].[Pack].[BatchId] = dbo.[Batch].[BatchId]"
            Case Else
                ' Throwing instead of falling back to the default columns makes an unknown
                ' OptionalStringArgument fail at once. Otherwise the caller would get a list whose
                ' columns it does not expect.
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text comes from the shared Torvovia.Core.Data helper and depends only on
        ' filterArgs, not on which SELECT was chosen. Any column it names has to exist in the
        ' tables joined by that SELECT, or the statement fails when it runs.
        WhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' filterArgs, the chosen SELECT text, the derived WHERE text, the caller's orderBySql and
        ' the empty FROM part all go unchanged to the overload that assembles and runs the
        ' statement.
        Return FetchList(filterArgs, SelectSQL, WhereSql, orderBySql, FromSQL)
    End Function

    ''' <summary>
    ''' Dataset fetches are handled only for Winforms and WebMvc clients, which pass them to the
    ''' configured DalvaVanProvider. Any other client type throws NotImplementedException, with the
    ''' fetch name and type in the message.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WebMvc
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' For Winforms and WebMvc clients, the provider receives this object, the method name and the
    ''' string payload, and its Boolean result and errmsg go back to the caller. FetchDataSet throws
    ''' for other client types, but this method reports failure through errmsg and a False result,
    ''' so callers must check the return value.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WebMvc
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Example: with methodName "Recalc" on a Pack instance, errmsg becomes "MethodName
                ' = Recalc is not supported for Pack". Me.GetType.Name gives the runtime type, so
                ' a derived class would show its own name.
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' This overload uses the same client-type routing as the string version, but the payload is a
    ''' DataSet. The value passed in the first argument position is named fetchName here.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Winforms, ISystemArguments.ClientTypeIndex.WebMvc
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' The error text labels the first argument "FetchName", unlike the "MethodName"
                ' label of the string overload. Callers that parse errmsg can tell the two
                ' overloads apart by this label.
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#End Region

#Region "List As Object"

    ''' <summary>
    ''' Passes Nothing to the one-argument ListAsPacks, the same overload that the ListAsPacksBy
    ''' shortcuts below call with a filter they have built.
    ''' </summary>
    Public Function ListAsPacks() As List(Of Pack)
        Return ListAsPacks(Nothing)
    End Function

    ''' <summary>
    ''' Returns one Pack object per row that the base fetch returns for filterArgs and propertyList.
    ''' The list keeps the row order of the DataTable, and an empty table gives an empty list rather
    ''' than Nothing.
    ''' </summary>
    Public Function ListAsPacksWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of Pack)
        Dim packList As New List(Of Pack)
        ' filterArgs and propertyList go unchanged to the base FetchListWithProperties, so which
        ' rows and columns arrive here is decided entirely by that method.
        Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each row As DataRow In dt.Rows
            ' Each new Pack gets this object's mSysArgs and mDbTransaction, so the loaded objects
            ' work under the same client settings and the same transaction as the object that
            ' fetched them.
            Dim b As New Pack(mSysArgs, mDbTransaction)
            ' Fills the new instance from the fetched row. Fields that the row lacks depend on how
            ' OpenRecordByDataRow treats missing columns, so narrowing propertyList can leave some
            ' properties unset.
            b.OpenRecordByDataRow(row)
            packList.Add(b)
        Next
        Return packList
    End Function

#End Region

#Region "Default Properties Lists and Data Tables... typically unlimited to filterArgs date range"

#Region "Indexes On: PackStatusId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one pack status. Example: PacksByPackStatusId(2, d) asks for
    ''' packs with PackStatusId = 2 and DeletedDate &gt;= d. The DeletedDate bound is always
    ''' included, and these regions have no form that filters on status alone.
    ''' </summary>
    Public Function PacksByPackStatusId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        ' The indexer argument is the comparison operator, so DeletedDate(">=") and
        ' PackStatusId("=") are two separate conditions on the same new FilterArguments. Building
        ' a fresh object on every call keeps conditions from one call out of the next.
        filter.DeletedDate(">=") = deletedDate
        filter.PackStatusId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' This method builds the same status and DeletedDate filter as PacksByPackStatusId but gives
    ''' it to ListAsDataTable, so the caller gets rows in a DataTable instead of a query.
    ''' </summary>
    Public Function ListAsDataTableByPackStatusId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackStatusId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects through the one-argument ListAsPacks. The two conditions built here are
    ''' the only ones that overload receives.
    ''' </summary>
    Public Function ListAsPacksByPackStatusId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackStatusId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' This is the fourth form of the status lookup: the filter is the same and only the method
    ''' receiving it differs. A change to the conditions has to be made in all four status methods
    ''' to keep them returning the same packs.
    ''' </summary>
    Public Function FetchListForComboControlByPackStatusId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackStatusId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: ProductId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one product. Example: for value 15 and a date d, the filter
    ''' holds ProductId("=") = 15 and DeletedDate("&gt;=") = d, and Packs receives it.
    ''' </summary>
    Public Function PacksByProductId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the same product filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByProductId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the product through ListAsPacks, with the same two conditions as
    ''' the methods above.
    ''' </summary>
    Public Function ListAsPacksByProductId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the product filter to FetchListForComboControl. Only the method receiving the filter
    ''' differs from the other product forms.
    ''' </summary>
    Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ProductId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: PackJobId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one pack job. Example: value 40 with a date d gives PackJobId =
    ''' 40 and DeletedDate &gt;= d.
    ''' </summary>
    Public Function PacksByPackJobId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackJobId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the pack job filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPackJobId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackJobId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the pack job through ListAsPacks.
    ''' </summary>
    Public Function ListAsPacksByPackJobId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackJobId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the pack job filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByPackJobId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackJobId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: PlantingId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one planting. Its conditions are PlantingId equal to value and
    ''' DeletedDate on or after deletedDate.
    ''' </summary>
    Public Function PacksByPlantingId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PlantingId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the planting filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPlantingId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PlantingId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the planting through ListAsPacks.
    ''' </summary>
    Public Function ListAsPacksByPlantingId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PlantingId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the planting filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByPlantingId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PlantingId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: PalletId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one pallet. Example: value 9 gives the two conditions PalletId =
    ''' 9 and DeletedDate &gt;= deletedDate.
    ''' </summary>
    Public Function PacksByPalletId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PalletId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the pallet filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPalletId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PalletId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the pallet through ListAsPacks.
    ''' </summary>
    Public Function ListAsPacksByPalletId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PalletId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the pallet filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByPalletId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PalletId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: PackedOrderLineId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one packed order line. The key is PackedOrderLineId, the same
    ''' Pack column that FetchList joins to OrderLine.OrderLineID.
    ''' </summary>
    Public Function PacksByPackedOrderLineId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackedOrderLineId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the order line filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPackedOrderLineId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackedOrderLineId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the order line through ListAsPacks.
    ''' </summary>
    Public Function ListAsPacksByPackedOrderLineId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackedOrderLineId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the order line filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByPackedOrderLineId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackedOrderLineId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: DeletedDate"

    ''' <summary>
    ''' Only one condition is set here, so the result covers every key value. Passing a date d
    ''' returns packs whose DeletedDate is on or after d, the same bound that the two-condition
    ''' methods add to their key filter.
    ''' </summary>
    Public Function PacksByDeletedDate(value As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the DeletedDate-only filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects through ListAsPacks, bounded only by DeletedDate.
    ''' </summary>
    Public Function ListAsPacksByDeletedDate(value As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the DeletedDate-only filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: ReasonForLossId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one reason for loss. Its conditions are ReasonForLossId equal to
    ''' value and DeletedDate on or after deletedDate.
    ''' </summary>
    Public Function PacksByReasonForLossId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ReasonForLossId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the reason-for-loss filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByReasonForLossId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ReasonForLossId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the reason for loss through ListAsPacks.
    ''' </summary>
    Public Function ListAsPacksByReasonForLossId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ReasonForLossId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the reason-for-loss filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByReasonForLossId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ReasonForLossId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: FacilityId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one facility. Example: value 1 with a date d gives FacilityId =
    ''' 1 and DeletedDate &gt;= d.
    ''' </summary>
    Public Function PacksByFacilityId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FacilityId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the facility filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByFacilityId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FacilityId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the facility through ListAsPacks.
    ''' </summary>
    Public Function ListAsPacksByFacilityId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FacilityId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the facility filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByFacilityId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FacilityId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: BatchId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one batch. Its conditions are BatchId equal to value and
    ''' DeletedDate on or after deletedDate.
    ''' </summary>
    Public Function PacksByBatchId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.BatchId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the batch filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByBatchId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.BatchId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the batch through ListAsPacks.
    ''' </summary>
    Public Function ListAsPacksByBatchId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.BatchId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the batch filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByBatchId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.BatchId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: ReworkRunId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one rework run. Its conditions are ReworkRunId equal to value
    ''' and the DeletedDate lower bound.
    ''' </summary>
    Public Function PacksByReworkRunId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ReworkRunId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the rework run filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByReworkRunId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ReworkRunId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the rework run through ListAsPacks.
    ''' </summary>
    Public Function ListAsPacksByReworkRunId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ReworkRunId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the rework run filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByReworkRunId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.ReworkRunId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: PackrunQcLotId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one packrun QC lot. Its conditions are PackrunQcLotId equal to
    ''' value and DeletedDate on or after deletedDate.
    ''' </summary>
    Public Function PacksByPackrunQcLotId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackrunQcLotId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the QC lot filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPackrunQcLotId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackrunQcLotId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the QC lot through ListAsPacks.
    ''' </summary>
    Public Function ListAsPacksByPackrunQcLotId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackrunQcLotId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the QC lot filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByPackrunQcLotId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PackrunQcLotId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: PickerId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one picker. Example: value 27 gives PickerId = 27 together with
    ''' the DeletedDate bound.
    ''' </summary>
    Public Function PacksByPickerId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PickerId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the picker filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPickerId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PickerId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the picker through ListAsPacks.
    ''' </summary>
    Public Function ListAsPacksByPickerId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PickerId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the picker filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByPickerId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PickerId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: FieldPackQualityId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one field pack quality. Its conditions are FieldPackQualityId
    ''' equal to value and DeletedDate on or after deletedDate.
    ''' </summary>
    Public Function PacksByFieldPackQualityId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FieldPackQualityId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the field quality filter as a DataTable through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByFieldPackQualityId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FieldPackQualityId("=") = value
        Return ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Returns Pack objects for the field quality through ListAsPacks.
    ''' </summary>
    Public Function ListAsPacksByFieldPackQualityId(value As Integer, deletedDate As DateTime) As List(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FieldPackQualityId("=") = value
        Return ListAsPacks(filter)
    End Function

    ''' <summary>
    ''' Gives the field quality filter to FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByFieldPackQualityId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.FieldPackQualityId("=") = value
        Return FetchListForComboControl(filter)
    End Function

#End Region

#Region "Indexes On: PickRateId, DeletedDate"

    ''' <summary>
    ''' Returns the Packs query for one pick rate. This region has only the query and DataTable
    ''' forms. To get Pack objects or combo rows for a pick rate, build the same two conditions and
    ''' call ListAsPacks or FetchListForComboControl directly.
    ''' </summary>
    Public Function PacksByPickRateId(value As Integer, deletedDate As DateTime) As IQueryable(Of Pack)
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PickRateId("=") = value
        Return Packs(filter)
    End Function

    ''' <summary>
    ''' Returns the pick rate filter as a DataTable through ListAsDataTable. Its conditions are
    ''' PickRateId equal to value and DeletedDate on or after deletedDate.
    ''' </summary>
    Public Function ListAsDataTableByPickRateId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filter As New FilterArguments
        filter.DeletedDate(">=") = deletedDate
        filter.PickRateId("=") = value
        Return ListAsDataTable(filter)
    End Function

#End Region

#End Region

End Class
