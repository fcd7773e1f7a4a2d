' Saves, validates and deletes Supplier records, either by handing the object to the remote data
' provider for TCP and web-service clients, or by running parameterised SQL inside the current
' transaction for every other client type. On the local path, SaveRecord gathers errors from
' ValidateRecord and ValidateRecordUsingDatabase, has SaveRecordDbCommandCreate build an INSERT or
' UPDATE with its parameters, then writes the returned id and concurrency stamp back into mDataRow
' before the audit, the broadcast and the planting update. Optimistic concurrency rests on the
' ConcurTimeStamp column: updates match on it, and both commands read its new value back.
' DeleteRecord follows the same split: it opens the record, checks that deletion is allowed,
' deletes children and then removes the row by id. SaveCheckedListData adds records for checked
' values and deletes records for unchecked values through SaveRecord and
' DeleteRecordsByFilterArguments.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient

Partial Public Class Supplier
    Inherits BaseBusinessClass
    Implements ICharacteristicType

    ''' <summary>
    ''' broadCastEvents decides whether other users are told of the add or modify; every outcome
    ''' comes back as an IMethodResult, and only failures outside the validation and row-count
    ''' checks surface as an exception message inside it.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim mr As IMethodResult = New MethodResult
        Dim ba As IObjectEvents.zalbeRexAction
        ' The action is fixed before anything is saved because mbIsNew is reset to False only
        ' after a successful local save, so a new record is still audited and broadcast as Add.
        If mbIsNew Then
            ba = IObjectEvents.zalbeRexAction.Add
        Else
            ba = IObjectEvents.zalbeRexAction.Modify
        End If
        ' Remote clients never touch the database here; the provider does the save and fills in
        ' the error text.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTCP, ISystemArguments.ClientTypeIndex.ClientWebService
                Dim res = New Torvovia.Core.MethodResult
                ' The provider writes its error text into res.ErrorMessage; on a False return the
                ' result is Failed and nothing is broadcast.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
                    If broadCastEvents Then
                        ' Inform other users that an update has occured
                        Broadcast(ba, ID)
                    End If
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return res
            Case Else
                ' Cleared at the start and set only when the command affects no rows, so a caller
                ' can tell a lost concurrency race from other failures.
                ReOpenRequired = False
                'Validate all additional rules as specified in business specifications
                Dim validationErrors = ValidateRecord()
                ' Database checks append to the same list, so field errors, a duplicate code and a
                ' stale stamp all come back together in one result.
                ValidateRecordUsingDatabase(validationErrors)

                If validationErrors.Count > 0 Then
                    Return New MethodResult(validationErrors)
                End If

                ' Validation runs before this check, so an unchanged record with a stale stamp or
                ' duplicate code still returns its errors rather than Success.
                If Not HasChanges Then
                    'No changes need to be saved so just return
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                'Save the record in the datatable
                '-----------------------------------------------------
                Dim myDbCommand As System.Data.Common.DbCommand
                Try
                    ' mbIsNew is passed as the insert flag, so the concurrency parameter's
                    ' direction matches the command that is built.
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    'Execute SQL Statement for Supplier
                    If (Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)) = 0 Then
                        ' For an update, zero rows means the WHERE on SupplierId and
                        ' ConcurTimeStamp matched nothing, for example because another user saved
                        ' first; ReOpenRequired tells the caller to reload before trying again.
                        ReOpenRequired = True
                        'Inform the user - Save did not work
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsFound)
                    End If

                    ' ReturnId is filled by SCOPE_IDENTITY() in the insert batch; only a new row
                    ' needs its key written back into the data row.
                    If mbIsNew Then
                        'Set the unique Id in the datatable
                        mDataRow("SupplierId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    'Reload table with current stamp value
                    If Not "ConcurTimeStamp".Length = 0 Then
                        ' Storing the stamp the database just returned keeps the next update's
                        ' WHERE clause matching; without it the following save of this object
                        ' would affect zero rows.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit is written while the row still holds its pending changes, before
                    ' AcceptChanges marks them as original values.
                    SaveRecordAudit(ba)

                    'Get all changes in table and accept them
                    mDataRow.AcceptChanges()

                    ' Broadcasting comes after AcceptChanges, so listeners that reload see the
                    ' saved values.
                    If broadCastEvents Then
                        ' Inform other users that an update has occured
                        Broadcast(ba, ID)
                    End If

                    ' Plantings are updated only when the registry setting CustomPlantingNumbers
                    ' is off for these system arguments.
                    If Not Registry.AppReg(mSysArgs).CustomPlantingNumbers Then
                        UpdatePlantings()
                    End If

                    ' OldId is what CreateUpdateDbCommand binds as @WhereId and IsTimeStampCurrent
                    ' filters on, so it must follow ID after each save; a new record given id 57
                    ' is next updated with WhereId 57.
                    OldId = ID

                    ' Later saves of this same object take the update path and send the current
                    ' stamp as input.
                    mbIsNew = False

                    mr.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, whether from building the command, the audit or the planting
                    ' update, is wrapped in a failed result instead of being thrown; changes
                    ' already put into mDataRow are not accepted.
                    mr = New MethodResult("Error Saving Supplier", ex)
                End Try
                Return mr
        End Select
    End Function

    ''' <summary>
    ''' Remote clients pass the checked and unchecked values to the provider in one call; other
    ''' clients process the two arrays here, one record at a time.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String,
                                                  parentId As Object, checkedValues As Object(),
                                                  unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTCP, ISystemArguments.ClientTypeIndex.ClientWebService
                Dim res As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return res
            Case Else

                ' parentId must convert to an integer; CInt throws for a non-numeric value before
                ' any record is touched.
                Dim mi_ID = CInt(parentId)
                Dim lo_fa As Supplier.FilterArguments

                lo_fa = New Supplier.FilterArguments
                With lo_fa
                    'Creates additional records for values checked
                    '-------------------------------------------------------------------------
                    For liLoop = 0 To checkedValues.Length - 1
                        ' Each checked value must also convert to an integer, or CInt throws
                        ' partway through the loop.
                        Dim mi_ChildId = CInt(checkedValues(liLoop))
                        .ClearFilterParameters()
                        ' A record is added and saved only when RecordExists finds no match for
                        ' the filter, so repeated calls do not add duplicates.
                        If Not RecordExists(lo_fa) Then
                            AddNew()
                            ' Each record is saved without broadcasting; the first failure is
                            ' returned at once, and records already saved in earlier passes stay
                            ' saved.
                            Dim lo_mr = SaveRecord(False)
                            If lo_mr.Result <> IMethodResult.MethodResultStatus.Success Then Return lo_mr
                        End If
                    Next

                    'Delete marked records for values unchecked
                    '-------------------------------------------------------------------------
                    For liLoop = 0 To unCheckedValues.Length - 1
                        Dim mi_ChildId = CInt(unCheckedValues(liLoop))
                        .ClearFilterParameters()
                        ' The filter is reset and then set to the unchecked value, so each pass
                        ' looks up exactly one id.
                        .Id("=") = mi_ChildId
                        If RecordExists(lo_fa) Then
                            ' EnforceDelete is set before the delete; in DeleteRecord it lets a
                            ' record whose DeletedDate has already passed still be removed.
                            EnforceDelete = True
                            Dim lo_mr = DeleteRecordsByFilterArguments(lo_fa, False, True)
                            ' The first failed delete is returned at once, leaving any later
                            ' unchecked values untouched.
                            If lo_mr.Result <> IMethodResult.MethodResultStatus.Success Then Return lo_mr
                        End If
                    Next
                End With

                ' Empty arrays skip both loops, so the call then returns Success without changing
                ' anything.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>
    ''' SaveRecord reads this to skip the database when nothing has changed; the base class decides
    ''' what counts as a change.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Returns the appropriate create command depending on what action is required.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The command is chosen from mbIsNew, while bIsInsert is passed on to set the concurrency
        ' parameter's direction; SaveRecord passes mbIsNew for both.
        If mbIsNew Then
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
        Else
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        End If
        ' Assigning to the function name sets the return value, and the parameters are then added
        ' to that same command object.
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
    End Function

    ''' <summary>
    ''' The column list and the VALUES list must stay in the same order, and every placeholder must
    ''' match a parameter added in SaveRecordDbCommandCreateAddParameters; a new column needs all
    ''' three changed together.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim lo_Sql As System.Text.StringBuilder = New System.Text.StringBuilder

        lo_Sql.Append("INSERT INTO [dbo].[Supplier](")
        lo_Sql.Append("EntityId")
        lo_Sql.Append(", SupplierCode")
        ' DISPLAY_FIELDNAME is used as both the column name and the parameter name, so changing
        ' the constant changes both at once.
        lo_Sql.Append(", " & DISPLAY_FIELDNAME)
        lo_Sql.Append(", SelfTruck")
        lo_Sql.Append(", ExternalSupplier")
        lo_Sql.Append(", DeletedDate")
        lo_Sql.Append(", LogisticsCustomer")
        lo_Sql.Append(", DefaultCustomerCharge")
        lo_Sql.Append(", DefaultConsignmentType")
        lo_Sql.Append(", LabelAddressText")
        lo_Sql.Append(", HPin")
        lo_Sql.Append(", PropertyNumber")
        lo_Sql.Append(", ExportSiteName")
        lo_Sql.Append(", ManualGrowerPayment")
        lo_Sql.Append(", FreightPayeeCode")
        lo_Sql.Append(", GrowingRegionId")
        lo_Sql.Append(", GrowerPaymentApplicable")
        lo_Sql.Append(", PackingChargeApplicable")
        lo_Sql.Append(", AllowMultiBatchPackruns")
        lo_Sql.Append(", DebtorId")
        lo_Sql.Append(", NzGapNumber")
        lo_Sql.Append(", NzGapExpiryDate")
        lo_Sql.Append(", DocProductionSite")
        lo_Sql.Append(", InternalPackQuality")
        lo_Sql.Append(", RequiresPickRate")
        lo_Sql.Append(", InternalPickers")
        lo_Sql.Append(", PaymentTermsId")
        lo_Sql.Append(", ALRATRACode")
        lo_Sql.Append(", ALRATRARegistered")
        lo_Sql.Append(", MarketerId")
        lo_Sql.Append(", Longitude")
        lo_Sql.Append(", Latitude")
        lo_Sql.Append(", ScaleRebateId")
        lo_Sql.Append(", AccountingCode")
        lo_Sql.Append(", IsReceiptByVariety")
        lo_Sql.Append(", AccountingBranchId")
        lo_Sql.Append(", SpecifySupplierModule")
        lo_Sql.Append(", CommitmentToSupply")
        lo_Sql.Append(", DontChargeCosts")
        lo_Sql.Append(", PaymentNote")
        lo_Sql.Append(", GLCode")
        lo_Sql.Append(", GLDescription")
        lo_Sql.Append(", EmptyContainerAccountId")
        lo_Sql.Append(") VALUES(")
        lo_Sql.Append(" @EntityId")
        lo_Sql.Append(", @SupplierCode")
        lo_Sql.Append(", @" & DISPLAY_FIELDNAME)
        lo_Sql.Append(", @SelfTruck")
        lo_Sql.Append(", @ExternalSupplier")
        lo_Sql.Append(", @DeletedDate")
        lo_Sql.Append(", @LogisticsCustomer")
        lo_Sql.Append(", @DefaultCustomerCharge")
        lo_Sql.Append(", @DefaultConsignmentType")
        lo_Sql.Append(", @LabelAddressText")
        lo_Sql.Append(", @HPin")
        lo_Sql.Append(", @PropertyNumber")
        lo_Sql.Append(", @ExportSiteName")
        lo_Sql.Append(", @ManualGrowerPayment")
        lo_Sql.Append(", @FreightPayeeCode")
        lo_Sql.Append(", @GrowingRegionId")
        lo_Sql.Append(", @GrowerPaymentApplicable")
        lo_Sql.Append(", @PackingChargeApplicable")
        lo_Sql.Append(", @AllowMultiBatchPackruns")
        lo_Sql.Append(", @DebtorId")
        lo_Sql.Append(", @NzGapNumber")
        lo_Sql.Append(", @NzGapExpiryDate")
        lo_Sql.Append(", @DocProductionSite")
        lo_Sql.Append(", @InternalPackQuality")
        lo_Sql.Append(", @RequiresPickRate")
        lo_Sql.Append(", @InternalPickers")
        lo_Sql.Append(", @PaymentTermsId")
        lo_Sql.Append(", @ALRATRACode")
        lo_Sql.Append(", @ALRATRARegistered")
        lo_Sql.Append(", @MarketerId")
        lo_Sql.Append(", @Longitude")
        lo_Sql.Append(", @Latitude")
        lo_Sql.Append(", @ScaleRebateId")
        lo_Sql.Append(", @AccountingCode")
        lo_Sql.Append(", @IsReceiptByVariety")
        lo_Sql.Append(", @AccountingBranchId")
        lo_Sql.Append(", @SpecifySupplierModule")
        lo_Sql.Append(", @CommitmentToSupply")
        lo_Sql.Append(", @DontChargeCosts")
        lo_Sql.Append(", @PaymentNote")
        lo_Sql.Append(", @GLCode")
        lo_Sql.Append(", @GLDescription")
        lo_Sql.Append(", @EmptyContainerAccountId")

        ' In the same batch, the SELECT fills the @ReturnId and @ConcurTimeStamp output parameters
        ' from the row just inserted, found through SCOPE_IDENTITY(), which gives the identity
        ' created in this scope.
        lo_Sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Supplier] WHERE SupplierId= SCOPE_IDENTITY()")

        ' The SQL text holds only placeholders; values are bound afterwards, so no field value is
        ' ever written into the statement.
        Return myDb.GetSqlStringCommand(lo_Sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim lo_Sql As System.Text.StringBuilder = New System.Text.StringBuilder

        lo_Sql.Append("UPDATE [dbo].[Supplier] SET ")
        ' The SET clause comes from SaveRecordUpdateSQLGet; any parameter it names must exist
        ' among those added in SaveRecordDbCommandCreateAddParameters.
        lo_Sql.Append(SaveRecordUpdateSQLGet)
        ' Matching on the stamp as well as the id means a row changed by someone else is not
        ' overwritten; the update then affects no rows and SaveRecord returns NoRecordsFound.
        lo_Sql.Append(" WHERE SupplierId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT refreshes the stamp output and echoes the id into ReturnId, so
        ' inserts and updates return the same output parameters.
        lo_Sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Supplier] WHERE SupplierId=@WhereId")

        Dim myCmd As System.Data.Common.DbCommand
        myCmd = myDb.GetSqlStringCommand(lo_Sql.ToString)
        ' WhereId is bound from OldId, which SaveRecord sets to ID after each successful save.
        myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, OldId)
        Return myCmd
    End Function

    ''' <summary>
    ''' One input parameter is added per column; the DbType given here must suit the column, for
    ''' example Longitude and Latitude are sent as strings.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "EntityId", DbType.Int32, EntityId)
        myDb.AddInParameter(myDbCommand, "SupplierCode", DbType.String, SupplierCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, DescriptionField)
        myDb.AddInParameter(myDbCommand, "SelfTruck", DbType.Boolean, SelfTruck)
        myDb.AddInParameter(myDbCommand, "ExternalSupplier", DbType.Boolean, ExternalSupplier)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "LogisticsCustomer", DbType.Int32, LogisticsCustomer)
        myDb.AddInParameter(myDbCommand, "DefaultCustomerCharge", DbType.Int32, DefaultCustomerCharge)
        myDb.AddInParameter(myDbCommand, "DefaultConsignmentType", DbType.Int32, DefaultConsignmentType)
        myDb.AddInParameter(myDbCommand, "LabelAddressText", DbType.String, LabelAddressText)
        myDb.AddInParameter(myDbCommand, "HPin", DbType.String, HPin)
        myDb.AddInParameter(myDbCommand, "PropertyNumber", DbType.String, PropertyNumber)
        myDb.AddInParameter(myDbCommand, "ExportSiteName", DbType.String, ExportSiteName)
        myDb.AddInParameter(myDbCommand, "ManualGrowerPayment", DbType.Boolean, ManualGrowerPayment)
        myDb.AddInParameter(myDbCommand, "FreightPayeeCode", DbType.String, FreightPayeeCode)
        myDb.AddInParameter(myDbCommand, "GrowingRegionId", DbType.Int32, GrowingRegionId)
        myDb.AddInParameter(myDbCommand, "GrowerPaymentApplicable", DbType.Boolean, GrowerPaymentApplicable)
        myDb.AddInParameter(myDbCommand, "PackingChargeApplicable", DbType.Boolean, PackingChargeApplicable)
        myDb.AddInParameter(myDbCommand, "AllowMultiBatchPackruns", DbType.Boolean, AllowMultiBatchPackruns)
        myDb.AddInParameter(myDbCommand, "DebtorId", DbType.Int32, DebtorId)
        myDb.AddInParameter(myDbCommand, "NzGapNumber", DbType.String, NzGapNumber)
        myDb.AddInParameter(myDbCommand, "NzGapExpiryDate", DbType.DateTime, NzGapExpiryDate)
        myDb.AddInParameter(myDbCommand, "DocProductionSite", DbType.String, DocProductionSite)
        myDb.AddInParameter(myDbCommand, "InternalPackQuality", DbType.Boolean, InternalPackQuality)
        myDb.AddInParameter(myDbCommand, "RequiresPickRate", DbType.Boolean, RequiresPickRate)
        myDb.AddInParameter(myDbCommand, "InternalPickers", DbType.Boolean, InternalPickers)
        myDb.AddInParameter(myDbCommand, "PaymentTermsId", DbType.Int32, PaymentTermsId)
        myDb.AddInParameter(myDbCommand, "ALRATRACode", DbType.String, AlratraCode)
        myDb.AddInParameter(myDbCommand, "ALRATRARegistered", DbType.Boolean, AlratraRegistered)
        myDb.AddInParameter(myDbCommand, "MarketerId", DbType.Int32, MarketerId)
        myDb.AddInParameter(myDbCommand, "Longitude", DbType.String, Longitude)
        myDb.AddInParameter(myDbCommand, "Latitude", DbType.String, Latitude)
        myDb.AddInParameter(myDbCommand, "ScaleRebateId", DbType.Int32, ScaleRebateId)
        myDb.AddInParameter(myDbCommand, "AccountingCode", DbType.String, AccountingCode)
        myDb.AddInParameter(myDbCommand, "IsReceiptByVariety", DbType.Boolean, IsReceiptByVariety)
        myDb.AddInParameter(myDbCommand, "AccountingBranchId", DbType.Int32, AccountingBranchId)
        myDb.AddInParameter(myDbCommand, "SpecifySupplierModule", DbType.Boolean, SpecifySupplierModule)
        myDb.AddInParameter(myDbCommand, "CommitmentToSupply", DbType.Boolean, CommitmentToSupply)
        myDb.AddInParameter(myDbCommand, "DontChargeCosts", DbType.Boolean, DontChargeCosts)
        myDb.AddInParameter(myDbCommand, "PaymentNote", DbType.String, PaymentNote)
        myDb.AddInParameter(myDbCommand, "GLCode", DbType.String, GlCode)
        myDb.AddInParameter(myDbCommand, "GLDescription", DbType.String, GlDescription)
        myDb.AddInParameter(myDbCommand, "EmptyContainerAccountId", DbType.Int32, EmptyContainerAccountId)

        'Concurrency field as Input/Output parameters
        Dim dbp As SqlParameter
        ' The cast needs the command to be a SqlCommand; a command from another provider would
        ' throw InvalidCastException here.
        dbp = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' An insert only receives the new stamp; an update sends the loaded stamp for its WHERE
        ' clause and receives the new one through the same parameter.
        If bIsInsert Then
            dbp.Direction = ParameterDirection.Output
        Else
            dbp.Direction = ParameterDirection.InputOutput
            dbp.Value = ConcurTimeStamp
        End If

        'Return Id as an output parameter - irrespective of whether it is an INSERT or an UPDATE
        'An UPDATE statement also returns the Id as this makes population of the Audit record much simpler
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Id fields use 0 to mean not chosen. The ALRATRA code is only required when AlratraRegistered is set.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Each failing rule adds one entry, so several can come back together; a record with
        ' EntityId 0 and an empty SupplierCode yields two errors.
        Dim errors = New List(Of IValidateRecordResult)

        If EntityId = 0 Then errors.Add(New ValidateRecordResult("EntityId", "Entity must be specified."))
        If String.IsNullOrEmpty(SupplierCode) Then errors.Add(New ValidateRecordResult("SupplierCode", "Code must be specified."))
        If String.IsNullOrEmpty(DescriptionField) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        If GrowingRegionId = 0 Then errors.Add(New ValidateRecordResult("GrowingRegionId", "Growing Region must be specified."))
        If DebtorId = 0 Then errors.Add(New ValidateRecordResult("DebtorId", "Debtor must be specified."))
        If PaymentTermsId = 0 Then errors.Add(New ValidateRecordResult("PaymentTermsId", "Payment Terms must be specified."))
        If MarketerId = 0 Then errors.Add(New ValidateRecordResult("MarketerId", "Marketer must be specified."))
        If ScaleRebateId = 0 Then errors.Add(New ValidateRecordResult("ScaleRebateId", "Scale Rebate must be specified."))
        If AccountingBranchId = 0 Then errors.Add(New ValidateRecordResult("AccountingBranchId", "Accounting Branch must be specified."))
        ' AndAlso means the code is checked only when AlratraRegistered is set.
        If AlratraRegistered AndAlso String.IsNullOrEmpty(AlratraCode) Then errors.Add(New ValidateRecordResult("ALRATRACode", "ALRATRA Code must be Specified."))
        If EmptyContainerAccountId = 0 Then errors.Add(New ValidateRecordResult("EmptyContainerAccountId", "Empty Container Account must be specified."))

        Return errors
    End Function

    ''' <summary>
    ''' Adds errors that need a query: a duplicate SupplierCode and a stale concurrency stamp.
    ''' </summary>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim fa = New FilterArguments
        With fa
            .ClearFilterParameters()
            .SupplierCode("=") = SupplierCode
            ' Excluding the record's own id lets an existing supplier be saved again without
            ' clashing with itself.
            .Id("<>") = CInt(ID)
        End With
        ' Any other row with the same code counts, and the message tells the user that deleted
        ' records can hold the code too.
        If RecordCount(fa) > 0 Then errors.Add(New ValidateRecordResult("SupplierCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        ' A stale stamp becomes a validation error, so SaveRecord stops before building any
        ' command.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim fa = New FilterArguments
        With fa
            .ClearFilterParameters()
            ' The filter pairs the key the record was loaded with and the stamp held in memory;
            ' the overload given this filter decides whether the stored row still has that stamp.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(fa)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals on an Object compares type as well as value, so only a boxed Integer 0 is caught
        ' here; a Long 0, for example, is not equal.
        If value.Equals(0) Then
            'No id passed in
            Return New MethodResult(IMethodResult.MethodResultStatus.DeletingPrimaryKeyOfZero, "Unable to delete " & ClassNameAsWords & " & record where SupplierId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTCP, ISystemArguments.ClientTypeIndex.ClientWebService
                Dim res As IMethodResult = New Torvovia.Core.MethodResult
                ' The provider receives ignoreWarnings and the current EnforceDelete value, so
                ' remote deletes follow the same flags.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, res.ErrorMessage) Then
                    If broadCastEvents Then
                        'Inform other users that an update has occured
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    res.Result = IMethodResult.MethodResultStatus.Success
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return res
            Case Else
                Try
                    ' OpenRecord loads into this object, so the DeletedDate tested next is the
                    ' stored record's.
                    Dim mr = OpenRecord(value)

                    ' A DeletedDate earlier than the server date counts as already deleted; unless
                    ' EnforceDelete is set, the call reports Success without deleting again.
                    If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (Not EnforceDelete) Then
                        'record has already been deleted and enforcedelete not chosen so do not delete
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                    ' The order is check, then children, then the record itself, so child rows are
                    ' gone before the parent row is removed.
                    mr = DeleteRecordOK(value, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                    Dim fa = New FilterArguments
                    With fa
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The Using block disposes the command once the delete has run inside the
                    ' current transaction.
                    Using myCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(fa)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                    End Using

                    ' The deleted flag and the audit come only after the row delete has run
                    ' without an exception.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        'Inform other users that deletion
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' TryCast gives Nothing for exceptions that are not SqlException, so they fall
                    ' through to the general message.
                    Dim sqlErr = TryCast(ex, SqlException)
                    ' Only a SqlException with this Number is worded through the foreign-key
                    ' message helper. Any other error returns its own message.
                    If sqlErr IsNot Nothing AndAlso sqlErr.Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Supplier' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

End Class
