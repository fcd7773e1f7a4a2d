' Maps rows of the [Core].[FTPAccessDirection] table to a business object on the shared base
' class, holding the current record in mDataRow, whose columns DataTableInit builds. The nested
' FilterArguments class drives opening, counting, listing and deleting, and GetPropertysFieldName
' turns property names into column names for filter expressions. SaveRecord runs field validation,
' then database checks (duplicate name, concurrency timestamp), and only then SaveData.
' DeleteRecordOK refuses to delete while FtpAccess rows point at the id. The UI schema methods
' describe one editable name field plus the timestamp, and list FtpAccess as a dependant keyed on
' the primary key.
Option Strict Off
Option Explicit On

Imports System.Reflection
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core.WelteLix

Partial Public Class FtpAccessDirection
	Inherits Core.WelteLix.BaseBusinessClass
#Region "Class Constants"
	''' <summary>
	''' Schema-qualified and bracketed. FilterArguments uses it to qualify every filter column, and
	''' ListAsFtpAccessDirections selects straight from it.
	''' </summary>
	Public Const TABLE_NAME As String = "[Core].[FTPAccessDirection]"
	Public Const PRIMARY_KEY_FIELDNAME As String = "FTPAccessDirectionId"
	Public Const DISPLAY_FIELDNAME As String = "FTPAccessDirectionName"
	''' <summary>
	''' Used only by ListAsDataTable. The generated WHERE goes between this text and
	''' LIST_SQL_ORDER_BY.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT FTPAccessDirectionId, FTPAccessDirectionName AS [FTP Access Direction Name] FROM [Core].[FTPAccessDirection]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FTPAccessDirectionName"
#End Region
#Region "Enums"
	''' <summary>
	''' The [Core].[FTPAccessDirection] ids. Up and Down are the directions FtpFactory processes; they
	''' need a source or destination folder, hence their second names.
	''' </summary>
	Public Enum FtpAccessDirectionIndex
		''' <summary>
		''' Two names share each of the values 1 and 2, so Enum.ToString on those values can return
		''' either alias. Compare these members by numeric value, not by name.
		''' </summary>
		Up = 1
		UpSourceFolder = 1
		Down = 2
		DownDestinationFolder = 2
		''' <summary>
		''' Ids 3 to 5 each have a single name.
		''' </summary>
		UpNoSourceFolder = 3
		OtherEmailFileWrite = 4
		TorvoviaCustomerCare = 5
	End Enum
#End Region

#Region "Standard Syntax"
	Public Overrides Function CreateInstanceOfFilterArguments() As Interfaces.IFilterArguments
		Return New FtpAccessDirection.FilterArguments
	End Function

	''' <summary>
	''' Both "ID" and "Id" resolve to the primary key column. Any other property, such as
	''' UniqueDescription, throws NotSupportedException, so a filter on an unmapped property fails
	''' before any SQL is built.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Dim fieldName As String

		Select Case m.Name
			Case "ID", "Id"
				fieldName = PRIMARY_KEY_FIELDNAME
			Case "FtpAccessDirectionName"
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

	''' <summary>
	''' Shadows the base Id so callers get an Integer; Data.ObjToInt32 converts whatever the base
	''' holds.
	''' </summary>
	Public Shadows Property Id() As Integer
		Get
			Return Data.ObjToInt32(MyBase.Id)
		End Get
		Set(ByVal Value As Integer)
			MyBase.Id = Value
		End Set
	End Property

	Public Overloads Shared Function ClassAsWords() As String
		Return "Ftp Access Direction"
	End Function

	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Return FtpAccessDirectionName
		End Get
	End Property
#End Region


	Public Property FtpAccessDirectionName As String
		Get
			' The column default of "" set in DataTableInit means a fresh record reads as an empty
			' string rather than DBNull.
			Return CStr(mDataRow(DISPLAY_FIELDNAME))
		End Get
		Set(value As String)
			' Trimming on set means "  Up " is stored as "Up". Both the blank check in
			' ValidateRecord and the duplicate-name query therefore see trimmed text, and an
			' all-space name counts as blank.
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property

	Public Property DeletedDate() As Date
		Get
			Return CType(mDataRow("DeletedDate"), Date)
		End Get

		Set(ByVal Value As Date)
			' Assigning Nothing (Date.MinValue) is replaced by the EmptyDateValue sentinel.
			' RecordIsDeleted then becomes True only for a real date; for example, Nothing gives
			' EmptyDateValue and RecordIsDeleted False.
			If Value = Nothing Then
				Value = Interfaces.Constants.EmptyDateValue
			End If
			RecordIsDeleted = (Value <> Interfaces.Constants.EmptyDateValue)
			mDataRow("DeletedDate") = Value
		End Set

	End Property

	Public ReadOnly Property CreatedDateTime As Date
		Get
			' This column has no default, so a new record holds DBNull until SaveRecord stamps it
			' on add. Until then this returns Nothing, which is Date.MinValue.
			If IsDBNull(mDataRow("CreatedDateTime")) Then
				Return Nothing
			End If
			Return mDataRow("CreatedDateTime")
		End Get
	End Property

	Public Property ConcurTimeStamp As Byte()
		Get
			' An unsaved record has no timestamp, so this returns Nothing rather than failing the
			' cast.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
			Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
		End Get
		Set(value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

	Public Overrides ReadOnly Property MenuAttribs As Interfaces.MenuAttributes
		Get
			Return New Interfaces.MenuAttributes With {
				.MenuGroupName = "Core",
				.SchemaName = "Core",
				.Caption = ClassNameAsWords()
			}
		End Get
	End Property

	'Note: This only defines the group for each control - Not used if EditGroup used in (optional) EditUISchema()
	Public Overrides Function GetUIGroupControlProperties() As List(Of Interfaces.WelteLix.ControlGroupProperties)
		' Returns an empty list; the edit schema below puts its control in group 0.
		Dim grpList As New List(Of Interfaces.WelteLix.ControlGroupProperties)

		Return grpList

	End Function

	Public Overrides Function GetEditUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
		Dim list = New List(Of Interfaces.WelteLix.ControlProperties)()
		Dim ctrlProperties As Interfaces.WelteLix.ControlProperties

		' InitialValue is read from the current record, so the schema reflects whatever record is
		' open when this is called. MaxLength 50 and NonBlank match the rule that ValidateRecord
		' enforces on save.
		ctrlProperties = New Interfaces.WelteLix.ControlProperties With {
			.ControlGroupIndex = 0,
			.PropertyName = "FtpAccessDirectionName",
			.Caption = "FTPAccess Direction Name",
			.ControlTypeName = "TextEdit",
			.IgnoreValue = String.Empty,
			.InitialValue = FtpAccessDirectionName,
			.MaxLength = 50,
			.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.NonBlank
		}
		list.Add(ctrlProperties)

		' Adds the timestamp as a second control through the positional constructor, carrying the
		' record's current ConcurTimeStamp value.
		list.Add(New Interfaces.WelteLix.ControlProperties("ConcurTimeStamp", "ConcurTimeStamp", "TextEdit", Nothing, ConcurTimeStamp, True))

		Return list
	End Function

	Public Overrides Sub AfterDefaultPropertyValuesSet(genUI As Interfaces.IGenericUI)
		'Perform any required settings e.g. disable controls in Child classes etc.
	End Sub

	Public Overrides Function GetUIDependants() As List(Of Interfaces.WelteLix.BusinessObjectDependant)
		' FtpAccess is linked through the primary key field name, which is the same relationship
		' DeleteRecordOK counts before allowing a delete.
		Dim depObjectList = New List(Of Interfaces.WelteLix.BusinessObjectDependant) From {
			New Interfaces.WelteLix.BusinessObjectDependant() With {
				.DataObject = New FtpAccess(SysArgs),
				.ForeignKeyPropertyName = PRIMARY_KEY_FIELDNAME,
				.ListControlType = Interfaces.WelteLix.BusinessObjectDependant.ListControlTypeIndex.ListView}}

		Return depObjectList
	End Function

	Public Overrides Function GetFetchListUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
		Return New List(Of Interfaces.WelteLix.ControlProperties)()
	End Function

	Public Overrides Function GetReportCriteriaUISchema() As List(Of Interfaces.WelteLix.ControlProperties)
		Return New List(Of Interfaces.WelteLix.ControlProperties)()
	End Function

	Public Overrides Function ClassNameAsWords() As String
		Return "Ftp Access Direction"
	End Function

	Public Overrides Function GetModuleTableData() As Interfaces.ModuleTableDataValues
		' TableName returns TABLE_NAME, so the module data and the SQL in this class point at the
		' same table.
		Return New Interfaces.ModuleTableDataValues() _
			With {
				.Description = ClassAsWords(),
				.TableName = TableName,
				.ValueFieldName = PRIMARY_KEY_FIELDNAME,
				.DisplayFieldName = DISPLAY_FIELDNAME
			}
	End Function

	''' <summary>
	''' The base initialisation runs first, then the columns are added in the order
	''' FieldNames.ToArray lists them. mDataRow is created last so it picks up the defaults: Id 0,
	''' name "", DeletedDate EmptyDateValue, CreatedDateTime DBNull and ConcurTimeStamp Nothing.
	''' </summary>
	Public Overrides Sub DataTableInit()
		MyBase.DataTableInit()

		With mDataTable
			Dim c As DataColumn

			c = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(System.Int32))
			c.DefaultValue = 0
			.Columns.Add(c)

			c = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
			c.DefaultValue = ""
			.Columns.Add(c)

			c = New DataColumn("DeletedDate", GetType(System.DateTime))
			c.DefaultValue = Interfaces.Constants.EmptyDateValue
			.Columns.Add(c)

			c = New DataColumn("CreatedDateTime", GetType(System.DateTime))
			.Columns.Add(c)

			c = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
			c.DefaultValue = Nothing
			.Columns.Add(c)

			' Creating datarow with default values
			mDataRow = CreateDataRow()
		End With
	End Sub

	Public Overrides Sub AddNew()
		MyBase.AddNew()
	End Sub

	''' <summary>
	''' Builds an equality filter on the name and opens the matching record through the base.
	''' </summary>
	Public Function OpenRecordByFtpAccessDirectionName(ByVal ftpAccessDirectionName As String) As Interfaces.IMethodResult
		Return OpenRecordByFilterArguments(New FtpAccessDirection.FilterArguments() With {.FtpAccessDirectionName = ftpAccessDirectionName})
	End Function

	Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As System.Data.Common.DbDataReader)
		MyBase.OpenRecordByDataReaderRow(drReader)
	End Sub

	''' <summary>
	''' Checks only what the in-memory record can show. Database-backed checks live in
	''' ValidateRecordUsingDatabase, and SaveRecord runs both into one list.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of Interfaces.IValidateRecordResult)
		Dim errors As New List(Of Interfaces.IValidateRecordResult)
		If FtpAccessDirectionName.Length = 0 Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "FTPAccess Direction Name must be specified."))
		End If

		Return errors
	End Function

	''' <summary>
	''' Counts other rows with the same name. A new record has Id 0, so any existing row with that
	''' name counts. No DeletedDate filter is set, so deleted rows also count, which the error
	''' message points out.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of Interfaces.IValidateRecordResult))
		Dim args As New FtpAccessDirection.FilterArguments()

		With args
			' Starts from an empty filter set so only the name and id conditions below apply.
			.ClearFilterParameters()
			.FtpAccessDirectionName = FtpAccessDirectionName
			' The "<>" operator excludes the record itself. An edit that keeps its own name
			' therefore does not count as a duplicate.
			.Id("<>") = Id

		End With

		If RecordCountByFilterArguments(args) > 0 Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this FTPAccess Direction Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If

	End Sub

	Public Overrides Function IsTimeStampCurrent() As Boolean
		Dim bResult As Boolean

		If "ConcurTimeStamp".Length = 0 Then Return True
		' Checks the record with the in-memory timestamp through the base overload. The lookup
		' uses OldId, so an unsaved change to Id does not affect which row is checked.
		bResult = IsTimeStampCurrent(New FtpAccessDirection.FilterArguments With {
											.Id = CInt(OldId),
											.ConcurTimeStamp = ConcurTimeStamp})

		Return bResult
	End Function

	Public Overrides Function SaveRecord(bBroadCastEvents As Boolean) As Interfaces.IMethodResult
		Dim rslt As Interfaces.IMethodResult
		Dim retVal As Interfaces.IMethodResult = New MethodResult
		Dim eventAction As Interfaces.IObjectEvents.zalbeRexAction

		' CreatedDateTime is stamped only on add, and before validation. A failed save leaves the
		' stamp on the row, and a retry stamps it again.
		If IsNew Then
			eventAction = Interfaces.IObjectEvents.zalbeRexAction.Add
			mDataRow("CreatedDateTime") = Now
		Else
			eventAction = Interfaces.IObjectEvents.zalbeRexAction.Edit
		End If

		' Field errors come first and the database checks append to the same list. Any error
		' returns a MethodResult carrying the whole list, with nothing saved.
		Dim errors = ValidateRecord()
		ValidateRecordUsingDatabase(errors)
		If errors.Count > 0 Then
			rslt = New MethodResult(errors)
			Return rslt
		End If

		Dim errMsg As String = String.Empty
		Try
			' Save record data
			If Not SaveData(errMsg) Then
				rslt = New MethodResult(Interfaces.IMethodResult.MethodResultStatus.FatalError, errMsg)
				Return rslt
			End If

			' Events are raised only after a successful save, with Add or Edit chosen before
			' validation and the Id as it stands after saving.
			If bBroadCastEvents Then
				BroadCastEvents(eventAction, Id)
			End If

			retVal.Result = Interfaces.IMethodResult.MethodResultStatus.Success

		Catch ex As Exception
			retVal = New MethodResult(String.Concat("Error Saving ", ClassNameAsWords()), ex)
		End Try

		Return retVal
	End Function


	Public Overrides Function DeleteRecordOK(value As Object, Optional bIgnoreWarnings As Boolean = False) As Interfaces.IMethodResult
		Dim countOfAppSecurityParents As Integer = 0
		' The value is converted with CInt, so a non-numeric value throws here rather than
		' returning a DeleteError.
		Dim id As Integer = CInt(value)
		Dim warningSB = New StringBuilder()
		Dim errorSB = New StringBuilder()
		Dim rslt As Interfaces.IMethodResult

		' FtpAccess shares this object's transaction, so its count sees uncommitted changes made
		' in the same transaction.
		With New FtpAccess(SysArgs, mDbTransaction)
			countOfAppSecurityParents = .RecordCountByFilterArguments(New FtpAccess.FilterArguments() With {
																	  .FtpAccessDirectionId = id})

			If countOfAppSecurityParents > 0 Then
				' For example, id 2 with three FtpAccess rows gives "Ftp Access Direction
				' currently assigned to 3 … record(s), cannot delete", using FtpAccess's own class
				' words.
				errorSB.Append(String.Format("{0} currently assigned to {1} {2} record(s), cannot delete{3}", ClassNameAsWords, countOfAppSecurityParents, .ClassNameAsWords, vbCrLf))
			End If

		End With

		If errorSB.Length > 0 Then
			' A dependant count blocks the delete whatever bIgnoreWarnings says; warnings are
			' considered only when there are no errors.
			rslt = New MethodResult(Interfaces.IMethodResult.MethodResultStatus.DeleteError, errorSB.ToString)
		ElseIf bIgnoreWarnings Then
			rslt = New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
		Else
			If warningSB.Length > 0 Then
				rslt = New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success) With {.WarningMessage = warningSB.ToString}
			Else
				rslt = New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
			End If
		End If
		Return rslt
	End Function

	''' <summary>
	''' Reports success without removing anything. Dependent FtpAccess rows are refused up front by
	''' DeleteRecordOK instead of being cascaded here.
	''' </summary>
	Public Overrides Function DeleteChildren(value As Object, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
		Try
			Return True

		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Builds an equality filter on the name and hands it to the base delete, which applies to
	''' every matching row.
	''' </summary>
	Public Function DeleteRecordsByFtpAccessDirectionName(ByVal ftpAccessDirectionName As String, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Interfaces.IMethodResult
		Return DeleteRecordsByFilterArguments(New FtpAccessDirection.FilterArguments() With {.FtpAccessDirectionName = ftpAccessDirectionName}, broadCastEvents, ignoreWarnings)
	End Function

	Public Overrides Function FetchList(filterArgs As Interfaces.IFilterArguments, orderBySQL As String, hideDeletedRecords As Boolean) As Object
		Dim dat As DataTable
		Dim SQL As String = String.Empty
		Dim optionalWhere As String = String.Empty
		Dim qryArguments As FtpAccessDirection.FilterArguments

		' A missing filter becomes a fresh, empty one. The only supported mode is an empty
		' OptionalStringArgument; anything else throws.
		If filterArgs Is Nothing Then
			filterArgs = CreateInstanceOfFilterArguments()
		End If

		Select Case filterArgs.OptionalStringArgument
			Case ""
				' The aliases become the grid column names. The hiding code below looks up
				' "Deleted Date" and "ConcurTimeStamp" by name, so renaming an alias means
				' changing those lookups too.
				SQL = "SELECT [Core].[FTPAccessDirection].FTPAccessDirectionId AS [ID], [Core].[FTPAccessDirection].FTPAccessDirectionName AS [FTPAccess Direction Name], [Core].[FTPAccessDirection].DeletedDate AS [Deleted Date], [Core].[FTPAccessDirection].ConcurTimeStamp FROM [Core].[FTPAccessDirection] "

				optionalWhere = ""

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		If hideDeletedRecords Then
			' Writes a DeletedDate = EmptyDateValue condition onto the caller's own filter object,
			' so the caller sees that condition afterwards. A filter of another type fails this
			' DirectCast.
			DirectCast(filterArgs, FtpAccessDirection.FilterArguments).DeletedDate = Interfaces.Constants.EmptyDateValue
		End If

		dat = GetDataTable(filterArgs, SQL, orderBySQL, optionalWhere)

		' The ID column stays in the table but is hidden from display; SaveDataTableChanges reads
		' it back from position 0.
		dat.Columns(0).ColumnMapping = MappingType.Hidden

		If TypeOf filterArgs Is FtpAccessDirection.FilterArguments Then
			qryArguments = DirectCast(filterArgs, FtpAccessDirection.FilterArguments)
			If hideDeletedRecords Then
				dat.Columns("Deleted Date").ColumnMapping = MappingType.Hidden
			End If
			dat.Columns("ConcurTimeStamp").ColumnMapping = MappingType.Hidden
			' Marks the loaded rows as unchanged, so later edits are the only pending changes.
			dat.AcceptChanges()
		End If

		Return dat

	End Function

	''' <summary>
	''' Accepts only a table named "dat" plus the type name, for example "datFtpAccessDirection".
	''' Each row is read as id at position 0 and name at position 1 and saved on its own; failures
	''' are collected and the loop carries on.
	''' </summary>
	Public Overrides Function SaveDataTableChanges(datTable As DataTable, broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
		Dim errMsgs = New StringBuilder

		' One worker instance is reused for every row, sharing this object's transaction.
		With New FtpAccessDirection(SysArgs, mDbTransaction)
			Dim ID As Integer
			Dim rslt As Interfaces.IMethodResult

			If datTable.TableName = $"dat{Me.GetType().Name}" Then
				For Each dRow As DataRow In datTable.Rows
					ID = CInt(dRow.Item(0))
					' A row whose id does not open, such as a new row with id 0, is saved as a new
					' record.
					If .OpenRecord(ID).Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
						.AddNew()
					End If
					.FtpAccessDirectionName = CStr(dRow.Item(1))

					rslt = .SaveRecord(broadCastEvents)
					If rslt.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
						errMsgs.AppendLine(rslt.ErrorMessage)
					End If
				Next

			Else
				' No data table matched
				errMsg = $"DataTable Name [{datTable.TableName}] is not supported"
				Return False
			End If

		End With

		'Set the errMsg from the collected errors and return success IF (and only IF) nothing in errMsgs
		If errMsgs.Length > 0 Then
			errMsg = errMsgs.ToString
			Return False
		Else
			Return True
		End If
	End Function

	Public Function ListAsDataTable() As DataTable
		' Delegates to the overload with a new, empty filter argument object.
		Return ListAsDataTable(New Core.AppUserType.FilterArguments)
	End Function

	Public Function ListAsDataTable(ByVal filterArgs As Interfaces.IFilterArguments) As DataTable
		Dim strSQL As String
		Dim strSQLOrderBy As String
		Dim optionalWhere As String
		Dim strWhere As String

		' Same single supported mode as FetchList; any other OptionalStringArgument throws.
		Select Case filterArgs.OptionalStringArgument
			Case ""
				strSQL = LIST_SQL
				strSQLOrderBy = LIST_SQL_ORDER_BY

				optionalWhere = ""

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		strWhere = CreateWhereFromArrayList(filterArgs)

		' The command is disposed when the Using block ends, after the table has been returned.
		Using oCmd = CreateCommand(SysArgs, mDbTransaction, filterArgs, strSQL, strWhere, strSQLOrderBy, optionalWhere)
			Return ExecuteDataTable(SysArgs, mDbTransaction, oCmd)
		End Using
	End Function

	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(CreateInstanceOfFilterArguments)
	End Function

	Public Overrides Function FetchListForComboControl(filterArgs As Interfaces.IFilterArguments) As DataTable
		Dim SQL As String = String.Empty
		Dim where As String
		Dim orderBy As String
		Dim optionalWhere As String

		Select Case filterArgs.OptionalStringArgument
			Case ""
				optionalWhere = String.Empty
				orderBy = String.Empty
				' Returns ID and name only, for binding a combo's value and display text, sorted
				' ascending by name.
				SQL = "SELECT  [Core].[FTPAccessDirection].FTPAccessDirectionId As [ID], [Core].[FTPAccessDirection].FTPAccessDirectionName AS [FTPAccess Direction Name] FROM [Core].[FTPAccessDirection]"
				orderBy = " ORDER BY [Core].[FTPAccessDirection].FTPAccessDirectionName ASC"

			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		'WHERE argument added for any FIXED Filters e.g. as used when displaying a list
		where = CreateWhereFromArrayList(filterArgs)
		' Hands the prepared SQL pieces to the base overload, which runs the query.
		Return FetchListForComboControl(filterArgs, SQL, where, orderBy, optionalWhere)
	End Function

	Public Function ListAsFtpAccessDirections() As List(Of FtpAccessDirection)
		Return ListAsFtpAccessDirections(New FtpAccessDirection.FilterArguments())
	End Function

	''' <summary>
	''' Selects every column so OpenRecordByDataReaderRow can fill each entity. Each row gets its
	''' own instance sharing the transaction. There is no ORDER BY, so the list order is whatever
	''' the database returns.
	''' </summary>
	Private Function ListAsFtpAccessDirections(filterArgs As Interfaces.IFilterArguments) As List(Of FtpAccessDirection)
		Dim list As New List(Of FtpAccessDirection)
		Dim entity As FtpAccessDirection
		Dim sSQL As New StringBuilder
		Dim where As String
		Dim strSQL As String
		Dim dbCmd As System.Data.Common.DbCommand

		where = CreateWhereFromArrayList(filterArgs)
		strSQL = $"SELECT * FROM {TABLE_NAME}{where}"

		dbCmd = FilterArgsToDbCommand(SysArgs, strSQL, filterArgs)
		Try
			Using reader As System.Data.Common.DbDataReader = ExecuteReader(SysArgs, mDbTransaction, dbCmd)
				While reader.Read()
					entity = New FtpAccessDirection(SysArgs, mDbTransaction)
					entity.OpenRecordByDataReaderRow(reader)
					list.Add(entity)
				End While
			End Using

			Return list

		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Public Overrides ReadOnly Property TableName As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return PRIMARY_KEY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property DeletedDateFieldName As String
		Get
			Return "DeletedDate"
		End Get
	End Property

	Public Overrides ReadOnly Property TimeStampFieldName As String
		Get
			Return "ConcurTimeStamp"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayFieldNames As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides Function ObjectType() As String
		Return Me.GetType.Name
	End Function

	''' <summary>
	''' The transaction is optional. When given, it is passed to the base and reused by worker
	''' objects created from this one.
	''' </summary>
	Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, Optional ByRef dbTrans As System.Data.Common.DbTransaction = Nothing)
		MyBase.New(sysArgs, dbTrans)
	End Sub

	Public Overrides Sub NewCommon(dbTrans As System.Data.Common.DbTransaction)
		MyBase.NewCommon(dbTrans)
	End Sub

	Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		Public Sub New()
		End Sub

		''' <summary>
		''' The operator defaults to "=". Passing another, such as Id("&lt;&gt;") = 5, builds a
		''' not-equal condition on the primary key.
		''' </summary>
		Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property FtpAccessDirectionName(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The getter returns Nothing when no DeletedDate filter has been set; FetchList sets this
		''' to EmptyDateValue to hide deleted rows.
		''' </summary>
		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters DeletedDate between two dates through the base range helper instead of a single
		''' operator.
		''' </summary>
		Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(ByVal value As Date)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		''' <summary>
		''' Filters on the binary timestamp; IsTimeStampCurrent combines it with Id to match a row
		''' version.
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

	End Class

	Public Class FieldNames
		''' <summary>
		''' The array order must match the table's column order. The last three names refer to this
		''' class's own constants below, not to the record properties.
		''' </summary>
		Public Shared Function ToArray() As String()
			Dim rval() As String

			'NOTE:Must match order field are defined in table
			rval = New String() {"FTPAccessDirectionId",
									"FTPAccessDirectionName",
				DeletedDate,
				CreatedDateTime,
				ConcurTimeStamp}

			Return rval
		End Function

		''' <summary>
		''' Shared rather than Const, so it is a writable field initialised from
		''' PRIMARY_KEY_FIELDNAME.
		''' </summary>
		Public Shared PrimaryKey As String = PRIMARY_KEY_FIELDNAME
		Public Const FtpAccessDirectionName As String = DISPLAY_FIELDNAME

		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
	End Class

#Region "Child Class Methods and Declarations"
#End Region

End Class
