' Saves and deletes Customer rows in [dbo].[Customer] using parameterized SQL text, and checks a
' record before it is saved. The insert and update commands are built as plain strings, and one
' shared method adds their parameters. The @ConcurTimeStamp parameter carries the row's
' concurrency stamp out of an insert, and both in and out of an update, while @ReturnId hands back
' the key. Validation rejects a duplicate CustomerCode and a stale timestamp. Deletion takes one
' of two paths: mobile client types pass the work to a data provider, while other clients load the
' record, run the delete checks, remove children, delete the row, write the audit and optionally
' broadcast the event.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports Torvovia.CoolstoreMap
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Windows.Forms

Partial Public Class Customer
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.ICharacteristicType


    Protected Overrides Function CreateInsertDbCommand(ByVal myDb as Database) as DbCommand
        'We build our Insert Command as a String here.  If the final query is 
        'going to be huge or complex enough you might want to consider using
        'the StringBuilder for memory optimization

        Dim sqlCmd as System.Text.StringBuilder = new System.Text.StringBuilder()
        ' The column list and the VALUES list below pair up by position. A new column needs its
        ' @parameter at the same place in the VALUES list and a matching parameter in
        ' SaveRecordDbCommandCreateAddParameters.
        sqlCmd.Append("INSERT INTO [dbo].[Customer](")
        sqlCmd.Append("EntityID")
        sqlCmd.Append(", CustomerGroupID")
        sqlCmd.Append(", CustomerCode")
        sqlCmd.Append(", CustomerDescription")
        sqlCmd.Append(", LogisticsCustomer")
        sqlCmd.Append(", DefaultCustomerCharge")
        sqlCmd.Append(", DeletedDate")
        sqlCmd.Append(", OrderTypeID")
        sqlCmd.Append(", PackagingChargesApplicable")
        sqlCmd.Append(", HideGST")
        sqlCmd.Append(", FreightPayeeCode")
        sqlCmd.Append(", LoadPriority")
        sqlCmd.Append(", PaymentTermsId")
        sqlCmd.Append(", BranchCode")
        sqlCmd.Append(", GLCode")
        sqlCmd.Append(", GenerateSingleSalesInvoice")
        sqlCmd.Append(", GenerateSingleDeliveryDocket")
        sqlCmd.Append(", OrderImportFormatId")
        sqlCmd.Append(", ExportCustomer")
        sqlCmd.Append(", LevyExempt")
        sqlCmd.Append(", OrderComment")
        sqlCmd.Append(", DebtorId")
        sqlCmd.Append(", FreightForwarderId")
        sqlCmd.Append(", CustomerPaymentMethodId")
        sqlCmd.Append(", MarketCreditNumber")
        sqlCmd.Append(", ExternalCustomerCode")
        sqlCmd.Append(", RegionId")
        sqlCmd.Append(", AccountingBranchId")
        sqlCmd.Append(", DefaultTransportCompanyId")
        sqlCmd.Append(", DefaultChargeableFreight")
        sqlCmd.Append(", SpecifyDespatchValidation")
        sqlCmd.Append(", StrictDespatchValidation")
        sqlCmd.Append(", StrictAllocationValidation")
        sqlCmd.Append(", DefaultSourceFacilityId")
        sqlCmd.Append(", MarketOrdersOnly")
        sqlCmd.Append(", DefaultTraderId")
        sqlCmd.Append(", DefaultOrderNotificationText")
        sqlCmd.Append(", PrintPalletTags")
        sqlCmd.Append(", ChargeOperationalCosts")
        sqlCmd.Append(", DefaultOperationalCostTemplateId")
        sqlCmd.Append(", ChargeFairTrade")
        sqlCmd.Append(", FreightChargeId")
        sqlCmd.Append(", DeliveryAddressId")
        sqlCmd.Append(", OrderProductsByDefault")
        sqlCmd.Append(", ShipToForMasterPO")
        sqlCmd.Append(", BillToForMasterPO")
        sqlCmd.Append(", PhoneNumber")
        sqlCmd.Append(", Email")
        sqlCmd.Append(", ContactPerson")
        sqlCmd.Append(", BillOfLadingText")
        sqlCmd.Append(", CarrierConfirmationText")
        sqlCmd.Append(", PickTicketText")
        sqlCmd.Append(", DeliveryNoteText")
        sqlCmd.Append(", UseEmailForInvoicing")
        sqlCmd.Append(", Blocked")
        sqlCmd.Append(", EnableMobileOrders")
        sqlCmd.Append(", ExternalPackagingAccount")
        sqlCmd.Append(", UseArrivalDatefor2icEffectiveDate")
        sqlCmd.Append(", EmptyContainerAccountId")
        sqlCmd.Append(", TrackEmptyContainers")
        sqlCmd.Append(") VALUES(")
        sqlCmd.Append(" @EntityID")
        sqlCmd.Append(", @CustomerGroupID")
        sqlCmd.Append(", @CustomerCode")
        sqlCmd.Append(", @CustomerDescription")
        sqlCmd.Append(", @LogisticsCustomer")
        sqlCmd.Append(", @DefaultCustomerCharge")
        sqlCmd.Append(", @DeletedDate")
        sqlCmd.Append(", @OrderTypeID")
        sqlCmd.Append(", @PackagingChargesApplicable")
        sqlCmd.Append(", @HideGST")
        sqlCmd.Append(", @FreightPayeeCode")
        sqlCmd.Append(", @LoadPriority")
        sqlCmd.Append(", @PaymentTermsId")
        sqlCmd.Append(", @BranchCode")
        sqlCmd.Append(", @GLCode")
        sqlCmd.Append(", @GenerateSingleSalesInvoice")
        sqlCmd.Append(", @GenerateSingleDeliveryDocket")
        sqlCmd.Append(", @OrderImportFormatId")
        sqlCmd.Append(", @ExportCustomer")
        sqlCmd.Append(", @LevyExempt")
        sqlCmd.Append(", @OrderComment")
        sqlCmd.Append(", @DebtorId")
        sqlCmd.Append(", @FreightForwarderId")
        sqlCmd.Append(", @CustomerPaymentMethodId")
        sqlCmd.Append(", @MarketCreditNumber")
        sqlCmd.Append(", @ExternalCustomerCode")
        sqlCmd.Append(", @RegionId")
        sqlCmd.Append(", @AccountingBranchId")
        sqlCmd.Append(", @DefaultTransportCompanyId")
        sqlCmd.Append(", @DefaultChargeableFreight")
        sqlCmd.Append(", @SpecifyDespatchValidation")
        sqlCmd.Append(", @StrictDespatchValidation")
        sqlCmd.Append(", @StrictAllocationValidation")
        sqlCmd.Append(", @DefaultSourceFacilityId")
        sqlCmd.Append(", @MarketOrdersOnly")
        sqlCmd.Append(", @DefaultTraderId")
        sqlCmd.Append(", @DefaultOrderNotificationText")
        sqlCmd.Append(", @PrintPalletTags")
        sqlCmd.Append(", @ChargeOperationalCosts")
        sqlCmd.Append(", @DefaultOperationalCostTemplateId")
        sqlCmd.Append(", @ChargeFairTrade")
        sqlCmd.Append(", @FreightChargeId")
        sqlCmd.Append(", @DeliveryAddressId")
        sqlCmd.Append(", @OrderProductsByDefault")
        sqlCmd.Append(", @ShipToForMasterPO")
        sqlCmd.Append(", @BillToForMasterPO")
        sqlCmd.Append(", @PhoneNumber")
        sqlCmd.Append(", @Email")
        sqlCmd.Append(", @ContactPerson")
        sqlCmd.Append(", @BillOfLadingText")
        sqlCmd.Append(", @CarrierConfirmationText")
        sqlCmd.Append(", @PickTicketText")
        sqlCmd.Append(", @DeliveryNoteText")
        sqlCmd.Append(", @UseEmailForInvoicing")
        sqlCmd.Append(", @Blocked")
        sqlCmd.Append(", @EnableMobileOrders")
        sqlCmd.Append(", @ExternalPackagingAccount")
        sqlCmd.Append(", @UseArrivalDatefor2icEffectiveDate")
        sqlCmd.Append(", @EmptyContainerAccountId")
        sqlCmd.Append(", @TrackEmptyContainers")
        ' The SELECT runs in the same batch, and SCOPE_IDENTITY() is limited to the current scope.
        ' It therefore returns the key this insert generated, and not one produced by a trigger.
        ' The SELECT fills both output parameters from the new row.
        sqlCmd.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Customer] WHERE CustomerID= SCOPE_IDENTITY()")


        ' The command is returned with no parameters attached; the column values and both output
        ' parameters are added separately.
        Return myDb.GetSqlStringCommand(sqlCmd.ToString)

    End Function

    ''' <summary>
    ''' The SET clause text comes from SaveRecordUpdateSQLGet and is not built here. The WHERE
    ''' clause adds optimistic concurrency: the row changes only if its stored ConcurTimeStamp still
    ''' equals the value passed in. If another save has changed the stamp since this object read it,
    ''' the UPDATE matches no row.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb as Database) as DbCommand
        'We build our Update Command as a String here.  If the final query is 
        'going to be huge or complex enough you might want to consider using
        'the StringBuilder for memory optimization


        Dim sqlCmd as System.Text.StringBuilder = new System.Text.StringBuilder()
        sqlCmd.Append("UPDATE [dbo].[Customer] SET ")
        sqlCmd.Append(SaveRecordUpdateSQLGet())
        sqlCmd.Append(" WHERE CustomerID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This SELECT runs whether or not the UPDATE matched a row. In both cases @ConcurTimeStamp
        ' comes back holding the stamp now stored for the row, and @ReturnId simply echoes
        ' @WhereId.
        sqlCmd.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Customer] WHERE CustomerID=@WhereId")


        Dim cmd as DbCommand = myDb.GetSqlStringCommand(sqlCmd.ToString)
        ' The row is found by OldId rather than ID. IsTimeStampCurrent also filters on OldId, so
        ' the validation check and the update look at the same row. WhereId is the only parameter
        ' this method adds.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd

    End Function

    Protected overrides Sub SaveRecordDbCommandCreateAddParameters (Byref myDb as Database, myDbCommand as DbCommand, bIsInsert as Boolean)

        myDb.AddInParameter(myDbCommand, "EntityID", DbType.Int32, EntityId)
        myDb.AddInParameter(myDbCommand, "CustomerGroupID", DbType.Int32, CustomerGroupId)
        myDb.AddInParameter(myDbCommand, "CustomerCode", DbType.String, CustomerCode)
        ' The insert text refers to @CustomerDescription, so the value of this constant must name
        ' that parameter for the description to bind.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, CustomerDescription)
        myDb.AddInParameter(myDbCommand, "LogisticsCustomer", DbType.Int32, LogisticsCustomer)
        myDb.AddInParameter(myDbCommand, "DefaultCustomerCharge", DbType.Int32, DefaultCustomerCharge)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "OrderTypeID", DbType.Int32, OrderTypeId)
        myDb.AddInParameter(myDbCommand, "PackagingChargesApplicable", DbType.Boolean, PackagingChargesApplicable)
        myDb.AddInParameter(myDbCommand, "HideGST", DbType.Boolean, HideGst)
        myDb.AddInParameter(myDbCommand, "FreightPayeeCode", DbType.String, FreightPayeeCode)
        myDb.AddInParameter(myDbCommand, "LoadPriority", DbType.Int32, LoadPriority)
        myDb.AddInParameter(myDbCommand, "PaymentTermsId", DbType.Int32, PaymentTermsId)
        myDb.AddInParameter(myDbCommand, "BranchCode", DbType.String, BranchCode)
        myDb.AddInParameter(myDbCommand, "GLCode", DbType.String, GlCode)
        myDb.AddInParameter(myDbCommand, "GenerateSingleSalesInvoice", DbType.Boolean, GenerateSingleSalesInvoice)
        myDb.AddInParameter(myDbCommand, "GenerateSingleDeliveryDocket", DbType.Boolean, GenerateSingleDeliveryDocket)
        myDb.AddInParameter(myDbCommand, "OrderImportFormatId", DbType.Int32, OrderImportFormatId)
        myDb.AddInParameter(myDbCommand, "ExportCustomer", DbType.Boolean, ExportCustomer)
        myDb.AddInParameter(myDbCommand, "LevyExempt", DbType.Boolean, LevyExempt)
        ' OrderComment is the only value given explicit null handling here. When it is Nothing or
        ' already DBNull, DBNull.Value is passed so the column is stored as SQL NULL.
        If OrderComment Is Nothing OrElse IsDBNull(OrderComment) Then
            myDb.AddInParameter(myDbCommand, "OrderComment", DbType.String, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "OrderComment", DbType.String, OrderComment)
        End If
        myDb.AddInParameter(myDbCommand, "DebtorId", DbType.Int32, DebtorId)
        myDb.AddInParameter(myDbCommand, "FreightForwarderId", DbType.Int32, FreightForwarderId)
        myDb.AddInParameter(myDbCommand, "CustomerPaymentMethodId", DbType.Int32, CustomerPaymentMethodId)
        myDb.AddInParameter(myDbCommand, "MarketCreditNumber", DbType.String, MarketCreditNumber)
        myDb.AddInParameter(myDbCommand, "ExternalCustomerCode", DbType.String, ExternalCustomerCode)
        myDb.AddInParameter(myDbCommand, "RegionId", DbType.Int32, RegionId)
        myDb.AddInParameter(myDbCommand, "AccountingBranchId", DbType.Int32, AccountingBranchId)
        myDb.AddInParameter(myDbCommand, "DefaultTransportCompanyId", DbType.Int32, DefaultTransportCompanyId)
        myDb.AddInParameter(myDbCommand, "DefaultChargeableFreight", DbType.Boolean, DefaultChargeableFreight)
        myDb.AddInParameter(myDbCommand, "SpecifyDespatchValidation", DbType.Boolean, SpecifyDespatchValidation)
        myDb.AddInParameter(myDbCommand, "StrictDespatchValidation", DbType.Boolean, StrictDespatchValidation)
        myDb.AddInParameter(myDbCommand, "StrictAllocationValidation", DbType.Boolean, StrictAllocationValidation)
        myDb.AddInParameter(myDbCommand, "DefaultSourceFacilityId", DbType.Int32, DefaultSourceFacilityId)
        myDb.AddInParameter(myDbCommand, "MarketOrdersOnly", DbType.Boolean, MarketOrdersOnly)
        myDb.AddInParameter(myDbCommand, "DefaultTraderId", DbType.Int32, DefaultTraderId)
        myDb.AddInParameter(myDbCommand, "DefaultOrderNotificationText", DbType.String, DefaultOrderNotificationText)
        myDb.AddInParameter(myDbCommand, "PrintPalletTags", DbType.Boolean, PrintPalletTags)
        myDb.AddInParameter(myDbCommand, "ChargeOperationalCosts", DbType.Boolean, ChargeOperationalCosts)
        myDb.AddInParameter(myDbCommand, "DefaultOperationalCostTemplateId", DbType.Int32, DefaultOperationalCostTemplateId)
        myDb.AddInParameter(myDbCommand, "ChargeFairTrade", DbType.Boolean, ChargeFairTrade)
        myDb.AddInParameter(myDbCommand, "FreightChargeId", DbType.Int32, FreightChargeId)
        myDb.AddInParameter(myDbCommand, "DeliveryAddressId", DbType.Int32, DeliveryAddressId)
        myDb.AddInParameter(myDbCommand, "OrderProductsByDefault", DbType.Boolean, OrderProductsByDefault)
        myDb.AddInParameter(myDbCommand, "ShipToForMasterPO", DbType.Boolean, ShipToForMasterPo)
        myDb.AddInParameter(myDbCommand, "BillToForMasterPO", DbType.Boolean, BillToForMasterPo)
        myDb.AddInParameter(myDbCommand, "PhoneNumber", DbType.String, PhoneNumber)
        myDb.AddInParameter(myDbCommand, "Email", DbType.String, Email)
        myDb.AddInParameter(myDbCommand, "ContactPerson", DbType.String, ContactPerson)
        myDb.AddInParameter(myDbCommand, "BillOfLadingText", DbType.String, BillOfLadingText)
        myDb.AddInParameter(myDbCommand, "CarrierConfirmationText", DbType.String, CarrierConfirmationText)
        myDb.AddInParameter(myDbCommand, "PickTicketText", DbType.String, PickTicketText)
        myDb.AddInParameter(myDbCommand, "DeliveryNoteText", DbType.String, DeliveryNoteText)
        myDb.AddInParameter(myDbCommand, "UseEmailForInvoicing", DbType.Boolean, UseEmailForInvoicing)
        myDb.AddInParameter(myDbCommand, "Blocked", DbType.Boolean, Blocked)
        myDb.AddInParameter(myDbCommand, "EnableMobileOrders", DbType.Boolean, EnableMobileOrders)
        myDb.AddInParameter(myDbCommand, "ExternalPackagingAccount", DbType.String, ExternalPackagingAccount)
        myDb.AddInParameter(myDbCommand, "UseArrivalDatefor2icEffectiveDate", DbType.Boolean, UseArrivalDatefor2icEffectiveDate)
        myDb.AddInParameter(myDbCommand, "EmptyContainerAccountId", DbType.Int32, EmptyContainerAccountId)
        myDb.AddInParameter (myDbCommand, "TrackEmptyContainers", DbType.Boolean, TrackEmptyContainers)
        ' This parameter is added through the SqlCommand directly, so the command must be a
        ' SqlCommand; any other DbCommand makes the CType throw InvalidCastException.
        Dim oParam as SqlParameter = CType (myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no stamp yet, so the parameter is output only and receives what the
        ' trailing SELECT reads. On an update, the held stamp is sent in for the WHERE check and
        ' then overwritten with the row's current stamp.
        If bIsInsert Then
            oParam.Direction = ParameterDirection.Output
        Else
            oParam.Direction = ParameterDirection.InputOutput 
            oParam.Value = ConcurTimeStamp
        End If

        ' ReturnId receives SCOPE_IDENTITY() after an insert and the WhereId value after an
        ' update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Adds entries to errors instead of throwing. Both checks always run, so a caller can see a
    ''' duplicate code and a stale stamp reported together.
    ''' </summary>
    Protected Overridable sub ValidateRecordUsingDatabase (errors as List(Of IValidateRecordResult))
      
        Dim oArg as new FilterArguments
        With oArg
            .ClearFilterParameters
            .CustomerCode("=") = CustomerCode
            ' Excluding the record's own ID stops an existing customer from colliding with itself
            ' when it is saved again. For example, saving customer 12 with code X counts only rows
            ' that have code X and an Id other than 12.
            .Id ("<>") = ID
        
        End With
        If RecordCount (oArg) > 0 Then
            errors.Add (new ValidateRecordResult ("CustomerCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The stamp check runs even when the code check has already failed, so either error or
        ' both can be reported.
        If Not IsTimeStampCurrent Then
            errors.Add (New ValidateRecordResult ("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If


    End Sub

    ''' <summary>
    ''' Builds a filter that matches the row at OldId only while that row still holds the
    ''' ConcurTimeStamp in memory, and leaves the decision to the IsTimeStampCurrent overload that
    ''' takes the filter. If another save has changed the stamp, no row matches that pair.
    ''' </summary>
    Public Overrides Function   IsTimeStampCurrent ( ) As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True    

        Dim oArg as new FilterArguments
        With oArg
            .ClearFilterParameters
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent (oArg)


    End Function
        
    ''' <summary>
    ''' Returns an IMethodResult on every path through the database work. Failures inside the Try
    ''' are wrapped with the exception attached rather than rethrown, so callers have to test
    ''' Result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares against a boxed Integer, so an Integer zero is refused here before
        ' either delete path runs.
        If value.Equals ( 0 ) Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.RequiredInfoMissing, "Unable to delete " & ClassNameAsWords & " & record where CustomerID has not been specified.")
        End If


        ' Mobile clients do not use the SQL path below; the data provider performs the delete and
        ' fills oResult.ErrorMessage. The broadcast here sends value.
        If mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.DotNetMobile OrElse mSysArgs.ClientType = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.UWPMobile Then
            ' This path skips OpenRecord, DeleteRecordOK, DeleteChildren and the audit. The
            ' provider's Boolean result alone decides between Successful and ApplicationError, and
            ' the event is broadcast only on success.
            Dim oResult As IMethodResult = New MethodResult()
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oResult.ErrorMessage) Then
                If broadCastEvents Then
                    Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eDelete, value)
                End If
                oResult.Result = IMethodResult.MethodResultStatus.Successful
            Else
                oResult.Result = IMethodResult.MethodResultStatus.ApplicationError
            End If
            Return oResult
        End If


        Try

            ' Loading the record first fills DeletedDate for the check below. A failed load is
            ' returned to the caller unchanged.
            Dim oResult as IMethodResult = OpenRecord (value)
            If oResult.result <> IMethodResult.MethodResultStatus.Successful Then Return oResult 
            ' And evaluates both sides, so the server date is fetched on every call. Example: with
            ' DeletedDate one day before the server date and EnforceDelete False, the method
            ' returns Successful with no delete, child removal, audit or broadcast. A DeletedDate
            ' later than the server date does not count as deleted, and the delete carries on.
            If DeletedDate < mSysArgs.GetServerDate (mDbTransaction) And EnforceDelete = False Then Return New MethodResult (Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful) 'If the record has previously been deleted then do nothing and return successful.
            ' DeleteRecordOK decides whether deletion is allowed before anything is removed; a
            ' refusal is returned as is.
            oResult = DeleteRecordOK (value, True)
            If oResult.result <> IMethodResult.MethodResultStatus.Successful Then Return oResult
            ' Children are deleted before the customer row itself, so rows that refer to this
            ' customer are already gone when its own DELETE runs. CInt requires value to convert
            ' to an Integer; if it cannot, the exception is caught below.
            oResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            
            If oResult.result <> IMethodResult.MethodResultStatus.Successful Then Return oResult
            Dim oArg as new FilterArguments
            With oArg
                .ClearFilterParameters
                .Id("=") = value
            End With
            ' The delete filter is built on Id = value. The command runs with mDbTransaction, and
            ' Using disposes it afterwards.
            Using myDbCommand as DbCommand = CreateDeleteDbCommand (oArg)                                   'Create an appropriate DBCommand Object (to delete the record)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using
           
            ' The record is marked deleted and audited only after the DELETE has executed without
            ' throwing; an exception there skips both steps and the broadcast.
            RecordIsDeleted = True
            DeleteRecordAudit
            If broadCastEvents Then Broadcast (Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eDelete, value)
            Return New MethodResult (IMethodResult.MethodResultStatus.Successful)


        Catch ex as SqlException
            ' A SqlException with this error number is reported through the foreign-key constraint
            ' message. Any other SqlException gets the generic text.
            If ex.Number = 547 Then
                ' CoreApplication turns the server message into the foreign-key text, and the
                ' exception is attached to the result.
                Return New MethodResult (CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                
            End If

            Return New MethodResult ("Error Deleting 'Customer' Record: " & ex.Message, ex)
        Catch ex as Exception
            ' Any other failure in the Try, including an exception thrown by OpenRecord,
            ' DeleteChildren or CInt, is returned as a result with the same prefix instead of
            ' propagating.
            Return New MethodResult ("Error Deleting 'Customer' Record: " & ex.Message, ex)
        End Try      
    End Function


End Class
