' Deletes Despatch records together with their dependent child records, and reactivates them by
' clearing the deleted date. For CSSData and SqlLite clients, DeleteRecord hands the whole job to
' DalvaVanProvider. For other clients it opens the record, runs DeleteRecordOK, removes nine child
' types through DeleteChildren and then issues the delete command inside the shared
' mDbTransaction. Each DeleteRecordsBy method builds a one-condition filter from
' GetDeleteFilterArguments and hands it to the inherited DeleteRecordsByFilterArguments.
' Reactivation runs in the other order: the parent is saved with an empty deleted date first, then
' ReActivateChildRecords walks seventeen child types, and deletion reports problems as
' IMethodResult values while reactivation throws.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.Core.Data
Imports System.Data.Common
Imports System.Linq

Partial Public Class Despatch
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject
    Implements IOperationalCostClass

#Region "Integration Platform Interface Properties"
#End Region

#Region "Delete Records"

    ''' <summary>
    ''' Returns an IMethodResult instead of throwing: on the database branch every exception inside
    ''' the Try is turned into a failed result. EnforceDelete, set elsewhere on this object, skips
    ''' the already-deleted shortcut and is also passed on to the provider and to every child
    ''' delete.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As IMethodResult
        ' Equals compares against a boxed Integer zero, so an ID of 0 passed as an Integer is
        ' refused before any database work, and the message names the class through
        ' ClassNameAsWords.
        If value.Equals(0) Then
            ' no ID passed
            result = New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where DespatchID has not been specified.")
        ElseIf mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.CSSData Or mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.SqlLite Then

            ' CSSData and SqlLite clients hand the whole delete to DalvaVanProvider. The open,
            ' deleted-date, DeleteRecordOK and child steps on the other branch are not run on
            ' this path.
            result = New MethodResult
            ' The provider signals success with a Boolean and is handed result.ErrorMessage for
            ' its message; a False return maps to DeleteError rather than Failed.
            If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                result.Result = IMethodResult.MethodResultStatus.DeleteError
            Else
                ' Events are raised only after the provider reports success, and they carry the ID
                ' exactly as it was passed in.
                If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)

                result.Result = IMethodResult.MethodResultStatus.Successful
            End If

        Else
            ' From here on, an exception from opening, checking, child deletes or the delete
            ' command is caught below and returned as a result, so callers get no exception from
            ' this branch.
            Try
                ' Establish record status;. Dont bother saving history on deleted
                result = Me.OpenRecord(value)

                ' Check deleted date
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    ' If the record cannot be opened, that result is handed back unchanged and
                    ' nothing is deleted.
                    Return result
                ElseIf Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                ' Check that the record can be deleted
                result = Me.DeleteRecordOK(value, True)
                ' Any non-Successful answer from DeleteRecordOK stops the delete before any child
                ' record is touched.
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return result
                End If

                ' Delete children BEFORE deleting the record.
                result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                ' A child failure returns at once and leaves the parent row in place. Child
                ' deletes that already ran are not undone here; they share mDbTransaction with
                ' this object.
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return result
                End If

                ' The filter is cleared and then given a single Id equality condition, so the
                ' command targets only this record; for example, value 57 gives Id = 57.
                Dim args As New FilterArguments()
                With args
                    .ClearFilterParameters()
                    .Id("=") = CInt(value)
                End With

                ' The command is built from the filter, runs inside mDbTransaction alongside the
                ' child deletes, and is disposed by Using once executed.
                Using cmd = CreateDeleteDbCommand(args)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using
                ' The flag and the audit entry are set only after the command ran without
                ' throwing; if it throws, neither happens and the Catch returns an error result
                ' instead.
                Me.RecordIsDeleted = True
                Me.DeleteRecordAudit()

                ' Broadcasting comes last, so listeners hear of the delete only once the row, the
                ' flag and the audit are done.
                If broadCastEvents Then
                    Me.Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                End If

                result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

            Catch ex As Exception
                ' SQL Server error 547 is a constraint conflict, raised when another row still
                ' references this despatch, and it gets a foreign-key message built by
                ' CoreApplication. Other SqlExceptions and non-SQL exceptions get the generic
                ' message with the exception attached.
                If TypeOf ex Is System.Data.SqlClient.SqlException Then
                    If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        ' Error message regarding conflict with foreign key reference
                        result = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        result = New MethodResult("Error Deleting 'Despatch' Record: " & ex.Message, ex)
                    End If
                Else
                    result = New MethodResult("Error Deleting 'Despatch' Record: " & ex.Message, ex)
                End If
                Return result
            End Try

        End If
        ' The zero-ID and provider branches reach this line, and the database branch also falls
        ' through here after setting result inside the Try.
        Return result
    End Function

    ''' <summary>
    ''' Delegates to the inherited overload and passes it a new Despatch built from mSysArgs alone;
    ''' unlike the child instances in DeleteChildren, that instance is not given mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New Despatch(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments with no condition added, and it is not cleared the way
    ''' GetDeleteFilterArguments clears it under EnforceDelete. Events are not broadcast and
    ''' warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' Will delete all referenced child objects using function: DeleteByXXXXXX(ByVal XXXXXXID As Integer)
    ''' where XXXXXX is the name of the child object and XXXXXXID is its unique ID  
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        ' Nine child types are deleted in a fixed order, each through a new instance that shares
        ' mDbTransaction and copies this object's EnforceDelete. The first non-Successful result
        ' is returned as it is and the later child types are skipped; an exception from any of
        ' them becomes a generic failure result.
        Try
            Dim ownedRecordResult As IMethodResult
            'DespatchCost
            ownedRecordResult = New DespatchCost(mSysArgs, mDbTransaction) With {
                .EnforceDelete = EnforceDelete
            }.DeleteRecordsByDespatchId(CInt(value), broadCastEvents, ignoreWarnings)
            If ownedRecordResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return ownedRecordResult
            End If

            'DespatchHandlingUnitSummary
            ownedRecordResult = New DespatchHandlingUnitSummary(mSysArgs, mDbTransaction) With {
                .EnforceDelete = EnforceDelete
            }.DeleteRecordsByDespatchId(CInt(value), broadCastEvents, ignoreWarnings)
            If ownedRecordResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return ownedRecordResult
            End If

            'DespatchPalletsAtFront
            ownedRecordResult = New DespatchPalletsAtFront(mSysArgs, mDbTransaction) With {
                .EnforceDelete = EnforceDelete
            }.DeleteRecordsByDespatchId(CInt(value), broadCastEvents, ignoreWarnings)
            If ownedRecordResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return ownedRecordResult
            End If

            'DespatchPalletSummary
            ownedRecordResult = New DespatchPalletSummary(mSysArgs, mDbTransaction) With {
                .EnforceDelete = EnforceDelete
            }.DeleteRecordsByDespatchId(CInt(value), broadCastEvents, ignoreWarnings)
            If ownedRecordResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return ownedRecordResult
            End If

            'DespatchSundryCost
            ownedRecordResult = New DespatchSundryCost(mSysArgs, mDbTransaction) With {
                .EnforceDelete = EnforceDelete
            }.DeleteRecordsByDespatchId(CInt(value), broadCastEvents, ignoreWarnings)
            If ownedRecordResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return ownedRecordResult
            End If

            'FreightLeg
            ownedRecordResult = New FreightLeg(mSysArgs, mDbTransaction) With {
                .EnforceDelete = EnforceDelete
            }.DeleteRecordsByDespatchId(CInt(value), broadCastEvents, ignoreWarnings)
            If ownedRecordResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return ownedRecordResult
            End If

            'TempRecorderPallet
            ownedRecordResult = New TempRecorderPallet(mSysArgs, mDbTransaction) With {
                .EnforceDelete = EnforceDelete
            }.DeleteRecordsByDespatchId(CInt(value), broadCastEvents, ignoreWarnings)
            If ownedRecordResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return ownedRecordResult
            End If

            'TruckLoadPallet
            ownedRecordResult = New TruckLoadPallet(mSysArgs, mDbTransaction) With {
                .EnforceDelete = EnforceDelete
            }.DeleteRecordsByDespatchId(CInt(value), broadCastEvents, ignoreWarnings)
            If ownedRecordResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return ownedRecordResult
            End If

            'OrderLine
            ownedRecordResult = New OrderLine(mDbTransaction) With {
                .EnforceDelete = EnforceDelete
            }.DeleteRecordsByDespatchId(CInt(value), broadCastEvents, ignoreWarnings)
            If ownedRecordResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return ownedRecordResult
            End If
            ' Success is reported only when all nine child deletes returned Successful.
            result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Despatch", ex)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' When EnforceDelete is set, any parameters a new FilterArguments starts with are cleared, so
    ''' only the single condition each caller adds applies; otherwise those starting parameters stay
    ''' in the filter alongside it.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    ''' <summary>
    ''' Deletes every despatch whose OrderId equals value, for example 42 gives OrderId = 42, and
    ''' leaves the per-record work to the inherited DeleteRecordsByFilterArguments with the caller's
    ''' event and warning flags. The DeleteRecordsBy methods below follow the same pattern on other
    ''' columns.
    ''' </summary>
    Public Function DeleteRecordsByOrderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .OrderId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Because this matches on status, one call removes every despatch currently in the given
    ''' status, not a single record.
    ''' </summary>
    Public Function DeleteRecordsByDespatchStatusId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .DespatchStatusId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByEntityAddressId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .EntityAddressId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsBySupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .SupplierId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Only LocalTransportCompanyId is matched, so a company that appears on a despatch solely as
    ''' the out-of-town carrier leaves that despatch untouched.
    ''' </summary>
    Public Function DeleteRecordsByLocalTransportCompanyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .LocalTransportCompanyId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Counterpart of the local variant; only OutofTownTransportCompanyId is matched here.
    ''' </summary>
    Public Function DeleteRecordsByOutofTownTransportCompanyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .OutofTownTransportCompanyId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsBySourceFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .SourceFacilityId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByContainerTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .ContainerTypeId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByFreightForwarderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .FreightForwarderId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByTruckLoadId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .TruckLoadId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByFreightChargeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .FreightChargeId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByDestinationPortId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .DestinationPortId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

    Public Function DeleteRecordsByDestinationPlantingId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim args As FilterArguments = GetDeleteFilterArguments()
        With args
            .DestinationPlantingId("=") = value
        End With

        Return Me.DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)

    End Function

#End Region

#Region "OperationalCost Interface"

#End Region

#Region "RecordReActivation"
    ''' <summary>
    ''' Unlike the delete methods, failures here throw an ApplicationException carrying the result's
    ''' message. The work is done on a separate Despatch opened in the same transaction, so this
    ''' method leaves the calling object's loaded state as it was.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        Dim lstName As String = "DeletedDate"
        If lstName.Length = 0 Then Return

        Dim ThisDelete As New Despatch(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = ThisDelete.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' This value is computed before the next line clears DeletedDate. The child lookups
        ' receive the parent's deletion time one minute earlier; for example, a despatch deleted
        ' at 10:30:00 passes 10:29:00.
        Dim originalDeletedDate As DateTime = ThisDelete.DeletedDate.AddMinutes(-1)
        ' Writing the library's empty date value is what marks the despatch active again, and
        ' nothing reaches the database until SaveRecord succeeds.
        ThisDelete.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

        ' Children are reactivated only after the parent save succeeds; a failed save throws
        ' before any child is touched.
        result = ThisDelete.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Finally reactivate child records
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Walks seventeen child types in a fixed order, all sharing mDbTransaction. For each type it
    ''' lists the records tied to this despatch ID and originalDeletedDate and reactivates each one.
    ''' An exception from any child ends the walk, and children already reactivated are not reverted
    ''' by this method.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' Reactivate any DespatchAllocatePack
        Dim ThisChild1 As New DespatchAllocatePack(mSysArgs, mDbTransaction)
        Dim Children1 As List(Of DespatchAllocatePack) = ThisChild1.ListAsDespatchAllocatePacksByDespatchId(CInt(value), originalDeletedDate)
        ' Each child is reactivated through its own ReActivateRecord, keyed by its own ID rather
        ' than the despatch ID.
        For Each Child As DespatchAllocatePack In Children1
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any DespatchAllocatePallet
        Dim ThisChild2 As New DespatchAllocatePallet(mSysArgs, mDbTransaction)
        Dim Children2 As List(Of DespatchAllocatePallet) = ThisChild2.ListAsDespatchAllocatePalletsByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As DespatchAllocatePallet In Children2
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any DespatchAllocatePartPallet
        Dim ThisChild3 As New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
        Dim Children3 As List(Of DespatchAllocatePartPallet) = ThisChild3.ListAsDespatchAllocatePartPalletsByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As DespatchAllocatePartPallet In Children3
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any DespatchCost
        Dim ThisChild4 As New DespatchCost(mSysArgs, mDbTransaction)
        Dim Children4 As List(Of DespatchCost) = ThisChild4.ListAsDespatchCostsByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As DespatchCost In Children4
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any DespatchHandlingUnitSummary
        Dim ThisChild5 As New DespatchHandlingUnitSummary(mSysArgs, mDbTransaction)
        Dim Children5 As List(Of DespatchHandlingUnitSummary) = ThisChild5.ListAsDespatchHandlingUnitSummarysByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As DespatchHandlingUnitSummary In Children5
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any DespatchPack
        Dim ThisChild6 As New DespatchPack(mSysArgs, mDbTransaction)
        Dim Children6 As List(Of DespatchPack) = ThisChild6.ListAsDespatchPacksByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As DespatchPack In Children6
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any DespatchPackagingMaterialSummary
        Dim ThisChild7 As New DespatchPackagingMaterialSummary(mSysArgs, mDbTransaction)
        Dim Children7 As List(Of DespatchPackagingMaterialSummary) = ThisChild7.ListAsDespatchPackagingMaterialSummarysByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As DespatchPackagingMaterialSummary In Children7
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any DespatchPallet
        Dim ThisChild8 As New DespatchPallet(mSysArgs, mDbTransaction)
        Dim Children8 As List(Of DespatchPallet) = ThisChild8.ListAsDespatchPalletsByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As DespatchPallet In Children8
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any DespatchPalletsAtFront
        Dim ThisChild9 As New DespatchPalletsAtFront(mSysArgs, mDbTransaction)
        Dim Children9 As List(Of DespatchPalletsAtFront) = ThisChild9.ListAsDespatchPalletsAtFrontsByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As DespatchPalletsAtFront In Children9
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any DespatchPalletSummary
        Dim ThisChild10 As New DespatchPalletSummary(mSysArgs, mDbTransaction)
        Dim Children10 As List(Of DespatchPalletSummary) = ThisChild10.ListAsDespatchPalletSummarysByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As DespatchPalletSummary In Children10
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any DespatchProductSummary
        Dim ThisChild11 As New DespatchProductSummary(mSysArgs, mDbTransaction)
        Dim Children11 As List(Of DespatchProductSummary) = ThisChild11.ListAsDespatchProductSummarysByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As DespatchProductSummary In Children11
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any DespatchSundryCost
        Dim ThisChild12 As New DespatchSundryCost(mSysArgs, mDbTransaction)
        Dim Children12 As List(Of DespatchSundryCost) = ThisChild12.ListAsDespatchSundryCostsByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As DespatchSundryCost In Children12
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any FreightLeg
        Dim ThisChild13 As New FreightLeg(mSysArgs, mDbTransaction)
        Dim Children13 As List(Of FreightLeg) = ThisChild13.ListAsFreightLegsByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As FreightLeg In Children13
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any OrderLine
        Dim ThisChild14 As New OrderLine(mSysArgs, mDbTransaction)
        Dim Children14 As List(Of OrderLine) = ThisChild14.ListAsOrderLinesByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As OrderLine In Children14
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any SalesInvoice
        Dim ThisChild15 As New SalesInvoice(mSysArgs, mDbTransaction)
        Dim Children15 As List(Of SalesInvoice) = ThisChild15.ListAsSalesInvoicesByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As SalesInvoice In Children15
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any TempRecorderPallet
        Dim ThisChild16 As New TempRecorderPallet(mSysArgs, mDbTransaction)
        Dim Children16 As List(Of TempRecorderPallet) = ThisChild16.ListAsTempRecorderPalletsByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As TempRecorderPallet In Children16
            Child.ReActivateRecord(Child.ID)
        Next

        ' Reactivate any TruckLoadPallet
        Dim ThisChild17 As New TruckLoadPallet(mSysArgs, mDbTransaction)
        Dim Children17 As List(Of TruckLoadPallet) = ThisChild17.ListAsTruckLoadPalletsByDespatchId(CInt(value), originalDeletedDate)
        For Each Child As TruckLoadPallet In Children17
            Child.ReActivateRecord(Child.ID)
        Next


    End Sub

#End Region

    ''' <summary>
    ''' Returns a query over despatches by passing a fresh, unmodified FilterArguments to the
    ''' overload, so any default conditions that type starts with still apply.
    ''' </summary>
    Public Function Despatchs() As IQueryable(Of Despatch)

        Return Despatchs(New Despatch.FilterArguments)

    End Function

End Class
