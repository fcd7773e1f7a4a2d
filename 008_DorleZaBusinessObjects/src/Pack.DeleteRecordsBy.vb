#Region " Imports "
Imports System
Imports System.DateTime
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema
Imports System.Text

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql

Imports Torvovia.Interfaces
Imports Torvovia.Core

Imports DorleZa.Interfaces
#End Region

Partial Public Class Pack
	Inherits BaseBusinessClass
	Implements IBulkTransactionClass


#Region " Constants "
#End Region


#Region "Record Maintenance Methods"

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

		Dim myDbCommand As DbCommand
		Dim mySBStr As StringBuilder

		' Create the SQL statement
		mySBStr = New StringBuilder

		' Insert Statement
		mySBStr.Append("INSERT INTO [dbo].[Pack](")

		' The column list and the VALUES list are matched by position. A column added, removed or
		' moved here must be changed at the same place in the VALUES list below.
		mySBStr.Append(DISPLAY_FIELDNAME)

		mySBStr.Append(", PackedOnDate")
		mySBStr.Append(", BestBeforeDate")
		mySBStr.Append(", PackStatusID")
		mySBStr.Append(", ProductID")
		mySBStr.Append(", PackJobID")
		mySBStr.Append(", PlantingID")
		mySBStr.Append(", PalletID")
		mySBStr.Append(", PackedOrderLineID")
		mySBStr.Append(", DeletedDate")
		mySBStr.Append(", ReasonForLossID")
		mySBStr.Append(", WriteOffValue")
		mySBStr.Append(", Reprint")
		mySBStr.Append(", Contract")
		mySBStr.Append(", FacilityId")
		mySBStr.Append(", Weight")
		mySBStr.Append(", BatchId")
		mySBStr.Append(", ReworkRunId")
		mySBStr.Append(", PackrunQcLotId")
		mySBStr.Append(", DisplayUntilDate")
		mySBStr.Append(", ExternalPackNumber")
		mySBStr.Append(", PickerId")
		mySBStr.Append(", PayrollExported")
		mySBStr.Append(", FieldPackQualityId")
		mySBStr.Append(", PickRateId")
		mySBStr.Append(", HarvestDate")
		mySBStr.Append(", TempPalletId")
		mySBStr.Append(", SequenceNumber")
		mySBStr.Append(", PrintingStationAreaId")
		mySBStr.Append(", PaymentPoolId")
		mySBStr.Append(", PoolManuallyAssigned")
		mySBStr.Append(", FairTrade")
		mySBStr.Append(", PaymentAccountId")
		mySBStr.Append(") VALUES(")

		mySBStr.Append(" @" & DISPLAY_FIELDNAME)

		mySBStr.Append(", @PackedOnDate")
		mySBStr.Append(", @BestBeforeDate")
		mySBStr.Append(", @PackStatusID")
		mySBStr.Append(", @ProductID")
		mySBStr.Append(", @PackJobID")
		mySBStr.Append(", @PlantingID")
		mySBStr.Append(", @PalletID")
		mySBStr.Append(", @PackedOrderLineID")
		mySBStr.Append(", @DeletedDate")
		mySBStr.Append(", @ReasonForLossID")
		mySBStr.Append(", @WriteOffValue")
		mySBStr.Append(", @Reprint")
		mySBStr.Append(", @Contract")
		mySBStr.Append(", @FacilityId")
		mySBStr.Append(", @Weight")
		mySBStr.Append(", @BatchId")
		mySBStr.Append(", @ReworkRunId")
		mySBStr.Append(", @PackrunQcLotId")
		mySBStr.Append(", @DisplayUntilDate")
		mySBStr.Append(", @ExternalPackNumber")
		mySBStr.Append(", @PickerId")
		mySBStr.Append(", @PayrollExported")
		mySBStr.Append(", @FieldPackQualityId")
		mySBStr.Append(", @PickRateId")
		mySBStr.Append(", @HarvestDate")
		mySBStr.Append(", @TempPalletId")
		mySBStr.Append(", @SequenceNumber")
		mySBStr.Append(", @PrintingStationAreaId")
		mySBStr.Append(", @PaymentPoolId")
		mySBStr.Append(", @PoolManuallyAssigned")
		mySBStr.Append(", @FairTrade")
		mySBStr.Append(", @PaymentAccountId")
		' The SELECT runs in the same batch as the INSERT, so SCOPE_IDENTITY() is the PackID
		' created by this statement and not one created by a trigger. It fills @ReturnId and reads
		' back the ConcurTimeStamp the server assigned, which a later update must send to pass its
		' concurrency check.
		mySBStr.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Pack] WHERE PackID= SCOPE_IDENTITY()")

		myDbCommand = myDb.GetSqlStringCommand(mySBStr.ToString)

		Return myDbCommand

	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

		Dim myDbCommand As DbCommand
		Dim mySBStr As StringBuilder

		' Create the SQL statement
		mySBStr = New StringBuilder

		' SQL Statement
		mySBStr.Append("UPDATE [dbo].[Pack] SET ")
		mySBStr.Append(SaveRecordUpdateSQLGet)
		If SkipUniquenessValidation Then
			' With SkipUniquenessValidation the row is matched on Id only, so the update
			' overwrites whatever is stored. No SELECT follows, so this statement does not set
			' @ReturnId or @ConcurTimeStamp.
			mySBStr.Append(" WHERE PackID = @WhereId")
		Else
			' If the stored ConcurTimeStamp no longer equals the one read with this record,
			' another save has happened since, and the UPDATE matches no row. The SELECT that
			' follows reads the row by Id alone, so @ConcurTimeStamp comes back holding the
			' current stored stamp in either case.
			mySBStr.Append(" WHERE PackID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
			mySBStr.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Pack] WHERE PackID=@WhereId")
		End If

		' The row is found by OldId through @WhereId, not by any value in the SET list.
		myDbCommand = myDb.GetSqlStringCommand(mySBStr.ToString)

		' add the OldId value
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

		Return myDbCommand

	End Function


	''' <summary>
	''' Every parameter name here must match a placeholder in the insert text or in the SET text
	''' from SaveRecordUpdateSQLGet. A placeholder with no parameter makes the command fail when it
	''' runs. The PackNumber value comes from LookupField.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)

		' add all the properties as Db Command parameters

		' DISPLAY_FIELDNAME
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, LookupField)

		myDb.AddInParameter(myDbCommand, "PackedOnDate", DbType.DateTime, PackedOnDate)
		myDb.AddInParameter(myDbCommand, "BestBeforeDate", DbType.DateTime, BestBeforeDate)
		myDb.AddInParameter(myDbCommand, "PackStatusID", DbType.Int32, PackStatusId)
		myDb.AddInParameter(myDbCommand, "ProductID", DbType.Int32, ProductId)
		myDb.AddInParameter(myDbCommand, "PackJobID", DbType.Int32, PackJobId)
		myDb.AddInParameter(myDbCommand, "PlantingID", DbType.Int32, PlantingId)
		myDb.AddInParameter(myDbCommand, "PalletID", DbType.Int32, PalletId)
		myDb.AddInParameter(myDbCommand, "PackedOrderLineID", DbType.Int32, PackedOrderLineId)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		myDb.AddInParameter(myDbCommand, "ReasonForLossID", DbType.Int32, ReasonForLossId)
		myDb.AddInParameter(myDbCommand, "WriteOffValue", DbType.Decimal, WriteOffValue)
		myDb.AddInParameter(myDbCommand, "Reprint", DbType.Boolean, Reprint)
		myDb.AddInParameter(myDbCommand, "Contract", DbType.Boolean, Contract)
		myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
		myDb.AddInParameter(myDbCommand, "Weight", DbType.Decimal, Weight)
		myDb.AddInParameter(myDbCommand, "BatchId", DbType.Int32, BatchId)
		myDb.AddInParameter(myDbCommand, "ReworkRunId", DbType.Int32, ReworkRunId)
		myDb.AddInParameter(myDbCommand, "PackrunQcLotId", DbType.Int32, PackrunQcLotId)
		myDb.AddInParameter(myDbCommand, "DisplayUntilDate", DbType.DateTime, DisplayUntilDate)
		myDb.AddInParameter(myDbCommand, "ExternalPackNumber", DbType.String, ExternalPackNumber)
		myDb.AddInParameter(myDbCommand, "PickerId", DbType.Int32, PickerId)
		myDb.AddInParameter(myDbCommand, "PayrollExported", DbType.Boolean, PayrollExported)
		myDb.AddInParameter(myDbCommand, "FieldPackQualityId", DbType.Int32, FieldPackQualityId)
		myDb.AddInParameter(myDbCommand, "PickRateId", DbType.Int32, PickRateId)
		myDb.AddInParameter(myDbCommand, "HarvestDate", DbType.DateTime, HarvestDate)
		myDb.AddInParameter(myDbCommand, "TempPalletId", DbType.Int32, TempPalletId)
		myDb.AddInParameter(myDbCommand, "SequenceNumber", DbType.Int32, SequenceNumber)
		myDb.AddInParameter(myDbCommand, "PrintingStationAreaId", DbType.Int32, PrintingStationAreaId)
		myDb.AddInParameter(myDbCommand, "PaymentPoolId", DbType.Int32, PaymentPoolId)
		myDb.AddInParameter(myDbCommand, "PoolManuallyAssigned", DbType.Boolean, PoolManuallyAssigned)
		myDb.AddInParameter(myDbCommand, "FairTrade", DbType.Boolean, FairTrade)
		myDb.AddInParameter(myDbCommand, "PaymentAccountId", DbType.Int32, PaymentAccountId)

		' Add the timestamp param
		Dim myTSParm As SqlParameter
		' The stamp parameter is added directly to a SqlCommand, so this cast throws
		' InvalidCastException if the Database does not produce SqlCommand objects. On insert the
		' parameter is output only and sends no value. On update it sends the stamp held by this
		' object and receives the one read back.
		myTSParm = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			myTSParm.Direction = ParameterDirection.Output
		Else
			myTSParm.Direction = ParameterDirection.InputOutput
			myTSParm.Value = ConcurTimeStamp
		End If

		' Add the ReturnId.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

	Public Overrides Function IsTimeStampCurrent() As Boolean

		Dim myIFArgs As Pack.FilterArguments

		If SkipUniquenessValidation Then
			Return True
		End If

		' if there is no ConcurTimeStamp specified for this class then just return
		If "ConcurTimeStamp".Length = 0 Then
			Return True
		Else
			' check that the timestamp has not changed run the data retrieval passing the IFArguments type object
			myIFArgs = New Pack.FilterArguments
			' The filter matches on both the old Id and the stamp held by this object. It finds
			' the row only if nobody has saved it since it was read.
			With myIFArgs
				.ClearFilterParameters()
				.Id("=") = OldId
				.ConcurTimeStamp("=") = ConcurTimeStamp
			End With
			Return IsTimeStampCurrent(myIFArgs)
		End If
	End Function

#End Region

#Region "Delete Records Methods"

	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		' If the Id is 0 (i.e. only unsaved new record data) then nothing to delete, so return a failure
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where PackID has not been specified.")
		End If

		' Evaluate the ClientType and run the appropriate code.
		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.AsyncClient

				' Web Client
				' Call to the Data Object Interface object to delete the record if it is not being currently edited.
				Dim myMethodResult As IMethodResult = New MethodResult()
				If mSysArgs.DalvaVanProvider.DeleteRecord(
					Me,
					value,
					ignoreWarnings,
					Me.EnforceDelete,
					myMethodResult.ErrorMessage) Then
					' Broadcast that the task needs to be refreshed.
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If
					myMethodResult.Result = IMethodResult.MethodResultStatus.Successful

				Else
					' A refusal from the data provider is reported as Conflict, not Failed.
					myMethodResult.Result = IMethodResult.MethodResultStatus.Conflict
				End If

				Return myMethodResult

			Case Else
				Try

					' Standard Client
					' Open the record to be deleted. So we can run appropriate code to check if it can be deleted.
					Dim myMethodResult As IMethodResult
					myMethodResult = OpenRecord(value)

					' Check if record has already been deleted in database. Record is ok to delete under these circumstances.
					If myMethodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso (Date.Compare(DeletedDate, mSysArgs.GetServerDate(mDbTransaction)) < 0 And Not Me.EnforceDelete) Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
					End If
					' Go no further if record not successfully opened.
					If (myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful) Then
						Return myMethodResult
					End If

					' Now run the virtual method to perform the standard checks to see if the record can be deleted.
					myMethodResult = DeleteRecordOK(value, True)
					' If record cannot be deleted then exit with the returned method result.
					If (myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful) Then
						Return myMethodResult
					End If

					' Children are removed before the Pack row, so a child failure returns with
					' the Pack still present. CInt throws for a value that cannot convert to
					' Integer, and the Catch turns that into a failed result.
					myMethodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					' If there was a child record problem then exit with the returned method result.
					If (myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful) Then
						Return myMethodResult
					End If

					' Now ok to delete record build the SQL statement.

					' First set up the class filter arguments object with the Id value passed into this method 
					' so only this one record is deleted.
					Dim myFArgs As Pack.FilterArguments
					myFArgs = New Pack.FilterArguments
					With myFArgs
						.ClearFilterParameters()
						.Id("=") = value
					End With


					Using myDbCommand As DbCommand = CreateDeleteDbCommand(myFArgs)
						Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
					End Using

					' This flag is set only after the delete command has run without throwing.
					Me.RecordIsDeleted = True
					DeleteRecordAudit()

					' Broadcast that the task needs to be refreshed.
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					End If

					Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

				Catch ex As Exception
					' check the error code to see if this is a Foreign Key constraint violation
					If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then ' it will return the CannotDeleteFKMsg
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					End If

					' Just add the non-Foreign Key constraint violation error message and exit returning failure
					Return New MethodResult("Error Deleting 'Pack' Record: " & ex.Message, ex)
				End Try

		End Select

	End Function

	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

		Dim RtnValue As New MethodResult(IMethodResult.MethodResultStatus.Failed)

		' Evaluate the ClientType and run the appropriate code.
		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.AsyncClient

				' Web Client
				' Call to the Data Object Interface object to check if the record can be deleted if not besing currently edited.
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(
					Me,
					value,
					RtnValue.ErrorMessage,
					RtnValue.WarningMessage,
					ignoreWarnings) Then
					RtnValue.Result = IMethodResult.MethodResultStatus.Successful
				Else
					RtnValue.Result = IMethodResult.MethodResultStatus.Failed
				End If

				Return RtnValue

			Case Else

				' Standard Client

				Dim MethodName As String = Me.ClassNameAsWords

				' Test for deleting this record - if the delete record OK test failed
				' then exit with the error message
				If Len(RtnValue.ErrorMessage) > 0 Then
					' Exit public function with Error message
					Return RtnValue
				Else
					' if Error Message was empty then return  a successful result or warning message as appropriate
					If ignoreWarnings Then
						' Return successful method result
						Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
					Else
						' Warning method result
						If Len(RtnValue.WarningMessage) > 0 Then
							' Exit public function with Warning message
							Return RtnValue
						Else
							' All OK so return successful method result
							RtnValue.Result = IMethodResult.MethodResultStatus.Successful
							Return RtnValue
						End If
					End If
				End If

		End Select

	End Function

	Public Overrides Function DeleteRecordsByIds(
		  ByVal ids() As Object,
		  ByVal broadCastEvents As Boolean,
		  ByVal ignoreWarnings As Boolean,
		  ByVal allowEnforcedDelete As Boolean
		 ) As IMethodResult

		' A new Pack built from mSysArgs alone, without mDbTransaction, is handed to the shared
		' bulk delete instead of this instance.
		Return DeleteRecordsByIds(New Pack(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult

		Dim myFArgs As New Pack.FilterArguments
		' No filter condition is set here. Events are not broadcast and warnings are not ignored.
		Return DeleteRecordsByFilterArguments(myFArgs, False, False)

	End Function

	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		Try

			' No child records are deleted here, so this always returns Successful.
			Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Pack", ex)
		End Try
	End Function

	''' <summary>
	''' With EnforceDelete, the new filter arguments are cleared before the caller adds its single
	''' condition. Otherwise, whatever parameters a new FilterArguments starts with are kept
	''' alongside that condition.
	''' </summary>
	Private Function GetDeleteFilterArguments() As FilterArguments

		Dim myFArgs As New Pack.FilterArguments
		If EnforceDelete Then
			myFArgs.ClearFilterParameters()
		End If
		Return myFArgs

	End Function

	''' <summary>
	''' Each DeleteRecordsBy method adds one equality condition on its key to the arguments from
	''' GetDeleteFilterArguments and deletes every Pack that matches.
	''' </summary>
	Public Function DeleteRecordsByPackStatusId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.PackStatusId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.ProductId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByPackJobId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.PackJobId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByPlantingId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.PlantingId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByPalletId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.PalletId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByReasonForLossId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.ReasonForLossId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByFacilityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.FacilityId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByBatchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.BatchId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByReworkRunId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.ReworkRunId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByPackrunQcLotId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.PackrunQcLotId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByPickerId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.PickerId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByFieldPackQualityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.FieldPackQualityId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByPickRateId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.PickRateId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByPrintingStationAreaId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.PrintingStationAreaId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByPaymentPoolId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.PaymentPoolId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function

	Public Function DeleteRecordsByPaymentAccountId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim myFArgs As FilterArguments = GetDeleteFilterArguments()
		myFArgs.PaymentAccountId("=") = value
		Return DeleteRecordsByFilterArguments(myFArgs, bBroadCastEvents, bIgnoreWarnings)

	End Function


	Public Overrides Sub ReActivateRecord(value As Object)
		Dim myMethodResult As IMethodResult
		Dim origdate As Date
		If "DeletedDate".Length = 0 Then
			Exit Sub
		End If
		' A separate Pack on the same transaction is opened and saved, so this instance's fields
		' are not changed by the reactivation.
		Dim record As Pack = New Pack(mSysArgs, mDbTransaction)
		myMethodResult = record.OpenRecord(value)
		If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
			' Failures are thrown as InvalidOperationException rather than returned, because this
			' Sub has no result to carry them.
			Throw New InvalidOperationException(myMethodResult.ErrorMessage)
		End If
		' This must be read before DeletedDate is overwritten on the next line. The handed-on time
		' is one minute before the deletion: a Pack deleted at 10:30 passes 10:29 to
		' ReActivateChildRecords.
		origdate = record.DeletedDate.AddMinutes(-1)
		record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
		myMethodResult = record.SaveRecord()
		If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
			Throw New InvalidOperationException(myMethodResult.ErrorMessage)
		End If
		ReActivateChildRecords(value, origdate)
	End Sub

	''' <summary>
	''' This override does nothing, matching DeleteChildren, which deletes no child records.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
	End Sub

#End Region

#Region "Pack List Functions"

	Public Function Packs() As IQueryable(Of Pack)
		' linq routine to return a generic list containing Pack objects

		Return Packs(New FilterArguments)

	End Function

	''' <summary>
	''' Every row is loaded into its own Pack before returning. AsQueryable only wraps that array,
	''' so further LINQ filters run in memory over all rows, not in SQL. With no ORDER BY, row order
	''' is whatever the server returns. No rows gives an empty result.
	''' </summary>
	Private Function Packs(filterArgs As IFilterArguments) As IQueryable(Of Pack)
		' internal function - uses standard tools

		Dim myData As DataTable
		Dim myObject As Pack
		Dim objListing As New List(Of Pack)

		' SQL Statement
		Dim mySQLSELECT As String = "SELECT  PackID, PackNumber, PackedOnDate, BestBeforeDate, PackStatusID, ProductID, PackJobID, PlantingID, PalletID, PackedOrderLineID, DeletedDate, CreatedDateTime, ConcurTimeStamp, ReasonForLossID, WriteOffValue, Reprint, Contract, FacilityId, Weight, BatchId, ReworkRunId, PackrunQcLotId, DisplayUntilDate, ExternalPackNumber, PickerId, PayrollExported, FieldPackQualityId, PickRateId, HarvestDate, TempPalletId, SequenceNumber, PrintingStationAreaId, PaymentPoolId, PoolManuallyAssigned, FairTrade, PaymentAccountId FROM [dbo].[Pack]"
		' @@ SQL ORDER BY portion of statement
		Dim mySQLORDERBY As String = String.Empty

		' use the standard function to return the datatable from the DB
		Using myDBCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySQLSELECT, mySQLORDERBY)
			myData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDBCommand)
		End Using


		' for every record returned in the datatable from the standard select statement
		' create new populated dataobject and add to the return list

		For Each myrow As DataRow In myData.Rows

			' Each Pack shares this object's system arguments and transaction.
			myObject = New Pack(mSysArgs, mDbTransaction)
			myObject.OpenRecordByDataRow(myrow)
			objListing.Add(myObject)

		Next

		' return the result.
		Return objListing.ToArray.AsQueryable

	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		' uses the standard library method and defines empty filter arguments

		Return ListAsDataTable(New FilterArguments)
	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		' uses the standard library method and defines empty filter arguments

		Return FetchListForComboControl(New FilterArguments)

	End Function

	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
		' Sql statement contains the name of the value field member, not in square brackets, as the first field
		' Display field member name, not in square brackets, is second in the select list.
		' A list order by the displayfield.

		Dim myOrderBy As String
		Dim myWhere As String
		Dim mySelect As String
		Dim myFromJoin As String

		' Select Case compares strings so that Nothing equals "", so a missing argument also takes
		' the first case. Any other value throws NotImplementedException.
		Select Case filterArgs.OptionalStringArgument
			Case ""

				myFromJoin = ""
				myWhere = ""
				mySelect = "SELECT  [dbo].[Pack].PackID As [ID], [dbo].[Pack].PackNumber AS [Number] FROM [dbo].[Pack]"
				myOrderBy = " ORDER BY [dbo].[Pack].PackNumber ASC"

			Case Else
				Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' specific where clause - build the WHERE clause from the array list 
		'  always the last part of the WHERE clause before the ORDER BY
		'  handles: 0, 1, 2, or more elements and encloses the array elements in parentheses as required.
		Dim myArrayListWhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(
		  filterArgs,
		  mySelect,
		  myArrayListWhereClause,
		  myOrderBy,
		  myFromJoin
		 )

	End Function

#End Region

#Region " Enumeration Values Functions "

	''' <summary>
	''' Uniqueness within the DataTable is judged on PackNumber alone, after mapping through
	''' GetMappedFieldNames.
	''' </summary>
	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

		Dim fieldNames As String() = {DISPLAY_FIELDNAME}
		fieldNames = GetMappedFieldNames(fieldNames)

		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)

	End Function

	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

		' An empty order by is passed, so FetchList adds no ordering of its own here.
		Dim optionalOrderBy As String = String.Empty
		Return FetchList(filterArgs, optionalOrderBy)

	End Function

#End Region


End Class
