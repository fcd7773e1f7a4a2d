' Saves and deletes pack job records, and opens or checks them by ICA number through filter
' arguments. For WCF service and Windows Forms client types, save, checked-list save and single
' delete go to the client's provider; other client types run SQL against the PackJob table
' directly. A direct save validates, checks the concurrency timestamp, builds an insert or update
' command with its parameters, runs it in the current transaction, then copies the new key and
' timestamp back into the data row, audits, accepts changes and broadcasts. mbIsNew, OldId,
' ConcurTimeStamp and EnforceDelete are shared across these methods, so an update expects a record
' already opened or saved.
#Region "Imports"
Imports System.Data.Common
Imports System.ServiceModel
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region 'Imports

Partial Public Class PackJob

    Inherits BaseBusinessClass

#Region "Methods"

    ''' <summary>
    ''' Builds a fresh filter whose only condition is an exact match on the ICA number, then lets
    ''' the base class open the matching record and return its status.
    ''' </summary>
    Public Function OpenRecordByIcaNumber(icaNumber As String) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = New PackJob.FilterArguments
        With oFilterArguments
            .ClearFilterParameters()
            .IcaNumber("=") = icaNumber
        End With
        Return MyBase.OpenRecordByFilterArguments(oFilterArguments)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Uses the same exact-match ICA filter as OpenRecordByIcaNumber but asks the base class only
    ''' whether a match exists, so nothing is loaded into this instance.
    ''' </summary>
    Public Function RecordExistsForIcaNumber(icaNumber As String) As Boolean
        Dim oFilterArguments As PackJob.FilterArguments = New PackJob.FilterArguments
        With oFilterArguments
            .ClearFilterParameters()
            .IcaNumber("=") = icaNumber
        End With
        Return MyBase.RecordExists(oFilterArguments)
    End Function '==========================================================================================================

#End Region 'Methods

#Region "Save Data"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function '=====================================================================================================

    ''' <summary>
    ''' The insert or update event kind is chosen from mbIsNew before any branch runs, because the
    ''' direct path clears mbIsNew after a successful insert and the broadcast still has to report
    ''' an insert.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim oEvents As IObjectEvents.zalbeRexAction
        Dim oSaveResult As IMethodResult = New MethodResult

        If mbIsNew Then
            oEvents = IObjectEvents.zalbeRexAction.InsertRecord
        Else
            oEvents = IObjectEvents.zalbeRexAction.UpdateRecord
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsServiceWcf,
                ISystemArguments.ClientTypeIndex.WindowsForms
                ' Provider path: the provider saves this object and fills the error message on
                ' failure; its boolean result maps to OK or Error, and events are broadcast only
                ' on success.
                Dim oReturn As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oReturn.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(oEvents, ID)
                    End If
                    oReturn.Result = IMethodResult.MethodResultStatus.OK
                Else
                    oReturn.Result = IMethodResult.MethodResultStatus.Error
                End If
                oSaveResult = oReturn
            Case Else
                ' Cleared before validation so it is True only when this attempt ends on a
                ' zero-row update.
                ReOpenRequired = False
                Dim oErrors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Adds a concurrency error to the validation list when the stored timestamp no
                ' longer matches, so a stale record is rejected even before its changes are
                ' checked.
                ValidateRecordUsingDatabase(oErrors)
                If oErrors.Count > 0 Then
                    oSaveResult = New MethodResult(oErrors)
                Else
                    ' With no errors and no changes, the save reports OK without touching the
                    ' database, auditing or broadcasting.
                    If HasChanges = False Then
                        oSaveResult = New MethodResult(IMethodResult.MethodResultStatus.OK)
                    Else
                        ' For an existing record whose RequiredPallets changed, the
                        ' proposed-inventory flag is reset before the command is built, so the
                        ' reset value is written in the same update.
                        If IsNew = False AndAlso (GetListOfChangedFields().Contains("RequiredPallets")) Then
                            ProposedInventoryGenerated = False
                        End If

                        Try
                            Dim myCmd As DbCommand
                            ' mbIsNew picks the insert or update command and, as bIsInsert, the
                            ' direction of the timestamp parameter, so both stay consistent.
                            myCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            Dim iRows As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                            ' Zero affected rows means the update's WHERE matched nothing, which
                            ' happens when the key or the timestamp has changed since loading; the
                            ' caller is told to reopen and the row is left unaccepted.
                            If iRows = 0 Then
                                ReOpenRequired = True
                                oSaveResult = New MethodResult(IMethodResult.MethodResultStatus.RecordAlreadyExists)
                                Return oSaveResult
                            End If

                            ' Only an insert needs the key copied back; the insert's trailing
                            ' SELECT puts SCOPE_IDENTITY into the ReturnId output parameter.
                            If mbIsNew Then
                                mDataRow.Item("PackJobID") = CInt(mDb.GetParameterValue(myCmd, "ReturnId"))
                            End If

                            ' The condition tests a non-empty literal, so the timestamp returned
                            ' by the command is copied into the row after every successful insert
                            ' or update, ready for the next concurrency check.
                            If "ConcurTimeStamp".Length > 0 Then
                                mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")
                            End If

                            ' Auditing runs before AcceptChanges, while the DataRow still holds
                            ' its pending and original values; AcceptChanges then makes the saved
                            ' values current.
                            SaveRecordAudit(oEvents)
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then
                                Broadcast(oEvents, ID)
                            End If
                            ' OldId becomes the update command's WhereId and the id used by
                            ' IsTimeStampCurrent, so it must track the saved key; clearing mbIsNew
                            ' makes the next save an update.
                            OldId = ID
                            mbIsNew = False
                            ' Sets the status on the MethodResult created at the top of the
                            ' method; the zero-row path has already returned its own result.
                            oSaveResult.Result = IMethodResult.MethodResultStatus.OK
                        Catch ex As Exception
                            ' Any failure in the database step, including a failed conversion of
                            ' the returned id, is wrapped in an error result instead of being
                            ' thrown.
                            oSaveResult = New MethodResult("Error Saving Pack Job", ex)
                        End Try

                    End If

                End If

        End Select

        Return oSaveResult

    End Function 'SaveRecord '=============================================================================================

    ''' <summary>
    '''   Save the checked list items for the many to many relationship
    '''   
    ''' </summary>
    ''' <param name="datObject">
    '''   The current record that you are saving the checked list items for. 
    ''' </param>
    ''' <param name="parentObjectTypeName">
    '''   The name of the parent object
    ''' </param>
    ''' <param name="parentId">
    '''   The Id of the Parent Record 
    ''' </param>
    ''' <param name="checkedValues">
    '''  The newly checked items 
    ''' </param>
    ''' <param name="unCheckedValues">
    '''   The newly unchecked items 
    ''' </param>
    ''' <param name="optionalArgument">
    '''  Optional extra data to be used if required
    ''' </param>
    ''' <remarks>
    '''  Use this routine to save checked list items using this object as the sub grid for a many to many relationship. 
    '''  
    '''  Typically used in a many to many form, where you have both this object and the parent as checked lists (list boxes), and want to 
    '''  save the checked items in both. 
    ''' 
    ''' </remarks>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' Provider path mirrors SaveRecord: the provider does the work and reports through the
        ' error message, and its boolean maps to OK or Error.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsServiceWcf, ISystemArguments.ClientTypeIndex.WindowsForms
                Dim _MethodResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, _MethodResult.ErrorMessage) Then
                    _MethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    _MethodResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return _MethodResult
            Case Else
                Dim myParentId As Integer = CInt(parentId)
                Dim _FilterArguments As FilterArguments = New FilterArguments()
                ' Loop through checked items to save data - add row
                With _FilterArguments
                    ' For each checked id with no existing record, a new record is added and saved
                    ' without broadcasting; the first save that is not OK ends the method, and
                    ' records saved before it stay saved.
                    For _Index As Integer = 0 To checkedValues.Length - 1
                        Dim _Id As Integer = CInt(checkedValues(_Index))
                        ' Parameters are cleared on each pass because the one filter object is
                        ' reused for every id.
                        .ClearFilterParameters()
                        .Id("=") = _Id
                        If Not RecordExists(_FilterArguments) Then
                            AddNew()
                            Dim _Result As IMethodResult = SaveRecord(False)
                            If Not _Result.Result = IMethodResult.MethodResultStatus.OK Then
                                Return _Result
                            End If
                        End If
                    Next          ' For
                    ' Loop through Unchecked items to save data - delete row
                    For _Index As Integer = 0 To unCheckedValues.Length - 1
                        Dim _Id As Integer = CInt(unCheckedValues(_Index))
                        .ClearFilterParameters()
                        .Id("=") = _Id
                        If RecordExists(_FilterArguments) Then
                            ' EnforceDelete is set before each delete and is not reset here, so it
                            ' stays True on this instance after the method returns and affects
                            ' later GetDeleteFilterArguments and DeleteRecord calls.
                            EnforceDelete = True
                            Dim _Result As IMethodResult = DeleteRecordsByFilterArguments(_FilterArguments, False, True)
                            If Not _Result.Result = IMethodResult.MethodResultStatus.OK Then
                                Return _Result
                            End If
                        End If
                    Next          ' For
                End With
                ' Reached only when every add and delete reported OK, including when both arrays
                ' are empty.
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End Select
    End Function

#Region "public sub for save actions"

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property '==============================================================================================

    ''' <summary>
    ''' The command kind follows mbIsNew rather than bIsInsert; SaveRecord passes mbIsNew for both,
    ''' so they agree there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myCmd As DbCommand
        If mbIsNew Then
            myCmd = CreateInsertDbCommand(myDb)
        Else
            myCmd = CreateUpdateDbCommand(myDb)
        End If

        ' Parameters are added after the SQL text is built, and their names must match the @ names
        ' in that text.
        SaveRecordDbCommandCreateAddParameters(myDb, myCmd, bIsInsert)
        Return myCmd
    End Function '=============================================================================================

    ''' <summary>
    ''' The column list and the VALUES list must stay in the same order and length, and each @ name
    ''' needs a matching parameter from SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim mySql As System.Text.StringBuilder = New System.Text.StringBuilder
        mySql.Append("INSERT INTO [dbo].[PackJob](")
        mySql.Append("PackrunID")
        mySql.Append(", ProductID")
        mySql.Append(", OrderLineID")
        mySql.Append(", PackedOnDate")
        mySql.Append(", BestBeforeDate")
        mySql.Append(", TargetCrates")
        mySql.Append(", DeletedDate")
        mySql.Append(", SortOrder")
        mySql.Append(", LabelTypeID")
        mySql.Append(", CustomLabelText")
        mySql.Append(", ShowBrand")
        mySql.Append(", ShowSize")
        mySql.Append(", ShowGrower")
        mySql.Append(", ShowGrade")
        mySql.Append(", ShowPackType")
        mySql.Append(", ShowColour")
        mySql.Append(", EarlyColoured")
        mySql.Append(", ExportShowWeightOnCountLabel")
        mySql.Append(", Reprint")
        mySql.Append(", DisplayUntilDate")
        mySql.Append(", GraderId")
        mySql.Append(", HarvestDate")
        mySql.Append(", ICANumber")
        mySql.Append(", PalletiseModeId")
        mySql.Append(", PalletId")
        mySql.Append(", PalletTypeId")
        mySql.Append(", RequiredPallets")
        mySql.Append(", ContinuousPacking")
        mySql.Append(", CustomerGroupId")
        mySql.Append(", Paused")
        mySql.Append(", PackjobColour")
        mySql.Append(", UnitsPerPallet")
        mySql.Append(", PalletIndicatorId")
        mySql.Append(", PrintPalletCards")
        mySql.Append(", PrintPackLabels")
        mySql.Append(", PalletCardFormatId")
        mySql.Append(", MarketId")
        mySql.Append(", PrintInnerLabels")
        mySql.Append(", InnerLabelQuantity")
        mySql.Append(", SecondaryLabelTypeId")
        mySql.Append(", PalletisationPalletId")
        mySql.Append(", ProposedInventoryGenerated")
        mySql.Append(", DistancePerBin")
        mySql.Append(", Weight")
        mySql.Append(", PromptForPackQuantity")
        mySql.Append(", PromptForPalletType")
        ' PackJobID and ConcurTimeStamp are not in the column list, so the database supplies both
        ' and the trailing SELECT reads them back.
        mySql.Append(") VALUES(")
        mySql.Append(" @PackrunID")
        mySql.Append(", @ProductID")
        mySql.Append(", @OrderLineID")
        mySql.Append(", @PackedOnDate")
        mySql.Append(", @BestBeforeDate")
        mySql.Append(", @TargetCrates")
        mySql.Append(", @DeletedDate")
        mySql.Append(", @SortOrder")
        mySql.Append(", @LabelTypeID")
        mySql.Append(", @CustomLabelText")
        mySql.Append(", @ShowBrand")
        mySql.Append(", @ShowSize")
        mySql.Append(", @ShowGrower")
        mySql.Append(", @ShowGrade")
        mySql.Append(", @ShowPackType")
        mySql.Append(", @ShowColour")
        mySql.Append(", @EarlyColoured")
        mySql.Append(", @ExportShowWeightOnCountLabel")
        mySql.Append(", @Reprint")
        mySql.Append(", @DisplayUntilDate")
        mySql.Append(", @GraderId")
        mySql.Append(", @HarvestDate")
        mySql.Append(", @ICANumber")
        mySql.Append(", @PalletiseModeId")
        mySql.Append(", @PalletId")
        mySql.Append(", @PalletTypeId")
        mySql.Append(", @RequiredPallets")
        mySql.Append(", @ContinuousPacking")
        mySql.Append(", @CustomerGroupId")
        mySql.Append(", @Paused")
        mySql.Append(", @PackjobColour")
        mySql.Append(", @UnitsPerPallet")
        mySql.Append(", @PalletIndicatorId")
        mySql.Append(", @PrintPalletCards")
        mySql.Append(", @PrintPackLabels")
        mySql.Append(", @PalletCardFormatId")
        mySql.Append(", @MarketId")
        mySql.Append(", @PrintInnerLabels")
        mySql.Append(", @InnerLabelQuantity")
        mySql.Append(", @SecondaryLabelTypeId")
        mySql.Append(", @PalletisationPalletId")
        mySql.Append(", @ProposedInventoryGenerated")
        mySql.Append(", @DistancePerBin")
        mySql.Append(", @Weight")
        mySql.Append(", @PromptForPackQuantity")
        mySql.Append(", @PromptForPalletType")
        ' SCOPE_IDENTITY returns the identity created by this INSERT in this scope, so the SELECT
        ' picks the new row and fills the ReturnId and ConcurTimeStamp output parameters with it.
        mySql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackJob] WHERE PackJobID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySql.ToString)
    End Function '=============================================================================================

    ''' <summary>
    ''' Builds a guarded update in which the row must match both the original key and the timestamp
    ''' loaded with it, so a save over someone else's newer change updates no rows.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim myCmd As DbCommand
        Dim mySql As System.Text.StringBuilder = New System.Text.StringBuilder()
        mySql.Append("UPDATE [dbo].[PackJob] SET ")
        ' The SET clause comes from SaveRecordUpdateSQLGet, and every parameter it names must be
        ' among those added in SaveRecordDbCommandCreateAddParameters.
        mySql.Append(SaveRecordUpdateSQLGet)
        mySql.Append(" WHERE PackJobID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The SELECT runs even when the UPDATE matched nothing, but SaveRecord returns on zero
        ' rows before copying the timestamp, so a value read here reaches the row only after a
        ' successful update.
        mySql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackJob] WHERE PackJobID=@WhereId")
        myCmd = myDb.GetSqlStringCommand(mySql.ToString)
        ' WhereId is OldId, the key the record was loaded or last saved under, not the current ID
        ' property.
        myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, OldId)
        Return myCmd
    End Function '=============================================================================================

    ''' <summary>
    ''' Adds one input parameter per column in the insert list, plus the timestamp and the ReturnId
    ''' output that the SQL text reads and writes.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "PackrunID", DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, "ProductID", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "OrderLineID", DbType.Int32, OrderLineId)
        myDb.AddInParameter(myDbCommand, "PackedOnDate", DbType.DateTime, PackedOnDate)
        myDb.AddInParameter(myDbCommand, "BestBeforeDate", DbType.DateTime, BestBeforeDate)
        myDb.AddInParameter(myDbCommand, "TargetCrates", DbType.Int32, TargetCrates)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, SortOrder)
        myDb.AddInParameter(myDbCommand, "LabelTypeID", DbType.Int32, LabelTypeId)
        myDb.AddInParameter(myDbCommand, "CustomLabelText", DbType.String, CustomLabelText)
        myDb.AddInParameter(myDbCommand, "ShowBrand", DbType.Boolean, ShowBrand)
        myDb.AddInParameter(myDbCommand, "ShowSize", DbType.Boolean, ShowSize)
        myDb.AddInParameter(myDbCommand, "ShowGrower", DbType.Boolean, ShowGrower)
        myDb.AddInParameter(myDbCommand, "ShowGrade", DbType.Boolean, ShowGrade)
        myDb.AddInParameter(myDbCommand, "ShowPackType", DbType.Boolean, ShowPackType)
        myDb.AddInParameter(myDbCommand, "ShowColour", DbType.Boolean, ShowColour)
        myDb.AddInParameter(myDbCommand, "EarlyColoured", DbType.Boolean, EarlyColoured)
        myDb.AddInParameter(myDbCommand, "ExportShowWeightOnCountLabel", DbType.Boolean, ExportShowWeightOnCountLabel)
        myDb.AddInParameter(myDbCommand, "Reprint", DbType.Boolean, Reprint)
        myDb.AddInParameter(myDbCommand, "DisplayUntilDate", DbType.DateTime, DisplayUntilDate)
        myDb.AddInParameter(myDbCommand, "GraderId", DbType.Int32, GraderId)
        myDb.AddInParameter(myDbCommand, "HarvestDate", DbType.DateTime, HarvestDate)
        ' The SQL text expects a parameter named ICANumber, so this constant has to hold that name
        ' for the insert to bind.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, IcaNumber)
        myDb.AddInParameter(myDbCommand, "PalletiseModeId", DbType.Int32, PalletiseModeId)
        myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, "PalletTypeId", DbType.Int32, PalletTypeId)
        myDb.AddInParameter(myDbCommand, "RequiredPallets", DbType.Int32, RequiredPallets)
        myDb.AddInParameter(myDbCommand, "ContinuousPacking", DbType.Boolean, ContinuousPacking)
        myDb.AddInParameter(myDbCommand, "CustomerGroupId", DbType.Int32, CustomerGroupId)
        myDb.AddInParameter(myDbCommand, "Paused", DbType.Boolean, Paused)
        myDb.AddInParameter(myDbCommand, "PackjobColour", DbType.Int32, PackjobColour)
        myDb.AddInParameter(myDbCommand, "UnitsPerPallet", DbType.Int32, UnitsPerPallet)
        myDb.AddInParameter(myDbCommand, "PalletIndicatorId", DbType.Int32, PalletIndicatorId)
        myDb.AddInParameter(myDbCommand, "PrintPalletCards", DbType.Boolean, PrintPalletCards)
        myDb.AddInParameter(myDbCommand, "PrintPackLabels", DbType.Boolean, PrintPackLabels)
        myDb.AddInParameter(myDbCommand, "PalletCardFormatId", DbType.Int32, PalletCardFormatId)
        myDb.AddInParameter(myDbCommand, "MarketId", DbType.Int32, MarketId)
        myDb.AddInParameter(myDbCommand, "PrintInnerLabels", DbType.Boolean, PrintInnerLabels)
        myDb.AddInParameter(myDbCommand, "InnerLabelQuantity", DbType.Int32, InnerLabelQuantity)
        myDb.AddInParameter(myDbCommand, "SecondaryLabelTypeId", DbType.Int32, SecondaryLabelTypeId)
        myDb.AddInParameter(myDbCommand, "PalletisationPalletId", DbType.Int32, PalletisationPalletId)
        myDb.AddInParameter(myDbCommand, "ProposedInventoryGenerated", DbType.Boolean, ProposedInventoryGenerated)
        myDb.AddInParameter(myDbCommand, "DistancePerBin", DbType.Decimal, DistancePerBin)
        myDb.AddInParameter(myDbCommand, "Weight", DbType.Decimal, Weight)
        myDb.AddInParameter(myDbCommand, "PromptForPackQuantity", DbType.Boolean, PromptForPackQuantity)
        myDb.AddInParameter(myDbCommand, "PromptForPalletType", DbType.Boolean, PromptForPalletType)
        ' The timestamp parameter is added through SqlClient because it needs a SqlDbType and a
        ' size, so the command has to be a SqlCommand; any other provider fails the cast.
        Dim concurParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' On insert the timestamp only comes back out; on update the loaded value goes in for the
        ' WHERE match and the new value comes back out through the same parameter.
        If bIsInsert Then
            concurParameter.Direction = ParameterDirection.Output
        Else
            concurParameter.Direction = ParameterDirection.InputOutput
            concurParameter.Value = ConcurTimeStamp
        End If

        ' ReturnId is written by both commands: the new identity on insert, or the unchanged
        ' WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub '=============================================================================================

    ''' <summary>
    ''' ' This routine ADDs additional errors to the collection and only needs to be coded ovverride in thos classes that need it.
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Adds one error to the list the caller passes in and never removes any, so earlier
        ' validation errors are kept.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub '=============================================================================================

#End Region 'public sub for save actions

#End Region 'Save Data

#Region "Delete Sub"

    ''' <summary>
    ''' The length test is on a non-empty literal, so the database check is the branch that runs.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length() = 0 Then
            Return True
        Else
            ' Filters on OldId together with the loaded timestamp; the base check succeeds only if
            ' a row with both values still exists, so a save or delete elsewhere makes it fail.
            Dim oFilterArguments As FilterArguments = New FilterArguments
            With oFilterArguments
                .ClearFilterParameters()
                .Id("=") = OldId
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With

            Return MyBase.IsTimeStampCurrent(oFilterArguments)

        End If

    End Function '=============================================================================================

    ''' <summary>
    ''' Returns DeleteFailed when value equals 0, because no record has been named, before any
    ''' provider or database call is made.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        'Check Id is appropriate for delete
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DeleteFailed, "Unable to delete " & ClassNameAsWords & " & record where PackJobID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WindowsServiceWcf,
                ISystemArguments.ClientTypeIndex.WindowsForms
                ' Provider path: EnforceDelete and ignoreWarnings go to the provider, and the
                ' deletion is broadcast with the given value only if the provider succeeds.
                Dim oReturn As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oReturn.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If
                    oReturn.Result = IMethodResult.MethodResultStatus.OK
                Else
                    oReturn.Result = IMethodResult.MethodResultStatus.Error
                End If
                DeleteRecord = oReturn
            Case Else
                Try
                    ' Opening the record first loads DeletedDate for the check below and proves
                    ' the record exists; an open that is not OK is returned unchanged.
                    Dim iResult As IMethodResult = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server date counts as already
                    ' deleted, and OK is returned with nothing done unless EnforceDelete is set.
                    If iResult.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        ' Record already deleted so no need to go any further.
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If
                    If Not iResult.Result = IMethodResult.MethodResultStatus.OK Then
                        Return iResult
                    End If
                    ' The steps run in order: the delete check, then the child records, then this
                    ' row. Each returns at its first non-OK result, so a failure leaves this row
                    ' in place and keeps any children already deleted.
                    iResult = DeleteRecordOK(value, True)
                    If Not iResult.Result = IMethodResult.MethodResultStatus.OK Then
                        Return iResult
                    End If
                    iResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If Not iResult.Result = IMethodResult.MethodResultStatus.OK Then
                        Return iResult
                    End If
                    Dim _FilterArguments As FilterArguments = New FilterArguments
                    With _FilterArguments
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    ' The affected row count is not checked, so a delete that removes nothing
                    ' still carries on to audit and broadcast.
                    Using myCmd As DbCommand = CreateDeleteDbCommand(_FilterArguments)
                        Dim iRows As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                    End Using
                    ' The record is flagged deleted before auditing, so the audit sees the deleted
                    ' state.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, for example another table
                    ' still referencing this pack job; it is turned into the application's
                    ' foreign-key message instead of the raw text.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Pack Job' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the base overload a new PackJob built on the same system arguments, together with
        ' the ids and flags, so this instance is not the one passed in.
        Return DeleteRecordsByIds(New PackJob(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh filter with no conditions added is passed on, without broadcasting and without
        ' ignoring warnings.
        Dim _FilterArguments As FilterArguments = New FilterArguments
        Return DeleteRecordsByFilterArguments(_FilterArguments, False, False)
    End Function

    ''' <summary>
    ''' The filter is cleared only when EnforceDelete is set; otherwise a new filter keeps whatever
    ''' parameters it starts with, and the DeleteRecordsBy methods add their own condition to those.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PackJob.FilterArguments
        Dim _FilterArguments As PackJob.FilterArguments = New PackJob.FilterArguments
        If EnforceDelete Then
            _FilterArguments.ClearFilterParameters()
        End If
        Return _FilterArguments
    End Function '===========================================================================================================

    ''' <summary>
    ''' Each DeleteRecordsBy method has this shape: a filter from GetDeleteFilterArguments, one
    ''' exact-match condition on a single foreign key, and the base filter delete with the caller's
    ''' broadcast and warning flags.
    ''' </summary>
    Public Function DeleteRecordsByPackrunId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.PackrunId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Deletes the pack jobs whose ProductId equals the value, and passes on the caller's broadcast
    ''' and warning flags.
    ''' </summary>
    Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.ProductId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Matches OrderLineId exactly. With EnforceDelete set earlier on this instance, the filter
    ''' starts cleared.
    ''' </summary>
    Public Function DeleteRecordsByOrderLineId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.OrderLineId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Deletes by exact LabelTypeId match; the result is whatever the base filter delete returns.
    ''' </summary>
    Public Function DeleteRecordsByLabelTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.LabelTypeId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Deletes by exact GraderId match, the same way as the other DeleteRecordsBy methods.
    ''' </summary>
    Public Function DeleteRecordsByGraderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.GraderId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Deletes by exact PalletiseModeId match.
    ''' </summary>
    Public Function DeleteRecordsByPalletiseModeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.PalletiseModeId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Matches PalletId, the PalletId column, not PalletisationPalletId.
    ''' </summary>
    Public Function DeleteRecordsByPalletId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.PalletId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Deletes by exact PalletTypeId match.
    ''' </summary>
    Public Function DeleteRecordsByPalletTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.PalletTypeId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Deletes by exact CustomerGroupId match.
    ''' </summary>
    Public Function DeleteRecordsByCustomerGroupId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.CustomerGroupId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Deletes by exact PalletIndicatorId match.
    ''' </summary>
    Public Function DeleteRecordsByPalletIndicatorId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.PalletIndicatorId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Deletes by exact PalletCardFormatId match.
    ''' </summary>
    Public Function DeleteRecordsByPalletCardFormatId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.PalletCardFormatId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

    ''' <summary>
    ''' Deletes by exact MarketId match and ends the set of foreign-key delete helpers.
    ''' </summary>
    Public Function DeleteRecordsByMarketId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim oFilterArguments As PackJob.FilterArguments = GetDeleteFilterArguments()
        oFilterArguments.MarketId("=") = value
        Return DeleteRecordsByFilterArguments(oFilterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function '==========================================================================================================

#End Region 'Delete Subs

End Class
