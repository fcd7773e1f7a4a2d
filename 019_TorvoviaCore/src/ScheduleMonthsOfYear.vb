' Maps rows of the [Core].[ScheduleMonthsOfYear] table onto a business object that keeps one
' record in a single DataRow, mDataRow. The table holds an integer id, a code, a description, a
' soft-delete date, a creation time and a row timestamp, and mDataTableInit defines those columns
' while the properties read and write them. Records are loaded by OpenRecord or
' OpenRecordByScheduleMonthsOfYearCode, which build a nested FilterArguments and pass it to the
' base class. SaveRecord validates the record, checks that the code is unique and that the
' timestamp is unchanged, then runs an INSERT or a timestamp-guarded UPDATE built here.
' DeleteRecord opens the record first, then consults DeleteRecordOK and DeleteChildren before
' running the delete command. For Dictionary and Web clients, saving, deleting, listing, data-set
' fetches and generic operations go to DalvaVanProvider instead, and the mbIsNew and OldId flags,
' set by AddNew, Clone, RecordData and a successful save, steer the commands.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Text
Imports Torvovia.Interfaces

<DataContract()>
Partial Public Class ScheduleMonthsOfYear : Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' Human-readable class name; NewCommon copies it into ClassNameAsWords, which DeleteRecord
    ''' uses in its failure message when no id is given.
    ''' </summary>
    Public Const ClassNameToText As String = "Schedule Months Of Year"
    ''' <summary>
    ''' Schema-qualified table name returned by TableName and used as the table key for every filter
    ''' that the nested FilterArguments sets.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[ScheduleMonthsOfYear]"
    Public Const DISPLAY_FIELDNAME As String = "ScheduleMonthsOfYearDescription"
    ''' <summary>
    ''' List query for non-provider clients; it aliases the code and description with spaced
    ''' headings for display, and ListAsDataTable combines it with the WHERE clause built from the
    ''' filter.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ScheduleMonthsOfYearId, ScheduleMonthsOfYearCode AS [Schedule Months Of Year Code], ScheduleMonthsOfYearDescription AS [Schedule Months Of Year Description] FROM [Core].[ScheduleMonthsOfYear]"
    ''' <summary>
    ''' Goes after the filter so list rows come back sorted by description.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ScheduleMonthsOfYearDescription"
#End Region

#Region "Fields"

#End Region

#Region "New"

	''' <summary>
	''' Does nothing in this class; unlike the constructors that take system arguments, it never
	''' runs NewCommon, so ClassNameAsWords and UsesDeletedDate are not set here.
	''' </summary>
	Public Sub New()
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		NewCommon(sysArgs, Nothing)
	End Sub

	''' <summary>
	''' Only runs the base constructor with the transaction; NewCommon is not called from here
	''' directly.
	''' </summary>
	Public Sub New(ByVal transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub

	''' <summary>
	''' Same setup as the sysArgs-only constructor, but it also keeps the transaction; the list
	''' methods use this form so that every loaded item shares the caller's transaction.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		NewCommon(sysArgs, transaction)
	End Sub

	''' <summary>
	''' Base setup runs first and the class settings follow it; UsesDeletedDate is True because this
	''' table marks removal through its DeletedDate column.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

#Region "Create Instance"
	''' <summary>
	''' Base-class code that needs a filter gets this class's nested FilterArguments, so its entries
	''' are keyed to this table and start with the default deleted-date parameter that its
	''' constructor adds.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
		Return New FilterArguments
	End Function
#End Region

#End Region

#Region "Properties"

#Region "GetPropertysFieldName"
''' <summary>
''' Translates a property's name into the column name used in filter arguments; for example, a
''' member named ID gives "ScheduleMonthsOfYearId", and ScheduleMonthsOfYearDescription matches
''' through DISPLAY_FIELDNAME. Any other name throws NotSupportedException, so a new filterable
''' property needs its own case here.
''' </summary>
Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
	' this function parses the property name into a field name which can be used to match the 'filterArgs'

	Dim fieldName As String	'value to return
	
	Select Case m.Name
		Case "ID"
			fieldName = "ScheduleMonthsOfYearId"
		Case "ScheduleMonthsOfYearCode"
			fieldName = "ScheduleMonthsOfYearCode"
		Case DISPLAY_FIELDNAME
			fieldName = DISPLAY_FIELDNAME
		Case "DeletedDate"
			fieldName = "DeletedDate"
		Case "CreatedDateTime"
			fieldName = "CreatedDateTime"
		Case "ConcurTimeStamp"
			fieldName = "ConcurTimeStamp"
		Case Else
			Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
	End Select

	Return fieldName

End Function
#End Region

#Region "GenericUIEnabled"

	''' <summary>
	''' Returns False for this class.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

#End Region

#Region "ToString"

    ''' <summary>
    ''' Returns UniqueDescription, so an instance displays as its code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#End Region

#Region "UniqueDescription"
' if FindMember is specified, it is used for this purpose.
' The idea is to provide a terse, human (non-geek) readable value which can be used to distinguish between referenced records
' which may be numerous in selection lists. Examples: Name, Description, Order Number, etc
' It is recommended that each class be updated with the name of a field which can be used to distinguish the record
' from its siblings.
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			' The builder starts empty, so the result is the code alone.
			Dim sb As New StringBuilder		'Use this object to build the string 

			If sb.Length > 0 Then
				sb.Append(", ")
			End If
			sb.Append(ScheduleMonthsOfYearCode)
			Return sb.ToString()
		End Get
	End Property

#End Region

#Region "FindMember"

	''' <summary>
	''' Names the code column, the same value that UniqueDescription returns.
	''' </summary>
	Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "ScheduleMonthsOfYearCode"
        End Get
    End Property

#End Region

#Region "PrimaryKeyFieldName"

    ''' <summary>
    ''' The id column is both the primary key and, through ValueMember, the value bound in lists.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ScheduleMonthsOfYearId"
        End Get
    End Property

#End Region

#Region "ValueMember"

	''' <summary>
	''' Same column as PrimaryKeyFieldName, so a list selection yields the record id.
	''' </summary>
	Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ScheduleMonthsOfYearId"
        End Get
    End Property

#End Region

#Region "DisplayMember"

	''' <summary>
	''' Lists display the description, while UniqueDescription and FindMember use the code.
	''' </summary>
	Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region "TableName"

	Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "ObjectHasBeenUpdated"
''' <summary>
''' Only passes through to the base class.
''' </summary>
Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
	Get
		Return MyBase.ObjectHasBeenUpdated
	End Get
End Property
#End Region

#Region "ID"
	''' <summary>
	''' A DBNull id reads as 0, the value that marks an unsaved record: OpenRecord refuses 0, and
	''' ValidateRecordUsingDatabase then compares the code against every other row.
	''' </summary>
	Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("ScheduleMonthsOfYearId")) Then
                Return 0
            Else
                Return mDataRow("ScheduleMonthsOfYearId")
            End If
        End Get

		Set
			' Both Nothing and DBNull store DBNull, so reading ID afterwards gives 0.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow("ScheduleMonthsOfYearId") = DBNull.Value
			Else
				mDataRow("ScheduleMonthsOfYearId") = value
			End If
		End Set
	End Property
#End Region

#Region "ScheduleMonthsOfYearCode"
	''' <summary>
	''' The setter trims, so " AB " is stored as "AB"; the attributes cap the code at 10 characters
	''' and mark it required, and ValidateRecord separately rejects an empty value.
	''' </summary>
	<DisplayName("Code")> <DataAnnotations.StringLength(10)> <[Required](ErrorMessage:="Code is required")> Public Property ScheduleMonthsOfYearCode() As String
        Get
            Return mDataRow("ScheduleMonthsOfYearCode")
        End Get

		Set
			mDataRow("ScheduleMonthsOfYearCode") = Trim(value)
		End Set
    End Property
#End Region

#Region "ScheduleMonthsOfYearDescription"
	''' <summary>
	''' Trimmed like the code; the attributes allow 50 characters, and ValidateRecord rejects an
	''' empty value.
	''' </summary>
	<DisplayName("Description")> <DataAnnotations.StringLength(50)> <[Required](ErrorMessage:="Description is required")> Public Property ScheduleMonthsOfYearDescription() As String
		Get
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get

		Set
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property
#End Region

#Region "DeletedDate"
	''' <summary>
	''' A record that has not been deleted holds Constants.EmptyDateValue here rather than DBNull.
	''' </summary>
	<DisplayName("Deleted Date")> <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get

		Set
			' Nothing for a DateTime is its default value, and it is replaced by EmptyDateValue so
			' that both mean not deleted; RecordIsDeleted then becomes True for any other date and
			' False otherwise.
			If value = Nothing Then
				value = Constants.EmptyDateValue
			End If
			RecordIsDeleted = (value <> Constants.EmptyDateValue)
			mDataRow("DeletedDate") = value
		End Set
    End Property
#End Region

#Region "CreatedDateTime"
	''' <summary>
	''' Read-only, and the insert command does not send it; a DBNull column, as in a row from
	''' mDataTableInit that AddNew has not filled, reads as Nothing.
	''' </summary>
	<DisplayName("Created Date Time")> <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get

    End Property
#End Region

#Region "ConcurTimeStamp"
	''' <summary>
	''' Row version used for optimistic concurrency: the UPDATE matches on it, a successful save
	''' stores the value the database returns, and IsTimeStampCurrent compares it; a DBNull column
	''' reads as Nothing.
	''' </summary>
	<DisplayName("Concur Time Stamp")> <DataAnnotations.UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get

		Set
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property
#End Region

#Region "RecordData"
	''' <summary>
	''' The getter converts the row to a dictionary through Data; the setter loads a dictionary into
	''' the row, creating one with NewData if there is none, and then rebuilds the state flags from
	''' the loaded values.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get

		Set(ByVal value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then
				NewData()
			End If
			Data.RecordDataToDataRow(value, mDataRow)
			' OldId takes the loaded id so that a later UPDATE's WhereId targets this row.
			OldId = ID
			' A loaded id of 0 makes the next SaveRecord insert instead of update.
			mbIsNew = (CInt(mDataRow("ScheduleMonthsOfYearId")) = 0)
			' Same rule as the DeletedDate setter: any date other than EmptyDateValue marks the
			' record deleted.
			RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property
#End Region

#End Region

#Region "Procedures"

#Region "mDataTableInit"
	''' <summary>
	''' Columns are added in the same order as FieldNames.ToArray. Defaults are 0 for the id, empty
	''' strings for the code and description, and EmptyDateValue for the deleted date, while
	''' CreatedDateTime has no default and stays DBNull until AddNew fills it.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn = New DataColumn("ScheduleMonthsOfYearId", GetType(Integer))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn("ScheduleMonthsOfYearCode", GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)
			col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
			col.DefaultValue = ""
			.Columns.Add(col)
			col = New DataColumn("DeletedDate", GetType(DateTime))
			col.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(col)
			col = New DataColumn("CreatedDateTime", GetType(DateTime))
			.Columns.Add(col)
			col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			col.DefaultValue = Nothing
			.Columns.Add(col)
		End With
	End Sub
#End Region

#Region "AddNew"
	''' <summary>
	''' The state flags are reset before the row is created, so the next save inserts and no earlier
	''' OldId is reused as an UPDATE key.
	''' </summary>
	Public Overrides Sub AddNew()
		'handles adding a new row to the table.
		'calls CreateDataTable() which defines the table's columns and types and creates into it, a new row.
		'This is assigned to dbRow. Default values are then set.

		mbIsNew = True
		' OldId 0 means there is no stored row behind this object yet.
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()

		'set some defaults

		Me.mDataRow.Item("CreatedDateTime") = DateTime.Now
		' Sets the same value as the column default, explicitly marking the new record as not
		' deleted.
		Me.mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
	End Sub
#End Region

#Region "Clone"
    ''' <summary>
    ''' Keeps the current field values but clears the id and the flags, so the next SaveRecord
    ''' inserts a copy; with the same code, ValidateRecordUsingDatabase finds the original (id 0
    ''' differs from the original's id) and rejects it, so the code has to change before saving.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("ScheduleMonthsOfYearId") = 0
    End Sub
#End Region

#Region "RecordExists"
    ''' <summary>
    ''' Passes through to the base check with the given filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As Interfaces.IFilterArguments) As Boolean
        'This function tests if a record exists on the database which matches the filter arguments
        Return MyBase.RecordExists(filterArgs)
    End Function

''' <summary>
''' DBNull counts as not existing; any other value is converted to Integer, where a non-numeric
''' value throws, and is checked with an id filter.
''' </summary>
Public Overrides Function RecordExists(Value As Object) As Boolean
    If IsDBNull(Value) Then
        Return False
    End If
    Dim filterArgs As New FilterArguments
	With filterArgs
		.ClearFilterParameters()
		.Id() = CType(Value, Integer)
	End With
	Return RecordExists(filterArgs)
End Function
#End Region

#Region "InitDataRow"

''' <summary>
''' A fresh instance, sharing the system arguments and transaction, supplies its empty table as a
''' template for a blank row, which the base overload then fills using the FieldNames list.
''' </summary>
Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
	Dim dt As DataTable = New ScheduleMonthsOfYear(mSysArgs, mDbTransaction).mDataTable
	Dim dr As DataRow = dt.NewRow
	MyBase.InitDataRow(dataRow, dr, FieldNames.ToArray())
End Sub

#End Region

#Region "GetIdByCode"
	''' <summary>
	''' Typed wrapper around the base code lookup, returning the id as an Integer.
	''' </summary>
	Public Overloads Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function
#End Region

#Region "GetFieldNames"

''' <summary>
''' Returns the same column list that InitDataRow passes to the base class.
''' </summary>
Public Overrides Function GetFieldNames() As String()
	Return FieldNames.ToArray()
End Function

#End Region

#Region "GetOpenRecordSelect"

''' <summary>
''' Selects the same columns that mDataTableInit defines, in the same order.
''' </summary>
Public Overrides Function GetOpenRecordSelect() As String
	Return "SELECT  ScheduleMonthsOfYearId, ScheduleMonthsOfYearCode, ScheduleMonthsOfYearDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleMonthsOfYear]"
End Function

#End Region

	#Region "OpenRecord"
	''' <summary>
	''' An id of 0 fails before any query runs; otherwise the id becomes the only filter set here
	''' and the base class runs the query.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As Interfaces.IMethodResult
		'Converts the id into a FilterArguments instance and calls the
		'OpenRecordByFilterArguments function to perform the query.

		If CType(value, Integer) = 0 Then
			' CType above throws for a value that cannot convert to Integer, such as a non-numeric
			' string, before this failure result is reached.
			Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
		End If

		Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.Id() = CType(value, Integer)
		End With
		Return OpenRecordByFilterArguments(filterArgs)

	End Function
#End Region

#Region "OpenRecordByFilterArguments"

Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Interfaces.IFilterArguments) As Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
End Function

''' <summary>
''' Filters on the code alone; if several rows share a code, which one is loaded depends on the base
''' OpenRecordByFilterArguments.
''' </summary>
Function OpenRecordByScheduleMonthsOfYearCode(ByVal scheduleMonthsOfYearCode As String) As Interfaces.IMethodResult

    'Opens the record(s) based on their `ScheduleMonthsOfYearCode`  property.
    'Returns an Interfaces.IMethodResult instance indicating if the record was succesfully opened or not.
    Dim filterArgs As New FilterArguments
    With filterArgs
        .ClearFilterParameters()
        .ScheduleMonthsOfYearCode() = scheduleMonthsOfYearCode
    End With
    Return OpenRecordByFilterArguments(filterArgs)

End Function
#End Region

#Region "RecordExistsForScheduleMonthsOfYearCode"

''' <summary>
''' True when RecordExists finds a row matching the code filter built here.
''' </summary>
Function RecordExistsForScheduleMonthsOfYearCode(ByVal scheduleMonthsOfYearCode As String) As Boolean

    Dim filterArgs As New FilterArguments
    With filterArgs
        .ClearFilterParameters()
        .ScheduleMonthsOfYearCode() = scheduleMonthsOfYearCode
    End With
    Return RecordExists(filterArgs)

End Function
#End Region

#Region "SaveRecord"
    ''' <summary>
    ''' Passes straight to the base class, which has no broadcast flag in this signature.
    ''' </summary>
    Public Overrides Function SaveRecord() As Interfaces.IMethodResult
		Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Main save: either hands the record to the provider or validates it and runs the SQL built by
    ''' SaveRecordDbCommandCreate.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Interfaces.IMethodResult
		Dim mr As New MethodResult
		Dim rAction As IObjectEvents.zalbeRexAction
		' The action is chosen before saving because mbIsNew is cleared after a successful insert,
		' and the audit and broadcast need the original action.
		If mbIsNew Then
			rAction = IObjectEvents.zalbeRexAction.rsa_Insert
		Else
			rAction = IObjectEvents.zalbeRexAction.rsa_Update
		End If
		' Dictionary and Web clients hand the whole save to DalvaVanProvider. The validation,
		' duplicate-code check, timestamp check and audit below run only for other client types.
		Select Case mSysArgs.ClientType
			' For provider clients, a False return gives DatabaseError, and events are broadcast
			' only after a successful save.
			Case ISystemArguments.ClientTypeIndex.Dictionary, ISystemArguments.ClientTypeIndex.Web
                Dim mr2 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr2.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(rAction, ID)
                    End If
                    mr2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr2.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return mr2
            Case Else
                ReOpenRequired = False  'must be set to False before validate record called
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Database checks append to the same list, so field errors, a duplicate code and a
                ' stale timestamp all come back together in one MethodResult.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' With nothing changed, Success returns without a database call, audit or
                ' broadcast.
                If Not HasChanges Then
                    Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
                End If
                Try
                    ' mbIsNew is passed as the insert flag, so the command choice and the
                    ' timestamp parameter direction agree.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim recordsSaved As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    If recordsSaved = 0 Then
                        'record must have been changed or deleted by another user
                        ReOpenRequired = True 'the recordset will need to be reopened if this transaction attempted by the user
                        ' Blocked returns before the id, timestamp or OldId change, so the object
                        ' keeps the values it was loaded with.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Blocked)
                    End If

                    If mbIsNew Then
                        ' The new identity comes back through the ReturnId output, so ID, and
                        ' afterwards OldId, refer to the inserted row.
                        mDataRow("ScheduleMonthsOfYearId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    If "ConcurTimeStamp".Length > 0 Then
                        ' Stores the timestamp that the database now holds, so a second save
                        ' without reopening still passes the timestamp check and the UPDATE's
                        ' WHERE clause.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit, AcceptChanges and the broadcast run only after the command has
                    ' written at least one row.
                    SaveRecordAudit(rAction)

                    ' Under DataRow rules the row's pending changes are cleared, so its current
                    ' values become its original values.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(rAction, ID)
                    End If

                    ' OldId follows the saved id so the next UPDATE's WhereId matches, and
                    ' clearing mbIsNew makes later saves update instead of insert.
                    OldId = ID
                    mbIsNew = False
                    mr.Result = IMethodResult.MethodResultStatus.Success

                Catch e As Exception
                    ' Any exception, including one from the audit or the broadcast after the row
                    ' was written, becomes this error result instead of propagating.
                    mr = New MethodResult("Error Saving Schedule Months Of Year", e)
                End Try

                Return mr
            End Select
        End Function

    ''' <summary>
    ''' Always throws, so checked-list saving cannot be used with this class.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Interfaces.IMethodResult
		Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
	End Function


#End Region

#Region "HasChanges"

    ''' <summary>
    ''' Passes through to the base class.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region "SaveRecordDbCommandCreate"

    ''' <summary>
    ''' mbIsNew, not bIsInsert, picks the INSERT or UPDATE text, while bIsInsert only sets the
    ''' direction of the timestamp parameter; SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim MyDbCommand As DbCommand = Nothing
        Dim MySQL As New StringBuilder
        If mbIsNew Then
            MyDbCommand = CreateInsertDbCommand(MyDb)
        Else
            MyDbCommand = CreateUpdateDbCommand(MyDb)
        End If
        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
        Return MyDbCommand
    End Function
#End Region

#Region "CreateInsertDbCommand"

    Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand
        Dim MySQL As New StringBuilder
        MySQL.Append("INSERT INTO [Core].[ScheduleMonthsOfYear](")
        MySQL.Append("ScheduleMonthsOfYearCode")
        MySQL.Append(", ScheduleMonthsOfYearDescription")
        MySQL.Append(", DeletedDate")

        MySQL.Append(") VALUES(")
        MySQL.Append(" @ScheduleMonthsOfYearCode")
        MySQL.Append(", @ScheduleMonthsOfYearDescription")
        MySQL.Append(", @DeletedDate")

        MySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleMonthsOfYear] WHERE ScheduleMonthsOfYearId= SCOPE_IDENTITY()")
        Dim sqlStringCommand As DbCommand = MyDb.GetSqlStringCommand(MySQL.ToString)
        MySQL = Nothing
        Return sqlStringCommand
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause matches both OldId and the
    ''' loaded timestamp, so a row that was changed since loading updates nothing and SaveRecord
    ''' returns Blocked, and the trailing SELECT then reads the row's current timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
        Dim MySQL As New StringBuilder
        MySQL.Append("UPDATE [Core].[ScheduleMonthsOfYear] SET ")
        MySQL.Append(SaveRecordUpdateSQLGet())
        MySQL.Append(" WHERE ScheduleMonthsOfYearId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        MySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleMonthsOfYear] WHERE ScheduleMonthsOfYearId=@WhereId")

        Dim sqlStringCommand As DbCommand = MyDb.GetSqlStringCommand(MySQL.ToString)
        ' WhereId is taken from OldId rather than ID, so the UPDATE targets the row as it was
        ' loaded.
        MyDb.AddInParameter(sqlStringCommand, "WhereId", DbType.Int32, OldId)
        MySQL = Nothing
        Return sqlStringCommand
    End Function

    ''' <summary>
    ''' Parameter values are read from the properties at the moment the command is built, so changes
    ''' made afterwards are not sent.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        MyDb.AddInParameter(MyDbCommand, "ScheduleMonthsOfYearCode", DbType.String, ScheduleMonthsOfYearCode)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, ScheduleMonthsOfYearDescription)
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast requires a SqlCommand and throws InvalidCastException for any other command
        ' type. On insert the timestamp is output only; on update it carries the loaded timestamp
        ' in and the new one out.
        Dim p As SqlParameter = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If
		' ReturnId returns the identity on insert and the WhereId value on update, and SaveRecord
		' reads it only after an insert.
		MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "Validation"
    ''' <summary>
    ''' Only emptiness is checked; because the setters trim, a value of spaces only, such as "   ",
    ''' is stored as "" and rejected here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Interfaces.IValidateRecordResult)
        'This function enables the validation of the properties of the object before they are saved to the database.
        'If any validation errors occur, you should create a new IValidateRecordResult instance with a relevant
        ' error message and add it to the below list, which this function should return.
        Dim errors = New List(Of Interfaces.IValidateRecordResult)()
        Dim errMsg As String 'holds message to return to caller if validation error occurs
        'check each mandatory string has a value:
		If String.IsNullOrEmpty(Me.ScheduleMonthsOfYearCode) Then
            errMsg = "Code must be specified."
            errors.Add(New ValidateRecordResult("ScheduleMonthsOfYearCode", errMsg))
        End If
		If String.IsNullOrEmpty(Me.ScheduleMonthsOfYearDescription) Then
			errMsg = "Description must be specified."
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, errMsg))
		End If
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same code: saving record 5 with code X while record 9 also has X
    ''' adds an error, record 5 itself is excluded by the "&lt;&gt;" id filter, and a new record
    ''' with id 0 is compared against every row. The timestamp check then adds its own error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Interfaces.IValidateRecordResult))
        Dim filterArgs As New FilterArguments
		With filterArgs
			.ClearFilterParameters()
			.ScheduleMonthsOfYearCode() = Me.ScheduleMonthsOfYearCode
			.Id("<>") = CInt(Me.ID)
		End With
		If Me.RecordCount(filterArgs) > 0 Then
            Dim errMsg As String = "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."
			errors.Add(New ValidateRecordResult("ScheduleMonthsOfYearCode", errMsg))
        End If

        'check timestamp is current

        If Not IsTimeStampCurrent() Then
            Dim errMsg As String = ConcurrencyErrorMessage
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", errMsg))
        End If

    End Sub


    ''' <summary>
    ''' Uses OldId and the timestamp held now, so the check refers to the row as it was loaded, and
    ''' the base overload does the comparison.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(Me.OldId)
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region "DeleteRecord"

    ''' <summary>
    ''' An id of 0 fails at once. Provider clients delegate the whole delete, and other clients open
    ''' the record, check that it may be deleted, delete its children, delete the row, and then
    ''' audit and broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Interfaces.IMethodResult

        'Core method used to delete the record.  Calls the virtual DeleteRecordOK method to check validity of deleting the record.
        Dim rAction As Interfaces.IObjectEvents.zalbeRexAction = Interfaces.IObjectEvents.zalbeRexAction.rsa_Delete

        If value.Equals(0) Then
            Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Failure, "Unable to delete " & Me.ClassNameAsWords & " & record where ScheduleMonthsOfYearId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Dictionary, ISystemArguments.ClientTypeIndex.Web
                Dim mr As New MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings, and a False return gives
                ' DatabaseError.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(rAction, value)
                    End If
                    mr.Result = Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = Interfaces.IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return mr
            Case Else
                Try
                    ' The record is opened into this same instance, so after the call the object
                    ' holds the values of the record being deleted.
                    Dim mr = OpenRecord(value)
                    ' If the open succeeded, DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, Success returns and nothing is deleted.
                    If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If
                    ' True is passed for ignoreWarnings, so warnings from DeleteRecordOK never
                    ' stop this delete, whatever the caller passed.
                    mr = DeleteRecordOK(value, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If
                    ' Children are handled before this row is deleted; here DeleteChildren returns
                    ' Success without deleting anything.
                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If

                    'delete this record
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = CType(value, Integer)
                    End With
                    ' The command is disposed after it runs, and the number of rows it affected is
                    ' not checked.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    ' The deleted flag, the audit and the broadcast follow only after the command
                    ' has run without an exception.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(rAction, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' A SqlException with this Number is turned into the message built by
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
                    ' exception gets the generic delete message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Schedule Months Of Year' Record: " & ex.Message, ex)
            End Try
        End Select

    End Function


	''' <summary>
	''' The result starts as Failure. For other clients no checks are defined, so the error and
	''' warning tests pass and the method returns Success.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As Interfaces.IMethodResult
		Dim mr As New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Failure)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Dictionary, ISystemArguments.ClientTypeIndex.Web
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
					mr.Result = Interfaces.IMethodResult.MethodResultStatus.Success
				Else
					mr.Result = Interfaces.IMethodResult.MethodResultStatus.Failure
				End If
				Return mr
			Case Else
				'General error checking for all objects should be put here

				'Ensure that no mr.WarningMessage is included above this line
				If Len(mr.ErrorMessage) > 0 Then
					'exit point if any general error checks above failed
					Return mr
				End If
				' With ignoreWarnings set, Success returns without the warning test below.
				If ignoreWarnings Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				End If
                'Ensure that no mr.ErrorMessage or mr.WarningMessage blocks the return of the following value
                If Len(mr.WarningMessage) > 0 Then
                    'an optional exit point if any general warning checks above failed
                    Return mr
                End If
                'Ensure that nothing occurs between the if condition immediately above this comment and the return statement
                mr.Result = Interfaces.IMethodResult.MethodResultStatus.Success
                Return mr
        End Select
    End Function

    ''' <summary>
    ''' Passes to the base overload with a new instance built only from mSysArgs, without this
    ''' instance's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New ScheduleMonthsOfYear(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' The new FilterArguments carries only the default deleted-date parameter from its
	''' constructor, and False is passed for both broadcasting and ignoring warnings.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult

        'Core method used to delete ALL RECORDS.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

#Region "DeleteChildren"

    ''' <summary>
    ''' Returns Success without deleting anything, since no child records are handled for this
    ''' class.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Interfaces.IMethodResult
        Try
            Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Schedule Months Of Year", ex)
        End Try
    End Function

#End Region

#Region "ReActivateRecord"
	''' <summary>
	''' Works on a separate instance, so this object's row is left untouched. Clearing DeletedDate
	''' also clears RecordIsDeleted, and the save then runs the full validation, so a duplicate code
	''' makes it fail and throw ApplicationException. Child records are reactivated only after this
	''' record has been saved.
	''' </summary>
	Public Overrides Sub ReActivateRecord(value As Object)

		'Reactivates a deleted record by setting the DeletedDate field to Nothing. If there are any child records to the multiparented record, these are
		'also reactivated.

		If "DeletedDate".Length = 0 Then
			Return
		End If
		Dim dat As New ScheduleMonthsOfYear(mSysArgs, mDbTransaction)
		Dim mr As IMethodResult = dat.OpenRecord(value)
		If mr.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(mr.ErrorMessage)
		End If
		dat.DeletedDate = Interfaces.Constants.EmptyDateValue
		mr = dat.SaveRecord()
		If Not mr.Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(mr.ErrorMessage)
		End If
		ReActivateChildRecords(value)
	End Sub
#End Region

#End Region

#End Region

#Region "Fetching Data"

#Region "ListAs"

#Region "ListAsScheduleMonthsOfYears"

	''' <summary>
	''' Passes a new FilterArguments, so only its default deleted-date parameter applies.
	''' </summary>
	Public Function ScheduleMonthsOfYears() As IQueryable(Of ScheduleMonthsOfYear)
        'This function retrieves an array of ScheduleMonthsOfYear instances. It's purpose is to allow data binding a list of ScheduleMonthsOfYear to a control.
       Return ScheduleMonthsOfYears(New FilterArguments)
    End Function

    ''' <summary>
    ''' Each row becomes a new instance that shares the system arguments and the transaction. The
    ''' IQueryable wraps an in-memory array, so LINQ applied to it runs after all rows are loaded,
    ''' not in SQL.
    ''' </summary>
    Private Function ScheduleMonthsOfYears(filterArgs As Interfaces.IFilterArguments) As IQueryable(Of ScheduleMonthsOfYear)
        'This function retrieves an array of ScheduleMonthsOfYear instances. It's purpose is to allow data binding a list of ScheduleMonthsOfYear to a control.
        Dim sqlQry As String
        Dim dt As DataTable
        Dim myScheduleMonthsOfYear As ScheduleMonthsOfYear
        Dim datas As List(Of ScheduleMonthsOfYear) = New List(Of ScheduleMonthsOfYear)

        sqlQry = "SELECT  ScheduleMonthsOfYearId, ScheduleMonthsOfYearCode, ScheduleMonthsOfYearDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleMonthsOfYear]"
        Try

            Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlQry, "")
                dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using
            For Each row As DataRow In dt.Rows
                myScheduleMonthsOfYear = New ScheduleMonthsOfYear(mSysArgs, mDbTransaction)
                myScheduleMonthsOfYear.OpenRecordByDataRow(row)
                datas.Add(myScheduleMonthsOfYear)
            Next
            Return datas.ToArray.AsQueryable
        Catch ex As Exception
            Throw ex
        End Try

    End Function
	''' <summary>
	''' Passes a new FilterArguments, so only its default deleted-date parameter applies.
	''' </summary>
	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments)
	End Function

	''' <summary>
	''' Provider clients get the provider's table. Other clients must leave OptionalStringArgument
	''' empty, since any other value throws SystemException, and the result is LIST_SQL with the
	''' filter's WHERE clause, ordered by description.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As Interfaces.IFilterArguments) As DataTable
		Dim sqlList As String
		Dim sqlOrderBy As String
		Dim groupBy As String
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Dictionary, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
			Case Else
				Select Case filterArgs.OptionalStringArgument
					Case ""
						sqlList = LIST_SQL
						sqlOrderBy = LIST_SQL_ORDER_BY
						groupBy = ""
					Case Else
						Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim filter As String = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlList, filter, sqlOrderBy, groupBy)
					Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
				End Using
		End Select

	End Function

	''' <summary>
	''' Uses a new FilterArguments with only its default deleted-date parameter.
	''' </summary>
	Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments)
	End Function
	''' <summary>
	''' Returns ID and Code columns for a combo box; only an empty OptionalStringArgument is
	''' accepted, and the base overload runs the query with the filter's WHERE clause.
	''' </summary>
	Overrides Function FetchListForComboControl(filterArgs As Interfaces.IFilterArguments) As DataTable
		Dim sqlList As String = ""
		Dim sqlOrderBy As String
		Dim sqlJoin As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlJoin = ""
				sqlOrderBy = ""
				sqlList = "SELECT  [Core].[ScheduleMonthsOfYear].ScheduleMonthsOfYearId As [ID], [Core].[ScheduleMonthsOfYear].ScheduleMonthsOfYearCode AS [Code] FROM [Core].[ScheduleMonthsOfYear]"

				sqlOrderBy = " ORDER BY .[Core].[ScheduleMonthsOfYear].ScheduleMonthsOfYearId ASC, .[Core].[ScheduleMonthsOfYear].ScheduleMonthsOfYearCode ASC"

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim filter As String = Data.CreateWhereFromArrayList(filterArgs)

		Return Me.FetchListForComboControl(filterArgs, sqlList, filter, sqlOrderBy, sqlJoin)
	End Function
	#End Region

	''' <summary>
	''' The code column, after GetMappedFieldNames maps it, is the single key that must be unique
	''' among the rows of the given table.
	''' </summary>
	Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
		Dim unique As String() = New String(0) {"ScheduleMonthsOfYearCode"}
		unique = GetMappedFieldNames(unique)
		Return Data.IsRecordUniqueInDataTable(datTable, row, unique)
	End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, so rows come back in the order the database returns them.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Interfaces.IFilterArguments) As Object
		'This function retrieves an array of ScheduleMonthsOfYear.ValueMember and ScheduleMonthsOfYear.DisplayMember values
		'filled from a datatable filled from a sql command based on the FilterArguments.
        Dim orderBySQL As String = ""
        Return FetchList(filterArgs, orderBySQL)

    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments. The columns are ID, Code,
    ''' Description, Deleted Date and Concur Time Stamp, and only an empty OptionalStringArgument is
    ''' accepted.
    ''' </summary>
    Overrides Function FetchList(ByVal filterArgs As Interfaces.IFilterArguments, ByVal orderBySQL As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If
        Dim sqlCols As String
        Dim sqlJoin As String
        Dim filter As String
        Select Case filterArgs.OptionalStringArgument
			Case ""
				sqlCols = "SELECT [Core].[ScheduleMonthsOfYear].ScheduleMonthsOfYearId AS [ID], [Core].[ScheduleMonthsOfYear].ScheduleMonthsOfYearCode AS [Code], [Core].[ScheduleMonthsOfYear].ScheduleMonthsOfYearDescription AS [Description], [Core].[ScheduleMonthsOfYear].DeletedDate AS [Deleted Date], [Core].[ScheduleMonthsOfYear].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[ScheduleMonthsOfYear] "
				sqlJoin = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		filter = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlCols, filter, orderBySQL, sqlJoin)

    End Function
#End Region

#Region "FetchDataSet"
	''' <summary>
	''' Provider clients delegate the fetch; for other clients no fetch name is supported, so every
	''' call throws SystemException.
	''' </summary>
	Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Interfaces.IFilterArguments) As DataSet
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Dictionary, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select
	End Function
    ''' <summary>
    ''' For non-provider clients no method name is supported: errmsg names the method and False is
    ''' returned.
    ''' </summary>
    Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Dictionary, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
					Case Else
						errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function
	''' <summary>
	''' Same pattern as the string overload: the provider handles it, and any other client gets
	''' False with the fetch name in errmsg.
	''' </summary>
	Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Dictionary, ISystemArguments.ClientTypeIndex.Web
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
			Case Else
				Select Case fetchName
					Case Else
						errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
	End Function


#End Region


#End Region

#Region "Properties common to subclass"

    ''' <summary>
    ''' Passes Nothing instead of a FilterArguments, so unlike ScheduleMonthsOfYears() no default
    ''' deleted-date parameter reaches Data.CreateCommand.
    ''' </summary>
    Public Function ListAsScheduleMonthsOfYears() As List(Of ScheduleMonthsOfYear)
        Return ListAsScheduleMonthsOfYears(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row-to-instance loop as ScheduleMonthsOfYears, but it returns the List
    ''' itself.
    ''' </summary>
    Private Function ListAsScheduleMonthsOfYears(filterArgs As Interfaces.IFilterArguments) As List(Of ScheduleMonthsOfYear)
        'This function retrieves a list of ScheduleMonthsOfYear instances. It's purpose is to allow a list to be data bound to a control.
        Dim sqlQry As String
        Dim dt As DataTable
        Dim myScheduleMonthsOfYear As ScheduleMonthsOfYear
        Dim datas As List(Of ScheduleMonthsOfYear) = New List(Of ScheduleMonthsOfYear)

        sqlQry = "SELECT  ScheduleMonthsOfYearId, ScheduleMonthsOfYearCode, ScheduleMonthsOfYearDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[ScheduleMonthsOfYear]"
        Try
            Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlQry, "")
                dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using
            For Each row As DataRow In dt.Rows
                myScheduleMonthsOfYear = New ScheduleMonthsOfYear(mSysArgs, mDbTransaction)
                myScheduleMonthsOfYear.OpenRecordByDataRow(row)
                datas.Add(myScheduleMonthsOfYear)
            Next
            Return datas
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Keeps rows whose DeletedDate is on or after value, using the "&gt;=" operator of the filter
    ''' property.
    ''' </summary>
    Function ScheduleMonthsOfYearsByDeletedDate(value As DateTime) As IQueryable(Of ScheduleMonthsOfYear)

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ScheduleMonthsOfYears(filterArgs)

	End Function
	''' <summary>
	''' Same DeletedDate "&gt;=" filter as the other ByDeletedDate helpers, applied through
	''' ListAsDataTable.
	''' </summary>
	Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsDataTable(filterArgs)

	End Function
	''' <summary>
	''' Same DeletedDate "&gt;=" filter, returning loaded instances in a List.
	''' </summary>
	Function ListAsScheduleMonthsOfYearsByDeletedDate(value As DateTime) As List(Of ScheduleMonthsOfYear)

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return ListAsScheduleMonthsOfYears(filterArgs)

	End Function
	''' <summary>
	''' Same DeletedDate "&gt;=" filter, applied to the combo list.
	''' </summary>
	Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return FetchListForComboControl(filterArgs)

	End Function
	''' <summary>
	''' Counts rows whose DeletedDate is on or after value.
	''' </summary>
	Function RecordCountByDeletedDate(value As DateTime) As Integer

		Dim filterArgs As New FilterArguments
		filterArgs.DeletedDate(">=") = value
		Return RecordCount(filterArgs)

	End Function

#End Region

#Region "FilterArguments"
	Partial Public Class FilterArguments : Inherits Core.BaseFilterArguments

#Region "Properties"

		''' <summary>
		''' Each filter property stores its table, column, DbType, value and comparison operator
		''' through SetFilter, with "=" by default; for example, Id("&lt;&gt;") = 5 excludes id 5.
		''' The getter returns the stored value, or 0 when none is set.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "ScheduleMonthsOfYearId", 0)
			End Get
			Set
				SetFilter(TABLE_NAME, "ScheduleMonthsOfYearId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters by code, and the getter returns "" when no code filter is set.
		''' </summary>
		Public Property ScheduleMonthsOfYearCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "ScheduleMonthsOfYearCode", "")
			End Get
			Set
				SetFilter(TABLE_NAME, "ScheduleMonthsOfYearCode", DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters by description through DISPLAY_FIELDNAME, and the getter returns "" when no
		''' filter is set.
		''' </summary>
		Public Property ScheduleMonthsOfYearDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Takes an operator like the other properties; the ByDeletedDate helpers use "&gt;=", and
		''' the getter returns Nothing when no filter is set.
		''' </summary>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a DeletedDate range from fromDate to toDate through the base SetDateRange.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		''' <summary>
		''' Filters by creation time with the given operator, and the getter returns Nothing when no
		''' filter is set.
		''' </summary>
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property
		''' <summary>
		''' Sets a CreatedDateTime range from fromDate to toDate through the base SetDateRange.
		''' </summary>
		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		''' <summary>
		''' Used by IsTimeStampCurrent to match the loaded timestamp as binary data.
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
			Set
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

#End Region

#Region "New"
		''' <summary>
		''' Every new FilterArguments, including those built by OpenRecord, RecordExists and the
		''' list methods, starts with the default deleted-date parameter.
		''' </summary>
		Public Sub New()

			AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

		End Sub
#End Region

	End Class
#End Region

#Region "FieldNames"
	Partial Public Class FieldNames
		''' <summary>
		''' Column names shared by ToArray, which InitDataRow and GetFieldNames use.
		''' </summary>
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const ScheduleMonthsOfYearCode As String = "ScheduleMonthsOfYearCode"
		Public Shared Function ToArray() As String()
			' The order matches the columns in mDataTableInit; the id and description names are
			' written as literals because this class defines no constants for them.
			Return New String() {"ScheduleMonthsOfYearId", ScheduleMonthsOfYearCode, "ScheduleMonthsOfYearDescription", DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function
	End Class
#End Region

End Class
