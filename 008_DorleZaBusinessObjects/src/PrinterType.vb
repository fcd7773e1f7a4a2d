Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports Torvovia.CoolstoreMap
Imports System.Runtime.Serialization
Imports DorleZa.RegistryWrappers
Imports DorleZa.FreshPlatformApiCommunication

<DataContract>
Public Class PrinterType
	Inherits BaseBusinessClass

	''' <summary>
	''' The members take the values 0 to 4 in declared order: Undefined 0, Driver 1, Cloud 2, TcpIp
	''' 3, EvdaNia 4. These values are used as PrinterTypeId keys in the combo filter. Adding or
	''' reordering a member shifts the Ids that get matched.
	''' </summary>
	Public Enum PrinterTypeIndex
		Undefined
		Driver
		Cloud
        TcpIp
        EvdaNia
        iStar_Local = TcpIp
	End Enum


	Public Class FilterArguments
		Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()

            ' Every new FilterArguments starts with the base class's default DeletedDate
            ' parameter. That includes the bare ones passed to the list methods and to
            ' DeleteAllRecords.
            AddDefaultDeletedDateParameter(PrinterType.TABLE_NAME, "DeletedDate")
		End Sub


        ''' <summary>
        ''' The whole list becomes one filter under the parameter name PrinterTypeIds. It is
        ''' write-only because no getter reads the list back.
        ''' </summary>
        Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(PrinterType.TABLE_NAME, "PrinterTypeId", DbType.Int32, value, arithOperator, "PrinterTypeIds", "PrinterTypeIds")

            End Set
        End Property
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(PrinterType.TABLE_NAME, "PrinterTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(PrinterType.TABLE_NAME, "PrinterTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PrinterTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(PrinterType.TABLE_NAME, "PrinterTypeCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(PrinterType.TABLE_NAME, "PrinterTypeCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PrinterTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(PrinterType.TABLE_NAME, "PrinterTypeDescription", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(PrinterType.TABLE_NAME, "PrinterTypeDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PrinterType.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(PrinterType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets the filter parameters of type date for the specified range of values e.g. 11/05/12 to 16/10/14.
        ''' </summary>
        ''' <param name="fromDate">The start date of the range of values.  When interogating a datetime field the time is set to midnight.</param>
        ''' <param name="toDate">The end date of the range of values.  When interogating a datetime field the time is set to 1 second before midnight.</param>
        ''' <remarks></remarks>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(PrinterType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(PrinterType.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(PrinterType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets the filter parameters of type date for the specified range of values e.g. 11/05/12 to 16/10/14.
        ''' </summary>
        ''' <param name="fromDate">The start date of the range of values.  When interogating a datetime field the time is set to midnight.</param>
        ''' <param name="toDate">The end date of the range of values.  When interogating a datetime field the time is set to 1 second before midnight.</param>
        ''' <remarks></remarks>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(PrinterType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' The timestamp is matched as binary. IsTimeStampCurrent sets it together with Id.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(PrinterType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value() As Byte)
                Me.SetFilter(PrinterType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
	End Class


	Public Class FieldNames
		Public Const Id As String = "PrinterTypeId"
		''' <summary>
		''' The select is built from DISPLAY_FIELDNAME, so it returns the description column under
		''' that name.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT " _
			& " " & PrinterType.FieldNames.Id _
			& ", " & PrinterType.FieldNames.PrinterTypeCode _
			& ", " & PrinterType.DISPLAY_FIELDNAME _
			& ", " & PrinterType.FieldNames.DeletedDate _
			& ", " & PrinterType.FieldNames.CreatedDateTime _
			& ", " & PrinterType.FieldNames.ConcurTimeStamp _
			& " FROM " & PrinterType.TABLE_NAME
		Public Const PrinterTypeId As String = "PrinterTypeId"
		Public Const PrinterTypeCode As String = "PrinterTypeCode"
		Public Const PrinterTypeDescription As String = "PrinterTypeDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		''' <summary>
		''' This list and its order are used by InitDataRow and GetFieldNames. A new column has to
		''' be added here as well as in mDataTableInit.
		''' </summary>
		Public Shared Function ToArray() As String()
			Dim arr As New List(Of String)

			arr.AddRange( _
				New String() { _
					PrinterType.FieldNames.PrinterTypeId _
					, PrinterType.FieldNames.PrinterTypeCode _
					, PrinterType.FieldNames.PrinterTypeDescription _
					, PrinterType.FieldNames.DeletedDate _
					, PrinterType.FieldNames.CreatedDateTime _
					, PrinterType.FieldNames.ConcurTimeStamp _
				})

			Return arr.ToArray
		End Function

	End Class

    ''' <summary>
    ''' Property names are mapped to columns for filter expressions. The key property is matched as
    ''' "ID". Anything not listed throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "PrinterTypeCode"
                Return FieldNames.PrinterTypeCode
            Case DISPLAY_FIELDNAME
                Return FieldNames.PrinterTypeDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
        End Select
    End Function

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments

    End Function
	''' <summary>
	''' This name is also used as the description column name in mDataTableInit and as the
	''' description parameter name in the save command. It must stay equal to
	''' FieldNames.PrinterTypeDescription.
	''' </summary>
	Public CONST DISPLAY_FIELDNAME As String = "PrinterTypeDescription"
	Public Const ClassNameToText As String = "Printer Type"

    Public Const TABLE_NAME As String = "[dbo].[PrinterType]"
	Public SkipDbUniquesness As Boolean

	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "List SQL"

	''' <summary>
	''' The grid columns are given readable headings with spaces. Code that reads the result must
	''' use these headings, not the field names.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT " _
		& "" & PrinterType.FieldNames.PrinterTypeId & "" _
		& ", " & PrinterType.FieldNames.PrinterTypeCode & " As [Printer Type Code]" _
		& ", " & PrinterType.FieldNames.PrinterTypeDescription & " As [Printer Type Description]" _
		& " FROM " & PrinterType.TABLE_NAME
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY " & PrinterType.FieldNames.PrinterTypeDescription
#End Region

	''' <summary>
	''' This class reports that the generic UI is not enabled for it.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' The builder is empty when the separator test runs, so the result is the code alone. For
	''' example, "DRV" gives "DRV".
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim strBuilder As New System.Text.StringBuilder

			If strBuilder.Length > 0 Then strBuilder.Append(", ")
			strBuilder.Append(PrinterTypeCode)

			Return strBuilder.ToString
		End Get
	End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return PrinterType.FieldNames.PrinterTypeCode
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return PrinterType.FieldNames.PrinterTypeId
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return PrinterType.FieldNames.PrinterTypeId
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return PrinterType.DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property TableName() As String
		Get
			Return PrinterType.TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Used for auditing to determine whether a changes happened in this object
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			'This will pickup any changes made to any of the entities of this object
			If MyBase.ObjectHasBeenUpdated Then Return True
		End Get
	End Property

	Public Overrides Property ID() As Object
		Get
			' A null key reads as 0. That is the same value a new row gets from the column
			' default.
			If IsDBNull(mDataRow(FieldNames.PrinterTypeId)) Then
				Return 0
			Else
				Return mDataRow(FieldNames.PrinterTypeId)
			End If
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
				mDataRow(FieldNames.PrinterTypeId) = DBNull.Value
			Else
				mDataRow(FieldNames.PrinterTypeId) = Value
			End If
		End Set
	End Property

	<DisplayName("Code")> _
     <RadPropertyKey(PrinterType.TABLE_NAME, FieldNames.PrinterTypeCode)> _
     <StringLength(20)> _
     <Required(ErrorMessage:="Code is required")> _
    Public Property PrinterTypeCode() As String
		Get
			Return CType(mDataRow(FieldNames.PrinterTypeCode), String)
		End Get
		Set(ByVal Value As String)
			' The value is trimmed before storing. Whitespace alone becomes an empty code and
			' fails ValidateRecord.
			mDataRow(FieldNames.PrinterTypeCode) = Trim(Value)
		End Set
	End Property

	<DisplayName("Description")> _
     <RadPropertyKey(PrinterType.TABLE_NAME, FieldNames.PrinterTypeDescription)> _
     <StringLength(20)> _
     <Required(ErrorMessage:="Description is required")> _
    Public Property PrinterTypeDescription() As String
		Get
			Return CType(mDataRow(FieldNames.PrinterTypeDescription), String)
		End Get
		Set(ByVal Value As String)
			' Trimmed the same way as the code. An all-blank description fails the required check.
			mDataRow(FieldNames.PrinterTypeDescription) = Trim(Value)
		End Set
	End Property

	<DisplayName("Deleted Date")> _
    <RadPropertyKey(PrinterType.TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
		Get
			Return CType(mDataRow(FieldNames.DeletedDate), Date)
		End Get
		Set(ByVal Value As Date)
			' Nothing for a Date is Date.MinValue. Both Nothing and EmptyDateValue store
			' EmptyDateValue and leave RecordIsDeleted False.
			If Value = Nothing Then
				'Then set the record to be active by entering a value of 01/01/1901
				Value = EmptyDateValue
			End If
			' RecordIsDeleted follows the date. Any value other than EmptyDateValue counts as
			' deleted.
			RecordIsDeleted = Not (Value = EmptyDateValue)
			mDataRow(FieldNames.DeletedDate) = Value
		End Set
	End Property

	<DisplayName("Created Date Time")> _
    <RadPropertyKey(PrinterType.TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
		Get
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
				Return Nothing
			Else
				Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
			End If
		End Get
	End Property

	<DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(PrinterType.TABLE_NAME, FieldNames.ConcurTimeStamp)> _
	<UIHint("HiddenInput")> _
	Public Overrides Property ConcurTimeStamp() As Byte()
		Get
			If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
				Return Nothing
			Else
                Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
			End If
		End Get
		Set(ByVal Value As Byte())
			mDataRow(FieldNames.ConcurTimeStamp) = Value
		End Set
	End Property

	''' <summary>
	''' Prepares a first time object for immediate use upon creation
	''' </summary>
	''' <remarks>Can be overidden by each individual class</remarks>
	Public Overrides Sub AddNew()
		' Defaults for a new row. DeletedDate starts as active.
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False

		'Create a new row
		mDataRow = CreateDataRow()

		'Set any default values
		mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue

	End Sub

	''' <summary>
	''' Takes the existing object as a template and resets any values required so it can be saved as a new record
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Sub Clone()
		' The copy keeps every value but the key. Key 0 and OldId 0 send the next save down the
		' insert path, which ignores the copied timestamp.
		mbIsNew = True
		OldId = 0
		mDataRow(FieldNames.PrinterTypeId) = 0
	End Sub

	''' <summary>
	''' Overloaded: Returns true if a record exists, based on the ad-hoc filter.
	''' </summary>
	''' <param name="filterArgs">Arguments used to filter the records</param>
	''' <returns>True if a record exists, else False</returns>
	''' <remarks></remarks>
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Overloaded: Returns true if a record exists, based on the value of the primary key (ID) as the filter.
	''' </summary>
	''' <param name="value">The value of the primary key to filter on.</param>
	''' <returns>True or False</returns>
	''' <remarks></remarks>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' DBNull counts as no record. Any other value must convert to Integer.
		If IsDBNull(value) Then Return False

		Dim args As New PrinterType.FilterArguments
		With args
			.ClearFilterParameters()
			.Id = CType(value, Integer)
			Return Me.RecordExists(args)
		End With

	End Function

	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
		' A throwaway PrinterType supplies an empty row with this class's column defaults.
		' InitDataRow copies those defaults across the listed fields.
		Dim fromDataTable As DataTable = (New PrinterType(mSysArgs, mDbTransaction)).mDataTable
		Dim fromDataRow As DataRow = fromDataTable.NewRow
		Me.InitDataRow(dataRow, fromDataRow, PrinterType.FieldNames.ToArray)
	End Sub

	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function
	Public Overrides Function GetFieldNames() As String()
		Return PrinterType.FieldNames.ToArray
	End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Nothing for an Integer is 0, so an Id of 0 is refused. A value that cannot convert to
        ' Integer, such as DBNull, throws InvalidCastException.
        If CType(value, Integer) = Nothing Then
			'The value has not been specified
			Return New MethodResult(MethodResultStatus.RequiredFieldMissing, _
				"Unable to open record where Id has not been specified.")
		End If

		Dim args As New PrinterType.FilterArguments
		With args
			.ClearFilterParameters()
			.Id = CType(value, Integer)
			Return Me.OpenRecordByFilterArguments(args)
		End With

	End Function

	Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Function OpenRecordByPrinterTypeCode(ByVal printerTypeCode As String) As IMethodResult

		Dim args As New PrinterType.FilterArguments
		With args
			.ClearFilterParameters()
			.PrinterTypeCode = printerTypeCode
			Return Me.OpenRecordByFilterArguments(args)
		End With

	End Function

	Public Function RecordExistsForPrinterTypeCode(ByVal printerTypeCode As String) As Boolean

		Dim args As New PrinterType.FilterArguments
		With args
			.ClearFilterParameters()
			.PrinterTypeCode = printerTypeCode
			Return Me.RecordExists(args)
		End With

	End Function

	''' <summary>
	''' Test to see if a complete row is unique in the table
	''' </summary>
	''' <param name="datTable"></param>
	''' <param name="row"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
		'If this function is adapted to allow for Null values then please
		'review the IsRecordUniqueInDataTable method called by this function.
		Dim uniqueFieldNames As String() = {FieldNames.PrinterTypeCode}
		' The codes are compared under their mapped names. Only PrinterTypeCode decides uniqueness
		' within the DataTable.
		uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)

		Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
	End Function

#Region "SaveRecord"
	''' <summary>
	''' Saves the record, always broadcasts event.
	''' </summary>
	''' <returns>IMethodResult so that the client knows the result of the method call.</returns>
	''' <remarks>Calls the main SaveRecord function passing in the flag that tells
	''' the method to broadcast events.</remarks>
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Saves the record.
	''' </summary>
	''' <param name="broadCastEvents"></param>
	''' <returns>IMethodResult so that the client knows the result of the method call.</returns>
	''' <remarks>Handles all updates and inserts, including auditing and broadcast of
	''' events.  Ultimately relies on the CreateInsertSql and CreateUpdateSql methods
	''' which create the SQL specifically for the entity objects.  Can be overridden if
	''' necessary.</remarks>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim saveResult As New MethodResult
		Dim action As IObjectEvents.zalbeRexAction

		If mbIsNew Then
			action = IObjectEvents.zalbeRexAction.Create
		Else
			action = IObjectEvents.zalbeRexAction.Update
		End If

		Select Case mSysArgs.ClientType

			' Thin clients hand the whole save to DalvaVanProvider. The validation, audit and
			' timestamp handling below do not run for them here.
			Case ISystemArguments.ClientTypeIndex.ThinSilverlight, ISystemArguments.ClientTypeIndex.ThinTouch
				Dim result As New MethodResult

				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
					If broadCastEvents Then Me.Broadcast(action, ID)
					result.Result = MethodResultStatus.Successful
				Else
					result.Result = MethodResultStatus.Failed
				End If

				Return result

			Case Else

				Me.ReOpenRequired = False

				'Validate this record before trying to views it.
				Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord

				'validate against the database
				Me.ValidateRecordUsingDatabase(errors)

				' Any error stops the save. Nothing is written and the row keeps its pending
				' changes.
				If errors.Count > 0 Then
					Return New MethodResult(errors)
				ElseIf Me.HasChanges = False Then
					'There are no updates to save so return a successful result
					Return New MethodResult(MethodResultStatus.Successful)
				End If

				Try

					'Fetches either the insert sql or update sql
					Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
					Dim intRowsAffected As Integer

					'Try updating/inserting record to the database.
					intRowsAffected = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

					' Zero rows on an update means the Id or timestamp no longer matched.
					' ReOpenRequired tells the caller to reload before trying again.
					If intRowsAffected = 0 Then
						'Failed to create/amend record as no rows were affected
						Me.ReOpenRequired = True
						Return New MethodResult(MethodResultStatus.Concur)
					Else
						If mbIsNew Then
							'Record the Unique Id from the newly created record.
							'The output param is the only way to retrieve the key
							'as using Select Scope_Identity returns NULL
							mDataRow(FieldNames.PrinterTypeId) = CType(Me.mDb.GetParameterValue(cmd, "ReturnId"), Integer)
						End If
						If FieldNames.ConcurTimeStamp.Length > 0 Then
							'Get the new TimeStamp
							mDataRow(FieldNames.ConcurTimeStamp) = Me.mDb.GetParameterValue(cmd, "ConcurTimeStamp")
						End If

						'Save the audit record.
						SaveRecordAudit(action)

						' AcceptChanges makes the row's current values its original values and
						' marks it Unchanged. It runs after the audit record has been saved.
						mDataRow.AcceptChanges()

						If broadCastEvents Then Me.Broadcast(action, ID)
					End If

					'Record the OldId in case the record is edited and resaved under a different ID
					Me.OldId = ID

					'This is an existing record now (albeit newly saved)
					mbIsNew = False

					'Tell the user all is OK
					saveResult.Result = MethodResultStatus.Successful
				Catch ex As Exception
					' The exception is returned in the result, not rethrown. mbIsNew and OldId
					' keep the values they had before the failed attempt.
					saveResult = New MethodResult("Error Saving Printer Type", ex)
				End Try

				Return saveResult

		End Select


    End Function

    ''' <summary>
    ''' Thin clients hand this to DalvaVanProvider. Otherwise the loops stop at the first failing
    ''' save or delete and return that result. Values after it are not processed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ThinSilverlight, ISystemArguments.ClientTypeIndex.ThinTouch
                Dim result As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = MethodResultStatus.Successful
                Else
                    result.Result = MethodResultStatus.Failed
                End If

                Return result

            Case Else

                Dim iParentId As Integer = CType(parentId, Integer)
                Dim args As New PrinterType.FilterArguments
                With args

                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim iChildId As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()

                        If Me.RecordExists(args) Then
                            'Do Noting as it already exists
                        Else
                            'Add a new record
                            Me.AddNew()
                            ' broadCastEvents is False, so no event is raised for rows added here.
                            Dim result As IMethodResult = Me.SaveRecord(False)
                            If result.Result <> MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If

                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim iChildId As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .Id = iChildId

                        If Me.RecordExists(args) Then
                            ' EnforceDelete stays True on this object after the loop, so later
                            ' deletes through it are physical too.
                            Me.EnforceDelete = True
                            Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                            If result.Result <> MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If

                    Next

                End With

                Return New MethodResult(MethodResultStatus.Successful)
        End Select

    End Function

    ''' <summary>
    ''' Returns true if the object has changes.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Returns true if the object has changes.</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            'This will pickup any changes made to any of the entities of this object
            If MyBase.HasChanges Then Return True
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
                                                        ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand

        ' The command kind follows mbIsNew, while the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, and any other caller must keep them equal.
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

	End Function

	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

		'Generate and return insert command object
		Dim sbSql As New System.Text.StringBuilder

		sbSql.Append("INSERT INTO " & TABLE_NAME & "(")

		sbSql.Append(PrinterType.FieldNames.PrinterTypeCode)
		sbSql.Append(", " & PrinterType.FieldNames.PrinterTypeDescription)
		sbSql.Append(", " & PrinterType.FieldNames.DeletedDate)

		sbSql.Append(") VALUES(")

		sbSql.Append(" @" & PrinterType.FieldNames.PrinterTypeCode)
		sbSql.Append(", @" & PrinterType.FieldNames.PrinterTypeDescription)
		sbSql.Append(", @" & PrinterType.FieldNames.DeletedDate)

		' The new key and its server-set timestamp come back through output parameters in the same
		' batch. SaveRecord reads ReturnId and ConcurTimeStamp straight from the command after
		' execution.
		sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & PrinterType.TABLE_NAME & " WHERE " & PrinterType.FieldNames.PrinterTypeId & "= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sbSql.ToString)

	End Function

	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

		'Generate and return update command object
		Dim sbSql As New System.Text.StringBuilder

		sbSql.Append("UPDATE " & TABLE_NAME & " SET ")
		sbSql.Append(SaveRecordUpdateSQLGet())
		' The timestamp in the WHERE clause is the optimistic concurrency check. If another user
		' saved first, no row matches, and SaveRecord reports Concur instead of overwriting their
		' change.
		sbSql.Append(" WHERE " & PrinterType.FieldNames.PrinterTypeId & " = @WhereId AND " & PrinterType.FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
		' This SELECT runs even when the UPDATE matched nothing. The zero affected rows that
		' SaveRecord checks come from the UPDATE.
		sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & PrinterType.FieldNames.PrinterTypeId & "=@WhereId")


		Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbSql.ToString)

		'Add WHERE statement parameter
		myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

		Return myDbCommand
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
		ByVal myDbCommand As System.Data.Common.DbCommand, _
		ByVal bIsInsert As Boolean)

		Dim ConcurActionParameter As SqlClient.SqlParameter

		'Associate ADO parameters with Dataset values
		myDb.AddInParameter(myDbCommand, "PrinterTypeCode", DbType.String, PrinterTypeCode)
		' The parameter is named after DISPLAY_FIELDNAME so it matches @PrinterTypeDescription in
		' the insert SQL.
		myDb.AddInParameter(myDbCommand, PrinterType.DISPLAY_FIELDNAME, DbType.String, PrinterTypeDescription)
		' Active rows send EmptyDateValue, so the column always receives a date, never null.
		myDb.AddInParameter(myDbCommand, PrinterType.FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

		ConcurActionParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

		' On insert the timestamp is only received. On update it is sent for the WHERE match and
		' then overwritten with the new value by the trailing SELECT.
		If bIsInsert Then
			'@ConcurTimeStamp is returning a value to the client
			ConcurActionParameter.Direction = ParameterDirection.Output
		Else
			'@ConcurTimeStamp is expecting a value from the client
			ConcurActionParameter.Direction = ParameterDirection.InputOutput
			' The timestamp last read or saved is sent here. An outdated one makes the UPDATE
			' match no rows.
			ConcurActionParameter.Value = Me.ConcurTimeStamp
		End If

		'Add new ReturnId parameter
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

#End Region

#Region "Validate"
	''' <summary>
	''' Validates the object's properties.
	''' </summary>
	''' <remarks>The function does not contain a value so that it may be called from the save function. It can
	''' be overriden in entities to amend or add error messages.</remarks>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)
        ' String.IsNullOrEmpty catches both a null column value and a code that the setter trimmed
        ' to nothing.
        If String.IsNullOrEmpty(Me.PrinterTypeCode) Then
			errors.Add(New ValidateRecordResult(FieldNames.PrinterTypeCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.PrinterTypeDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.PrinterTypeDescription, "Description must be specified."))
		End If
		Return errors
	End Function


	''' <summary>
	''' validates against the database
	''' </summary>
	''' <param name="errors"></param>
	''' <remarks>function cannot return a value as it must also be shared with save function. Can be overridden </remarks>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		Dim filterArgs As New PrinterType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PrinterTypeCode = Me.PrinterTypeCode
            ' The current record is left out so it does not clash with itself. A new record has ID
            ' 0 here, so every row holding the same code counts.
            .Id("<>") = CType(ID, Integer)
        End With

		' The code must be unique. Any other matching row found by RecordCount, with the filters
		' set here, blocks the save.
		If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.PrinterTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		'Check to see if the record has the current time stamp
		'i.e. it has not been updated by another user.
		If Not Me.IsTimeStampCurrent Then
            'Please note:
            'i) The concurrency failure message mustn't be changed as it is tested for
            'in a number of places to display a special message to the user
            'ii) The field name can be changed accordingly.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

		End If

	End Sub

	''' <summary>
	''' Returns true if the ConcurTimeStamp of the filter object is the same as that in the table
	''' </summary>
	''' <returns>True or False</returns>
	''' <remarks></remarks>
	Public Overrides Function IsTimeStampCurrent() As Boolean

		'See if the entity has a Timestamp
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            'The entity doesn't support concurrency so we'll just return True
            Return True
        End If

        Dim filterArgs As New PrinterType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' This compares against the row loaded as OldId. A changed ID in memory does not move
            ' the check onto another row.
            .Id = CType(Me.OldId, Integer)
            .ConcurTimeStamp = Me.ConcurTimeStamp
            Return Me.IsTimeStampCurrent(filterArgs)
        End With

	End Function
#End Region

#Region "DeleteRecord"

	''' <summary>
	''' Deletes a record (or marks as deleted) that matches the value in Id field.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="broadCastEvents"></param>
	''' <param name="ignoreWarnings"></param>
	''' <returns>IMethodResult so that the client knows the result of the method call.</returns>
	''' <remarks>Calls the main DeleteRecord function passing in the Primary Key.</remarks>
	Public Overrides Function DeleteRecord(ByVal value As Object, _
		ByVal broadCastEvents As Boolean, _
		ByVal ignoreWarnings As Boolean) As IMethodResult

		'if record has not been specified them return unsuccessfully
		If value.Equals(0) Then
			Return New MethodResult(MethodResultStatus.RequiredFieldMissing, _
				"Unable to delete " & MyBase.ClassNameAsWords & " & record where PrinterTypeId has not been specified.")
		End If

		Select Case mSysArgs.ClientType

			Case ISystemArguments.ClientTypeIndex.ThinSilverlight, ISystemArguments.ClientTypeIndex.ThinTouch
				Dim result As New MethodResult

				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
					' Thin clients delete through DalvaVanProvider. The event is broadcast only
					' when the provider reports success.
					If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
					result.Result = MethodResultStatus.Successful
				Else
					result.Result = MethodResultStatus.Failed
				End If

				Return result

			Case Else

				Dim result As IMethodResult

				Try
					'need to open the record to see if we need to deleted it
					'or mark it as deleted
					result = Me.OpenRecord(value)

					If result.Result = MethodResultStatus.Successful AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete) Then
						'we are not enforcing the delete and the record has
						'already been marked for deletion therefore do nothing
						Return New MethodResult(MethodResultStatus.Successful)
					End If

					' A failed open ends the delete with the open result. No child or row delete
					' runs.
					If result.Result <> MethodResultStatus.Successful Then
						'record does not exist.  Therefore cannot delete
						Return result
					End If

					'see if it is ready to be deleted
					result = Me.DeleteRecordOK(value, True)

					' DeleteRecordOK must pass before any child records are touched.
					If result.Result <> MethodResultStatus.Successful Then
						Return result
					End If

					'delete child records
					result = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)

					' Children go first. If one fails, the parent row is left in place.
					If result.Result <> MethodResultStatus.Successful Then
						Return result
					End If

					Dim filterArgs As New PrinterType.FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.Id = CType(value, Integer)
						' The command is built from an Id-only filter, so it acts on this single
						' record.
						Using dbc As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
							Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbc)
						End Using
					End With
					' Audit and broadcast run only after the delete command finished without
					' throwing.
					Me.RecordIsDeleted = True

					'Update the audit record.
					Me.DeleteRecordAudit()

					'If required, broadcast a message declaring that the record has changed
					If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

					'Tell the user all is OK
					Return New MethodResult(MethodResultStatus.Successful)

				Catch ex As Exception
					' SQL errors with this code get the foreign key wording. Every other exception
					' is wrapped with its message text.
					If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
						Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					Else
						Return New MethodResult("Error Deleting 'Printer Type' Record: " & ex.Message, ex)
					End If
				End Try
		End Select

	End Function
	''' <summary>
	''' Returns the value MethodResultStatus.Successful if the object can be deleted.
	''' </summary>
	''' <param name="value"></param>
	''' <param name="ignoreWarnings"></param>
	''' <returns>or one of the values indicating the reason deletion is not allowed.</returns>
	''' <remarks>This function should be overridden in derived classes to test for other conditions
	'''  that would prevent the deletion of the object, e.g. the object has children.</remarks>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, _
									ByVal ignoreWarnings As Boolean) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinSilverlight, ISystemArguments.ClientTypeIndex.ThinTouch
                ' On thin clients a refused delete is reported as RequiredFieldMissing, and the
                ' provider's messages are carried in the result.
                Dim result As New MethodResult(MethodResultStatus.RequiredFieldMissing)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = MethodResultStatus.Successful
                Else
                    result.Result = MethodResultStatus.RequiredFieldMissing
                End If
                Return result
            Case Else
                Dim delemsg As New MethodResult(MethodResultStatus.RequiredFieldMissing)

                'Check Children here
                Dim prefix As String = Me.ClassNameAsWords

                ' Errors block deletion even when ignoreWarnings is True. Warnings block it only
                ' when ignoreWarnings is False.
                If Len(delemsg.ErrorMessage) > 0 Then
                    'return this error message
                    Return delemsg
                ElseIf ignoreWarnings Then
                    'there are no errors
                    'ignore any warnings and assume successful
                    Return New MethodResult(MethodResultStatus.Successful)
                ElseIf Len(delemsg.WarningMessage) > 0 Then
                    'return this warning message
                    Return delemsg
                Else
                    delemsg.Result = MethodResultStatus.Successful
                    Return delemsg
                End If
        End Select
    End Function

	''' <summary>
	''' deletes all the records in an array of id's.
	''' </summary>
    ''' <param name="ids">the array of id's to delete</param>
	''' <param name="broadCastEvents"></param>
	''' <param name="ignoreWarnings"></param>
    ''' <param name="allowEnforcedDelete"></param>
    ''' <returns>IMethodResult so that the client knows the result of the method call.</returns>
	''' <remarks>Calls the main DeleteRecord function passing in the Primary Key for each id specified.</remarks>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, _
	   ByVal broadCastEvents As Boolean, _
		ByVal ignoreWarnings As Boolean, _
        ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' The helper instance is created without mDbTransaction.
        Return MyBase.DeleteRecordsByIds(New PrinterType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

	End Function

	''' <summary>
	''' Deletes all records in this table
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function DeleteAllRecords() As IMethodResult

		Dim filterArgs As New PrinterType.FilterArguments

		' Only the default filter from the FilterArguments constructor applies. Events are not
		' broadcast and warnings are not ignored.
		Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)

	End Function

	''' <summary>
	''' Deletes the children of this object.
	''' </summary>
	''' <param name="broadCastEvents"></param>
	''' <param name="ignoreWarnings"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function DeleteChildren(ByVal value As Object, _
		ByVal broadCastEvents As Boolean, _
		ByVal ignoreWarnings As Boolean) As IMethodResult

		Try
			'delete all child records first

			'Return success
			Return New MethodResult(MethodResultStatus.Successful)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for Printer Type", ex)
		End Try

	End Function

	''' <summary>
	''' Returns a new filter argument based on whether enforced deletes are being used.
	''' </summary>
	''' <returns></returns>
	''' <remarks>Enforced deletes ensure that all records are actually deleted from the database
	''' whereas non-enforced just mark a record for deletion (via a deleted date) but do not physically
	''' delete the record.</remarks>
	Private Function GetDeleteFilterArguments() As PrinterType.FilterArguments

		Dim args As New PrinterType.FilterArguments

		If Me.EnforceDelete Then
			'delete the actual record
			args.ClearFilterParameters()
		Else


		End If

		Return args

	End Function
	''' <summary>
	''' Sets the deleted date to NULL to reactivate a record
	''' </summary>
	''' <param name="value">the value of the record's primary key field</param>
	''' <remarks>a special back end object will be required to reactivate child records depends on linked give value in id</remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
		'If the entity does not support a delete date then there is nothing we can do

        If FieldNames.DeletedDate.Length = 0 Then
            ' FieldNames.DeletedDate is a non-empty constant, so this class always continues past
            ' here.
            Return
        End If

		'create a new instance of the entity object and open a record
		Dim po As New PrinterType(Me.mSysArgs, Me.mDbTransaction)

		'Open the record
		Dim result As IMethodResult = po.OpenRecord(value)

		' A record that cannot be opened raises ApplicationException with the open error. It is
		' not returned as a result.
		If result.Result <> MethodResultStatus.Successful Then
			Throw New System.ApplicationException(result.ErrorMessage)
		End If

		'store the original deleted date
		Dim origDeletedDate As Date = po.DeletedDate.AddMinutes(-1)

		'set the record to active by removing the deleted date
		po.DeletedDate = EmptyDateValue

		'Save the changes.
		result = po.SaveRecord()


		'If you get an error from the get go then get outta here!
		If result.Result <> MethodResultStatus.Successful Then
			' The children are only reactivated after the parent has been saved.
			Throw New System.ApplicationException(result.ErrorMessage)
		End If

		'Now the record has been activated, ReActivateChildren
		Me.ReActivateChildRecords(value, origDeletedDate)

    End Sub

    ''' <summary>
    ''' this method is used to active child records that were deleted on the parent
    ''' </summary>
    ''' <param name="value">the value of the children to reactive</param>
    ''' <param name="originalDeletedDate">the orginal date the children where deleted</param>
    ''' <remarks>only activates records that where deleted on the orginal deleted date</remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'Must Implement in each child tabel object
        'nothing required in this object
    End Sub

#End Region

#Region "ListAs Functions"

    ''' <summary>
    ''' Returns all PrinterTypes
    ''' </summary>
    ''' <returns>a Linq Queryable list of PrinterType objects</returns>
    ''' <remarks></remarks>
    Public Function PrinterTypes() As IQueryable(Of PrinterType)
        Return PrinterTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Executes a query on the PrinterType table and returns all PrinterTypes based on the filter arguments
    ''' </summary>
    ''' <returns>a Linq Queryable list of PrinterType objects</returns>
    ''' <remarks></remarks>
    Private Function PrinterTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PrinterType)
        Dim retList As New List(Of PrinterType)
        Dim datTable As DataTable
        Dim lo As PrinterType

        Dim sOpenRecordSql As String = "SELECT " _
             & " " & PrinterType.FieldNames.PrinterTypeId _
             & ", " & PrinterType.FieldNames.PrinterTypeCode _
             & ", " & PrinterType.FieldNames.PrinterTypeDescription _
             & ", " & PrinterType.FieldNames.DeletedDate _
             & ", " & PrinterType.FieldNames.CreatedDateTime _
             & ", " & PrinterType.FieldNames.ConcurTimeStamp _
             & " FROM " & PrinterType.TABLE_NAME

        Dim orderbySql As String = String.Empty

        'Create a command object by calling the module level function.
        Using dbCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sOpenRecordSql, orderbySql)

            'As no sql is being passed for the where clause to be appended to, the
            'second parameter is Nothing.

            'Execute the command object and get the datatable
            datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCmd)
        End Using


        For Each row As DataRow In datTable.Rows
            'We do not have to create a Data Source as we have already got
            'the data extracted in a Data Table.  We just have to create an object for
            'each row in the data table and copy the data into each object
            lo = New PrinterType(Me.mSysArgs, Me.mDbTransaction)
            ' Each row gets its own PrinterType on the same connection and transaction as this
            ' one.
            lo.OpenRecordByDataRow(row)
            retList.Add(lo)
        Next

        ' The rows are already loaded. Later LINQ operators run in memory over these objects, not
        ' as SQL.
        Return retList.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Returns a datatable containing records of all PrinterTypes
    ''' </summary>
    ''' <returns>a datatable containing records of PrinterType objects</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments)
	End Function


	''' <summary>
	''' Returns a datatable containing records of PrinterTypes based on the filter arguments
	''' </summary>
	''' <returns>datatable containing records of PrinterType objects</returns>
	''' <remarks></remarks>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		Dim datTable As DataTable
		Dim sSql As String
		Dim sWhereSql As String
		Dim sOrderBySql As String
		Dim sGroupBySql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinSilverlight, ISystemArguments.ClientTypeIndex.ThinTouch
                ' Thin clients get the table from DalvaVanProvider, and the LIST_SQL query is not
                ' used.
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only the empty OptionalStringArgument is supported. Any other value throws
                ' SystemException before any SQL runs.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSql = PrinterType.LIST_SQL
                        sOrderBySql = PrinterType.LIST_SQL_ORDER_BY
                        sGroupBySql = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                'Get the where clause
                sWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                'Create a command object by calling the module level function.
                Using dbCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSql, sWhereSql, sOrderBySql, sGroupBySql)

                    'Execute the command object and get the datatable
                    datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCmd)
                End Using

        End Select

        Return datTable
    End Function

	Public Overrides Function FetchListForComboControl() As System.Data.DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function


	''' <summary>
	''' returns an instance of the Entity Class based on this record's data for use in a combo control
	''' </summary>
	''' <returns>Datatable</returns>
	''' <remarks></remarks>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		'Comment out the Indicator, Color and Icon Fields if not required
		'Add any Join SQL statements if any fields joining other tables are required
		'Alter any Join SQL statements as necessary
		'Add to the where SQL if filtering of any data server side is not possible with the standard filterArgs Date Range

		Dim sJoinSql As String
		Dim sSql As String
		Dim sOrderBySql As String
		Dim sGroupBySql As String

		Select Case filterArgs.OptionalStringArgument
			Case ""

				sGroupBySql = ""
				sOrderBySql = ""

				'Warning!: The first field must be the Primary Key
				sSql = "SELECT " _
					& " " & PrinterType.TABLE_NAME & "." & PrinterType.FieldNames.PrinterTypeId & " As [ID]" _
					& ", " & PrinterType.TABLE_NAME & "." & PrinterType.FieldNames.PrinterTypeCode & " AS [Code]" _
					& " FROM " & PrinterType.TABLE_NAME

				' The combo list is sorted by code, which replaces the empty order set above.
				sOrderBySql = " ORDER BY " & PrinterType.TABLE_NAME & "." & PrinterType.FieldNames.PrinterTypeCode & " ASC"


			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		'Get the where clause
        Dim sWhereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sSql, sWhereSql, sOrderBySql, sGroupBySql)


	End Function


	''' <summary>
	''' Fetchs the data for any supported FetchNames called by the client typically.
	''' </summary>
	''' <param name="filterArgs">Filter arguments used in the query.  Only be one row should exist</param>
	''' <returns>The data, typically a datatable</returns>
	''' <remarks>The FetchNames will be defined in the documentation of each entity.
	''' IMPORTANT NOTE: ALL FETCH METHODS MUST BE TESTED AGAINST POSSIBLE SQL INJECTION</remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        'Used to set the order by statement. e.g. Order by your SurName
        'For no Order By Statement used the following line:
        '  Dim orderBySql as String = String.Empty
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)

    End Function
	''' <summary>
	''' Gets the data for the specified filter arguements.
	''' </summary>
    ''' <param name="filterArgs">Filter arguments used in the query.  Only be one row should exist</param>
    ''' <param name="orderBySql">A SQL string to override the built-in order by.</param>
    ''' <returns>The data, typically a datatable</returns>
    ''' <remarks>A custom cursor type object containing the data in the database.</remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A null filter here becomes an empty FilterArguments, which still carries the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then
            filterArgs = New PrinterType.FilterArguments
        End If

        'Comment out the Indicator and Color Fields if not required
        'Add any Join SQL statements if any fields joining other tables are required
        'Alter any Join SQL statements as necessary
        'Add to the where SQL if filtering of any data server side is not possible with the standard filterArgs Date Range

        Dim sSql As String
        Dim sWhereSql As String
        Dim sJoinSql As String


        Select Case filterArgs.OptionalStringArgument
            Case ""

                'Warning!: The first field must be the Primary Key
                sSql = "SELECT " & PrinterType.TABLE_NAME & "." & PrinterType.FieldNames.PrinterTypeId & " AS [ID]" _
                    & ", " & PrinterType.TABLE_NAME & "." & PrinterType.FieldNames.PrinterTypeCode & " AS [Code]" _
                        & ", " & PrinterType.TABLE_NAME & "." & PrinterType.FieldNames.PrinterTypeDescription & " AS [Description]" _
                        & ", " & PrinterType.TABLE_NAME & "." & PrinterType.FieldNames.DeletedDate & " AS [Deleted Date]" _
                        & ", " & PrinterType.TABLE_NAME & "." & PrinterType.FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" _
                    & " FROM " & PrinterType.TABLE_NAME & " "

                sJoinSql = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        'Get the where clause
        sWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySql goes through as given. The empty string from the one-argument overload leaves
        ' the result unordered by this code.
        Return FetchList(filterArgs, sSql, sWhereSql, orderBySql, sJoinSql)
    End Function

    ''' <summary>
    ''' Fetchs the raw untyed DataSet for any supported FetchNames by the client typically.
    ''' </summary>
    ''' <param name="fetchName">The short name of the fetchName e.g. if the FetchName is PrinterType.FETCH_EDIT_FORM 
    ''' then "EditForm" is the FetchName to be passed in</param>
    ''' <param name="filterArgs">The parameters to pass to the FetchName method.  Note these arguments must match those
    ''' of the specified FetchName</param>
    ''' <returns>DataSet</returns>
    ''' <remarks>The FetchNames will be defined in the documentation of each entity.
    ''' IMPORTANT NOTE: ALL FETCH METHODS MUST BE TESTED AGAINST POSSIBLE SQL INJECTION</remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinSilverlight, ISystemArguments.ClientTypeIndex.ThinTouch
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' Only thin clients can fetch data sets. Every name throws SystemException here.
                Select Case fetchName
                    Case Else
                        'No optional FetchNames currently exist for PrinterType
                        'To add a FetchName:
                        '1) Make sure the name is unique i.e. is not already declared
                        '2) recursively call a function on the entity object to get the data in proprietary raw
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Performs a generic operation on the object.
    ''' </summary>
    ''' <param name="methodName">The method to operate on.</param>
    ''' <param name="szData">Serialised data to be passed to the method</param>
    ''' <param name="errmsg">Any error message to be returned from the method</param>
    ''' <returns>True if the method succeeded, False – if not, in which case errmsg should contain an error message.</returns>
    ''' <remarks>No Generic operations currently exist for this class</remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, _
        ByVal szData As String, _
        ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinSilverlight, ISystemArguments.ClientTypeIndex.ThinTouch
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No operations exist. The method returns False with the unsupported name in
                ' errmsg instead of throwing.
                Select Case methodName
                    Case Else
                        'No Generic Operations currently exist for Datamodules
                        'To add a Generic Operation Method:
                        '1) Make sure the name is unique i.e. is not already declared e.g. in the Documentation/DataGenericMethodsNames.txt
                        '2) Complete the algorithm for the method, returning errmsg and true if successful else false.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select

    End Function

    ''' <summary>
    ''' Overloaded: Performs a generic operation that returns a dataset on the object.
    ''' </summary>
    ''' <param name="fetchName">The method to operate on.</param>
    ''' <param name="dsData">Serialised data to be passed to the method</param>
    ''' <param name="errMsg">Any error message to be returned from the method</param>
    ''' <returns>True if the method succeeded, False – if not, in which case errmsg should contain an error message.</returns>
    ''' <remarks>No Generic operations currently exist for this class</remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, _
        ByVal dsData As DataSet, _
        ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinSilverlight, ISystemArguments.ClientTypeIndex.ThinTouch
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        'No Generic Operations currently exist for Datamodules
                        'To add a Generic Operation Method:
                        '1) Make sure the name is unique i.e. is not already declared e.g. in the Documentation/DataGenericMethodsNames.txt
                        '2) Complete the algorithm for the method, returning errmsg and true if successful else false.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select

    End Function


    ''' <summary>
    ''' returns one instance of the Entity Class based on this record's data
    ''' </summary>
    ''' <returns>Object of the entities data object</returns>
    ''' <remarks></remarks>
	Public Function ListAsPrinterTypes() As List(Of PrinterType)

		Return ListAsPrinterTypes(Nothing)

	End Function

    ''' <summary>
    ''' returns one instance of the Entity Class based on this record's data
    ''' </summary>
    ''' <returns>Object of the entities data object</returns>
    ''' <remarks></remarks>
    Private Function ListAsPrinterTypes(ByVal filterArgs As IFilterArguments) As List(Of PrinterType)

        Dim retList As New List(Of PrinterType)
        Dim datTable As DataTable
        Dim lo As PrinterType

        Dim sOpenRecordSql As String = "SELECT " _
             & " " & PrinterType.FieldNames.PrinterTypeId _
             & ", " & PrinterType.FieldNames.PrinterTypeCode _
             & ", " & PrinterType.FieldNames.PrinterTypeDescription _
             & ", " & PrinterType.FieldNames.DeletedDate _
             & ", " & PrinterType.FieldNames.CreatedDateTime _
             & ", " & PrinterType.FieldNames.ConcurTimeStamp _
             & " FROM " & PrinterType.TABLE_NAME

        Dim orderbySql As String = String.Empty

        'Create a command object by calling the module level function.
        Using dbCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sOpenRecordSql, orderbySql)

            'As no sql is being passed for the where clause to be appended to, the
            'second parameter is Nothing.

            'Execute the command object and get the datatable
            datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCmd)
        End Using


        For Each row As DataRow In datTable.Rows
            'We do not have to create a Data Source as we have already got
            'the data extracted in a Data Table.  We just have to create an object for
            'each row in the data table and copy the data into each object
            lo = New PrinterType(Me.mSysArgs, Me.mDbTransaction)
            lo.OpenRecordByDataRow(row)
            retList.Add(lo)
        Next

        Return retList

    End Function


#End Region

#Region "ListAsFilteredOn..."

#Region "Primary/Key Indexes"

	Public Function PrinterTypesByDeletedDate(ByVal value As Date) As IQueryable(Of PrinterType)

        Dim filterArgs As New PrinterType.FilterArguments
        ' Matches rows whose DeletedDate is on or after value. Active rows hold EmptyDateValue, so
        ' they match only when value is at or before that date.
        filterArgs.DeletedDate(">=") = value
        Return PrinterTypes(filterArgs)

    End Function

	Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New PrinterType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function

	Public Function ListAsPrinterTypesByDeletedDate(ByVal value As Date) As List(Of PrinterType)

        Dim filterArgs As New PrinterType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPrinterTypes(filterArgs)

    End Function

	Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New PrinterType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)

    End Function

	Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        ' Driver is always offered, whatever the settings say. The enum values are compared with
        ' PrinterTypeId, so Driver means Id 1 in the table.
        Dim printerTypeIds As New List(Of Integer)(New Integer() {PrinterTypeIndex.Driver})
        Dim appReg As AppRegistryWraper = Registry.AppReg(mSysArgs)

        If appReg.EnableCloudPrinting Then
            printerTypeIds.Add(PrinterTypeIndex.Cloud)
        End If
        ' One TCP/IP setting turns on both TcpIp and EvdaNia. There is no separate setting for
        ' EvdaNia.
        If appReg.EnableTcpIpPrinting Then
            printerTypeIds.Add(PrinterTypeIndex.TcpIp)
            printerTypeIds.Add(PrinterTypeIndex.EvdaNia)
        End If

        Dim filterArgs As New PrinterType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' This replaces any Id filter with the list built above. A printer kind whose setting is
        ' off never reaches the drop-down, even when its row is active.
        filterArgs.Ids("=") = printerTypeIds
        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "Indexes"


#End Region

#Region "Foreign Indexes"


#End Region

#End Region

#Region "Constructors"
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText

        'Set to true if Deleted Date entity exists, else set to false
        UsesDeletedDate = True
    End Sub
#End Region

    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT " _
              & " " & PrinterType.FieldNames.PrinterTypeId _
              & ", " & PrinterType.FieldNames.PrinterTypeCode _
              & ", " & PrinterType.FieldNames.PrinterTypeDescription _
              & ", " & PrinterType.FieldNames.DeletedDate _
              & ", " & PrinterType.FieldNames.CreatedDateTime _
              & ", " & PrinterType.FieldNames.ConcurTimeStamp _
              & " FROM " & PrinterType.TABLE_NAME

    End Function

    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))

            'Copy the RecordData in the data passed to the data row
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' OldId is taken from the incoming data so a later update targets that row.
            OldId = ID
            ' A key of 0 marks the loaded data as a new record, so the next save inserts.
            mbIsNew = CBool(CInt(mDataRow(FieldNames.PrinterTypeId)) = 0)
            RecordIsDeleted = Not (DeletedDate = EmptyDateValue)
        End Set
    End Property

#Region "Create DataTable"

    Protected Overrides Sub mDataTableInit()
        Dim column As DataColumn

        '  Create the PrinterType table
        mDataTable = New DataTable()

        ' Create the PrinterType columns and add them to the table
        With mDataTable
            ' Create the PrinterTypeId column
            column = New DataColumn(FieldNames.PrinterTypeId, GetType(Integer))
            ' Key 0 is what later marks a row as new when it is loaded through RecordData.
            column.DefaultValue = 0
            .Columns.Add(column)
            ' Create the PrinterTypeCode column
            column = New DataColumn(FieldNames.PrinterTypeCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            ' Create the PrinterTypeDescription column
            column = New DataColumn(PrinterType.DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
			' Create the DeletedDate column
			column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
			' New rows default to active.
			column.DefaultValue = EmptyDateValue
			.Columns.Add(column)
			' Create the CreatedDateTime column
			column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
			.Columns.Add(column)
            ' Create the ConcurTimeStamp column
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' A null timestamp reads back as Nothing through ConcurTimeStamp.
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

#End Region
End Class
