' Provides the Facility business object's save, validation and delete steps. Saving binds each
' stored column onto a prepared command, along with a concurrency timestamp and a ReturnId output.
' Validation checks the database for a duplicate FacilityCode and a stale timestamp. Deletion
' depends on the client type: remote and web clients pass the delete to the data services
' provider. Any other client loads the record, checks that it may be deleted, removes its
' children, then deletes the row inside mDbTransaction, audits the delete and optionally
' broadcasts it.
Option Explicit On

Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces


Partial Public Class Facility
    Inherits BaseBusinessClass

    ' key constant/s

#Region " 'Facility' Table Private Methods Code "

    ''' <summary>
    ''' Every column is sent on both insert and update. bIsInsert changes only how the timestamp
    ''' parameter is bound. Each parameter name must match one the command's SQL expects, so a
    ''' renamed column needs a matching change here.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                         ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' Add parameter to the command object for each column in the 'Facility' table which must be saved
        myDb.AddInParameter(myDbCommand, "FacilityCode", DbType.String, FacilityCode)
        myDb.AddInParameter(myDbCommand, "FacilityDescription", DbType.String, FacilityDescription)
        myDb.AddInParameter(myDbCommand, "FacilityTypeId", DbType.Int32, FacilityTypeId)
        ' DeletedDate is saved as an ordinary column. DeleteRecord reads it later: a DeletedDate
        ' earlier than the server date, with EnforceDelete off, counts as already deleted.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        myDb.AddInParameter(myDbCommand, "IpNumber", DbType.String, IpNumber)

        'Add to database
        myDb.AddInParameter(myDbCommand, "EntityId", DbType.Int32, EntityId)
        myDb.AddInParameter(myDbCommand, "CustomerGroupId", DbType.Int32, CustomerGroupId)
        myDb.AddInParameter(myDbCommand, "PackerId", DbType.Int32, PackerId)
        myDb.AddInParameter(myDbCommand, "GraderId", DbType.Int32, GraderId)
        myDb.AddInParameter(myDbCommand, "LabelAddressText", DbType.String, LabelAddressText)
        myDb.AddInParameter(myDbCommand, "AutoTransfer", DbType.Boolean, AutoTransfer)
        myDb.AddInParameter(myDbCommand, "TransferToFacilityId", DbType.Int32, TransferToFacilityId)
        myDb.AddInParameter(myDbCommand, "FreightPayeeCode", DbType.String, FreightPayeeCode)
        myDb.AddInParameter(myDbCommand, "AutoLoadAndTransfer", DbType.Boolean, AutoLoadAndTransfer)
        myDb.AddInParameter(myDbCommand, "WeightOnInwardsReceipt", DbType.Boolean, WeightOnInwardsReceipt)
        myDb.AddInParameter(myDbCommand, "EnableSiteToSiteTransfers", DbType.Boolean, EnableSiteToSiteTransfers)
        myDb.AddInParameter(myDbCommand, "AccountingBranchId", DbType.Int32, AccountingBranchId)
        myDb.AddInParameter(myDbCommand, "MarketCreditSystemCode", DbType.String, MarketCreditSystemCode)
        myDb.AddInParameter(myDbCommand, "LocationRoomID", DbType.Int32, LocationRoomId)
        myDb.AddInParameter(myDbCommand, "UseDetailsForDocs", DbType.Boolean, UseDetailsForDocs)
        myDb.AddInParameter(myDbCommand, "ReportAddress", DbType.String, ReportAddress)
        myDb.AddInParameter(myDbCommand, "Phone", DbType.String, Phone)
        myDb.AddInParameter(myDbCommand, "Fax", DbType.String, Fax)
        myDb.AddInParameter(myDbCommand, "Email", DbType.String, Email)
        myDb.AddInParameter(myDbCommand, "WebAddress", DbType.String, WebAddress)
        myDb.AddInParameter(myDbCommand, "GSTNumber", DbType.String, GstNumber)
        myDb.AddInParameter(myDbCommand, "ABNNumber", DbType.String, AbnNumber)
        ' Both Nothing and a DBNull logo become DBNull.Value. The Binary parameter therefore
        ' carries either the logo value or a database null.
        If Logo Is Nothing OrElse IsDBNull(Logo) Then
            myDb.AddInParameter(myDbCommand, "Logo", DbType.Binary, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "Logo", DbType.Binary, Logo)
        End If
        myDb.AddInParameter(myDbCommand, "BankDetails", DbType.String, BankDetails)
        ' The parameter name comes from the DISPLAY_FIELDNAME constant rather than a literal, so
        ' that constant must name a parameter the command accepts.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, RepName)
        myDb.AddInParameter(myDbCommand, "SpecifyTransferValidation", DbType.Boolean, SpecifyTransferValidation)
        myDb.AddInParameter(myDbCommand, "StrictTransferValidation", DbType.Boolean, StrictTransferValidation)
        myDb.AddInParameter(myDbCommand, "RegionId", DbType.Int32, RegionId)
        myDb.AddInParameter(myDbCommand, "InwardsCustomFileFormatId", DbType.Int32, InwardsCustomFileFormatId)
        myDb.AddInParameter(myDbCommand, "EnableInwardsReceiptEdi", DbType.Boolean, EnableInwardsReceiptEdi)
        myDb.AddInParameter(myDbCommand, "DespatchCustomFileFormatId", DbType.Int32, DespatchCustomFileFormatId)
        myDb.AddInParameter(myDbCommand, "EnableDespatchEdi", DbType.Boolean, EnableDespatchEdi)
        myDb.AddInParameter(myDbCommand, "InwardsEdiDeliveryMethodId", DbType.Int32, InwardsEdiDeliveryMethodId)
        myDb.AddInParameter(myDbCommand, "EnablePackrunEdi", DbType.Boolean, EnablePackrunEdi)
        myDb.AddInParameter(myDbCommand, "DespatchEdiDeliveryMethodId", DbType.Int32, DespatchEdiDeliveryMethodId)
        myDb.AddInParameter(myDbCommand, "PackrunCustomFileFormatId", DbType.Int32, PackrunCustomFileFormatId)
        myDb.AddInParameter(myDbCommand, "PackrunEdiDeliveryMethodId", DbType.Int32, PackrunEdiDeliveryMethodId)
        myDb.AddInParameter(myDbCommand, "InwardsEdiReportFormatId", DbType.Int32, InwardsEdiReportFormatId)
        myDb.AddInParameter(myDbCommand, "PackrunEdiReportFormatId", DbType.Int32, PackrunEdiReportFormatId)
        myDb.AddInParameter(myDbCommand, "DespatchEdiReportFormatId", DbType.Int32, DespatchEdiReportFormatId)
        myDb.AddInParameter(myDbCommand, "EDIName", DbType.String, EdiName)
        myDb.AddInParameter(myDbCommand, "ExternalPackagingAccount", DbType.String, ExternalPackagingAccount)
        myDb.AddInParameter(myDbCommand, "TwoICPhone", DbType.String, TwoIcPhone)
        myDb.AddInParameter(myDbCommand, "TwoICEmail", DbType.String, TwoIcEmail)
        myDb.AddInParameter(myDbCommand, "TwoICAddress", DbType.String, TwoIcAddress)

        ' Concurrency Field
        Dim tsParam As SqlClient.SqlParameter
        ' The DirectCast requires myDbCommand to be a SqlCommand; a command from any other
        ' provider makes it throw.
        tsParam = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no earlier timestamp, so the parameter only receives one back. An update
        ' sends the value the object holds and can also receive a value back in the same
        ' parameter.
        If bIsInsert Then
            tsParam.Direction = ParameterDirection.Output
        Else
            tsParam.Direction = ParameterDirection.InputOutput
            tsParam.Value = ConcurTimeStamp
        End If

        ' ReturnId for the ID of the Inserted Record
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Errors are appended rather than returned early, so one call can report both the
    ''' duplicate-code error and the concurrency error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Test that the Business Object is unique
        Dim myFacilityArgs As New Facility.FilterArguments
        With myFacilityArgs
            ' Clearing first makes these two conditions the only filters. Excluding the object's
            ' own ID stops a record saved with its unchanged code from counting as its own
            ' duplicate. No DeletedDate condition is set, so soft-deleted rows with the same code
            ' also count, as the message warns.
            .ClearFilterParameters()
            .FacilityCode("=") = Me.FacilityCode
            .Id("<>") = CInt(Me.ID)
        End With
        If RecordCount(myFacilityArgs) > 0 Then
            errors.Add(New ValidateRecordResult("FacilityCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Check ConcurrencyTimestamp 
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter on OldId together with the ConcurTimeStamp held by the object. It then
    ''' passes the filter to the overload that takes filter arguments, which does the lookup.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Overridable function to Detect Optimistic Concurrency
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim myFacilityArgs As New Facility.FilterArguments
        With myFacilityArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(myFacilityArgs)
    End Function
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Deletes a record with the specified FacilityId, without loading the record
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, _
                        "Unable to delete " & Me.ClassNameAsWords & " record " & _
                        "where FacilityId has not been specified.")
        End If
        Dim myMethodResult As Torvovia.Interfaces.IMethodResult
        ' Only remote and web clients enter this Case, and it always returns. Every other client
        ' type falls through to the local delete below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.WebClient
                ' Client uses Data Services
                myMethodResult = New MethodResult
                ' A False result from the provider becomes InternalError. The RECORDDELETED event
                ' is broadcast only when the provider reports success and broadCastEvents is set.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, myMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.RECORDDELETED, value)
                    End If
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.InternalError
                End If
                Return myMethodResult
        End Select
        ' The record is loaded first so that DeletedDate can be checked. For example, take a
        ' DeletedDate of yesterday, a server date of today and EnforceDelete off. The method then
        ' returns Success at once and touches no children, command or audit.
        Try
            ' Retrieve the record (LOAD)
            myMethodResult = OpenRecord(value)

            ' If a Soft Delete is in progress and this record has already been deleted, then just return
            If myMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                ' DELETE successful as far as the CALLER is concerned
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If

            ' DeleteRecordOK receives the same key. A failed load and a failed check are each
            ' returned to the caller unchanged.
            If myMethodResult.Result = IMethodResult.MethodResultStatus.Success Then
                ' Check if the record can be deleted
                myMethodResult = DeleteRecordOK(value, True)
            Else
                ' LOAD failed or had an error
                Return myMethodResult
            End If
            If Not (myMethodResult.Result = IMethodResult.MethodResultStatus.Success) Then
                Return myMethodResult
            End If
            ' Delete Children
            myMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

            ' Children are removed before the Facility row. Any child failure ends the delete
            ' before the parent row is touched.
            If Not (myMethodResult.Result = IMethodResult.MethodResultStatus.Success) Then
                Return myMethodResult
            End If

            ' The delete command filters on Id alone, using the key passed in rather than the
            ' loaded record's ID.
            Dim myFacilityArgs As New Facility.FilterArguments
            With myFacilityArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With

            ' Delete FACILITY Record
            Using myDeleteCommand As DbCommand = CreateDeleteDbCommand(myFacilityArgs)
                ' The command runs in mDbTransaction, the same transaction passed to GetServerDate
                ' during the soft-delete check.
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDeleteCommand)
            End Using

            ' This is reached only if ExecuteNonQuery did not throw. On an exception the flag
            ' stays unchanged and no audit is written.
            Me.RecordIsDeleted = True

            DeleteRecordAudit()

            ' The broadcast happens after the audit, so listeners hear of the delete only once
            ' every step has completed.
            If broadCastEvents Then
                Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.RECORDDELETED, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            If TypeOf ex Is SqlClient.SqlException Then
                ' SQL Server error 547 is a constraint conflict, here reported as a foreign key
                ' violation message built from the exception text. Any other exception, including
                ' other SQL errors, receives the generic message below.
                If CType(ex, SqlClient.SqlException).Number = 547 Then
                    ' FK Violation
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Facility' Record: " & ex.Message, ex)
        End Try

    End Function


#End Region


End Class
