Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core

<System.Runtime.Serialization.DataContract>
Public Class PrintingAreaTileSize
  Inherits BaseBusinessClass

#Region "Public Constants"

  ''' <summary>
  ''' This value must stay equal to FieldNames.PrintingAreaTileSizeDescription; it is used both as
  ''' a filter column and as a mapped field name.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PrintingAreaTileSizeDescription"
  Public Const ClassNameToText As String = "Printing Area Tile Size"
  ''' <summary>
  ''' The SQL strings in this class repeat the table name literally, so a rename must change those
  ''' as well.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[PrintingAreaTileSize]"

#End Region

#Region "Public Properties"

  Public SkipDbUniquesness As Boolean

#End Region

#Region "Private Constants"

  ''' <summary>
  ''' The error message returned when the client timestamp does not match that held in the database.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  '  Fetch SQL Statement.
  Private Const LIST_SQL As String = "SELECT PrintingAreaTileSizeId, PrintingAreaTileSizeCode As [Printing Area Tile Size Code], PrintingAreaTileSizeDescription As [Printing Area Tile Size Description]" +
                                   " FROM [dbo].[PrintingAreaTileSize]"

  '  Fetch order by clause.
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PrintingAreaTileSizeDescription"

#End Region

#Region "Enumerations"

  Public Enum PrintingAreaTileSizeIndex
    Standard = 1
    Large = 2
  End Enum


#End Region

#Region "Filter Arguments - Auto Generated"

  ''' <summary>
  ''' Each property sets a filter on a column of TABLE_NAME. The optional operator chooses the
  ''' comparison and defaults to "=". Reading a filter that was never set returns the default
  ''' given, such as DateTime.MinValue for dates.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments


    Public Property Id(
                            Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(TABLE_NAME, "PrintingAreaTileSizeId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "PrintingAreaTileSizeId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PrintingAreaTileSizeCode(
                            Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, "PrintingAreaTileSizeCode", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "PrintingAreaTileSizeCode", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property PrintingAreaTileSizeDescription(
                            Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(
                            Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(TABLE_NAME, "DeletedDate", CDate(Nothing))
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(
                            Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(TABLE_NAME, "CreatedDateTime", CDate(Nothing))
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(
                            Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Sub New()
      ' Every new instance starts with a default DeletedDate parameter. Callers that want
      ' soft-deleted rows as well must call ClearFilterParameters first.
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

  End Class

#End Region

#Region "Helpers Methods"
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments()
  End Function

  ''' <summary>
  ''' The names match property members, so "ID" must stay upper case to match the ID property. A
  ''' member not listed throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

    Select Case m.Name

      Case "ID"
        Return "PrintingAreaTileSizeId"

      Case "PrintingAreaTileSizeCode"
        Return "PrintingAreaTileSizeCode"

      Case "PrintingAreaTileSizeDescription"
        Return DISPLAY_FIELDNAME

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
#End Region

#Region "Field Names"

  ''' <summary>
  ''' Class containing the names of the fields which are used by objects in this namespace.
  ''' </summary>
  Public Class FieldNames

    ''' <summary>
    ''' Lightweight mechanism to ensure programmatic consistency of reference to 
    ''' the Identity field.
    ''' </summary>
    Public Const Id As String = "PrintingAreaTileSizeId"

    Public Const PrintingAreaTileSizeId As String = "PrintingAreaTileSizeId"
    Public Const PrintingAreaTileSizeCode As String = "PrintingAreaTileSizeCode"
    Public Const PrintingAreaTileSizeDescription As String = "PrintingAreaTileSizeDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    ''' <summary>
    ''' The select list must keep the same columns as FieldNames.ToArray and mDataTableInit.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  PrintingAreaTileSizeId, PrintingAreaTileSizeCode, PrintingAreaTileSizeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" +
                " FROM [dbo].[PrintingAreaTileSize]"

    Public Shared Function ToArray() As String()
      Return New String() {PrintingAreaTileSizeId, PrintingAreaTileSizeCode, PrintingAreaTileSizeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function

  End Class

#End Region

#Region "Properties"

  ''' <summary>
  ''' Determines if this object should appear in the Generic List UI (default is True). 
  ''' </summary>
  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      ' This type is excluded from the generic list UI, whatever the base default.
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' Returns a concatenated string comprising of fields which when combined provide 
  ''' uniqueness within the application.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      ' The text is the code alone; the code is kept unique by ValidateRecordUsingDatabase.
      Dim sb As New Text.StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      Return sb.Append(PrintingAreaTileSizeCode).ToString
    End Get
  End Property

  ''' <summary>By default, records are located via this field.</summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return FieldNames.PrintingAreaTileSizeCode
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return FieldNames.PrintingAreaTileSizeId
    End Get
  End Property

  ''' <summary>The name of the primary key field.</summary>
  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return FieldNames.PrintingAreaTileSizeId
    End Get
  End Property

  ''' <summary>The name of the description field.</summary>
  Public Overrides ReadOnly Property DisplayMember As String
    Get
      Return FieldNames.PrintingAreaTileSizeDescription
    End Get
  End Property

  ''' <summary>Identifies the underlying table name.</summary>
  Public Overrides ReadOnly Property TableName As String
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
  ''' Default 'ID' property  which provides access to the primary key value.  
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      ' A missing Id reads as 0, which is the value OpenRecord and DeleteRecord treat as "not
      ' specified".
      If IsDBNull(mDataRow.Item(FieldNames.PrintingAreaTileSizeId)) Then
        Return 0
      End If
      Return mDataRow.Item(FieldNames.PrintingAreaTileSizeId)
    End Get
    Set(value As Object)
      ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow.Item(FieldNames.PrintingAreaTileSizeId) = DBNull.Value
      Else
        mDataRow.Item(FieldNames.PrintingAreaTileSizeId) = value
      End If
    End Set
  End Property

  ''' <summary>PrintingAreaTileSizeCode</summary>
  <DisplayNameAttribute("Code"),
  RadPropertyKey("[dbo].[PrintingAreaTileSize]", "PrintingAreaTileSizeCode"),
  DataType(DataType.MultilineText),
  Required(ErrorMessage:="Code is required")>
  Public Property PrintingAreaTileSizeCode() As String
    Get
      Return mDataRow.Item(FieldNames.PrintingAreaTileSizeCode)
    End Get
    Set(value As String)
      ' Trim means " A1 " is stored as "A1". Trim of Nothing gives "", which ValidateRecord then
      ' rejects. The uniqueness check therefore compares trimmed codes.
      mDataRow.Item(FieldNames.PrintingAreaTileSizeCode) = Trim(value)
    End Set
  End Property

  ''' <summary>PrintingAreaTileSizeDescription</summary>
  <DisplayNameAttribute("Description"),
  RadPropertyKey("[dbo].[PrintingAreaTileSize]", "PrintingAreaTileSizeDescription"),
  DataType(DataType.MultilineText),
  Required(ErrorMessage:="Description is required")>
  Public Property PrintingAreaTileSizeDescription() As String
    Get
      Return mDataRow.Item(FieldNames.PrintingAreaTileSizeDescription)
    End Get
    Set(value As String)
      mDataRow.Item(FieldNames.PrintingAreaTileSizeDescription) = Trim(value)
    End Set
  End Property

  ''' <summary>DeletedDate</summary>
  <DisplayNameAttribute("Deleted Date"),
  RadPropertyKey("[dbo].[PrintingAreaTileSize]", "DeletedDate"),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As DateTime
    Get
      ' CDate would throw on DBNull. The setter and the column default never store DBNull.
      Return CDate(mDataRow.Item(FieldNames.DeletedDate))
    End Get
    Set(value As DateTime)
      ' Nothing (DateTime.MinValue) is normalised to EmptyDateValue. RecordIsDeleted is kept in
      ' step with the date: any other value marks the record as deleted.
      If value = Nothing Then value = EmptyDateValue
      RecordIsDeleted = (value <> EmptyDateValue)
      mDataRow.Item(FieldNames.DeletedDate) = value
    End Set
  End Property

  ''' <summary>CreatedDateTime</summary>
  <DisplayNameAttribute("Created Date Time"),
  RadPropertyKey("[dbo].[PrintingAreaTileSize]", "CreatedDateTime"),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As DateTime
    Get
      If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
        Return CDate(Nothing)
      Else
        Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
      End If
    End Get
  End Property

  ''' <summary>ConcurTimeStamp</summary>
  <DisplayNameAttribute("Concur Time Stamp"),
  RadPropertyKey("[dbo].[PrintingAreaTileSize]", "ConcurTimeStamp"),
  UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' For a record never saved this returns Nothing, and that value is what IsTimeStampCurrent
      ' compares.
      If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
      End If
    End Get
    Set(value As Byte())
      mDataRow.Item(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property

#End Region

#Region "Method:  AddNew"

  ''' <summary>
  ''' Puts the object into the 'new' state.
  ''' </summary>
  Public Overrides Sub AddNew()

    ' Set flag.
    mbIsNew = True

    ' Mark as not existing on the database even though a Guid may
    ' have been specified in the constructor.
    OldId = 0

    ' Assume record is not 'deleted'.
    RecordIsDeleted = False

    ' Set up a working record to hold the field values as they are
    ' updated within the UI.
    mDataRow = CreateDataRow()

    ' The deleted date is written to the row directly rather than through the setter;
    ' RecordIsDeleted was already set to False above to match.
    mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
    mDataRow.Item(FieldNames.DeletedDate) = EmptyDateValue

  End Sub

#End Region

#Region "Method:  Clone"

  ''' <summary>
  ''' Sets the object data to that of the existing instance except the primary
  ''' key which is set to zero to allow the record to be saved as a completely
  ''' new record with a unique ID.
  ''' </summary>
  Public Overrides Sub Clone()
    ' Every field except the Id is kept, so saving a clone whose code is unchanged fails the
    ' duplicate-code check. The copied timestamp is not sent, because the insert parameter is
    ' output only.
    mbIsNew = True
    OldId = 0
    mDataRow.Item(FieldNames.PrintingAreaTileSizeId) = 0
  End Sub

#End Region

#Region "Method:  RecordExists method - Auto-generated"

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull returns False without querying. Nothing converts to Id 0, and a non-numeric value
  ''' throws InvalidCastException. The filters are cleared first, so the lookup uses the Id alone
  ''' and a soft-deleted record still counts as existing.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then Return False
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return RecordExists(args)
  End Function

  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' The new row comes from a fresh instance's table, so it carries the columns and defaults
    ' set in mDataTableInit.
    Dim newDataRow As DataRow = (New PrintingAreaTileSize(mSysArgs, mDbTransaction)).mDataTable.NewRow()
    InitDataRow(dataRow, newDataRow, FieldNames.ToArray())
  End Sub

  ''' <summary>
  ''' Used for Spider only
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

#End Region

#Region "Methods:  OpenRecord"

  ''' <summary>
  ''' Attempts to open an existing record identified by the Id passed.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

    ' An Id of 0, including Nothing converted by CInt, returns an Exception result without
    ' touching the database. A value that cannot convert to Integer throws.
    If CInt(value) = 0 Then
      ' Create a method result object indicating that we have 
      ' caused an error since an Id of zero has been passed.
      OpenRecord = New MethodResult(IMethodResult.MethodResultStatus.Exception, "Unable to open record where Id has not been specified.")

    Else

      ' Create arguments required to 'open' the record and populate with
      ' values passed.
      ' 
      Dim args As New FilterArguments
      With args
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      OpenRecord = OpenRecordByFilterArguments(args)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function


  ''' <summary>
  ''' Attempts to open an existing record identified by the value passed.
  ''' </summary>
  ''' <param name="printingAreaTileSizeCode"></param>
  ''' <returns></returns>
  Public Function OpenRecordByPrintingAreaTileSizeCode(printingAreaTileSizeCode As String) As IMethodResult
    ' The code is compared exactly as passed, and stored codes are trimmed by the property
    ' setter, so pass a trimmed value. Cleared filters mean soft-deleted records are found too.
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .PrintingAreaTileSizeCode("=") = printingAreaTileSizeCode
    End With
    Return OpenRecordByFilterArguments(args)
  End Function

  ''' <summary>
  ''' Determines if a record exists for the code passed.
  ''' </summary>
  ''' <param name="printingAreaTileSizeCode"></param>
  ''' <returns></returns>
  Public Function RecordExistsForPrintingAreaTileSizeCode(printingAreaTileSizeCode As String) As Boolean
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .PrintingAreaTileSizeCode("=") = printingAreaTileSizeCode
    End With
    Return RecordExists(args)
  End Function

#End Region

#Region "Method:  SaveRecord"

  ''' <summary>
  ''' Creates and executes a stored procedure in sql server to persist changes to 
  ''' the database. 
  ''' </summary>
  ''' <returns>
  ''' Returns a simple object containing comprehensive information on the 
  ''' success or otherwise of the method.
  ''' </returns>
  ''' <remarks>
  ''' For select operations, you should always create and execute your stored
  ''' procedures within separate Try...Catch blocks to ensure all 
  ''' command/connection/transaction resources are disposed of correctly.
  ''' You do not create the transaction object within your stored procedure. 
  ''' If the stored procedure is expected to update the database, then you simply 
  ''' execute the 'mDb.ExecuteNonQuery' method, passing the transaction object
  ''' created in the 'BeginTransaction' method. 
  ''' A successful operation should return a result equal to the number of records 
  ''' affected by the query.  You will need to consider what would constitute an 
  ''' acceptable value.  Data validation should be performed before executing the 
  ''' 'save' stored procedure.  It should provide a full explanation of any 
  ''' necessary reason(s) as to why the data stored in the object is invalid and
  ''' no attempt should be made to update the database.  Complete the contents 
  ''' of the 'Validate' method to perform any data validation necessary.
  ''' </remarks>
  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord
  End Function

  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim mr As IMethodResult = New MethodResult
    Dim eType As IObjectEvents.zalbeRexAction

    ' The event type is fixed before saving, because mbIsNew is reset to False after a
    ' successful insert.
    If mbIsNew Then
      eType = IObjectEvents.zalbeRexAction.Create
    Else
      eType = IObjectEvents.zalbeRexAction.Update
    End If

    ' For server client types the whole save is delegated to DalvaVanProvider. None of the
    ' validation, change check, audit or timestamp handling below runs on that path. A failure
    ' comes back as status 10 with the provider's error message.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerStandAlone, ISystemArguments.ClientTypeIndex.ServerArchitecture
        Dim methodResult As New MethodResult
        If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
          methodResult.Result = CType(10, IMethodResult.MethodResultStatus)
        Else
          If broadCastEvents Then Broadcast(eType, ID)
          methodResult.Result = IMethodResult.MethodResultStatus.Successful
        End If
        Return methodResult
    End Select

    ' Assume that the update will be successful.
    ReOpenRequired = False

    ' Perform client/server validation of data.
    Dim validateResults As List(Of IValidateRecordResult)
    ' Client and database validation both run before returning, so the caller gets every problem
    ' at once. For example, a blank description, a duplicate code and a stale timestamp are all
    ' reported together.
    validateResults = ValidateRecord()
    ValidateRecordUsingDatabase(validateResults)
    If validateResults.Count > 0 Then
      Return New MethodResult(validateResults)
    End If

    ' If data has not been modified (DataRow.RowState = DataRowState.Unchanged)
    ' and the object is not new, then there is no point persisting the object.
    ' Just return a successful MethodResult object.
    If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    ' Validation runs before the HasChanges test, so an unchanged record with a duplicate code
    ' or a stale timestamp still fails rather than reporting success.
    Try

      ' The insert flag is captured before the save, because mbIsNew is cleared only once the
      ' save has succeeded.
      Dim bIsInsert As Boolean = mbIsNew

      ' Create database command to perform the save operation which
      ' persists data to the database.
      Dim myDbCommand As Global.System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, bIsInsert)

      ' Execute the save procedure to affect the database update.
      If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
        ' Zero rows affected means the UPDATE's Id and ConcurTimeStamp pair matched no row, so
        ' the record was changed or removed since it was opened. ReOpenRequired tells the caller
        ' to reload before trying again.
        ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.FailNotFound)
      Else

        ' Set the object ID from newly inserted record.
        If mbIsNew Then
          ' ReturnId is filled by the insert batch from SCOPE_IDENTITY(), so it is the identity
          ' created by this INSERT only. An identity generated in another scope, such as a
          ' trigger, is not returned.
          mDataRow.Item(FieldNames.PrintingAreaTileSizeId) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
        End If

        ' Get new ConcurTimeStamp value if exists.
        If FieldNames.ConcurTimeStamp.Length > 0 Then
          ' The new timestamp must be stored in the row. Without it, the next update would send
          ' the old value, match no row, and fail as FailNotFound.
          mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
        End If

        ' Save data to the record audit table.
        SaveRecordAudit(eType)

        ' Update the dataRow to reflect the new values to prevent more the once update.
        mDataRow.AcceptChanges()

        If broadCastEvents Then
          Broadcast(eType, ID)
        End If

        ' Mark object as an existing record.
        OldId = ID
        ' OldId and mbIsNew are updated only after success. A failed insert therefore retries as
        ' an insert, and a failed update still targets the Id it was opened with.
        mbIsNew = False

        mr.Result = IMethodResult.MethodResultStatus.Successful

      End If

    Catch ex As Exception
      ' Exceptions become a failed MethodResult rather than propagating. AcceptChanges has not
      ' run, so the row keeps its pending changes.
      mr = New MethodResult("Error Saving Printing Area Tile Size", ex)
    End Try

    Return mr
  End Function

  ''' <summary>
  ''' For server client types the work is delegated to DalvaVanProvider. Locally, each loop stops
  ''' at the first failed save or delete and returns that result. AddNew replaces this instance's
  ''' working row, and EnforceDelete stays True on this instance afterwards, which also affects
  ''' later DeleteRecord calls.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                              ByVal parentObjectTypeName As String,
                                              ByVal parentId As Object,
                                              ByVal checkedValues() As Object,
                                              ByVal unCheckedValues() As Object,
                                              ByVal optionalArgument As Object) As IMethodResult

    Dim mr As IMethodResult
    Dim i As Integer

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerStandAlone, ISystemArguments.ClientTypeIndex.ServerArchitecture
        Dim methodResult As New MethodResult
        If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
          methodResult.Result = CType(10, IMethodResult.MethodResultStatus)
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Successful
        End If
        Return methodResult
    End Select

    Dim thisParentId As Integer = CInt(parentId)
    Dim args As New PrintingAreaTileSize.FilterArguments
    With args
      For i = 0 To checkedValues.Length - 1
        Dim checkedValue As Integer = CInt(checkedValues(i))
        .ClearFilterParameters()
        If Not RecordExists(args) Then
          AddNew()

          mr = SaveRecord(False)
          If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return mr
          End If
        End If
      Next

      For i = 0 To unCheckedValues.Length - 1
        Dim unCheckedValue As Integer = CInt(unCheckedValues(i))
        .ClearFilterParameters()
        .Id("=") = unCheckedValue
        If RecordExists(args) Then
          Me.EnforceDelete = True
          mr = DeleteRecordsByFilterArguments(args, False, True)
          If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return mr
          End If
        End If
      Next
    End With

    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)


  End Function


  ''' <summary>
  ''' When this is False, SaveRecord returns success without writing, but only after validation
  ''' has passed.
  ''' </summary>
  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      ' Check all object fields for changes.
      Return MyBase.HasChanges()

    End Get
  End Property

  ''' <summary>
  ''' Creates a complex database command required to update the database.
  ''' </summary>
  ''' <param name="myDb"></param>
  ''' <returns>A Data.Common.DbCommand object containing the configured stored 
  ''' procedure, parameters and values.</returns>
  ''' <remarks>When creating your stored procedure in SQL Server, always 
  ''' preceed your procedure name with the owner and  ensure the owner and 
  ''' procedure name is wrapped in square brackets e.g. 
  ''' [dbo].[MySpLoadRecord]. It is vital that this format is exactly the 
  ''' same as  that used when creating the DbCommand otherwise database 
  ''' resources will not be re-used (SQL Server does not pool versions of 
  ''' commands prepared against differing collations.</remarks>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

    ' The statement is chosen from mbIsNew, while the parameter directions follow bIsInsert.
    ' SaveRecord passes mbIsNew as bIsInsert; any other caller must keep the two equal, or an
    ' UPDATE would get an output-only timestamp.
    If mbIsNew Then
      SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
    Else
      SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
    End If

    SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)

  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

    Dim sql As New System.Text.StringBuilder

    ' INSERT Statement
    '
    sql.Append("INSERT INTO [dbo].[PrintingAreaTileSize](")
    sql.Append(FieldNames.PrintingAreaTileSizeCode)
    sql.Append(", ").Append(FieldNames.PrintingAreaTileSizeDescription)
    sql.Append(", ").Append(FieldNames.DeletedDate)
    sql.Append(") VALUES(")
    sql.Append(" @" & FieldNames.PrintingAreaTileSizeCode)
    sql.Append(", @" & FieldNames.PrintingAreaTileSizeDescription)
    sql.Append(", @" & FieldNames.DeletedDate)
    ' Identity and timestamp are read back in the same batch, so no second round trip is needed.
    ' CreatedDateTime, PrintingAreaTileSizeId and ConcurTimeStamp are not in the column list and
    ' take whatever the table supplies.
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingAreaTileSize] WHERE PrintingAreaTileSizeId= SCOPE_IDENTITY()")

    ' Retrieve an sql command object for our insert query.
    '
    Return myDb.GetSqlStringCommand(sql.ToString)

  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

    Dim sql As New System.Text.StringBuilder
    ' UPDATE Statement
    '
    sql.Append("UPDATE [dbo].[PrintingAreaTileSize] SET ")
    sql.Append(SaveRecordUpdateSQLGet())
    ' The WHERE clause checks the timestamp as well as the Id. This catches another user's
    ' update made after ValidateRecordUsingDatabase passed but before this statement ran. The Id
    ' used is OldId, the Id the record was opened with, not the current ID.
    sql.Append(" WHERE PrintingAreaTileSizeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' The trailing SELECT runs in the same batch and reads the row's new ConcurTimeStamp back
    ' into the InputOutput parameter. ReturnId simply echoes WhereId on this path.
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingAreaTileSize] WHERE PrintingAreaTileSizeId=@WhereId")

    ' Retrieve an sql command object for our update query.
    '
    Dim myCommand As Global.System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)

    ' Our where clause uses the OldIdValue.
    ' 
    myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)

    Return myCommand

  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

    '  Add the input parameter and set its properties.
    myDb.AddInParameter(myDbCommand, FieldNames.PrintingAreaTileSizeCode, DbType.String, PrintingAreaTileSizeCode)
    myDb.AddInParameter(myDbCommand, FieldNames.PrintingAreaTileSizeDescription, DbType.String, PrintingAreaTileSizeDescription)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

    Dim concurrencyParm As Global.System.Data.SqlClient.SqlParameter
    ' The cast requires the command to be a SqlCommand; any other provider's command throws
    ' InvalidCastException here. On insert there is no timestamp yet, so the parameter is output
    ' only. On update it carries the value the record was opened with into the WHERE clause and
    ' returns the new one.
    concurrencyParm = CType(myDbCommand, Global.System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      concurrencyParm.Direction = ParameterDirection.Output
    Else
      concurrencyParm.Direction = ParameterDirection.InputOutput
      concurrencyParm.Value = ConcurTimeStamp
    End If
    ' ReturnId is added for both statements, but SaveRecord reads it only after an insert.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

#End Region

#Region "Method:  ValidateRecord"

  ''' <summary>
  ''' Checks the values stored in the record for any conditions which may not be met
  ''' in order to successfully save the record.
  ''' </summary>
  ''' <returns>A list of ValidationResult objects containing details of any validation
  ''' errors.</returns>
  ''' <remarks>Where possible, each validation message should be linked to a column 
  ''' in the underlying table.  This will allow the UI to present error information 
  ''' next to the respective UI editing control.</remarks>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim validateResults As New List(Of IValidateRecordResult)
    ' The setters have already trimmed, so a whitespace-only entry such as "   " is stored as ""
    ' and fails this check.
    If String.IsNullOrEmpty(PrintingAreaTileSizeCode) Then validateResults.Add(New ValidateRecordResult(FieldNames.PrintingAreaTileSizeCode, "Code must be specified."))
    If String.IsNullOrEmpty(PrintingAreaTileSizeDescription) Then validateResults.Add(New ValidateRecordResult(FieldNames.PrintingAreaTileSizeDescription, "Description must be specified."))

    Return validateResults

  End Function

  ''' <summary>
  ''' Performs record validation requiring server access.
  ''' </summary>
  ''' <param name="errors"></param>
  ''' <remarks>This method is called automatically on Validate to ensure all possible
  ''' errors regarding data are explained to the caller.  Some of these rules cannot 
  ''' be checked on the client.  
  ''' Unique indexes in the database table should be checked for violations in this 
  ''' method.</remarks>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    ' The record's own Id is excluded, so re-saving an existing record with its unchanged code
    ' does not clash with itself. A new record has Id 0, so every row with the same code counts.
    ' Clearing the filters removes the constructor's default DeletedDate parameter, so
    ' soft-deleted rows count too; hence the message about reactivating.
    Dim args As New FilterArguments
    With args
      .ClearFilterParameters()
      .PrintingAreaTileSizeCode("=") = Me.PrintingAreaTileSizeCode
      .Id("<>") = Me.ID
    End With

    If Me.RecordCount(args) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.PrintingAreaTileSizeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Determines if this record has changed since it was opened.
  ''' </summary>
  ''' <returns>Boolean</returns>
  ''' <remarks>Uses a SQL value retrieved by SQL Server through an output variable
  ''' to create a token which identifies the version of the record.  If another 
  ''' user updates the record during the course of another user's Open - Save 
  ''' cycle then SQL Server changes the timestamp value.  Any attempts by the 
  ''' second user to save changes will detect the fact that the timestamp 
  ''' has altered.</remarks>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    Dim result As Boolean
    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the database comparison always
    ' runs.
    If FieldNames.ConcurTimeStamp.Length = 0 Then
      result = True
    Else
      Dim args As New FilterArguments
      With args
        .ClearFilterParameters()
        ' OldId is compared here, the same Id the UPDATE statement's WHERE clause uses.
        .Id("=") = Me.OldId
        .ConcurTimeStamp("=") = Me.ConcurTimeStamp
      End With

      result = IsTimeStampCurrent(args)
    End If
    Return result
  End Function

#End Region

#Region "Method:  DeleteRecord"
  ''' <summary>
  ''' Only a boxed Integer 0 matches Equals(0); a Long 0 or the string "0" passes this check. A
  ''' value of Nothing throws NullReferenceException here.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Unable to delete " + ClassNameAsWords + " & record where " + FieldNames.PrintingAreaTileSizeId + " has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerStandAlone, ISystemArguments.ClientTypeIndex.ServerArchitecture
        Dim methodResult As New MethodResult
        If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
          methodResult.Result = CType(10, IMethodResult.MethodResultStatus)
        Else
          If broadCastEvents Then
            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          End If
          methodResult.Result = IMethodResult.MethodResultStatus.Successful
        End If
        Return methodResult
    End Select

    Dim dbResult As IMethodResult = Nothing

    ' Wrap the delete in a try catch to trap all errors.
    ' 
    Try

      ' The record is opened into this instance, replacing its working row.
      dbResult = OpenRecord(value)

      ' A record whose DeletedDate is before the server's current date is treated as already
      ' deleted and reports success without running any delete. Setting EnforceDelete overrides
      ' this.
      If dbResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then

        ' Soft delete, i.e record already presenting as deleted and EnforceDelete = False, or client.  Exit nicely.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

      End If

      If dbResult.Result = IMethodResult.MethodResultStatus.Successful Then

        ' Warnings are ignored here (True), so only errors from DeleteRecordOK stop the delete.
        dbResult = DeleteRecordOK(value, True)

        If dbResult.Result = IMethodResult.MethodResultStatus.Successful Then

          dbResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

          If dbResult.Result = IMethodResult.MethodResultStatus.Successful Then

            ' Declare a Do nothing command which will be configured during
            'the creation process.
            Dim myDbCommand As Global.System.Data.Common.DbCommand = Nothing

            Dim args As New FilterArguments
            With args
              .ClearFilterParameters()
              .Id("=") = CInt(value)
            End With
            myDbCommand = CreateDeleteDbCommand(args)
            Using myDbCommand
              Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' The flag is set once the delete command has run; the affected row count is not
            ' checked.
            RecordIsDeleted = True

            ' Save parent data to the record audit table.
            DeleteRecordAudit()

            If broadCastEvents Then
              ' The value passed in is broadcast rather than ID.
              Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            dbResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)

          End If

        End If
      End If

    Catch ex As Exception
      ' A SqlException with this Number gets its message built by
      ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the generic message
      ' below.
      If TypeOf ex Is Global.System.Data.SqlClient.SqlException Then
        If DirectCast(ex, Global.System.Data.SqlClient.SqlException).Number = 547 Then
          Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
        End If
      End If
      dbResult = New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
    End Try

    Return dbResult
  End Function

  ''' <summary>
  ''' Errors are tested before ignoreWarnings, so ignoreWarnings can skip only the warning check
  ''' and never an error.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Exception)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerStandAlone, ISystemArguments.ClientTypeIndex.ServerArchitecture
        If Not mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
          methodResult.Result = IMethodResult.MethodResultStatus.Exception
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Successful
        End If
        Return methodResult
    End Select

    ' Assume fail..
    If Len(methodResult.ErrorMessage) > 0 Then
      Return methodResult
    End If

    ' Is a dependant record. 
    If ignoreWarnings Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End If

    ' Has warnings?
    If Len(methodResult.WarningMessage) > 0 Then
      Return methodResult
    End If

    ' No errors or warnings.
    methodResult.Result = IMethodResult.MethodResultStatus.Successful

    Return methodResult

  End Function
#End Region

#Region "Method:  DeleteRecordsByIds(ParamArray...)"
  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New PrintingAreaTileSize(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function

  ''' <summary>
  ''' The arguments are not cleared, so the default DeletedDate parameter applies. Enforcement is
  ''' off (False) as well.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim args As New FilterArguments
    Return DeleteRecordsByFilterArguments(args, False, False)
  End Function


#End Region

#Region "Method:  DeleteChildren"

  Protected Overrides Function DeleteChildren(ByVal value As Object,
                                                ByVal broadCastEvents As Boolean,
                                                ByVal ignoreWarnings As Boolean) As IMethodResult

    Try

      ' If there are child records to delete, then perform the required processing here.

      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    Catch ex As Exception

      Return New MethodResult("Error deleting child records for Printing Area Tile Size", ex)

    End Try

  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim args As New FilterArguments
    If EnforceDelete Then
      args.ClearFilterParameters()
    End If
    Return args
  End Function

  ''' <summary>
  ''' A record can be re-activated and will show in all applicable UI lists
  ''' Note that deleted date should also be set to EmptyDate
  ''' </summary>
  ''' <param name="value"></param>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' FieldNames.DeletedDate is a non-empty constant, so this never exits early. The work is
    ' done on a separate instance, so this instance's row is left as it was.
    If FieldNames.DeletedDate.Length = 0 Then Exit Sub
    Dim PrintingAreaWorkingTileSize As New PrintingAreaTileSize(mSysArgs, mDbTransaction)
    Dim mr As IMethodResult = PrintingAreaWorkingTileSize.OpenRecord(value)
    ' Unlike most methods here, failures throw InvalidOperationException instead of returning a
    ' MethodResult.
    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New InvalidOperationException(mr.ErrorMessage)
    End If

    'Subtract a minute from the deleted date to allow start, last update and end time 
    'to be sent to fws/fbp (an alternative would be to build in a date range)
    Dim originalDeletedDate As DateTime = PrintingAreaWorkingTileSize.DeletedDate.AddMinutes(-1)
    PrintingAreaWorkingTileSize.DeletedDate = EmptyDateValue
    mr = PrintingAreaWorkingTileSize.SaveRecord()
    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
      Throw New InvalidOperationException(mr.ErrorMessage)
    End If
    ReActivateChildRecords(value, originalDeletedDate)

  End Sub

  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
    'application specific
  End Sub

#End Region

#Region "Method:  ListAsQuery"

  ''' <summary>
  ''' The public overload uses a new FilterArguments, which carries the constructor's default
  ''' DeletedDate parameter.
  ''' </summary>
  Public Function PrintingAreaTileSizes() As Linq.IQueryable(Of PrintingAreaTileSize)
    Return PrintingAreaTileSizes(New FilterArguments)
  End Function

  Private Function PrintingAreaTileSizes(ByVal filterArgs As IFilterArguments) As Linq.IQueryable(Of PrintingAreaTileSize)

    Dim datList As New List(Of PrintingAreaTileSize)

    Dim sql As String = "SELECT  PrintingAreaTileSizeId, PrintingAreaTileSizeCode, PrintingAreaTileSizeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" +
                      " FROM [dbo].[PrintingAreaTileSize]"

    ' No Order By required.
    Dim sqlOrderBy As String = String.Empty

    Dim datTable As DataTable
    Using myCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using

    Dim row As DataRow
    Dim dat As PrintingAreaTileSize
    For Each row In datTable.Rows
      dat = New PrintingAreaTileSize(mSysArgs, mDbTransaction)
      dat.OpenRecordByDataRow(row)
      datList.Add(dat)
    Next

    ' The IQueryable wraps an in-memory array, so any further LINQ operators run on the client
    ' after every matching row has been loaded, not in SQL.
    Return datList.ToArray.AsQueryable

  End Function

#End Region

#Region "Method:  ListAsDataTable"

  ''' <summary>
  ''' Creates a datatable containing a list of values with ID and Description fields.
  ''' </summary>
  ''' <returns>DataTable</returns>
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' For server client types the list comes from DalvaVanProvider. Locally, only an empty
  ''' OptionalStringArgument is supported; anything else throws NotImplementedException.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerStandAlone, ISystemArguments.ClientTypeIndex.ServerArchitecture
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select

    Dim sqlOuter As String
    Dim sqlOrderBy As String
    Dim groupByClause As String

    ' Determine which Fetch query to run.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlOuter = LIST_SQL
        sqlOrderBy = LIST_SQL_ORDER_BY
        groupByClause = ""

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' Create the where clause depending on the passed filter.
    Dim sqlWhere As String
    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

    Dim datTable As DataTable
    Using myCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlOuter, sqlWhere, sqlOrderBy, groupByClause)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using

    Return datTable

  End Function

#End Region

#Region "Method:  FetchListForComboControl"

  ''' <summary>
  ''' Used to populate combo dropdown style lists, Id used for lookup
  ''' Code used for display
  ''' </summary>
  ''' <returns></returns>
  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' The list returns ID and Code columns ordered by code. Any OptionalStringArgument other than
  ''' empty throws NotImplementedException.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

    Dim sqlOrderBy As String
    Dim sqlGroupBy As String
    Dim sqlSelect As String

    ' Determine which Fetch query to run.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlGroupBy = ""
        sqlOrderBy = ""
        sqlSelect = "SELECT " +
              " [dbo].[PrintingAreaTileSize].PrintingAreaTileSizeId As [ID]," +
              " [dbo].[PrintingAreaTileSize].PrintingAreaTileSizeCode AS [Code]" +
              " FROM [dbo].[PrintingAreaTileSize]"

        sqlOrderBy = " ORDER BY" +
                            " [dbo].[PrintingAreaTileSize].PrintingAreaTileSizeCode" +
                            " ASC"

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' Create the where clause depending on the passed filter.
    Dim sqlWhere As String
    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)

  End Function

  ''' <summary>
  ''' Uniqueness in the table is tested on the code alone, the same field
  ''' ValidateRecordUsingDatabase checks.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

    Dim fldnames() As String = New String() {FieldNames.PrintingAreaTileSizeCode}
    fldnames = GetMappedFieldNames(fldnames)

    Return Data.IsRecordUniqueInDataTable(datTable, row, fldnames)

  End Function

#End Region

#Region "Method:  Fetch...."

  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim orderBy As String = String.Empty
    Return FetchList(filterArgs, orderBy)
  End Function

  ''' <summary>
  ''' Nothing becomes a new FilterArguments with its default DeletedDate parameter. The
  ''' one-argument overload passes an empty orderBySql, so no ordering is applied.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

    If filterArgs Is Nothing Then filterArgs = New FilterArguments

    Dim sqlOuter As String
    Dim sqlGroupBy As String
    ' Determine which Fetch query to run.
    '
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlOuter = "SELECT [dbo].[PrintingAreaTileSize].PrintingAreaTileSizeId" +
         " AS [ID], [dbo].[PrintingAreaTileSize].PrintingAreaTileSizeCode AS [Code]" +
         ", [dbo].[PrintingAreaTileSize].PrintingAreaTileSizeDescription" +
         " AS [Description], [dbo].[PrintingAreaTileSize].DeletedDate" +
         " AS [Deleted Date], [dbo].[PrintingAreaTileSize].ConcurTimeStamp" +
         " AS [Concur Time Stamp]" +
         " FROM [dbo].[PrintingAreaTileSize] "
        sqlGroupBy = ""

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' Create the where clause depending on the passed filter.
    '
    Dim sqlWhere As String
    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, sqlOuter, sqlWhere, orderBySql, sqlGroupBy)
  End Function

#End Region

#Region "Method:  FetchDataSet"

  ''' <summary>
  ''' No fetch names are defined locally, so every name throws NotImplementedException unless the
  ''' call is delegated to the server.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerStandAlone, ISystemArguments.ClientTypeIndex.ServerArchitecture
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select

    Select Case fetchName
      Case Else
        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Select

  End Function

  ''' <summary>
  ''' Locally no method names are supported; the result is always False with errmsg set.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerStandAlone, ISystemArguments.ClientTypeIndex.ServerArchitecture
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select

    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerStandAlone, ISystemArguments.ClientTypeIndex.ServerArchitecture
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select

    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Select

  End Function

#End Region

#Region "Method:  ListAsObjects"

  ''' <summary>
  ''' Nothing is passed rather than a FilterArguments, so no default DeletedDate parameter is
  ''' supplied to CreateCommand.
  ''' </summary>
  Public Function ListAsPrintingAreaTileSizes() As List(Of PrintingAreaTileSize)
    Return ListAsPrintingAreaTileSizes(Nothing)
  End Function

  Private Function ListAsPrintingAreaTileSizes(ByVal filterArgs As IFilterArguments) As List(Of PrintingAreaTileSize)

    Dim datList As List(Of PrintingAreaTileSize) = New List(Of PrintingAreaTileSize)

    Dim sql As String = "SELECT  PrintingAreaTileSizeId, PrintingAreaTileSizeCode, PrintingAreaTileSizeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp" +
                      " FROM [dbo].[PrintingAreaTileSize]"
    ' No Order By required.
    Dim sqlOrderBy As String = String.Empty

    Dim datTable As DataTable
    Using myCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
    End Using

    Dim row As DataRow
    Dim dat As PrintingAreaTileSize

    For Each row In datTable.Rows
      dat = New PrintingAreaTileSize(mSysArgs, mDbTransaction)
      dat.OpenRecordByDataRow(row)
      datList.Add(dat)
    Next

    Return datList

  End Function

  ''' <summary>
  ''' Rows come from FetchListWithProperties, so only the columns in propertyList are loaded. Any
  ''' other field keeps its column default from mDataTableInit.
  ''' </summary>
  Public Function ListAsPrintingAreaTileSizesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PrintingAreaTileSize)
    Dim datList As List(Of PrintingAreaTileSize) = New List(Of PrintingAreaTileSize)
    Dim datTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
    Dim dat As PrintingAreaTileSize
    For Each row As DataRow In datTable.Rows
      dat = New PrintingAreaTileSize(mSysArgs, mDbTransaction)
      dat.OpenRecordByDataRow(row)
      datList.Add(dat)
    Next
    Return datList
  End Function

#End Region

#Region "Modified Date and Deleted Date"

#Region "Method:  PrintingAreaTileSizesByDeletedDate"

  ''' <summary>
  ''' The "&gt;=" filter is added to a FilterArguments that still holds its constructor's default
  ''' DeletedDate parameter. The other ByDeletedDate methods below build their filters the same
  ''' way.
  ''' </summary>
  Public Function PrintingAreaTileSizesByDeletedDate(value As DateTime) As Linq.IQueryable(Of PrintingAreaTileSize)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return PrintingAreaTileSizes(args)
  End Function

#End Region

#Region "Method:  ListAsDataTableByDeletedDate"

  Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return ListAsDataTable(args)
  End Function

#End Region

#Region "Method:  ListAsPrintingAreaTileSizesByDeletedDate"

  Public Function ListAsPrintingAreaTileSizesByDeletedDate(ByVal value As DateTime) As List(Of PrintingAreaTileSize)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return ListAsPrintingAreaTileSizes(args)
  End Function

#End Region

#Region "Method:  FetchListForComboControlByDeletedDate"

  Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return FetchListForComboControl(args)
  End Function

#End Region

#Region "Method:  RecordCountByDeletedDate"

  Public Function RecordCountByDeletedDate(value As DateTime) As Integer
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return RecordCount(args)
  End Function

#End Region

#End Region

#Region "Stand-alone Class Events"

  Public Sub New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments,
                 ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments,
                                    ByVal transaction As DbTransaction)

    ' NOTE:  This method contains all processing which is to 
    '        be performed regardless of the constructor used.

    MyBase.NewCommon(sysArgs, transaction)

    ' ClassNameAsWords feeds the zero-Id message in DeleteRecord.
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True

  End Sub

#Region "Method:  GetOpenRecordSelect"

  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function

#End Region

  'Save/Put RecordData
  Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
    Get
      ' The Id is loaded before OldId is taken from it, so a later update targets the loaded
      ' record. An Id of 0 marks the object as new, and any DeletedDate other than
      ' EmptyDateValue marks it deleted.
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Generic.Dictionary(Of Object, Object))

      'ensure datarow is present and cleared
      If mDataRow Is Nothing Then
        NewData()
      End If

      Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID

      Me.mbIsNew = (CInt(mDataRow.Item(FieldNames.PrintingAreaTileSizeId)) = 0)
      Me.RecordIsDeleted = (Me.DeletedDate <> EmptyDateValue)

    End Set
  End Property

  ''' <summary>
  ''' Column names must equal the FieldNames constants, because every property indexes mDataRow by
  ''' them. The defaults decide a new record's state: Id 0 (new), "" for code and description
  ''' (fails validation), EmptyDateValue (not deleted). CreatedDateTime has no default, so it
  ''' starts as DBNull, which its getter turns into DateTime.MinValue.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()

    ' Initialises and configures our working table object.
    mDataTable = New DataTable

    With mDataTable

      Dim dcol As DataColumn
      dcol = New DataColumn(FieldNames.PrintingAreaTileSizeId, GetType(System.Int32))
      dcol.DefaultValue = 0
      .Columns.Add(dcol)

      dcol = New DataColumn(FieldNames.PrintingAreaTileSizeCode, GetType(System.String))
      dcol.DefaultValue = ""
      .Columns.Add(dcol)

      dcol = New DataColumn(FieldNames.PrintingAreaTileSizeDescription, GetType(System.String))
      dcol.DefaultValue = ""
      .Columns.Add(dcol)

      dcol = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
      dcol.DefaultValue = EmptyDateValue
      .Columns.Add(dcol)

      dcol = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
      .Columns.Add(dcol)

      dcol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
      dcol.DefaultValue = Nothing
      .Columns.Add(dcol)

    End With

  End Sub

#End Region

End Class
