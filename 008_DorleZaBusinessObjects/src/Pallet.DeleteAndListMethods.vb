' Supplies Pallet's delete, reactivation and list operations, with much of the work split on
' mSysArgs.ClientType. Mobile and web-service clients hand deletion checks to
' mSysArgs.DalvaVanProvider, while other clients count each dependent record type locally. The
' foreign-key deletes each build a filter through GetDeleteFilterArguments, add one equality
' condition and pass it to the inherited DeleteRecordsByFilterArguments. Reactivation clears and
' saves the pallet before walking its dependent types with a date read from the pallet first. List
' methods read [dbo].[Pallet], and dataset fetches and generic operations go to the provider for
' two remote client types.
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

Partial Public Class Pallet
    Inherits BaseBusinessClass

#Region "Methods"
    ''' <summary>
    ''' Check that the record is able to be deleted
    ''' This procedure can be overridden to incorporate any business rules which need to be checked.
    ''' This should not be called from here, it should be called from the DeleteRecord Method
    ''' </summary>
    ''' <returns>String, Empty is OK, otherwise contains error to pass back to user</returns>
    ''' <remarks>Can be overriden to incorporate any business rules which need to be checked</remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' Starts as Fail, so every return below that does not assign Result reports failure. Only
        ' an explicit assignment or a fresh MethodResult turns the outcome into Success.
        Dim objResult As New MethodResult(MethodResultStatus.Fail)

        ' The client type decides where the rules run. Mobile and web-service clients delegate to
        ' the data provider and return at once, and every other client type falls through to the
        ' local checks in Case Else.
        Select Case mSysArgs.ClientType

            ' The provider is given this object, the id, the result's two message properties and
            ' ignoreWarnings. Only its Boolean return decides between Success and Fail.
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebService

                'Call Data Provider Procedure
                If _
                    mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, objResult.ErrorMessage, objResult.WarningMessage,
                                                            ignoreWarnings) Then
                    objResult.Result = MethodResultStatus.Success
                Else
                    objResult.Result = MethodResultStatus.Fail
                End If

                Return objResult

            Case Else

                Dim dataTypeName As String
                Dim recordCount As Integer

                ' Read once so that each message below starts with the same readable name of this
                ' class.
                dataTypeName = ClassNameAsWords

                'Check Credit Pack
                Dim creditPack As New CreditPack(mSysArgs, mDbTransaction)
                ' Each of the fourteen dependent types below is counted by pallet id, with
                ' Date.Now as the second argument. A count above zero appends one line and does
                ' not stop the checks, so the user sees every blocking type together. For example,
                ' 3 CreditPack matches append "<this class's words> is currently assigned to 3
                ' <CreditPack's words> record(s), cannot delete" plus a line break.
                recordCount = creditPack.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & creditPack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Credit Pallet
                Dim creditPallet As New CreditPallet(mSysArgs, mDbTransaction)
                recordCount = creditPallet.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & creditPallet.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Despatch Allocate Pack
                Dim despatchAllocatePack As New DespatchAllocatePack(mSysArgs, mDbTransaction)
                recordCount = despatchAllocatePack.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & despatchAllocatePack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Despatch Allocate Pallet
                Dim despatchAllocatePallet As New DespatchAllocatePallet(mSysArgs, mDbTransaction)
                recordCount = despatchAllocatePallet.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & despatchAllocatePallet.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Despatch Allocate Part Pallet
                Dim despatchAllocatePartPallet As New DespatchAllocatePartPallet(mSysArgs, mDbTransaction)
                recordCount = despatchAllocatePartPallet.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & despatchAllocatePartPallet.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Despatch Pack
                Dim despatchPack As New DespatchPack(mSysArgs, mDbTransaction)
                recordCount = despatchPack.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & despatchPack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Despatch Pallet
                Dim despatchPallet As New DespatchPallet(mSysArgs, mDbTransaction)
                recordCount = despatchPallet.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & despatchPallet.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Inwards Receipt Pack
                Dim inwardsReceiptPack As New InwardsReceiptPack(mSysArgs, mDbTransaction)
                recordCount = inwardsReceiptPack.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & inwardsReceiptPack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Pack
                Dim pack As New Pack(mSysArgs, mDbTransaction)
                recordCount = pack.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & pack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Pallet Market
                Dim palletMarket As New PalletMarket(mSysArgs, mDbTransaction)
                recordCount = palletMarket.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & palletMarket.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Pallet Temperature
                Dim palletTemperature As New PalletTemperature(mSysArgs, mDbTransaction)
                recordCount = palletTemperature.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & palletTemperature.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Pallet To Pallet Indicator
                Dim palletToPalletIndicator As New PalletToPalletIndicator(mSysArgs, mDbTransaction)
                recordCount = palletToPalletIndicator.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & palletToPalletIndicator.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Rework Run Pack
                Dim reworkRunPack As New ReworkRunPack(mSysArgs, mDbTransaction)
                recordCount = reworkRunPack.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & reworkRunPack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                'Check Write Off Pack
                Dim writeOffPack As New WriteOffPack(mSysArgs, mDbTransaction)
                recordCount = writeOffPack.RecordCountByPalletId(value, Date.Now)
                If recordCount > 0 Then
                    objResult.ErrorMessage &= dataTypeName & _
                        " is currently assigned to " & recordCount.ToString & " " & writeOffPack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                ' Any appended error line ends the method here with the status still Fail, so
                ' ignoreWarnings cannot override a blocking reference.
                If Len(objResult.ErrorMessage) > 0 Then
                    Return objResult
                End If

                ' Reached only when no error line was added. A new result is returned instead of
                ' objResult, so any warning text already on objResult is dropped.
                If ignoreWarnings Then
                    Return New MethodResult(MethodResultStatus.Success)
                End If

                ' Without ignoreWarnings, any warning text returns objResult still marked Fail, so
                ' warnings block the delete unless the caller passes ignoreWarnings as True.
                If Len(objResult.WarningMessage) > 0 Then
                    Return objResult
                End If

                ' No errors and no warnings, so the delete may go ahead.
                objResult.Result = MethodResultStatus.Success
                Return objResult

        End Select

    End Function

    ''' <summary>
    ''' Delete the records for the specified list of ids
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, _
                                    broadCastEvents As Boolean, ignoreWarnings As Boolean, _
                                    allowEnforcedDelete As Boolean) As IMethodResult

        ' Passes a new Pallet, built from mSysArgs alone and without mDbTransaction, together with
        ' all four arguments to the inherited overload that does the work.
        Return DeleteRecordsByIds(New Pallet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Will attempt to delete all records
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArguments As New FilterArguments

        ' Nothing is added to this FilterArguments, and the call passes False for both
        ' broadcasting events and ignoring warnings. Warnings raised on this path are therefore
        ' not overridden here.
        Return DeleteRecordsByFilterArguments(filterArguments, False, False)

    End Function

    ''' <summary>
    ''' Pack is the only dependent type deleted in this method, matched by pallet id. The other
    ''' types counted in DeleteRecordOK are not touched here.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, _
                                                broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Dim objResult As IMethodResult

        Try

            'PACK

            Dim objPack As New Pack(mSysArgs, mDbTransaction)
            ' EnforceDelete is copied before the delete call so that the Pack deletion runs in the
            ' same enforced or normal mode as this pallet's delete.
            objPack.EnforceDelete = EnforceDelete

            objResult = objPack.DeleteRecordsByPalletId(value, _
                broadCastEvents, ignoreWarnings)

            ' A Pack result other than Success is returned unchanged, so its own messages reach
            ' the caller of DeleteChildren.
            If objResult.Result <> MethodResultStatus.Success Then
                Return objResult
            End If


            Return New MethodResult(MethodResultStatus.Success)

        Catch ex As Exception
            ' Any exception raised while deleting is turned into a MethodResult built from this
            ' message and the exception, instead of being thrown on.
            Return New MethodResult("Error deleting child records for Pallet", ex)

        End Try

    End Function

    ''' <summary>
    ''' Get filter arguments for deleting
    ''' </summary>
    ''' <remarks>Filter parameters are cleared if EnforceDelete has been requested</remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments
        ' ClearFilterParameters is called only when EnforceDelete is set. Each DeleteRecordsBy
        ' method adds its single condition after this returns, so the clearing never removes that
        ' condition.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs

    End Function

    ''' <summary>
    ''' Will attempt to delete records based on FK value :- PalletStatusId
    ''' </summary>
    Public Function DeleteRecordsByPalletStatusId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        ' The filter must come from GetDeleteFilterArguments before the condition is set, because
        ' clearing afterwards would also remove the condition.
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' The "=" key adds an equality condition, so a value of 4 gives PalletStatusId = 4. The
        ' methods below follow the same three steps, each with its own column.
        filterArgs.PalletStatusId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- PalletTypeId
    ''' </summary>
    Public Function DeleteRecordsByPalletTypeId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- InwardsReceiptId
    ''' </summary>
    Public Function DeleteRecordsByInwardsReceiptId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.InwardsReceiptId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- TippedPackrunId
    ''' </summary>
    Public Function DeleteRecordsByTippedPackrunId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.TippedPackrunId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- FacilityId
    ''' </summary>
    Public Function DeleteRecordsByFacilityId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' The value is typed Int32, so a caller holding an Object id must convert it before
        ' calling any of these foreign-key deletes.
        filterArgs.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- ProductId
    ''' </summary>
    Public Function DeleteRecordsByProductId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- LocationRoomId
    ''' </summary>
    Public Function DeleteRecordsByLocationRoomId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.LocationRoomId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- LocationRowId
    ''' </summary>
    Public Function DeleteRecordsByLocationRowId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.LocationRowId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- SourcePalletId
    ''' </summary>
    Public Function DeleteRecordsBySourcePalletId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SourcePalletId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- HarvestEventId
    ''' </summary>
    Public Function DeleteRecordsByHarvestEventId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.HarvestEventId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- AllocatedPackrunId
    ''' </summary>
    Public Function DeleteRecordsByAllocatedPackrunId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.AllocatedPackrunId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- StorageTypeId
    ''' </summary>
    Public Function DeleteRecordsByStorageTypeId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.StorageTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- PickTypeId
    ''' </summary>
    Public Function DeleteRecordsByPickTypeId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PickTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- LocationColumnId
    ''' </summary>
    Public Function DeleteRecordsByLocationColumnId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.LocationColumnId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- LocationHeightId
    ''' </summary>
    Public Function DeleteRecordsByLocationHeightId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.LocationHeightId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Will attempt to delete records based on FK value :- LocationRoomAreaId
    ''' </summary>
    Public Function DeleteRecordsByLocationRoomAreaId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.LocationRoomAreaId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Will remove the DeletedDate for the given record if not already null
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        Dim currentRecord As New Pallet(mSysArgs, mDbTransaction)
        ' The record is reloaded into a separate Pallet that shares mSysArgs and mDbTransaction,
        ' so this instance's own fields are left as they are. A failed open throws with the
        ' result's ErrorMessage.
        Dim objResult As IMethodResult = currentRecord.OpenRecord(value)
        If objResult.Result <> MethodResultStatus.Success Then Throw New ApplicationException(objResult.ErrorMessage)

        ' Read before DeletedDate is overwritten on the next line, with one minute subtracted. A
        ' DeletedDate of 10:30 gives 10:29, and that value is what the child lists are queried
        ' with.
        Dim originalDeletedDate As Date = currentRecord.DeletedDate.AddMinutes(-1)
        currentRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' Saved before the children are processed, so a failed save throws and leaves every child
        ' record untouched.
        objResult = currentRecord.SaveRecord()
        If objResult.Result <> MethodResultStatus.Success Then Throw New ApplicationException(objResult.ErrorMessage)

        ' Child reactivation runs only after the parent save has succeeded.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Will remove the DeletedDate for the given record if not already null
    ''' </summary>
    ''' <remarks>Uses original DeletedDate to ensure that only records which were deleted at the same time are reactivated</remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        'Refresh CreditPack Child records
        Dim creditPack As New CreditPack(mSysArgs, mDbTransaction)
        ' Each child type is listed by pallet id and originalDeletedDate, and every listed record
        ' then reactivates itself by its own ID. There is no Try here, so an exception from one
        ' child ends the method and the later child types are skipped.
        Dim creditPackList As List(Of CreditPack) = creditPack.ListAsCreditPacksByPalletId(value, originalDeletedDate)
        For Each currentCreditPack In creditPackList
            currentCreditPack.ReActivateRecord(currentCreditPack.ID)
        Next

        'Refresh CreditPallet Child records
        Dim creditPallet As New CreditPallet(mSysArgs, mDbTransaction)
        Dim creditPalletList As List(Of CreditPallet) = creditPallet.ListAsCreditPalletsByPalletId(value, originalDeletedDate)
        For Each currentCreditPallet In creditPalletList
            currentCreditPallet.ReActivateRecord(currentCreditPallet.ID)
        Next

        'Refresh DespatchAllocatePack Child records
        Dim despatchAllocatePack As New DespatchAllocatePack(mSysArgs, mDbTransaction)
        Dim despatchAllocatePackList As List(Of DespatchAllocatePack) = despatchAllocatePack.ListAsDespatchAllocatePacksByPalletId(value, originalDeletedDate)
        For Each currentDespatchAllocatePack In despatchAllocatePackList
            currentDespatchAllocatePack.ReActivateRecord(currentDespatchAllocatePack.ID)
        Next

        'Refresh DespatchAllocatePallet Child records
        Dim despatchAllocatePallet As New DespatchAllocatePallet(mSysArgs, mDbTransaction)
        Dim despatchAllocatePalletList As List(Of DespatchAllocatePallet) = despatchAllocatePallet.ListAsDespatchAllocatePalletsByPalletId(value, originalDeletedDate)
        For Each currentDespatchAllocatePallet In despatchAllocatePalletList
            currentDespatchAllocatePallet.ReActivateRecord(currentDespatchAllocatePallet.ID)
        Next

        'Refresh DespatchPack Child records
        Dim despatchPack As New DespatchPack(mSysArgs, mDbTransaction)
        Dim despatchPackList As List(Of DespatchPack) = despatchPack.ListAsDespatchPacksByPalletId(value, originalDeletedDate)
        For Each currentDespatchPack In despatchPackList
            currentDespatchPack.ReActivateRecord(currentDespatchPack.ID)
        Next

        'Refresh DespatchPallet Child records
        Dim despatchPallet As New DespatchPallet(mSysArgs, mDbTransaction)
        Dim despatchPalletList As List(Of DespatchPallet) = despatchPallet.ListAsDespatchPalletsByPalletId(value, originalDeletedDate)
        For Each currentDespatchPallet In despatchPalletList
            currentDespatchPallet.ReActivateRecord(currentDespatchPallet.ID)
        Next

        'Refresh InwardsReceiptPack Child records
        Dim inwardsReceiptPack As New InwardsReceiptPack(mSysArgs, mDbTransaction)
        Dim inwardsReceiptPackList As List(Of InwardsReceiptPack) = inwardsReceiptPack.ListAsInwardsReceiptPacksByPalletId(value, originalDeletedDate)
        For Each currentInwardsReceiptPack In inwardsReceiptPackList
            currentInwardsReceiptPack.ReActivateRecord(currentInwardsReceiptPack.ID)
        Next

        'Refresh Pack Child records
        Dim pack As New Pack(mSysArgs, mDbTransaction)
        ' Packs are handled in the same fixed sequence as the other types. An empty list simply
        ' skips the loop and moves on to the next type.
        Dim packList As List(Of Pack) = pack.ListAsPacksByPalletId(value, originalDeletedDate)
        For Each currentPack In packList
            currentPack.ReActivateRecord(currentPack.ID)
        Next

        'Refresh PalletMarket Child records
        Dim palletMarket As New PalletMarket(mSysArgs, mDbTransaction)
        Dim palletMarketList As List(Of PalletMarket) = palletMarket.ListAsPalletMarketsByPalletId(value, originalDeletedDate)
        For Each currentPalletMarket In palletMarketList
            currentPalletMarket.ReActivateRecord(currentPalletMarket.ID)
        Next

        'Refresh PalletTemperature Child records
        Dim palletTemperature As New PalletTemperature(mSysArgs, mDbTransaction)
        Dim palletTemperatureList As List(Of PalletTemperature) = palletTemperature.ListAsPalletTemperaturesByPalletId(value, originalDeletedDate)
        For Each currentPalletTemperature In palletTemperatureList
            currentPalletTemperature.ReActivateRecord(currentPalletTemperature.ID)
        Next

        'Refresh PalletToPalletIndicator Child records
        Dim palletToPalletIndicator As New PalletToPalletIndicator(mSysArgs, mDbTransaction)
        Dim palletToPalletIndicatorList As List(Of PalletToPalletIndicator) = palletToPalletIndicator.ListAsPalletToPalletIndicatorsByPalletId(value, originalDeletedDate)
        For Each currentPalletToPalletIndicator In palletToPalletIndicatorList
            currentPalletToPalletIndicator.ReActivateRecord(currentPalletToPalletIndicator.ID)
        Next

        'Refresh ReworkRunPack Child records
        Dim reworkRunPack As New ReworkRunPack(mSysArgs, mDbTransaction)
        Dim reworkRunPackList As List(Of ReworkRunPack) = reworkRunPack.ListAsReworkRunPacksByPalletId(value, originalDeletedDate)
        For Each currentReworkRunPack In reworkRunPackList
            currentReworkRunPack.ReActivateRecord(currentReworkRunPack.ID)
        Next

        'Refresh WriteOffPack Child records
        Dim writeOffPack As New WriteOffPack(mSysArgs, mDbTransaction)
        Dim writeOffPackList As List(Of WriteOffPack) = writeOffPack.ListAsWriteOffPacksByPalletId(value, originalDeletedDate)
        For Each currentWriteOffPack In writeOffPackList
            currentWriteOffPack.ReActivateRecord(currentWriteOffPack.ID)
        Next

    End Sub

#End Region

#Region "List Methods"

    ''' <summary>
    ''' Will return the entire list of Pallets
    ''' </summary>
    Public Function Pallets() As IQueryable(Of Pallet)

        ' A new FilterArguments is passed, so this method adds no conditions of its own before the
        ' private overload runs.
        Return Pallets(New FilterArguments)

    End Function

    ''' <summary>
    ''' Will return the entire list of Pallets defined by the FilterArguments object passed in
    ''' </summary>
    Private Function Pallets(filterArgs As IFilterArguments) As IQueryable(Of Pallet)

        Dim t As New List(Of Pallet)
        Dim sb As New Text.StringBuilder
        sb.Append("SELECT ")
        ' The column list is fixed, so OpenRecordByDataRow receives rows holding only these
        ' columns. A column added to the table but not listed here will not reach the loaded
        ' objects.
        sb.Append(" PalletId, PalletNumber, PalletStatusId, PalletTypeId, InwardsReceiptId, TippedPackrunId, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder, FacilityId, FullPalletNumber, ProductId, AllowMixedMaterial, MixedMaterial, LocationRoomId, LocationRowId, LocationColumn, SourcePalletId, PartPallet, HarvestEventId, AllocatedPackrunId, StorageTypeId, PickTypeId, AlternatePalletNumber, ExportedOverApi, LocationColumnId, LocationHeightId, LocationRoomAreaId, ExternalPalletNumber")
        sb.Append(" FROM [dbo].[Pallet]")
        Dim strSQL As String = sb.ToString
        ' An empty order-by string is passed, so this method asks for no particular row order.
        Dim strOrderBy As String = String.Empty

        Dim dt As DataTable
        ' The command is built from the connection, the transaction, the filter and the SQL. Using
        ' disposes it once the DataTable has been filled, and the table remains usable afterwards.
        Using objcmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strOrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, objcmd)
        End Using

        Dim obj As Pallet
        For Each objRow As DataRow In dt.Rows
            ' Each row gets its own Pallet that shares this object's mSysArgs and mDbTransaction.
            obj = New Pallet(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(objRow)
            t.Add(obj)
        Next
        ' The list becomes an array wrapped by AsQueryable, so any further LINQ on the result runs
        ' in memory over the loaded objects rather than as SQL. An empty table gives an empty
        ' queryable.
        Return t.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        ' Delegates with a new FilterArguments, so no conditions are added by this overload.
        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Return the data as a sorted DataTable for a ComboBox Control
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable

        ' Delegates with a new FilterArguments, whose OptionalStringArgument then decides which
        ' query the overload below builds.
        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' The combo list: PalletId as [ID] and PalletNumber as [Number], ordered by number.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql, orderBySql As String
        ' Only an empty OptionalStringArgument has a query. Any other value throws a
        ' SystemException before any SQL is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[Pallet].PalletId AS [ID], [dbo].[Pallet].PalletNumber AS [Number] FROM [dbo].[Pallet]"
                orderBySql = " ORDER BY [dbo].[Pallet].PalletNumber ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text comes from CreateWhereFromArrayList over the same filterArgs, and an
        ' empty string is passed as the final argument.
        Return FetchListForComboControl(filterArgs, selectSql, Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs), orderBySql, "")
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' Passes String.Empty as the second argument to the two-argument FetchList overload.
        Return FetchList(filterArgs, String.Empty)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        ' Only WebServiceClient and WinCommFoundationClient forward to the provider, and every
        ' other client type throws. Me.GetType.Name gives the runtime type, so a fetchName of "X"
        ' on a plain Pallet reports "FetchName = X is not supported for Pallet".
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Uses the same client-type split as FetchDataSet, but unsupported types get False and a
    ''' message through errmsg instead of an exception.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' DataSet overload of the method above. The same two client types are forwarded to the
    ''' provider; otherwise errMsg names fetchName and the runtime type, and the call returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebServiceClient, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#End Region

End Class
