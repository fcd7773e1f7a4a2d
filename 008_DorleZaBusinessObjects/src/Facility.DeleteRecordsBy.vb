' Holds the delete-side rules for Facility: a check that refuses deletion while other records
' still point at a facility, deletion by id list or by a single foreign-key filter, and
' reactivation of a soft-deleted facility. DeleteRecordOK counts references through one helper
' object per dependent type, and on web sessions hands the whole decision to the DalvaVanProvider.
' The DeleteRecordsBy helpers all get their filter from GetDeleteFilterArguments, so the
' EnforceDelete setting shapes every filtered delete the same way. ReActivateRecord reopens and
' saves the facility first, and only after that passes the derived cutoff time to
' ReActivateChildRecords.
Option Strict Off

Imports System.Data.SqlClient
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Models
Imports Torvovia
Imports Dapper
Imports DorleZa.MYOBApiCommunication

Partial Public Class Facility
    Inherits BaseBusinessClass

#Region " IDataObject Methods "
    ''' <summary>
    ''' Builds the result on an object that starts as Failed, so any path that never sets Result
    ''' reports Failed. On the local path every dependent type is counted, even after an earlier
    ''' check has already found references, so the caller gets every blocking reason at once. Each
    ''' helper object is created with this object's mSysArgs and mDbTransaction, so the counts run
    ''' inside the same transaction as the pending delete. For example, a facility with 3 pallets
    ''' and 1 order gets two error lines and a Failed result.
    ''' </summary>
    Overrides Function DeleteRecordOK(Value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' perform business delete rules
        ' run other object's Record Count functions checking referential integrity
        Dim oMethResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        ' Web server and web client sessions hand the whole check to DalvaVanProvider. None of the
        ' reference counts below run on that path.
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebServer _
         OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WebClient Then

            ' Only the Boolean return value decides the status here, and the provider is given the
            ' same result object's message properties to fill. The local reference counts below
            ' are not run, so the provider alone is responsible for the integrity check.
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, Value, oMethResult.ErrorMessage, oMethResult.WarningMessage, ignoreWarnings) Then
                oMethResult.Result = IMethodResult.MethodResultStatus.OK
            Else
                ' Restates Failed explicitly so this branch does not rely on the constructor's
                ' starting status.
                oMethResult.Result = IMethodResult.MethodResultStatus.Failed
            End If
            DeleteRecordOK = oMethResult
        Else

            ' Read once and used as the opening words of every error line built below.
            Dim sClassName As String = ClassNameAsWords
            Dim iRecordCount As Integer
            Dim oOtherObject As BaseBusinessClass

            ' Credit Notes
            oOtherObject = New DorleZa.BusinessObjects.CreditNote(mSysArgs, mDbTransaction)
            ' CInt(Value) requires a key that converts to Integer. A value that cannot convert
            ' throws before any check runs, rather than returning a Failed result. Date.Now is
            ' read again for each check, so the reference time moves slightly from one check to
            ' the next.
            iRecordCount = DirectCast(oOtherObject, DorleZa.BusinessObjects.CreditNote).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                ' Each hit adds one line ending in vbNewLine, in the order the checks run. A count
                ' of 3 gives "<class words> is currently assigned to 3 <other class words>
                ' record(s), cannot delete". A count of 0 adds nothing.
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Default Transport Costs for this Facility (which can be for either a Supplier Region, Customer Group, or a ProductToVariety/Region combination)
            oOtherObject = New DefaultTransportCost(mSysArgs, mDbTransaction)
            ' Counts rows whose source facility is this one, not rows keyed by a plain facility
            ' id.
            iRecordCount = DirectCast(oOtherObject, DefaultTransportCost).RecordCountBySourceFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Delivery Days to Region
            oOtherObject = New DeliveryDaysToRegion(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, DeliveryDaysToRegion).RecordCountBySourceFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Facility Costs Template
            oOtherObject = New FacilityCostsTemplate(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, FacilityCostsTemplate).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Facility Days to Arrive
            oOtherObject = New FacilityDaysToArrive(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, FacilityDaysToArrive).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' FacilityUserMapping
            oOtherObject = New FacilityUserMapping(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, FacilityUserMapping).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Freight Legs: Source
            oOtherObject = New FreightLeg(mSysArgs, mDbTransaction)
            ' Freight legs are matched only on their source facility here.
            iRecordCount = DirectCast(oOtherObject, FreightLeg).RecordCountBySourceFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Freight Leg Templates: Destination
            oOtherObject = New FreightLegTemplate(mSysArgs, mDbTransaction)
            ' Freight leg templates are matched on their destination facility, which is the
            ' opposite side from the freight leg check above.
            iRecordCount = DirectCast(oOtherObject, FreightLegTemplate).RecordCountByDestinationFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Grader
            oOtherObject = New Grader(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, Grader).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Harvest Event
            oOtherObject = New HarvestEvent(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, HarvestEvent).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Inwards Receipt Pack
            oOtherObject = New InwardsReceiptPack(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, InwardsReceiptPack).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Labour Template
            oOtherObject = New LabourTemplate(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, LabourTemplate).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Location Room
            oOtherObject = New LocationRoom(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, LocationRoom).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Orders
            oOtherObject = New Order(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, Order).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Order Template
            oOtherObject = New OrderTemplate(mSysArgs, mDbTransaction)
            ' Order templates are matched on source facility, while orders above are matched on
            ' facility id.
            iRecordCount = DirectCast(oOtherObject, OrderTemplate).RecordCountBySourceFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Packs
            oOtherObject = New Pack(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, Pack).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Packaging Material Inventory
            oOtherObject = New PackagingMaterialInventory(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, PackagingMaterialInventory).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Packaging Material Receipt
            oOtherObject = New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, PackagingMaterialReceipt).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Packrun
            oOtherObject = New Packrun(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, Packrun).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Pallet
            oOtherObject = New Pallet(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, Pallet).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Production Plan
            oOtherObject = New ProductionPlan(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, ProductionPlan).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Production Plan Template
            oOtherObject = New ProductionPlanTemplate(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, ProductionPlanTemplate).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Product to Pallet Type to Material Set
            oOtherObject = New ProductToPalletTypeFacilityToMaterialSet(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, ProductToPalletTypeFacilityToMaterialSet).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Rework Run
            oOtherObject = New ReworkRun(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, ReworkRun).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Supplier Module
            oOtherObject = New SupplierModule(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, SupplierModule).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Template Grader Setup
            oOtherObject = New TemplateGraderSetup(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, TemplateGraderSetup).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' TransPack
            oOtherObject = New TransPack(mSysArgs, mDbTransaction)
            ' Unlike most checks, this count takes no date argument, so the current time plays no
            ' part in it.
            iRecordCount = DirectCast(oOtherObject, TransPack).RecordCountByFacilityId(CInt(Value))
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Transaction Packaging Material Inventory
            oOtherObject = New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, TransPackagingMaterialInventory).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' TransPallet 
            oOtherObject = New TransPallet(mSysArgs, mDbTransaction)
            ' Like TransPack, this count is called with the facility id alone.
            iRecordCount = DirectCast(oOtherObject, TransPallet).RecordCountByFacilityId(CInt(Value))
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Truck Load
            oOtherObject = New TruckLoad(mSysArgs, mDbTransaction)
            iRecordCount = DirectCast(oOtherObject, TruckLoad).RecordCountByFacilityId(CInt(Value), Date.Now)
            If iRecordCount > 0 Then
                oMethResult.ErrorMessage &= String.Concat(sClassName, " is currently assigned to ", iRecordCount.ToString, " ", oOtherObject.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
            End If

            ' Len returns 0 for Nothing as well as for an empty string, so a message that was
            ' never appended to counts as no errors. Errors are checked first, so ignoreWarnings
            ' can never turn a referenced facility into an OK result.
            If Len(oMethResult.ErrorMessage) > 0 Then
                ' return the errors
                DeleteRecordOK = oMethResult
            ElseIf ignoreWarnings Then
                ' Returns a brand-new OK result, so any warning text on oMethResult is dropped
                ' rather than passed on.
                DeleteRecordOK = New MethodResult(IMethodResult.MethodResultStatus.OK)
            ElseIf Len(oMethResult.WarningMessage) > 0 Then
                ' return any warnings
                DeleteRecordOK = oMethResult
            Else
                ' Reached only with no errors and no warnings, and it turns the starting Failed
                ' status into OK.
                oMethResult.Result = IMethodResult.MethodResultStatus.OK
                DeleteRecordOK = oMethResult
            End If
        End If
    End Function

    ''' <summary>
    ''' Sends the work to the base overload, passing a fresh Facility built from mSysArgs alone.
    ''' That instance is not given mDbTransaction, unlike the helper objects in DeleteRecordOK.
    ''' </summary>
    Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New Facility(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' An empty FilterArguments adds no conditions, so the filtered delete covers every facility
    ''' record that the default filter allows. Events are not broadcast and warnings are not
    ''' ignored.
    ''' </summary>
    Overrides Function DeleteAllRecords() As IMethodResult
        Dim oArgs As New FilterArguments

        Return DeleteRecordsByFilterArguments(oArgs, False, False)
    End Function

    ''' <summary>
    ''' Returns OK in every case and has no per-child logic yet. Any special cleanup a Facility
    ''' needs before deletion would go inside the Try, where an exception becomes a Failed result
    ''' with this message.
    ''' </summary>
    Protected Overrides Function DeleteChildren(Value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' This function is set up to add special logic required for deletion of this parent and its related children

        Try
            DeleteChildren = New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            DeleteChildren = New MethodResult("Error deleting child records for Facility", ex)
        End Try
    End Function

    ''' <summary>
    ''' Shared starting point for every DeleteRecordsBy method below, so each one builds its filter
    ''' the same way. When EnforceDelete is set, it first clears whatever parameters a new
    ''' FilterArguments starts with, so only the single condition the caller adds afterwards is
    ''' applied.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim oArgs As New FilterArguments()

        If EnforceDelete Then
            oArgs.ClearFilterParameters()
        End If

        Return oArgs
    End Function

    ''' <summary>
    ''' Each DeleteRecordsByX method in this file follows the same pattern: it takes the shared
    ''' filter, adds one equality condition on a single column, and hands off to
    ''' DeleteRecordsByFilterArguments. For example, passing 5 here targets every facility whose
    ''' FacilityTypeId equals 5, and broadcasting and warning handling are passed through unchanged.
    ''' </summary>
    Public Function DeleteRecordsByFacilityTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.FacilityTypeId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Deletes every facility belonging to the given entity. Whether deletion is blocked then
    ''' depends on the rules applied by DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByEntityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.EntityId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByCustomerGroupId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.CustomerGroupId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByPackerId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.PackerId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByGraderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.GraderId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' The filter is on the facility's own TransferToFacilityId column, so this removes the
    ''' facilities that transfer to the given facility, not the given facility itself.
    ''' </summary>
    Public Function DeleteRecordsByTransferToFacilityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.TransferToFacilityId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByAccountingBranchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.AccountingBranchId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByLocationRoomId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.LocationRoomId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByRegionId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.RegionId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Inwards and despatch formats are held in separate columns, so deleting by one leaves
    ''' facilities that only match the other untouched.
    ''' </summary>
    Public Function DeleteRecordsByInwardsCustomFileFormatId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.InwardsCustomFileFormatId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByDespatchCustomFileFormatId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.DespatchCustomFileFormatId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Matches only the inwards EDI delivery method column. The despatch and packrun methods each
    ''' have their own method below.
    ''' </summary>
    Public Function DeleteRecordsByInwardsEdiDeliveryMethodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.InwardsEdiDeliveryMethodId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByDespatchEdiDeliveryMethodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.DespatchEdiDeliveryMethodId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByPackrunCustomFileFormatId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.PackrunCustomFileFormatId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Last of the single-column helpers, and built the same way as the packrun custom file format
    ''' variant above.
    ''' </summary>
    Public Function DeleteRecordsByPackrunEdiDeliveryMethodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim oArgs As FilterArguments = GetDeleteFilterArguments()
        oArgs.PackrunEdiDeliveryMethodId("=") = value

        Return DeleteRecordsByFilterArguments(oArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Reverses a soft delete by clearing DeletedDate on a freshly opened copy of the record.
    ''' Failures throw ApplicationException, because this is a Sub and has no result to return. The
    ''' parent is always saved before any child is touched.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        ' this function unsets the ExpiryDateTime column to empty value for current object and all related children

        ' to perform an update of the record regardless of the config setting, a custom update is required

        Dim sValueColumnName As String = "DeletedDate"

        If sValueColumnName.Length <> 0 Then

            ' Uses a separate instance sharing this object's transaction, so the current object's
            ' loaded state is not changed by the reactivation.
            Dim oRecord As New Facility(mSysArgs, mDbTransaction)
            Dim oResult As IMethodResult
            Dim dExpiryDateTime As Date

            ' A record that cannot be opened stops the whole reactivation, before anything is
            ' saved.
            oResult = oRecord.OpenRecord(value)
            If oResult.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New ApplicationException(oResult.ErrorMessage)
            End If
            ' Captured before DeletedDate is cleared, because afterwards the original deletion
            ' time is lost. A DeletedDate of 10:30 gives a cutoff of 10:29, and that cutoff is
            ' passed on for the children.
            dExpiryDateTime = oRecord.DeletedDate.AddMinutes(-1)
            ' Setting the library's empty date value is what marks the record as no longer
            ' deleted.
            oRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' If this save fails, the exception skips ReActivateChildRecords, so children are
            ' never reactivated under a parent that is still deleted.
            oResult = oRecord.SaveRecord()
            If oResult.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New ApplicationException(oResult.ErrorMessage)
            End If

            ' Runs only after the parent has been saved successfully, and receives the original
            ' key together with the cutoff computed above.
            ReActivateChildRecords(value, dExpiryDateTime)

        End If

    End Sub

#End Region

End Class
