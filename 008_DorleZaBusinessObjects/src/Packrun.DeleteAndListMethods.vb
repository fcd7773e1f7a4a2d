' Handles deletion, reactivation and listing of Packrun records. DeleteRecord has two paths. For
' local and WCF clients it hands the whole job to DalvaVanProvider. For other clients it opens the
' record, validates it, deletes child rows (downtime, pack jobs, grader links, charge-type links),
' then removes the row inside mDbTransaction, audits and broadcasts. The many DeleteRecordsByXxx
' helpers share GetDeleteFilterArguments and differ only in the key they set. The list methods run
' one fixed column SELECT and turn each returned row into a new Packrun that shares this object's
' system arguments and transaction.
Option Strict On

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports DorleZa.Interfaces
Imports DorleZa.DapperObjects.BusinessObjects
Imports DorleZa.Models.DataModels
Imports System.Data.Common

Partial Public Class Packrun

    Inherits Torvovia.Core.BaseBusinessClass

    Implements ICustomFileExportObject
    Implements ICharacteristicType
    Implements IOperationalCostClass

#Region "Delete methods"


#Region "Delete functionality"

    ''' <summary>
    ''' Returns an IMethodResult rather than throwing: every failure, including exceptions on the
    ''' direct path, is reported through the result's status and message. broadCastEvents controls
    ''' only whether a Deleted event is raised after a successful delete.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean,
                                           ByVal ignoreWarnings As Boolean) As IMethodResult

        'CHECK ZERO RECORDID WOULD NOT THROW COMPLETE TABLE DELETE!
        If value.Equals(0) Then
            ' This zero guard runs before the client-type switch, so a zero id never reaches the
            ' provider or the SQL path.
            Return New MethodResult(IMethodResult.MethodResultStatus.ArgumentError,
                                    "Unable to delete " & ClassNameAsWords & " & record where PackrunId has not been specified.")
        End If
        ' Local and WCF clients pass the delete to DalvaVanProvider and skip the checks and
        ' child deletes below. Other client types do the work here against mDbTransaction.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.LocalClient
                ' Starts with a fresh result whose ErrorMessage is handed to the provider call
                ' alongside this object, the id, ignoreWarnings and EnforceDelete, so the provider
                ' sees the same enforce mode as the direct path.
                Dim returnValue As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete,
                                                         returnValue.ErrorMessage) Then
                    If broadCastEvents Then
                        ' Broadcast happens only when the provider reports success, so listeners
                        ' never hear about a delete that did not happen.
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    returnValue.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    ' Any provider failure is reported as DataError, whatever the underlying
                    ' cause.
                    returnValue.Result = IMethodResult.MethodResultStatus.DataError
                End If
                Return returnValue
            Case Else
                Try
                    ' OpenRecord loads the stored row into this instance, so DeletedDate and the
                    ' other fields below reflect the database. A failed open, such as no matching
                    ' row, is returned unchanged.
                    Dim returnValue As IMethodResult = OpenRecord(value)
                    If returnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return returnValue
                    ElseIf (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (Not EnforceDelete) Then
                        ' A record whose DeletedDate is earlier than the server date counts as
                        ' already deleted. Unless EnforceDelete is set, the call then succeeds
                        ' without touching children, the row, the audit or events. Example:
                        ' DeletedDate yesterday, server date today, EnforceDelete False, so the
                        ' result is Successful with no work done. Because the test uses And rather
                        ' than AndAlso, GetServerDate is called even when EnforceDelete is True.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    ' DeleteRecordOK runs before anything is removed, so a validation failure
                    ' leaves both the parent and its children intact.
                    returnValue = DeleteRecordOK(value, True)
                    If returnValue.Result <> IMethodResult.MethodResultStatus.Successful Then Return returnValue

                    ' Children are removed before the parent row. If any child delete fails, its
                    ' result is returned and the Packrun row stays. Children already removed in
                    ' this call remain deleted within mDbTransaction unless the caller rolls it
                    ' back.
                    returnValue = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If returnValue.Result <> IMethodResult.MethodResultStatus.Successful Then Return returnValue
                    ' Filter arguments built from scratch. ClearFilterParameters drops any default
                    ' filters so the delete targets exactly this Id.
                    Dim oFilterArgs As New FilterArguments()
                    With oFilterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The command is disposed by Using whether or not the statement succeeds.
                    Using cmd As DbCommand = CreateDeleteDbCommand(oFilterArgs)
                        ' Runs inside mDbTransaction, so committing or rolling back is left to
                        ' whoever owns that transaction.
                        ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using

                    ' The flag is set only after the SQL delete ran without throwing, and before
                    ' the audit entry is written.
                    RecordIsDeleted = True
                    ' Audit comes before the broadcast, so listeners reacting to the event run
                    ' after the audit step.
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' Catches every exception so none escapes DeleteRecord; SQL errors raised by
                    ' child deletes or the final statement all land here.
                    If TypeOf ex Is System.Data.SqlClient.SqlException Then
                        ' Only a SqlException with this Number gets the foreign-key
                        ' message. Every other exception, SQL or not, falls through to the
                        ' generic message below.
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            ' CoreApplication builds the user-facing constraint message from the
                            ' raw SQL text, and the exception is kept on the result.
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' Generic path: the raw exception message is prefixed with the table name and
                    ' the exception is attached to the result.
                    Return New MethodResult("Error Deleting 'Packrun' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Gives the base overload a new Packrun built only from mSysArgs, without this object's
    ''' mDbTransaction, to carry out the per-id deletes.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean,
                                                 ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New Packrun(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Filter arguments are left as constructed, with no key set, so every row the base filter
    ''' matches is deleted.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim oFilterArgs As New FilterArguments()
        ' No need to clear default or enforced filters they are not used in DeleteAllRecords() 
        Return DeleteRecordsByFilterArguments(oFilterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes all child rows that point at one Packrun, in a fixed order: downtime, pack jobs,
    ''' grader links, then charge-type links. It returns the first failing result and skips the
    ''' rest. Each child object shares mDbTransaction and copies this object's EnforceDelete, so
    ''' children follow the same soft-delete rule as the parent.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean,
                                                ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim oPackrunDowntime As New PackrunDowntime(mSysArgs, mDbTransaction)
            ' Downtime takes broadcasting as a property rather than an argument, because its
            ' filter-based delete has no broadcast parameter.
            oPackrunDowntime.BroadcastEvents = broadCastEvents
            oPackrunDowntime.EnforceDelete = EnforceDelete
            Dim downtimeFilterArgs As IDapperFilterArguments = oPackrunDowntime.CreateFilterArguments()
            ' Clear removes any entries CreateFilterArguments put in, so the only condition is the
            ' PackrunId equality added next. Without it, default conditions could narrow or widen
            ' which downtime rows are removed.
            downtimeFilterArgs.Clear()
            downtimeFilterArgs.Add("PackrunId", value, "=", "", "")
            Dim downtimeResult As IMethodResult = oPackrunDowntime.DeleteRecordsByFilterArguments(downtimeFilterArgs, ignoreWarnings)
            If downtimeResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return downtimeResult

            ' CInt converts the boxed id. A value that cannot convert throws, which the Catch
            ' below turns into a failed result.
            Dim packJobResult As IMethodResult = (New PackJob(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}).DeleteRecordsByPackrunId(CInt(value), broadCastEvents, ignoreWarnings)
            If packJobResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return packJobResult

            Dim graderResult As IMethodResult = (New PackrunToGrader(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}).DeleteRecordsByPackrunId(CInt(value), broadCastEvents, ignoreWarnings)
            If graderResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return graderResult

            Dim chargeTypeResult As IMethodResult = (New PackrunToPackrunChargeType(mSysArgs, mDbTransaction) With {.EnforceDelete = EnforceDelete}).DeleteRecordsByPackrunId(CInt(value), broadCastEvents, ignoreWarnings)
            If chargeTypeResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return chargeTypeResult

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' Any exception from a child delete becomes one generic failure message; the original
            ' exception is attached to the result.
            Return New MethodResult("Error deleting child records for Packrun", ex)
        End Try
    End Function

    '' <summary>
    '' Returns the filter arguments for use in a delete method. 
    '' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' Every DeleteRecordsByXxx helper below starts from this object, so the EnforceDelete rule
        ' applies to all of them the same way.
        Dim oFilterArgs As New FilterArguments()
        ' With EnforceDelete off, the default filters stay in place and limit which rows the
        ' by-key deletes can match.
        If EnforceDelete Then
            ' We need to clear any default/enforced filters i.e. DeletedDate 
            oFilterArgs.ClearFilterParameters()
        End If
        Return oFilterArgs
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByPlantingId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Pattern shared by every DeleteRecordsByXxx helper: take the delete filter, set one
        ' equality key, and let the base filtered delete remove all matching rows, with broadcast
        ' and warning flags passed through. A key with no matching rows simply deletes nothing
        ' here.
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.PlantingId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByBatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.BatchId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByPackrunGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.PackrunGroupId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByPackrunTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.PackrunTypeId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByProductOwnerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.ProductOwnerId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByPackrunStatusId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.PackrunStatusId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByPaymentRunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.PaymentRunId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByCustomerGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.CustomerGroupId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByPackrunChargeTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.PackrunChargeTypeId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.OrderId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByMarketId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.MarketId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByProductionPlanId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.ProductionPlanId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByReworkPackrunTemplateId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.ReworkPackrunTemplateId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByPackingAttributeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.PackingAttributeId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByPackrunPaymentTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.PackrunPaymentTypeId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    '' <summary>
    '' Deletes all rows from the data table with matching fields having the value of value
    '' </summary>

    Public Function DeleteRecordsByPlantingSeasonId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        oFilterArgs.PlantingSeasonId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByAppUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArgs As FilterArguments = GetDeleteFilterArguments()
        ' This helper is named for AppUserId but filters on SupervisorAppUserId, so it removes
        ' packruns whose supervisor is the given user.
        oFilterArgs.SupervisorAppUserId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

    ''' <summary>
    ''' Unlike the delete methods, this reports failure by throwing ApplicationException with the
    ''' result's message rather than returning a result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'ReActivateRecord (eg Deleted to Active):
        If "DeletedDate".Length <> 0 Then
            ' Works on a separate Packrun instance in the same transaction, so the fields of this
            ' object are not changed by the reopen and save.
            Dim oPackrun As Packrun = New Packrun(mSysArgs, mDbTransaction)
            Dim returnValue As IMethodResult = oPackrun.OpenRecord(value)
            If returnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New System.ApplicationException(returnValue.ErrorMessage)
            End If
            ' One minute before the stored DeletedDate is captured before the date is cleared,
            ' then passed to ReActivateChildRecords. Example: DeletedDate 10:30 gives 10:29.
            Dim previousDeletedDate As Date = oPackrun.DeletedDate.AddMinutes(-1.0)
            ' Setting DeletedDate to the library's empty date is what turns the record back to
            ' active when saved.
            oPackrun.DeletedDate = Constants.EmptyDateValue
            returnValue = oPackrun.SaveRecord()
            If returnValue.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New System.ApplicationException(returnValue.ErrorMessage)
            End If
            ' Children are reactivated only after the parent save succeeded; a failed save throws
            ' first and leaves the children as they were.
            Me.ReActivateChildRecords(value, previousDeletedDate)
        End If
    End Sub

#End Region

#Region "Public Methods"

#Region "List Methods"

    ''' <summary>
    ''' Fetch a generic list of objects based on the supplied filter criteria
    ''' </summary>
    ''' <param name="filterArgs">An instance of FilterArguments defining the desired filter</param>
    ''' <returns>Generic List of Packrun objects</returns>
    Public Function ListByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of Packrun)

        ' Columns are listed explicitly, so OpenRecordByDataRow sees only these fields. A new
        ' column must be added here and to the identical list in Packruns.
        Const _cstSqlSelectRoot As String = "SELECT " & " PackrunId, PlantingId, BatchId, FacilityId, PackrunCode, Comments, StartDateTime, EndDateTime, GraderCode, DeletedDate, CreatedDateTime, ConcurTimeStamp, Inweight, LostKgs, PackrunGroupID, PackrunTypeID, ProductOwnerID, PackrunStatusID, PaymentRunID, LastUpdated, FruitTipped, Invoiced, Active, CustomerGroupId, RegradePackrunId, PackrunChargeTypeId, OrderId, IsMultiBatch, TippedWeightFromProduct, ApprovedForWebPortal, TippedSummaryExportedToGardeLin, HarvestDate, TippedQuantity, ValidateHarvestDate, PickDays, MarketId, InwardsStartDate, InwardsEndDate, ProductionPlanId, OnlyTipAllocatedPallets, AllowMixedVarietyPrepackRetip, ProductionArea, ReworkReportTitle, Instructions, EdiSent, ReworkPackrunTemplateId, FairTrade, PackingAttributeId, PaymentRequired, PackrunPaymentTypeId, LastPackagingCalculationDate, PlantingSeasonId, PackoutReportComments, SupervisorAppUserId" &
                                                            " FROM [dbo].[Packrun]"
        ' The empty where clause leaves all row selection to what CreateCommand derives from
        ' filterArgs.
        Const _cstSqlWhereClause As String = ""

        Dim alPackruns As New List(Of Packrun)
        Dim datTable As DataTable

        ' Always runs SQL directly, with no client-type check, unlike ListAsDataTable, which sends
        ' local and WCF clients to the provider.
        Dim cmdDb As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, _cstSqlSelectRoot, _cstSqlWhereClause)
        Using cmdDb
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdDb)
        End Using

        Dim oPackrun As Packrun
        ' One new Packrun per row, each sharing mSysArgs and mDbTransaction. An empty result
        ' yields an empty list, not Nothing.
        For Each datRow As DataRow In datTable.Rows
            oPackrun = New Packrun(mSysArgs, mDbTransaction)
            oPackrun.OpenRecordByDataRow(datRow)
            alPackruns.Add(oPackrun)
        Next
        Return alPackruns
    End Function

#End Region

#Region "New GroupProcessing Methods adapted from GridControlUtil"
#Region "Queries for Packruns"

    ''' <summary>
    ''' Uses a new FilterArguments, so only whatever filters it carries by default apply.
    ''' </summary>
    Public Function Packruns() As IQueryable(Of Packrun)
        Return Packruns(New FilterArguments)
    End Function

    ''' <summary>
    ''' Same query and per-row loading as ListByFilterArguments. The list is materialised first, so
    ''' LINQ applied to the returned IQueryable runs in memory over the array and not as SQL.
    ''' </summary>
    Private Function Packruns(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of Packrun)
        Dim lstPackruns As New Generic.List(Of Packrun)
        Dim datTable As DataTable
        Dim oPackrun As Packrun

        Const _cstSelectStatement As String = "SELECT " &
                                " PackrunId, PlantingId, BatchId, FacilityId, PackrunCode, Comments, StartDateTime, EndDateTime, GraderCode, DeletedDate, CreatedDateTime, ConcurTimeStamp, Inweight, LostKgs, PackrunGroupID, PackrunTypeID, ProductOwnerID, PackrunStatusID, PaymentRunID, LastUpdated, FruitTipped, Invoiced, Active, CustomerGroupId, RegradePackrunId, PackrunChargeTypeId, OrderId, IsMultiBatch, TippedWeightFromProduct, ApprovedForWebPortal, TippedSummaryExportedToGardeLin, HarvestDate, TippedQuantity, ValidateHarvestDate, PickDays, MarketId, InwardsStartDate, InwardsEndDate, ProductionPlanId, OnlyTipAllocatedPallets, AllowMixedVarietyPrepackRetip, ProductionArea, ReworkReportTitle, Instructions, EdiSent, ReworkPackrunTemplateId, FairTrade, PackingAttributeId, PaymentRequired, PackrunPaymentTypeId, LastPackagingCalculationDate, PlantingSeasonId, PackoutReportComments, SupervisorAppUserId" &
                                " FROM [dbo].[Packrun]"
        Const _cstWhereClause As String = ""

        Dim dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, _cstSelectStatement, _cstWhereClause)
        Using dbCommand
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each row As DataRow In datTable.Rows
            oPackrun = New Packrun(mSysArgs, mDbTransaction)
            oPackrun.OpenRecordByDataRow(row)
            lstPackruns.Add(oPackrun)
        Next

        ' ToArray copies the list, so the queryable is a snapshot and later database changes are
        ' not reflected in it.
        Return lstPackruns.ToArray.AsQueryable()
    End Function

#End Region
#End Region

#Region "DataTable conversion methods"

    ''' <summary>
    ''' Delegates with a new FilterArguments, so the provider and SQL paths both apply only its
    ''' defaults.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' Local and WCF clients hand the request to DalvaVanProvider. Only the remaining client
        ' types build and run the SQL here.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.LocalClient _
                OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WCFClient Then
            ' The provider receives this object and the filter unchanged; nothing below runs for
            ' these clients.
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        Else
            Dim selectSql, orderSql, groupSql As String
            ' Only an empty OptionalStringArgument is accepted. VB string comparison treats
            ' Nothing as equal to "", so Nothing also takes the first branch. Any other value
            ' throws before SQL is built.
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    selectSql = LIST_SQL
                    orderSql = LIST_SQL_ORDER_BY
                    groupSql = ""
                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
            ' The WHERE text is built from filterArgs here and passed explicitly, along with the
            ' list ordering and an empty GROUP BY.
            Dim sWhereSQL As String = CreateWhereFromArrayList(filterArgs)
            Dim cmdDb As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, sWhereSQL, orderSql,
                                                   groupSql)
            Using cmdDb
                Return ExecuteDataTable(mSysArgs, mDbTransaction, cmdDb)
            End Using
        End If

    End Function

    ''' <summary>
    ''' Uniqueness is judged on DISPLAY_FIELDNAME alone, after GetMappedFieldNames translates it to
    ''' its mapped column name. Overriding lets a subclass test other fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim checkNames() As String = {DISPLAY_FIELDNAME}
        checkNames = GetMappedFieldNames(checkNames)
        Return IsRecordUniqueInDataTable(datTable, row, checkNames)

    End Function

    ''' <summary>
    ''' An empty property list is passed to the two-argument overload, which decides what that
    ''' means.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim propertyList As String = String.Empty
        Return FetchList(filterArgs, propertyList)
    End Function

    ''' <summary>
    ''' Local and WCF clients get the provider's DataSet. For all other clients the inner Select has
    ''' only Case Else, so every fetch name throws SystemException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.LocalClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are handled in this branch, so every call throws.
                ' FetchDataSet returns data only through DalvaVanProvider.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' For non-provider clients no method name is handled: errmsg is set and False is returned,
    ''' rather than throwing as FetchDataSet does.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.LocalClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same rule as the string overload: provider clients get the provider's answer; all others get
    ''' False and an error naming the fetch and this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFClient, ISystemArguments.ClientTypeIndex.LocalClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Return the current record in the form of a generic List of Packrun objects.
    ''' </summary>
    ''' <remarks>List contains one object if there is a current record.
    ''' If there is NO current record, the List will be empty.</remarks>
    Public Function ListAsPackruns() As List(Of Packrun)
        ' Passes Nothing as the filter, so the overload taking a filter decides how a missing
        ' filter maps to the current record.
        Return ListAsPackruns(Nothing)
    End Function

    ''' <summary>
    ''' Fetch a generic list of objects based on the supplied filter criteria
    ''' </summary>
    ''' <param name="filterArgs">An instance of FilterArguments defining the desired filter</param>
    ''' <returns>Generic List of Packrun objects</returns>
    Public Function ListAsPackrunsWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments,
                                                 ByVal propertyList As IEnumerable(Of String)) As List(Of Packrun)
        Dim lst As New Generic.List(Of Packrun)
        Dim datTable As DataTable

        ' The base result is cast with CType, so anything other than a DataTable throws
        ' InvalidCastException here.
        datTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        ' Each row becomes a separate Packrun sharing this object's system arguments and
        ' transaction. No rows gives an empty list.
        For Each datRow As DataRow In datTable.Rows
            Dim oPackrun As New Packrun(mSysArgs, mDbTransaction)
            oPackrun.OpenRecordByDataRow(datRow)
            lst.Add(oPackrun)
        Next
        Return lst
    End Function

#End Region

#Region "Public List Methods"

    ''' <summary>
    ''' Each key gets four lookups built the same way: a DeletedDate on or after the given date plus
    ''' equality on the key. They differ only in the result form: IQueryable, DataTable, Packrun
    ''' list, or combo-control table. Example: deletedDate today matches rows with DeletedDate today
    ''' or later, and skips rows with earlier dates.
    ''' </summary>
    Public Function PackrunsByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return Packruns(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so local and WCF clients are served by the provider while the
    ''' IQueryable variant always queries SQL directly.
    ''' </summary>
    Public Function ListAsDataTableByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through ListAsPackruns with an explicit filter, so records come from the filtered query
    ''' instead of the current record.
    ''' </summary>
    Public Function ListAsPackrunsByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As List(
        Of Packrun)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return ListAsPackruns(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the table shape that FetchListForComboControl produces, filtered by planting and
    ''' DeletedDate.
    ''' </summary>
    Public Function FetchListForComboControlByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate-plus-key pattern as the planting lookups, keyed on BatchId.
    ''' </summary>
    Public Function PackrunsByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return Packruns(filterArgs)
    End Function

    Public Function ListAsDataTableByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunsByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As List(
        Of Packrun)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsPackruns(filterArgs)
    End Function

    Public Function FetchListForComboControlByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate-plus-key pattern, keyed on FacilityId.
    ''' </summary>
    Public Function PackrunsByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Packrun)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return Packruns(filterArgs)
    End Function

    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunsByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(
        Of Packrun)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return ListAsPackruns(filterArgs)
    End Function

    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate alone, so every packrun with a DeletedDate on or after the given date
    ''' is returned regardless of other keys.
    ''' </summary>
    Public Function PackrunsByDeletedDate(ByVal value As Date) As IQueryable(Of Packrun)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Packruns(filterArgs)
    End Function

#End Region

#End Region

End Class
