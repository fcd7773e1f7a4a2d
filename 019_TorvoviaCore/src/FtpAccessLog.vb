' Maps one row of the [Core].[FTPAccessLog] table onto a business object whose fields live in a
' single DataRow (mDataRow) built by DataTableInit. Typed properties read and write that row, and
' the linked FTP access, log type and application user records load lazily. Saving runs
' ValidateRecord first, then ValidateRecordUsingDatabase for the uniqueness of the FtpAccessId,
' Dated and AppUserId triple and for the concurrency timestamp, and only then SaveData. Listing
' methods join a fixed select to a nested FilterArguments object, whose properties become
' conditions on the same table. The UI schema methods describe the edit form, grid filter and
' report criteria controls.
Partial Public Class FtpAccessLog
	Inherits WelteLix.BaseBusinessClass
#Region "Class Constants"
	''' <summary>
	''' TABLE_NAME serves both as the table in the SQL text and as the key of every FilterArguments
	''' condition, so queries and filters agree on the table.
	''' </summary>
	Public Const TABLE_NAME As String = "[Core].[FTPAccessLog]"
	Public Const PRIMARY_KEY_FIELDNAME As String = "FTPAccessLogId"
	''' <summary>
	''' ExeName is the display field: UniqueDescription, GetModuleTableData and the edit schema all
	''' use it, and LIST_SQL_ORDER_BY sorts by it.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "ExeName"
	''' <summary>
	''' Aliases each column with a spaced caption for ListAsDataTable, while the key column keeps
	''' its raw name.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT FTPAccessLogId, FTPAccessId AS [FTP Access Id], FTPAccessLogTypeId AS [FTP Access Log Type Id], Dated AS [Dated], Details AS [Details], MachineName AS [Machine Name], ExeName AS [Exe Name], AppUserId AS [App User Id] FROM [Core].[FTPAccessLog]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ExeName"
#End Region

#Region " Constructor(s) & initialisation "

	''' <summary>
	''' Returns the nested FilterArguments, so a FetchList call given Nothing and the parameterless
	''' combo fetch both get filters keyed to this table.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As Interfaces.IFilterArguments
		Return New FilterArguments()
	End Function

	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		' This function should return the table field name for the property passed.
		' This is used by the DataGridView Fetchlist query SQL order by clauses.
		' A. Get the field name without the TABLE_NAME prefix.
		Dim result As String = String.Empty
		' Maps a property name to its table column, matching the column's capitalisation where it
		' differs, e.g. FtpAccessLogTypeId gives FTPAccessLogTypeId. Any name not listed throws
		' NotSupportedException, so a new property must be added here before it can be used in a
		' filter or sort.
		Select Case m.Name
			Case "ID" : result = PRIMARY_KEY_FIELDNAME
			Case "FtpAccessId" : result = "FTPAccessId"
			Case "FtpAccessLogTypeId" : result = "FTPAccessLogTypeId"
			Case "Dated" : result = "Dated"
			Case "Details" : result = "Details"
			Case "MachineName" : result = "MachineName"
			Case DISPLAY_FIELDNAME : result = DISPLAY_FIELDNAME
			Case "AppUserId" : result = "AppUserId"
			Case "DeletedDate" : result = "DeletedDate"
			Case "CreatedDateTime" : result = "CreatedDateTime"
			Case "ConcurTimeStamp" : result = "ConcurTimeStamp"
			Case Else : Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
		End Select
		Return result
	End Function


#End Region

#Region " Properties & Attributes "

	''' <summary>
	''' The base class holds the key as an untyped value, and Data.ObjToInt32 converts it for
	''' callers; the setter writes the Integer straight back.
	''' </summary>
	Public Property Id As Integer
		Get
			Return Data.ObjToInt32(MyBase.Id)
		End Get
		Set(value As Integer)
			MyBase.Id = value
		End Set
	End Property

	Public Shared Function ClassAsWords() As String
		Return "Ftp Access Log"
	End Function

	''' <summary>
	''' The description used in lists and messages is the ExeName alone, so two logs from the same
	''' executable share it.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription As String
		Get
			Return ExeName
		End Get
	End Property

	''' <summary>
	''' Foreign key to the FTP access record. DataTableInit gives it a default of 0, and
	''' ValidateRecord rejects 0 as not set.
	''' </summary>
	Public Property FtpAccessId As Integer
		Get
			Return mDataRow("FTPAccessId")
		End Get
		Set(ByVal value As Integer)
			mDataRow("FTPAccessId") = value
		End Set
	End Property

	''' <summary>
	''' Cached related object, reused across reads and reloaded only when its Id no longer matches
	''' FtpAccessId.
	''' </summary>
	Private mFtpAccess As FtpAccess
	''' <summary>
	''' On the first read this creates a blank FtpAccess that shares this record's transaction.
	''' Whenever the cached Id differs from FtpAccessId, it resets to a blank record for a key of 0
	''' or opens the record by key. Example: after FtpAccessId changes from 3 to 7, the next read
	''' calls OpenRecord(7), and later reads with the key still 7 return the cached object without a
	''' query.
	''' </summary>
	Public ReadOnly Property FtpAccess() As FtpAccess
		Get
			If mFtpAccess Is Nothing Then
				mFtpAccess = New FtpAccess(Me.SysArgs, mDbTransaction)
				mFtpAccess.AddNew()
			End If

			With mFtpAccess
				If .Id <> FtpAccessId Then
					If FtpAccessId = 0 Then
						.AddNew()
					Else
						Dim res As Interfaces.IMethodResult = .OpenRecord(FtpAccessId)
						If Not (res.Result = Interfaces.IMethodResult.MethodResultStatus.Success) Then
							' The cache is cleared before throwing, so the next read builds a new
							' object rather than reusing the one whose open failed.
							mFtpAccess = Nothing
							Throw New SystemException(String.Format("Unable To open {0} record. {1}", .ClassNameAsWords, res.ErrorMessage))
						End If
					End If
				End If
			End With

			Return mFtpAccess
		End Get
	End Property

	''' <summary>
	''' Foreign key to the log type, with the same 0-means-unset rule as FtpAccessId.
	''' </summary>
	Public Property FtpAccessLogTypeId As Integer
		Get
			Return mDataRow("FTPAccessLogTypeId")
		End Get
		Set(ByVal value As Integer)
			mDataRow("FTPAccessLogTypeId") = value
		End Set
	End Property

	Private mFtpAccessLogType As FtpAccessLogType
	''' <summary>
	''' Follows the same create, compare and reload steps as FtpAccess, keyed on FtpAccessLogTypeId.
	''' </summary>
	Public ReadOnly Property FtpAccessLogType() As FtpAccessLogType
		Get
			If mFtpAccessLogType Is Nothing Then
				mFtpAccessLogType = New FtpAccessLogType(Me.SysArgs, mDbTransaction)
				mFtpAccessLogType.AddNew()
			End If

			With mFtpAccessLogType
				If .Id <> FtpAccessLogTypeId Then
					If FtpAccessLogTypeId = 0 Then
						.AddNew()
					Else
						Dim res As Interfaces.IMethodResult = .OpenRecord(FtpAccessLogTypeId)
						If Not (res.Result = Interfaces.IMethodResult.MethodResultStatus.Success) Then
							mFtpAccessLogType = Nothing
							Throw New SystemException(String.Format("Unable To open {0} record. {1}", .ClassNameAsWords, res.ErrorMessage))
						End If
					End If
				End If
			End With

			Return mFtpAccessLogType
		End Get
	End Property

	''' <summary>
	''' Together with FtpAccessId and AppUserId, Dated forms the triple that
	''' ValidateRecordUsingDatabase keeps unique and that the ...ByFtpAccessIdDatedAppUserId methods
	''' look up.
	''' </summary>
	Public Property Dated As DateTime
		Get
			Return mDataRow("Dated")
		End Get
		Set(ByVal value As DateTime)
			mDataRow("Dated") = value
		End Set
	End Property

	Public Property Details As String
		Get
			Return mDataRow("Details")
		End Get
		Set(ByVal value As String)
			' The text setters trim their input, so a whitespace-only value is stored as empty and
			' ValidateRecord then reports it as missing.
			mDataRow("Details") = Trim(value)
		End Set
	End Property

	Public Property MachineName As String
		Get
			Return mDataRow("MachineName")
		End Get
		Set(ByVal value As String)
			mDataRow("MachineName") = Trim(value)
		End Set
	End Property

	Public Property ExeName As String
		Get
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(ByVal value As String)
			mDataRow(DISPLAY_FIELDNAME) = Trim(value)
		End Set
	End Property

	''' <summary>
	''' Foreign key to the application user; ValidateRecord requires it to be non-zero.
	''' </summary>
	Public Property AppUserId As Integer
		Get
			Return mDataRow("AppUserId")
		End Get
		Set(ByVal value As Integer)
			mDataRow("AppUserId") = value
		End Set
	End Property

	Private mAppUser As AppUser
	''' <summary>
	''' Uses the same lazy pattern as FtpAccess, keyed on AppUserId. Here the cached ID is converted
	''' with CInt before the comparison, and the error text comes from the AppUser's ToWords.
	''' </summary>
	Public ReadOnly Property AppUser() As AppUser
		Get
			If mAppUser Is Nothing Then
				mAppUser = New AppUser(Me.SysArgs, mDbTransaction)
				mAppUser.AddNew()
			End If

			With mAppUser
				If CInt(.ID) <> AppUserId Then
					If AppUserId = 0 Then
						.AddNew()
					Else
						Dim res As Interfaces.IMethodResult = .OpenRecord(AppUserId)
						If Not (res.Result = Interfaces.IMethodResult.MethodResultStatus.Success) Then
							mAppUser = Nothing
							Throw New SystemException(String.Format("Unable To open {0} record. {1}", .ToWords, res.ErrorMessage))
						End If
					End If
				End If
			End With

			Return mAppUser
		End Get
	End Property

	''' <summary>
	''' Soft delete: any date other than the empty-date constant marks the record deleted.
	''' </summary>
	Public Property DeletedDate As DateTime
		Get
			Return mDataRow("DeletedDate")
		End Get
		Set(ByVal value As DateTime)
			' Date.MinValue is normalised to the empty-date constant, so callers can clear a
			' deletion with either value. RecordIsDeleted is then derived from the normalised
			' value, so it is True only for a real date.
			If value = Date.MinValue Then value = Interfaces.Constants.EmptyDateValue
			MyBase.RecordIsDeleted = value <> Interfaces.Constants.EmptyDateValue
			mDataRow("DeletedDate") = value
		End Set
	End Property

	''' <summary>
	''' The column has no default, so a record not yet saved holds DBNull here; the getter maps that
	''' to Date.MinValue instead of failing the conversion.
	''' </summary>
	Public ReadOnly Property CreatedDateTime As DateTime
		Get
			If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue Else Return mDataRow("CreatedDateTime")
		End Get
	End Property

	''' <summary>
	''' Row version for optimistic concurrency, with DBNull returned as Nothing. IsTimeStampCurrent
	''' sends this value to the database for comparison.
	''' </summary>
	Public Property ConcurTimeStamp As Byte()
		Get
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return mDataRow("ConcurTimeStamp")
		End Get
		Set(ByVal value As Byte())
			mDataRow("ConcurTimeStamp") = value
		End Set
	End Property

#End Region

#Region " Extra Methods & Functions "

#End Region

#Region " User Interface (UI) "

	''' <summary>
	''' Places the class in the Core menu group and schema, captioned by ClassNameAsWords.
	''' </summary>
	Public Overrides ReadOnly Property MenuAttribs() As Interfaces.MenuAttributes
		Get
			Return New Interfaces.MenuAttributes With {.MenuGroupName = "Core", .SchemaName = "Core", .Caption = ClassNameAsWords()}
		End Get
	End Property

	''' <summary>
	''' No control groups are defined, so every edit control sits in group index 0 with no group
	''' settings.
	''' </summary>
	Public Overrides Function GetUIGroupControlProperties() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlGroupProperties)
		Return New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlGroupProperties)
	End Function

	''' <summary>
	''' Builds the edit form with seven controls in group 0, each marked Required and seeded with
	''' InitialValue from the current row. IgnoreValue is the value treated as empty: 0 for lookups,
	''' String.Empty for text and Date.MinValue for Dated. Each lookup gets a fresh related object
	''' for its list, created without this record's transaction.
	''' </summary>
	Public Overrides Function GetEditUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
		Dim UISchema As New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)

		' ================================================================================
		Dim CP0 As New Interfaces.WelteLix.ControlProperties() With {
			.ControlGroupIndex = 0,
			.PropertyName = "FtpAccessId",
			.Caption = "FTP Access",
			.ControlTypeName = "LookUpEdit",
			.IgnoreValue = 0,
			.InitialValue = FtpAccessId,
			.LookUpDataObject = New FtpAccess(Me.SysArgs),
			.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Required
			}
		UISchema.Add(CP0)

		' ================================================================================
		Dim CP1 As New Interfaces.WelteLix.ControlProperties() With {
			.ControlGroupIndex = 0,
			.PropertyName = "FtpAccessLogTypeId",
			.Caption = "Type",
			.ControlTypeName = "LookUpEdit",
			.IgnoreValue = 0,
			.InitialValue = FtpAccessLogTypeId,
			.LookUpDataObject = New FtpAccessLogType(Me.SysArgs),
			.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Required
			}
		UISchema.Add(CP1)

		' ================================================================================
		Dim CP2 As New Interfaces.WelteLix.ControlProperties() With {
			.ControlGroupIndex = 0,
			.PropertyName = "Dated",
			.Caption = "Dated",
			.ControlTypeName = "DateEdit",
			.IgnoreValue = Date.MinValue,
			.InitialValue = Dated,
			.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Required
			}
		UISchema.Add(CP2)

		' ================================================================================
		Dim CP3 As New Interfaces.WelteLix.ControlProperties() With {
			.ControlGroupIndex = 0,
			.PropertyName = "Details",
			.Caption = "Details",
			.ControlTypeName = "MemoEdit",
			.IgnoreValue = String.Empty,
			.InitialValue = Details,
			.MaxLength = 0,
			.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Required
			}
		UISchema.Add(CP3)

		' ================================================================================
		Dim CP4 As New Interfaces.WelteLix.ControlProperties() With {
			.ControlGroupIndex = 0,
			.PropertyName = "MachineName",
			.Caption = "Machine Name",
			.ControlTypeName = "TextEdit",
			.IgnoreValue = String.Empty,
			.InitialValue = MachineName,
			.MaxLength = 255,
			.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Required
			}
		UISchema.Add(CP4)

		' ================================================================================
		Dim CP5 As New Interfaces.WelteLix.ControlProperties() With {
			.ControlGroupIndex = 0,
			.PropertyName = DISPLAY_FIELDNAME,
			.Caption = "Exe Name",
			.ControlTypeName = "TextEdit",
			.IgnoreValue = String.Empty,
			.InitialValue = ExeName,
			.MaxLength = 255,
			.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Required
			}
		UISchema.Add(CP5)

		' ================================================================================
		Dim CP6 As New Interfaces.WelteLix.ControlProperties() With {
			.ControlGroupIndex = 0,
			.PropertyName = "AppUserId",
			.Caption = "App User",
			.ControlTypeName = "LookUpEdit",
			.IgnoreValue = 0,
			.InitialValue = AppUserId,
			.OldLookUpDataObject = New AppUser(Me.SysArgs),
			.ValidationMethod = Interfaces.WelteLix.ControlProperties.ValidationMethodIndex.Required
			}
		UISchema.Add(CP6)

		' ================================================================================
		UISchema.Add(New Interfaces.WelteLix.ControlProperties("ConcurTimeStamp", "ConcurTimeStamp", "TextEdit", Nothing, ConcurTimeStamp, True))

		Return UISchema
	End Function

	Public Overrides Sub AfterDefaultPropertyValuesSet(ByVal genUI As Interfaces.IGenericUI)

	End Sub

	''' <summary>
	''' No dependant objects are reported for the UI.
	''' </summary>
	Public Overrides Function GetUIDependants() As System.Collections.Generic.List(Of Interfaces.WelteLix.BusinessObjectDependant)
		Return New System.Collections.Generic.List(Of Interfaces.WelteLix.BusinessObjectDependant)
	End Function

	''' <summary>
	''' Grid filter controls: lookups on the three foreign keys, in the same order as the report
	''' criteria.
	''' </summary>
	Public Overrides Function GetFetchListUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
		Dim UISchema As New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
		Dim CP1 As New Interfaces.WelteLix.ControlProperties(0, "FtpAccessId", "FTP Access", "LookUpEdit", 0, 0, New FtpAccess(Me.SysArgs))
		UISchema.Add(CP1)
		Dim CP2 As New Interfaces.WelteLix.ControlProperties(0, "FtpAccessLogTypeId", "Type", "LookUpEdit", 0, 0, New FtpAccessLogType(Me.SysArgs))
		UISchema.Add(CP2)
		Dim CP3 As New Interfaces.WelteLix.ControlProperties(0, "AppUserId", "App User", "LookUpEdit", 0, 0, New AppUser(Me.SysArgs))
		UISchema.Add(CP3)
		Return UISchema
	End Function

	''' <summary>
	''' Same list as GetFetchListUISchema; change both together so grid and report filtering stay
	''' consistent.
	''' </summary>
	Public Overrides Function GetReportCriteriaUISchema() As System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
		Dim UISchema As New System.Collections.Generic.List(Of Interfaces.WelteLix.ControlProperties)
		Dim CP1 As New Interfaces.WelteLix.ControlProperties(0, "FtpAccessId", "FTP Access", "LookUpEdit", 0, 0, New FtpAccess(Me.SysArgs))
		UISchema.Add(CP1)
		Dim CP2 As New Interfaces.WelteLix.ControlProperties(0, "FtpAccessLogTypeId", "Type", "LookUpEdit", 0, 0, New FtpAccessLogType(Me.SysArgs))
		UISchema.Add(CP2)
		Dim CP3 As New Interfaces.WelteLix.ControlProperties(0, "AppUserId", "App User", "LookUpEdit", 0, 0, New AppUser(Me.SysArgs))
		UISchema.Add(CP3)
		Return UISchema
	End Function

	Public Overrides Function ClassNameAsWords() As String
		Return "Ftp Access Log"
	End Function

	''' <summary>
	''' Module metadata: the description from ClassAsWords paired with the table, key and display
	''' field names.
	''' </summary>
	Public Overrides Function GetModuleTableData() As Interfaces.ModuleTableDataValues
		Return New Interfaces.ModuleTableDataValues With {.Description = ClassAsWords, .TableName = TableName, .ValueFieldName = PRIMARY_KEY_FIELDNAME, .DisplayFieldName = DISPLAY_FIELDNAME}
	End Function

	''' <summary>
	''' Builds the in-memory row schema after the base setup. Column names must match those used by
	''' the properties and the database, and their order matches FieldNames.ToArray. The defaults
	''' give a new record 0 keys, empty strings and the empty-date constant.
	''' </summary>
	Public Overrides Sub DataTableInit()
		MyBase.DataTableInit()
		Dim col As DataColumn
		With mDataTable
			col = New DataColumn(PRIMARY_KEY_FIELDNAME, GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
			col = New DataColumn("FTPAccessId", GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
			col = New DataColumn("FTPAccessLogTypeId", GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
			col = New DataColumn("Dated", GetType(DateTime)) : col.DefaultValue = Interfaces.Constants.EmptyDateValue : .Columns.Add(col)
			col = New DataColumn("Details", GetType(String)) : col.DefaultValue = "" : .Columns.Add(col)
			col = New DataColumn("MachineName", GetType(String)) : col.DefaultValue = "" : .Columns.Add(col)
			col = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : col.DefaultValue = "" : .Columns.Add(col)
			col = New DataColumn("AppUserId", GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
			col = New DataColumn("DeletedDate", GetType(DateTime)) : col.DefaultValue = Interfaces.Constants.EmptyDateValue : .Columns.Add(col)
			' No default, so the column stays DBNull until SaveRecord stamps it for a new record.
			col = New DataColumn("CreatedDateTime", GetType(DateTime)) : .Columns.Add(col)
			col = New DataColumn("ConcurTimeStamp", GetType(Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
		End With
		' The row is created only after all columns exist, so it picks up every default set above.
		mDataRow = CreateDataRow()
	End Sub

	''' <summary>
	''' Defers entirely to the base; no field defaults are set here beyond the column defaults.
	''' </summary>
	Public Overrides Sub AddNew()
		MyBase.AddNew()
	End Sub

	''' <summary>
	''' Opens the record by the same triple the uniqueness check guards. Note that the check also
	''' counts soft-deleted rows.
	''' </summary>
	Public Function OpenRecordByFtpAccessIdDatedAppUserId(ByVal ftpAccessId As Integer, ByVal dated As DateTime, ByVal appUserId As Integer) As Interfaces.IMethodResult
		Dim args As New FilterArguments
		args.FtpAccessId = ftpAccessId
		args.Dated = dated
		args.AppUserId = appUserId
		Return Me.OpenRecordByFilterArguments(args)
	End Function

	''' <summary>
	''' Loading from a reader is left to the base, which fills mDataRow from the reader's current
	''' row.
	''' </summary>
	Public Overrides Sub OpenRecordByDataReaderRow(ByVal drReader As System.Data.Common.DbDataReader)
		MyBase.OpenRecordByDataReaderRow(drReader)
	End Sub

	''' <summary>
	''' Client-side checks with no database access. Each failing field adds one result keyed by its
	''' column name, so several errors can come back together, and an empty list means the record
	''' passed. For Dated, only Date.MinValue counts as missing.
	''' </summary>
	Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Interfaces.IValidateRecordResult)
		Dim errors As New System.Collections.Generic.List(Of Interfaces.IValidateRecordResult)
		If FtpAccessId = 0 Then errors.Add(New ValidateRecordResult("FTPAccessId", "FTP Access must be specified."))
		If FtpAccessLogTypeId = 0 Then errors.Add(New ValidateRecordResult("FTPAccessLogTypeId", "Type must be specified."))
		If Dated = Date.MinValue Then errors.Add(New ValidateRecordResult("Dated", "Dated must be specified."))
		If Details.Length = 0 Then errors.Add(New ValidateRecordResult("Details", "Details must be specified."))
		If MachineName.Length = 0 Then errors.Add(New ValidateRecordResult("MachineName", "Machine Name must be specified."))
		If ExeName.Length = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Exe Name must be specified."))
		If AppUserId = 0 Then errors.Add(New ValidateRecordResult("AppUserId", "App User must be specified."))
		Return errors
	End Function

	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Interfaces.IValidateRecordResult))
		' Perform all server side database validation here. 
		' Must add any errors found to the [errors] List parameter.
		' Example ...  http://www.devx.com/SpecialReports/Article/33557/0/page/3

		' User may not of changed primary field(s) therefore a record for the current (refreshed) 
		' primary field(s) will exist. Exclude this record from select query.

		If Not (SkipDbUniquesness And IsNew) Then
			' Unless SkipDbUniquesness is set on a new record, this counts other rows with the
			' same FtpAccessId, Dated and AppUserId. The "<>" operator on Id excludes this
			' record's own row, so an unchanged update does not collide with itself. DeletedDate
			' is not filtered, so a soft-deleted duplicate also blocks the save, as the error
			' message hints. Example: saving record 12 when record 20 holds the same triple gives
			' a tally of 1 and one error.
			Dim args As New FilterArguments
			args.FtpAccessId = FtpAccessId
			args.Dated = Dated
			args.AppUserId = AppUserId
			args.Id("<>") = Id
			Dim intTally As Integer
			Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(Me.SysArgs.Db, mDbTransaction, args, "SELECT COUNT(FTPAccessLogId) AS Tally FROM [Core].[FTPAccessLog]")
				intTally = Data.ExecuteScalar(Of Integer)(Me.SysArgs, mDbTransaction, cmd, 0)
			End Using
			If intTally > 0 Then
				errors.Add(New ValidateRecordResult(PRIMARY_KEY_FIELDNAME, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
			End If
		End If

		' The concurrency check runs for new and existing records alike, and its error is added
		' alongside any uniqueness error.
		If Not IsTimeStampCurrent() Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	''' <summary>
	''' Builds a filter from OldId and the in-memory ConcurTimeStamp rather than from Id, and lets
	''' the base overload give the answer.
	''' </summary>
	Public Overrides Function IsTimeStampCurrent() As Boolean
		' Returns True if current record has not being altered in database, else False.
		' This will occur when another user saves the record before this instance.
		' Use when saving the current record.
		If "ConcurTimeStamp".Length = 0 Then Return True
		Dim args As New FilterArguments
		args.Id = OldId
		args.ConcurTimeStamp = ConcurTimeStamp
		Return Me.IsTimeStampCurrent(args)
	End Function

	''' <summary>
	''' The add or update action is decided from IsNew before anything is written, so the broadcast
	''' after the save reports the right one. A new record gets CreatedDateTime = Now before
	''' validation, so the stamp stays on the row even when validation then fails. Errors from both
	''' validation steps come back as one result without touching the database.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal bBroadCastEvents As Boolean) As Interfaces.IMethodResult
		Dim result As Interfaces.IMethodResult
		Dim res = New MethodResult        ' OK
		Dim action As Interfaces.IObjectEvents.zalbeRexAction

		If IsNew Then
			action = Interfaces.IObjectEvents.zalbeRexAction.Add
			mDataRow("CreatedDateTime") = Now
		Else
			action = Interfaces.IObjectEvents.zalbeRexAction.Update
		End If

		Dim valres As List(Of Interfaces.IValidateRecordResult) = ValidateRecord()
		ValidateRecordUsingDatabase(valres)
		If valres.Count > 0 Then
			result = New MethodResult(valres)
		Else
			Dim ErrMsg As String = String.Empty
			Try
				' When SaveData returns False, the method returns at once with Exception status
				' and SaveData's message, skipping the broadcast.
				If Not SaveData(ErrMsg) Then
					Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Exception, ErrMsg)
				End If
				' Broadcast change events
				If bBroadCastEvents Then
					' Events go out only after a successful write and carry the Id as it stands
					' after SaveData.
					BroadCastEvents(action, Me.Id)
				End If
				res.Result = Interfaces.IMethodResult.MethodResultStatus.Success
			Catch ex As Exception
				' Any exception, including one raised while broadcasting, becomes a failed result
				' instead of propagating.
				res = New MethodResult("Error Saving " & Me.ClassNameAsWords, ex)
			End Try
			result = res
		End If
		Return result
	End Function

	''' <summary>
	''' Order of checks: text in errorSB blocks with BusinessConstraint; otherwise bIgnoreWarnings
	''' returns plain Success, and text in warningSB returns Success with WarningMessage set.
	''' Nothing is appended to either builder as written, so the result is always Success.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, Optional ByVal bIgnoreWarnings As Boolean = False) As Interfaces.IMethodResult
		Dim intID As Integer = value
		Dim errorSB As New System.Text.StringBuilder
		Dim warningSB As New System.Text.StringBuilder
		If errorSB.Length > 0 Then Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.BusinessConstraint, errorSB.ToString)
		If bIgnoreWarnings = True Then Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
		If warningSB.Length > 0 Then Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success) With {.WarningMessage = warningSB.ToString}
		Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
	End Function

	Public Overrides Function DeleteChildren(ByVal value As Object, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean, ByRef errMsg As String) As Boolean
		Try
			Return True
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Deletes every record matching the triple through the base filter delete, passing the event
	''' and warning flags through.
	''' </summary>
	Public Function DeleteRecordsByFtpAccessIdDatedAppUserId(ByVal ftpAccessId As Integer, ByVal dated As DateTime, ByVal appUserId As Integer, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Interfaces.IMethodResult
		Dim args As New FilterArguments
		args.FtpAccessId = ftpAccessId
		args.Dated = dated
		args.AppUserId = appUserId
		Return Me.DeleteRecordsByFilterArguments(args, broadCastEvents, ignoreWarnings)
	End Function

	''' <summary>
	''' Returns a DataTable for the grid. Only an empty OptionalStringArgument is supported; any
	''' other value throws.
	''' </summary>
	Public Overloads Overrides Function FetchList(ByVal filterArgs As Interfaces.IFilterArguments, ByVal orderBySQL As String, ByVal hideDeletedRecords As Boolean) As Object
		' Returns a List or DataTable of the objected business object as specified by the filterArgs 
		If filterArgs Is Nothing Then filterArgs = CreateInstanceOfFilterArguments()
		Dim sel As String = String.Empty
		Dim whr As String = String.Empty
		' The default sort is newest first.
		If orderBySQL.Length = 0 Then orderBySQL = " ORDER BY FTPAccessLog.Dated DESC"
		Select Case filterArgs.OptionalStringArgument
			Case ""
				' Left outer joins keep log rows whose access, type or user record is missing;
				' their lookup columns then come back null.
				sel = "SELECT [Core].[FTPAccessLog].FTPAccessLogId AS [ID], [Core].[FTPAccess].FTPAddress AS [FTP Access], [Core].[FTPAccessLogType].FTPAccessLogTypeDescription AS [Type], [Core].[FTPAccessLog].Dated AS [Dated], [Core].[FTPAccessLog].Details AS [Details], [Core].[FTPAccessLog].MachineName AS [Machine Name], [Core].[FTPAccessLog].ExeName AS [Exe Name], [Core].[AppUser].AppUserName AS [App User], [Core].[FTPAccessLog].DeletedDate AS [Deleted Date], [Core].[FTPAccessLog].ConcurTimeStamp FROM [Core].[FTPAccessLog]  LEFT OUTER JOIN [Core].[FTPAccess] ON [Core].[FTPAccessLog].[FTPAccessId] = [Core].[FTPAccess].[FTPAccessId] LEFT OUTER JOIN [Core].[FTPAccessLogType] ON [Core].[FTPAccessLog].[FTPAccessLogTypeId] = [Core].[FTPAccessLogType].[FTPAccessLogTypeId] LEFT OUTER JOIN [Core].[AppUser] ON [Core].[FTPAccessLog].[AppUserId] = [Core].[AppUser].[AppUserId]"
				whr = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		' Needs a FilterArguments instance: DirectCast throws for any other IFilterArguments when
		' hideDeletedRecords is True. The filter matches DeletedDate equal to the empty-date
		' constant, the value the DeletedDate setter treats as not deleted.
		If hideDeletedRecords = True Then DirectCast(filterArgs, FilterArguments).DeletedDate = Interfaces.Constants.EmptyDateValue
		Dim dt As DataTable = GetDataTable(filterArgs, sel, orderBySQL, whr)
		' Column 0 is the ID. It is hidden from display but kept in the table, and
		' SaveDataTableChanges reads it as the key.
		dt.Columns(0).ColumnMapping = MappingType.Hidden
		If TypeOf filterArgs Is FilterArguments Then
			With DirectCast(filterArgs, FilterArguments)
				' A column filtered to a single value would repeat that value on every row, so it
				' is hidden. Example: FetchListByFtpAccessId(5) hides the "FTP Access" column.
				If .FilterParameterExists(TableName, "FTPAccessId") Then dt.Columns("FTP Access").ColumnMapping = MappingType.Hidden
				If .FilterParameterExists(TableName, "FTPAccessLogTypeId") Then dt.Columns("Type").ColumnMapping = MappingType.Hidden
				If .FilterParameterExists(TableName, "AppUserId") Then dt.Columns("App User").ColumnMapping = MappingType.Hidden

				If hideDeletedRecords = True Then dt.Columns("Deleted Date").ColumnMapping = MappingType.Hidden
				dt.Columns("ConcurTimeStamp").ColumnMapping = MappingType.Hidden
				' Marks every row Unchanged before the table is handed out.
				dt.AcceptChanges()
			End With
		End If
		' Tags Dated with a UIHint of DateTimeEdit for the consuming grid, whereas the edit form
		' uses a DateEdit control.
		dt.Columns("Dated").ExtendedProperties.Add("UIHint", "DateTimeEdit")
		Return dt
	End Function

	''' <summary>
	''' Writes grid edits back row by row. The table must be named "dat" plus this object's type
	''' name (for example "datFtpAccessLog"); any other name returns False with a message and saves
	''' nothing.
	''' </summary>
	Public Overrides Function SaveDataTableChanges(ByVal datTable As DataTable, ByVal broadCastEvents As Boolean, ByRef errMsg As String) As Boolean
		Dim result As Boolean
		Dim SB As New System.Text.StringBuilder
		' A single worker record is reused for every row and shares this object's transaction.
		Dim rec As New FtpAccessLog(Me.SysArgs, mDbTransaction)
		If datTable.TableName = String.Format("dat{0}", Me.GetType.Name) Then
			' Save DataTable (list) changes to database
			For Each row As DataRow In datTable.Rows
				Dim id As Integer = row(0)
				Dim methRes As Interfaces.IMethodResult = rec.OpenRecord(id)
				' Deletion is done by user control. (Refer to method - DeleteRecordOK)
				If Not methRes.Result = Interfaces.IMethodResult.MethodResultStatus.Success Then rec.AddNew()
				For Each col As DataColumn In datTable.Columns
					' Only columns whose names exist in the record's row are copied. FetchList's
					' captioned columns such as "FTP Access" or "Deleted Date" are therefore
					' skipped, while "Dated", "Details" and "ConcurTimeStamp" carry over.
					If rec.mDataRow.Table.Columns.Contains(col.ColumnName) Then rec.mDataRow(col.ColumnName) = row(col)
				Next
				methRes = rec.SaveRecord(broadCastEvents)
				' A failing row does not stop the loop; its message is collected, and the method
				' returns False with all messages on separate lines.
				If Not methRes.Result = Interfaces.IMethodResult.MethodResultStatus.Success Then SB.AppendLine(methRes.ErrorMessage)
			Next
		Else
			errMsg = String.Format("DataTable Name [{0}] is not supported", datTable.TableName)
			Return False
		End If
		rec = Nothing
		If SB.Length > 0 Then
			errMsg = SB.ToString
			result = False
		Else
			result = True
		End If
		Return result
	End Function

	Public Function ListAsDataTable() As System.Data.DataTable
		' Passes a new FilterArguments that sets no conditions.
		Return ListAsDataTable(New FtpAccessLog.FilterArguments)
	End Function

	''' <summary>
	''' Flat list built from LIST_SQL and ordered by ExeName, with the WHERE text generated from the
	''' filter arguments. Only an empty OptionalStringArgument is supported.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As Interfaces.IFilterArguments) As System.Data.DataTable
		Dim sel As String
		Dim ord As String
		Dim gby As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				sel = LIST_SQL
				ord = LIST_SQL_ORDER_BY
				gby = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim whr As String = CreateWhereFromArrayList(filterArgs)
		Using cmd As System.Data.Common.DbCommand = CreateCommand(Me.SysArgs, mDbTransaction, filterArgs, sel, whr, ord, gby)
			Return Data.ExecuteDataTable(Me.SysArgs, mDbTransaction, cmd)
		End Using
	End Function

	Public Overrides Function FetchListForComboControl() As System.Data.DataTable
		Return FetchListForComboControl(CreateInstanceOfFilterArguments())
	End Function

	''' <summary>
	''' Combo source: each log's ID with its FTP address, sorted by that address. A log with no
	''' matching access still appears, with a null address, because of the left outer join.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As Interfaces.IFilterArguments) As System.Data.DataTable
		Dim sel As String = String.Empty
		Dim ord As String
		Dim gby As String
		Select Case filterArgs.OptionalStringArgument
			Case ""
				gby = String.Empty
				ord = String.Empty
				sel = "SELECT  [Core].[FTPAccessLog].FTPAccessLogId As [ID], [Core].[FTPAccess].FTPAddress AS [FTP Access] " _
					& "FROM [Core].[FTPAccessLog]  LEFT OUTER JOIN [Core].[FTPAccess] ON [Core].[FTPAccessLog].FTPAccessId = [Core].[FTPAccess].FTPAccessId"
				' Replaces the empty order set a few lines above.
				ord = " ORDER BY Core.FTPAccess.FTPAddress ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select
		Dim whr As String = CreateWhereFromArrayList(filterArgs)
		Return FetchListForComboControl(filterArgs, sel, whr, ord, gby)
	End Function

	''' <summary>
	''' Passes a new FilterArguments that sets no conditions.
	''' </summary>
	Public Function ListAsFtpAccessLogs() As System.Collections.Generic.List(Of FtpAccessLog)
		Return ListAsFtpAccessLogs(New FilterArguments)
	End Function

	''' <summary>
	''' Builds full FtpAccessLog objects: SELECT * on the table plus the filter's WHERE text. Each
	''' reader row is loaded into a new instance that shares this transaction.
	''' </summary>
	Private Function ListAsFtpAccessLogs(ByVal filterArgs As Interfaces.IFilterArguments) As System.Collections.Generic.List(Of FtpAccessLog)
		Dim result As New System.Collections.Generic.List(Of FtpAccessLog)
		Dim sb As New System.Text.StringBuilder
		Dim whr As String = CreateWhereFromArrayList(filterArgs)
		Dim sel As String = String.Format("SELECT * FROM {0}{1}", TABLE_NAME, whr)
		Dim cmd As System.Data.Common.DbCommand = FilterArgsToDbCommand(Me.SysArgs, sel, filterArgs)
		Try
			Using drData As System.Data.Common.DbDataReader = Data.ExecuteReader(Me.SysArgs, mDbTransaction, cmd)
				Do While drData.Read
					Dim rec As New FtpAccessLog(Me.SysArgs, mDbTransaction)
					rec.OpenRecordByDataReaderRow(drData)
					result.Add(rec)
				Loop
			End Using
			Return result
		Catch ex As Exception
			Throw ex
		Finally
			' The command is disposed in Finally, so it is released whether reading succeeds or
			' throws.
			cmd.Dispose()
		End Try
	End Function

	''' <summary>
	''' Setting DeletedDate to the empty-date constant limits the result to records that are not
	''' soft-deleted. The ...ByFtpAccessLogTypeId and ...ByAppUserId variants below follow the same
	''' pattern with their own key.
	''' </summary>
	Public Function FetchListByFtpAccessId(ByVal value As Integer) As System.Data.DataTable
		Dim args As New FilterArguments
		args.DeletedDate = Interfaces.Constants.EmptyDateValue
		With args
			.FtpAccessId = value
			Return FetchList(args, False)
		End With
	End Function

	''' <summary>
	''' Same exclusion of deleted records, but returns LIST_SQL's flat table instead of the joined
	''' grid table.
	''' </summary>
	Public Function ListAsDataTableByFtpAccessId(ByVal value As Integer) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate = Interfaces.Constants.EmptyDateValue
		With args
			.FtpAccessId = value
			Return ListAsDataTable(args)
		End With
	End Function

	''' <summary>
	''' Same exclusion of deleted records, but returns loaded FtpAccessLog objects.
	''' </summary>
	Public Function ListAsFtpAccessLogsByFtpAccessId(ByVal value As Integer) As System.Collections.Generic.List(Of FtpAccessLog)
		Dim args As New FilterArguments
		args.DeletedDate = Interfaces.Constants.EmptyDateValue
		With args
			.FtpAccessId = value
			Return ListAsFtpAccessLogs(args)
		End With
	End Function

	Public Function FetchListByFtpAccessLogTypeId(ByVal value As Integer) As System.Data.DataTable
		Dim args As New FilterArguments
		args.DeletedDate = Interfaces.Constants.EmptyDateValue
		With args
			.FtpAccessLogTypeId = value
			Return FetchList(args, False)
		End With
	End Function

	Public Function ListAsDataTableByFtpAccessLogTypeId(ByVal value As Integer) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate = Interfaces.Constants.EmptyDateValue
		With args
			.FtpAccessLogTypeId = value
			Return ListAsDataTable(args)
		End With
	End Function

	Public Function ListAsFtpAccessLogsByFtpAccessLogTypeId(ByVal value As Integer) As System.Collections.Generic.List(Of FtpAccessLog)
		Dim args As New FilterArguments
		args.DeletedDate = Interfaces.Constants.EmptyDateValue
		With args
			.FtpAccessLogTypeId = value
			Return ListAsFtpAccessLogs(args)
		End With
	End Function

	Public Function FetchListByAppUserId(ByVal value As Integer) As System.Data.DataTable
		Dim args As New FilterArguments
		args.DeletedDate = Interfaces.Constants.EmptyDateValue
		With args
			.AppUserId = value
			Return FetchList(args, False)
		End With
	End Function

	Public Function ListAsDataTableByAppUserId(ByVal value As Integer) As DataTable
		Dim args As New FilterArguments
		args.DeletedDate = Interfaces.Constants.EmptyDateValue
		With args
			.AppUserId = value
			Return ListAsDataTable(args)
		End With
	End Function

	Public Function ListAsFtpAccessLogsByAppUserId(ByVal value As Integer) As System.Collections.Generic.List(Of FtpAccessLog)
		Dim args As New FilterArguments
		args.DeletedDate = Interfaces.Constants.EmptyDateValue
		With args
			.AppUserId = value
			Return ListAsFtpAccessLogs(args)
		End With
	End Function

	''' <summary>
	''' Unlike the list helpers above, the combo and record-count helpers set no DeletedDate filter
	''' themselves.
	''' </summary>
	Public Function FetchListForComboControlByFtpAccessId(ByVal ftpaccessid As Integer) As System.Data.DataTable
		Dim args As New FilterArguments
		args.FtpAccessId = ftpaccessid
		Return FetchListForComboControl(args)
	End Function

	Public Function FetchListForComboControlByFtpAccessLogTypeId(ByVal ftpaccesslogtypeid As Integer) As System.Data.DataTable
		Dim args As New FilterArguments
		args.FtpAccessLogTypeId = ftpaccesslogtypeid
		Return FetchListForComboControl(args)
	End Function

	Public Function FetchListForComboControlByAppUserId(ByVal appuserid As Integer) As System.Data.DataTable
		Dim args As New FilterArguments
		args.AppUserId = appuserid
		Return FetchListForComboControl(args)
	End Function

	Public Function RecordCountByFtpAccessId(ByVal ftpAccessId As Integer) As Integer
		Dim args As New FilterArguments
		args.FtpAccessId = ftpAccessId
		Return RecordCountByFilterArguments(args)
	End Function

	Public Function RecordCountByFtpAccessLogTypeId(ByVal ftpAccessLogTypeId As Integer) As Integer
		Dim args As New FilterArguments
		args.FtpAccessLogTypeId = ftpAccessLogTypeId
		Return RecordCountByFilterArguments(args)
	End Function

	Public Function RecordCountByAppUserId(ByVal appUserId As Integer) As Integer
		Dim args As New FilterArguments
		args.AppUserId = appUserId
		Return RecordCountByFilterArguments(args)
	End Function

	''' <summary>
	''' Counts records by the triple the uniqueness check uses, without that check's exclusion of
	''' the current Id.
	''' </summary>
	Public Function RecordCountByFtpAccessIdDatedAppUserId(ByVal ftpAccessId As Integer, ByVal dated As DateTime, ByVal appUserId As Integer) As Integer
		Dim args As New FilterArguments
		args.FtpAccessId = ftpAccessId
		args.Dated = dated
		args.AppUserId = appUserId
		Return RecordCountByFilterArguments(args)
	End Function

#End Region

#Region " Interface "

	''' <summary>
	''' These overrides expose the table, key, soft-delete, timestamp and display names, and must
	''' stay in step with the constants and the DataTableInit columns.
	''' </summary>
	Public Overrides ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return PRIMARY_KEY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property DeletedDateFieldName() As String
		Get
			Return "DeletedDate"
		End Get
	End Property

	Public Overrides ReadOnly Property TimeStampFieldName() As String
		Get
			Return "ConcurTimeStamp"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayFieldNames() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	''' <summary>
	''' Returns the runtime type name, so a subclass reports its own name; SaveDataTableChanges
	''' checks table names with the same GetType.Name.
	''' </summary>
	Public Overrides Function ObjectType() As String
		Return Me.GetType.Name
	End Function

#End Region

	''' <summary>
	''' Passes the optional transaction to the base. This class later reads mDbTransaction when it
	''' creates related and worker records, so their reads join the same transaction.
	''' </summary>
	Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, Optional ByRef dbTrans As System.Data.Common.DbTransaction = Nothing)
		MyBase.New(sysArgs, dbTrans)
	End Sub

	Public Overrides Sub NewCommon(ByVal dbTrans As System.Data.Common.DbTransaction)
		MyBase.NewCommon(dbTrans)
	End Sub

	''' <summary>
	''' Filter builder in which each property stores a condition keyed by TABLE_NAME and a column
	''' name, with a comparison operator that defaults to "=". Each getter passes a fallback of 0,
	''' "", Date.MinValue or Nothing. Example: args.Id("&lt;&gt;") = 12 records a not-equal
	''' condition on FTPAccessLogId, as the uniqueness check uses.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments

#Region " Primary Key Field(s) "

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property

#End Region

		Public Property FtpAccessId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(TABLE_NAME, "FTPAccessId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(TABLE_NAME, "FTPAccessId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property FtpAccessLogTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(TABLE_NAME, "FTPAccessLogTypeId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(TABLE_NAME, "FTPAccessLogTypeId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property Dated(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(TABLE_NAME, "Dated", Date.MinValue)
			End Get
			Set(ByVal value As DateTime)
				Me.SetFilter(TABLE_NAME, "Dated", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Records a from/to pair on one date column instead of a single comparison;
		''' DeletedDateRangeSet and CreatedDateTimeRangeSet work the same way.
		''' </summary>
		Public Sub DatedRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			Me.SetDateRange(TABLE_NAME, "Dated", fromDate, toDate)
		End Sub

		Public Property Details(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(TABLE_NAME, "Details", "")
			End Get
			Set(ByVal value As String)
				Me.SetFilter(TABLE_NAME, "Details", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property MachineName(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(TABLE_NAME, "MachineName", "")
			End Get
			Set(ByVal value As String)
				Me.SetFilter(TABLE_NAME, "MachineName", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property ExeName(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
			End Get
			Set(ByVal value As String)
				Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(TABLE_NAME, "AppUserId", 0)
			End Get
			Set(ByVal value As Integer)
				Me.SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
			End Get
			Set(ByVal value As DateTime)
				Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(TABLE_NAME, "CreatedDateTime", Date.MinValue)
			End Get
			Set(ByVal value As DateTime)
				Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		''' <summary>
		''' Binary filter that IsTimeStampCurrent uses to match a stored row version.
		''' </summary>
		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(ByVal value As Byte())
				Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property

	End Class

	Partial Public Class FieldNames
		''' <summary>
		''' These are property names, not column names: FtpAccessId and FtpAccessLogTypeId differ in
		''' case from the FTPAccessId and FTPAccessLogTypeId columns.
		''' </summary>
		Public Const AppUserId As String = "AppUserId"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const Dated As String = "Dated"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const Details As String = "Details"
		Public Const FtpAccessId As String = "FtpAccessId"
		Public Const FtpAccessLogTypeId As String = "FtpAccessLogTypeId"
		Public Const MachineName As String = "MachineName"
		''' <summary>
		''' Lists the names in DataTableInit's column order, using the literal column names for the
		''' key and for ExeName.
		''' </summary>
		Public Shared Function ToArray() As String()
			Dim result() As String = New String() {"FTPAccessLogId", FtpAccessId, FtpAccessLogTypeId, Dated, Details, MachineName, "ExeName", AppUserId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
			Return result
		End Function
	End Class

End Class
