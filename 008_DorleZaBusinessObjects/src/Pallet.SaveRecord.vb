' Loads, checks, saves and deletes one pallet row held in mDataRow, either directly against SQL
' Server or, for server and UX clients, by handing the object to DalvaVanProvider. Lookups such as
' OpenRecord, RecordExists and the pallet-number helpers each build a Pallet.FilterArguments with
' one equality filter and pass it to the base class. SaveRecord validates, then builds an insert
' or update through SaveRecordDbCommandCreate, which pairs a command builder with
' SaveRecordDbCommandCreateAddParameters. It then writes the new id and row version back, audits
' and broadcasts. Optimistic concurrency rests on ConcurTimeStamp: updates match it in the WHERE
' clause, and both the insert and update batches read the new value back. mbIsNew and OldId are
' the shared state that decide insert versus update and which row an update targets.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common

Partial Public Class Pallet
    Inherits BaseBusinessClass


    ''' <summary>
    ''' Returns the OrderTypeID of the order on this pallet's latest despatch, as seen through
    ''' vw_LatestPalletDespatch, limited to orders at the given facility.
    ''' </summary>
    Private Function GetLatestDespatchOrderType(destFacilityId As Integer) As Integer
        Dim sSql As String
        sSql = "SELECT [Order].OrderTypeID From Pallet " &
               "INNER Join vw_LatestPalletDespatch On Pallet.PalletId = vw_LatestPalletDespatch.PalletId " &
               "INNER Join [Order] ON vw_LatestPalletDespatch.OrderID = [Order].OrderID " &
               "WHERE Pallet.PalletId = @PalletId " &
               "AND [Order].FacilityId = @FacilityId"

        ' The command is built from the system arguments' Db but is run through Data.ExecuteScalar
        ' with mDbTransaction, so the read takes part in the object's current transaction.
        With CType(mSysArgs, SystemArguments).Db
            Try

                Dim myDbCommand As DbCommand = .GetSqlStringCommand(sSql)
                .AddInParameter(myDbCommand, "PalletId", DbType.Int32, CInt(Me.ID))
                .AddInParameter(myDbCommand, "FacilityId", DbType.Int32, destFacilityId)
                Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, Nothing)

            Catch ex As Exception
                Throw ex
            End Try
        End With
    End Function

    ''' <summary>
    ''' Prepares a fresh unsaved record. mbIsNew makes the next save an insert, and OldId 0 means no
    ''' existing row is targeted. The new row gets the current time as CreatedDateTime and
    ''' Constants.EmptyDateValue as DeletedDate.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every field of the loaded row but marks it new with PalletId 0, so the next SaveRecord
    ''' inserts a copy and SCOPE_IDENTITY gives it its own id.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PalletId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull id returns False without a query. Any other value goes through CInt, so a
        ' non-numeric value throws instead of returning False.
        If IsDBNull(value) Then Return False
        Dim arguments As Pallet.FilterArguments
        Dim filterArguments = New Pallet.FilterArguments()
        With filterArguments
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            arguments = filterArguments
        End With
        Return MyBase.RecordExists(arguments)
    End Function
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' The blank row comes from a new Pallet that shares this object's system arguments and
        ' transaction, and is passed with the full field list to the base overload as the template
        ' for dataRow.
        Dim blank =
                New Pallet(mSysArgs, mDbTransaction).mDataTable.NewRow()
        Me.InitDataRow(dataRow, blank, Pallet.FieldNames.ToArray())
    End Sub
    Public Overloads Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return Pallet.FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' CType turns Nothing into 0 as well, so both a missing id and a zero id fail here before
        ' any query runs.
        If CType(value, Integer) = 0 Then
            Return _
                New MethodResult(
                    IMethodResult.MethodResultStatus.Failure,
                    "Unable to open record where Id has not been specified.")
        End If

        Dim arguments As Pallet.FilterArguments
        Dim filterArguments = New Pallet.FilterArguments()
        With filterArguments
            .ClearFilterParameters()

            .Id("=") = CInt(value)
            arguments = filterArguments
        End With
        Return OpenRecordByFilterArguments(arguments)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by an exact PalletNumber match instead of by id, with no other filter added here.
    ''' </summary>
    Public Function OpenRecordByPalletNumber(palletNumber As String) As IMethodResult
        Dim filterArguments = New Pallet.FilterArguments()
        With filterArguments
            .ClearFilterParameters()
            .PalletNumber("=") = palletNumber
        End With
        Return OpenRecordByFilterArguments(filterArguments)
    End Function

    ''' <summary>
    ''' Uses the same single PalletNumber equality filter as OpenRecordByPalletNumber, but only asks
    ''' whether a match exists.
    ''' </summary>
    Public Function RecordExistsForPalletNumber(palletNumber As String) As Boolean
        Dim filterArguments = New Pallet.FilterArguments()
        With filterArguments
            .ClearFilterParameters()
            .PalletNumber("=") = palletNumber
        End With
        Return RecordExists(filterArguments)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As IMethodResult = New MethodResult
        Dim saveMode As IObjectEvents.zalbeRexAction = If(mbIsNew, _
            IObjectEvents.zalbeRexAction.Create, IObjectEvents.zalbeRexAction.Update)
        Dim lstErrors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            ' Server and UX clients hand the save to DalvaVanProvider. Local validation, the
            ' concurrency check and the audit do not run on this side, and events are broadcast
            ' only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.ServerBusinessObjects, ISystemArguments.ClientTypeIndex.UX
                Dim serverMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, serverMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(saveMode, Me.ID)
                    End If
                    serverMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    serverMethodResult.Result = IMethodResult.MethodResultStatus.ServerFailure
                End If
                Return serverMethodResult
            Case Else
                ' Cleared at the start so that it reports only a concurrency failure from this
                ' attempt.
                ReOpenRequired = False

                'Perform validation on any required values etc
                lstErrors = ValidateRecord()

                ' The database checks append to the same list, so field errors, duplicate-number
                ' errors and timestamp errors come back together, and nothing is written while any
                ' exist.
                ValidateRecordUsingDatabase(lstErrors)

                If lstErrors.Count > 0 Then
                    Return New MethodResult(lstErrors)
                End If

                ' An unchanged record returns Success with no write, no audit and no broadcast.
                If Me.HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim myDbCommand As DbCommand
                    ' Passing mbIsNew as bIsInsert keeps the choice of command and the direction
                    ' of the ConcurTimeStamp parameter in step.
                    myDbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' For an update, zero affected rows means no row had both OldId and the held
                    ' ConcurTimeStamp, so the row was changed or removed since it was read.
                    ' ReOpenRequired tells the caller to reload before retrying.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
                    End If

                    If mbIsNew Then
                        ' ReturnId holds SCOPE_IDENTITY from the insert batch, so a new record
                        ' takes its database id here. An update leaves PalletId as it is.
                        mDataRow("PalletId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' The literal is never empty, so this always copies the row version read back
                    ' by the batch, which the next update must match.
                    If Not "ConcurTimeStamp".Length() = 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs after the new id and timestamp are in the row, and before
                    ' AcceptChanges clears the row's pending-change state.
                    SaveRecordAudit(saveMode)

                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Me.Broadcast(saveMode, Me.ID)
                    End If

                    ' OldId becomes the saved id so that a later update's WHERE clause targets
                    ' this row. With mbIsNew cleared, the next save is an update.
                    OldId = Me.ID

                    mbIsNew = False
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Exceptions come back as a failure result rather than propagating. OldId and
                    ' mbIsNew are only set after the write, audit and broadcast, so a failed save
                    ' keeps its insert or update mode.
                    methodResult = New MethodResult("Error Saving Pallet", ex)
                End Try
                Return methodResult
        End Select
    End Function


    ''' <summary>
    ''' Syncs a checked list by pallet id. Checked ids with no record lead to a save, and unchecked
    ''' ids that have a record are deleted. Both arrays are walked in order, and the first failing
    ''' step is returned with the earlier steps already done.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ServerBusinessObjects, ISystemArguments.ClientTypeIndex.UX
                Dim serverMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(
                    Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument,
                    serverMethodResult.ErrorMessage) Then
                    serverMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    serverMethodResult.Result = IMethodResult.MethodResultStatus.ServerFailure
                End If
                Return serverMethodResult
            Case Else
                Dim intParentId As Integer = CInt(parentId)
                Dim PalletFilterArguments As Pallet.FilterArguments
                PalletFilterArguments = New Pallet.FilterArguments
                With PalletFilterArguments


                    'First locate any checkedValues where not an existing record
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = checkedId


                        If Not RecordExists(PalletFilterArguments) Then
                            ' AddNew resets this same object, so each checked id without a record
                            ' leads to a save of the freshly reset record, with broadcasting
                            ' turned off.
                            Me.AddNew()

                            Dim result = Me.SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next


                    'Now locate any unCheckedValues which have an existing record
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = unCheckedId


                        If RecordExists(PalletFilterArguments) Then
                            ' EnforceDelete is set on this object and stays True after the loop.
                            ' DeleteRecord uses it to go ahead even for a record whose DeletedDate
                            ' has already passed.
                            Me.EnforceDelete = True
                            Dim result = Me.DeleteRecordsByFilterArguments(PalletFilterArguments, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function



    ''' <summary>
    ''' Picks insert or update by mbIsNew, then adds the same parameter set to either command.
    ''' bIsInsert only decides whether ConcurTimeStamp is sent in or just read back.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        If mbIsNew Then
            SaveRecordDbCommandCreate = Me.CreateInsertDbCommand(myDb)
        Else
            SaveRecordDbCommandCreate = Me.CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
    End Function

    ''' <summary>
    ''' The column list and the VALUES list must stay in the same order. A new column needs an entry
    ''' in both lists and a matching parameter in SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder()

        sSql.Append("INSERT INTO [dbo].[Pallet](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", PalletStatusId")
        sSql.Append(", PalletTypeId")
        sSql.Append(", InwardsReceiptId")
        sSql.Append(", TippedPackrunId")
        sSql.Append(", DeletedDate")
        sSql.Append(", SortOrder")
        sSql.Append(", FacilityId")
        sSql.Append(", FullPalletNumber")
        sSql.Append(", ProductId")
        sSql.Append(", AllowMixedMaterial")
        sSql.Append(", MixedMaterial")
        sSql.Append(", LocationRoomId")
        sSql.Append(", LocationRowId")
        sSql.Append(", LocationColumn")
        sSql.Append(", SourcePalletId")
        sSql.Append(", PartPallet")
        sSql.Append(", HarvestEventId")
        sSql.Append(", AllocatedPackrunId")
        sSql.Append(", StorageTypeId")
        sSql.Append(", PickTypeId")
        sSql.Append(", AlternatePalletNumber")
        sSql.Append(", ExportedOverApi")
        sSql.Append(", LocationColumnId")
        sSql.Append(", LocationHeightId")
        sSql.Append(", LocationRoomAreaId")
        sSql.Append(", ExternalPalletNumber")
        sSql.Append(") VALUES(")
        ' The first column is DISPLAY_FIELDNAME but its placeholder is @PalletNumber, and the
        ' parameter is added under DISPLAY_FIELDNAME, so the two names must agree for the insert
        ' to bind.
        sSql.Append(" @PalletNumber")
        sSql.Append(", @PalletStatusId")
        sSql.Append(", @PalletTypeId")
        sSql.Append(", @InwardsReceiptId")
        sSql.Append(", @TippedPackrunId")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @SortOrder")
        sSql.Append(", @FacilityId")
        sSql.Append(", @FullPalletNumber")
        sSql.Append(", @ProductId")
        sSql.Append(", @AllowMixedMaterial")
        sSql.Append(", @MixedMaterial")
        sSql.Append(", @LocationRoomId")
        sSql.Append(", @LocationRowId")
        ' The LocationColumn parameter is filled from the LocationColumnId property, so on insert
        ' LocationColumn and LocationColumnId receive the same number.
        sSql.Append(", @LocationColumn")
        sSql.Append(", @SourcePalletId")
        sSql.Append(", @PartPallet")
        sSql.Append(", @HarvestEventId")
        sSql.Append(", @AllocatedPackrunId")
        sSql.Append(", @StorageTypeId")
        sSql.Append(", @PickTypeId")
        sSql.Append(", @AlternatePalletNumber")
        sSql.Append(", @ExportedOverApi")
        sSql.Append(", @LocationColumnId")
        sSql.Append(", @LocationHeightId")
        sSql.Append(", @LocationRoomAreaId")
        sSql.Append(", @ExternalPalletNumber")
        ' SCOPE_IDENTITY gives the identity created by this insert in this scope, so identities
        ' made by triggers elsewhere do not affect it. The same batch reads the database-assigned
        ' ConcurTimeStamp into the output parameter.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Pallet] WHERE PalletId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder()

        sSql.Append("UPDATE [dbo].[Pallet] SET ")
        ' SaveRecordUpdateSQLGet supplies the SET list. When that list names LocationColumnId,
        ' LocationColumn is also set from the @locationColumn parameter, which carries the
        ' LocationColumnId value.
        sSql.Append(SaveRecordUpdateSQLGet())
        If sSql.ToString().Contains("LocationColumnId") Then
            sSql.Append(String.Format(", {0} = @locationColumn", "LocationColumn"))
        End If
        ' Matching on ConcurTimeStamp makes a stale update affect zero rows, which SaveRecord
        ' reports as a concurrency failure. The trailing SELECT returns the new timestamp.
        sSql.Append(" WHERE PalletId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Pallet] WHERE PalletId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString())
        ' WhereId is bound to OldId, not the current ID, so the update hits the row last saved or
        ' loaded under that id. After AddNew or Clone, OldId is 0.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, bIsInsert As Boolean)

        ' Both Nothing and DBNull are sent as DBNull.Value, so the column receives SQL NULL.
        If LookupField Is Nothing OrElse IsDBNull(LookupField) Then
            myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, LookupField)
        End If

        myDb.AddInParameter(myDbCommand, "PalletStatusId", DbType.Int32, PalletStatusId)
        myDb.AddInParameter(myDbCommand, "PalletTypeId", DbType.Int32, PalletTypeId)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptId", DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "TippedPackrunId", DbType.Int32, TippedPackrunId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' SortOrder is nullable, and having no value is sent as DBNull.Value rather than a number.
        If Not SortOrder.HasValue OrElse IsDBNull(SortOrder) Then
            myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, SortOrder)
        End If
        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "FullPalletNumber", DbType.String, FullPalletNumber)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "AllowMixedMaterial", DbType.Boolean, AllowMixedMaterial)
        myDb.AddInParameter(myDbCommand, "MixedMaterial", DbType.Boolean, MixedMaterial)
        myDb.AddInParameter(myDbCommand, "LocationRoomId", DbType.Int32, LocationRoomId)
        myDb.AddInParameter(myDbCommand, "LocationRowId", DbType.Int32, LocationRowId)
        myDb.AddInParameter(myDbCommand, "LocationColumn", DbType.Int32, LocationColumnId)
        myDb.AddInParameter(myDbCommand, "SourcePalletId", DbType.Int32, SourcePalletId)
        myDb.AddInParameter(myDbCommand, "PartPallet", DbType.Boolean, PartPallet)
        myDb.AddInParameter(myDbCommand, "HarvestEventId", DbType.Int32, HarvestEventId)
        myDb.AddInParameter(myDbCommand, "AllocatedPackrunId", DbType.Int32, AllocatedPackrunId)
        myDb.AddInParameter(myDbCommand, "StorageTypeId", DbType.Int32, StorageTypeId)
        myDb.AddInParameter(myDbCommand, "PickTypeId", DbType.Int32, PickTypeId)
        myDb.AddInParameter(myDbCommand, "AlternatePalletNumber", DbType.String, AlternatePalletNumber)
        myDb.AddInParameter(myDbCommand, "ExportedOverApi", DbType.Boolean, ExportedOverApi)
        myDb.AddInParameter(myDbCommand, "LocationColumnId", DbType.Int32, LocationColumnId)
        myDb.AddInParameter(myDbCommand, "LocationHeightId", DbType.Int32, LocationHeightId)
        myDb.AddInParameter(myDbCommand, "LocationRoomAreaId", DbType.Int32, LocationRoomAreaId)
        myDb.AddInParameter(myDbCommand, "ExternalPalletNumber", DbType.String, ExternalPalletNumber)

        ' This parameter is added straight onto the SqlCommand, so the DirectCast throws unless
        ' the command is a SQL Server one. Inserts only receive the value. Updates send the held
        ' timestamp for the WHERE match and receive the new one back.
        Dim oParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            oParameter.Direction = ParameterDirection.Output
        Else
            oParameter.Direction = ParameterDirection.InputOutput
            oParameter.Value = Me.ConcurTimeStamp
        End If
        ' Filled by the trailing SELECT of either batch: with the new identity on insert, and with
        ' @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4) ' 4 bytes = int

    End Sub

    ''' <summary>
    ''' Appends to the caller's list instead of returning a result. SkipDbUniquesness skips both the
    ''' duplicate-number check and the timestamp check.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        If Me.SkipDbUniquesness Then
            Return
        End If


        Dim filterArguments As New Pallet.FilterArguments()
        With filterArguments
            .ClearFilterParameters()
            .PalletNumber("=") = LookupField
            ' Excluding the record's own id lets an update keep its number, while any other row
            ' with the same number counts as a duplicate.
            .Id("<>") = CInt(ID)
            If (Me.RecordCount(filterArguments) > 0) Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, ("A record with this Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary.")))
            End If
            ' A stale timestamp found here stops the save before any write. The zero-row check in
            ' SaveRecord still catches changes made between this check and the update.
            If Not Me.IsTimeStampCurrent Then
                errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
            End If
        End With
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so this never returns early. The check passes a filter on
        ' OldId and the held ConcurTimeStamp to the base overload.
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim arguments As Pallet.FilterArguments
        Dim filterArguments = New Pallet.FilterArguments()
        With filterArguments
            .ClearFilterParameters()

            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp

            arguments = filterArguments
        End With

        Return Me.IsTimeStampCurrent(arguments)
    End Function

    ''' <summary>
    ''' Opens the record, returns early for a record already past its DeletedDate unless
    ''' EnforceDelete is set, and checks DeleteRecordOK. It then deletes children, deletes the row
    ''' by id, audits and broadcasts, stopping at the first failing step.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where PalletId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ServerBusinessObjects, ISystemArguments.ClientTypeIndex.UX
                Dim serverMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, serverMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    serverMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    serverMethodResult.Result = IMethodResult.MethodResultStatus.ServerFailure
                End If
                Return serverMethodResult
            Case Else
                Dim methodResult As IMethodResult
                Try

                    methodResult = Me.OpenRecord(value)
                    ' The DeletedDate is compared with the server's date rather than the local
                    ' clock. An earlier date counts as already deleted and returns Success with
                    ' nothing done, unless EnforceDelete is set.
                    If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult


                    methodResult = Me.DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult

                    ' Children are handled before the row itself, and a failure there returns
                    ' before the row delete runs.
                    methodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult

                    Dim blankFilter = New Pallet.FilterArguments()
                    With blankFilter
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)

                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(blankFilter)
                            ' The affected-row count is not checked, so RecordIsDeleted and the
                            ' audit follow whenever the command does not throw.
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using

                        RecordIsDeleted = True
                        DeleteRecordAudit()
                    End With

                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    methodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 is a constraint violation, such as a row still
                    ' referenced by a foreign key. It gets a readable message from CoreApplication
                    ' instead of the raw error text.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        methodResult = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        methodResult = New MethodResult("Error Deleting 'Pallet' Record: " & ex.Message, ex)
                    End If
                End Try
                Return methodResult
        End Select

    End Function


End Class
