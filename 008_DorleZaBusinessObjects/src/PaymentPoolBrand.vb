' Maps one row of the [dbo].[PaymentPoolBrand] table, which links a payment pool id to a brand id,
' onto a business object held in a single DataRow (mDataRow), with filtered fetches, saves and
' soft or enforced deletes. Most public operations first check mSysArgs.ClientType: for
' rClientForm and rWebService they hand the work to mSysArgs.DalvaVanProvider and return, and only
' other client types build and run SQL here. Saves run validation, a timestamp check against the
' database, then a parameterised INSERT or UPDATE that returns the new id and ConcurTimeStamp
' through output parameters. OldId, mbIsNew and RecordIsDeleted are kept in step with the row by
' AddNew, Clone, RecordData and SaveRecord, and the UPDATE depends on OldId being current. The
' nested FilterArguments class builds the WHERE conditions, and FieldNames keeps the column order
' that the SELECT statements and mDataTableInit share.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports System.Reflection
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces

<DataContract()> Public Class PaymentPoolBrand
	Inherits BaseBusinessClass
	Implements IPaymentPoolAttribute


#Region " Private & Protected Member Variables "

	Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"
	Public Const ClassNameToText As String = "Payment Pool Brand"
	Public Const TABLE_NAME As String = "[dbo].[PaymentPoolBrand]"

	Public SkipDbUniquesness As Boolean


	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

		Return New FilterArguments

	End Function

       ''' <summary>
       ''' Translates a property name into its database column for filter expressions, for example
       ''' "ID" becomes "PaymentPoolBrandId" and "BrandId" becomes "BrandID"; a property with no
       ''' case here, such as "AttributeIdFieldName", raises NotSupportedException instead of
       ''' returning a name.
       ''' </summary>
       Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

           Select Case m.Name
               Case "ID" : Return "PaymentPoolBrandId"
               Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
               Case "BrandId" : Return "BrandID"
               Case "DeletedDate" : Return "DeletedDate"
               Case "CreatedDateTime" : Return "CreatedDateTime"
               Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
               Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
           End Select

       End Function

#End Region

#Region " Display Primary Key Value "

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Returns the same text as UniqueDescription, which is the PaymentPoolId as a string, so a
	''' record with PaymentPoolId 7 prints as "7".
	''' </summary>
	Public Overrides Function ToString() As String
		Return UniqueDescription
       End Function

	''' <summary>
	''' The description is built from PaymentPoolId alone, so two links to the same pool with
	''' different brands give the same text.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim sbUniqueDescription As New StringBuilder()
			If sbUniqueDescription.Length > 0 Then
				sbUniqueDescription.Append(", ")
			End If
			sbUniqueDescription.Append(PaymentPoolId.ToString())

			Return sbUniqueDescription.ToString()
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return ""
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "PaymentPoolBrandId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "PaymentPoolBrandId"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property TableName() As String
		Get
			Return Me.TABLE_NAME
		End Get
	End Property

	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	''' <summary>
	''' Cached pool object for PaymentPoolId, created on first read and reused while the id it holds
	''' still matches.
	''' </summary>
	Private _paymentPool As PaymentPool
	''' <summary>
	''' Lazily loads the parent pool: with PaymentPoolId 7 and a cached pool whose ID is 7 it
	''' returns the cache with no database call; after PaymentPoolId changes to 9 it reopens the
	''' cached object on 9; with -1, the column default, it returns a blank new pool.
	''' </summary>
	Public ReadOnly Property PaymentPool() As PaymentPool
		Get
			If _paymentPool Is Nothing Then
				_paymentPool = New PaymentPool(MyBase.mSysArgs, MyBase.mDbTransaction)
				_paymentPool.AddNew()
			End If

			With _paymentPool
				If CInt(.ID) = PaymentPoolId Then Return _paymentPool
				If PaymentPoolId = -1 Then
					.AddNew()
				Else
					' On a failed open the cache is cleared so the next read starts again; the
					' With block keeps its own reference, so .ClassNameAsWords in the message
					' still reads the object after the field is set to Nothing.
					Dim res As IMethodResult = .OpenRecord(PaymentPoolId)
					If res.Result <> IMethodResult.MethodResultStatus.OK Then
						_paymentPool = Nothing
						Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
					End If
				End If

				Return _paymentPool
			End With
		End Get
	End Property

       <System.ComponentModel.DisplayName("Brand")> _
    <RadPropertyKey("[dbo].[PaymentPoolBrand]", "BrandID")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Brand is required")> _
    <System.ComponentModel.DataAnnotations.UIHint("DDLBrands")> _
    <Torvovia.Interfaces.RadListFilterAttribute(True, 0)> _
	Public Property BrandId() As Integer
		Get
			' CInt on the row value; the column defaults to -1 in mDataTableInit, and
			' ValidateRecord rejects that value.
			Return CInt(mDataRow("BrandID"))
		End Get
		Set(value As Integer)
			mDataRow("BrandID") = value
		End Set
	End Property

	''' <summary>
	''' Cached brand object for BrandId, reused while its Model.Id still matches BrandId.
	''' </summary>
	Private _brand As DorleZa.DapperObjects.BusinessObjects.Brand
	''' <summary>
	''' Same lazy pattern as PaymentPool, but compares against .Model.Id: a matching id returns the
	''' cache, -1 gives a blank new brand, any other id is opened and a failed open clears the cache
	''' and throws ApplicationException.
	''' </summary>
	Public ReadOnly Property Brand() As DorleZa.DapperObjects.BusinessObjects.Brand
		Get

               If _brand Is Nothing Then
                   _brand = New DorleZa.DapperObjects.BusinessObjects.Brand(mSysArgs, mDbTransaction)
                   _brand.AddNew()
               End If

               With _brand
                   If CInt(.Model.Id) = Me.BrandId Then Return _brand
                   If Me.BrandId = -1 Then
                       .AddNew()
                   Else
                       Dim res As IMethodResult = .OpenRecord(Me.BrandId)
                       If res.Result <> IMethodResult.MethodResultStatus.OK Then
                           _brand = Nothing
                           Throw New ApplicationException("Unable to open " & .ClassNameToText & " record. " & res.ErrorMessage)
                       End If
                   End If
                   Return _brand
               End With

		End Get
	End Property

	<System.ComponentModel.DisplayName("Deleted Date")> _
		<RadPropertyKey("[dbo].[PaymentPoolBrand]", "DeletedDate")> _
	<System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property DeletedDate() As DateTime
		Get
			Return CDate(mDataRow("DeletedDate"))
		End Get
		Set(value As DateTime)
			' DateTime.MinValue is stored as Constants.EmptyDateValue, so callers can pass
			' MinValue to mean not deleted; any other value marks the record deleted through
			' RecordIsDeleted.
			If value = DateTime.MinValue Then
				value = Constants.EmptyDateValue
			End If
			RecordIsDeleted = (value <> Constants.EmptyDateValue)

			mDataRow("DeletedDate") = value
		End Set
	End Property

	''' <summary>
	''' Read-only here: AddNew stamps DateTime.Now on the row, but the INSERT column list does not
	''' include this column, so that local value is not what the insert writes.
	''' </summary>
	<System.ComponentModel.DisplayName("Created Date Time")> _
		<RadPropertyKey("[dbo].[PaymentPoolBrand]", "CreatedDateTime")> _
	<System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As DateTime
		Get
			' A DBNull column is reported as DateTime.MinValue rather than raising an invalid
			' cast.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return DateTime.MinValue
			Else
				Return CDate(mDataRow("CreatedDateTime"))
			End If
		End Get
	End Property

	<System.ComponentModel.DisplayName("Concur Time Stamp")> _
	<RadPropertyKey("[dbo].[PaymentPoolBrand]", "ConcurTimeStamp")> _
		<System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' DBNull is returned as Nothing; for an insert the value is filled only after
			' SaveRecord reads the ConcurTimeStamp output parameter.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then
				Return Nothing
			Else
				Return CType(mDataRow("ConcurTimeStamp"), Byte())
			End If
		End Get
		Set(value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

	''' <summary>
	''' Puts the object into new-record state: mbIsNew True and OldId 0 make the next SaveRecord
	''' build an INSERT, and the fresh row starts with the current time and an empty deleted date.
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
	''' Keeps every column value but zeroes the key and sets mbIsNew, so the next SaveRecord inserts
	''' a copy as a new row instead of updating the original.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0
		mDataRow("PaymentPoolBrandId") = 0
	End Sub

	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' A DBNull id is treated as not existing without querying; any other value is converted with
	''' CInt and looked up by PaymentPoolBrandId through a filter that also carries the default
	''' deleted-date parameter added by the FilterArguments constructor.
	''' </summary>
	Public Overrides Function RecordExists(value As Object) As Boolean
		If IsDBNull(value) Then
			Return False
		End If
		Dim fa As New PaymentPoolBrand.FilterArguments
           With fa
               .ClearFilterParameters()
               .Id("=") = CInt(value)
           End With
		Return RecordExists(fa)
	End Function


	''' <summary>
	''' Builds a blank template row from a separate new instance's mDataTable and passes it with the
	''' FieldNames column list to the base InitDataRow overload.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

		Dim dr As DataRow = New PaymentPoolBrand(MyBase.mSysArgs, MyBase.mDbTransaction).mDataTable.NewRow
		InitDataRow(dataRow, dr, PaymentPoolBrand.FieldNames.ToArray())


	End Sub

	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return PaymentPoolBrand.FieldNames.ToArray()
	End Function

	''' <summary>
	''' An id of 0 (including Nothing, which CInt turns into 0) returns NoRecord without touching
	''' the database; any other id becomes a filter on PaymentPoolBrandId.
	''' </summary>
	Public Overrides Function OpenRecord(value As Object) As IMethodResult

		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.NoRecord, "Unable to open record where Id has not been specified.")
		End If
		Dim fa As New PaymentPoolBrand.FilterArguments
		With fa
               .ClearFilterParameters()
               .Id("=") = CInt(value)
           End With

		Return OpenRecordByFilterArguments(fa)

	End Function

	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function SaveRecord() As IMethodResult
           Return MyBase.SaveRecord()
       End Function

	''' <summary>
	''' softAction is fixed from mbIsNew before any work, so the audit entry and broadcast describe
	''' an add for a new record and an update otherwise, even though mbIsNew is cleared later in
	''' this method.
	''' </summary>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

           Dim result As IMethodResult = New MethodResult
		Dim softAction As IObjectEvents.zalbeRexAction
		If mbIsNew Then
			softAction = IObjectEvents.zalbeRexAction.rAdd
           Else
               softAction = IObjectEvents.zalbeRexAction.rUpdate
           End If

           ' For the two provider client types the provider performs the whole save, any error
           ' text lands in res.ErrorMessage, and events are broadcast only when it succeeds; none
           ' of the validation or SQL below runs.
           Select Case MyBase.mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.rClientForm,
                       ISystemArguments.ClientTypeIndex.rWebService

                   Dim res As New MethodResult
                   If Not MyBase.mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
                       res.Result = IMethodResult.MethodResultStatus.ValidationFailure

                   Else
                       If broadCastEvents Then
                           Broadcast(softAction, ID)
                       End If
                       res.Result = IMethodResult.MethodResultStatus.OK
                   End If
                   Return res
           End Select

           ' Cleared first so that it is True on return only when the database write matched no
           ' row.
           ReOpenRequired = False

		' Validate data
		Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
		' The database check appends a ConcurTimeStamp error to the same list, so field errors and
		' a stale timestamp are reported together in one MethodResult.
		ValidateRecordUsingDatabase(errors)
		If errors.Count > 0 Then
			Return New MethodResult(errors)
		End If

		' With nothing changed the method returns OK without writing, auditing or broadcasting,
		' and OldId and mbIsNew are left as they were.
		If HasChanges = False Then
			Return New MethodResult(IMethodResult.MethodResultStatus.OK)
           End If

           Try
               Dim myDbCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
               ' Zero affected rows happens when the UPDATE's WHERE on id and ConcurTimeStamp
               ' matches nothing, meaning the row was changed or removed since it was read; the
               ' caller is told to reopen.
               If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                   ReOpenRequired = True
                   Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseConcurrencyError)
               End If

			If mbIsNew Then
				' The INSERT batch puts SCOPE_IDENTITY() into the ReturnId output parameter, which
				' becomes the new key here.
				mDataRow("PaymentPoolBrandId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
			End If

			If "ConcurTimeStamp".Length > 0 Then
				' The new ConcurTimeStamp comes back from the batch's trailing SELECT, so the next
				' update's WHERE compares against the value now in the database.
				mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
			End If

			SaveRecordAudit(softAction)
			' AcceptChanges runs after the audit so the audit still sees the row's pending
			' changes; afterwards HasChanges no longer reports these edits.
			mDataRow.AcceptChanges()
			If broadCastEvents Then Broadcast(softAction, ID)

               ' OldId must follow the saved ID, because CreateUpdateDbCommand uses OldId as
               ' @WhereId on the next save.
               OldId = ID
               mbIsNew = False
               result.Result = IMethodResult.MethodResultStatus.OK
               Return result

           Catch ex As Exception
               ' Any exception, including a failed command, is returned inside a MethodResult
               ' rather than thrown, and mbIsNew and OldId keep their previous values.
               result = New MethodResult("Error Saving Payment Pool Brand", ex)
           End Try

           Return result
       End Function

	''' <summary>
	''' Synchronises the set of brand links for one pool: checkedValues are brand ids that must be
	''' linked to parentId and unCheckedValues are brand ids whose link must go.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

           Select Case MyBase.mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.rClientForm, ISystemArguments.ClientTypeIndex.rWebService
                   Dim res As New MethodResult
                   If MyBase.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues _
                   , unCheckedValues, optionalArgument, res.ErrorMessage) Then
                       res.Result = IMethodResult.MethodResultStatus.OK
                   Else
                       res.Result = IMethodResult.MethodResultStatus.ValidationFailure
                   End If
                   Return res
           End Select

           ' Delete the pool brand relationships which are no longer required and 
           ' create those which have been added
           Dim poolId As Integer = CInt(parentId)
           ' One filter object is reused for every id; ClearFilterParameters at each step stops
           ' the previous id's conditions from carrying over.
           Dim fa As New PaymentPoolBrand.FilterArguments()
           With fa
               For i = 0 To checkedValues.Length - 1
                   Dim attributeId As Integer = CInt(checkedValues(i))
                   ' does this attribute exist
                   .ClearFilterParameters()
                   .PaymentPoolId("=") = poolId
                   .BrandId("=") = attributeId
                   ' Only missing pairs are inserted, so a brand id listed twice or already linked
                   ' is skipped; for example with pool 5 and checkedValues {2, 3, 3}, at most the
                   ' rows (5, 2) and (5, 3) are added.
                   If Not RecordExists(fa) Then
                       ' create new record
                       AddNew()
                       PaymentPoolId = poolId
                       BrandId = attributeId
                       Dim res As IMethodResult = SaveRecord(False)
                       If res.Result <> IMethodResult.MethodResultStatus.OK Then
                           Return res
                       End If
                   End If
               Next
               For i = 0 To unCheckedValues.Length - 1
                   Dim attributeId As Integer = CInt(unCheckedValues(i))
                   .ClearFilterParameters()
                   .PaymentPoolId("=") = poolId
                   .BrandId("=") = attributeId
                   If RecordExists(fa) Then
                       ' EnforceDelete is set on this instance and left True after the method
                       ' returns, which affects later deletes made through the same object.
                       Me.EnforceDelete = True
                       Dim res As IMethodResult = DeleteRecordsByFilterArguments(fa, False, True)
                       If res.Result <> IMethodResult.MethodResultStatus.OK Then
                           Return res
                       End If
                   End If
               Next
           End With

           Return New MethodResult(IMethodResult.MethodResultStatus.OK)

	End Function


	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property



#Region " Database Methods "

	''' <summary>
	''' The INSERT or UPDATE is chosen from mbIsNew while parameters are added from bIsInsert;
	''' SaveRecord passes mbIsNew for both, so they agree on that path.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

		Dim myDbCommand As Common.DbCommand
		If mbIsNew Then
			myDbCommand = CreateInsertDbCommand(myDb)
		Else
			myDbCommand = CreateUpdateDbCommand(myDb)
		End If
		SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

		Return myDbCommand

	End Function

	''' <summary>
	''' The statement inserts only the pool id, brand id and deleted date, then in the same batch
	''' reads back the identity and its ConcurTimeStamp into the output parameters added by
	''' SaveRecordDbCommandCreateAddParameters.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
		Dim sb As New StringBuilder()

		sb.Append("INSERT INTO [dbo].[PaymentPoolBrand](")
		sb.Append(DISPLAY_FIELDNAME)
		sb.Append(", BrandID")
		sb.Append(", DeletedDate")
		sb.Append(") VALUES(")
		sb.Append(" @PaymentPoolId")
		sb.Append(", @BrandID")
		sb.Append(", @DeletedDate")
		sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolBrand] WHERE PaymentPoolBrandId= SCOPE_IDENTITY()")


		Return myDb.GetSqlStringCommand(sb.ToString)

	End Function

	''' <summary>
	''' The WHERE requires both the id and the timestamp the object last read, so a row changed by
	''' anyone else is not updated and SaveRecord sees zero affected rows.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

		Dim sb As New StringBuilder()
		sb.Append("UPDATE [dbo].[PaymentPoolBrand] SET ")
		sb.Append(SaveRecordUpdateSQLGet())
		sb.Append(" WHERE PaymentPoolBrandId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolBrand] WHERE PaymentPoolBrandId=@WhereId")

		Dim myDbCommand As Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)

		' @WhereId is OldId rather than ID, so the update targets the row as it was loaded even if
		' the ID property has since been changed.
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, MyBase.OldId)

		Return myDbCommand

	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PaymentPoolId)

		myDb.AddInParameter(myDbCommand, "BrandID", DbType.Int32, BrandId)


		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)


		' The timestamp parameter is added directly on the SqlClient parameter collection, so the
		' command must be a SqlCommand or CType throws InvalidCastException.
		Dim sqlParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			' This parameter to receive ConcurTimeStamp for a newly inserted record
			sqlParam.Direction = ParameterDirection.Output
		Else
			' For an update the current timestamp goes in for the WHERE comparison and the new one
			' comes back through the same parameter.
			sqlParam.Direction = ParameterDirection.InputOutput
			sqlParam.Value = ConcurTimeStamp
		End If

		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

#End Region

#Region " Validate "

	''' <summary>
	''' Both ids must be positive; the -1 column defaults from mDataTableInit therefore fail here
	''' until real ids are set, giving one error per missing field.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)

		If PaymentPoolId <= 0 Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Payment Pool must be specified."))
		End If

		If BrandId <= 0 Then
			errors.Add(New ValidateRecordResult("BrandID", "Brand must be specified."))
		End If



		Return errors
	End Function

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	''' <summary>
	''' Overridable so a subclass can add other database checks to the error list before the save
	''' goes ahead.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		If Not Me.IsTimeStampCurrent Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' Looks up a row with the id in OldId and the object's current ConcurTimeStamp, and lets the
	''' base IsTimeStampCurrent decide from that filter whether the stored timestamp still matches.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		If "ConcurTimeStamp".Length = 0 Then
			Return True
		End If
		Dim fa As New PaymentPoolBrand.FilterArguments
		With fa
			.ClearFilterParameters()
			.Id("=") = CInt(OldId)
			.ConcurTimeStamp("=") = ConcurTimeStamp
		End With
		Return IsTimeStampCurrent(fa)
	End Function

#End Region

#Region "Delete"


	''' <summary>
	''' Deletes one record by id: an Integer 0 is rejected at once; Equals compares against a boxed
	''' Integer, so a zero of another numeric type is not caught by this test.
	''' </summary>
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.NoRecord, "Unable to delete " & ClassNameAsWords & " & record where PaymentPoolBrandId has not been specified.")
		End If

           Dim res As IMethodResult

           Select Case MyBase.mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.rClientForm,
                 ISystemArguments.ClientTypeIndex.rWebService

                   res = New MethodResult
                   If Not MyBase.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, res.ErrorMessage) Then
                       res.Result = IMethodResult.MethodResultStatus.ValidationFailure
                   Else
                       If broadCastEvents Then
                           Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)
                       End If
                       res.Result = IMethodResult.MethodResultStatus.OK
                   End If

                   Return res

           End Select

           Try
               res = OpenRecord(value)

               ' See if this record is already flagged for deletion
               If res.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                   Return New MethodResult(IMethodResult.MethodResultStatus.OK)
               End If

               If res.Result <> IMethodResult.MethodResultStatus.OK Then
                   Return res
               End If

               ' Order matters: the delete check, then children, then the row itself, so a refusal
               ' or a child failure returns before the row is removed.
               res = DeleteRecordOK(value, True)
               If res.Result <> IMethodResult.MethodResultStatus.OK Then
                   Return res
               End If

               res = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
               If res.Result <> IMethodResult.MethodResultStatus.OK Then
                   Return res
               End If

               Dim fa As New PaymentPoolBrand.FilterArguments
               With fa
                   .ClearFilterParameters()
                   .Id("=") = CInt(value)
               End With
               ' CreateDeleteDbCommand comes from the base class and gets a filter on this id,
               ' including the default deleted-date parameter added by the FilterArguments
               ' constructor.
               Using myDbCommand As Common.DbCommand = Me.CreateDeleteDbCommand(fa)
                   Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
               End Using

               RecordIsDeleted = True
               DeleteRecordAudit()

               If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rDelete, value)

			Return New MethodResult(IMethodResult.MethodResultStatus.OK)

           Catch ex As Exception

               ' SQL Server error 547 is a constraint conflict, such as a foreign key still
               ' pointing at this row; it gets the shared constraint message instead of the
               ' generic one.
               If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                   Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
               End If

               Return New MethodResult("Error Deleting '" & Me.ClassNameToText & "' Record: " & ex.Message, ex)

           End Try
	End Function

	''' <summary>
	''' Asks whether a delete may go ahead; the provider path fills the error and warning text,
	''' while the local path returns the error result, an OK when warnings are ignored, the warning
	''' result, or OK.
	''' </summary>
	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult


           ' Starts as NoRecord so that a returned error or warning result keeps a non-OK status.
           Dim result As New MethodResult(IMethodResult.MethodResultStatus.NoRecord)


           Select Case MyBase.mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.rClientForm,
               ISystemArguments.ClientTypeIndex.rWebService

                   If MyBase.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                       result.Result = IMethodResult.MethodResultStatus.OK
                   Else
                       result.Result = IMethodResult.MethodResultStatus.NoRecord
                   End If


                   Return result

           End Select

           ' Neither message is written by this method on the local path, so the checks below see
           ' whatever the MethodResult constructor left in them.
           Dim sClassNameAsWords As String = ClassNameAsWords

           If Len(result.ErrorMessage) > 0 Then
			Return result
           End If
           If ignoreWarnings Then
               Return New MethodResult(IMethodResult.MethodResultStatus.OK)
           End If

           ' Warnings
           If Len(result.WarningMessage) > 0 Then
               Return result
           End If

           result.Result = IMethodResult.MethodResultStatus.OK

           Return result



       End Function

#Region " Delete By Filter Arguments "

	''' <summary>
	''' Hands the ids to the base overload with a new PaymentPoolBrand built from mSysArgs only,
	''' without this object's transaction.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New PaymentPoolBrand(MyBase.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' The filter carries only the default deleted-date parameter from its constructor, so which
	''' rows count as all records follows that default.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim fa As New PaymentPoolBrand.FilterArguments
		
		Return DeleteRecordsByFilterArguments(fa, False, False)
	End Function


       ''' <summary>
       ''' No child tables hang off this record, so the method reports OK and does nothing;
       ''' DeleteRecord still calls it before removing the row.
       ''' </summary>
       Protected Overloads Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

           Try

               Return New MethodResult(IMethodResult.MethodResultStatus.OK)

           Catch ex As Exception
               Return New MethodResult("Error deleting child records for Payment Pool Brand", ex)
           End Try

       End Function

	''' <summary>
	''' When EnforceDelete is set, the fresh filter's parameters are cleared before the caller adds
	''' its field condition, so the deleted-date parameter from the constructor is not applied.
	''' </summary>
	Private Function GetDeleteFilterArguments() As PaymentPoolBrand.FilterArguments
		Dim fa As New PaymentPoolBrand.FilterArguments
		If Me.EnforceDelete Then
			fa.ClearFilterParameters()
		End If

		Return fa
	End Function

	''' <summary>
	''' Removes every link for one pool in one filtered delete, going through the base
	''' DeleteRecordsByFilterArguments.
	''' </summary>
	Public Function DeleteRecordsByPaymentPoolId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim fa As PaymentPoolBrand.FilterArguments = GetDeleteFilterArguments()
           fa.PaymentPoolId("=") = value

		Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)

	End Function

	''' <summary>
	''' Removes every link for one brand, with the same EnforceDelete handling as the pool variant.
	''' </summary>
	Public Function DeleteRecordsByBrandId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

		Dim fa As PaymentPoolBrand.FilterArguments = GetDeleteFilterArguments()
           fa.BrandId("=") = value

		Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)

	End Function
#End Region

	''' <summary>
	''' Opens a separate instance on the id, clears its deleted date and saves it, so this object's
	''' own row and state stay unchanged.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object)
		If "DeletedDate".Length = 0 Then
			Return
		End If

		Dim po As New PaymentPoolBrand(mSysArgs, mDbTransaction)
		Dim res As IMethodResult = po.OpenRecord(value)
		If res.Result <> IMethodResult.MethodResultStatus.OK Then
			Throw New ApplicationException(res.ErrorMessage)
		End If


		' Captured before the deleted date is cleared: a record deleted at 10:30 passes 10:29 to
		' ReActivateChildRecords, one minute before the delete time.
		Dim dt As Date = po.DeletedDate.AddMinutes(-1)

		po.DeletedDate = Constants.EmptyDateValue
		res = po.SaveRecord()
		' A failed open or save is raised as ApplicationException carrying the result's message,
		' not returned as a result.
		If res.Result <> IMethodResult.MethodResultStatus.OK Then
			Throw New ApplicationException(res.ErrorMessage)
		End If

		ReActivateChildRecords(value, dt)

	End Sub

	''' <summary>
	''' No child records, so reactivation has nothing further to restore.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

	End Sub

#End Region

#Region " Fetch Methods "

#Region " Record Status Filtered "

       Public Function PaymentPoolBrands() As IQueryable(Of PaymentPoolBrand)
		Return PaymentPoolBrands(New FilterArguments)
	End Function

	''' <summary>
	''' Runs the select with the caller's filter and opens one new PaymentPoolBrand per returned
	''' row, each sharing mSysArgs and the current transaction; the list is returned as an in-memory
	''' IQueryable.
	''' </summary>
	Private Function PaymentPoolBrands(filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolBrand)

		Dim ls As New List(Of PaymentPoolBrand)

		Dim sSql As String = "SELECT  PaymentPoolBrandId, PaymentPoolId, BrandID, DeletedDate, CreatedDateTime, ConcurTimeStamp" _
			& " FROM [dbo].[PaymentPoolBrand]"

		Dim sOrderBy As String = String.Empty

           Dim dt As DataTable

           Using myDbCommand As Common.DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSql, sOrderBy)
               dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
           End Using

		For Each dr As DataRow In dt.Rows
			Dim obj As New PaymentPoolBrand(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(dr)
			ls.Add(obj)
		Next
		Return ls.ToArray.AsQueryable
       End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	''' <summary>
	''' Provider client types get the list from the provider; locally only an empty
	''' OptionalStringArgument is accepted and anything else throws SystemException.
	''' </summary>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

           Select Case MyBase.mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.rClientForm,
                       ISystemArguments.ClientTypeIndex.rWebService
                   Return MyBase.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
           End Select

           Dim sSql As String
           Dim sOrderBy As String
           Dim sOptionalArgument As String
           Select Case filterArgs.OptionalStringArgument
               Case ""
                   sSql = LIST_SQL
                   sOrderBy = LIST_SQL_ORDER_BY
                   sOptionalArgument = ""

               Case Else
                   Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

           End Select

           Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
           Dim dt As DataTable

           Using myDbCommand As Common.DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSql, sWhere, sOrderBy, sOptionalArgument)
               dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
           End Using

           Return dt

       End Function
       ''' <summary>
       ''' The list shows only the key and the pool id under the column heading [Payment Pool],
       ''' ordered by pool id.
       ''' </summary>
       Private Const LIST_SQL As String = "SELECT PaymentPoolBrandId, PaymentPoolId" _
       & " As [Payment Pool]" _
       & " FROM [dbo].[PaymentPoolBrand]"
       Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"

       Public Overrides Function FetchListForComboControl() As DataTable
           Return FetchListForComboControl(New FilterArguments)
       End Function

       ''' <summary>
       ''' The LEFT OUTER JOIN keeps links whose pool row is missing, with a null description, and
       ''' rows are ordered by pool description.
       ''' </summary>
       Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
           Dim sSql, sOrderBy, sOptionalArgument As String
           Select Case filterArgs.OptionalStringArgument
               Case ""
                   sOptionalArgument = ""
                   sOrderBy = ""
                   sSql = "SELECT  [dbo].[PaymentPoolBrand].PaymentPoolBrandId As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] FROM [dbo].[PaymentPoolBrand]  LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolBrand].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
                   sOrderBy = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"

               Case Else
                   Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select

           Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
           Return FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBy, sOptionalArgument)
       End Function

       ''' <summary>
       ''' The unique-field array starts empty and is mapped through GetMappedFieldNames before
       ''' Data.IsRecordUniqueInDataTable compares the row against the table on those fields.
       ''' </summary>
       Public Overridable Overloads Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean


           Dim uniqueFieldNames() As String = New String() {}
           uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)

           Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)

       End Function

       Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
           Dim sOrderBy As String = String.Empty
           Return FetchList(filterArgs, sOrderBy)

       End Function

       ''' <summary>
       ''' A Nothing filter is replaced by a new one, which carries the default deleted-date
       ''' parameter; the INNER JOINs drop any link whose pool or brand row is missing, and the
       ''' order comes from orderBySql.
       ''' </summary>
       Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
           If filterArgs Is Nothing Then filterArgs = New PaymentPoolBrand.FilterArguments

           Dim sSql, sOptionalArgument As String
           Select Case filterArgs.OptionalStringArgument
               Case ""
                   sSql = "SELECT [dbo].[PaymentPoolBrand].PaymentPoolBrandId AS [ID], [dbo].[PaymentPool].PaymentPoolId, [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool], [dbo].[Brand].BrandID, [dbo].[Brand].BrandDescription AS [Brand], [dbo].[PaymentPoolBrand].DeletedDate AS [Deleted Date], [dbo].[PaymentPoolBrand].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PaymentPoolBrand]  INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolBrand].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId] INNER JOIN dbo.[Brand] ON [dbo].[PaymentPoolBrand].[BrandID] = dbo.[Brand].[BrandID]"
                   sOptionalArgument = ""
               Case Else
                   Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select

           Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
           Return FetchList(filterArgs, sSql, sWhere, orderBySql, sOptionalArgument)
       End Function

	''' <summary>
	''' Named data sets are supported only through the provider; locally every fetchName throws
	''' SystemException.
	''' </summary>
	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet


           Select Case MyBase.mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.rClientForm,
               ISystemArguments.ClientTypeIndex.rWebService
                   Return MyBase.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
           End Select

           Select Case fetchName
               Case Else
                   Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
           End Select
       End Function

	''' <summary>
	''' Locally no method name is supported: errmsg is set and False is returned instead of
	''' throwing.
	''' </summary>
	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean


           Select Case MyBase.mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.rClientForm,
          ISystemArguments.ClientTypeIndex.rWebService
                   Return MyBase.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
           End Select

           Select Case methodName

               Case Else
                   errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name

                   Return False
           End Select
       End Function

	''' <summary>
	''' Same as the string overload but for a DataSet payload; locally every name fails with errmsg
	''' set.
	''' </summary>
	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean


           Select Case MyBase.mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.rClientForm,
               ISystemArguments.ClientTypeIndex.rWebService
                   Return MyBase.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
           End Select

           Select Case fetchName
               Case Else
                   errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name

                   Return False
           End Select
       End Function

#Region " List As Business Objects "
	Public Function ListAsPaymentPoolBrands() As List(Of PaymentPoolBrand)
		Return ListAsPaymentPoolBrands(Nothing)
	End Function

	''' <summary>
	''' Same loading as PaymentPoolBrands but returned as a List; the public overload passes Nothing
	''' as the filter.
	''' </summary>
	Private Function ListAsPaymentPoolBrands(filterArgs As IFilterArguments) As List(Of PaymentPoolBrand)

		Dim ls As New List(Of PaymentPoolBrand)

		Dim sSql As String = "SELECT  PaymentPoolBrandId, PaymentPoolId, BrandID, DeletedDate, CreatedDateTime, ConcurTimeStamp" _
			& " FROM [dbo].[PaymentPoolBrand]"

		Dim sOrderBy As String = String.Empty

           Dim dt As DataTable

           Using myDbCommand As Common.DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSql, sOrderBy)
               dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
           End Using

		For Each dr As DataRow In dt.Rows
			Dim obj As New PaymentPoolBrand(mSysArgs, mDbTransaction)
			obj.OpenRecordByDataRow(dr)
			ls.Add(obj)
		Next
		Return ls
	End Function

#End Region

#End Region

#Region " PaymentPoolId "
	''' <summary>
	''' Combines a pool id match with DeletedDate at or after the given date, so the date argument
	''' decides how far back deleted links are included.
	''' </summary>
	Public Function PaymentPoolBrandsByPaymentPoolId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentPoolBrand)
		Dim fa As New PaymentPoolBrand.FilterArguments
           With fa
               .DeletedDate(">=") = deletedDate
               .PaymentPoolId("=") = value
           End With
		Return PaymentPoolBrands(fa)
	End Function
	Public Function ListAsDataTableByPaymentPoolId(value As Integer, deletedDate As Date) As DataTable
		Dim fa As New PaymentPoolBrand.FilterArguments
           With fa
               .DeletedDate(">=") = deletedDate
               .PaymentPoolId("=") = value
           End With
		Return ListAsDataTable(fa)
	End Function
	Public Function ListAsPaymentPoolBrandsByPaymentPoolId(value As Integer, deletedDate As Date) As List(Of PaymentPoolBrand)
		Dim fa As New PaymentPoolBrand.FilterArguments
           With fa
               .DeletedDate(">=") = deletedDate
               .PaymentPoolId("=") = value
           End With
		Return ListAsPaymentPoolBrands(fa)
	End Function
	Public Function FetchListForComboControlByPaymentPoolId(value As Integer, deletedDate As Date) As DataTable
		Dim fa As New PaymentPoolBrand.FilterArguments
           With fa
               .DeletedDate(">=") = deletedDate
               .PaymentPoolId("=") = value
           End With
		Return FetchListForComboControl(fa)
	End Function
#End Region

#Region " BrandId "
	Public Function PaymentPoolBrandsByBrandId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentPoolBrand)
		Dim fa As New PaymentPoolBrand.FilterArguments
           With fa
               .DeletedDate(">=") = deletedDate
               .BrandId("=") = value
           End With
		Return PaymentPoolBrands(fa)
	End Function
	Public Function ListAsDataTableByBrandId(value As Integer, deletedDate As Date) As DataTable
		Dim fa As New PaymentPoolBrand.FilterArguments
           With fa
               .DeletedDate(">=") = deletedDate
               .BrandId("=") = value
           End With
		Return ListAsDataTable(fa)
	End Function
	Public Function ListAsPaymentPoolBrandsByBrandId(value As Integer, deletedDate As Date) As List(Of PaymentPoolBrand)
		Dim fa As New PaymentPoolBrand.FilterArguments
           With fa
               .DeletedDate(">=") = deletedDate
               .BrandId("=") = value
           End With
		Return ListAsPaymentPoolBrands(fa)
	End Function
	Public Function FetchListForComboControlByBrandId(value As Integer, deletedDate As Date) As DataTable
		Dim fa As New PaymentPoolBrand.FilterArguments
           With fa
               .DeletedDate(">=") = deletedDate
               .BrandId("=") = value
           End With
		Return FetchListForComboControl(fa)
	End Function
#End Region

#Region " DeletedDate "
	Public Function PaymentPoolBrandsByDeletedDate(ByVal value As Date) As IQueryable(Of PaymentPoolBrand)
		Dim fa As New FilterArguments
		fa.DeletedDate(">=") = value
		Return PaymentPoolBrands(fa)
	End Function
	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
		Dim fa As New FilterArguments
		fa.DeletedDate(">=") = value
		Return ListAsDataTable(fa)
	End Function
	Public Function ListAsPaymentPoolBrandsByDeletedDate(ByVal value As Date) As List(Of PaymentPoolBrand)
		Dim fa As New FilterArguments
		fa.DeletedDate(">=") = value
		Return ListAsPaymentPoolBrands(fa)
	End Function
	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
		Dim fa As New FilterArguments
		fa.DeletedDate(">=") = value
		Return FetchListForComboControl(fa)
	End Function
#End Region

#Region "Count"


	''' <summary>
	''' Counts rows for one pool with the same DeletedDate &gt;= condition the list helpers use,
	''' through the base RecordCount.
	''' </summary>
	Public Function RecordCountByPaymentPoolId(value As Integer, deletedDate As Date) As Integer
		Dim fa As New PaymentPoolBrand.FilterArguments
           With fa
               .DeletedDate(">=") = deletedDate
               .PaymentPoolId("=") = value
           End With
		Return RecordCount(fa)
	End Function

	Public Function RecordCountByBrandId(value As Integer, deletedDate As Date) As Integer
		Dim fa As New PaymentPoolBrand.FilterArguments
           With fa
               .DeletedDate(">=") = deletedDate
               .BrandId("=") = value
           End With
		Return RecordCount(fa)
	End Function

	''' <summary>
	''' Counts only by DeletedDate &gt;= value, plus whatever the FilterArguments constructor adds.
	''' </summary>
	Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
		Dim fa As New FilterArguments
		fa.DeletedDate(">=") = value
		Return RecordCount(fa)
	End Function
#End Region


#End Region

	Sub New()
		MyBase.New()
	End Sub

	Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Sub New(transaction As Common.DbTransaction)
		MyBase.New(transaction)
	End Sub

	Sub New(ByVal sysArgs As ISystemArguments, transaction As Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

#End Region

#Region " Properties "

	''' <summary>
	''' Runs the base set-up first and then sets the display name and UsesDeletedDate, so this class
	''' uses soft deletes through the DeletedDate column.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As Common.DbTransaction)

		MyBase.NewCommon(sysArgs, transaction)

		ClassNameAsWords = PaymentPoolBrand.ClassNameToText
		Me.UsesDeletedDate = True

	End Sub

	''' <summary>
	''' The column list is the same as FieldNames.OpenRecordSelect and FieldNames.ToArray and
	''' matches the column order in mDataTableInit.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String

		' Dev Note:
		'   Keep the field order the same as the datarow fields are created
		'   without the need for individual naming and is therefore crucial 
		'   to the process.
		Return "SELECT  PaymentPoolBrandId, PaymentPoolId, BrandID, DeletedDate, CreatedDateTime, ConcurTimeStamp" _
			& " FROM [dbo].[PaymentPoolBrand]"

	End Function

	''' <summary>
	''' Gets the row as a dictionary through Data.DataRowToRecordData; the setter copies a
	''' dictionary into the row and then rebuilds the object state from it.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)

		End Get
		Set(value As Dictionary(Of Object, Object))
			' A row is created first when none exists, so the dictionary always has a row to be
			' copied into.
			If mDataRow Is Nothing Then
				NewData()
			End If
			Data.RecordDataToDataRow(value, mDataRow)
			' Deriving state from the loaded key: id 12 gives OldId 12 and mbIsNew False, so the
			' next save is an UPDATE of row 12, while id 0 makes it an INSERT.
			Me.OldId = Me.ID
			mbIsNew = (CInt(mDataRow("PaymentPoolBrandId")) = 0)
			RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

		End Set
	End Property

	''' <summary>
	''' Column order matches the SELECT used to open records; the defaults give a new row id 0
	''' (treated as new), ids -1 (failing validation, and read as blank by PaymentPool and Brand)
	''' and an empty deleted date.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable
			.Columns.Add(New DataColumn("PaymentPoolBrandId", GetType(Integer)) With {.DefaultValue = 0})
			.Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(Integer)) With {.DefaultValue = -1})
			.Columns.Add(New DataColumn("BrandID", GetType(Integer)) With {.DefaultValue = -1})
			.Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})
			.Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
               .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})

		End With
	End Sub


	''' <summary>
	''' A DBNull key reads as 0, the same value that marks a new record; the setter stores Nothing
	''' or DBNull as DBNull.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			If IsDBNull(mDataRow("PaymentPoolBrandId")) Then
				Return 0
			End If
			Return mDataRow("PaymentPoolBrandId")
		End Get
		Set(value As Object)
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("PaymentPoolBrandId") = DBNull.Value
			Else
				mDataRow("PaymentPoolBrandId") = value
			End If
		End Set
	End Property

	Public Property PaymentPoolId() As Integer
		Get
			Return CInt(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(value As Integer)
			mDataRow(DISPLAY_FIELDNAME) = value
		End Set
	End Property

#End Region

	''' <summary>
	''' Tells IPaymentPoolAttribute callers which column holds the attribute id; for this link type
	''' the attribute is the brand.
	''' </summary>
	Public ReadOnly Property AttributeIdFieldName As String Implements IPaymentPoolAttribute.AttributeIdFieldName
		Get
               Return "BrandID"

		End Get
	End Property


#Region "One to many Parent/Child"

       ''' <summary>
       ''' Reuses this instance: AddNew clears its current row, then the pair is set and saved
       ''' through the base SaveRecord, whose result is returned.
       ''' </summary>
       Public Function CreateNew(poolId As Integer, poolAttributeId As Integer) As IMethodResult Implements IPaymentPoolAttribute.CreateNew
           AddNew()
           PaymentPoolId = poolId
           Me.BrandId = poolAttributeId

		Return SaveRecord()
	End Function

	''' <summary>
	''' EnforceDelete must be set before DeleteRecordsByPaymentPoolId builds its filter, because
	''' GetDeleteFilterArguments reads it to decide whether to clear the default parameters; it
	''' stays set afterwards.
	''' </summary>
	Public Function EnforceDeleteRecordsByPaymentPoolId(poolId As Integer) As IMethodResult Implements IPaymentPoolAttribute.EnforceDeleteRecordsByPaymentPoolId
		EnforceDelete = True
		Return DeleteRecordsByPaymentPoolId(poolId, False, False)
	End Function

       ''' <summary>
       ''' Loads the links for the pool with DeletedDate at or after the current time and returns
       ''' their brand ids as objects.
       ''' </summary>
       Public Function GetAttributeIds(poolId As Integer) As List(Of Object) Implements IPaymentPoolAttribute.GetAttributeIds
           Return Me.ListAsPaymentPoolBrandsByPaymentPoolId(poolId, Now).Select(Function(x) CObj(x.BrandId)).ToList
	End Function

       ''' <summary>
       ''' Each code comes from the Brand property, so every link opens its brand record, one
       ''' database read per link, and a brand that fails to open throws ApplicationException.
       ''' </summary>
       Public Function GetAttributeCodes(poolId As Integer) As List(Of String) Implements IPaymentPoolAttribute.GetAttributeCodes
           Return Me.ListAsPaymentPoolBrandsByPaymentPoolId(poolId, Now).Select(Function(x) x.Brand.Model.BrandCode).ToList
       End Function

#End Region

#Region " Filter Arguments "

	''' <summary>
	''' Builds typed filter conditions on [dbo].[PaymentPoolBrand]; each property setter adds a
	''' condition on its column with the given operator and the getter reads it back with a fallback
	''' value when none is set.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' The indexer argument is the comparison operator, so Id("=") = 12 filters
		''' PaymentPoolBrandId = 12 and Id("&gt;") = 12 filters greater than 12.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(PaymentPoolBrand.TABLE_NAME, "PaymentPoolBrandId", 0)
			End Get
			Set(value As Int32)
				MyBase.SetFilter(PaymentPoolBrand.TABLE_NAME, "PaymentPoolBrandId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(PaymentPoolBrand.TABLE_NAME, DISPLAY_FIELDNAME, 0)
			End Get
			Set(value As Int32)
				MyBase.SetFilter(PaymentPoolBrand.TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property BrandId(Optional ByVal arithOperator As String = "=") As Int32
			Get
				Return Me.GetFilterValue(PaymentPoolBrand.TABLE_NAME, "BrandID", 0)
			End Get
			Set(value As Int32)
				MyBase.SetFilter(PaymentPoolBrand.TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(PaymentPoolBrand.TABLE_NAME, "DeletedDate", Date.MinValue)
			End Get
			Set(value As DateTime)
				MyBase.SetFilter(PaymentPoolBrand.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Sets a from/to range on DeletedDate through the base SetDateRange instead of two
		''' separate operator conditions.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(PaymentPoolBrand.TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(PaymentPoolBrand.TABLE_NAME, "CreatedDateTime", Date.MinValue)
			End Get
			Set(value As DateTime)
				MyBase.SetFilter(PaymentPoolBrand.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(PaymentPoolBrand.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return Me.GetFilterValue(PaymentPoolBrand.TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
			End Get
               Set(value As Byte())
                   MyBase.SetFilter(PaymentPoolBrand.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
               End Set
		End Property


		''' <summary>
		''' Every new filter starts with the default deleted-date parameter, so all lookups in this
		''' class include it unless ClearFilterParameters is called first, as
		''' GetDeleteFilterArguments does under EnforceDelete.
		''' </summary>
		Public Sub New()
			Me.AddDefaultDeletedDateParameter(PaymentPoolBrand.TABLE_NAME, "DeletedDate")
		End Sub
	End Class
#End Region

	''' <summary>
	''' Column names for this table; Id and PaymentPoolBrandId both name the key column.
	''' </summary>
	Public Class FieldNames

		Public Const Id As String = "PaymentPoolBrandId"

		Public Const PaymentPoolBrandId As String = "PaymentPoolBrandId"
		Public Const PaymentPoolId As String = "PaymentPoolId"
		Public Const BrandId As String = "BrandID"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		Public Const OpenRecordSelect As String = "SELECT  PaymentPoolBrandId, PaymentPoolId, BrandID, DeletedDate, CreatedDateTime, ConcurTimeStamp" _
			& " FROM [dbo].[PaymentPoolBrand]"

           ''' <summary>
           ''' Returns the six columns in the same order as the SELECT and mDataTableInit, which
           ''' InitDataRow and GetFieldNames rely on.
           ''' </summary>
           Public Shared Function ToArray() As String()
               Return New String() {"PaymentPoolBrandId", "PaymentPoolId", BrandId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
           End Function

       End Class

End Class
