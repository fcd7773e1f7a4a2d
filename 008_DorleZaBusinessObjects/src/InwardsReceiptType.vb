' Loads, validates, saves, deletes and lists rows of the InwardsReceiptType table, holding the
' current record in one DataRow (mDataRow) whose columns are laid out by mDataTableInit and which
' every property reads and writes. A record must be made current by AddNew, OpenRecord or the
' RecordData setter before its properties are used; SaveRecord then inserts or updates it
' depending on mbIsNew and uses OldId to find the row to update. For WCF and CF client types,
' saving, deleting, listing and generic operations are passed to mSysArgs.DalvaVanProvider; every
' other client builds SQL here through the base class helpers. Updates are guarded by the
' ConcurTimeStamp column, which is sent with each update and read back after each save. The nested
' FilterArguments class builds the WHERE criteria that the finders, lists and existence checks
' use, and FieldNames lists the column names.
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient

''' <summary>
''' Reads and sets the inherited members mDataRow, mDataTable, mDb, mDbTransaction, mSysArgs and
''' mbIsNew directly, so their state is shared between the properties and the save, delete and list
''' methods below.
''' </summary>
<DataContract()> _
Public Class InwardsReceiptType
  Inherits BaseBusinessClass


#Region " Constants "

  Public Const DISPLAY_FIELDNAME As String = "InwardsReceiptTypeDescription"
  ''' <summary>
  ''' Copied into ClassNameAsWords by NewCommon, which then appears in the delete error message.
  ''' </summary>
  Public Const ClassNameToText As String = "Inwards Receipt Type"
  ''' <summary>
  ''' FilterArguments qualifies every criterion with this name, while the SQL strings in this class
  ''' repeat the table literal, so renaming the table means changing both.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[InwardsReceiptType]"

#End Region

#Region " Public Variables "

  Public SkipDbUniquesness As Boolean

#End Region

#Region " Private Constants "

  ''' <summary>
  ''' Added under the ConcurTimeStamp key by ValidateRecordUsingDatabase when IsTimeStampCurrent
  ''' reports that the stored row no longer matches this record's timestamp.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' Used only by ListAsDataTable when OptionalStringArgument is empty; the WHERE clause and
  ''' LIST_SQL_ORDER_BY are passed to CreateCommand separately, so this text carries neither.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT InwardsReceiptTypeId, InwardsReceiptTypeDescription As [Inwards Receipt Type Description] FROM [dbo].[InwardsReceiptType]"
  ''' <summary>
  ''' Keeps its leading space because it is appended directly after the generated WHERE clause.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InwardsReceiptTypeDescription"

#End Region

#Region " Public Method "

  ''' <summary>
  ''' Lets base class code build filters of this table's type; each new instance already holds the
  ''' default DeletedDate parameter from its constructor.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments

    Return New FilterArguments()

  End Function

  ''' <summary>
  ''' Maps a property to the column it filters on: a member named "ID" gives "InwardsReceiptTypeId",
  ''' while the description, DeletedDate, CreatedDateTime and ConcurTimeStamp map to columns of the
  ''' same name. Any other member throws NotSupportedException, so a new filterable property needs
  ''' its own case here.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) _
    As String

    Select Case m.Name
      Case "ID"
        Return "InwardsReceiptTypeId"
      Case DISPLAY_FIELDNAME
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

  End Function 'GetPropertysFieldName

#End Region

#Region " Enumerations "

  ''' <summary>
  ''' Implicit numbering gives Undefined 0, FromFacility 1, FromSupplier 2 and FromSeed 3, and
  ''' Pallet and Import are set to 7 and 8. FetchListForComboControlByDeletedDateNoSeed compares
  ''' FromSeed with row ids, so adding a member before FromSeed would shift its value and change
  ''' which row that list drops.
  ''' </summary>
  Public Enum InwardsReceiptTypeIndex
    [Undefined]
    [FromFacility]
    [FromSupplier]
    [FromSeed]
    Pallet = 7 ' value not given by any caller
    Import = 8 ' value not given by any caller
  End Enum

#End Region

#Region " Public Properties "

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

#End Region

#Region " Public Overridden Methods and Properties "

  ''' <summary>
  ''' Returns the description text through UniqueDescription, so a row described as "Bulk" shows as
  ''' "Bulk".
  ''' </summary>
  Public Overrides Function ToString() As String

    Return UniqueDescription

  End Function 'ToString

  ''' <summary>
  ''' The builder is new each time, so the separator branch does not run and the result is the
  ''' description alone.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sUniqueDescription As New StringBuilder

      If sUniqueDescription.Length > 0 Then
        sUniqueDescription.Append(", ")
      End If
      sUniqueDescription.Append(Me.InwardsReceiptTypeDescription)

      Return sUniqueDescription.ToString

    End Get
  End Property 'UniqueDescription

  ''' <summary>
  ''' This getter and the four that follow return fixed column names and the bracketed table name;
  ''' they must stay in step with the SQL strings and with mDataTableInit.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return "InwardsReceiptTypeDescription"
    End Get
  End Property 'FindMember

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "InwardsReceiptTypeId"
    End Get
  End Property 'PrimaryKeyFieldName

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "InwardsReceiptTypeId"
    End Get
  End Property 'ValueMember

  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return "InwardsReceiptTypeDescription"
    End Get
  End Property 'DisplayMember

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return "[dbo].[InwardsReceiptType]"
    End Get
  End Property 'TableName()

  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get

      Return MyBase.ObjectHasBeenUpdated

    End Get
  End Property 'ObjectHasBeenUpdated

#End Region

#Region " Public Properties "

  ''' <summary>
  ''' Returns 0 rather than DBNull for an empty id, which is why callers can pass the result to
  ''' CInt; the setter stores DBNull for Nothing or DBNull input and stores any other value
  ''' unchanged.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow.Item("InwardsReceiptTypeId")) Then
        Return 0
      Else
        Return mDataRow.Item("InwardsReceiptTypeId")
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow.Item("InwardsReceiptTypeId") = DBNull.Value
      Else
        mDataRow.Item("InwardsReceiptTypeId") = value
      End If
    End Set
  End Property 'ID

  ''' <summary>
  ''' The length and required attributes serve annotation-aware consumers only; ValidateRecord here
  ''' checks emptiness but not the 50-character length. The setter trims, so "  Bulk  " is stored,
  ''' compared for uniqueness and saved as "Bulk".
  ''' </summary>
  <DisplayName("Description"), RadPropertyKey("[dbo].[InwardsReceiptType]", "InwardsReceiptTypeDescription"), System.ComponentModel.DataAnnotations.StringLength(50), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
  Public Property InwardsReceiptTypeDescription() As String
    Get
      Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
    End Get
    Set
      mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property 'InwardsReceiptTypeDescription

  ''' <summary>
  ''' The getter converts with CDate; the row default from mDataTableInit is EmptyDateValue, so a
  ''' fresh row reads that value rather than failing.
  ''' </summary>
  <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[InwardsReceiptType]", "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As System.DateTime
    Get
      Return CDate(mDataRow.Item("DeletedDate"))
    End Get
    Set
      ' Treats an unset Date.MinValue the same as "not deleted" by storing EmptyDateValue instead.
      If Value = Date.MinValue Then
        Value = Constants.EmptyDateValue
      End If
      ' Keeps RecordIsDeleted in step with the stored date: any value other than EmptyDateValue
      ' marks the record deleted.
      RecordIsDeleted = (Value <> Constants.EmptyDateValue)
      mDataRow.Item("DeletedDate") = Value
    End Set
  End Property 'DeletedDate

  ''' <summary>
  ''' Read-only here; the value is set in AddNew or loaded with the row, and neither the insert nor
  ''' the update statements send it. An empty column reads as Date.MinValue.
  ''' </summary>
  <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[InwardsReceiptType]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As System.DateTime
    Get
      If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
        Return Date.MinValue
      Else
        Return CDate(mDataRow.Item("CreatedDateTime"))
      End If
    End Get
  End Property 'CreatedDateTime

  ''' <summary>
  ''' Holds the row version bytes; SaveRecordDbCommandCreateAddParameters sends them with every
  ''' update and SaveRecord replaces them with the value read back after each save. An empty column
  ''' reads as Nothing.
  ''' </summary>
  <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[InwardsReceiptType]", "ConcurTimeStamp"), UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
      End If
    End Get
    Set
      mDataRow.Item("ConcurTimeStamp") = Value
    End Set
  End Property 'ConcurTimeStamp

#End Region

#Region " Public Methods "

  ''' <summary>
  ''' The flags are reset before a fresh row is created, so nothing from a previously opened record
  ''' remains. CreatedDateTime is stamped with the local clock only in this row, and the empty
  ''' DeletedDate marks the new record as active.
  ''' </summary>
  Public Overrides Sub AddNew()

    MyBase.mbIsNew = True
    Me.OldId = 0
    Me.RecordIsDeleted = False
    mDataRow = Me.CreateDataRow

    mDataRow.Item("CreatedDateTime") = Date.Now
    mDataRow.Item("DeletedDate") = Constants.EmptyDateValue

  End Sub  'AddNew

  ''' <summary>
  ''' Keeps every column of the current row but zeroes the id and OldId and marks the record new, so
  ''' the next SaveRecord inserts a copy. The old timestamp stays in the row, but on insert the
  ''' timestamp parameter is output-only, so it is not sent.
  ''' </summary>
  Public Overrides Sub Clone()

    MyBase.mbIsNew = True
    Me.OldId = 0
    mDataRow.Item("InwardsReceiptTypeId") = 0

  End Sub 'Clone

  Public Overloads Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

    Return MyBase.RecordExists(filterArgs)

  End Function 'RecordExists

  ''' <summary>
  ''' DBNull gives False without a query; Nothing converts to 0 through CInt, and a value CInt
  ''' cannot convert raises InvalidCastException.
  ''' </summary>
  Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean

    If IsDBNull(value) Then
      Return False
    End If

    ' Clearing first leaves the Id criterion as the single condition this method adds.
    Dim filterArgs As New InwardsReceiptType.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return RecordExists(filterArgs)

  End Function 'RecordExists

  ''' <summary>
  ''' Builds a template row from a new instance's mDataTable, which mDataTableInit shapes with its
  ''' column defaults, and passes it with the FieldNames list to the base overload. The new instance
  ''' shares this object's system arguments and transaction.
  ''' </summary>
  Public Overloads Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

    Dim sampleDataRow As DataRow = New InwardsReceiptType(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow

    InitDataRow(dataRow, sampleDataRow, InwardsReceiptType.FieldNames.ToArray)

  End Sub 'InitDataRow

  ''' <summary>
  ''' Forwards to the base generic overload with Integer as the id type.
  ''' </summary>
  Public Overloads Function GetIdByCode(value As String) As Integer

    Return GetIdByCode(Of Integer)(value)

  End Function

  ''' <summary>
  ''' Returns the five column names in table order from FieldNames.ToArray.
  ''' </summary>
  Public Overrides Function GetFieldNames() As String()

    Return InwardsReceiptType.FieldNames.ToArray

  End Function

  ''' <summary>
  ''' Both 0 and Nothing give the error result, since CInt(Nothing) is 0, while DBNull makes CInt
  ''' throw InvalidCastException.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

    If CInt(value) = 0 Then
      Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error, _
             "Unable to open record where Id has not been specified.")
    End If

    Dim filterArgs As New InwardsReceiptType.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return OpenRecordByFilterArguments(filterArgs)

  End Function 'OpenRecord

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

    Return MyBase.OpenRecordByFilterArguments(filterArgs)

  End Function 'OpenRecordByFilterArguments

  ''' <summary>
  ''' Matches the description with an exact "=" criterion and loads the first matching row through
  ''' OpenRecordByFilterArguments.
  ''' </summary>
  Public Function OpenRecordByInwardsReceiptTypeDescription(ByVal inwardsReceiptTypeDescription As String) As Torvovia.Interfaces.IMethodResult

    Dim filterArgs As New InwardsReceiptType.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .InwardsReceiptTypeDescription("=") = inwardsReceiptTypeDescription
    End With

    Return OpenRecordByFilterArguments(filterArgs)

  End Function 'OpenRecordByInwardsReceiptTypeDescription


  ''' <summary>
  ''' Uses the same exact criterion as OpenRecordByInwardsReceiptTypeDescription but only reports
  ''' whether a match exists.
  ''' </summary>
  Public Function RecordExistsForInwardsReceiptTypeDescription(ByVal inwardsReceiptTypeDescription As String) As Boolean

    Dim filterArgs As New InwardsReceiptType.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .InwardsReceiptTypeDescription("=") = inwardsReceiptTypeDescription
    End With

    Return RecordExists(filterArgs)

  End Function 'RecordExistsForInwardsReceiptTypeDescription

  Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

    Return MyBase.SaveRecord()

  End Function

  ''' <summary>
  ''' Saves the current row. WCF and CF clients hand the row to the data provider, and every other
  ''' client validates, runs an INSERT or UPDATE, copies back the new id and timestamp, writes the
  ''' audit entry and optionally broadcasts the event.
  ''' </summary>
  Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

    Dim saveResult As Torvovia.Interfaces.IMethodResult = New MethodResult
    Dim objectEvent As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

    ' The event kind is fixed before saving, because a successful save clears mbIsNew further
    ' down.
    If MyBase.mbIsNew Then
      objectEvent = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.zalbeRexActionInsert
    Else
      objectEvent = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.zalbeRexActionUpdate
    End If

    ' WCF and CF clients hand the save to DalvaVanProvider. Every other client type validates
    ' and writes to the database here.
    Select Case Me.mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, _
           ISystemArguments.ClientTypeIndex.CF

        ' iwe instruct the data provider to save itself
        Dim qMS = New Torvovia.Core.MethodResult
        ' The provider writes any failure text into qMS.ErrorMessage through the ByRef argument;
        ' the event is broadcast only when the provider succeeds and the caller asked for it.
        Dim blnStatus As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, _
                                                    qMS.ErrorMessage)

        If blnStatus Then
          If broadCastEvents = True Then
            Me.Broadcast(objectEvent, Me.ID)
          End If
          qMS.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
        Else
          qMS.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
        End If

        Return qMS

      Case Else

        ' Reset before every attempt, so a caller sees True only when this save lost a concurrency
        ' check.
        Me.ReOpenRequired = False

        ' Field checks run first and the database checks append to the same list, so one returned
        ' result can carry both kinds of error; any error returns before SQL runs.
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = Me.ValidateRecord
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return (New MethodResult(errors))
        Else
          ' With no pending changes the save succeeds without SQL, audit or broadcast, and mbIsNew
          ' and OldId stay as they were.
          If Me.HasChanges = False Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
          End If
          Try
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The UPDATE matches on both OldId and the timestamp, so zero affected rows means the
            ' stored row was changed or removed after this record was read. ReOpenRequired tells
            ' the caller to reload before trying again.
            If Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, cmd) = 0 Then
              Me.ReOpenRequired = True 'cause OpenRecord to be executed
              Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.TimeStampError)
            End If

            If MyBase.mbIsNew Then
              ' After an insert, ReturnId carries the SCOPE_IDENTITY value. For example, a new row
              ' given identity 12 gets ID 12 here, and OldId becomes 12 below, so the next update
              ' targets InwardsReceiptTypeId = 12.
              mDataRow.Item("InwardsReceiptTypeId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If
            ' The literal is never empty, so the server's new timestamp is always copied in;
            ' without it the next update would send the old stamp, match no row and return
            ' TimeStampError.
            If "ConcurTimeStamp".Length > 0 Then
              mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If

            ' cause audit to be created just before base clears HasChanges
            SaveRecordAudit(objectEvent)
            ' Marks the row unchanged so a repeat SaveRecord with no edits takes the no-change
            ' path above.
            Me.mDataRow.AcceptChanges()

            ' Found needed to broadcast event here, as passing true to the base
            ' when overriding seems to cause problems. There maybe an oversight in my understanding of
            ' how this should work.
            If broadCastEvents = True Then
              ' Listeners run before OldId and mbIsNew are updated, so during an insert broadcast
              ' mbIsNew still reads True.
              Me.Broadcast(objectEvent, Me.ID)
            End If
            Me.OldId = Me.ID
            MyBase.mbIsNew = False
            saveResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
          Catch ex As Exception
            ' Any exception from building or running the command is returned as an error result
            ' rather than rethrown; mbIsNew and OldId stay unchanged, so a retry repeats the same
            ' insert or update.
            saveResult = New MethodResult("Error Saving Inwards Receipt Type", ex)
            Return saveResult
          End Try
          Return saveResult
        End If

    End Select

  End Function 'SaveRecord

  ''' <summary>
  ''' Applies a checked-list edit. WCF and CF clients pass the lists to the provider; otherwise
  ''' checked values are processed first, then unchecked ones, and the first failing save or delete
  ''' is returned at once, leaving earlier changes in place.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, _
                    parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), _
                    ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

    Select Case Me.mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, _
           ISystemArguments.ClientTypeIndex.CF

        ' iwe instruct the data provider to save itself
        Dim qMS As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, _
                                                         checkedValues, unCheckedValues, optionalArgument, _
                                                         qMS.ErrorMessage) Then

          qMS.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
        Else
          qMS.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
        End If

        Return qMS

      Case Else

        ' Converts parentId with CInt, so a value that cannot be converted throws before any row
        ' is touched.
        Dim m_aParentId As Integer = CInt(parentId)
        Dim filterArgs As New InwardsReceiptType.FilterArguments

        With filterArgs
          ' For each checked value the filter is cleared and RecordExists is tested; when it
          ' reports no match, AddNew and SaveRecord(False) run, so no events are broadcast for
          ' these inserts.
          For i As Integer = 0 To checkedValues.Length - 1
            Dim m_aCheckedId As Integer = CInt(checkedValues(i))
            .ClearFilterParameters()
            If Not RecordExists(filterArgs) Then
              AddNew()
              Dim saveResult As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
              If saveResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Return saveResult
              End If
            End If
          Next

          ' Each unchecked id is looked up alone and, if present, deleted with EnforceDelete set
          ' so that DeleteRecord skips its early return for rows that already carry a deleted
          ' date. EnforceDelete stays True on this object after the loop.
          For i As Integer = 0 To unCheckedValues.Length - 1
            Dim m_aUnCheckedId As Integer = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .Id("=") = m_aUnCheckedId
            If RecordExists(filterArgs) Then
              Me.EnforceDelete = True
              Dim deleteResult As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Return deleteResult
              End If
            End If
          Next
        End With

        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

    End Select 'Select Case Me.mSysArgs.ClientType

  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

#End Region

#Region " Protected Methods "

  ''' <summary>
  ''' The SQL shape follows mbIsNew while the parameter directions follow bIsInsert; SaveRecord
  ''' passes mbIsNew for both, so the two agree on that path.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, _
                                                      ByVal bIsInsert As Boolean) As DbCommand

    Dim myDbCommand As DbCommand

    If MyBase.mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand

  End Function 'SaveRecordDbCommandCreate

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

    Dim sqlCommand As StringBuilder = New StringBuilder

    sqlCommand.Append("INSERT INTO [dbo].[InwardsReceiptType](")
    sqlCommand.Append(Me.DISPLAY_FIELDNAME)
    sqlCommand.Append(", DeletedDate")
    sqlCommand.Append(") VALUES(")
    sqlCommand.Append(" @InwardsReceiptTypeDescription")
    sqlCommand.Append(", @DeletedDate")
    sqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptType] WHERE InwardsReceiptTypeId= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(sqlCommand.ToString)

  End Function 'CreateInsertDbCommand

  Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

    Dim sqlCommand As StringBuilder = New StringBuilder

    sqlCommand.Append("UPDATE [dbo].[InwardsReceiptType] SET ")
    sqlCommand.Append(SaveRecordUpdateSQLGet)
    sqlCommand.Append(" WHERE InwardsReceiptTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptType] WHERE InwardsReceiptTypeId=@WhereId")

    Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

    Return myDbCommand

  End Function 'CreateUpdateDbCommand

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, _
                                                     myDbCommand As DbCommand, _
                                                     bIsInsert As Boolean)

    myDb.AddInParameter(myDbCommand, Me.DISPLAY_FIELDNAME, DbType.String, Me.InwardsReceiptTypeDescription)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
    ' The command is cast to SqlCommand to add a fixed-size binary parameter, so a non-SQL Server
    ' command raises InvalidCastException here. On insert the parameter only receives the new
    ' stamp; on update it also sends the current one for the WHERE clause.
    Dim pConcurTimeStamp As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      pConcurTimeStamp.Direction = ParameterDirection.Output
    Else
      pConcurTimeStamp.Direction = ParameterDirection.InputOutput
      pConcurTimeStamp.Value = Me.ConcurTimeStamp
    End If
    ' Receives the new identity on insert and echoes @WhereId on update; SaveRecord reads it only
    ' for inserts.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub 'SaveRecordDbCommandCreateAddParameters

  ''' <summary>
  ''' Only emptiness is checked: "", Nothing and "   " all fail, the last because the property
  ''' setter trims it to "".
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

    Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
    If String.IsNullOrEmpty(Me.InwardsReceiptTypeDescription) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
    End If

    Return errors

  End Function

  ''' <summary>
  ''' Adds errors to the list it is given instead of returning one, so SaveRecord can merge them
  ''' with the field errors.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

    Dim filterArgs As New InwardsReceiptType.FilterArguments
    With filterArgs
      .ClearFilterParameters()
      ' The uniqueness check excludes this record's own id. Editing record 5 to "Bulk" fails only
      ' when some other row has "Bulk", and a new record with id 0 is checked against every row.
      .InwardsReceiptTypeDescription("=") = Me.InwardsReceiptTypeDescription
      .Id("<>") = CInt(Me.ID)
    End With

    If Me.RecordCount(filterArgs) > 0 Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, _
                                          "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If
    ' Runs even for a new record; the base overload decides what an OldId of 0 with a Nothing
    ' stamp yields.
    If Me.IsTimeStampCurrent = False Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If

  End Sub 'ValidateRecordUsingDatabase

  ''' <summary>
  ''' The field-name literal is never empty, so the filter path always runs, matching the row loaded
  ''' as OldId and the timestamp this record holds.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean

    Dim sTimeStampFieldName As String = "ConcurTimeStamp"

    If sTimeStampFieldName.Length = 0 Then
      Return True
    Else
      Dim filterArgs As New InwardsReceiptType.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(Me.OldId)
        .ConcurTimeStamp("=") = Me.ConcurTimeStamp
      End With
      Return Me.IsTimeStampCurrent(filterArgs)
    End If

  End Function 'IsTimeStampCurrent

#End Region

#Region " Shared Methods "

  ''' <summary>
  ''' Deletes the row with the given id, after confirming that it may be deleted and that its
  ''' children are gone.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, _
                                                ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

    ' Rejects an id of 0 before any provider call or SQL.
    If value.Equals(0) Then
      Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error, "Unable to delete " & _
                                     Me.ClassNameAsWords & " & record where InwardsReceiptTypeId has not been specified.")
    End If
    Dim deleteResult As Torvovia.Interfaces.IMethodResult

    Select Case Me.mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, _
           ISystemArguments.ClientTypeIndex.CF

        ' iwe instruct the data provider to save itself
        deleteResult = New Torvovia.Core.MethodResult
        ' The provider receives EnforceDelete and writes failure text into
        ' deleteResult.ErrorMessage through the ByRef argument.
        Dim blnStatus As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, _
                                                 Me.EnforceDelete, deleteResult.ErrorMessage)

        If blnStatus Then
          If broadCastEvents = True Then
            Me.Broadcast(IObjectEvents.zalbeRexAction.zalbeRexActionDelete, value)
          End If
          deleteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
        Else
          deleteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
        End If

        Return deleteResult

      Case Else

        Try
          ' Opening first loads the stored row, so the deleted-date test and the audit entry
          ' reflect the database rather than any unsaved edits.
          deleteResult = Me.OpenRecord(value)

          ' Don't delete if deleted date already set, this should be managed
          ' via a reactivate function.
          If deleteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
          End If

          If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            Return deleteResult
          End If

          ' The delete check always runs with warnings ignored, whatever ignoreWarnings the caller
          ' passed, so only an error message can stop the delete here.
          deleteResult = DeleteRecordOK(value, True)
          If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            Return deleteResult
          End If
          ' Children are removed before the parent row, so a failure there returns before the
          ' parent delete command runs.
          deleteResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            Return deleteResult
          End If

          Dim filterArgs As New InwardsReceiptType.FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
          End With
          ' CreateDeleteDbCommand builds the statement from the Id-only filter, and Using disposes
          ' the command once it has run.
          Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
            Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, cmd)
          End Using
          ' RecordIsDeleted and the audit entry are set only after the delete command returns
          ' without an exception.
          Me.RecordIsDeleted = True
          DeleteRecordAudit()

          If broadCastEvents = True Then
            Me.Broadcast(IObjectEvents.zalbeRexAction.zalbeRexActionDelete, value)
          End If

          Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        Catch myException As Exception
          ' SQL Server error 547 is a constraint conflict, typically other rows still referring to
          ' this one, and is turned into the application's foreign-key message.
          If TypeOf myException Is SqlException Then
            If CType(myException, SqlException).Number = 547 Then
              Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(myException.Message), myException)
            End If
          End If
          Return New MethodResult("Error Deleting 'Inwards Receipt Type' Record: " & _
                                  myException.Message, myException)
        End Try

    End Select

  End Function  'DeleteRecord

  ''' <summary>
  ''' For WCF and CF clients the provider fills the error and warning text. Otherwise an error
  ''' message returns the result unchanged, ignoreWarnings returns a new success, a warning returns
  ''' the result for the caller to confirm, and with neither the result is marked successful.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

    Dim okResult As Torvovia.Interfaces.IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Error)

    Select Case Me.mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, _
           ISystemArguments.ClientTypeIndex.CF

        ' iwe instruct the data provider to save itself
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, _
                                                    okResult.ErrorMessage, okResult.WarningMessage, _
                                                   ignoreWarnings) Then

          okResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
        Else
          okResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
        End If

        Return okResult

      Case Else

        Dim sClassNameAsWords As String = Me.ClassNameAsWords
        If Len(okResult.ErrorMessage) > 0 Then
          Return okResult
        ElseIf ignoreWarnings Then
          Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        Else
          If Len(okResult.WarningMessage) > 0 Then
            Return okResult
          Else
            okResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
            Return okResult
          End If
        End If

    End Select

  End Function 'DeleteRecordOK

  ''' <summary>
  ''' Hands the base overload a new instance built from this object's system arguments to act on
  ''' each id.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, _
                                                          ByVal ignoreWarnings As Boolean, _
                                                          ByVal allowEnforcedDelete As Boolean) As IMethodResult

    Return DeleteRecordsByIds(New InwardsReceiptType(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function

  ''' <summary>
  ''' Deletes through a fresh filter that carries only its constructor's default DeletedDate
  ''' parameter, with no events broadcast and warnings not ignored.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

    Dim filterArgs As New InwardsReceiptType.FilterArguments

    Return DeleteRecordsByFilterArguments(filterArgs, False, False)

  End Function 'DeleteAllRecords

  ''' <summary>
  ''' This table has no child records to remove, so the result is always successful.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, _
                                  ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

    Try
      Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Inwards Receipt Type", ex)
    End Try

  End Function 'DeleteChildren

  Private Function GetDeleteFilterArguments() As FilterArguments

    Dim filterArgs As New FilterArguments

    If Me.EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If

    Return filterArgs

  End Function

  ''' <summary>
  ''' Works on a separate instance, so this object's current row is left untouched; a failed open or
  ''' save raises ApplicationException with the result's error text.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)

    ' The literal is never empty, so this early return is not taken.
    If "DeletedDate".Length = 0 Then
      Return
    End If

    Dim recInwardsReceiptType As New InwardsReceiptType(Me.mSysArgs, Me.mDbTransaction)
    Dim reActivateResult As Torvovia.Interfaces.IMethodResult = recInwardsReceiptType.OpenRecord(value)

    If reActivateResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
      Throw New ApplicationException(reActivateResult.ErrorMessage)
    End If

    ' Captured before the date is cleared, since the clear overwrites it. A record deleted at
    ' 14:30 passes 14:29 on to ReActivateChildRecords.
    Dim recInwardsReceiptTypeDeletedDate As Date = recInwardsReceiptType.DeletedDate.AddMinutes(-1)

    recInwardsReceiptType.DeletedDate = Constants.EmptyDateValue
    reActivateResult = recInwardsReceiptType.SaveRecord()

    If reActivateResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
      Throw New ApplicationException(reActivateResult.ErrorMessage)
    End If

    Me.ReActivateChildRecords(value, recInwardsReceiptTypeDeletedDate)

  End Sub 'ReActivateRecord

  ''' <summary>
  ''' Empty: with no child tables there is nothing to reactivate.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)


  End Sub 'ReActivateChildRecords


#End Region

#Region " Shared Finder Methods "

  ''' <summary>
  ''' Loads every row that a default filter lets through, as separate objects.
  ''' </summary>
  Public Function InwardsReceiptTypes() As IQueryable(Of InwardsReceiptType)

    Return InwardsReceiptTypes(New InwardsReceiptType.FilterArguments)

  End Function 'InwardsReceiptTypes

  ''' <summary>
  ''' Each row gets its own instance, loaded by OpenRecordByDataRow and sharing this object's
  ''' transaction. The result is an IQueryable over an in-memory array, so later LINQ operators run
  ''' in memory rather than in SQL.
  ''' </summary>
  Private Function InwardsReceiptTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of InwardsReceiptType)

    Dim inwardsReceiptTypeList As List(Of InwardsReceiptType) = New List(Of InwardsReceiptType)
    Dim objInwardsReceiptType As InwardsReceiptType

    Dim dat As DataTable
    Dim sSQLSelect As String = "SELECT  InwardsReceiptTypeId, InwardsReceiptTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptType]"
    ' With no ORDER BY the row order is whatever the database returns.
    Dim sSQLOrderBy As String = ""

    Using cmd As DbCommand = CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSQLSelect, sSQLOrderBy)
      dat = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
    End Using

    For Each row As DataRow In dat.Rows
      objInwardsReceiptType = New InwardsReceiptType(mSysArgs, mDbTransaction)
      objInwardsReceiptType.OpenRecordByDataRow(row)
      inwardsReceiptTypeList.Add(objInwardsReceiptType)
    Next

    Return inwardsReceiptTypeList.ToArray.AsQueryable()

  End Function 'InwardsReceiptTypes

#End Region

#Region " Shared Methods "

  Public Overrides Function ListAsDataTable() As System.Data.DataTable

    Return ListAsDataTable(New InwardsReceiptType.FilterArguments)

  End Function 'ListAsDataTable

  ''' <summary>
  ''' WCF and CF clients get the table from the provider; otherwise LIST_SQL is combined with the
  ''' WHERE clause built from the filter and ordered by description.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

    Select Case Me.mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, _
           ISystemArguments.ClientTypeIndex.CF

        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else

        Dim strSql As String
        Dim strSqlOrderBy As String
        Dim strSqlWhere As String
        Dim strSqlGroupBy As String
        ' Only an empty OptionalStringArgument is supported; any named variant throws
        ' SystemException before a query is built.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            strSql = LIST_SQL : strSqlOrderBy = LIST_SQL_ORDER_BY : strSqlGroupBy = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strSqlWhere = CreateWhereFromArrayList(filterArgs)
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, _
                                                                mDbTransaction, filterArgs,
                                                                strSql, _
                                                                strSqlWhere, strSqlOrderBy, strSqlGroupBy)
          Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
        End Using

    End Select

  End Function 'ListAsDataTable

  Public Overrides Function FetchListForComboControl() As System.Data.DataTable

    Return FetchListForComboControl(New FilterArguments)

  End Function 'FetchListForComboControl

  ''' <summary>
  ''' Returns ID and Description columns ordered by description ascending, for combo controls; any
  ''' non-empty OptionalStringArgument throws SystemException.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

    Dim strSql As String
    Dim strSqlOrderBy As String
    Dim strSqlWhere As String
    Dim strSqlGroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        strSqlGroupBy = ""
        strSqlOrderBy = ""
        strSql = "SELECT  [dbo].[InwardsReceiptType].InwardsReceiptTypeId As [ID], [dbo].[InwardsReceiptType].InwardsReceiptTypeDescription AS [Description] FROM [dbo].[InwardsReceiptType]"
        strSqlOrderBy = " ORDER BY .[dbo].[InwardsReceiptType].InwardsReceiptTypeDescription ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    strSqlWhere = CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, strSql, strSqlWhere, strSqlOrderBy, strSqlGroupBy)

  End Function 'FetchListForComboControl

  ''' <summary>
  ''' Treats the description as the only key: the name is mapped through GetMappedFieldNames, and
  ''' the base method tests whether the given row's value is unique within the table.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

    Dim fieldNames As String() = {DISPLAY_FIELDNAME}

    fieldNames = GetMappedFieldNames(fieldNames)
    Return IsRecordUniqueInDataTable(datTable, row, fieldNames)

  End Function

  ''' <summary>
  ''' Passes an empty ORDER BY, leaving the database's order.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

    Dim sSQLOrderBy As String = String.Empty
    Return FetchList(filterArgs, sSQLOrderBy)

  End Function 'FetchList

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

    Dim strSql As String
    Dim strSqlOrderBy As String
    Dim strSqlWhere As String
    Dim strSqlGroupBy As String
    ' A Nothing filter is replaced by a new FilterArguments, so the default DeletedDate parameter
    ' still applies.
    If (filterArgs Is Nothing) Then
      filterArgs = New InwardsReceiptType.FilterArguments
    End If
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' Unlike the open-record SELECT, this list omits CreatedDateTime.
        strSql = "SELECT [dbo].[InwardsReceiptType].InwardsReceiptTypeId AS [ID], [dbo].[InwardsReceiptType].InwardsReceiptTypeDescription AS [Description], [dbo].[InwardsReceiptType].DeletedDate AS [Deleted Date], [dbo].[InwardsReceiptType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[InwardsReceiptType] "
        strSqlGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    strSqlWhere = CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, strSql, strSqlWhere, orderBySql, strSqlGroupBy)

  End Function 'FetchList

  ''' <summary>
  ''' No named fetches are defined here, so for clients other than WCF and CF every fetch name
  ''' throws SystemException.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

    Select Case Me.mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, _
           ISystemArguments.ClientTypeIndex.CF

        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else

        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Select

  End Function

  ''' <summary>
  ''' Only WCF and CF clients support generic operations. For any other client every name
  ''' fails, with errmsg set.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

    Select Case Me.mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, _
           ISystemArguments.ClientTypeIndex.CF

        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else

        ' No operation names are defined, so every name takes this branch and sets errmsg.
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return (False)
        End Select

    End Select

  End Function 'PerformGenericOperation

  ''' <summary>
  ''' Mirrors the string overload for DataSet payloads: the provider handles WCF and CF clients, and
  ''' every other name fails with errMsg set.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

    Select Case Me.mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.WinCommFoundationClient, _
           ISystemArguments.ClientTypeIndex.CF

        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else

        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select

    End Select

  End Function



  ''' <summary>
  ''' Passes Nothing rather than a new FilterArguments, so unlike InwardsReceiptTypes() no default
  ''' DeletedDate parameter is added by a constructor.
  ''' </summary>
  Public Function ListAsInwardsReceiptTypes() As List(Of InwardsReceiptType)

    Return ListAsInwardsReceiptTypes(Nothing)

  End Function 'ListAsInwardsReceiptTypes

  ''' <summary>
  ''' Builds objects the same way as the private InwardsReceiptTypes overload but returns a List
  ''' instead of an IQueryable.
  ''' </summary>
  Private Function ListAsInwardsReceiptTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of InwardsReceiptType)

    Dim InwardsReceiptTypes As List(Of InwardsReceiptType) = New List(Of InwardsReceiptType)
    Dim objInwardsReceiptType As InwardsReceiptType

    Dim dat As DataTable
    Dim sSQLSelect As String = "SELECT  InwardsReceiptTypeId, InwardsReceiptTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptType]"
    Dim sSQLOrderBy As String = String.Empty

    Using cmd As DbCommand = CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSQLSelect, sSQLOrderBy)
      dat = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
    End Using

    For Each row As DataRow In dat.Rows
      objInwardsReceiptType = New InwardsReceiptType(mSysArgs, mDbTransaction)
      objInwardsReceiptType.OpenRecordByDataRow(row)
      InwardsReceiptTypes.Add(objInwardsReceiptType)
    Next

    Return InwardsReceiptTypes

  End Function 'ListAsInwardsReceiptTypes

#End Region


#Region " Shared Finder Methods "

  ''' <summary>
  ''' Adds DeletedDate &gt;= value without clearing first, so it applies on top of the default
  ''' DeletedDate parameter the constructor adds. The next three finders build the same filter.
  ''' </summary>
  Public Function InwardsReceiptTypesByDeletedDate(ByVal value As Date) As IQueryable(Of InwardsReceiptType)

    Dim filterArgs As New InwardsReceiptType.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With

    Return InwardsReceiptTypes(filterArgs)

  End Function 'InwardsReceiptTypesByDeletedDate

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

    Dim filterArgs As New InwardsReceiptType.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With

    Return ListAsDataTable(filterArgs)

  End Function 'ListAsDataTableByDeletedDate

  Public Function ListAsInwardsReceiptTypesByDeletedDate(ByVal value As Date) As List(Of InwardsReceiptType)

    Dim filterArgs As New InwardsReceiptType.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With

    Return ListAsInwardsReceiptTypes(filterArgs)

  End Function 'ListAsInwardsReceiptTypesByDeletedDate

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

    Dim filterArgs As New InwardsReceiptType.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With

    Return FetchListForComboControl(filterArgs)

  End Function 'FetchListForComboControlByDeletedDate

  ''' <summary>
  ''' Also drops the row whose id equals InwardsReceiptTypeIndex.FromSeed, which is 3.
  ''' </summary>
  Public Function FetchListForComboControlByDeletedDateNoSeed(ByVal value As Date) As DataTable

    Dim filterArgs As New InwardsReceiptType.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
      .Id("<>") = InwardsReceiptTypeIndex.FromSeed
    End With

    Return FetchListForComboControl(filterArgs)

  End Function 'FetchListForComboControlByDeletedDateNoSeed

  ''' <summary>
  ''' Counts the rows matching DeletedDate &gt;= value, again on top of the default parameter.
  ''' </summary>
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

    Dim filterArgs As New InwardsReceiptType.FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With

    Return RecordCount(filterArgs)

  End Function 'RecordCountByDeletedDate

#End Region

#Region " Constructors "

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
    MyBase.new(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

    MyBase.new(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs the base setup first, then sets the name used in delete messages and turns on
  ''' UsesDeletedDate for the base class.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)

    Me.ClassNameAsWords = Me.ClassNameToText
    Me.UsesDeletedDate = True

  End Sub

  ''' <summary>
  ''' Must list the same columns as FieldNames.OpenRecordSelect and the finder SELECTs, in the order
  ''' mDataTableInit defines.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return ("SELECT  InwardsReceiptTypeId, InwardsReceiptTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptType]")
  End Function

#End Region

#Region " to copy from "

  ''' <summary>
  ''' The getter turns the current row into a dictionary; the setter creates a row if none exists
  ''' yet and copies the dictionary into it.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return DataRowToRecordData(Me.mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      If Me.mDataRow Is Nothing Then
        Me.NewData()
      End If
      RecordDataToDataRow(value, Me.mDataRow)

      ' OldId is taken from the incoming id so that a later update targets that row.
      Me.OldId = Me.ID

      ' The record counts as new when the incoming id is 0, and as deleted when its DeletedDate
      ' differs from EmptyDateValue.
      MyBase.mbIsNew = (CInt(Me.mDataRow.Item("InwardsReceiptTypeId")) = 0)
      Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

    End Set
  End Property 'RecordData

  ''' <summary>
  ''' Defaults make a new row read as id 0, an empty description and EmptyDateValue for DeletedDate.
  ''' CreatedDateTime has no default and stays DBNull, which the CreatedDateTime getter turns into
  ''' Date.MinValue.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()

    mDataTable = New DataTable

    Dim col As DataColumn

    With mDataTable
      col = New DataColumn("InwardsReceiptTypeId", GetType(Integer))
      col.DefaultValue = 0
      .Columns.Add(col)
      col = New DataColumn(Me.DISPLAY_FIELDNAME, GetType(String))
      col.DefaultValue = ""
      .Columns.Add(col)
      col = New DataColumn("DeletedDate", GetType(Date))
      col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(col)
      col = New DataColumn("CreatedDateTime", GetType(Date))
      .Columns.Add(col)
      col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      col.DefaultValue = Nothing
      .Columns.Add(col)
    End With

  End Sub

#End Region

  ''' <summary>
  ''' Each property adds a table-qualified criterion with the given operator, such as Id("&lt;&gt;")
  ''' = 3. Each getter reads the stored value for its column, returning 0, "", Date.MinValue or
  ''' Nothing when none is set, and does not pass the operator on.
  ''' </summary>
  Public Class FilterArguments

    Inherits Torvovia.Core.BaseFilterArguments

#Region " Public Filter Parameters "
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(InwardsReceiptType.TABLE_NAME, "InwardsReceiptTypeId", 0)
      End Get
      Set(value As Integer)
        SetFilter(InwardsReceiptType.TABLE_NAME, "InwardsReceiptTypeId", DbType.Int32, value, arithOperator)
      End Set
    End Property 'Id

    Public Property InwardsReceiptTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(InwardsReceiptType.TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(value As String)
        SetFilter(InwardsReceiptType.TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property 'InwardsReceiptTypeDescription

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(InwardsReceiptType.TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(InwardsReceiptType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property 'DeletedDate

    ''' <summary>
    ''' Sets a from-to range on DeletedDate through the base SetDateRange rather than a
    ''' single-operator criterion.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(InwardsReceiptType.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub 'DeletedDateRangeSet

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(InwardsReceiptType.TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(InwardsReceiptType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property 'CreatedDateTime

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(InwardsReceiptType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub 'CreatedDateTimeRangeSet

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(InwardsReceiptType.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(value As Byte())
        SetFilter(InwardsReceiptType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property 'ConcurTimeStamp

#End Region

    Public Sub New()

      MyBase.New()

      ' Every new filter starts with this DeletedDate parameter, so the finders and lists built
      ' from a fresh instance include it unless ClearFilterParameters is called first.
      Me.AddDefaultDeletedDateParameter(InwardsReceiptType.TABLE_NAME, "DeletedDate")

    End Sub 'New


  End Class 'FilterArguments 


  ''' <summary>
  ''' Id and InwardsReceiptTypeId name the same column; ToArray lists each column once, in table
  ''' order, for GetFieldNames and InitDataRow.
  ''' </summary>
  Public Class FieldNames

    Public Const Id As String = "InwardsReceiptTypeId"
    Public Const InwardsReceiptTypeId As String = "InwardsReceiptTypeId"
    Public Const InwardsReceiptTypeDescription As String = "InwardsReceiptTypeDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptTypeId, InwardsReceiptTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptType]"

    Public Shared Function ToArray() As String()
      Return New String() {InwardsReceiptTypeId, InwardsReceiptTypeDescription, _
                           DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function
  End Class

End Class 'InwardsReceiptType 
