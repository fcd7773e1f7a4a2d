' Adds lookup methods to the Packrun business object. Each one creates a fresh FilterArguments and
' sets a '>=' entry on DeletedDate. The keyed ones also set an '=' entry on one key column. Each
' then hands the arguments to one of five query methods: Packruns, ListAsDataTable,
' ListAsPackruns, FetchListForComboControl or RecordCount. No filter state is shared between
' calls, since each method builds and drops its own arguments. The four constructors clear
' regenCode, and the NewCommon override sets the class's deleted-date flag and caches
' registry-derived values in two fields. GetOpenRecordSelect supplies the bare column list read
' from the Packrun table.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.CoolstoreMap
Partial Public Class Packrun

    Inherits Torvovia.Core.BaseBusinessClass
    Implements ICustomFileExportObject
    Implements ICharacteristicType
    Implements IOperationalCostClass

#Region "Joins"

    ''' <summary>
    ''' Every query in this region sets the same DeletedDate "&gt;=" bound before any key filter.
    ''' Passing the same date to the list, table, combo and count forms therefore applies the same
    ''' rule to each.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        ' Each call creates its own FilterArguments and drops it on return, so no entry set by an
        ' earlier lookup, such as a key filter from another method, is present when this query
        ' runs.
        Dim args As New FilterArguments
        ' Only the DeletedDate entry is set, so unlike the keyed methods below, the table is
        ' limited by the deleted-date condition alone; the other two DeletedDate methods set
        ' exactly this same single entry.
        args.DeletedDate(">=") = value
        ' The arguments go to ListAsDataTable untouched; turning the '>=' entry into a query is
        ' left entirely to that method, so the exact meaning of the bound is decided there rather
        ' than here.
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Same single-entry arguments as ListAsDataTableByDeletedDate, but handed to ListAsPackruns,
    ''' which returns Packrun objects instead of a DataTable; a change to one of these three filters
    ''' needs the same change in the other two.
    ''' </summary>
    Public Function ListAsPackrunsByDeletedDate(ByVal value As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsPackruns(args)
    End Function

    ''' <summary>
    ''' The combo form takes the same DeletedDate-only arguments as the two list forms above; only
    ''' the method that receives them, FetchListForComboControl, differs.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Each key below comes in up to four forms: IQueryable, DataTable, typed list and combo list,
    ''' and most also have a RecordCount form. All of them build identical FilterArguments, so a
    ''' change to one key's filter has to be made in every form of that key, or the counts and lists
    ''' will disagree.
    ''' </summary>
    Public Function PackrunsByPackrunGroupId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        ' Worked example: PackrunsByPackrunGroupId(7, d) leaves args holding two entries,
        ' DeletedDate '>=' d and PackrunGroupId '=' 7, and returns whatever Packruns builds from
        ' them. The result is typed IQueryable(Of Packrun), so a caller can compose further LINQ
        ' operators onto it.
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        ' value is an Integer and cannot be Nothing, so this signature has no way to ask for runs
        ' with no group; passing 0 simply sets the entry to 0 like any other Id.
        args.PackrunGroupId("=") = value
        Return Packruns(args)
    End Function

    ''' <summary>
    ''' Builds the same two entries as PackrunsByPackrunGroupId, in the same order, but returns a
    ''' DataTable produced by ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPackrunGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunGroupId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByPackrunGroupId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunGroupId("=") = value
        Return ListAsPackruns(args)
    End Function

    ''' <summary>
    ''' FetchListForComboControl gets the same group and deleted-date entries as the other three
    ''' group methods, so a combo filled from it is limited in the same way as those lists.
    ''' </summary>
    Public Function FetchListForComboControlByPackrunGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunGroupId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Runs are matched by type only with "="; the value is an Id, so pass the key itself, not a
    ''' code or name.
    ''' </summary>
    Public Function PackrunsByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        ' Like every keyed method in this region, this sets exactly one key entry; filtering on
        ' type and group together means building a FilterArguments with both entries set, since no
        ' method here combines two keys.
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunTypeId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunTypeId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        ' List form of the type filter, built from the same two entries as the IQueryable form
        ' above and returned as List(Of Packrun) by ListAsPackruns.
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunTypeId("=") = value
        Return ListAsPackruns(args)
    End Function

    ''' <summary>
    ''' The owner Id is set under the '=' operator key exactly as the other keys are, so copying
    ''' this method for another key means changing the function name and the property on the key
    ''' line.
    ''' </summary>
    Public Function PackrunsByProductOwnerId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductOwnerId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByProductOwnerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductOwnerId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByProductOwnerId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductOwnerId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByProductOwnerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductOwnerId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Status is matched against one Id with '='; finding runs in several statuses takes one call
    ''' per status, or a FilterArguments built by hand.
    ''' </summary>
    Public Function PackrunsByPackrunStatusId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunStatusId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByPackrunStatusId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunStatusId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByPackrunStatusId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunStatusId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByPackrunStatusId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunStatusId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' A run with no payment run matches no Id passed here, because the filter is an equality on
    ''' the value given.
    ''' </summary>
    Public Function PackrunsByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PaymentRunId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PaymentRunId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PaymentRunId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PaymentRunId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Same two-entry pattern on CustomerGroupId, a column that GetOpenRecordSelect also returns
    ''' under that name.
    ''' </summary>
    Public Function PackrunsByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CustomerGroupId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CustomerGroupId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CustomerGroupId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CustomerGroupId("=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function PackrunsByPackrunChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunChargeTypeId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByPackrunChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunChargeTypeId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByPackrunChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunChargeTypeId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByPackrunChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunChargeTypeId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Same pattern keyed on OrderId. The class reads EnablePackToOrder into _EnablePackingToOrder,
    ''' but that setting is not applied to these queries.
    ''' </summary>
    Public Function PackrunsByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.OrderId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.OrderId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.OrderId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.OrderId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Market filter in the same form; MarketId is an Integer key, so pass the market's Id, and
    ''' only runs that also meet the DeletedDate entry come back.
    ''' </summary>
    Public Function PackrunsByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.MarketId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.MarketId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.MarketId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.MarketId("=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function PackrunsByProductionPlanId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductionPlanId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByProductionPlanId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductionPlanId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByProductionPlanId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductionPlanId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByProductionPlanId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductionPlanId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' The rework template Id is a plain equality key; RegradePackrunId, which sits beside it in
    ''' the select list, is not touched by this filter.
    ''' </summary>
    Public Function PackrunsByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ReworkPackrunTemplateId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ReworkPackrunTemplateId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ReworkPackrunTemplateId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ReworkPackrunTemplateId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' PackingAttributeId has the IQueryable, table, list and combo forms plus a count; the four
    ''' non-count methods differ only in which query method receives the identical arguments.
    ''' </summary>
    Public Function PackrunsByPackingAttributeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackingAttributeId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByPackingAttributeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackingAttributeId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByPackingAttributeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackingAttributeId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByPackingAttributeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackingAttributeId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Payment type uses the PackrunPaymentTypeId entry, a different column from PaymentRunId
    ''' above; since both take an Integer, passing one Id to the other's method compiles and filters
    ''' on the wrong column.
    ''' </summary>
    Public Function PackrunsByPackrunPaymentTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunPaymentTypeId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByPackrunPaymentTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunPaymentTypeId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByPackrunPaymentTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunPaymentTypeId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByPackrunPaymentTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunPaymentTypeId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' PlantingSeasonId is a separate column from PlantingId: this method filters by season, while
    ''' the planting key has only the count form RecordCountByPlantingId.
    ''' </summary>
    Public Function PackrunsByPlantingSeasonId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PlantingSeasonId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByPlantingSeasonId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PlantingSeasonId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByPlantingSeasonId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PlantingSeasonId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByPlantingSeasonId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PlantingSeasonId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Although the name says AppUserId, this method and the other AppUserId methods filter on
    ''' SupervisorAppUserId. They find runs by supervisor, not by any other user column.
    ''' </summary>
    Public Function PackrunsByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        ' This line ties the AppUserId name to SupervisorAppUserId; changing the property here
        ' without changing the other AppUserId forms and RecordCountByAppUserId would make their
        ' lists and counts disagree.
        args.SupervisorAppUserId("=") = value
        Return Packruns(args)
    End Function

    Public Function ListAsDataTableByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.SupervisorAppUserId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackrunsByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Packrun)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.SupervisorAppUserId("=") = value
        Return ListAsPackruns(args)
    End Function

    Public Function FetchListForComboControlByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.SupervisorAppUserId("=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Planting, batch and facility have only a count form here, not a list. A result of zero means
    ''' no run matched both the key and the deleted-date bound.
    ''' </summary>
    Public Function RecordCountByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Worked example: RecordCountByPlantingId(12, d) sets DeletedDate '>=' d and PlantingId
        ' '=' 12, then returns the Integer RecordCount gives for those two entries.
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PlantingId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' The batch count has the same two-entry shape; only the BatchId line differs from the
    ''' planting count above.
    ''' </summary>
    Public Function RecordCountByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.BatchId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' FacilityId is counted the same way; like PlantingId and BatchId, it comes right after
    ''' PackrunId in the select list.
    ''' </summary>
    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.FacilityId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' There is no key filter here, so this counts every run that passes the deleted-date bound
    ''' alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Each RecordCount method uses the same filter as the list methods for its key. The count then
    ''' equals the length of the list built with the same arguments, as long as both use the same
    ''' filter handling.
    ''' </summary>
    Public Function RecordCountByPackrunGroupId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunGroupId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Count counterpart of the PackrunTypeId methods, using the same '=' entry on PackrunTypeId
    ''' alongside the DeletedDate entry.
    ''' </summary>
    Public Function RecordCountByPackrunTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunTypeId("=") = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByProductOwnerId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductOwnerId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' For the same value and deletedDate, this builds the same arguments, entry for entry, as
    ''' ListAsPackrunsByPackrunStatusId.
    ''' </summary>
    Public Function RecordCountByPackrunStatusId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunStatusId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Uses the same equality rule as the payment run lists, so runs are counted the same way those
    ''' lists select them.
    ''' </summary>
    Public Function RecordCountByPaymentRunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PaymentRunId("=") = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CustomerGroupId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Builds the same arguments as FetchListForComboControlByPackrunChargeTypeId, so with equal
    ''' inputs the count can be checked against that combo's rows, as long as both query methods
    ''' read the arguments alike.
    ''' </summary>
    Public Function RecordCountByPackrunChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunChargeTypeId("=") = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByOrderId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.OrderId("=") = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByMarketId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.MarketId("=") = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByProductionPlanId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ProductionPlanId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Rework template count, matching the four ReworkPackrunTemplateId list forms entry for entry.
    ''' </summary>
    Public Function RecordCountByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ReworkPackrunTemplateId("=") = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByPackingAttributeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackingAttributeId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' The payment type count filters on PackrunPaymentTypeId, not PaymentRunId;
    ''' RecordCountByPaymentRunId is the count for the other column.
    ''' </summary>
    Public Function RecordCountByPackrunPaymentTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PackrunPaymentTypeId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Season count; RecordCountByPlantingId is the separate count that filters on PlantingId
    ''' instead.
    ''' </summary>
    Public Function RecordCountByPlantingSeasonId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PlantingSeasonId("=") = value
        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' This counts by SupervisorAppUserId, the same column as the AppUserId list methods.
    ''' </summary>
    Public Function RecordCountByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.SupervisorAppUserId("=") = value
        Return RecordCount(args)
    End Function

#End Region

#Region "Constructors"

    ''' <summary>
    ''' regenCode is set after construction in every overload, so it is False whichever constructor
    ''' is used.
    ''' </summary>
    Public Sub New()
        ' No MyBase.New call appears here, so VB inserts a call to the base class's parameterless
        ' constructor before this line runs.
        regenCode = False
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' The assignment comes after the base constructor call, so it overrides any value the base
        ' set for regenCode.
        MyBase.New(sysArgs)
        regenCode = False
    End Sub

    ''' <summary>
    ''' Passing a transaction lets this object's work take part in a caller's existing transaction.
    ''' The caller keeps ownership of that transaction and must commit or roll it back.
    ''' </summary>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        ' Only the transaction is passed, so whatever system arguments the object uses come from
        ' the base class; the two-argument overload below supplies both.
        MyBase.New(transaction)
        regenCode = False
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Both values go to the base constructor in one call, then regenCode is cleared as in the
        ' other overloads.
        MyBase.New(sysArgs, transaction)
        regenCode = False
    End Sub
    ''' <summary>
    ''' Runs the base set-up before any of its own steps, then sets a readable class name, the
    ''' deleted-date flag and two fields derived from registry settings.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Keep this call ahead of the With block, which reads mSysArgs rather than the sysArgs
        ' parameter.
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords is filled from ClassNameToText here, and nothing else in this file
        ' assigns it.
        ClassNameAsWords = ClassNameToText
        ' Every query in this class sets a DeletedDate bound, and the select below returns that
        ' column, so this flag must stay True for those queries to match the class.
        UsesDeletedDate = True
        ' cache the reg val
        With Registry.AppReg(mSysArgs)
            ' Either setting turns this on. For example, ValidatePackJobSetUpByProduce False and
            ' EnableLinkedVariety True gives _AllowVarietyMismatch True. Only both False gives
            ' False. OrElse skips reading EnableLinkedVariety when the first setting is already
            ' True.
            _AllowVarietyMismatch = .ValidatePackJobSetUpByProduce OrElse .EnableLinkedVariety
            ' EnablePackToOrder is read once per instance here, and nothing in this file reads
            ' that setting from the registry again.
            _EnablePackingToOrder = .EnablePackToOrder
        End With
    End Sub

#End Region

    ''' <summary>
    ''' This returns only the column list and table, with no WHERE or ORDER BY. Filtering and
    ''' sorting are not done in this string.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        ' The list includes DeletedDate, which the filters in this class use, and
        ' SupervisorAppUserId, which the AppUserId methods filter on. Removing either column would
        ' leave those filters without the field they test.
        Return "SELECT  PackrunId, PlantingId, BatchId, FacilityId, PackrunCode, Comments, StartDateTime, EndDateTime, GraderCode, DeletedDate, CreatedDateTime, ConcurTimeStamp, Inweight, LostKgs, PackrunGroupID, PackrunTypeID, ProductOwnerID, PackrunStatusID, PaymentRunID, LastUpdated, FruitTipped, Invoiced, Active, CustomerGroupId, RegradePackrunId, PackrunChargeTypeId, OrderId, IsMultiBatch, TippedWeightFromProduct, ApprovedForWebPortal, TippedSummaryExportedToGardeLin, HarvestDate, TippedQuantity, ValidateHarvestDate, PickDays, MarketId, InwardsStartDate, InwardsEndDate, ProductionPlanId, OnlyTipAllocatedPallets, AllowMixedVarietyPrepackRetip, ProductionArea, ReworkReportTitle, Instructions, EdiSent, ReworkPackrunTemplateId, FairTrade, PackingAttributeId, PaymentRequired, PackrunPaymentTypeId, LastPackagingCalculationDate, PlantingSeasonId, PackoutReportComments, SupervisorAppUserId FROM [dbo].[Packrun]"
    End Function

End Class
