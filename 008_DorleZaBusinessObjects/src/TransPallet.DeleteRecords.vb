' The partial class binds TransPallet fields onto save commands, checks the concurrency stamp,
' deletes rows, reactivates a soft-deleted record and lists records. Saving goes through
' SaveRecordDbCommandCreateAddParameters, which puts every field onto the command and adds the
' ConcurTimeStamp and ReturnId parameters. Deletion branches on mSysArgs.ClientType. WPF clients
' hand the work to mSysArgs.DalvaVanProvider. Other clients open the record, validate it with
' DeleteRecordOK, delete children, run the delete command with mDbTransaction, write an audit
' entry and broadcast. Each DeleteRecordsBy method builds one equality filter for the inherited
' DeleteRecordsByFilterArguments, and ListByFilterArguments turns each selected row into its own
' TransPallet.
Imports Torvovia.Interfaces.Constants
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Data.SqlClient
Imports ClientTypeIndex = Torvovia.Interfaces.ISystemArguments.ClientTypeIndex
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data

Partial Public Class TransPallet
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ' Constants

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, _
                                                                   myDbCommand As DbCommand, _
                                                                   bIsInsert As Boolean)

        'Add parameters from the fields collection
        If TransHeaderId Is Nothing OrElse IsDBNull(TransHeaderId) Then
            ' TransHeaderId, LookupField, SortOrder, PalletTemperatureValue and DespatchDate are
            ' tested for both Nothing and DBNull and then sent as DBNull.Value. Every other field
            ' is passed exactly as held, so its own value decides what reaches the parameter.
            myDb.AddInParameter(myDbCommand, "TransHeaderID", DbType.Int32, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "TransHeaderID", DbType.Int32, TransHeaderId)
        End If
        myDb.AddInParameter(myDbCommand, "PalletID", DbType.Int32, PalletId)
        If LookupField Is Nothing OrElse IsDBNull(LookupField) Then
            ' The display column's parameter name comes from the DISPLAY_FIELDNAME constant rather
            ' than a literal, and its value is taken from LookupField.
            myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, LookupField)
        End If
        myDb.AddInParameter(myDbCommand, "PalletStatusID", DbType.Int32, PalletStatusId)
        myDb.AddInParameter(myDbCommand, "PalletTypeID", DbType.Int32, PalletTypeId)
        myDb.AddInParameter(myDbCommand, "DespatchID", DbType.Int32, DespatchId)
        If (SortOrder Is Nothing) OrElse (IsDBNull(SortOrder)) Then
            myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "SortOrder", DbType.Int32, SortOrder)
        End If
        myDb.AddInParameter(myDbCommand, "InwardsReceiptId", DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "TippedPackrunId", DbType.Int32, TippedPackrunId)
        myDb.AddInParameter(myDbCommand, "FullPalletNumber", DbType.String, FullPalletNumber)
        myDb.AddInParameter(myDbCommand, "AllowMixedMaterial", DbType.Boolean, AllowMixedMaterial)
        myDb.AddInParameter(myDbCommand, "MixedMaterial", DbType.Boolean, MixedMaterial)
        myDb.AddInParameter(myDbCommand, "LocationRoomId", DbType.Int32, LocationRoomId)
        myDb.AddInParameter(myDbCommand, "LocationRowId", DbType.Int32, LocationRowId)
        myDb.AddInParameter(myDbCommand, "LocationColumn", DbType.Int32, LocationColumnId)
        myDb.AddInParameter(myDbCommand, "CreditNoteId", DbType.Int32, CreditNoteId)
        myDb.AddInParameter(myDbCommand, "TruckLoadId", DbType.Int32, TruckLoadId)
        myDb.AddInParameter(myDbCommand, "LoadedDate", DbType.DateTime, LoadedDate)
        myDb.AddInParameter(myDbCommand, "TruckLoadPosition", DbType.Int32, TruckLoadPosition)
        myDb.AddInParameter(myDbCommand, "CustomerId", DbType.Int32, CustomerId)
        myDb.AddInParameter(myDbCommand, "OrderId", DbType.Int32, OrderId)
        myDb.AddInParameter(myDbCommand, "PartialReturn", DbType.Boolean, PartialReturn)
        myDb.AddInParameter(myDbCommand, "MarketId", DbType.Int32, MarketId)
        myDb.AddInParameter(myDbCommand, "SkipReceiptValidation", DbType.Boolean, SkipReceiptValidation)
        myDb.AddInParameter(myDbCommand, "Weight", DbType.Decimal, Weight)
        myDb.AddInParameter(myDbCommand, "TemperatureTypeId", DbType.Int32, TemperatureTypeId)
        If PalletTemperatureValue Is Nothing OrElse IsDBNull(PalletTemperatureValue) Then
            myDb.AddInParameter(myDbCommand, "PalletTemperatureValue", DbType.String, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "PalletTemperatureValue", DbType.String, PalletTemperatureValue)
        End If
        myDb.AddInParameter(myDbCommand, "PalletIndicatorId", DbType.Int32, PalletIndicatorId)
        myDb.AddInParameter(myDbCommand, "PalletTreatmentId", DbType.Int32, PalletTreatmentId)
        myDb.AddInParameter(myDbCommand, "HarvestEventId", DbType.Int32, HarvestEventId)
        myDb.AddInParameter(myDbCommand, "StorageTypeId", DbType.Int32, StorageTypeId)
        myDb.AddInParameter(myDbCommand, "PickTypeId", DbType.Int32, PickTypeId)
        If (DespatchDate Is Nothing) OrElse (IsDBNull(DespatchDate)) Then
            myDb.AddInParameter(myDbCommand, "DespatchDate", DbType.Date, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "DespatchDate", DbType.Date, DespatchDate)
        End If
        myDb.AddInParameter(myDbCommand, "DebitNoteId", DbType.Int32, DebitNoteId)
        myDb.AddInParameter(myDbCommand, "LocationColumnId", DbType.Int32, LocationColumnId)
        myDb.AddInParameter(myDbCommand, "LocationHeightId", DbType.Int32, LocationHeightId)
        myDb.AddInParameter(myDbCommand, "LocationRoomAreaId", DbType.Int32, LocationRoomAreaId)
        myDb.AddInParameter(myDbCommand, "ProductIssueId", DbType.Int32, ProductIssueId)

        ' Add parameters for those fields not in the fields collection
        Dim concurTimeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' The timestamp is added directly to the SqlCommand as a 14-byte binary, so the command
        ' must be a SqlCommand or the CType cast throws InvalidCastException. On insert it is
        ' output only, so the stored value comes back from the database.
        If bIsInsert Then
            concurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            ' On update the held ConcurTimeStamp goes in and the parameter stays InputOutput, so
            ' the command can both compare against it and return the newer stamp.
            concurTimeStampParameter.Direction = ParameterDirection.InputOutput
            concurTimeStampParameter.Value = ConcurTimeStamp
        End If

        ' ReturnId is an output Int32 of size 4 that the command fills for the caller to read
        ' after it executes.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

        ' These three inputs are appended after the timestamp and ReturnId outputs. They are the
        ' only fields added after the parameters that are not in the fields collection.
        myDb.AddInParameter(myDbCommand, "SourcePalletId", DbType.Int32, SourcePalletId)
        myDb.AddInParameter(myDbCommand, "AlternatePalletNumber", DbType.String, AlternatePalletNumber)
        myDb.AddInParameter(myDbCommand, "ExternalPalletNumber", DbType.String, ExternalPalletNumber)
    End Sub

    ''' <summary>
    ''' When IsTimeStampCurrent reports False, exactly one entry is appended to the shared errors
    ''' list, keyed on ConcurTimeStamp and carrying ConcurrencyErrorMessage. A matching stamp adds
    ''' nothing, so the list is left as the caller passed it.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter with Id equal to OldId and ConcurTimeStamp equal to the held stamp, both
    ''' using "=", and returns the result of the IsTimeStampCurrent overload that takes filter
    ''' arguments. OldId must convert through CInt or this call throws.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True     ' If no time stamp field then its OK
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The match uses OldId rather than the current Id, so the check looks for the key the
            ' record was loaded under.
            filterArgs.Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function


#Region "Methods for Deleting data from the SQL Server Database"

    ''' Delete the Record from the Database based on the primary key
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' A key equal to the boxed Integer 0 is refused before any work is done, with a Failed
        ' result whose message includes ClassNameAsWords.
        If value.Equals(0) = True Then Return New MethodResult(MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where TransPalletID has not been specified.")

        ' Wpf_Win and Wpf_Web clients leave the whole delete to mSysArgs.DalvaVanProvider. Every
        ' other client type performs the delete against the database in this method.
        Select Case mSysArgs.ClientType

            Case ClientTypeIndex.Wpf_Win, ClientTypeIndex.Wpf_Web

                Dim myMethodResult As IMethodResult = New MethodResult
                ' EnforceDelete and ignoreWarnings are forwarded so the provider decides about
                ' enforced deletion and warnings. A False return marks the result Unsuccessful,
                ' not Failed as the zero-key check does.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myMethodResult.ErrorMessage) Then
                    If broadCastEvents = True Then
                        ' This branch, like the direct branch,
                        ' broadcasts the value passed in.
                        Broadcast(IObjectEvents.zalbeRexAction.rs_Action_Delete, value)
                    End If
                    myMethodResult.Result = MethodResultStatus.Successful
                Else
                    myMethodResult.Result = MethodResultStatus.Unsuccessful
                End If
                Return myMethodResult

            Case Else
                Try

                    ' Opening the record first means a key with no matching row returns
                    ' OpenRecord's own result before any validation or delete runs.
                    Dim myMethodResult = OpenRecord(value)

                    If myMethodResult.Result <> MethodResultStatus.Successful Then
                        Return myMethodResult
                    End If

                    ' DeleteRecordOK receives True for its ignoreWarnings argument, so warnings
                    ' never block this path whatever the caller passed. The caller's
                    ' ignoreWarnings only reaches DeleteChildren.
                    myMethodResult = DeleteRecordOK(value, True)
                    If myMethodResult.Result <> MethodResultStatus.Successful Then
                        Return myMethodResult
                    End If

                    ' Child deletion runs before the parent row is removed, and a non-Successful
                    ' result stops the delete. CInt requires the key to convert to Integer; a
                    ' failed conversion is caught below and reported with the generic message.
                    myMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myMethodResult.Result <> MethodResultStatus.Successful Then
                        Return myMethodResult
                    End If
                    ' A new filter holding only Id = value drives CreateDeleteDbCommand, so the
                    ' delete targets the single primary-key row. For example, a value of 42
                    ' deletes the row whose Id is 42.
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        filterArgs.Id("=") = CInt(value)
                    End With
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ' The command executes with mDbTransaction, and the Using disposes it even
                        ' if execution throws.
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    ' RecordIsDeleted, the audit entry and the broadcast all follow a delete that
                    ' did not throw. An exception skips all three and goes to the Catch.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents = True Then
                        Broadcast(IObjectEvents.zalbeRexAction.rs_Action_Delete, value)
                    End If

                    Return New MethodResult(MethodResultStatus.Successful)

                Catch ex As Exception
                    ' TryCast yields Nothing for other exception types. sqlEx is read only after
                    ' the TypeOf test confirms a SqlException, so its Number is never taken from
                    ' Nothing.
                    Dim sqlEx As SqlException = TryCast(ex, SqlException)
                    If TypeOf ex Is SqlException Then
                        ' A SqlException with this Number gets the foreign-key wording. Every
                        ' other exception gets the generic message below with the original
                        ' exception attached.
                        If sqlEx.Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Trans Pallet' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function

    ''' Validation to see if the record can be deleted. 
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as Failed, and each branch either returns this object, sets its
        ' Result, or replaces it with a new Successful result.
        Dim myMethodResult = New MethodResult(MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType

            Case ClientTypeIndex.Wpf_Win, ClientTypeIndex.Wpf_Web

                ' The provider fills the error and warning messages on the result and receives
                ' ignoreWarnings, so it decides whether warnings block the delete; its Boolean
                ' return alone chooses Successful or Failed.
                Dim sReturn = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMethodResult.ErrorMessage, myMethodResult.WarningMessage, ignoreWarnings)
                If sReturn = True Then
                    myMethodResult.Result = MethodResultStatus.Successful
                Else
                    myMethodResult.Result = MethodResultStatus.Failed
                End If
                Return myMethodResult

            Case Else
                Dim displayName As String = ClassNameAsWords

                ' Checks run in order: an error message already on the result returns it as
                ' Failed. If ignoreWarnings is True, a new Successful result is returned.
                ' Otherwise a warning message returns the Failed result carrying that warning, and
                ' with neither message present the same object is switched to Successful.
                If Len(myMethodResult.ErrorMessage) > 0 Then
                    Return myMethodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(MethodResultStatus.Successful)
                ElseIf Len(myMethodResult.WarningMessage) > 0 Then
                    Return myMethodResult
                Else
                    myMethodResult.Result = MethodResultStatus.Successful
                    Return myMethodResult
                End If
        End Select
    End Function

    ''' Delete a list of records based on the ids specified. 
    Public Overrides Function DeleteRecordsByIds(ids() As Object, _
                                                 broadCastEvents As Boolean, _
                                                 ignoreWarnings As Boolean, _
                                                 allowEnforcedDelete As Boolean) As IMethodResult
        ' A new TransPallet built on mSysArgs is handed to the inherited overload as the working
        ' instance, together with the ids and the three flags unchanged.
        Return DeleteRecordsByIds(New TransPallet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' An empty FilterArguments sets no condition, so the delete is not narrowed to any column.
    ''' Broadcasting is off and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function


    ''' <summary>
    ''' No child tables are handled for TransPallet, so the method returns Successful and
    ''' DeleteRecord always passes this step.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Trans Pallet", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a new filter for the DeleteRecordsBy methods. When EnforceDelete is True, the filter
    ''' parameters are cleared before the caller adds its single condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete = True Then
            ' No need to run foreign key checks, so clear out any existing filter parameters that have been assigned
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Every DeleteRecordsBy method from here down has this shape: one "=" condition on its column,
    ''' then DeleteRecordsByFilterArguments with the caller's broadcast and warning flags. For
    ''' example, DeleteRecordsByTransHeaderId(7, True, False) targets rows with TransHeaderId = 7,
    ''' broadcasts, and lets warnings stop the delete.
    ''' </summary>
    Public Function DeleteRecordsByTransHeaderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.TransHeaderId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' The filter matches on the PalletId column, the same value sent as PalletID on save.
    ''' </summary>
    Public Function DeleteRecordsByPalletId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.PalletId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletStatusId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.PalletStatusId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.PalletTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByDespatchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.DespatchId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByInwardsReceiptId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.InwardsReceiptId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByFacilityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByLocationRoomId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.LocationRoomId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByLocationRowId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.LocationRowId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCreditNoteId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.CreditNoteId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' The filter matches the truck load the pallets are linked to. With bBroadCastEvents False, no
    ''' delete events are broadcast for the matched rows.
    ''' </summary>
    Public Function DeleteRecordsByTruckLoadId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.TruckLoadId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomerId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.CustomerId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByOrderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.OrderId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByMarketId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.MarketId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByTemperatureTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.TemperatureTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletIndicatorId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.PalletIndicatorId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletTreatmentId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.PalletTreatmentId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByHarvestEventId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.HarvestEventId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByStorageTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.StorageTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPickTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.PickTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByDebitNoteId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.DebitNoteId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByLocationRoomAreaId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.LocationRoomAreaId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' The filter targets the LocationColumnId column, which is separate from the LocationColumn
    ''' column even though save writes the same value to both.
    ''' </summary>
    Public Function DeleteRecordsByLocationColumnId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.LocationColumnId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByLocationHeightId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.LocationHeightId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' This is the last single-column delete. Like the others, it adds no extra condition beyond
    ''' ProductIssueId = value.
    ''' </summary>
    Public Function DeleteRecordsByProductIssueId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.ProductIssueId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

    ''' <summary>
    ''' The record is reopened on a separate TransPallet that shares mSysArgs and mDbTransaction.
    ''' Its DeletedDate is cleared to EmptyDateValue, it is saved, and then the children are
    ''' reactivated. An open or save failure throws ApplicationException with the result's
    ''' ErrorMessage, and nothing after that point runs.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "deleted" <> String.Empty Then

            ' Un-Delete this record by setting deleted field to null
            Dim tmpTransPallet = New TransPallet(mSysArgs, mDbTransaction)

            Dim res = tmpTransPallet.OpenRecord(value)
            If res.Result <> MethodResultStatus.Successful Then
                Throw New ApplicationException(res.ErrorMessage)
            End If

            ' The original deleted time, less one minute, is captured before it is cleared and
            ' passed to ReActivateChildRecords. For example, 10:30 becomes 10:29.
            Dim orgDeletedDate As DateTime = tmpTransPallet.DeletedDate.AddMinutes(-1)

            ' After this assignment the original deleted time exists only in orgDeletedDate, so
            ' the capture on the line above must come first.
            tmpTransPallet.DeletedDate = EmptyDateValue

            res = tmpTransPallet.SaveRecord()
            If res.Result <> MethodResultStatus.Successful Then
                Throw New ApplicationException(res.ErrorMessage)
            End If

            ' Runs only after the parent save has succeeded, so children are never reactivated
            ' while the parent stays deleted.
            ReActivateChildRecords(value, orgDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' The body is empty, so in this class reactivating a TransPallet touches no child records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)

    End Sub


    ''' Generic List function that returns a strongly typed Generic List collection of TransPallet
    Public Function ListByFilterArguments(filterArgs As IFilterArguments) As List(Of TransPallet)

        ' An empty table yields an empty list, never Nothing.
        Dim returnList As New List(Of TransPallet)

        ' Use a specific select statement 
        Dim myDataTable As DataTable
        ' The column list is fixed and includes PalletNumber and CreatedDateTime, which are not
        ' sent on save, and ConcurTimeStamp, so each loaded record carries its stamp for a later
        ' update check.
        Dim selectStatement As String = "SELECT " _
                                        & " TransPalletID" _
                                        & ", TransHeaderID" _
                                        & ", PalletID" _
                                        & ", PalletNumber" _
                                        & ", PalletStatusID" _
                                        & ", PalletTypeID" _
                                        & ", CreatedDateTime" _
                                        & ", ConcurTimeStamp" _
                                        & ", DespatchID" _
                                        & ", SortOrder" _
                                        & ", InwardsReceiptId" _
                                        & ", FacilityId" _
                                        & ", TippedPackrunId" _
                                        & ", FullPalletNumber" _
                                        & ", AllowMixedMaterial" _
                                        & ", MixedMaterial" _
                                        & ", LocationRoomId" _
                                        & ", LocationRowId" _
                                        & ", LocationColumn" _
                                        & ", CreditNoteId" _
                                        & ", TruckLoadId" _
                                        & ", LoadedDate" _
                                        & ", TruckLoadPosition" _
                                        & ", CustomerId" _
                                        & ", OrderId" _
                                        & ", PartialReturn" _
                                        & ", MarketId" _
                                        & ", SkipReceiptValidation" _
                                        & ", Weight" _
                                        & ", TemperatureTypeId" _
                                        & ", PalletTemperatureValue" _
                                        & ", PalletIndicatorId" _
                                        & ", PalletTreatmentId" _
                                        & ", HarvestEventId" _
                                        & ", StorageTypeId" _
                                        & ", PickTypeId" _
                                        & ", DespatchDate" _
                                        & ", SourcePalletId" _
                                        & ", AlternatePalletNumber" _
                                        & ", DebitNoteId" _
                                        & ", LocationRoomAreaId" _
                                        & ", LocationColumnId" _
                                        & ", LocationHeightId" _
                                        & ", ProductIssueId" _
                                        & ", ExternalPalletNumber" _
                                        & " FROM [dbo].[TransPallet]"

        ' An empty sort expression is passed, so this method requests no ordering of its own.
        Dim sortExpression As String = String.Empty

        ' The command is created with mDb, mDbTransaction and the caller's filter, and it is
        ' disposed when the Using ends. The returned DataTable stays usable afterwards.
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectStatement, sortExpression)
            myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myDataRow As DataRow In myDataTable.Rows
            ' Construct a new record
            Dim myTransPallet = New TransPallet(mSysArgs, mDbTransaction)
            ' Each row fills its own new TransPallet, and each of these shares mSysArgs and
            ' mDbTransaction with this instance. The list keeps the row order of the DataTable.
            myTransPallet.OpenRecordByDataRow(myDataRow)
            returnList.Add(myTransPallet)
        Next

        Return returnList
    End Function

    ''' <summary>
    ''' Passes an empty FilterArguments to the overload, so no filter condition is set on the query.
    ''' </summary>
    Public Function TransPallets() As IQueryable(Of TransPallet)
        Return TransPallets(New FilterArguments)
    End Function

End Class
