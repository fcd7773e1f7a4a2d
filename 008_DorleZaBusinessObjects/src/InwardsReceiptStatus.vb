' Maps one row of the SQL Server table [dbo].[InwardsReceiptStatus] (id, code, description,
' soft-delete date, creation time, row timestamp) onto a business object held in an in-memory
' DataRow, and supplies the filters, SQL and list queries that the base class runs. For two client
' types (RadAttend and RadAttendServer) saves, deletes, lists and generic operations go to
' mSysArgs.DalvaVanProvider; every other client type builds and runs SQL here. A save runs field
' validation, then a database check for duplicate codes and a stale timestamp, then an INSERT or
' an UPDATE guarded by the timestamp, and copies the new id and timestamp back into the row.
' OldId, mbIsNew and RecordIsDeleted are the state that AddNew, Clone, SaveRecord and the
' RecordData setter keep in step.
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports System
Imports DorleZa.RegistryWrappers
Imports System.ComponentModel
Imports System.Linq
Imports System.Data
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.Common
Imports System.Text
Imports System.Data.SqlClient
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.CoolstoreMap
Imports System.Reflection
Imports DorleZa.DapperObjects

<DataContract()>
Public Class InwardsReceiptStatus
	Inherits BaseBusinessClass

	''' <summary>
	''' Occupied has the same underlying value as Received (3), so converting 3 back to a name may
	''' give either one; compare by value, not by name.
	''' </summary>
	Public Enum InwardsReceiptStatusIndex
		Undefined = 0
		Inbound = 1
		Processing = 2
		Received = 3
		Occupied = Received
		Temporary = 4 ' value not given by any caller
		Stock = 5 ' value not given by any caller
		Open = 6 ' value not given by any caller
	End Enum
	''' <summary>
	''' Turns a property used in a filter expression into its column name, for example a member
	''' named "ID" gives "InwardsReceiptStatusId". Any other member, such as TableName, throws
	''' NotSupportedException, so a new mapped property needs its own case here.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
		Select Case m.Name
			Case "ID"
				Return "InwardsReceiptStatusId"
			Case "InwardsReceiptStatusCode"
				Return "InwardsReceiptStatusCode"
			Case "InwardsReceiptStatusDescription"
				Return "InwardsReceiptStatusDescription"
			Case "DeletedDate"
				Return "DeletedDate"
			Case "CreatedDateTime"
				Return "CreatedDateTime"
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Holds the column names as constants so the SQL text, filters and DataTable columns all use
	''' the same spelling; Id and InwardsReceiptStatusId are two names for one column.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "InwardsReceiptStatusId"
		Public Const InwardsReceiptStatusId As String = "InwardsReceiptStatusId"
		Public Const InwardsReceiptStatusCode As String = "InwardsReceiptStatusCode"
		Public Const InwardsReceiptStatusDescription As String = "InwardsReceiptStatusDescription"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Sub New()
		End Sub
		''' <summary>
		''' Returns the six column names with Id first; InitDataRow and GetFieldNames both depend on
		''' this list matching the columns built in mDataTableInit.
		''' </summary>
		Public Shared Function ToArray() As String()
			Dim array() As String = {FieldNames.Id, FieldNames.InwardsReceiptStatusCode, FieldNames.InwardsReceiptStatusDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
			Return array
		End Function
		''' <summary>
		''' Base-class record loading uses this column list through GetOpenRecordSelect, so it must
		''' keep naming the same six columns.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptStatusId, InwardsReceiptStatusCode, InwardsReceiptStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptStatus]"
	End Class


  ''' <summary>
  ''' Typed filter whose properties read and write filter entries keyed by TABLE_NAME and a column
  ''' name. The optional arithOperator argument picks the comparison, so filter.Id("&lt;&gt;") = 5
  ''' stores "InwardsReceiptStatusId &lt;&gt; 5" and filter.Id = 5 stores an equality.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' An id that has not been set as a filter reads back as 0.
        Return MyBase.GetFilterValue(Of Integer)(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.Id, 0)
      End Get
      Set (ByVal value As Integer)
        SetFilter(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.Id, DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public Property InwardsReceiptStatusCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.InwardsReceiptStatusCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.InwardsReceiptStatusCode, DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property InwardsReceiptStatusDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Uses DISPLAY_FIELDNAME as the key, which holds the same text as
        ' FieldNames.InwardsReceiptStatusDescription, so either name reaches the same entry.
        Return MyBase.GetFilterValue(Of String)(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.DeletedDate, Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Registers a from/to pair on DeletedDate through the base SetDateRange, instead of a single
    ''' comparison.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.DeletedDate, fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.CreatedDateTime, Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return MyBase.GetFilterValue(Of Byte())(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set (ByVal value As Byte())
        ' Filters on the row-version bytes, which IsTimeStampCurrent uses to find out whether the
        ' stored row still has the version this object loaded.
        SetFilter(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' A new filter already holds the base class's default DeletedDate parameter; most lookups in
    ''' this file call ClearFilterParameters before setting anything, while DeleteAllRecords, the
    ''' no-argument InwardsReceiptStatuss and the ByDeletedDate helpers keep it.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      Me.AddDefaultDeletedDateParameter(InwardsReceiptStatus.TABLE_NAME, InwardsReceiptStatus.FieldNames.DeletedDate)
    End Sub
  End Class

	''' <summary>
	''' Lets base-class code get a filter of the matching type without knowing this class.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property

  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

  ''' <summary>
  ''' Yields just the code column, so ToString, and any list that shows the object through ToString,
  ''' prints the code.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim description As StringBuilder = New StringBuilder

      If description.Length > 0 Then
        description.Append(", ")
      End If
			description.Append(Me.InwardsReceiptStatusCode)

			Return description.ToString
    End Get
  End Property
	''' <summary>
	''' Code is the column used to find a record by text, PrimaryKeyFieldName and ValueMember give
	''' the id, and DisplayMember gives the description.
	''' </summary>
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return FieldNames.InwardsReceiptStatusCode
		End Get
	End Property
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return FieldNames.InwardsReceiptStatusId
		End Get
	End Property
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return FieldNames.InwardsReceiptStatusId
		End Get
	End Property
	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return InwardsReceiptStatus.DISPLAY_FIELDNAME
		End Get
	End Property
  Public Overrides ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property
  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  ''' <summary>
  ''' A DBNull id reads as 0, the same value the base code and OpenRecord treat as "no record", and
  ''' writing Nothing stores DBNull again.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow(FieldNames.Id)) Then
        Return 0
      Else
        Return mDataRow(FieldNames.Id)
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow(FieldNames.Id) = DBNull.Value
      Else
        mDataRow(FieldNames.Id) = value
      End If
    End Set
  End Property

  <RadPropertyKey(InwardsReceiptStatus.TABLE_NAME, FieldNames.InwardsReceiptStatusCode)>
	<DisplayName("Code")>
	<DataAnnotations.StringLength(50)>
	<Required(ErrorMessage:="Code is required")>
  Public Property InwardsReceiptStatusCode() As String
    Get
      ' The setter trims the code, but a value read straight from the database is returned as
      ' stored.
      Return CType(mDataRow(FieldNames.InwardsReceiptStatusCode), String)
    End Get
    Set(ByVal value As String)
      mDataRow(FieldNames.InwardsReceiptStatusCode) = Trim(value)
    End Set
  End Property

  <RadPropertyKey(InwardsReceiptStatus.TABLE_NAME, FieldNames.InwardsReceiptStatusDescription)>
	<DisplayName("Description")>
	<DataAnnotations.StringLength(50)>
	<Required(ErrorMessage:="Description is required")>
  Public Property InwardsReceiptStatusDescription() As String
    Get
      ' Reads and writes the description through DISPLAY_FIELDNAME, which names the same column as
      ' FieldNames.InwardsReceiptStatusDescription.
      Return CType(mDataRow(InwardsReceiptStatus.DISPLAY_FIELDNAME), String)
    End Get
    Set(ByVal value As String)
      mDataRow(InwardsReceiptStatus.DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  <RadPropertyKey(InwardsReceiptStatus.TABLE_NAME, FieldNames.DeletedDate)>
	<DisplayName("Deleted Date")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      ' The column default is EmptyDateValue, so a fresh row never holds DBNull here.
      Return CType(mDataRow(FieldNames.DeletedDate), Date)
    End Get
    Set(ByVal value As Date)
      ' The default Date (New Date) is stored as EmptyDateValue, so "not deleted" always has one
      ' value in the row. RecordIsDeleted is set from that result, making any other date mark the
      ' record as deleted.
      If value = New Date Then
        value = EmptyDateValue
      End If
      RecordIsDeleted = (value <> EmptyDateValue)
      mDataRow(FieldNames.DeletedDate) = value
    End Set
  End Property

  <RadPropertyKey(InwardsReceiptStatus.TABLE_NAME, FieldNames.CreatedDateTime)>
	<DisplayName("Created Date Time")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' The DataTable gives this column no default, so until a value is set or loaded the property
      ' returns New Date rather than throwing on DBNull.
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
        Return New Date
      Else
        Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
      End If
    End Get
  End Property

  <RadPropertyKey(InwardsReceiptStatus.TABLE_NAME, FieldNames.ConcurTimeStamp)>
	<DisplayName("Concur Time Stamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' Returns Nothing instead of DBNull, which the UPDATE parameter then passes on as the
      ' compared timestamp.
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
      End If
    End Get
    Set(ByVal value As Byte())
      mDataRow(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property

  ''' <summary>
  ''' Starts a blank record: mbIsNew makes the next save an INSERT, OldId 0 clears the update
  ''' target, and the row gets the column defaults. CreatedDateTime is set here from the local
  ''' clock, but the INSERT does not send that column, so the stored value is not this one.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    Me.OldId = 0
    Me.RecordIsDeleted = False
    MyBase.mDataRow = CreateDataRow()
    mDataRow(FieldNames.CreatedDateTime) = Date.Now
    mDataRow(FieldNames.DeletedDate) = EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every field value but zeroes the id and OldId and sets mbIsNew, so the next SaveRecord
  ''' inserts a copy instead of updating the source row.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    Me.OldId = 0
    mDataRow(FieldNames.InwardsReceiptStatusId) = 0
  End Sub
  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  ''' <summary>
  ''' A DBNull value gives False without querying. Nothing passes the DBNull test and CInt turns it
  ''' into 0, so it looks up id 0; a value that cannot convert to Integer throws.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    End If

    Dim filter As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments()
    With filter
      .ClearFilterParameters()
			.Id() = CInt(value)
    End With
    Return RecordExists(filter)
  End Function

  ''' <summary>
  ''' Builds a blank row from a new instance's table to serve as the template, then lets the base
  ''' InitDataRow fill the given row using the field list from ToArray.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim combinedDataRow As DataRow = (New InwardsReceiptStatus(mSysArgs, mDbTransaction)).mDataTable.NewRow()
    Me.InitDataRow(dataRow, combinedDataRow, FieldNames.ToArray)
  End Sub

	Public Function GetIdByCode(ByVal value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

  ''' <summary>
  ''' CType(value, Integer) = Nothing is true for 0 and for Nothing, so both return Unexpected
  ''' without a query; "12" converts and opens id 12, while a non-numeric string throws.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

    If CType(value, Integer) = Nothing Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Unexpected, "Unable to open record where Id has not been specified.")
    End If

    Dim filter As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments()
    With filter
      .ClearFilterParameters()
			.Id() = CInt(value)
    End With
    Return OpenRecordByFilterArguments(filter)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function
  ''' <summary>
  ''' Looks a record up by its code with a filter holding only an equality on the code column.
  ''' </summary>
  Public Function OpenRecordByInwardsReceiptStatusCode(ByVal inwardsReceiptStatusCode As String) As IMethodResult
    Dim filterArgs As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .InwardsReceiptStatusCode = inwardsReceiptStatusCode
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Function RecordExistsForInwardsReceiptStatusCode(ByVal inwardsReceiptStatusCode As String) As Boolean
    Dim filterArgs As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .InwardsReceiptStatusCode = inwardsReceiptStatusCode
    End With
    Return RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' Delegates to the base overload, which is expected to pick the broadcasting choice and call the
  ''' overload below.
  ''' </summary>
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' The action is fixed from mbIsNew before anything runs, so a new record broadcasts and audits
  ''' as Insert even though mbIsNew is cleared at the end.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

    Dim methodResult As IMethodResult = New MethodResult
    Dim action As IObjectEvents.zalbeRexAction
    If Me.mbIsNew Then
      action = IObjectEvents.zalbeRexAction.Insert
    Else
      action = IObjectEvents.zalbeRexAction.Update
    End If

    Dim errors As List(Of IValidateRecordResult)

    Select Case mSysArgs.ClientType
      ' For these client types the provider does the whole save; no validation, SQL or OldId
      ' update happens here, and only the provider's outcome sets Success or Failure.
      Case ISystemArguments.ClientTypeIndex.RadAttendServer, ISystemArguments.ClientTypeIndex.RadAttend
				methodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
          If broadCastEvents Then
						Broadcast(action, ID)
          End If
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Failure
        End If

        Return methodResult
      Case Else

        ' ReOpenRequired is cleared first so it is true afterwards only when the UPDATE matched no
        ' row.
        ReOpenRequired = False
        errors = ValidateRecord()
        ' Database checks add to the same list as the field checks, so one failed save reports
        ' empty fields, a duplicate code and a stale timestamp together.
        ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
          Return New MethodResult(errors)
        End If

        ' An unchanged row returns Success without touching the database, so no audit or broadcast
        ' happens.
        If Not Me.HasChanges Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try

          With Me.mDb
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, Me.mbIsNew)

            ' A count of zero (Nothing) means the UPDATE's WHERE on id and timestamp matched no
            ' row, so the record was changed or removed elsewhere; the caller gets
            ' UserNotification and is told, through ReOpenRequired, to reload.
            If (Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, cmd) = Nothing) Then
              ReOpenRequired = True
              Return New MethodResult(IMethodResult.MethodResultStatus.UserNotification)
            End If

            If Me.mbIsNew Then
              ' Only an insert reads the new id from the ReturnId output set by SCOPE_IDENTITY();
              ' on update the id in the row is kept.
              mDataRow(FieldNames.InwardsReceiptStatusId) = CInt(.GetParameterValue(cmd, "ReturnId"))
            End If
            ' The constant is non-empty, so the timestamp written by the database is always copied
            ' back; without it the next update would compare against the old bytes and match no
            ' row.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
              mDataRow(FieldNames.ConcurTimeStamp) = .GetParameterValue(cmd, "ConcurTimeStamp")
            End If
          End With

          ' Auditing runs before AcceptChanges, while the row still keeps the original version
          ' from before the save.
          Me.SaveRecordAudit(action)
          mDataRow.AcceptChanges()

          If broadCastEvents Then
            Broadcast(action, ID)
          End If

          ' OldId and mbIsNew change only after a successful save, so after an exception the
          ' object keeps its state and a retry repeats the same INSERT or UPDATE.
          Me.OldId = Me.ID
          Me.mbIsNew = False
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
          methodResult = New MethodResult("Error Saving Inwards Receipt Status", ex)
          Return methodResult
        End Try

        Return methodResult
    End Select
  End Function

  ''' <summary>
  ''' Syncs records against two id lists: each checked id with no record yet leads to AddNew plus a
  ''' save without broadcasting, and each unchecked id that exists is deleted with EnforceDelete on.
  ''' The first failed save or delete returns its result, so earlier changes in the loop have
  ''' already been made.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

    Select Case mSysArgs.ClientType
      
      ' For these client types the provider handles the whole list update and only its true/false
      ' outcome is mapped.
      Case ISystemArguments.ClientTypeIndex.RadAttend, ISystemArguments.ClientTypeIndex.RadAttendServer
        Dim methodResult As IMethodResult = New MethodResult

        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Failure
        End If

        Return methodResult

      Case Else
        ' parentId must convert to Integer or this line throws before any record is touched.
        Dim deletePrimaryKeyValue As Integer = CType(parentId, Integer)
        Dim filterArgs = New InwardsReceiptStatus.FilterArguments()
				With filterArgs
					For i As Integer = 0 To checkedValues.Length - 1
            Dim addPrimaryKeyValue As Integer = CType(checkedValues(i), Integer)  'Add PrimaryKeyId record if it doesnt already exist
            .ClearFilterParameters()
            .Id() = addPrimaryKeyValue
            If Me.RecordExists(filterArgs) = False Then
              Me.AddNew()
              Dim methodResult As IMethodResult = Me.SaveRecord(False)
              If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return methodResult
              End If
            End If
          Next
          For i As Integer = 0 To unCheckedValues.Length - 1  'Remove this record as it is now unchecked
            Dim removePrimaryKeyValue As Integer = CType(unCheckedValues(i), Integer)
            .ClearFilterParameters()
            .Id = removePrimaryKeyValue
            If Me.RecordExists(filterArgs) Then
              EnforceDelete = True
              Dim methodResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
              If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return methodResult
              End If
            End If
          Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Select
  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property
  ''' <summary>
  ''' The choice of INSERT or UPDATE follows mbIsNew, while bIsInsert decides only the direction of
  ''' the timestamp parameter, so callers pass the same flag for both.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim cmd As DbCommand
    If mbIsNew Then
      cmd = CreateInsertDbCommand(myDb)
    Else
      cmd = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
    Return cmd
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

    Dim fieldSQL As StringBuilder = New StringBuilder
    fieldSQL.Append("INSERT INTO [dbo].[InwardsReceiptStatus](")
    fieldSQL.Append(FieldNames.InwardsReceiptStatusCode)
    fieldSQL.Append(", " & FieldNames.InwardsReceiptStatusDescription)
    fieldSQL.Append(", " & FieldNames.DeletedDate)
    fieldSQL.Append(") VALUES(")

    fieldSQL.Append(" @" & FieldNames.InwardsReceiptStatusCode)
    fieldSQL.Append(", @" & FieldNames.InwardsReceiptStatusDescription)
    fieldSQL.Append(", @" & FieldNames.DeletedDate)
    fieldSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[InwardsReceiptStatus] WHERE " & FieldNames.InwardsReceiptStatusId & "= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(fieldSQL.ToString)
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
    Dim fieldSQL As StringBuilder = New StringBuilder

    fieldSQL.Append("UPDATE [dbo].[InwardsReceiptStatus] SET ")
    ' The SET list comes from the base class's SaveRecordUpdateSQLGet and must use the same
    ' parameter names that SaveRecordDbCommandCreateAddParameters adds.
    fieldSQL.Append(Me.SaveRecordUpdateSQLGet())
    fieldSQL.Append(" WHERE " & FieldNames.InwardsReceiptStatusId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)

    fieldSQL.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[InwardsReceiptStatus] WHERE " & FieldNames.InwardsReceiptStatusId & "=@WhereId")

    Dim cmd As DbCommand = myDb.GetSqlStringCommand(fieldSQL.ToString)

    myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)
    Return cmd
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, FieldNames.InwardsReceiptStatusCode, DbType.String, Me.InwardsReceiptStatusCode)
    myDb.AddInParameter(myDbCommand, InwardsReceiptStatus.DISPLAY_FIELDNAME, DbType.String, Me.InwardsReceiptStatusDescription)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
    ' Casting to SqlCommand means this only works with a SQL Server command; any other DbCommand
    ' throws InvalidCastException. The 14-byte binary parameter carries the row version out on
    ' insert, and both in and out on update.
    Dim prm As SqlClient.SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
    If bIsInsert Then
      prm.Direction = ParameterDirection.Output
    Else
      prm.Direction = ParameterDirection.InputOutput
      prm.Value = Me.ConcurTimeStamp
    End If
    ' ReturnId is an output on both paths: the insert fills it from SCOPE_IDENTITY() and the
    ' update copies @WhereId into it.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' Checks only that code and description are non-empty; duplicate codes and timestamps are
  ''' checked in ValidateRecordUsingDatabase.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(Me.InwardsReceiptStatusCode) Then
      errors.Add(New ValidateRecordResult(FieldNames.InwardsReceiptStatusCode, "Code must be specified."))
    End If
    If String.IsNullOrEmpty(Me.InwardsReceiptStatusDescription) Then
      errors.Add(New ValidateRecordResult(InwardsReceiptStatus.DISPLAY_FIELDNAME, "Description must be specified."))
    End If

    Return errors
  End Function

  ''' <summary>
  ''' Counts other rows with the same code: saving id 7 with code "R1" while id 3 holds "R1" gives a
  ''' count of 1 and an error. A new record has id 0, so any existing row with that code counts. The
  ''' timestamp check is added to the same list.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    Dim filter As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments
    With filter
      .ClearFilterParameters()
      .InwardsReceiptStatusCode = Me.InwardsReceiptStatusCode
      .Id("<>") = CInt(Me.ID)
    End With
    If Me.RecordCount(filter) > 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.InwardsReceiptStatusCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' The constant is never empty, so the method always goes on to build a filter on OldId and the
  ''' timestamp this object holds, and the base overload decides from that filter.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean

    If FieldNames.ConcurTimeStamp.Length = Nothing Then
      Return True
    End If

    Dim filter As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments
    With filter
      .ClearFilterParameters()
      .Id() = CInt(Me.OldId)
      .ConcurTimeStamp = Me.ConcurTimeStamp
    End With

    Return IsTimeStampCurrent(filter)

  End Function
  ''' <summary>
  ''' value must not be Nothing, since value.Equals(0) is called on it. Only a boxed Integer 0 is
  ''' rejected here: a Long 0 is not equal to Integer 0 and goes on to OpenRecord.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Unexpected, "Unable to delete " & Me.ClassNameAsWords() & " & record where InwardsReceiptStatusId has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      ' For these client types the provider deletes and reports the outcome, and EnforceDelete is
      ' passed to it as it stands.
      Case ISystemArguments.ClientTypeIndex.RadAttendServer, ISystemArguments.ClientTypeIndex.RadAttend
        Dim methodResult As IMethodResult = New MethodResult
				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
          If broadCastEvents Then
						Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Failure
        End If
        Return methodResult
      Case Else

        Try
          Dim methodResult As IMethodResult

          ' Loads the record into this object first, so the DeletedDate check below sees the
          ' stored value and a missing id returns OpenRecord's failure.
          methodResult = OpenRecord(value)
          If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Return methodResult
          ElseIf Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          End If

          ' Warnings are always ignored here, whatever ignoreWarnings holds, because True is
          ' passed.
          methodResult = DeleteRecordOK(value, True)
          If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Return methodResult
          End If

          ' Child records are handled before the row's own DELETE; here DeleteChildren always
          ' reports Success.
          methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Return methodResult
          End If

          Dim filter As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments()
          With filter
            .ClearFilterParameters()
            .Id() = CInt(value)
          End With
          Using cmd As DbCommand = Me.CreateDeleteDbCommand(filter)
            Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, cmd)
          End Using
          ' RecordIsDeleted, the audit and the broadcast happen only after the delete command has
          ' run without an exception.
          Me.RecordIsDeleted = True
          Me.DeleteRecordAudit()
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If

          Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
          ' Only a SqlException with this Number gets the foreign-key message. Every other
          ' exception falls through to the generic message.
          If TypeOf (ex) Is SqlException Then
            If DirectCast(ex, SqlException).Number = 547 Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
          End If
          Return New MethodResult("Error Deleting 'Inwards Receipt Status' Record: " & ex.Message, ex)
        End Try

    End Select

  End Function

  ''' <summary>
  ''' Decides whether a delete may go ahead. For the provider client types a refusal is reported as
  ''' Unexpected rather than Failure. Otherwise an error message stops the delete, ignoreWarnings
  ''' then allows it, and any warning message stops it; with neither, Success is returned.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim methodResult As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Unexpected)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadAttendServer, ISystemArguments.ClientTypeIndex.RadAttend
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Unexpected
        End If

        Return methodResult
      Case Else
        Dim nameAsWords = Me.ClassNameAsWords()
        If Len(methodResult.ErrorMessage) > 0 Then
          Return methodResult
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(methodResult.WarningMessage) > 0 Then
          Return methodResult
        End If
        methodResult.Result = IMethodResult.MethodResultStatus.Success
        Return methodResult
    End Select

  End Function

  ''' <summary>
  ''' Hands the base method a new instance created with only the system arguments, not this object's
  ''' transaction, to carry out the deletes.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return MyBase.DeleteRecordsByIds(New InwardsReceiptStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' The filter is not cleared, so it still holds the constructor's default DeletedDate parameter
  ''' when passed to the base delete.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs = New InwardsReceiptStatus.FilterArguments()
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Inwards Receipt Status", ex)
    End Try
  End Function

  Private Function GetDeleteFilterArguments() As InwardsReceiptStatus.FilterArguments
    Dim filterArgs = New InwardsReceiptStatus.FilterArguments()
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If

    GetDeleteFilterArguments = filterArgs
  End Function

  ''' <summary>
  ''' The literal is never empty, so reactivation always goes ahead. A separate instance is opened
  ''' and saved, leaving this object's row as it was, and any failure to open or save throws
  ''' ApplicationException with the result's message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    If "DeletedDate".Length = Nothing Then
      Exit Sub
    End If

    Dim obj As InwardsReceiptStatus = New InwardsReceiptStatus(mSysArgs, mDbTransaction)
    Dim methodResult As IMethodResult = obj.OpenRecord(value)
    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(methodResult.ErrorMessage)
    End If

    ' The cut-off given to child reactivation is one minute before the stored deleted date: a
    ' record deleted at 10:30 passes 10:29.
    Dim orignalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)

    ' Setting EmptyDateValue through the property also clears RecordIsDeleted on that instance
    ' before it saves.
    obj.DeletedDate = Constants.EmptyDateValue
    methodResult = obj.SaveRecord()
    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(methodResult.ErrorMessage)
    End If

    ReActivateChildRecords(value, orignalDeletedDate)
  End Sub

  ''' <summary>
  ''' Has nothing to reactivate here and returns at once.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    Exit Sub
  End Sub

  ''' <summary>
  ''' Uses a new filter that still holds the constructor's default DeletedDate parameter.
  ''' </summary>
  Public Function InwardsReceiptStatuss() As IQueryable(Of InwardsReceiptStatus)
    Return InwardsReceiptStatuss(New InwardsReceiptStatus.FilterArguments())
  End Function

  ''' <summary>
  ''' Runs the six-column select with the filter, creates one object per row on the same
  ''' transaction, and returns them as an in-memory queryable, so any further LINQ runs on the
  ''' loaded objects, not in SQL.
  ''' </summary>
  Private Function InwardsReceiptStatuss(ByVal filterArgs As IFilterArguments) As IQueryable(Of InwardsReceiptStatus)
    Dim objs As List(Of InwardsReceiptStatus) = New List(Of InwardsReceiptStatus)
    Dim datTable As DataTable
    Dim sql As String = _
      "SELECT  " & FieldNames.InwardsReceiptStatusId & ", " & _
                  FieldNames.InwardsReceiptStatusCode & ", " & _
                  FieldNames.InwardsReceiptStatusDescription & ", " & _
                  FieldNames.DeletedDate & ", " & _
                  FieldNames.CreatedDateTime & ", " & _
                  FieldNames.ConcurTimeStamp & " FROM [dbo].[InwardsReceiptStatus]"
    Dim whereSql As String = String.Empty

    Using cmd As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, whereSql)
      datTable = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
    End Using
    Dim dataRow As DataRow
    For Each dataRow In datTable.Rows
      Dim obj As InwardsReceiptStatus = New InwardsReceiptStatus(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dataRow)
      objs.Add(obj)
    Next
    Return objs.ToArray.AsQueryable
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New InwardsReceiptStatus.FilterArguments())
  End Function

  ''' <summary>
  ''' For the provider client types the provider builds the table. Otherwise only an empty
  ''' OptionalStringArgument is accepted; it selects id, code and description under display
  ''' headings, ordered by description, and any other value throws SystemException.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadAttend, ISystemArguments.ClientTypeIndex.RadAttendServer
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else

        Dim sql As String
        Dim orderBy As String
        Dim groupBy As String = ""
        Select Case filterArgs.OptionalStringArgument
          Case "" 'Default listing
            sql = LIST_SQL
            orderBy = LIST_SQL_ORDER_BY
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        Dim datTable As DataTable

        Using cmd As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, whereSql, orderBy, groupBy)
          datTable = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
        End Using
        Return datTable

    End Select
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New InwardsReceiptStatus.FilterArguments())
  End Function

  ''' <summary>
  ''' Has no client-type branch, so it always builds SQL here. Only an empty OptionalStringArgument
  ''' is accepted, giving ID and Code columns ordered by code ascending; any other value throws
  ''' SystemException.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sql As String
    Dim orderBy As String
    Dim groupBy As String = ""
    Select Case filterArgs.OptionalStringArgument
      Case "" 'Default listing
        groupBy = ""
        orderBy = ""
        sql = "SELECT  [dbo].[InwardsReceiptStatus]." & FieldNames.InwardsReceiptStatusId & " As [ID], [dbo].[InwardsReceiptStatus]." & FieldNames.InwardsReceiptStatusCode & " AS [Code] FROM [dbo].[InwardsReceiptStatus]"
        orderBy = " ORDER BY [dbo].[InwardsReceiptStatus]." & FieldNames.InwardsReceiptStatusCode & " ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, sql, whereSql, orderBy, groupBy)
  End Function
  ''' <summary>
  ''' A row counts as unique when no other row in the table has the same code, after the code column
  ''' name is mapped through GetMappedFieldNames.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    Dim mappedFieldNames() As String = {FieldNames.InwardsReceiptStatusCode}
    mappedFieldNames = GetMappedFieldNames(mappedFieldNames)

    Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
  End Function


  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' A Nothing filter is replaced with a new one, which still holds the constructor's default
    ' DeletedDate parameter.
    If filterArgs Is Nothing Then
      filterArgs = New InwardsReceiptStatus.FilterArguments()
    End If

    Dim sql As String
    Dim groupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case "" 'Default listing
        sql = "SELECT " & _
                InwardsReceiptStatus.TABLE_NAME & "." & FieldNames.InwardsReceiptStatusId & " AS [ID], " & _
                InwardsReceiptStatus.TABLE_NAME & "." & FieldNames.InwardsReceiptStatusCode & " AS [Code], " & _
                InwardsReceiptStatus.TABLE_NAME & "." & FieldNames.InwardsReceiptStatusDescription & " AS [Description], " & _
                InwardsReceiptStatus.TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " & _
                InwardsReceiptStatus.TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] " & _
                "FROM [dbo].[InwardsReceiptStatus] "
        groupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

    Return Me.FetchList(filterArgs, sql, whereSql, orderBySql, groupBy)
  End Function

  ''' <summary>
  ''' No fetch names are handled here, so for client types other than the provider ones every call
  ''' throws SystemException.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadAttend, ISystemArguments.ClientTypeIndex.RadAttendServer
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select
  End Function

  ''' <summary>
  ''' No method names are handled here, so outside the provider client types this always returns
  ''' False with errmsg naming the method and the class.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadAttend, ISystemArguments.ClientTypeIndex.RadAttendServer
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.RadAttend, ISystemArguments.ClientTypeIndex.RadAttendServer
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  Public Function ListAsInwardsReceiptStatuss() As List(Of InwardsReceiptStatus)
    Return ListAsInwardsReceiptStatuss(Nothing)
  End Function

  ''' <summary>
  ''' Same select and row-to-object loop as InwardsReceiptStatuss, but it returns a List; the public
  ''' overload passes Nothing as the filter straight to Data.CreateCommand.
  ''' </summary>
  Private Function ListAsInwardsReceiptStatuss(ByVal filterArgs As IFilterArguments) As List(Of InwardsReceiptStatus)
    Dim objs As List(Of InwardsReceiptStatus) = New List(Of InwardsReceiptStatus)
    Dim datTable As DataTable
    Dim sql As String = _
      "SELECT  " & FieldNames.InwardsReceiptStatusId & ", " & _
                  FieldNames.InwardsReceiptStatusCode & ", " & _
                  FieldNames.InwardsReceiptStatusDescription & ", " & _
                  FieldNames.DeletedDate & ", " & _
                  FieldNames.CreatedDateTime & ", " & _
                  FieldNames.ConcurTimeStamp & " FROM [dbo].[InwardsReceiptStatus]"
    Dim whereSql As String = String.Empty

    Using cmd As DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, whereSql)
      datTable = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
    End Using
    Dim dataRow As DataRow
    For Each dataRow In datTable.Rows
      Dim obj As InwardsReceiptStatus = New InwardsReceiptStatus(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dataRow)
      objs.Add(obj)
    Next
    Return objs
  End Function


  ''' <summary>
  ''' Each ByDeletedDate helper adds DeletedDate &gt;= value to a new filter without clearing it, so
  ''' the constructor's default DeletedDate parameter stays in place alongside it.
  ''' </summary>
  Public Function InwardsReceiptStatussByDeletedDate(ByVal value As DateTime) As IQueryable(Of InwardsReceiptStatus)
    Dim filter As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments()
    filter.DeletedDate(">=") = value
    Return InwardsReceiptStatuss(filter)
  End Function
  Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filter As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments()
    filter.DeletedDate(">=") = value
    Return ListAsDataTable(filter)
  End Function
  Public Function ListAsInwardsReceiptStatussByDeletedDate(ByVal value As DateTime) As List(Of InwardsReceiptStatus)
    Dim filter As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments()
    filter.DeletedDate(">=") = value
    Return ListAsInwardsReceiptStatuss(filter)
  End Function
  Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
    Dim filter As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments()
    filter.DeletedDate(">=") = value
    Return FetchListForComboControl(filter)
  End Function
  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim filter As InwardsReceiptStatus.FilterArguments = New InwardsReceiptStatus.FilterArguments()
    filter.DeletedDate(">=") = value
    Return RecordCount(filter)
  End Function
#Region " Constructors "
  ''' <summary>
  ''' Each constructor only forwards to the matching base constructor; the setup below runs as
  ''' NewCommon.
  ''' </summary>
  Public Sub New()
    MyBase.new()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.new(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.new(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.new(sysArgs, transaction)
  End Sub

#End Region

  ''' <summary>
  ''' Runs the base setup first, then sets the spaced class name used in messages and turns on the
  ''' soft-delete handling by DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = ClassNameToText
    Me.UsesDeletedDate = True
  End Sub


  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function

  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get
      ' Converts the current row to a key/value dictionary through the shared Data helper.
      Return Data.DataRowToRecordData(Me.mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      ' Creates a row first when none exists, so a new object can be filled from a dictionary.
      ' After copying, OldId follows the incoming id, an id of 0 marks the object as new (so the
      ' next save inserts), and a deleted date other than EmptyDateValue marks it as deleted.
      If mDataRow Is Nothing Then
        Me.NewData()
      End If
      Data.RecordDataToDataRow(value, Me.mDataRow)
      OldId = Me.ID
      mbIsNew = CType(mDataRow(FieldNames.InwardsReceiptStatusId), Integer) = Nothing
      RecordIsDeleted = (Me.DeletedDate <> EmptyDateValue)
    End Set
  End Property

  ''' <summary>
  ''' Initializes the mDataTable object for the business object.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    ' Column names and types here must match FieldNames and the SQL above. CreatedDateTime is the
    ' only column without a default, which is why its property checks for DBNull.
    mDataTable = New DataTable
    With mDataTable
      Dim col As DataColumn
      col = New DataColumn(FieldNames.InwardsReceiptStatusId, GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)

      col = New DataColumn(FieldNames.InwardsReceiptStatusCode, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)

      col = New DataColumn(InwardsReceiptStatus.DISPLAY_FIELDNAME, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)

      col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
      col.DefaultValue = EmptyDateValue
      .Columns.Add(col)

      col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
      .Columns.Add(col)

      col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
      col.DefaultValue = Nothing
      .Columns.Add(col)

    End With
  End Sub
  Public Const DISPLAY_FIELDNAME As String = "InwardsReceiptStatusDescription"
  Public Const ClassNameToText As String = "Inwards Receipt Status"
  ''' <summary>
  ''' Bracketed and schema-qualified, and also the key every FilterArguments entry is stored under.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[InwardsReceiptStatus]"
  Public SkipDbUniquesness As Boolean
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' Column aliases give list grids readable headings; ListAsDataTable pairs this with
  ''' LIST_SQL_ORDER_BY.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT InwardsReceiptStatusId, InwardsReceiptStatusCode As [Inwards Receipt Status Code], InwardsReceiptStatusDescription As [Inwards Receipt Status Description] FROM [dbo].[InwardsReceiptStatus]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InwardsReceiptStatusDescription"
End Class
