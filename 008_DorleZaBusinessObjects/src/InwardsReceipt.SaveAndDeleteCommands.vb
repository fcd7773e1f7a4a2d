' Builds the SQL commands that insert and update InwardsReceipt rows, binds the record's field
' values to them, and runs the checks and cascade used when a receipt is deleted or reactivated.
' Insert and update share one parameter routine and read back the row id and its ConcurTimeStamp
' through output parameters, and that stamp is what the concurrency check compares on a later
' save. Deletion branches on the client type: remote clients hand the whole job to
' DalvaVanProvider, while the server path opens the record, asks DeleteRecordOK, deletes the child
' records and then the receipt itself, all on mDbTransaction. The DeleteRecordsBy methods each
' build a one-field filter for DeleteRecordsByFilterArguments, and ReActivateRecord clears
' DeletedDate before reactivating the children.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class InwardsReceipt
  Inherits BaseBusinessClass
  Implements Interfaces.ICustomFileExportObject


#Region " CLASS CONSTANTS"
#End Region

#Region " AUTO-GENERATED SAVE/NEW METHODS"

  ''' <summary>
  ''' The column list and the VALUES list are paired by position, so a new field needs an entry at
  ''' the same place in both lists and a parameter of the same name in
  ''' SaveRecordDbCommandCreateAddParameters. InwardsReceiptId and ConcurTimeStamp are not inserted;
  ''' they are read back after the insert instead.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
    Dim strSQL As New System.Text.StringBuilder
    strSQL.Append("INSERT INTO [dbo].[InwardsReceipt](")
    strSQL.Append("SupplierId")
    strSQL.Append(", SourceFacilityId")
    strSQL.Append(", InwardsReceiptNumber")
    strSQL.Append(", DestinationFacilityId")
    strSQL.Append(", Truck")
    strSQL.Append(", InwardsReceiptTypeId")
    strSQL.Append(", Driver")
    strSQL.Append(", ReceiptedDate")
    strSQL.Append(", DeletedDate")
    strSQL.Append(", ExternalLoadNumber")
    strSQL.Append(", ExternalLoadRef")
    strSQL.Append(", ImportedFromFile")
    strSQL.Append(", ImportFileName")
    strSQL.Append(", ChargeableFreight")
    strSQL.Append(", EdiExported")
    strSQL.Append(", DestinationPort")
    strSQL.Append(", ETA")
    strSQL.Append(", TransportCompanyId")
    strSQL.Append(", PickGangId")
    strSQL.Append(", TransportCost")
    strSQL.Append(", Comment")
    strSQL.Append(", InwardsReceiptStatusId")
    strSQL.Append(", ShipmentId")
    strSQL.Append(", HarvestDate")
    strSQL.Append(", LotNumber")
    strSQL.Append(", MasterPurchaseOrderID")
    strSQL.Append(", Liquidated")
    strSQL.Append(", LiquidatedDate")
    strSQL.Append(", IntendedRunTypeId")
    strSQL.Append(", PickTypeId")
    strSQL.Append(") VALUES(")
    strSQL.Append(" @SupplierId")
    strSQL.Append(", @SourceFacilityId")
    strSQL.Append(", @InwardsReceiptNumber")
    strSQL.Append(", @DestinationFacilityId")
    strSQL.Append(", @Truck")
    strSQL.Append(", @InwardsReceiptTypeId")
    strSQL.Append(", @Driver")
    strSQL.Append(", @ReceiptedDate")
    strSQL.Append(", @DeletedDate")
    strSQL.Append(", @ExternalLoadNumber")
    strSQL.Append(", @ExternalLoadRef")
    strSQL.Append(", @ImportedFromFile")
    strSQL.Append(", @ImportFileName")
    strSQL.Append(", @ChargeableFreight")
    strSQL.Append(", @EdiExported")
    strSQL.Append(", @DestinationPort")
    strSQL.Append(", @ETA")
    strSQL.Append(", @TransportCompanyId")
    strSQL.Append(", @PickGangId")
    strSQL.Append(", @TransportCost")
    strSQL.Append(", @Comment")
    strSQL.Append(", @InwardsReceiptStatusId")
    strSQL.Append(", @ShipmentId")
    strSQL.Append(", @HarvestDate")
    strSQL.Append(", @LotNumber")
    strSQL.Append(", @MasterPurchaseOrderID")
    strSQL.Append(", @Liquidated")
    strSQL.Append(", @LiquidatedDate")
    strSQL.Append(", @IntendedRunTypeId")
    strSQL.Append(", @PickTypeId")
    ' SCOPE_IDENTITY gives the identity created by this INSERT in this batch and scope, not one
    ' raised by a trigger, so the SELECT finds exactly the new row and returns its id and stamp
    ' through the @ReturnId and @ConcurTimeStamp output parameters.
    strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceipt] WHERE InwardsReceiptId= SCOPE_IDENTITY()")
    'Return the command
    Return myDb.GetSqlStringCommand(strSQL.ToString)
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
    Dim strSQL As New System.Text.StringBuilder
    'Initial Update
    strSQL.Append("UPDATE [dbo].[InwardsReceipt] SET ")
    ' The SET clause comes from SaveRecordUpdateSQLGet, so each placeholder it emits must be one
    ' of the names bound in SaveRecordDbCommandCreateAddParameters.
    strSQL.Append(Me.SaveRecordUpdateSQLGet())
    ' Matching on ConcurTimeStamp as well as the id means that if another save has changed the row
    ' since this object loaded it, the stamps differ and the UPDATE changes no row.
    strSQL.Append(" WHERE InwardsReceiptId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' The trailing SELECT finds the row by id alone, so @ConcurTimeStamp comes back holding the
    ' row's stored stamp whether or not the UPDATE matched.
    strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceipt] WHERE InwardsReceiptId=@WhereId")
    Dim dbCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
    ' WhereId is bound to OldId rather than ID, the same key IsTimeStampCurrent uses to find the
    ' stored row.
    myDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, Me.OldId)
    Return dbCmd
  End Function

  ''' <summary>
  ''' Binds every field for both the insert and update commands; bIsInsert changes only the
  ''' direction and value of the stamp parameter.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, Me.SupplierId)
    myDb.AddInParameter(myDbCommand, "SourceFacilityId", DbType.Int32, Me.SourceFacilityId)
    ' The parameter name is taken from DISPLAY_FIELDNAME, so that constant must equal
    ' InwardsReceiptNumber for the @InwardsReceiptNumber placeholder in both commands to bind.
    myDb.AddInParameter(myDbCommand, InwardsReceipt.DISPLAY_FIELDNAME, DbType.String, Me.InwardsReceiptNumber)
    myDb.AddInParameter(myDbCommand, "DestinationFacilityId", DbType.Int32, Me.DestinationFacilityId)
    myDb.AddInParameter(myDbCommand, "Truck", DbType.String, Me.Truck)
    myDb.AddInParameter(myDbCommand, "InwardsReceiptTypeId", DbType.Int32, Me.InwardsReceiptTypeId)
    myDb.AddInParameter(myDbCommand, "Driver", DbType.String, Me.Driver)
    myDb.AddInParameter(myDbCommand, "ReceiptedDate", DbType.DateTime, Me.ReceiptedDate)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
    myDb.AddInParameter(myDbCommand, "ExternalLoadNumber", DbType.String, Me.ExternalLoadNumber)
    myDb.AddInParameter(myDbCommand, "ExternalLoadRef", DbType.String, Me.ExternalLoadRef)
    myDb.AddInParameter(myDbCommand, "ImportedFromFile", DbType.Boolean, Me.ImportedFromFile)
    myDb.AddInParameter(myDbCommand, "ImportFileName", DbType.String, Me.ImportFileName)
    myDb.AddInParameter(myDbCommand, "ChargeableFreight", DbType.Boolean, Me.ChargeableFreight)
    myDb.AddInParameter(myDbCommand, "EdiExported", DbType.Boolean, Me.EdiExported)
    myDb.AddInParameter(myDbCommand, "DestinationPort", DbType.String, Me.DestinationPort)
    myDb.AddInParameter(myDbCommand, "ETA", DbType.DateTime, Me.Eta)
    myDb.AddInParameter(myDbCommand, "TransportCompanyId", DbType.Int32, Me.TransportCompanyId)
    myDb.AddInParameter(myDbCommand, "PickGangId", DbType.Int32, Me.PickGangId)
    myDb.AddInParameter(myDbCommand, "TransportCost", DbType.Decimal, Me.TransportCost)
    myDb.AddInParameter(myDbCommand, "Comment", DbType.String, Me.Comment)
    myDb.AddInParameter(myDbCommand, "InwardsReceiptStatusId", DbType.Int32, Me.InwardsReceiptStatusId)
    myDb.AddInParameter(myDbCommand, "ShipmentId", DbType.Int32, Me.ShipmentId)
    myDb.AddInParameter(myDbCommand, "HarvestDate", DbType.DateTime, Me.HarvestDate)
    myDb.AddInParameter(myDbCommand, "LotNumber", DbType.String, Me.LotNumber)
    myDb.AddInParameter(myDbCommand, "MasterPurchaseOrderID", DbType.Int32, Me.MasterPurchaseOrderId)
    myDb.AddInParameter(myDbCommand, "Liquidated", DbType.Boolean, Me.Liquidated)
    myDb.AddInParameter(myDbCommand, "LiquidatedDate", DbType.DateTime, Me.LiquidatedDate)
    myDb.AddInParameter(myDbCommand, "IntendedRunTypeId", DbType.Int32, Me.IntendedRunTypeId)
    myDb.AddInParameter(myDbCommand, "PickTypeId", DbType.Int32, Me.PickTypeId)

    ' The stamp parameter is added straight to the SqlCommand with a fixed size of 14 bytes, so
    ' this cast needs the Database to be producing SqlClient commands.
    Dim sqlParam As SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' On insert no stamp exists yet, so the parameter only receives the new one; on update the
    ' current stamp goes in for the WHERE match and the stored stamp comes back out.
    If bIsInsert Then
      sqlParam.Direction = ParameterDirection.Output
    Else
      sqlParam.Direction = ParameterDirection.InputOutput
      sqlParam.Value = Me.ConcurTimeStamp
    End If

    ' Filled by both commands: the new identity after an insert, the WhereId value after an
    ' update.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

#End Region

#Region " AUTO-GENERATED VALIDATION METHODS"
  ''' <summary>
  ''' Adds an error when another record already uses this InwardsReceiptNumber and another when the
  ''' stamp is stale; both can be added in one call.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim objFilter As New InwardsReceipt.FilterArguments

    With objFilter
      .ClearFilterParameters()

      .InwardsReceiptNumber("=") = Me.InwardsReceiptNumber
      ' Excluding this record's own ID lets a record keep its number on re-save. For example,
      ' saving ID 12 with number R100 while ID 15 also holds R100 counts 1 and adds the error; if
      ' only ID 12 holds R100 the count is 0.
      objFilter.Id("<>") = Me.ID

      If Me.RecordCount(objFilter) > 0 Then
        errors.Add(New ValidateRecordResult(InwardsReceipt.DISPLAY_FIELDNAME, "A record with this Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End With
    ' The error is keyed on ConcurTimeStamp so the caller can tell a concurrency clash apart from
    ' the duplicate-number error.
    If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
  End Sub

#End Region

#Region " AUTO-GENERATED CONCURRENCY METHODS"
  ''' <summary>
  ''' Filters on the id the record was loaded with plus the stamp it holds; the base overload then
  ''' decides from that filter whether a matching row still exists.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim objFilter As New InwardsReceipt.FilterArguments
    With objFilter
      .ClearFilterParameters()
      objFilter.Id("=") = Me.OldId
      .ConcurTimeStamp("=") = Me.ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(objFilter)
  End Function
#End Region

#Region " AUTO-GENERATED DELETE METHODS"

  ''' <summary>
  ''' Remote clients delegate to DalvaVanProvider; on the server the steps are open, check, delete
  ''' children, delete own row, audit, broadcast, and the first step that does not return OK ends
  ''' the call with its result.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Equals on a boxed value also compares types, so only an Integer 0 is refused here; a Long 0
    ' or the string "0" passes this check.
    If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.ErrorMessage, String.Format("Unable to delete {0} & record where InwardsReceiptId has not been specified.", Me.ClassNameAsWords))
    Dim methodResult As IMethodResult

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebServiceClient

        methodResult = New MethodResult
        ' Events are broadcast only after the provider reports success, so listeners never hear of
        ' a delete that did not happen.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          methodResult.Result = IMethodResult.MethodResultStatus.OK
        Else
          ' A refused remote delete is reported with WarningMessage status, not ErrorMessage,
          ' carrying whatever message the provider supplied.
          methodResult.Result = IMethodResult.MethodResultStatus.WarningMessage
        End If
        Return methodResult

      Case Else  '(We are on the server)

        Try
          methodResult = OpenRecord(value)
          ' When EnforceDelete is off and the opened record's DeletedDate is earlier than the
          ' server's current time, the receipt counts as already deleted and OK is returned with
          ' nothing further done.
          If methodResult.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
          End If

          ' DeleteRecordOK is called with ignoreWarnings True, so its warning branch on the server
          ' is skipped and only an error message can stop the delete.
          If methodResult.Result = IMethodResult.MethodResultStatus.OK Then
            'Forcing this anyhow
            methodResult = DeleteRecordOK(value, True)
            If methodResult.Result = IMethodResult.MethodResultStatus.OK Then
              ' Children are removed before the receipt itself so no child row still refers to
              ' this id when the receipt row goes.
              methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
              If methodResult.Result = IMethodResult.MethodResultStatus.OK Then
                Dim objFilter As New InwardsReceipt.FilterArguments
                With objFilter
                  .ClearFilterParameters()
                  objFilter.Id("=") = value
                End With
                ' The delete command is built from a filter holding only this id and runs on
                ' mDbTransaction, so it commits or rolls back with the child deletions.
                Using dbCommand = CreateDeleteDbCommand(objFilter)
                  Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                End Using
                'Just set as deleted anyhow as we may look at this if Inactive.            
                Me.RecordIsDeleted = True        'INDICATE that we have deleted ourself from the system.
                ' Audit and broadcast run only after both the child and own-row deletions
                ' succeeded.
                DeleteRecordAudit()
                If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
              End If
            End If
          End If
          ' Reached when opening, DeleteRecordOK or DeleteChildren did not return OK; that step's
          ' result is passed back unchanged.
          Return methodResult

        Catch ex As Exception
          ' SqlExceptions with this Number get the foreign-key message builder. Any other
          ' exception is wrapped with a generic prefix and returned, not rethrown.
          If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult(String.Format("{0}{1}", "Error Deleting 'Inwards Receipt' Record: ", ex.Message), ex)
          End If
        End Try
    End Select
  End Function

  ''' <summary>
  ''' Remote clients ask DalvaVanProvider, which fills the error and warning messages; on the server
  ''' the result starts as ErrorMessage and is turned to OK only on the paths below.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim retMethodResult = New MethodResult(IMethodResult.MethodResultStatus.ErrorMessage)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, ISystemArguments.ClientTypeIndex.WebServiceClient

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, retMethodResult.ErrorMessage, retMethodResult.WarningMessage, ignoreWarnings) Then
          retMethodResult.Result = IMethodResult.MethodResultStatus.OK
        Else
          retMethodResult.Result = IMethodResult.MethodResultStatus.ErrorMessage
        End If
        Return retMethodResult

      Case Else '(We are on the server)
        '----------------------------------------------------
        'Here we can check for foreign indexes in order to 
        'determine whether this record can now be deleted.
        '----------------------------------------------------
        Dim objName As String = Me.ClassNameAsWords

        ' Any error message already present stops the delete, and the result keeps its
        ' ErrorMessage status.
        If Len(retMethodResult.ErrorMessage) > 0 Then
          'Error so DO NOT DELETE the record and pass back the error.
          Return retMethodResult
        End If

        ' With ignoreWarnings set a fresh OK result is returned, so any warning text gathered is
        ' dropped.
        If ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Else
          ' A warning is returned with the result still at ErrorMessage status, which blocks this
          ' attempt until the caller retries with ignoreWarnings True.
          If Len(retMethodResult.WarningMessage) > 0 Then
            'Warning so DO NOT DELETE the record but pass back the warning so that
            'the error may be ignored (if desired) and deletion be forced.  Note that
            'ignoreWarnings will be true when the deletion is re-attempted.
            Return retMethodResult
          Else

            'EVERYTHING passed on to delete the record
            retMethodResult.Result = IMethodResult.MethodResultStatus.OK
            Return retMethodResult
          End If
        End If

    End Select
  End Function

  ''' <summary>
  ''' Hands the base routine a new InwardsReceipt built on the same system arguments, so the bulk
  ''' delete works through that instance and this object's loaded fields are not used.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New InwardsReceipt(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' Passes a newly built filter with no field conditions set here, without broadcasting events and
  ''' without ignoring warnings.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    Dim objFilter As New InwardsReceipt.FilterArguments
    Return DeleteRecordsByFilterArguments(objFilter, False, False)
  End Function


  ''' <summary>
  ''' Deletes the seven child types in a fixed order, each on the same transaction and with this
  ''' record's EnforceDelete. The first non-OK result is returned at once and later child types are
  ''' skipped; earlier deletions are not undone here, only by the caller's transaction.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim methodResult As IMethodResult

    Try
      'delete all related child records belonging to this particular record
      With New EmptyContainerTransaction(mSysArgs, mDbTransaction)
        .EnforceDelete = Me.EnforceDelete
        methodResult = .DeleteRecordsByInwardsReceiptId(value, broadCastEvents, ignoreWarnings)
        ' Stopping here keeps the remaining child types and, through DeleteRecord, the receipt row
        ' itself in place.
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then Return methodResult

        'end of delete of child records 	

      End With

      With New InwardsBin(mSysArgs, mDbTransaction)
        .EnforceDelete = Me.EnforceDelete
        methodResult = .DeleteRecordsByInwardsReceiptId(value, broadCastEvents, ignoreWarnings)
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then Return methodResult

        'end of delete of child records 	

      End With

      With New InwardsReceiptHandlingUnitSummary(mSysArgs, mDbTransaction)
        .EnforceDelete = Me.EnforceDelete
        methodResult = .DeleteRecordsByInwardsReceiptId(value, broadCastEvents, ignoreWarnings)
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then Return methodResult

        'end of delete of child records 	

      End With

      With New InwardsReceiptPack(mSysArgs, mDbTransaction)
        .EnforceDelete = Me.EnforceDelete
        methodResult = .DeleteRecordsByInwardsReceiptId(value, broadCastEvents, ignoreWarnings)
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then Return methodResult

        'end of delete of child records 	

      End With

      With New InwardsReceiptPallet(mSysArgs, mDbTransaction)
        .EnforceDelete = Me.EnforceDelete
        methodResult = .DeleteRecordsByInwardsReceiptId(value, broadCastEvents, ignoreWarnings)
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then Return methodResult

        'end of delete of child records 	

      End With

      With New InwardsReceiptPalletSummary(mSysArgs, mDbTransaction)
        .EnforceDelete = Me.EnforceDelete
        methodResult = .DeleteRecordsByInwardsReceiptId(value, broadCastEvents, ignoreWarnings)
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then Return methodResult

        'end of delete of child records 	

      End With

      With New PurchaseOrder(mSysArgs, mDbTransaction)
        .EnforceDelete = Me.EnforceDelete
        methodResult = .DeleteRecordsByInwardsReceiptId(value, broadCastEvents, ignoreWarnings)
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then Return methodResult

        'end of delete of child records 	

      End With


      Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    Catch ex As Exception

      ' Exceptions from any child type are wrapped in this result and returned, not rethrown, so
      ' DeleteRecord sees an ordinary non-OK result.
      Return New MethodResult("Error deleting child records for Inwards Receipt", ex)

    End Try
  End Function

  ''' <summary>
  ''' ClearFilterParameters is called only when EnforceDelete is set; otherwise whatever the
  ''' FilterArguments constructor set up stays part of the delete filter.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As InwardsReceipt.FilterArguments
    Dim objFilter As New InwardsReceipt.FilterArguments
    If Me.EnforceDelete Then objFilter.ClearFilterParameters()
    Return objFilter
  End Function


  ''' <summary>
  ''' Each DeleteRecordsBy method follows one pattern: take the base filter from
  ''' GetDeleteFilterArguments, add a single equality condition, and pass it to
  ''' DeleteRecordsByFilterArguments with the caller's broadcast and warning flags.
  ''' </summary>
  Public Function DeleteRecordsBySupplierId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.SupplierId("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function


  Public Function DeleteRecordsBySourceFacilityId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.SourceFacilityId("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function


  Public Function DeleteRecordsByDestinationFacilityId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.DestinationFacilityId("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function


  Public Function DeleteRecordsByInwardsReceiptTypeId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.InwardsReceiptTypeId("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function


  ''' <summary>
  ''' The match is equality on the whole Date value, so a value carrying a time of day matches only
  ''' rows with that exact date and time.
  ''' </summary>
  Public Function DeleteRecordsByReceiptedDate(ByVal value As Date, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.ReceiptedDate("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function


  Public Function DeleteRecordsByTransportCompanyId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.TransportCompanyId("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function


  Public Function DeleteRecordsByPickGangId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.PickGangId("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function


  Public Function DeleteRecordsByInwardsReceiptStatusId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.InwardsReceiptStatusId("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function


  Public Function DeleteRecordsByShipmentId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.ShipmentId("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function


  Public Function DeleteRecordsByMasterPurchaseOrderId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.MasterPurchaseOrderId("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function


  Public Function DeleteRecordsByIntendedRunTypeId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.IntendedRunTypeId("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function


  Public Function DeleteRecordsByPickTypeId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim objFilter = GetDeleteFilterArguments()
    objFilter.PickTypeId("=") = value
    Return DeleteRecordsByFilterArguments(objFilter, bBroadCastEvents, bIgnoreWarnings)
  End Function

#End Region

#Region " AUTO-GENERATED ACTIVATION METHODS"
  ''' <summary>
  ''' Works on a separate InwardsReceipt opened on the same transaction, so this instance's fields
  ''' stay as they were. An open or save failure throws InvalidOperationException carrying the
  ''' result's error message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If "DeletedDate".Length = 0 Then Return
    Dim objData As New InwardsReceipt(mSysArgs, mDbTransaction)
    Dim methodResult As IMethodResult = objData.OpenRecord(value)
    If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(methodResult.ErrorMessage)
    ' The cutoff is taken before DeletedDate is cleared; a receipt deleted at 10:30 gives a cutoff
    ' of 10:29.
    Dim dtDeletedDate As Date = objData.DeletedDate.AddMinutes(-1) 'Just go back one and set ANY child DeletedDates to this
    objData.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    ' The save must succeed before any child is touched, so a failed save throws before
    ' ReActivateChildRecords runs.
    methodResult = objData.SaveRecord
    If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(methodResult.ErrorMessage)
    ' Gets the id and the cutoff worked out before the save, not the cleared DeletedDate.
    ReActivateChildRecords(value, dtDeletedDate)
  End Sub
#End Region

End Class
