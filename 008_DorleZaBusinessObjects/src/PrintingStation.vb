' Maps one row of the [dbo].[PrintingStation] table onto a business object whose values live in
' the DataRow mDataRow, with typed properties, list and combo queries, and save, delete and
' reactivate logic. For Web and WebApi client types most operations are handed to
' mSysArgs.DalvaVanProvider. For other client types the class builds its own SQL commands and runs
' them through the base class helpers inside mDbTransaction. A save runs field validation, then a
' database check for duplicate names and a stale timestamp, then an INSERT or a timestamp-guarded
' UPDATE, and writes the returned ID and timestamp back into the row. The nested FilterArguments
' class builds the WHERE conditions for the open, count, list and delete queries, and FieldNames
' holds the column names shared by the SQL, the DataTable schema and the filters.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.Reflection
Imports Microsoft.SqlServer
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel.DataAnnotations
''' <summary>
''' Business object for one printing station record, marked for DataContractSerializer. mbIsNew
''' decides whether SaveRecord inserts or updates, and OldId names the database row that an update
''' or timestamp check targets, so both must be kept in step with ID whenever the row is replaced.
''' </summary>
<DataContract()> _
Public Class PrintingStation

  Inherits Torvovia.Core.BaseBusinessClass

  ''' <summary>
  ''' Column that holds the station name. It serves as find member, display member, uniqueness field
  ''' and first insert column, so renaming it changes the SQL, the DataTable schema and the filters
  ''' together.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PrintingStationName"
  Public Const ClassNameToText As String = "Printing Station"

  ''' <summary>
  ''' Bracketed table name used as the table part of the filter parameters and RadPropertyKey
  ''' attributes in this class.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[PrintingStation]"
  ''' <summary>
  ''' Fallback returned by GetMaxRowIndex and GetMaxColumnIndex when the station has no areas, so a
  ''' layout is never reported with zero rows or columns.
  ''' </summary>
  Private Const DefaultRowCount As Integer = 1
  Private Const DefaultColumnCount As Integer = 1
  ''' <summary>
  ''' Cache behind the Grader property. It is created on first read and reloaded whenever GraderId
  ''' no longer matches its ID.
  ''' </summary>
  Private _grader As Grader

  Public SkipDbUniquesness As Boolean

#Region "Properties passed to forms"
  ''' <summary>
  ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
  ''' finds that the stored timestamp differs from the one loaded into this object.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

  ''' <summary>
  ''' Base query for ListAsDataTable and ListAsDataTableTablet. The name column is aliased to a
  ''' header with spaces, so code reading the result must use "Printing Station Name", not the
  ''' column name.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PrintingStationID, PrintingStationName As [Printing Station Name] FROM [dbo].[PrintingStation]"

  ''' <summary>
  ''' Appended after the generated WHERE clause, so it has to begin with a space.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PrintingStationName"

  ''' <summary>
  ''' Hands base-class code this class's own FilterArguments, so filters built there get the typed
  ''' properties and the default deleted-date parameter added by its constructor.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  ''' Translates a property used in a filter expression into its column name. Only stored columns
  ''' are listed, so navigation properties such as Grader or the child lists fall through to
  ''' NotSupportedException. Example: a member named "ID" maps to "PrintingStationID".
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "PrintingStationID"
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case "GraderId"
        Return "GraderId"
      Case "PcPrintingStation"
        Return "PcPrintingStation"
      Case "PrintingStationOrder"
        Return "PrintingStationOrder"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Delegates to UniqueDescription, which for this class comes out as just the station name.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      ' The builder starts empty, so the result equals PrintingStationName.
      Dim sTemp As New System.Text.StringBuilder
      If sTemp.Length > 0 Then sTemp.Append(", ")
      sTemp.Append(Me.PrintingStationName)
      Return sTemp.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "PrintingStationID"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return "PrintingStationID"
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember As String
    Get
      Return DISPLAY_FIELDNAME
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
  ''' Reads and writes PrintingStationID in mDataRow. A DBNull column reads as 0, which is the value
  ''' OpenRecord rejects and RecordData treats as an unsaved record. Nothing or DBNull written in is
  ''' stored as DBNull.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(mDataRow("PrintingStationID")) Then
        Return 0
      Else
        Return mDataRow("PrintingStationID")
      End If
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow("PrintingStationID") = DBNull.Value
      Else
        mDataRow("PrintingStationID") = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' The setter trims, so "  Dock A " is stored as "Dock A", and a name of only spaces becomes
  ''' empty and fails ValidateRecord. StringLength and Required are DataAnnotations metadata for
  ''' annotation-driven validators. ValidateRecord applies its own empty-name check independently of
  ''' them.
  ''' </summary>
  <DisplayName("Name"),
  RadPropertyKey(TABLE_NAME, "PrintingStationName"),
  StringLength(50),
  Required(ErrorMessage:="Name is required")>
  Public Property PrintingStationName() As String
    Get
      Return mDataRow(PrintingStation.DISPLAY_FIELDNAME)
    End Get
    Set(ByVal Value As String)
      mDataRow(PrintingStation.DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property

  ''' <summary>
  ''' DeletedDate doubles as the soft-delete marker: EmptyDateValue means active, and any other
  ''' value means deleted. RecordData and the setter both derive RecordIsDeleted from that
  ''' comparison.
  ''' </summary>
  <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      Return mDataRow("DeletedDate")
    End Get
    Set(ByVal Value As Date)
      ' A Date of Nothing is Date.MinValue. It is normalised to EmptyDateValue so that
      ' RecordIsDeleted stays in step with the stored value on every write. Example: assigning
      ' Nothing stores EmptyDateValue and sets RecordIsDeleted to False, while assigning a real
      ' date sets it to True.
      If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
      RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
      mDataRow("DeletedDate") = Value
    End Set
  End Property

  <DisplayName("Created Date Time"),
  RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' The column has no default in mDataTableInit, so a row without a stored value holds DBNull
      ' here. That is reported as Nothing, which is Date.MinValue.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return mDataRow("CreatedDateTime")
      End If
    End Get
  End Property

  ''' <summary>
  ''' Row version used for optimistic concurrency. The UPDATE built here sends it in and compares it
  ''' in its WHERE clause, and SaveRecord replaces it from the output parameter after each save. The
  ''' HiddenInput hint keeps it in forms so it survives a round trip.
  ''' </summary>
  <DisplayName("Concur Time Stamp"),
  RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
  UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return mDataRow("ConcurTimeStamp")
      End If
    End Get
    Set(ByVal value As Byte())
      mDataRow("ConcurTimeStamp") = value
    End Set
  End Property

  ''' <summary>
  ''' New rows start with -1 from the column default in mDataTableInit. The Grader property treats
  ''' -1 as a request for a blank Grader.
  ''' </summary>
  <DisplayName("Grader"),
  RadPropertyKey(TABLE_NAME, "GraderId"),
  Required(ErrorMessage:="Grader is required"),
  UIHint("DDLGraders"),
  RadListFilter(True, 0)>
  Public Property GraderId() As Integer
    Get
      Return mDataRow("GraderId")
    End Get
    Set(ByVal value As Integer)
      mDataRow("GraderId") = value
    End Set
  End Property

  ''' <summary>
  ''' Keeps _grader in step with GraderId, so a Grader is loaded once per change of GraderId rather
  ''' than on every read. Example: with _grader holding ID 5, setting GraderId to 7 makes the next
  ''' read call OpenRecord(7), and later reads with 7 reuse the cached object.
  ''' </summary>
  Public ReadOnly Property Grader() As Grader
    Get
      ' The first read creates the Grader on the same system arguments and transaction and blanks
      ' it with AddNew before the ID comparison below.
      If _grader Is Nothing Then
        _grader = New Grader(mSysArgs, mDbTransaction)
        _grader.AddNew()
      End If

      With _grader
        If CType(.ID, Integer) <> GraderId Then
          If GraderId = -1 Then 'Add notation
            .AddNew()
          Else
            Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(GraderId)
            ' On a failed open the cache is dropped before throwing, so the next read retries
            ' rather than returning a Grader whose ID does not match GraderId.
            If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
              _grader = Nothing
              Throw New ApplicationException("Unable to open " & _
                      .ClassNameAsWords & " record. " & openResult.ErrorMessage)
            End If
          End If
        End If
      End With

      Return _grader

    End Get
  End Property

  <DisplayName("PC Printing Station"),
  RadPropertyKey(TABLE_NAME, "PcPrintingStation"),
  UIHint("CheckBox")>
  Public Property PcPrintingStation() As Boolean
    Get
      Return mDataRow("PcPrintingStation")
    End Get
    Set(ByVal value As Boolean)
      mDataRow("PcPrintingStation") = value
    End Set
  End Property

  ''' <summary>
  ''' Free text of at most three characters, trimmed on write. ListAsPrintingStations sorts on this
  ''' column, and FetchList left-pads it to three characters for display.
  ''' </summary>
  <DisplayName("Order"),
  RadPropertyKey(TABLE_NAME, "PrintingStationOrder"),
  StringLength(3)>
  Public Property PrintingStationOrder() As String
    Get
      Return mDataRow("PrintingStationOrder")
    End Get
    Set(ByVal value As String)
      mDataRow("PrintingStationOrder") = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' Runs a fresh query on every read, passing this record's ID and CreatedDateTime to the
  ''' LabelPrinterDefaults list method. Nothing is cached, so callers that loop should read it once.
  ''' </summary>
  Public ReadOnly Property LabelPrinterDefaultss() As List(Of LabelPrinterDefaults)
    Get
      Dim oLabelPrinterDefaults As New LabelPrinterDefaults(mSysArgs, mDbTransaction)
      Return oLabelPrinterDefaults.ListAsLabelPrinterDefaultssByPrintingStationId(Me.ID, CreatedDateTime)
    End Get
  End Property
  ''' <summary>
  ''' Same pattern as LabelPrinterDefaultss: a new query on every read, keyed by ID with
  ''' CreatedDateTime as the date argument.
  ''' </summary>
  Public ReadOnly Property PrintingStationAreas() As List(Of PrintingStationArea)
    Get
      Dim oPrintingStationArea As New PrintingStationArea(mSysArgs, mDbTransaction)
      Return oPrintingStationArea.ListAsPrintingStationAreasByPringtingStationId(Me.ID, Me.CreatedDateTime)
    End Get
  End Property

#Region "Methods"
  ''' <summary>
  ''' Starts an unsaved record. mbIsNew set and OldId at 0 make the next SaveRecord insert.
  ''' CreatedDateTime is stamped from the local clock, while the INSERT leaves that column out, so
  ''' the row's value is not what gets written.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    Me.OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow("CreatedDateTime") = Date.Now()
    mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Turns the loaded record into an unsaved copy. Field values stay, but ID and OldId become 0 and
  ''' mbIsNew is set, so the next SaveRecord inserts a new row instead of updating the source. The
  ''' name must be changed before saving, or ValidateRecordUsingDatabase finds the source row and
  ''' reports a duplicate.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    Me.OldId = 0
    mDataRow("PrintingStationID") = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' A DBNull key returns False without a query. Any other value becomes an Id equality filter on a
  ''' fresh FilterArguments, which also carries that class's default deleted-date parameter.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    End If
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = value
    End With
    Return Me.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' Builds a blank row from the schema of a throwaway PrintingStation and hands it, with every
  ''' column name from FieldNames, to the base overload. That way the base code works from this
  ''' class's own columns.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    Dim newRow As System.Data.DataRow = New PrintingStation(mSysArgs, mDbTransaction).mDataTable.NewRow()
    InitDataRow(dataRow, newRow, PrintingStation.FieldNames.ToArray)
  End Sub

  ''' <summary>
  ''' Delegates to the base lookup, typed to this table's integer key.
  ''' </summary>
  Public Function GetIdByCode(value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return DorleZa.BusinessObjects.PrintingStation.FieldNames.ToArray
  End Function

  ''' <summary>
  ''' An ID of 0 is rejected as Invalid before any query is built, since 0 is the ID of an unsaved
  ''' record. Nothing also converts to 0 and is rejected. A value that cannot be converted to
  ''' Integer throws InvalidCastException here instead of returning a result.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
    If CType(value, Integer) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, _
                              "Unable to open record where Id has not been specified.")
    End If
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = value
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Equality match on the name through a fresh FilterArguments, so the constructor's default
  ''' deleted-date parameter applies as well.
  ''' </summary>
  Public Function RecordExistsForPrintingStationName(ByVal printingStationName As String) As Boolean
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PrintingStationName("=") = printingStationName
    End With

    Return Me.RecordExists(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
    Return MyBase.SaveRecord()
  End Function
  ''' <summary>
  ''' Saves the current row and reports problems as a MethodResult instead of throwing: validation
  ''' errors, a concurrency miss and database exceptions all come back as results. RowAction is
  ''' fixed from mbIsNew before anything runs, so the audit and broadcast say Add for an insert and
  ''' Edit for an update.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim result As IMethodResult
    Dim RowAction As IObjectEvents.zalbeRexAction
    Dim oErrors As List(Of IValidateRecordResult)
    result = New MethodResult
    If mbIsNew Then
      RowAction = IObjectEvents.zalbeRexAction.Add
    Else
      RowAction = IObjectEvents.zalbeRexAction.Edit
    End If
    ' Web and WebApi clients skip local validation and SQL entirely. The provider saves the object
    ' and fills ErrorMessage, and only a successful save is broadcast.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
        result = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
          'Record successfully saved, execute any alerts
          If broadCastEvents Then Broadcast(RowAction, ID)
          result.Result = IMethodResult.MethodResultStatus.OK
        Else
          result.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return result
    End Select

    ' Reset before the checks so a flag left by an earlier concurrency failure does not linger. It
    ' is set again only when the UPDATE below matches no row.
    Me.ReOpenRequired = False

    ' Field checks run first and the database checks append to the same list, so one result can
    ' carry both kinds of error. Any error stops the save before a command is built.
    oErrors = ValidateRecord()
    Me.ValidateRecordUsingDatabase(oErrors)
    If oErrors.Count > 0 Then
      Return New MethodResult(oErrors)
    End If
    ' A record with no pending changes returns OK without touching the database, the audit or the
    ' broadcast.
    If Not HasChanges() Then
      Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End If

    Try
      ' mbIsNew chooses INSERT or UPDATE and also decides whether ConcurTimeStamp goes out as an
      ' input value or only comes back as an output.
      Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

      'Update the database
      If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
        ' The UPDATE's WHERE clause includes the timestamp read with the record. Zero affected
        ' rows therefore means the row was changed or removed since it was loaded, and the caller
        ' is told to reopen rather than overwrite another user's edit.
        Me.ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
      End If

      'Set ID returned after save
      If mbIsNew Then
        ' Insert only: the batch set ReturnId from SCOPE_IDENTITY. Copying it into the row makes
        ' ID, and OldId once the save completes, refer to the new database row.
        mDataRow("PrintingStationID") = CType(mDb.GetParameterValue(dbCommand, "ReturnId"), Integer)
      End If

      ' Copies back the timestamp the batch just read, so a second save from this same object
      ' passes both IsTimeStampCurrent and the UPDATE's timestamp condition.
      If (PrintingStation.FieldNames.ConcurTimeStamp.Length > 0) Then
        mDataRow(PrintingStation.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
      End If
      SaveRecordAudit(RowAction)

      'Write the data
      mDataRow.AcceptChanges()

      'Record successfully saved, execute any alerts
      If broadCastEvents Then Broadcast(RowAction, ID)

      ' OldId now equals the saved ID, which CreateUpdateDbCommand uses as @WhereId and
      ' IsTimeStampCurrent uses as its key on the next save. Clearing mbIsNew afterwards makes
      ' that next save an UPDATE.
      Me.OldId = ID

      mbIsNew = False

      result.Result = IMethodResult.MethodResultStatus.OK


    Catch ex As System.Exception
      ' Any exception, including one raised after the command has run, comes back as a result with
      ' the exception attached. mbIsNew and OldId keep their earlier values in that case.
      result = New MethodResult("Error Saving Printing Station", ex)

    End Try
    Return result
  End Function

  ''' <summary>
  ''' Applies checked-list edits. Web and WebApi clients hand everything to the provider. Otherwise
  ''' the first loop saves a new record whenever RecordExists is False for its filter, and the
  ''' second deletes each unchecked ID that still exists. The first failing result is returned at
  ''' once, and changes made before it are not undone here.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    Dim result As IMethodResult
    Dim filterArgs As FilterArguments

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
        result = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) = True Then
          result.Result = IMethodResult.MethodResultStatus.OK
        Else
          result.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return result
    End Select

    'Code only applies where this data table is a link table
    Dim iParentId As Integer = CType(parentId, Integer)

    filterArgs = New FilterArguments

    With filterArgs
      For i As Integer = 0 To checkedValues.Length - 1
        Dim chkId As Integer = CType(checkedValues(i), Integer)
        .ClearFilterParameters()
        'Check if record exists
        If Not RecordExists(filterArgs) Then
          AddNew()
          result = SaveRecord(False)
          If result.Result <> IMethodResult.MethodResultStatus.OK Then
            Return result
          End If
        End If
      Next

      For i As Integer = 0 To unCheckedValues.Length - 1
        Dim unChkId As Integer = CType(unCheckedValues(i), Integer)
        .ClearFilterParameters()
        ' ClearFilterParameters before setting Id leaves only this iteration's ID in the shared
        ' filter, not the previous one.
        .Id("=") = unChkId
        'Check if record exists
        If RecordExists(filterArgs) Then
          ' EnforceDelete is set before DeleteRecordsByFilterArguments and stays True on this
          ' instance afterwards. Later deletes through the same object keep that mode, and
          ' DeleteChildren passes it on to the child rows.
          EnforceDelete = True
          result = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
          If result.Result <> IMethodResult.MethodResultStatus.OK Then
            Return result
          End If
        End If
      Next

    End With

    Return New MethodResult(IMethodResult.MethodResultStatus.OK)

  End Function

#Region "Save Record Function"


  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property

  ''' <summary>
  ''' mbIsNew, not bIsInsert, chooses the SQL, while bIsInsert sets the timestamp parameter's
  ''' direction. SaveRecord passes mbIsNew for both, and any other caller must keep them equal so an
  ''' INSERT never gets an input timestamp or an UPDATE an output-only one.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim dbCommand As DbCommand

    If mbIsNew Then
      dbCommand = CreateInsertDbCommand(myDb)
    Else
      dbCommand = CreateUpdateDbCommand(myDb)
    End If

    SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
    Return dbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sSql As New System.Text.StringBuilder
    sSql.Append("INSERT INTO [dbo].[PrintingStation](")
    sSql.Append(PrintingStation.DISPLAY_FIELDNAME)
    sSql.Append(", DeletedDate")
    sSql.Append(", GraderId")
    sSql.Append(", PcPrintingStation")
    sSql.Append(", PrintingStationOrder")
    sSql.Append(") VALUES(")
    sSql.Append(" @PrintingStationName")
    sSql.Append(", @DeletedDate")
    sSql.Append(", @GraderId")
    sSql.Append(", @PcPrintingStation")
    sSql.Append(", @PrintingStationOrder")
    sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingStation] WHERE PrintingStationID= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sSql.ToString)
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sSql As New System.Text.StringBuilder
    sSql.Append("UPDATE [dbo].[PrintingStation] SET ")
    sSql.Append(SaveRecordUpdateSQLGet)
    sSql.Append(" WHERE PrintingStationID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingStation] WHERE PrintingStationID=@WhereId")
    Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString())
    myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, Me.OldId)
    Return dbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, PrintingStation.DISPLAY_FIELDNAME, DbType.String, PrintingStationName)

    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

    myDb.AddInParameter(myDbCommand, "GraderId", DbType.Int32, GraderId)

    myDb.AddInParameter(myDbCommand, "PcPrintingStation", DbType.Boolean, PcPrintingStation)

    myDb.AddInParameter(myDbCommand, "PrintingStationOrder", DbType.String, PrintingStationOrder)


    ' The timestamp parameter is added on the raw SqlCommand, so this path works only when the
    ' Database creates SqlClient commands; any other provider makes the cast throw. On insert it
    ' is output-only. On update it carries the loaded value in and the new one out.
    Dim param1 As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      param1.Direction = ParameterDirection.Output
    Else
      param1.Direction = ParameterDirection.InputOutput
      param1.Value = Me.ConcurTimeStamp
    End If

    ' ReturnId is an output on both paths: the insert fills it from SCOPE_IDENTITY and the update
    ' from @WhereId. SaveRecord reads it only after an insert.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub
#End Region

#Region "Validate Record Functions"
  ''' <summary>
  ''' Local field checks only. A name of only spaces is already empty after the setter's trim. A
  ''' GraderId of 0 counts as not specified.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    If String.IsNullOrEmpty(PrintingStationName) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
    End If
    If GraderId = 0 Then
      errors.Add(New ValidateRecordResult("GraderId", "Grader must be specified."))
    End If
    Return errors
  End Function

  ''' <summary>
  ''' Appends database-based errors to the caller's list. The uniqueness count excludes this record
  ''' by ID, so resaving a record under its own name passes. A new record, with ID 0, is compared
  ''' against every row the filter matches.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    'Enforce unique Name
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .PrintingStationName("=") = PrintingStationName
      .Id("<>") = ID
    End With
    ' Example: saving "Dock A" as record 4 while record 9 is also named "Dock A" gives a count of
    ' 1 and the error below.
    If RecordCount(filterArgs) > 0 Then
      errors.Add(New ValidateRecordResult(PrintingStation.DISPLAY_FIELDNAME, "A record with this Name already exists." & "  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    If IsTimeStampCurrent() = False Then
      errors.Add(New ValidateRecordResult(PrintingStation.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If

  End Sub

  ''' <summary>
  ''' Compares the stored timestamp of row OldId with the one held in this object, through the base
  ''' overload. The early return applies only when no timestamp column name is set; with the
  ''' FieldNames constant here the check always goes to the database.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If (PrintingStation.FieldNames.ConcurTimeStamp.Length = 0) Then
      Return True
    End If
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = Me.OldId
      .ConcurTimeStamp("=") = Me.ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)
  End Function

#End Region

  ''' <summary>
  ''' Deletes one record by ID. Non-web clients open the record, stop when DeleteRecordOK reports
  ''' blockers, remove the child PrintingStationArea rows, then run the delete command, write the
  ''' audit and broadcast. Errors come back as results. A SQL Server error 547 gets the foreign-key
  ''' message built by CoreApplication.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

    Dim methodResult As IMethodResult
    Dim filterArgs As FilterArguments


    ' Equals(0) matches only a boxed Integer zero. A zero of another numeric type passes this
    ' check and reaches OpenRecord, which converts it to 0 and returns Invalid.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, _
                              "Unable to delete " & Me.ClassNameAsWords & " & record where PrintingStationID has not been specified.")
    End If
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
        methodResult = New MethodResult
        ' The provider receives this instance's EnforceDelete, so a caller that set it gets the
        ' same mode on web clients.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) = True Then
          'Record successfully saved, execute any alerts
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          methodResult.Result = IMethodResult.MethodResultStatus.OK
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return methodResult
    End Select

    Try
      'Check record status and value of ignoreWarnings
      methodResult = Me.OpenRecord(value)
      ' If the record opened, its DeletedDate is already earlier than the server date, and
      ' EnforceDelete is off, the call returns OK without deleting again. Example: a record
      ' soft-deleted yesterday returns OK here, while with EnforceDelete set it goes on to the
      ' delete command.
      If methodResult.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
      End If
      If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
        Return methodResult
      End If
      'Check if delete OK 
      methodResult = DeleteRecordOK(value, True)
      If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
        Return methodResult
      End If

      ' Children are removed before the parent. If that fails, its result is returned before the
      ' parent's delete command runs.
      methodResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
      If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
        Return methodResult
      End If

      'Create filter expressions
      filterArgs = New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = value
      End With

      Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
      End Using

      ' Marks this object as deleted once the command has run, so RecordIsDeleted reflects the
      ' delete without reopening.
      Me.RecordIsDeleted = True

      'Create Audit record
      DeleteRecordAudit()

      'Record successfully deleted, execute any alerts
      If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
      Return New MethodResult(IMethodResult.MethodResultStatus.OK)


    Catch ex As Exception
      If TypeOf ex Is System.Data.SqlClient.SqlException Then
        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
          Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
        End If
      End If
      ' Exceptions other than error 547, including other SQL errors, are wrapped with this generic
      ' message and the exception itself.
      Return New MethodResult("Error Deleting 'Printing Station' Record: " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Reports whether a record may be deleted. Web clients ask the provider, which can also fill
  ''' warnings. Locally, any LabelPrinterDefaults row counted for this ID as of now is an error, and
  ''' the result stays Invalid with the message text. Example: three assigned rows give "Printing
  ''' Station is currently assigned to 3 ... record(s), cannot delete".
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Invalid)
    Dim sMsg As String
    Dim iChildCount As Integer

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) = True Then
          methodResult.Result = IMethodResult.MethodResultStatus.OK
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Invalid
        End If
        Return methodResult
    End Select

    sMsg = Me.ClassNameAsWords
    Dim oLabelPrinterDefaults As New LabelPrinterDefaults(mSysArgs, mDbTransaction)
    iChildCount = oLabelPrinterDefaults.RecordCountByPrintingStationId(CType(value, Integer), Date.Now)
    If iChildCount > 0 Then
      With methodResult
        .ErrorMessage &= sMsg _
         & " is currently assigned to " & iChildCount & " " & oLabelPrinterDefaults.ClassNameAsWords & " record(s), cannot delete" & ControlChars.NewLine
      End With
    End If

    If Len(methodResult.ErrorMessage) > 0 Then
      Return methodResult
    End If

    ' Errors have already returned by this point. With ignoreWarnings set a fresh OK result is
    ' returned; otherwise a result carrying warnings is returned with its Invalid status.
    If ignoreWarnings = True Then
      Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End If

    If Len(methodResult.WarningMessage) > 0 Then
      Return methodResult
    End If

    methodResult.Result = IMethodResult.MethodResultStatus.OK

    Return methodResult

  End Function

  ''' <summary>
  ''' Delegates to the base batch delete, passing a new PrintingStation built from mSysArgs as the
  ''' object it works through.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
    Return DeleteRecordsByIds(New PrintingStation(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' Uses a fresh FilterArguments, so "all" means every row matched by its default deleted-date
  ''' parameter. No events are broadcast and warnings are not ignored.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ''' <summary>
  ''' Deletes this station's PrintingStationArea rows through that class, passing EnforceDelete on
  ''' so the children follow the parent's mode. Exceptions become a failed result instead of
  ''' reaching DeleteRecord's handler.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim result As IMethodResult


    Try
      Dim oPrintingStationArea As New PrintingStationArea(mSysArgs, mDbTransaction)
      oPrintingStationArea.EnforceDelete = EnforceDelete
      result = oPrintingStationArea.DeleteRecordsByPringtingStationId(CType(value, Integer), broadCastEvents, ignoreWarnings)
      If result.Result <> IMethodResult.MethodResultStatus.OK Then
        Return result
      End If

      Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Printing Station", ex)
    End Try
  End Function

  ''' <summary>
  ''' Starts delete filters from a fresh FilterArguments. With EnforceDelete set,
  ''' ClearFilterParameters runs before the caller adds its own conditions.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    'Utility function which sets up standard FilterArguments for delete functions
    'Creates FilterArguments with DeletedDate parameter
    Dim filterArgs As New FilterArguments()
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function

  ''' <summary>
  ''' Deletes the stations of one grader through the base filter delete. The filter holds GraderId
  ''' plus whatever GetDeleteFilterArguments left in place.
  ''' </summary>
  Public Function DeleteRecordsByGraderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    With filterArgs
      .GraderId("=") = value
      Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End With
  End Function

  ''' <summary>
  ''' Undoes a soft delete on a separate instance, so this object's own row is not altered, then
  ''' reactivates the children. Failures to open or save throw InvalidOperationException rather than
  ''' returning a result.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If PrintingStation.FieldNames.DeletedDate.Length = 0 Then Exit Sub
    Dim oPrintingStation As New PrintingStation(mSysArgs, mDbTransaction)
    Dim openResult As Torvovia.Interfaces.IMethodResult = oPrintingStation.OpenRecord(value)
    If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
      Throw New InvalidOperationException(openResult.ErrorMessage)
    End If
    ' A one-minute margin before the parent's DeletedDate is passed as the threshold to
    ' ReActivateChildRecords. Example: a parent deleted at 10:30:00 gives 10:29:00.
    Dim originalDeletedDate = oPrintingStation.DeletedDate.AddMinutes(-1)
    oPrintingStation.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    openResult = oPrintingStation.SaveRecord()
    If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
      Throw New InvalidOperationException(openResult.ErrorMessage)
    End If
    ReActivateChildRecords(value, originalDeletedDate)
  End Sub

  ''' <summary>
  ''' Lists the LabelPrinterDefaults and PrintingStationArea children of the station, using the
  ''' threshold date as the date argument, and calls each child's own ReActivateRecord with its ID.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    Dim oLabelPrinterDefaults As New LabelPrinterDefaults(mSysArgs, mDbTransaction)
    Dim losLabelPrinterDefaults As List(Of LabelPrinterDefaults) = oLabelPrinterDefaults.ListAsLabelPrinterDefaultssByPrintingStationId(CType(value, Integer), originalDeletedDate)
    For Each oLabelPrinterDefaultsDeleted As LabelPrinterDefaults In losLabelPrinterDefaults
      oLabelPrinterDefaultsDeleted.ReActivateRecord(oLabelPrinterDefaultsDeleted.ID)
    Next
    Dim oPrintingStationArea As New PrintingStationArea(mSysArgs, mDbTransaction)
    Dim losPrintingStationAreas As List(Of PrintingStationArea) = oPrintingStationArea.ListAsPrintingStationAreasByPringtingStationId(CType(value, Integer), originalDeletedDate)
    For Each oPrintingStationAreaDeleted As PrintingStationArea In losPrintingStationAreas
      oPrintingStationAreaDeleted.ReActivateRecord(oPrintingStationAreaDeleted.ID)
    Next
  End Sub

  ''' <summary>
  ''' Returns the stations matched by a default FilterArguments as an in-memory IQueryable.
  ''' </summary>
  Public Function PrintingStations() As IQueryable(Of PrintingStation)
    Return PrintingStations(New FilterArguments)
  End Function


  ''' <summary>
  ''' Loads matching rows into PrintingStation objects that share this record's system arguments and
  ''' transaction. AsQueryable over an array runs later LINQ operators in memory, not as SQL. No
  ''' ORDER BY is sent, so rows come in whatever order the database returns.
  ''' </summary>
  Private Function PrintingStations(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PrintingStation)
    Dim bus As New List(Of PrintingStation)
    Dim dt As System.Data.DataTable
    Dim bu As PrintingStation
    Dim sSql As String
    Dim sOrderBy As String

    sSql = "SELECT  PrintingStationID, PrintingStationName, DeletedDate, CreatedDateTime, ConcurTimeStamp, GraderId, PcPrintingStation, PrintingStationOrder FROM [dbo].[PrintingStation]"
    sOrderBy = String.Empty

    'Get a command object relevant to provider
    Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
      'Send command to database
      dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

    For Each dr As DataRow In dt.Rows
      bu = New PrintingStation(mSysArgs, mDbTransaction)
      bu.OpenRecordByDataRow(dr)
      bus.Add(bu)
    Next

    Return bus.ToArray.AsQueryable

  End Function

  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    'Gets List using base FilterArguments
    Return Me.ListAsDataTable(New PrintingStation.FilterArguments)
  End Function

  ''' <summary>
  ''' Web clients get the provider's table. Otherwise only an empty OptionalStringArgument is
  ''' supported. The PrintingStationID &lt;&gt; -1 parameter is added to the caller's own
  ''' FilterArguments object, so the row with ID -1 never appears here and a reused filter gains the
  ''' parameter again.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

    Dim datTable As System.Data.DataTable


    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

    End Select

    Dim sOrderBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        Const sSql As String = LIST_SQL
        sOrderBy = LIST_SQL_ORDER_BY
        Dim sGroupBy As String = ""

        If filterArgs Is Nothing Then
          filterArgs = New PrintingStation.FilterArguments
        End If
        filterArgs.FilterParameters.Add(New FilterParameter(TABLE_NAME, PrintingStation.FieldNames.PrintingStationID, DbType.Int32, -1, "<>"))

        Dim sSqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        'Get a command object relevant to provider
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sSqlWhere, sOrderBy, sGroupBy)

          'Send command to database
          datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select


    Return datTable
  End Function

  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    'Gets List using base FilterArguments
    Return Me.FetchListForComboControl(New PrintingStation.FilterArguments)
  End Function


  ''' <summary>
  ''' Builds the two-column ID and Name list for combo controls, ordered by name, and hands the SQL
  ''' pieces to the base overload. Only an empty OptionalStringArgument is supported.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    Dim sSql As String
    Dim sOrderBy As String
    Dim bottomSectionSQL As String
    Dim sSqlWhere As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        bottomSectionSQL = ""
        sSql = "SELECT  [dbo].[PrintingStation].PrintingStationID As [ID], [dbo].[PrintingStation].PrintingStationName AS [Name]" & " FROM [dbo].[PrintingStation]"
        sOrderBy = " ORDER BY [dbo].[PrintingStation].PrintingStationName ASC"

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Return Me.FetchListForComboControl(filterArgs, sSql, sSqlWhere, sOrderBy, bottomSectionSQL)

  End Function

  ''' <summary>
  ''' Checks that the row's name is unique within datTable. GetMappedFieldNames translates the
  ''' column name before the check.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    Dim fields(0) As String
    fields(0) = PrintingStation.DISPLAY_FIELDNAME
    fields = GetMappedFieldNames(fields)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)
  End Function

  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim orderBysql As String = String.Empty
    Return Me.FetchList(filterArgs, orderBysql)
  End Function

  ''' <summary>
  ''' Joins Grader to show its description next to each station; the INNER JOIN drops any station
  ''' whose GraderId has no matching Grader row. The Order column is left-padded: "7" becomes "0007"
  ''' and RIGHT keeps "007". The caller's orderBySql is passed through unchanged.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
    Dim topSectionSQL As String
    Dim bottomSectionSQL As String
    Dim sSqlWhere As String

    If filterArgs Is Nothing Then
      filterArgs = New PrintingStation.FilterArguments
    End If
    Select Case filterArgs.OptionalStringArgument
      Case ""
        bottomSectionSQL = ""

        topSectionSQL =
          "SELECT [dbo].[PrintingStation].PrintingStationID AS [ID], " _
            & "[dbo].[PrintingStation].PrintingStationName AS [Name], " _
            & "[dbo].[PrintingStation].DeletedDate AS [Deleted Date], " _
            & "[dbo].[PrintingStation].ConcurTimeStamp AS [Concur Time Stamp], " _
            & "dbo.Grader.GraderId, " _
            & "dbo.Grader.GraderDescription AS [Grader], " _
            & "[dbo].[PrintingStation].PcPrintingStation AS [PC Printing Station], " _
            & "RIGHT('000'+CAST([dbo].[PrintingStation].PrintingStationOrder AS VARCHAR(3)),3) AS [Order] " _
            & "FROM [dbo].[PrintingStation] " _
            & " INNER JOIN dbo.Grader ON [dbo].[PrintingStation].[GraderId] = dbo.Grader.[GraderId]"

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return Me.FetchList(filterArgs, topSectionSQL, sSqlWhere, orderBySql, bottomSectionSQL)

  End Function

  ''' <summary>
  ''' Only Web and WebApi clients can fetch named datasets. Every other client type gets
  ''' NotImplementedException naming the fetch.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
    End Select

  End Function

  ''' <summary>
  ''' Generic operations exist only through the provider. Other clients get False and a message in
  ''' errmsg rather than an exception; the DataSet overload below behaves the same.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
        Return False
    End Select

  End Function

  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebApi
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
        Return False
    End Select

  End Function

  ''' <summary>
  ''' Passes Nothing as the filter, so unlike PrintingStations() no FilterArguments object, and none
  ''' of its default parameters, is created.
  ''' </summary>
  Public Function ListAsPrintingStations() As List(Of PrintingStation)
    Return ListAsPrintingStations(Nothing)
  End Function

  ''' <summary>
  ''' Same load as PrintingStations(filterArgs), but sorted by PrintingStationOrder and returned as
  ''' a List.
  ''' </summary>
  Private Function ListAsPrintingStations(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PrintingStation)

    Dim bus As New List(Of PrintingStation)
    Dim dt As System.Data.DataTable
    Dim bu As PrintingStation
    Dim sSql As String = "SELECT  PrintingStationID, PrintingStationName, DeletedDate, CreatedDateTime, ConcurTimeStamp, GraderId, PcPrintingStation, PrintingStationOrder FROM [dbo].[PrintingStation]"

    Dim sOrderBy As String
    sOrderBy = " ORDER BY dbo.PrintingStation.PrintingStationOrder ASC "

    'Get a command object relevant to provider
    Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
      'Send command to database
      dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

    For Each dr As DataRow In dt.Rows
      bu = New PrintingStation(mSysArgs, mDbTransaction)
      bu.OpenRecordByDataRow(dr)
      bus.Add(bu)
    Next

    Return bus
  End Function

  ''' <summary>
  ''' Wraps each row returned by the base FetchListWithProperties in a PrintingStation through
  ''' OpenRecordByDataRow, on this record's system arguments and transaction.
  ''' </summary>
  Public Function ListAsPrintingStationsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PrintingStation)
    Dim items As New List(Of PrintingStation)
    Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
    Dim item As PrintingStation
    For Each dr As DataRow In dt.Rows
      item = New PrintingStation(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(dr)
      items.Add(item)
    Next
    Return items
  End Function

  ''' <summary>
  ''' Each ByDeletedDate helper sets the filter DeletedDate &gt;= value on a fresh FilterArguments
  ''' and passes it to the matching list or count method.
  ''' </summary>
  Public Function PrintingStationsByDeletedDate(value As Date) As System.Linq.IQueryable(Of PrintingStation)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return PrintingStations(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(value As Date) As System.Data.DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsPrintingStationsByDeletedDate(value As Date) As List(Of PrintingStation)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsPrintingStations(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' The ByGraderId helpers combine DeletedDate &gt;= deletedDate with GraderId = value, so a
  ''' grader's stations are limited to those deleted on or after the given date.
  ''' </summary>
  Public Function PrintingStationsByGraderId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of PrintingStation)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GraderId("=") = value
    Return PrintingStations(filterArgs)
  End Function

  Public Function ListAsDataTableByGraderId(value As Integer, deletedDate As Date) As System.Data.DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GraderId("=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsPrintingStationsByGraderId(value As Integer, deletedDate As Date) As List(Of PrintingStation)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GraderId("=") = value
    Return ListAsPrintingStations(filterArgs)
  End Function

  Public Function FetchListForComboControlByGraderId(value As Integer, deletedDate As Date) As System.Data.DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GraderId("=") = value
    Return FetchListForComboControl(filterArgs)
  End Function


  Public Overloads Function RecordCountByDeletedDate(value As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

  ''' <summary>
  ''' Counts with the same two conditions the ByGraderId list helpers use, so the count matches
  ''' their row totals.
  ''' </summary>
  Public Overloads Function RecordCountByGraderId(value As Integer, deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GraderId("=") = value
    Return RecordCount(filterArgs)
  End Function


#End Region

#Region "Constructors"
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    'Do not remove this method
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    'Do not remove this method
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    'Do not remove this method
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Sets the readable class name that DeleteRecord and DeleteRecordOK put into their messages, and
  ''' sets UsesDeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = ClassNameToText
    Me.UsesDeletedDate = True
  End Sub
#End Region

#Region "SQL Strings for Data Retrieval"
  ''' <summary>
  ''' The column list matches FieldNames.OpenRecordSelect and the other SELECTs in this class.
  ''' Adding or renaming a column means updating each copy and mDataTableInit.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  PrintingStationID, PrintingStationName, DeletedDate, CreatedDateTime, ConcurTimeStamp, GraderId, PcPrintingStation, PrintingStationOrder FROM [dbo].[PrintingStation]"
  End Function 'GetOpenRecordSelect
#End Region

#Region "Record Data"
  '--------------------------------------------------------------------------------
  'RecordData Property
  '
  'Description: GETS/SETS Key, Value pairs which make up this record
  '-------------------------------------------------------------------------------- 
  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      ' Converts the current row to key/value pairs through the shared helper.
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal recordDataArg As System.Collections.Generic.Dictionary(Of Object, Object))
      ' When no row exists yet, NewData creates one. After copying, OldId, mbIsNew and
      ' RecordIsDeleted are recomputed from the copied values. Example: a dictionary with
      ' PrintingStationID 12 leaves the object ready to UPDATE row 12, while 0 makes it INSERT.
      If (mDataRow Is Nothing) Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(recordDataArg, mDataRow)
      Me.OldId = ID
      mbIsNew = (CType(mDataRow("PrintingStationID"), Integer) = 0)
      Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
    End Set
  End Property 'RecordData
#End Region

#Region "DataTable Implementation"
  '--------------------------------------------------------------------------------
  'mDataTableInit Method
  '
  'Description: Initializes the columns in mDataTable
  '-------------------------------------------------------------------------------- 
  Protected Overrides Sub mDataTableInit()

    '*** Primary Key Column ***********************************************************
    mDataTable = New System.Data.DataTable()

    ' Defines the columns and defaults of this object's rows. ID 0 marks an unsaved record,
    ' GraderId -1 is the value the Grader property treats as a new Grader, and CreatedDateTime has
    ' no default, so it stays DBNull until set.
    With mDataTable
      'BusinessObjectID
      With .Columns.Add(PrintingStation.FieldNames.PrintingStationID, GetType(System.Int32))
        .DefaultValue = 0
      End With
      'PrintingStationName
      With .Columns.Add(PrintingStation.DISPLAY_FIELDNAME, GetType(System.String))
        .DefaultValue = ""
      End With
      'DeletedDate
      With .Columns.Add(PrintingStation.FieldNames.DeletedDate, GetType(System.DateTime))
        .DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      End With
      'CreatedDateTime
      .Columns.Add(PrintingStation.FieldNames.CreatedDateTime, GetType(System.DateTime))
      'ConcurTimeStamp

      With .Columns.Add(PrintingStation.FieldNames.ConcurTimeStamp, GetType(Byte()))
        ' A Nothing default leaves the column null, which the ConcurTimeStamp property reports as
        ' Nothing until a save or load fills it.
        .DefaultValue = Nothing
      End With

      'GraderId
      With .Columns.Add(PrintingStation.FieldNames.GraderId, GetType(System.Int32))
        .DefaultValue = -1
      End With
      'PcPrintingStation
      With .Columns.Add(PrintingStation.FieldNames.PcPrintingStation, GetType(System.Boolean))
        .DefaultValue = False
      End With
      'PrintingStationOrder
      With .Columns.Add(PrintingStation.FieldNames.PrintingStationOrder, GetType(System.String))
        .DefaultValue = ""
      End With

    End With

  End Sub
#End Region

  ''' <summary>
  ''' Number of grid columns the station's areas need: the highest ColumnIndex plus one, or
  ''' DefaultColumnCount when there are none. Example: areas at columns 0, 1 and 3 give 4. The query
  ''' passes Now as the date argument.
  ''' </summary>
  Public Function GetMaxColumnIndex() As Integer
    Dim areas As List(Of PrintingStationArea) = (New PrintingStationArea(mSysArgs)).ListAsPrintingStationAreasByPringtingStationId(Me.ID, Now)
    If areas.Count = 0 Then
      Return DefaultColumnCount
    Else
      Return areas.Max(Function(area) area.ColumnIndex) + 1
    End If
  End Function

  ''' <summary>
  ''' Same rule for rows: the highest RowIndex plus one, or DefaultRowCount when there are no areas.
  ''' Example: areas at rows 0 and 2 give 3.
  ''' </summary>
  Public Function GetMaxRowIndex() As Integer
    Dim areas As List(Of PrintingStationArea) = (New PrintingStationArea(mSysArgs)).ListAsPrintingStationAreasByPringtingStationId(Me.ID, Now)
    If areas.Count = 0 Then
      Return DefaultRowCount
    Else
      Return areas.Max(Function(area) area.RowIndex) + 1
    End If
  End Function

  ''' <summary>
  ''' Opens by exact name through a FilterParameter list rather than FilterArguments, so no default
  ''' deleted-date parameter is created. The command is built on mSysArgs and mDbTransaction and run
  ''' by the base OpenRecordByCommand.
  ''' </summary>
  Public Function OpenRecordByPrintingStationName(ByVal name As String) As IMethodResult
    Dim filterI As IFilterParameter
    Dim filterParams As New List(Of IFilterParameter)
    filterI = New FilterParameter(TableName, PrintingStation.DISPLAY_FIELDNAME, DbType.String, name)
    filterParams.Add(filterI)

    'Get a command object relevant to provider
    Dim dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, filterParams, _
                                   "SELECT  PrintingStationID, PrintingStationName, DeletedDate, CreatedDateTime, ConcurTimeStamp, GraderId, PcPrintingStation, PrintingStationOrder FROM [dbo].[PrintingStation]")

    Return OpenRecordByCommand(dbCommand)
  End Function

  ''' <summary>
  ''' Like the local path of ListAsDataTable, but without the Web provider branch and without the
  ''' PrintingStationID &lt;&gt; -1 condition, so the row with ID -1 is included.
  ''' </summary>
  Public Function ListAsDataTableTablet(filterArgs As IFilterArguments) As System.Data.DataTable

    Dim datTable As System.Data.DataTable

    Dim sSql As String = LIST_SQL
    Dim sOrderBy As String = LIST_SQL_ORDER_BY
    Dim sGroupBy As String = ""

    Dim sSqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    ' SQL's OR binds more loosely than AND, so unless the generated clause is parenthesised, the
    ' row with ID -1 is returned whatever the other conditions are.
    sSqlWhere &= " OR PrintingStationId = -1"

    'Get a command object relevant to provider
    Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sSqlWhere, sOrderBy, sGroupBy)

      'Send command to database
      datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using

    Return datTable
  End Function

#Region "Friend Classes"
  '--------------------------------------------------------------------------------
  'FilterArguments Class
  '
  'Description: Specialised class providing a type safe method of passing a variable 
  '             length of arguments to Retrieve method.
  '
  'Logic: For each field in table add property which takes an optional arithOperator
  '       argument. Add 1 or more properties to filter for value(s)
  '-------------------------------------------------------------------------------- 
  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments
#Region "Filtered Property functions"
    '-------------------------------------------------------------------------------
    'Properties
    '  For Each field in the base table
    '    A function to get and set the field
    '---------------------------------------------------------------------------------

    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      '--------------------------------------------------------------------------------
      'Id Property
      '
      'Description: Gets/Sets the value of the Id field
      '
      '--------------------------------------------------------------------------------
      Get
        ' Each property is indexed by its comparison operator: setting .Id("<>") = 5 passes
        ' PrintingStationID, "<>" and 5 to SetFilter. The getter ignores the operator and returns
        ' the stored value, or the default given here when none is set.
        Return Me.GetFilterValue(Of Integer)(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.Id, 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.Id, DbType.Int32, Value, arithOperator)
      End Set
    End Property

#End Region


#Region "Date Range functions (optional)"

    '-------------------------------------------------------------------------------
    'Date Range functions. For any Date fields used as MIN, MAX values to return a result
    '              set within a specified date range
    '---------------------------------------------------------------------------------

    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      ' Both range setters pass a from and to pair for the named date column to the base
      ' SetDateRange.
      SetDateRange(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

#End Region

#Region "Filter Parameters"
    Public Property PrintingStationName(Optional ByVal arithOperator As String = "=") As String
      '--------------------------------------------------------------------------------
      'Name Property
      '
      'Description: Gets/Sets the value of the Name field
      '
      '--------------------------------------------------------------------------------
      Get
        Return Me.GetFilterValue(Of String)(PrintingStation.TABLE_NAME, PrintingStation.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal Value As String)
        SetFilter(PrintingStation.TABLE_NAME, PrintingStation.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      '--------------------------------------------------------------------------------
      'DeletedDate Property
      '
      'Description: Gets/Sets the value of the DeletedDate field
      '
      '--------------------------------------------------------------------------------
      Get
        Return Me.GetFilterValue(Of Date)(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.DeletedDate, Nothing)
      End Get
      Set(ByVal Value As Date)
        SetFilter(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
      End Set
    End Property

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      '--------------------------------------------------------------------------------
      'CreatedDateTime Property
      '
      'Description: Gets/Sets the value of the CreatedDateTime field
      '
      '--------------------------------------------------------------------------------
      Get
        Return Me.GetFilterValue(Of Date)(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.CreatedDateTime, Nothing)
      End Get
      Set(ByVal Value As Date)
        SetFilter(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
      End Set
    End Property

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      '--------------------------------------------------------------------------------
      'ConcurTimeStamp Property
      '
      'Description: Gets/Sets the value of the ConcurTimeStamp field
      '
      '--------------------------------------------------------------------------------
      Get
        Return Me.GetFilterValue(Of Byte())(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(ByVal Value As Byte())
        SetFilter(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
      End Set
    End Property

    Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
      '--------------------------------------------------------------------------------
      'GraderId Property
      '
      'Description: Gets/Sets the value of the GraderId field
      '
      '--------------------------------------------------------------------------------
      Get
        Return Me.GetFilterValue(Of Integer)(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.GraderId, 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.GraderId, DbType.Int32, Value, arithOperator)
      End Set
    End Property

    Public Property PcPrintingStation(Optional ByVal arithOperator As String = "=") As Boolean
      '--------------------------------------------------------------------------------
      'PcPrintingStation Property
      '
      'Description: Gets/Sets the value of the PcPrintingStation field
      '
      '--------------------------------------------------------------------------------
      Get
        Return Me.GetFilterValue(Of Boolean)(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.PcPrintingStation, False)
      End Get
      Set(ByVal Value As Boolean)
        SetFilter(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.PcPrintingStation, DbType.Boolean, Value, arithOperator)
      End Set
    End Property

    Public Property PrintingStationOrder(Optional ByVal arithOperator As String = "=") As String
      '--------------------------------------------------------------------------------
      'PrintingStationOrder Property
      '
      'Description: Gets/Sets the value of the PrintingStationOrder field
      '
      '--------------------------------------------------------------------------------
      Get
        Return Me.GetFilterValue(Of String)(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.PrintingStationOrder, "")
      End Get
      Set(ByVal Value As String)
        SetFilter(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.PrintingStationOrder, DbType.AnsiString, Value, arithOperator)
      End Set
    End Property

    ' Additional code after this line is not regenerated 

#End Region
    ''' <summary>
    ''' Every new FilterArguments starts with a default DeletedDate parameter from the base class.
    ''' Several methods here call ClearFilterParameters before adding conditions.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      MyBase.AddDefaultDeletedDateParameter(PrintingStation.TABLE_NAME, PrintingStation.FieldNames.DeletedDate)
    End Sub
  End Class
#End Region


  '--------------------------------------------------------------------------------
  'FieldNames Class
  '
  'Description: Provides a type safe way of specifying a field name. 
  '             In code we can use FieldName.Id instead of typing a hard coded string 
  '             which may be incorrect at compile time.
  '
  'Logic: Constants only exported
  '-------------------------------------------------------------------------------- 
  Public Class FieldNames
#Region "Constants"
    ''' <summary>
    ''' Id and PrintingStationId both name the key column. ToArray lists it once and returns eight
    ''' names in the same order as OpenRecordSelect.
    ''' </summary>
    Public Const Id As String = "PrintingStationID"
    Public Const PrintingStationId As String = "PrintingStationID"
    Public Const PrintingStationName As String = "PrintingStationName"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const GraderId As String = "GraderId"
    Public Const PcPrintingStation As String = "PcPrintingStation"
    Public Const PrintingStationOrder As String = "PrintingStationOrder"
    Public Const OpenRecordSelect As String = "SELECT  PrintingStationID, PrintingStationName, DeletedDate, CreatedDateTime, ConcurTimeStamp, GraderId, PcPrintingStation, PrintingStationOrder FROM [dbo].[PrintingStation]"
#End Region
    '--------------------------------------------------------------------------------
    'ToArray Function
    '
    'Description: Returns an array containing all db field names
    '-------------------------------------------------------------------------------- 
    Public Shared Function ToArray() As String()
      Return New String() _
            {Id, PrintingStationName, DeletedDate, CreatedDateTime, ConcurTimeStamp, GraderId, PcPrintingStation, PrintingStationOrder}
    End Function
  End Class
  Public Enum TileSizeIndex
    Standard = 1
    Large = 2
  End Enum

  '--------------------------------------------------------------------------------
End Class
