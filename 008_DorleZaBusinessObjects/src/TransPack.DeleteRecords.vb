' Builds the save-command parameters for a TransPack row, checks its concurrency timestamp, and
' deletes TransPack rows one at a time, by an id list, by one foreign-key column or all at once.
' On a local client, a single delete runs these steps in order: OpenRecord, DeleteRecordOK,
' DeleteChildren, a database delete, the audit, then the optional broadcast. It stops at the first
' step that does not return Complete. When mSysArgs.ClientType is AppServerAzureClient or
' MobileWinappsClient, DeleteRecord and DeleteRecordOK hand the work to mSysArgs.DalvaVanProvider
' instead. The bulk delete methods only build a FilterArguments and leave selecting and removing
' rows to DeleteRecordsByFilterArguments. ConcurTimeStamp links saving and validation: the save
' command carries it as an output or input-output parameter, and IsTimeStampCurrent compares it
' with the stored row.
Imports DorleZa.Models
Imports System.ServiceModel
Imports System.Xml.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.SqlServer.Server
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class TransPack
    Inherits BaseBusinessClass
    Implements Interfaces.IBulkTransactionClass

    ''' <summary>
    ''' Adds one input parameter per TransPack property to a save command, in the same shape for
    ''' insert and update. bIsInsert only changes how the concurrency timestamp travels. The strings
    ''' here are the parameter names the command receives, so renaming a property leaves the command
    ''' unchanged, but editing a string changes what the command sees.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                                 myDbCommand As System.Data.Common.DbCommand, _
                                                                 bIsInsert As Boolean)
        ' TransHeaderId goes out under the name held in DISPLAY_FIELDNAME rather than a literal,
        ' so changing that constant also renames this parameter.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, TransHeaderId)
        myDb.AddInParameter(myDbCommand, "PackID", System.Data.DbType.Int32, PackId)
        ' The PackNumber parameter is filled from LookupField, not from a property of that name.
        myDb.AddInParameter(myDbCommand, "PackNumber", System.Data.DbType.String, LookupField)
        myDb.AddInParameter(myDbCommand, "PlantingID", System.Data.DbType.Int32, PlantingId)
        myDb.AddInParameter(myDbCommand, "PackrunID", System.Data.DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, "PackedOnDate", System.Data.DbType.DateTime, PackedOnDate)
        myDb.AddInParameter(myDbCommand, "BestBeforeDate", System.Data.DbType.DateTime, BestBeforeDate)
        myDb.AddInParameter(myDbCommand, "ProductID", System.Data.DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "PalletID", System.Data.DbType.Int32, PalletId)
        myDb.AddInParameter(myDbCommand, "PackStatusID", System.Data.DbType.Int32, PackStatusId)
        myDb.AddInParameter(myDbCommand, "PackedOrderLineID", System.Data.DbType.Int32, PackedOrderLineId)
        myDb.AddInParameter(myDbCommand, "ReTippedPackrunID", System.Data.DbType.Int32, ReTippedPackrunId)
        myDb.AddInParameter(myDbCommand, "PackJobID", System.Data.DbType.Int32, PackJobId)
        myDb.AddInParameter(myDbCommand, "DespatchDate", System.Data.DbType.DateTime, DespatchDate)
        myDb.AddInParameter(myDbCommand, "DespatchRef", System.Data.DbType.String, DespatchRef)
        myDb.AddInParameter(myDbCommand, "OrderID", System.Data.DbType.Int32, OrderId)
        myDb.AddInParameter(myDbCommand, "DespatchStatusID", System.Data.DbType.Int32, DespatchStatusId)
        myDb.AddInParameter(myDbCommand, "Truck", System.Data.DbType.String, Truck)
        myDb.AddInParameter(myDbCommand, "Driver", System.Data.DbType.String, Me.Driver)
        myDb.AddInParameter(myDbCommand, "EntityAddressID", System.Data.DbType.Int32, EntityAddressId)
        myDb.AddInParameter(myDbCommand, "DeliveryNote", System.Data.DbType.String, DeliveryNote)
        myDb.AddInParameter(myDbCommand, "DespatchID", System.Data.DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, "DespatchOrderLineID", System.Data.DbType.Int32, DespatchOrderLineId)
        myDb.AddInParameter(myDbCommand, "ReasonForLossID", System.Data.DbType.Int32, ReasonForLossId)
        ' WriteOffValue, Weight, CreditRate, DebitRate and PalletSpaces are sent as
        ' DbType.Decimal. All other numeric columns in this block are Int32.
        myDb.AddInParameter(myDbCommand, "WriteOffValue", System.Data.DbType.Decimal, WriteOffValue)
        myDb.AddInParameter(myDbCommand, "ConsignmentID", System.Data.DbType.Int32, ConsignmentId)
        myDb.AddInParameter(myDbCommand, "SupplierID", System.Data.DbType.Int32, SupplierId)
        myDb.AddInParameter(myDbCommand, "Exported", System.Data.DbType.Boolean, Exported)
        myDb.AddInParameter(myDbCommand, "LocalTransportCompanyID", System.Data.DbType.Int32, LocalTransportCompanyId)
        myDb.AddInParameter(myDbCommand, "OutofTownTransportCompanyID", System.Data.DbType.Int32, OutofTownTransportCompanyId)
        myDb.AddInParameter(myDbCommand, "CharageableFreight", System.Data.DbType.Boolean, CharageableFreight)
        myDb.AddInParameter(myDbCommand, "Reprint", System.Data.DbType.Boolean, Reprint)
        myDb.AddInParameter(myDbCommand, "Contract", System.Data.DbType.Boolean, Contract)
        myDb.AddInParameter(myDbCommand, "BatchId", System.Data.DbType.Int32, BatchId)
        myDb.AddInParameter(myDbCommand, "FacilityId", System.Data.DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptId", System.Data.DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "Weight", System.Data.DbType.Decimal, Weight)
        myDb.AddInParameter(myDbCommand, "DespatchPackId", System.Data.DbType.Int32, DespatchPackId)
        myDb.AddInParameter(myDbCommand, "CreditNoteId", System.Data.DbType.Int32, CreditNoteId)
        myDb.AddInParameter(myDbCommand, "CreditRate", System.Data.DbType.Decimal, CreditRate)
        myDb.AddInParameter(myDbCommand, "DebitRate", System.Data.DbType.Decimal, DebitRate)
        myDb.AddInParameter(myDbCommand, "ReworkRunPackId", System.Data.DbType.Int32, ReworkRunPackId)
        myDb.AddInParameter(myDbCommand, "ReworkResultId", System.Data.DbType.Int32, ReworkResultId)
        myDb.AddInParameter(myDbCommand, "ReworkRunId", System.Data.DbType.Int32, ReworkRunId)
        myDb.AddInParameter(myDbCommand, "CustomerId", System.Data.DbType.Int32, CustomerId)
        myDb.AddInParameter(myDbCommand, "PackrunQcLotId", System.Data.DbType.Int32, PackrunQcLotId)
        myDb.AddInParameter(myDbCommand, "CustomerPackingNumber", System.Data.DbType.String, CustomerPackingNumber)
        myDb.AddInParameter(myDbCommand, "GSTApplicable", System.Data.DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, "DisplayUntilDate", System.Data.DbType.DateTime, DisplayUntilDate)
        myDb.AddInParameter(myDbCommand, "HarvestDate", System.Data.DbType.DateTime, HarvestDate)
        myDb.AddInParameter(myDbCommand, "FirstPackAdded", System.Data.DbType.Boolean, FirstPackAdded)
        myDb.AddInParameter(myDbCommand, "LastPackRemoved", System.Data.DbType.Boolean, LastPackRemoved)
        myDb.AddInParameter(myDbCommand, "PalletSpaces", System.Data.DbType.Decimal, PalletSpaces)
        myDb.AddInParameter(myDbCommand, "ChepDocketNumber", System.Data.DbType.String, ChepDocketNumber)
        myDb.AddInParameter(myDbCommand, "PayrollExported", System.Data.DbType.Boolean, PayrollExported)
        myDb.AddInParameter(myDbCommand, "FieldPackQualityId", System.Data.DbType.Int32, FieldPackQualityId)
        myDb.AddInParameter(myDbCommand, "OldFieldPackQualityId", System.Data.DbType.Int32, OldFieldPackQualityId)
        myDb.AddInParameter(myDbCommand, "OldPickRateId", System.Data.DbType.Int32, OldPickRateId)
        myDb.AddInParameter(myDbCommand, "PickRateId", System.Data.DbType.Int32, PickRateId)
        myDb.AddInParameter(myDbCommand, "TempPalletId", System.Data.DbType.Int32, TempPalletId)
        myDb.AddInParameter(myDbCommand, "DebitNoteId", System.Data.DbType.Int32, DebitNoteId)
        ' Every property above is passed as it stands. Only the group below is tested for Nothing
        ' or DBNull first.
        myDb.AddInParameter(myDbCommand, "PrintingStationAreaId", System.Data.DbType.Int32, PrintingStationAreaId)

        ' Each property from here on is tested for Nothing or DBNull, and an unset value is sent
        ' as DBNull.Value with the column's type. For example, PickerId Nothing sends PickerID as
        ' DBNull, while PickerId 7 sends 7.
        If PackrunChargeTypeId Is Nothing OrElse IsDBNull(PackrunChargeTypeId) Then
            myDb.AddInParameter(myDbCommand, "PackrunChargeTypeId", System.Data.DbType.Int32, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "PackrunChargeTypeId", System.Data.DbType.Int32, PackrunChargeTypeId)
        End If
        If LoadingComplete Is Nothing OrElse IsDBNull(LoadingComplete) Then
            myDb.AddInParameter(myDbCommand, "LoadingComplete", System.Data.DbType.Boolean, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "LoadingComplete", System.Data.DbType.Boolean, LoadingComplete)
        End If
        If InProgress Is Nothing OrElse IsDBNull(InProgress) Then
            myDb.AddInParameter(myDbCommand, "InProgress", System.Data.DbType.Boolean, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "InProgress", System.Data.DbType.Boolean, InProgress)
        End If
        If PackagingTransTypeId Is Nothing OrElse IsDBNull(PackagingTransTypeId) Then
            myDb.AddInParameter(myDbCommand, "PackagingTransTypeId", System.Data.DbType.Int32, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "PackagingTransTypeId", System.Data.DbType.Int32, PackagingTransTypeId)
        End If
        If ExternalPackNumber Is Nothing OrElse IsDBNull(ExternalPackNumber) Then
            myDb.AddInParameter(myDbCommand, "ExternalPackNumber", System.Data.DbType.String, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "ExternalPackNumber", System.Data.DbType.String, ExternalPackNumber)
        End If
        ' The parameter is named "PickerID" with capital ID, while the property is PickerId. Keep
        ' that string if the command expects it.
        If PickerId Is Nothing OrElse IsDBNull(PickerId) Then
            myDb.AddInParameter(myDbCommand, "PickerID", System.Data.DbType.Int32, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "PickerID", System.Data.DbType.Int32, PickerId)
        End If
        If OldPickerId Is Nothing OrElse IsDBNull(OldPickerId) Then
            myDb.AddInParameter(myDbCommand, "OldPickerId", System.Data.DbType.Int32, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "OldPickerId", System.Data.DbType.Int32, OldPickerId)
        End If
        ' FairTrade is sent as DbType.Int32, not Boolean, so a set value has to convert to an
        ' integer.
        If FairTrade Is Nothing OrElse IsDBNull(FairTrade) Then
            myDb.AddInParameter(myDbCommand, "FairTrade", System.Data.DbType.Int32, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "FairTrade", System.Data.DbType.Int32, FairTrade)
        End If
        If SequenceNumber Is Nothing OrElse IsDBNull(SequenceNumber) Then
            myDb.AddInParameter(myDbCommand, "SequenceNumber", System.Data.DbType.Int32, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "SequenceNumber", System.Data.DbType.Int32, SequenceNumber)
        End If
        ' The timestamp is added directly on the SqlCommand as SqlDbType.Binary of length 14. This
        ' cast requires myDbCommand to be a SqlClient.SqlCommand; CType throws
        ' InvalidCastException otherwise.
        Dim parm As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert, no stored timestamp exists yet, so the parameter is output only. On update,
        ' the current ConcurTimeStamp is sent in and the same parameter can carry a value back.
        If bIsInsert Then
            parm.Direction = ParameterDirection.Output
        Else
            parm.Direction = ParameterDirection.InputOutput
            parm.Value = ConcurTimeStamp
        End If
        ' ReturnId is an Int32 output of size 4 that the command fills, separate from the
        ' timestamp output.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Adds a validation error under the "ConcurTimeStamp" key when the stored row no longer
    ''' carries this object's timestamp. When SkipDbUniquesness is True the method exits first, so
    ''' no database check runs and no error is added.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
        If SkipDbUniquesness Then Exit Sub
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Looks the row up by OldId together with ConcurTimeStamp and lets the base IsTimeStampCurrent
    ''' decide from that filter. The id filter uses OldId, not Id.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim arguments As New FilterArguments()
        With arguments
            ' Parameters are cleared before the two equality filters are set, so only Id and
            ' ConcurTimeStamp constrain the lookup.
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(arguments)
    End Function

    ''' <summary>
    ''' Deletes one TransPack by id. Database failures come back as a MethodResult instead of an
    ''' exception.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares value with a boxed Integer 0, so an Integer 0 is refused with a Failed
        ' result before anything is opened. A Nothing value is not tested here, and calling Equals
        ' on it throws before the Try below is reached.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where TransPackID has not been specified.")
        End If
        ' Remote client types hand the whole delete to DalvaVanProvider. The open, pre-condition,
        ' child, audit and local delete steps below do not run for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServerAzureClient, ISystemArguments.ClientTypeIndex.MobileWinappsClient
                'IMPORTANT : When adding calls to WinApps & Wep Service make sure ignoreWarnings = True and that all error and warning messages are passed back to the calling client
                Dim res As New MethodResult
                ' The provider's Boolean alone decides Complete or Error. On this path a refusal
                ' is reported as Error, not Failed as for the zero id above.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, res.ErrorMessage) Then
                    ' This path, like the local path below, broadcasts the value passed
                    ' in.
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeletedRecord, value)
                    res.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    res.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return res
            Case Else
                Try
                    Dim res As IMethodResult
                    ' If OpenRecord does not return Complete, its result goes back to the caller
                    ' unchanged and nothing is deleted.
                    res = OpenRecord(value)
                    If res.Result <> IMethodResult.MethodResultStatus.Complete Then Return res

                    'Now check for pre-conditions
                    res = DeleteRecordOK(value, True)
                    If res.Result <> IMethodResult.MethodResultStatus.Complete Then Return res

                    ' CInt(value) converts the id before the children step. A value that cannot
                    ' become an Integer throws, and the Catch below reports it as a general delete
                    ' error.
                    res = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If res.Result <> IMethodResult.MethodResultStatus.Complete Then
                        Return res
                    End If

                    ' A fresh filter holding only Id = value drives the delete command. For value
                    ' 15, the command targets the row with Id 15.
                    Dim arguments As New FilterArguments()
                    With arguments
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    ' Using disposes the command even when ExecuteNonQuery throws. The call is
                    ' given mDbTransaction, so the delete runs within whatever transaction this
                    ' object holds.
                    Using myDbCommand = CreateDeleteDbCommand(arguments)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' The flag is set only after ExecuteNonQuery returns without throwing, and
                    ' before the audit and broadcast steps run.
                    RecordIsDeleted = True

                    ' An exception from the audit is caught below like a database error, even
                    ' though the row delete has already been executed.
                    DeleteRecordAudit()

                    ' Broadcasting comes last, so DeletedRecord listeners are told only after the
                    ' delete and audit have run without an exception.
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeletedRecord, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                Catch ex As Exception
                    ' A SqlException with this error number is turned into the application's
                    ' foreign-key message. Every other exception is reported with its raw message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        ' SQL Server raises error 547 when a statement conflicts with a constraint
                        ' such as a foreign key.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        ' Any other failure, including a non-numeric id or an audit error, is
                        ' prefixed with the record's name and keeps the exception in the result.
                        Return New MethodResult("Error Deleting 'Trans Pack' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Decides whether the record may be deleted. It returns Complete to allow the delete;
    ''' otherwise it returns a result that is not Complete, with any error or warning text in that
    ''' result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failed, so every early Return below reports failure unless Result
        ' has been set to Complete.
        Dim res As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServerAzureClient, ISystemArguments.ClientTypeIndex.MobileWinappsClient
                'IMPORTANT : When adding calls to WinApps & Wep Service make sure ignoreWarnings = True and that all error and warning messages are passed back to the calling client
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, res.ErrorMessage, res.WarningMessage, ignoreWarnings) Then
                    res.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return res
            Case Else

                Dim sMessagePrefix = ClassNameAsWords

                ' Checks run in a fixed order. An error message stops the delete even when
                ' ignoreWarnings is True; a warning stops it only when warnings are not ignored.
                If Len(res.ErrorMessage) > 0 Then Return res

                ' Returns a new Complete result, so any warning text already in res is not passed
                ' on.
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Complete)

                If Len(res.WarningMessage) > 0 Then Return res

                res.Result = IMethodResult.MethodResultStatus.Complete
                Return res
        End Select
    End Function

    ''' <summary>
    ''' Passes a new TransPack built on the same mSysArgs, rather than Me, to the base overload that
    ''' handles the id list.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New TransPack(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Calls DeleteRecordsByFilterArguments with a FilterArguments that has no parameters set, with
    ''' broadcastEvents False and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' Nothing is deleted here, so the result is Complete. DeleteRecord still calls it before
    ''' removing the row, and the Try turns any exception into an error result, as other steps do.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            'Nothing to do for TransPack

            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Trans Pack", ex)
        End Try
    End Function

    ''' <summary>
    ''' Gives each DeleteRecordsBy method a fresh FilterArguments. When EnforceDelete is True,
    ''' ClearFilterParameters runs before the caller adds its single equality filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim arguments As New FilterArguments()
        If EnforceDelete Then arguments.ClearFilterParameters()
        Return arguments
    End Function

    ''' <summary>
    ''' Each DeleteRecordsBy method below sets one equality filter on its own column and passes it,
    ''' with the caller's broadcast and warning flags, to DeleteRecordsByFilterArguments. For
    ''' example, DeleteRecordsByTransHeaderId(42, True, False) hands over a filter of TransHeaderId
    ''' = 42.
    ''' </summary>
    Public Function DeleteRecordsByTransHeaderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.TransHeaderId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PackId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPlantingId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PlantingId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackrunId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PackrunId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.ProductId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' DeleteRecordsByPalletId(8, False, True) hands over the filter PalletId = 8, with no
    ''' broadcast and warnings ignored.
    ''' </summary>
    Public Function DeleteRecordsByPalletId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PalletId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackStatusId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PackStatusId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackJobId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PackJobId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByOrderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.OrderId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByDespatchStatusId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.DespatchStatusId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByEntityAddressId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.EntityAddressId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByDespatchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.DespatchId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByReasonForLossId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.ReasonForLossId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' The same pattern applies to the SupplierId column. Only the column set on the filter differs
    ''' between these methods.
    ''' </summary>
    Public Function DeleteRecordsBySupplierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.SupplierId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByBatchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.BatchId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByFacilityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByInwardsReceiptId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.InwardsReceiptId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByDespatchPackId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.DespatchPackId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByCreditNoteId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.CreditNoteId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByReworkRunPackId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.ReworkRunPackId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByReworkResultId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.ReworkResultId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByReworkRunId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.ReworkRunId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByCustomerId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.CustomerId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPackrunQcLotId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PackrunQcLotId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' PackrunChargeTypeId can be Nothing on the record and is saved as DBNull, but this method
    ''' takes a non-nullable Integer. It therefore cannot ask for rows whose value is null.
    ''' </summary>
    Public Function DeleteRecordsByPackrunChargeTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PackrunChargeTypeId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

End Class
