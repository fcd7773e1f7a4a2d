Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Text
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap
Imports System.Text.RegularExpressions
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data

<DataContract>
Public Class FixedLabelTemplate
	Inherits BaseBusinessClass

	''' <summary>
	''' This constant is the column name, the property name and a GetPropertysFieldName case at
	''' once; renaming one side alone breaks the mapping.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "FixedLabelTemplateDescription"
       Public Const ClassNameToText As String = "Fixed Label Template"
       Public Const TABLE_NAME As String = "[dbo].[FixedLabelTemplate]"

	' Flag to control the enforcement of uniqueness
	' This is used when creating a new database when we don't want to check for unique values.
	Public SkipDbUniquesness As Boolean

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
	''' <summary>
	''' The description is aliased with spaces to give a readable grid header; code reading this
	''' table must use the alias.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT FixedLabelTemplateId, FixedLabelTemplateDescription As [Fixed Label Template Description] FROM [dbo].[FixedLabelTemplate]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FixedLabelTemplateDescription"

	'** override after code gen 
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

    ''' <summary>
    ''' Maps property names used in filter expressions to column names. Any property not listed
    ''' throws NotSupportedException, so new properties must be added here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case DISPLAY_FIELDNAME
                Return FieldNames.FixedLabelTemplateDescription
            Case "EvdaniaLabelId"
                Return FieldNames.EvdaniaLabelId
            Case "TemplateLayout"
                Return FieldNames.TemplateLayout
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "PrintFromByte"
                Return FieldNames.PrintFromByte
            Case "TemplateFilePath"
                Return FieldNames.TemplateFilePath
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function 'GetPropertysFieldName

#Region " Constructors "

	Public Sub New()
	End Sub

	Public Sub New(sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

#End Region

#Region " Property Overrides "

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
               Return False
           End Get
	End Property

	''' <summary>
	''' Default ToString override - ensure this is overriden in child classes or bad things may happen with 
	''' combo boxes etc which will default to the ToString result for Display Member if not set.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function ToString() As String
		' Combo boxes fall back to ToString when no display member is set, so this must return
		' the description.
		Return UniqueDescription
	End Function

	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Dim sb As New StringBuilder
			If sb.Length > 0 Then sb.Append(", ")
			sb.Append(FixedLabelTemplateDescription)
               Return sb.ToString
           End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			' Return the member that has a key on it first.  Fallback to the DISPLAY_FIELDNAME.
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return FieldNames.Id
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return FieldNames.Id
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	Public Overrides Property ID() As Object
		Get
               ' A DBNull id reads as 0, the same value a new, unsaved record carries.
               If IsDBNull(mDataRow(FieldNames.Id)) Then
                   Return 0
               Else
                   Return mDataRow(FieldNames.Id)
               End If

           End Get
		Set(ByVal Value As Object)
               If Value Is Nothing OrElse IsDBNull(Value) Then
                   mDataRow(FieldNames.Id) = DBNull.Value
               Else
                   mDataRow(FieldNames.Id) = Value
               End If

		End Set
	End Property


	''' <summary>
	''' 
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	<DisplayName("Description"),
	RadPropertyKey(TABLE_NAME, FieldNames.FixedLabelTemplateDescription),
	StringLength(100),
	Required(ErrorMessage:="Description is required")>
	Public Property FixedLabelTemplateDescription() As String
	    Get
               Return mDataRow(DISPLAY_FIELDNAME)
		End Get
	    Set(value As String)
	        ' VB Trim returns "" for Nothing, so clearing the field stores an empty string,
	        ' which the required check then rejects. Values are trimmed before storage, so the
	        ' uniqueness check compares trimmed text.
	        mDataRow(DISPLAY_FIELDNAME) = Trim(value)
	    End Set
	End Property

       ''' <summary>
       ''' 
       ''' </summary>
       ''' <value></value>
       ''' <returns></returns>
       ''' <remarks></remarks>
       <DisplayName("Evdania Label"),
	RadPropertyKey(TABLE_NAME, FieldNames.EvdaniaLabelId),
	StringLength(5),
	Required(ErrorMessage:="Evdania Label is required")>
       Public Property EvdaniaLabelId() As String
           Get
               Return mDataRow(FieldNames.EvdaniaLabelId)
           End Get
		Set(ByVal Value As String)
			' Trimmed like the description, so a code padded with spaces is stored and matched
			' without them. The attribute limits it to 5 characters.
			mDataRow(FieldNames.EvdaniaLabelId) = Trim(Value)
		End Set
	End Property


	''' <summary>
	''' 
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	<DisplayName("Template Layout"),
	RadPropertyKey(TABLE_NAME, FieldNames.TemplateLayout),
	DataType(DataType.MultilineText)>
	Public Property TemplateLayout() As String
		Get
			Return mDataRow(FieldNames.TemplateLayout)
		End Get
		Set(ByVal Value As String)
			mDataRow(FieldNames.TemplateLayout) = Trim(Value)
		End Set
	End Property


	''' <summary>
	''' Indicates the record was deleted at some point, if blank record is considered live.
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	<DisplayName("Deleted Date"),
	RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate),
	DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate() As Date
		Get
			Return mDataRow(FieldNames.DeletedDate)
		End Get
		Set(ByVal value As Date)
			' Date.MinValue is below the smallest SQL Server datetime (1753), which the
			' DbType.DateTime parameter would reject, so it is stored as the empty-date marker
			' instead. RecordIsDeleted is derived from the same value so the flag and the
			' column never disagree.
			If value = Date.MinValue Then
				value = Constants.EmptyDateValue
			End If
			RecordIsDeleted = (value <> Constants.EmptyDateValue)
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property


	''' <summary>
	''' When the record was created
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	<DisplayName("Created Date Time"),
	RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime),
	DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' CreatedDateTime is the only column with no default in mDataTableInit, so rows
			' not built through AddNew can hold DBNull, which reads as Date.MinValue.
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Date.MinValue
			Return mDataRow(FieldNames.CreatedDateTime)
		End Get
	End Property


	''' <summary>
	''' 
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	<DisplayName("Concur Time Stamp"),
	RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp),
	UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			' Nothing means no stamp has been read yet, as for a new row before its first
			' save.
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                   Return Nothing
               Else
                   Return mDataRow(FieldNames.ConcurTimeStamp)
               End If

           End Get
		Set(ByVal value As Byte())
			mDataRow(FieldNames.ConcurTimeStamp) = value
		End Set
	End Property

	<DisplayName("Print From Byte"),
	RadPropertyKey(TABLE_NAME, FieldNames.PrintFromByte),
	UIHint("CheckBox")>
	Public Property PrintFromByte() As Boolean
		Get
			Return mDataRow(FieldNames.PrintFromByte)
		End Get
		Set(ByVal value As Boolean)
			mDataRow(FieldNames.PrintFromByte) = value
		End Set
	End Property

	<DisplayName("Template File Path"),
	RadPropertyKey(TABLE_NAME, FieldNames.TemplateFilePath),
	DataType(DataType.MultilineText)>
	Public Property TemplateFilePath() As String
		Get
			Return mDataRow(FieldNames.TemplateFilePath)
		End Get
		Set(ByVal Value As String)
			mDataRow(FieldNames.TemplateFilePath) = Trim(Value)
		End Set
	End Property

#End Region

#Region " Public Methods "

	''' <summary>
	''' Set object up to accept a new record - set default values etc.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub AddNew()

		mbIsNew = True
		OldId = 0 ' Default to blank / new record
		RecordIsDeleted = False ' Assume a new record is active.

		' Return a real DataRow.
		mDataRow = CreateDataRow()

		' Instead of using the DataTable default, we will prepopulate
		'  the most common defaults here
		mDataRow(FieldNames.CreatedDateTime) = Date.Now
		' New rows start with the empty-date marker, so they count as live. The INSERT does
		' not send CreatedDateTime, so this local time exists only in memory; the stored value
		' is whatever the database assigns.
		mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

	End Sub

	''' <summary>
	''' Clones the current object as a new object with the current selected object copied by value into the clone
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub Clone()
		' All field values, including the stamp, stay as copied. Resetting the id and mbIsNew
		' makes the next save an INSERT, where the stamp parameter is output only, so the
		' copied stamp is never sent. With an unchanged description the clone fails the
		' duplicate-description check, because its id is now 0.
		mbIsNew = True
		OldId = 0 ' Default to blank / new record
		' Update our primary key so save record treats as an insert.
		mDataRow(FieldNames.Id) = 0 ' Mark it as an insert record

	End Sub

	''' <summary>
	''' Check if the specificed record exists in the database
	''' </summary>
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)

	End Function

	''' <summary>
	''' Check if the record with the specified primary key exists in the database
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull returns False without a query. Nothing is not DBNull and reaches the Integer
		' filter, where it becomes 0.
		If IsDBNull(value) Then
			RecordExists = False
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.Id("=") = value
			End With
			Return RecordExists(filterArgs)
		End If
	End Function

	''' <summary>
	'''    Runs on server and clears field values in supplied
	'''    DataRow to default values
	''' </summary>
	''' <param name="dataRow">Datarow, with data matching the table structure</param>
	''' <remarks>See overriden function [AddNew] in BaseClass for extended description</remarks>
	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

           ' A fresh instance's table supplies the column defaults set in mDataTableInit, which
           ' are then copied for every field in FieldNames.
           Dim srcDataRow As DataRow = New FixedLabelTemplate(mSysArgs, mDbTransaction).mDataTable.NewRow()
           InitDataRow(dataRow, srcDataRow, FieldNames.ToArray)

	End Sub

       ''' <summary>
	''' Finds a record given a code and returns the ID.
	''' Returns zero (0) if not present.
	''' </summary>
	''' <param name="value">Find the ID given a code value.</param>
	''' <returns>Returns ID value or zero(0) if not found.</returns>
	''' <remarks></remarks>
	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function


	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function

	''' <summary>
	''' Open's a record in the table given a unique identifier or primary key
	''' </summary>
	''' <returns>A MethodResult object indicating the status</returns>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		' CInt turns Nothing into 0, so a missing id is rejected here too. A value that cannot
		' convert to Integer throws InvalidCastException instead of returning a failed result.
		If CInt(value) = 0 Then
			Return New MethodResult(MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
		End If

		' Open a specific record into the current schema
		Dim args As New FilterArguments
		With args
			.ClearFilterParameters()
			.Id("=") = value
		End With
		Return OpenRecordByFilterArguments(args)

	End Function

	''' <summary>
	''' Open record by passed in filter arguments
	''' </summary>
	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)

	End Function

	''' <summary>
	''' Open a record using the given description.
	''' </summary>
	Public Function OpenRecordByFixedLabelTemplateDescription(ByVal fixedLabelTemplateDescription As String) As IMethodResult
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.FixedLabelTemplateDescription("=") = fixedLabelTemplateDescription
		End With
		Return OpenRecordByFilterArguments(filterArgs)

	End Function

	''' <summary>
	''' Return True or False if the record with the given input values exists.
	''' </summary>
	Public Function RecordExistsForFixedLabelTemplateDescription(ByVal fixedLabelTemplateDescription As String) As Boolean
		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.FixedLabelTemplateDescription("=") = fixedLabelTemplateDescription
		End With
		Return RecordExists(filterArgs)

	End Function

	''' <summary>
	''' Attempts to save the record, this will either be an insert or update
	'''  depending on mbIsNew (set in AddNew and OpenRecord)
	''' </summary>
	''' <returns>
	''' A MethodResult object with an indicateion of the Status
	''' </returns>
	''' <remarks></remarks>
	Public Overloads Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Attempts to save the record, this will either be an insert or update
	'''  depending on mbIsNew (set in AddNew and OpenRecord)
	''' Internal use in cloning activity to save a record without broadcasting events.
	''' </summary>
	''' <returns>
	''' A MethodResult object with an indicateion of the Status
	''' </returns>
	''' <Remarks>        
	''' </Remarks>
	Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

		Dim oResult As IMethodResult = New MethodResult
		Dim eAction As IObjectEvents.zalbeRexAction

		' Determine the Event Action to be triggered after save is complete
		If mbIsNew Then
			eAction = IObjectEvents.zalbeRexAction.rNewData
		Else
			eAction = IObjectEvents.zalbeRexAction.rEditData
		End If

		' Handle data storage differently for each client type
		Select Case mSysArgs.ClientType

			' Desktop and device clients hand the whole save to the data provider.
			' ValidateRecord and the database checks below run only on the server path.
			Case ISystemArguments.ClientTypeIndex.WindowsForms, ISystemArguments.ClientTypeIndex.SmartDeviceClient
				Dim oResMethod As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), oResMethod.ErrorMessage) = True Then
					If broadCastEvents Then
						Broadcast(eAction, Me.ID)
					End If
					oResMethod.Result = MethodResultStatus.Successful
				Else
					oResMethod.Result = MethodResultStatus.Error
				End If
				Return oResMethod

			Case Else

				Dim alErrors As List(Of IValidateRecordResult)

				' Reopen record will trigger a messagebox in BaseForm which will reopen the current record being saved.
				ReOpenRequired = False

				' Create a list of errors encountered.
				alErrors = ValidateRecord()

				' Add Db based validation checksn
				ValidateRecordUsingDatabase(alErrors)

				' Send back error messages.
				If alErrors.Count > 0 Then
					Return New MethodResult(alErrors)
				End If

				' Don't save anything, if we don't have anything to save.
				If HasChanges = False Then
					Return New MethodResult(MethodResultStatus.Successful)
				End If

				Try

					' Setup a database command.
					Dim sqlCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

					' Zero rows affected means the WHERE on id plus ConcurTimeStamp matched
					' nothing, because the row was changed or removed after it was opened.
					' ReOpenRequired is raised so the caller can reload before trying again.
					If ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCmd) = 0 Then
						' Record has been updated by another user since last open.
						ReOpenRequired = True
						Return New MethodResult(MethodResultStatus.ConcurrancyError)
					Else

						If mbIsNew Then
							' Only inserts read ReturnId back; until this point a new row
							' still holds id 0 from AddNew or Clone.
							mDataRow(FieldNames.Id) = CType(mDb.GetParameterValue(sqlCmd, "ReturnId"), Integer)
						End If

						If FieldNames.ConcurTimeStamp.Length > 0 Then
							' The stamp returned by the batch replaces the one held in memory,
							' so the next update's WHERE compares against the current database
							' value. The constant is non-empty, so this always runs.
							mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(sqlCmd, "ConcurTimeStamp")
						End If

						' Let dervied class objects do any required auditing.
						SaveRecordAudit(eAction)

						' We are committing our record.
						mDataRow.AcceptChanges()

						If broadCastEvents Then
							' Make sure we broadcast the updated ID value so that all events are correct.
							Broadcast(eAction, Me.ID)
						End If

						' OldId must follow every successful save. CreateUpdateDbCommand and
						' IsTimeStampCurrent both filter on it, and without this step a second
						' save of a new object would target id 0.
						OldId = Me.ID

						' Update the internal mbIsNew status (we have now saved the record so we are now not a new record)
						mbIsNew = False

						oResult.Result = MethodResultStatus.Successful
					End If

				Catch ex As Exception
					' Failures become a result rather than an exception. mbIsNew and OldId
					' keep their earlier values, so a retry repeats the same insert or update.
					oResult = New MethodResult("Error Saving Fixed Label Template", ex)
				End Try

				Return oResult

		End Select ' Determine client type and action


	End Function

	''' <summary>
	''' Extended version of SaveCheckedListData where we save data from a Checked List box in the calling user application.
	'''  This default implementation is for many to many relationships.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, ByVal parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.WindowsForms, ISystemArguments.ClientTypeIndex.SmartDeviceClient
                   Dim oResMethod As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oResMethod.ErrorMessage) Then
					oResMethod.Result = MethodResultStatus.Successful
				Else
					oResMethod.Result = MethodResultStatus.Error
				End If
				Return oResMethod
               Case Else
                   Dim parentIdAsInt As Integer = CInt(parentId)
		        Dim filterArgs As New FilterArguments

				With filterArgs
					' For each row checked, add it to the DB if it does not already exist					
					For cnt = 0 To checkedValues.Length - 1
						Dim value As Integer = CInt(checkedValues(cnt))
						.ClearFilterParameters()
						If RecordExists(filterArgs) = True Then 
                           Else
                               Me.AddNew()
                               Dim iResult As IMethodResult = SaveRecord(False)
                               If iResult.Result <> MethodResultStatus.Successful Then
                                   Return iResult
                               End If

						End If
					Next

					' For each row not checked, remove it from the DB  				
					For cnt = 0 To unCheckedValues.Length - 1
						Dim value As Integer = CInt(unCheckedValues(cnt))
						.ClearFilterParameters()
						.Id("=") = value
						If RecordExists(filterArgs) Then
							Dim iResult As IMethodResult
							EnforceDelete = True
							iResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
							If iResult.Result <> MethodResultStatus.Successful Then
								Return iResult
							End If
						End If
					Next

                   End With

                   Return New MethodResult(MethodResultStatus.Successful)
           End Select

	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges()
		End Get
	End Property

	''' <summary>
	''' SaveRecordDbCommandCreate method builds DB Command for use in save process.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

		Dim db As DbCommand

		' The command is chosen by mbIsNew, but the stamp direction is chosen by bIsInsert.
		' SaveRecord passes mbIsNew for both, and any other caller must keep the two equal, or
		' an insert gets an input stamp or an update gets none.
		If mbIsNew Then
			' Do an insert
			db = CreateInsertDbCommand(myDb)
		Else
			' Do an update
			db = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, db, bIsInsert)

		Return db

	End Function

       ''' <summary>
       ''' PRIVATE: Sub used by SaveRecordDBCommandCreate to generate SQL insert command for this table
       ''' </summary>
       Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

           Dim sTempSQL As New StringBuilder

           sTempSQL.Append("INSERT INTO [dbo].[FixedLabelTemplate](")
		sTempSQL.Append(FieldNames.FixedLabelTemplateDescription)
           sTempSQL.Append(", EvdaniaLabelId")
           sTempSQL.Append(", TemplateLayout")
           sTempSQL.Append(", DeletedDate")
           sTempSQL.Append(", PrintFromByte")
           sTempSQL.Append(", TemplateFilePath")
           sTempSQL.Append(") VALUES(")

		sTempSQL.Append(" @FixedLabelTemplateDescription")
           sTempSQL.Append(", @EvdaniaLabelId")
           sTempSQL.Append(", @TemplateLayout")
           sTempSQL.Append(", @DeletedDate")
           sTempSQL.Append(", @PrintFromByte")
           sTempSQL.Append(", @TemplateFilePath")
           ' Get the inserted identity value
           sTempSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp" &
			" FROM [dbo].[FixedLabelTemplate] WHERE FixedLabelTemplateId= SCOPE_IDENTITY()")

           Return myDb.GetSqlStringCommand(sTempSQL.ToString)

	End Function

	''' <summary>
	''' PRIVATE: Sub used by SaveRecordDBCommandCreate to generate SQL update Command for this table
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

		Dim tempSql As New StringBuilder

		tempSql.Append("UPDATE [dbo].[FixedLabelTemplate] SET ")
		tempSql.Append(SaveRecordUpdateSQLGet())
		' The first statement only hits the row if its stamp still equals the one sent in. The
		' second statement reads back the stamp the database generated, and sets ReturnId so
		' that output parameter is filled for updates as well as inserts.
		tempSql.Append(" WHERE FixedLabelTemplateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		tempSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp" &
			" FROM [dbo].[FixedLabelTemplate] WHERE FixedLabelTemplateId=@WhereId")

		Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(tempSql.ToString)
		' OldId is used rather than ID because ID can be changed through its setter, and Clone
		' sets it to 0. OldId still names the row that was loaded.
		myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

		Return dbCommand

	End Function



	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

		' Parameter names come from FieldNames and must match the @ names in the INSERT text
		' and the SET list built by the base class.
		myDb.AddInParameter(myDbCommand, FieldNames.FixedLabelTemplateDescription, DbType.String, FixedLabelTemplateDescription)
           myDb.AddInParameter(myDbCommand, FieldNames.EvdaniaLabelId, DbType.String, EvdaniaLabelId)
           myDb.AddInParameter(myDbCommand, FieldNames.TemplateLayout, DbType.String, TemplateLayout)
		myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
           myDb.AddInParameter(myDbCommand, FieldNames.PrintFromByte, DbType.Boolean, PrintFromByte)
           myDb.AddInParameter(myDbCommand, FieldNames.TemplateFilePath, DbType.String, TemplateFilePath)
		' The stamp parameter is added by hand as a 14-byte SqlParameter, so the command must
		' be a SqlCommand and the cast throws InvalidCastException for any other provider. On
		' insert it is output only and the trailing SELECT fills it. On update it also carries
		' the stamp read at open, which the UPDATE's WHERE must match.
		Dim myParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
		If bIsInsert Then
			myParameter.Direction = ParameterDirection.Output
		Else
			myParameter.Direction = ParameterDirection.InputOutput
			myParameter.Value = ConcurTimeStamp
		End If
		' Both the INSERT and the UPDATE text assign @ReturnId, so the output parameter is
		' declared for either path.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

#End Region

#Region " Record Validation "

	''' <summary>
	''' Validate record before saving.
	''' </summary>
	''' <returns>List of IValidateRecordResult objects that contains basic error info - ie: Field Name, Message</returns>
	''' <remarks></remarks>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

		Dim errors As New List(Of IValidateRecordResult)

		'Id is optional and created by the db

		If String.IsNullOrEmpty(FixedLabelTemplateDescription) Then
			errors.Add(New ValidateRecordResult(FieldNames.FixedLabelTemplateDescription, "Description must be specified."))
		End If

		If String.IsNullOrEmpty(EvdaniaLabelId) Then
			errors.Add(New ValidateRecordResult(FieldNames.EvdaniaLabelId, "Evdania Label must be specified."))
		End If

		'Created Date Time is optional and created by the db

		Return errors
	End Function

	''' <summary>
	''' Peform checks of record using the database.
	''' </summary>
	''' <param name="errors">List of current errors for this record.</param>
	''' <remarks></remarks>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

		Dim filterArgs As New FilterArguments
		With filterArgs

			' Ensure a record with the same description does not exist.
			.ClearFilterParameters() ' Ensure the filter args is empty (maybe used previously).
			.FixedLabelTemplateDescription("=") = Me.FixedLabelTemplateDescription
			' The record's own row is excluded by id. A new record has id 0 and so is compared
			' against every row the filter's default deleted-date condition lets through.
			.Id("<>") = Me.ID
               If RecordCount(filterArgs) > 0 Then
                   errors.Add(New ValidateRecordResult(FieldNames.FixedLabelTemplateDescription, "A record with this Description already exists.  " &
														"Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
               End If

               ' Check concurrency
               If IsTimeStampCurrent() = False Then
                   errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
               End If

           End With

	End Sub

	''' <summary>
	''' Compare the TimeStamp for the current object with the version in the database.
	''' This method should be called prior to deleting or updating a database record.
	''' </summary>
	''' <returns></returns>
	Public Overrides Function IsTimeStampCurrent() As Boolean

		' If concurrency is not enabled for this table, the field 
		'  FieldNames.ConcurTimeStamp will be string.empty.
		If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters() ' Ensure the filter args is empty (maybe used previously).
			' The stamp is compared against the row as loaded, found through OldId, not the
			' current ID.
			.Id("=") = OldId
               .ConcurTimeStamp("=") = ConcurTimeStamp
           End With

           Return IsTimeStampCurrent(filterArgs)

       End Function

#End Region ' " Record Validation "

#Region " Record Delete " 

	''' <summary>
	''' Flag record as deleted.
	''' </summary>
	''' <param name="value">Id of object to be removed.</param>
	''' <param name="broadCastEvents"></param>
	''' <returns>MethodResult object indicating success or failure with error message if failure.</returns>
	''' <remarks></remarks>
	Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		If value.Equals(0) Then
			Return New MethodResult(MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where FixedLabelTemplateId has not been specified.")
		End If

		Dim oResult As IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsForms, ISystemArguments.ClientTypeIndex.SmartDeviceClient
				Dim oResMethod As New MethodResult                                
                   If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oResMethod.ErrorMessage) = True Then
					If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.rDeleteData, value)
					End If
					oResMethod.Result = MethodResultStatus.Successful
				Else
					oResMethod.Result = MethodResultStatus.Error
				End If
				Return oResMethod

			Case Else
				Try
					' Store our deleteOK details - we might want to display this to the user later.
                       Dim deleteOKMesg = OpenRecord(value)
                       ' A record that already carries a deleted date earlier than the server
                       ' date is reported as successfully deleted without touching it. Setting
                       ' EnforceDelete forces the full path below.
                       If deleteOKMesg.Result = MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                           Return New MethodResult(MethodResultStatus.Successful) ' Record subtree has already been removed so no need to remove it again, just inform the user
                       End If

                       If deleteOKMesg.Result <> MethodResultStatus.Successful Then Return deleteOKMesg
					' ignoreWarnings is passed as True here, so only an error from
					' DeleteRecordOK can stop the delete at this step.
					deleteOKMesg = DeleteRecordOK(value, True)
					If deleteOKMesg.Result <> MethodResultStatus.Successful Then Return deleteOKMesg

					' Delete children if they haven't already been deleted
					deleteOKMesg = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
					If deleteOKMesg.Result <> MethodResultStatus.Successful Then Return deleteOKMesg

					Dim filter As New FilterArguments
					With filter
						.ClearFilterParameters()
						.Id("=") = CInt(value)
					End With

					Using cmd As DbCommand = CreateDeleteDbCommand(filter)
						ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
					End Using

					RecordIsDeleted = True

					' Let derived classes audit deleted records etc.
					DeleteRecordAudit()

					If broadCastEvents Then
						' Let the system know of our deletion.
						Broadcast(IObjectEvents.zalbeRexAction.rDeleteData, value)
					End If

					Return New MethodResult(MethodResultStatus.Successful)

				Catch ex As Exception
                       If (TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547) Then
                           oResult = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                           Return oResult
                       End If
                       oResult = New MethodResult("Error Deleting 'Fixed Label Template' Record: " & ex.Message, ex)
				End Try

		End Select ' Determine client type and action

		Return oResult

	End Function

       ''' <summary>
       ''' Perform checks to see if the record can be deleted.
       ''' For example: Is this record in use??
       ''' </summary>
       ''' <param name="value">Primary key of the record to be tested to see if deletion is possible.</param>
       ''' <returns>
       ''' <list>
       '''     <ul>NothingOK</ul>
       '''     <ul>WarningText set to warning message or beginning of message stating reference to the current value exists on the specified table(s).</ul>
       '''     <ul>ErrorText set to mesage</ul>
       ''' </list>
       ''' </returns>
       ''' <remarks></remarks>
       Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
           Dim oResultLoc As New MethodResult(MethodResultStatus.Failed)
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.WindowsForms, ISystemArguments.ClientTypeIndex.SmartDeviceClient
                   If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oResultLoc.ErrorMessage, oResultLoc.WarningMessage, ignoreWarnings) Then
                       oResultLoc.Result = MethodResultStatus.Successful
                   Else
                       oResultLoc.Result = MethodResultStatus.Failed
                   End If
                   Return oResultLoc

               Case Else
                   Dim sReferenceText As String = ClassNameAsWords
                   ' On the server path no reference lookup runs here. The outcome depends only
                   ' on ignoreWarnings and the messages already present on oResultLoc.
                   If Len(oResultLoc.ErrorMessage) > 0 Then
                       ' Cannot attempt to delete this record, show the error message
                       Return oResultLoc
                   ElseIf ignoreWarnings Then
                       Return New MethodResult(MethodResultStatus.Successful)
                   Else
                       If Len(oResultLoc.WarningMessage) > 0 Then
                           Return oResultLoc
                       Else
                           ' OK to delete the record, let them chose
                           oResultLoc.Result = MethodResultStatus.Successful
                           Return oResultLoc
                       End If
                   End If

           End Select

       End Function

       ''' <summary>
       ''' Delete multiple records - enter primary key values in SQL 'IN' style - ie:  1,5,6,10
       ''' </summary>
       Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

           Return DeleteRecordsByIds(New FixedLabelTemplate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

       End Function

       ''' <summary>
	''' Delete all records.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
		' An empty FilterArguments still carries its default deleted-date condition. Events
		' are not broadcast and warnings are not ignored.
		Dim args As New FilterArguments
		' Don't delete - set deleted date to current date
		Return DeleteRecordsByFilterArguments(args, False, False)

	End Function

	''' <summary>
	''' Removes children records associated with the table.
	''' </summary>
	''' <param name="value">The ID value of the child table that is attached to this TableName table.</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

		Try
			Return New MethodResult(MethodResultStatus.Successful)
		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Fixed Label Template", ex)
		End Try

	End Function

	''' <summary>
	''' Return a set of FilterArguments to use when deleting a record.
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function GetDeleteFilterArguments() As FilterArguments
		Dim filterArgs As New FilterArguments
		If EnforceDelete Then
			filterArgs.ClearFilterParameters()
		End If

		Return filterArgs

	End Function

	''' <summary>
	''' Reactivate a previously deleted (flagged as deleted) record by setting the deleted date as null
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)

		' The constant is non-empty, so this guard never exits for this class.
		If FieldNames.DeletedDate.Length = 0 Then
			' Record Does not support the concept of a deleted date - it cannot be deleted / undeleted
			Exit Sub
		End If

		' A separate instance does the open and save, so this object's row, OldId and
		' new-record state are left untouched.
		Dim obj As New FixedLabelTemplate(mSysArgs, mDbTransaction) ' Dont use the Record Data Store
           Dim oResult As IMethodResult = obj.OpenRecord(value)
		If oResult.Result <> MethodResultStatus.Successful Then
			Throw New ApplicationException(oResult.ErrorMessage)
		End If

		' Store date for use with child records
		Dim originalDate As Date = obj.DeletedDate.AddMinutes(-1)

		' Remove value from DeletedDate
		obj.DeletedDate = Constants.EmptyDateValue

		' Save this object
		oResult = obj.SaveRecord()
		' Both failures surface as ApplicationException rather than a result, so callers must
		' catch them. Child reactivation only runs after the parent save has succeeded.
		If oResult.Result <> MethodResultStatus.Successful Then
			Throw New ApplicationException(oResult.ErrorMessage)
		End If

		' Recover any child records
		ReActivateChildRecords(value, originalDate)

	End Sub

	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

	End Sub

#End Region


#Region " Collections "

	''' <summary>
	''' Returns a collection of FixedLabelTemplate objects
	''' </summary>
	''' <returns>List of objects defined by the filter. None returns whole list</returns>
	Public Function FixedLabelTemplates() As IQueryable(Of FixedLabelTemplate)

		Return FixedLabelTemplates(New FilterArguments)

	End Function

	''' <summary>
	''' Returns a collection of FixedLabelTemplate objects
	''' </summary>
	''' <param name="filterArgs">The criteria for the Getting the records - if nothing passed returns all.</param>
	''' <returns>List of objects defined by the filter. None returns whole list</returns>
	Private Function FixedLabelTemplates(ByVal filterArgs As IFilterArguments) As IQueryable(Of FixedLabelTemplate)

		Dim alNewList As New List(Of FixedLabelTemplate)

		Dim datTable As DataTable
		Dim lItem As FixedLabelTemplate

		' We do a full list here - useful for a table lookup - generic
		Dim selectSql As String = "SELECT " &
			" FixedLabelTemplateId," & _
               " FixedLabelTemplateDescription," &
               " EvdaniaLabelId," &
               " TemplateLayout," &
               " DeletedDate," &
			" CreatedDateTime," & _
               " ConcurTimeStamp," &
               " PrintFromByte," &
               " TemplateFilePath" &
			" FROM [dbo].[FixedLabelTemplate]"

		Dim orderBySql As String = String.Empty

		' An empty ORDER BY leaves rows in whatever order the server returns them.
		Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
			datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

		For Each datRow As DataRow In datTable.Rows
			lItem = New FixedLabelTemplate(mSysArgs, mDbTransaction)
			lItem.OpenRecordByDataRow(datRow)
			alNewList.Add(lItem)
		Next

		' The result is an in-memory queryable, so LINQ applied to it runs over the loaded
		' objects, not in SQL.
		Return alNewList.ToArray.AsQueryable

	End Function

	''' <summary>
	''' Returns a collection of FixedLabelTemplate objects defined by the filter criteria.  No parameters returns all
	''' records as a datatable suitable for binding to a combobox.
	''' </summary>
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)

	End Function

	''' <summary>
	''' Returns a collection of FixedLabelTemplate objects defined by the filter criteria.  No parameters returns all
	''' records as a datatable suitable for binding to a combobox.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		Dim datResults As DataTable

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.WindowsForms, ISystemArguments.ClientTypeIndex.SmartDeviceClient
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

			Case Else
				' Server side code

				Dim selectSql As String
				Dim orderBySql As String
				Dim groupBySql As String
				Dim whereSql As String

				' An unset argument is Nothing, and VB string comparison treats
				' Nothing as equal to "", so an unset argument takes the default query. Any
				' other value throws.
				Select Case filterArgs.OptionalStringArgument
					Case ""
						selectSql = LIST_SQL
						orderBySql = LIST_SQL_ORDER_BY
						groupBySql = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select

				' This defines the where clause
				whereSql = CreateWhereFromArrayList(filterArgs)

				Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction,
															 filterArgs, selectSql, whereSql,
															 orderBySql, groupBySql)
					datResults = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
				End Using

		End Select ' End of client type specifics.

		Return datResults

	End Function

	''' <summary>
	''' Fetch Combolist Data with no constraints - restrict by MaxRows or limit through SQL SELECT 'TOP' if required
	''' </summary>
	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function

	''' <summary>
	'''	Primary Method for returning FixedLabelTemplate data used in combobox controls and other lists.
	''' </summary>
	''' <returns>DataTable containing result set from Query. This has two fields. ID and Description.</returns>
	Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
		Dim selectSql As String
		Dim fromWhereSql As String
		Dim orderBySql As String
		Dim groupBySql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				' Default FetchList - ID and Description
				groupBySql = ""
				orderBySql = ""
				' The default combo list has only two columns, aliased ID and Description,
				' which match ValueMember and DisplayMember for binding.
				selectSql = _
					"SELECT " & _
					" [dbo].[FixedLabelTemplate].FixedLabelTemplateId As [ID]," & _
					" [dbo].[FixedLabelTemplate].FixedLabelTemplateDescription AS [Description]" & _
					" FROM [dbo].[FixedLabelTemplate]"
				orderBySql = " ORDER BY [dbo].[FixedLabelTemplate].FixedLabelTemplateDescription ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' Deteremine fromWhere Query
		fromWhereSql = CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, selectSql, fromWhereSql, orderBySql, groupBySql)

	End Function

	''' <summary>
	''' Tests if the datarow is unique in the datatable
	''' </summary>
	''' <param name="datTable">Table containing result set of records for the current list (not necessarilly all the records as filter args could
	''' restrict the number of records based on filtering criteria - eg: control type)/</param>
	''' <param name="row">Current data row that we want to test for uniqueness before adding it to the datatable:</param>
	''' <returns></returns>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

		' Uniqueness in the list is decided by description alone, after mapping to the list's
		' column names.
		Dim asColumns(0) As String
		asColumns(0) = FieldNames.FixedLabelTemplateDescription
		asColumns = GetMappedFieldNames(asColumns)

		Return IsRecordUniqueInDataTable(datTable, row, asColumns)

	End Function

	''' <summary>
	''' Return Fetch List
	''' </summary>
	''' <returns>DataTable containing result set from Query</returns>
	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim orderBySql As String = String.Empty
		Return FetchList(filterArgs, orderBySql)
	End Function

	''' <summary>
	''' Return Fetch List with a custom order by command
	''' </summary>
	''' <returns>DataTable containing result set from Query</returns>
	Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

		' A missing filter is replaced by a new one, which carries the default deleted-date
		' condition from the FilterArguments constructor.
		If filterArgs Is Nothing Then
			filterArgs = New FilterArguments
		End If

		Dim selectSql As String
		Dim fromWhereSql As String
		Dim groupBySql As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				' Default FetchList - ID and Description
				selectSql = "SELECT" &
							" [dbo].[FixedLabelTemplate].FixedLabelTemplateId AS [ID]," &
							" [dbo].[FixedLabelTemplate].FixedLabelTemplateDescription AS [Description]," &
							" [dbo].[FixedLabelTemplate].EvdaniaLabelId AS [Evdania Label]," &
							" [dbo].[FixedLabelTemplate].TemplateLayout AS [Template Layout]," &
							" [dbo].[FixedLabelTemplate].DeletedDate AS [Deleted Date]," &
							" [dbo].[FixedLabelTemplate].ConcurTimeStamp AS [Concur Time Stamp]," &
							" [dbo].[FixedLabelTemplate].PrintFromByte AS [Print From Byte]," &
							" [dbo].[FixedLabelTemplate].TemplateFilePath AS [Template File Path]" &
							" FROM [dbo].[FixedLabelTemplate] "
				groupBySql = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select


		fromWhereSql = CreateWhereFromArrayList(filterArgs)
		Return FetchList(filterArgs, selectSql, fromWhereSql, orderBySql, groupBySql)


	End Function

       Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.WindowsForms, ISystemArguments.ClientTypeIndex.SmartDeviceClient
                   Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

               Case Else

                   ' No named fetches exist on the server side; every fetchName throws there.
                   Select Case fetchName
                       Case Else
                           Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                   End Select
           End Select

       End Function

	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errMsg As String) As Boolean
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.WindowsForms, ISystemArguments.ClientTypeIndex.SmartDeviceClient
                   Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errMsg)

               Case Else
                   ' The server side supports no generic operations; every name returns False
                   ' with a message in errMsg.
                   Select Case methodName
                       Case Else
                           errMsg = ("MethodName = " & methodName & " is not supported for " & Me.GetType.Name)
                           Return False
                   End Select
           End Select

       End Function

	Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.WindowsForms, ISystemArguments.ClientTypeIndex.SmartDeviceClient
                   Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

               Case Else
                   Select Case fetchName
                       Case Else
                           errMsg = ("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                           Return False
                   End Select
           End Select

       End Function

#End Region

	''' <summary>
	''' Returns a collection of FixedLabelTemplate objects
	''' </summary>
	''' <returns>List of objects defined by the filter. None returns whole list</returns>
	Public Function ListAsFixedLabelTemplates() As List(Of FixedLabelTemplate)

		' Passes Nothing rather than a new FilterArguments, so the constructor's default
		' deleted-date condition is not part of this call, unlike FixedLabelTemplates().
		Return ListAsFixedLabelTemplates(Nothing) ' Returns all records

	End Function

	''' <summary>
	''' Returns a collection of FixedLabelTemplate objects defined by the filter criteria.  No parameters returns all
	''' records as a list - handmade objects each derived from baseclass.
	''' </summary>
	Private Function ListAsFixedLabelTemplates(ByVal filterArgs As IFilterArguments) As List(Of FixedLabelTemplate)

		' filterArgs can be passed in to restrict the returned
		'  list of objects, otherwise, all records are returned.

		' This function returns a list of objects that represent
		'  some or all of the records in the underlying table.

		Dim alNewList As New List(Of FixedLabelTemplate)

           Dim datTable As DataTable
           Dim lItem As FixedLabelTemplate


           ' We do a full list here - useful for a table lookup - generic
           Dim selectSql As String = "SELECT " & _
			" FixedLabelTemplateId," & _
               " FixedLabelTemplateDescription," &
               " EvdaniaLabelId," &
               " TemplateLayout," &
               " DeletedDate," & _
			" CreatedDateTime," & _
               " ConcurTimeStamp," &
               " PrintFromByte," &
               " TemplateFilePath" &
               " FROM [dbo].[FixedLabelTemplate]"

           Dim orderBySql As String = String.Empty

           Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
               datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
           End Using

           For Each datRow As DataRow In datTable.Rows
               lItem = New FixedLabelTemplate(mSysArgs, mDbTransaction)
               lItem.OpenRecordByDataRow(datRow)
               alNewList.Add(lItem)
           Next

           Return alNewList

       End Function

	''' <summary>
	''' DeletedDate Column
	''' </summary>
	''' <param name="value">DeletedDate value to use in the Filter Expression</param>
	''' <returns>IQueryable of derived Table items filtered by the DeletedDate Value</returns>
	Public Function FixedLabelTemplatesByDeletedDate(value As Date) As IQueryable(Of FixedLabelTemplate)
		Dim filterArgs As New FilterArguments
		With filterArgs
			' ">=" returns records whose deleted date is on or after the given value, not only
			' those equal to it.
			.DeletedDate(">=") = value
			Return FixedLabelTemplates(filterArgs)
		End With
	End Function


	''' <summary>
	''' DeletedDate Column
	''' </summary>
	''' <param name="value">DeletedDate to use in the Filter Expression</param>
	''' <returns>DataTable of Derived Table items filtered by the DeletedDate Value</returns>
	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return ListAsDataTable(filterArgs)
		End With
	End Function

	''' <summary>
	''' DeletedDate Column
	''' </summary>
	''' <param name="value">DeletedDate to use in the Filter Expression</param>
	''' <returns>List of Derived Table items filtered by the DeletedDate Value</returns>
	Public Function ListAsFixedLabelTemplatesByDeletedDate(value As Date) As List(Of FixedLabelTemplate)
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return ListAsFixedLabelTemplates(filterArgs)
		End With
	End Function

	''' <summary>
	''' DeletedDate Column
	''' </summary>
	''' <param name="value">DeletedDate for use in the Filter Expression</param>
	''' <returns>DataTable containing result set of the Derived table items filtered by the DeletedDate Value</returns>
	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function

	''' <summary>
	''' DeletedDate Column
	''' </summary>
	''' <param name="value">DeletedDate for use in the Filter Expression</param>
	''' <returns>Count of Derived Table items filtered by the DeletedDate Value</returns>
	Public Function RecordCountByDeletedDate(value As Date) As Integer
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return RecordCount(filterArgs)
		End With
	End Function


#Region " Filter Arguments Override "

	''' <summary>
	''' Custom overrides for FilterArguments specify the primary key and the deleted date
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

		''' <summary>
		''' The filter value is an Integer, so an Object id assigned here is converted, and a
		''' non-numeric value throws.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return MyBase.GetFilterValue(FixedLabelTemplate.TABLE_NAME, FieldNames.Id, 0)
			End Get
			Set(ByVal Value As Integer)
				MyBase.SetFilter(FixedLabelTemplate.TABLE_NAME, FieldNames.Id, DbType.Int32, Value, arithOperator)
			End Set
		End Property

		Public Property FixedLabelTemplateDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(TABLE_NAME, FieldNames.FixedLabelTemplateDescription, "")
			End Get
			Set(Value As String)
				Me.SetFilter(TABLE_NAME, FieldNames.FixedLabelTemplateDescription, DbType.String, Value, arithOperator)
			End Set
		End Property


		Public Property EvdaniaLabelId(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(FixedLabelTemplate.TABLE_NAME, FieldNames.EvdaniaLabelId, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(FixedLabelTemplate.TABLE_NAME, FieldNames.EvdaniaLabelId, DbType.String, Value, arithOperator)
			End Set
		End Property

		Public Property TemplateLayout(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(FixedLabelTemplate.TABLE_NAME, FieldNames.TemplateLayout, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(FixedLabelTemplate.TABLE_NAME, FieldNames.TemplateLayout, DbType.String, Value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(FixedLabelTemplate.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
			End Get
			Set(ByVal Value As Date)
				MyBase.SetFilter(FixedLabelTemplate.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
			End Set
		End Property

		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(FixedLabelTemplate.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return MyBase.GetFilterValue(FixedLabelTemplate.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
			End Get
			Set(ByVal Value As Date)
				MyBase.SetFilter(FixedLabelTemplate.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			MyBase.SetDateRange(FixedLabelTemplate.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
		End Sub

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return MyBase.GetFilterValue(FixedLabelTemplate.TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
			End Get
			Set(ByVal Value As Byte())
				MyBase.SetFilter(FixedLabelTemplate.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
			End Set
		End Property

		Public Property PrintFromByte(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return MyBase.GetFilterValue(FixedLabelTemplate.TABLE_NAME, FieldNames.PrintFromByte, False)
			End Get
			Set(ByVal Value As Boolean)
				MyBase.SetFilter(FixedLabelTemplate.TABLE_NAME, FieldNames.PrintFromByte, DbType.Boolean, Value, arithOperator)
			End Set
		End Property

		Public Property TemplateFilePath(Optional ByVal arithOperator As String = "=") As String
			Get
				Return MyBase.GetFilterValue(FixedLabelTemplate.TABLE_NAME, FieldNames.TemplateFilePath, "")
			End Get
			Set(ByVal Value As String)
				MyBase.SetFilter(FixedLabelTemplate.TABLE_NAME, FieldNames.TemplateFilePath, DbType.String, Value, arithOperator)
			End Set
		End Property

		Public Sub New()
			' Runs for every instance, so even an otherwise empty filter, as in
			' DeleteAllRecords or the parameterless list methods, carries the base class's
			' default deleted-date condition.
			MyBase.AddDefaultDeletedDateParameter(FixedLabelTemplate.TABLE_NAME, FieldNames.DeletedDate)
		End Sub

	End Class

#End Region

	''' <summary>
	''' Contains constants for use by LINQ queries.
	''' </summary>
	Public Class FieldNames

		Public Const Id = "FixedLabelTemplateId"
		Public Const FixedLabelTemplateId = "FixedLabelTemplateId"
		Public Const FixedLabelTemplateDescription = "FixedLabelTemplateDescription"
           Public Const EvdaniaLabelId = "EvdaniaLabelId"
           Public Const TemplateLayout = "TemplateLayout"
		Public Const DeletedDate = "DeletedDate"
		Public Const CreatedDateTime = "CreatedDateTime"
		Public Const ConcurTimeStamp = "ConcurTimeStamp"
		Public Const PrintFromByte = "PrintFromByte"
		Public Const TemplateFilePath = "TemplateFilePath"


		' SELECT statement used to open a record from this table
		Public Const OpenRecordSelect = "SELECT " &
			" FixedLabelTemplateId," & _
               " FixedLabelTemplateDescription," &
               " EvdaniaLabelId," &
               " TemplateLayout," &
               " DeletedDate," & _
			" CreatedDateTime," & _
               " ConcurTimeStamp," &
               " PrintFromByte," &
               " TemplateFilePath" &
               " FROM [dbo].[FixedLabelTemplate]"


		''' <summary>
		''' Returns all field names of the table.
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Shared Shadows Function ToArray() As String()
			Return New String() {FixedLabelTemplateId,
								 FixedLabelTemplateDescription,
                                    FieldNames.EvdaniaLabelId,
                                    FieldNames.TemplateLayout,
					             DeletedDate,
					             CreatedDateTime,
					             ConcurTimeStamp,
					             PrintFromByte,
					             TemplateFilePath}

		End Function

	End Class

	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function

#Region " Audit Support "

	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then
				NewData()
			End If
			RecordDataToDataRow(value, mDataRow)

			OldId = Me.ID
			' The state is derived from the incoming data: id 0 means the next save inserts.
			' OldId is taken from the same id so an update targets that row.
			mbIsNew = (CInt(mDataRow("FixedLabelTemplateId")) = 0)
			' Set the RecordIsDeletedState property so derived types can control access to active/inactive records.
			RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
		End Set
	End Property


#End Region

#Region " Overridden methods / constants to avoid overhead "

	''' <summary>
	''' Dervied classes should create the mDataTable member, if this method is not made,
	''' override will automatically create the object based on the classname / StringEntry (words the like)
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable

		With mDataTable

               .Columns.Add(New DataColumn(FieldNames.Id, GetType(Integer)) With {.DefaultValue = 0})
			.Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn(FieldNames.EvdaniaLabelId, GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn(FieldNames.TemplateLayout, GetType(String)) With {.DefaultValue = ""})
               .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
               .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
               ' A DefaultValue of Nothing is stored as DBNull, which the ConcurTimeStamp getter
               ' maps back to Nothing.
               .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
               .Columns.Add(New DataColumn(FieldNames.PrintFromByte, GetType(Boolean)) With {.DefaultValue = False})
               .Columns.Add(New DataColumn(FieldNames.TemplateFilePath, GetType(String)) With {.DefaultValue = ""})
           End With

	End Sub

#End Region


#Region "Public Shared Methods"

	''' <summary>
	''' Gets the Evdania ID given the label template ID
	''' </summary>
	''' <param name="sysArgs">sys arguments</param>
	''' <param name="fixedLabelTemplateId">The label template ID.</param>
	''' <returns>Int</returns>
	''' <remarks></remarks>
	Public Shared Function GetEvdaniaId(sysArgs As ISystemArguments, fixedLabelTemplateId As Integer) As Integer

		Dim labelTemplate = New FixedLabelTemplate(sysArgs)
		Dim methRes = labelTemplate.OpenRecord(fixedLabelTemplateId)

		If methRes.Result = MethodResultStatus.Successful Then
			' The label code is a String returned from an Integer function, so a code that is
			' not a whole number throws InvalidCastException here.
			Return labelTemplate.EvdaniaLabelId
		Else
               ' A missing or unreadable template surfaces as an exception carrying the open
               ' error, not as a zero id.
               Throw New Exception(String.Format("Error opening label template - {0}", methRes.ErrorMessage))
		End If

	End Function


	''' <summary>
	''' Gets the label template ID based on Evdania ID.
	''' </summary>
	''' <param name="evdaniaID">Evdania 'Fixed Label Template' ID.</param>
	''' <returns>Int</returns>
	''' <remarks></remarks>
	Public Shared Function GetFixedLabelTemplateFromEvdaniaID(sysArgs As ISystemArguments, evdaniaID As String) As Integer

		Dim filterArgs As New FilterArguments
		filterArgs.EvdaniaLabelId("=") = evdaniaID

		Dim labelTemplate = New FixedLabelTemplate(sysArgs)

		If labelTemplate.OpenRecordByFilterArguments(filterArgs).Result = MethodResultStatus.Successful Then
			Return labelTemplate.ID
		End If

		' No match - return a default / standard label template.
		Return 1

	End Function

#End Region

End Class 'FixedLabelTemplate
