' Saves a Packrun and tells the rest of the application about the change. Packruns of types 2 and
' 6 are first given a batch. Small and enterprise clients hand the whole save to the data
' provider. All other clients follow this order: validate the record, write its row, record the
' audit, fill in an "<AUTO>" packrun code with a second write, bring pack job customer groups into
' line, then send the notification and broadcast. Both the action chosen from mbIsNew at the start
' and the concurrency time stamp are carried through these steps.
Option Explicit On
Option Strict On

Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Packrun
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.ICustomFileExportObject, DorleZa.Interfaces.ICharacteristicType, DorleZa.Interfaces.IOperationalCostClass

    ''' <summary>
    ''' Returns eRecordSaved when the packrun row was written, even if a pack job later fails, in
    ''' which case that pack job's result is returned instead. Exceptions inside the write are
    ''' caught and returned as a result.
    ''' </summary>
    Public Overrides Function SaveRecord(BroadCastEvents As Boolean) As IMethodResult
        Dim mthdResult As IMethodResult = New MethodResult

        ' The action is fixed here because mbIsNew is cleared later on. The audit, the
        ' notification and the broadcast must still report an insert as eNew.
        Dim rAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            rAction = IObjectEvents.zalbeRexAction.eNew
        Else
            rAction = IObjectEvents.zalbeRexAction.eUpdate
        End If

        'Take the batch from the Planting, or create one, for these packrun types
        If (Me.PackrunTypeId = 2 Or Me.PackrunTypeId = 6) AndAlso (Me.BatchId = 0) Then
            ' An existing batch on the Planting is reused, and the first one is taken. A new batch
            ' is only created when the Planting has none.
            If Me.Planting.Batchs.Count > 0 Then
                Me.BatchId = CInt(Me.Planting.Batchs.First.ID)
            Else
                Dim pBatchid As Integer = 0
                mthdResult = DorleZa.BusinessObjects.Batch.CreateBatch(mSysArgs, Me.PlantingId, Me.Planting.PlantedDate, Me.Facility.PackerId, pBatchid, mDbTransaction)
                ' If batch creation fails, the method stops before any packrun data is written.
                ' The batch error text is prefixed so the caller can tell where it came from.
                If mthdResult.Result <> IMethodResult.MethodResultStatus.eRecordSaved Then
                    mthdResult.ErrorMessage = String.Format("Error creating new batch: {0}", mthdResult.ErrorMessage)
                    Return mthdResult
                Else
                    Me.BatchId = pBatchid
                End If
            End If
        End If


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.eSmallClient, ISystemArguments.ClientTypeIndex.eEnterprise
                ' This path does no validation and no change check. It returns its own result
                ' rather than mthdResult.
                Dim rslt As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rslt.ErrorMessage) Then
                    If BroadCastEvents Then Me.Broadcast(rAction, Me.ID)
                    rslt.Result = IMethodResult.MethodResultStatus.eRecordSaved
                Else
                    rslt.Result = IMethodResult.MethodResultStatus.eUnexpectedError
                End If
                Return rslt

            Case Else
                ' The flag is cleared here so that it only reports a conflict found by this save.
                ReOpenRequired = False
                Dim lValidationResults As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(lValidationResults)
                ' Validation failures are returned as a list, and nothing is written.
                If lValidationResults.Count > 0 Then
                    Return New MethodResult(lValidationResults)
                End If

                '// Check to see if any changes have actually occured...
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.eNoChanges)
                End If

                'Stop saving an existing Packrun with packrun code <AUTO>
                If mbIsNew = False AndAlso DescriptionField = "<AUTO>" Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.eArgumentError, "Cannot save Packrun with packrun code '<AUTO>'")
                End If
                Call GetListOfChangedFields()
                Try
                    Dim saveCommand As DbCommand
                    saveCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows is read as a concurrency conflict: the stored time stamp
                    ' no longer matches. The caller must reopen the record before saving again.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.eRecordChangedByAnotherUser)
                    End If
                    '// Retrieve the record id if this is a new record...
                    If mbIsNew Then
                        ' The database assigns the key of a new row. It is read back here so that
                        ' ID is valid for the code generation and notifications below.
                        mDataRow("PackrunId") = CInt(mDb.GetParameterValue(saveCommand, "ReturnId"))
                    End If

                    '// resync the concurrency time stamp
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The stored time stamp is copied back so the next update does not report
                        ' a false conflict.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
                    End If

                    SaveRecordAudit(rAction)
                    ' This runs after the audit so the audit can still see the row's changes.
                    ' Afterwards the row counts as unchanged.
                    mDataRow.AcceptChanges()

                    ' Existing records with "<AUTO>" were rejected above, so only a record
                    ' inserted by this call gets here. Its real code is built now that its ID
                    ' exists.
                    If DescriptionField = "<AUTO>" Then
                        Dim DbCommand2 As DbCommand = Nothing
                        Select Case Registry.AppReg(mSysArgs).PackrunCodeFormatId
                            ' No second command is built in this branch, so DbCommand2 stays
                            ' Nothing unless the mbIsNew block below runs.
                            Case Registry.eDefaultFormat.ePackrun
                                'the codes are calculated in the stored procedure, so regenerate the packrun code
                                regenCode = True
                                regenConcurTimeStamp = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
                            Case Registry.eDefaultFormat.eDateSupplierCode
                                OldId = ID
                                ' mbIsNew is cleared before the command is built, so the command
                                ' updates the row just inserted instead of inserting another one.
                                mbIsNew = False
                                DescriptionField = String.Format("{0}-{1}", Torvovia.Core.ISODate.DateToIso(StartDateTime), Planting.SupplierModule.Supplier.SupplierCode)
                                Dim blnFound As Boolean = False
                                Dim str1 As String = DescriptionField
                                Dim i As Integer = 0
                                ' The first try is the plain base code. After that a counter is
                                ' added straight onto the end with no separator: if "X-SUP" is
                                ' taken, "X-SUP1" is tried, then "X-SUP2". Any lookup result other
                                ' than found or not found throws. The throw is caught below and
                                ' returned as a save error.
                                While blnFound = False
                                    Dim rec1 As New Packrun(mSysArgs, mDbTransaction)
                                    Dim rslt1 As IMethodResult = rec1.OpenRecordByPackrunCode(str1 & If(i = 0, "", CStr(i)))
                                    If rslt1.Result = IMethodResult.MethodResultStatus.eNoRecordFound Then
                                        '// now we have a unique packrun code, now we need to save it
                                        DescriptionField = str1 & If(i = 0, "", CStr(i))
                                        blnFound = True
                                    ElseIf rslt1.Result = IMethodResult.MethodResultStatus.eRecordFound Then
                                        i += 1
                                    Else
                                        Throw New Exception(rslt1.ErrorMessage)
                                    End If
                                End While
                                DbCommand2 = SaveRecordDbCommandCreate(mDb, mbIsNew)
                                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand2)
                            Case Registry.eDefaultFormat.eSupplierCodeModule
                                OldId = ID
                                mbIsNew = False
                                Dim str2 As String
                                DescriptionField = String.Format("{0}-{1}", Planting.SupplierModule.Supplier.SupplierCode, Planting.SupplierModule.SupplierModuleCode)
                                Dim blnFound As Boolean = False
                                str2 = DescriptionField
                                ' Numbering starts at 1 and is padded to three digits. For
                                ' "SUP-M1" the codes tried are "SUP-M1-001", then "SUP-M1-002",
                                ' and so on. PadLeft never cuts digits off, so counter 1000 gives
                                ' "SUP-M1-1000".
                                Dim i As Integer = 1
                                Dim strThreeDigit As String
                                While blnFound = False
                                    Dim rec1 As New Packrun(mSysArgs, mDbTransaction)
                                    strThreeDigit = i.ToString
                                    strThreeDigit = strThreeDigit.PadLeft(3, "0"c)
                                    ' The candidate is built the same way on both lines. Both must
                                    ' change together, or the code that is saved would differ from
                                    ' the code that was checked.
                                    Dim rslt1 As IMethodResult = rec1.OpenRecordByPackrunCode(String.Format("{0}-{1}", str2, strThreeDigit))
                                    If rslt1.Result = IMethodResult.MethodResultStatus.eNoRecordFound Then
                                        '// now we have a unique packrun code, now we need to save it
                                        DescriptionField = String.Format("{0}-{1}", str2, strThreeDigit)
                                        blnFound = True
                                    ElseIf rslt1.Result = IMethodResult.MethodResultStatus.eRecordFound Then
                                        i += 1
                                    Else
                                        Throw New Exception(rslt1.ErrorMessage)
                                    End If
                                End While
                                DbCommand2 = SaveRecordDbCommandCreate(mDb, mbIsNew)
                                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand2)

                            Case Else
                                OldId = ID
                                mbIsNew = False
                                ' Any other format simply uses the new record's ID as its code.
                                DescriptionField = CStr(ID)
                                DbCommand2 = SaveRecordDbCommandCreate(mDb, mbIsNew)
                                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand2)
                        End Select
                        ' Every branch except ePackrun has already cleared mbIsNew, so only that
                        ' branch reaches here. It writes the ID as the code with one more update.
                        If mbIsNew Then
                            OldId = ID
                            mbIsNew = False
                            DescriptionField = CStr(ID)
                            DbCommand2 = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand2)
                        End If
                        ' The time stamp is resynced only when a second write took place.
                        If Not DbCommand2 Is Nothing Then
                            '// resync the concurrency time stamp
                            If "ConcurTimeStamp".Length > 0 Then
                                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(DbCommand2, "ConcurTimeStamp")
                            End If
                        End If
                    End If


                    ' When customer groups are not kept per pack job, every pack job follows
                    ' the packrun. All of them are saved once any one differs. A pack job that
                    ' cannot be saved does not stop the others. The packrun row is already
                    ' written, so the first such failure is returned only after the packrun's
                    ' notification and broadcast below have been sent.
                    Dim packJobFailure As IMethodResult = Nothing
                    If Not Registry.AppReg(mSysArgs).CustomerGroupByPackjob Then
                        If Me.PackJobs.Count > 0 Then
                            ' A single pack job with a different customer group causes all of them
                            ' to be saved. Pack jobs that already match just return eNoChanges.
                            If Me.PackJobs.Where(Function(pj) pj.CustomerGroupId <> Me.CustomerGroupId).Count > 0 Then
                                For Each testpackjob In PackJobs
                                    testpackjob.CustomerGroupId = CustomerGroupId
                                    Dim pjResult As IMethodResult = testpackjob.SaveRecord()
                                    ' eNoChanges is not counted as a failure. Only the first real
                                    ' failure is kept.
                                    If pjResult.Result <> IMethodResult.MethodResultStatus.eRecordSaved AndAlso pjResult.Result <> IMethodResult.MethodResultStatus.eNoChanges AndAlso packJobFailure Is Nothing Then
                                        packJobFailure = pjResult
                                    End If
                                Next
                            End If
                        End If
                    End If

                    Dim modify As New RecordModifiedNotification
                    modify.Object = Me
                    modify.Action = rAction
                    ' The notification is sent whatever the value of BroadCastEvents. The flag
                    ' only controls the Broadcast call.
                    mSysArgs.ObjectEvents.SendNotification(modify)
                    If BroadCastEvents Then Me.Broadcast(rAction, Me.ID)
                    OldId = ID
                    ' Clearing mbIsNew makes the next SaveRecord on this instance an update.
                    mbIsNew = False
                    mthdResult.Result = IMethodResult.MethodResultStatus.eRecordSaved
                    If packJobFailure IsNot Nothing Then mthdResult = packJobFailure
                Catch ex As Exception
                    ' Everything raised after validation ends up here, including failed code
                    ' lookups. Steps that already ran are not undone in this method.
                    mthdResult = New MethodResult("Error Saving Packrun", ex)
                End Try
                Return mthdResult
        End Select
    End Function


End Class
