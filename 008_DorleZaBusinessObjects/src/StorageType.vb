Option Explicit On
Option Strict On

Imports System
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Collections.Generic
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.Common
Imports System.Data

<DataContract()> _
Partial Public Class StorageType
  Inherits BaseBusinessClass


#Region "SQL Commands"

  'Common constants
  Public Const DISPLAY_FIELDNAME As String = "StorageTypeDescription"


  Public Const ClassNameToText As String = "Storage Type"

  Public Const TABLE_NAME As String = "[dbo].[StorageType]"

  ''' <summary>
  ''' Name used in user messages; NewCommon copies it into ClassNameAsWords.
  ''' </summary>
  Public SkipDbUniquesness As Boolean

  'Concurrency Error Message
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  ''' <summary>
  ''' The code and description columns are aliased with spaces so grids can show them as headers.
  ''' StorageTypeId keeps its own name so callers can still find the key column.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT StorageTypeId, StorageTypeCode As [Storage Type Code], StorageTypeDescription As [Storage Type Description] FROM [dbo].[StorageType]"

  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY StorageTypeDescription"
#End Region

#Region "Override Template Methods"

  ''' <summary>Creates a Filter Arguments for your business class.</summary>
  ''' <returns>A new instance of the Filter Class.</returns>
  ''' <remarks>Each Class (Non Abstract) must implement this method and 
  ''' it should only create an instance of the class FilterArguments.</remarks>
  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  ''' Maps a property to its column so filter expressions can use property names. Any property not
  ''' listed throws NotSupportedException rather than passing an unknown name into SQL.
  ''' </summary>
  Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    'Returns the FieldName of a Property for this class
    'Permits the naming of a Property to be different to the associated
    'Database Field Name.

    'NOTE: This function should be shared and overloaded.

    Dim FieldName As String
    Select Case m.Name
      Case "ID" : FieldName = "StorageTypeId"
      Case "StorageTypeCode" : FieldName = "StorageTypeCode"
      ' DISPLAY_FIELDNAME is both the property name and the column name. Renaming either one
      ' breaks this match.
      Case DISPLAY_FIELDNAME : FieldName = DISPLAY_FIELDNAME
      Case "DeletedDate" : FieldName = "DeletedDate"
      Case "CreatedDateTime" : FieldName = "CreatedDateTime"
      Case "ConcurTimeStamp" : FieldName = "ConcurTimeStamp"
      Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return FieldName

  End Function

  ''' <summary>
  ''' Gets whether to Enable the Generic Processing.
  ''' </summary>
  ''' <value>Boolean</value>
  ''' <returns>Whether to Enable the Generic Processing</returns>
  ''' <remarks>
  ''' This should be set to False if you do not want Generic Processing permitted.
  ''' </remarks>
  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Same text as UniqueDescription, which is the trimmed StorageTypeCode.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sbUnique As New StringBuilder
      If sbUnique.Length > 0 Then sbUnique.Append(", ")
      sbUnique.Append(StorageTypeCode)
      Return sbUnique.ToString
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return "StorageTypeCode"
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "StorageTypeId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "StorageTypeId"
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

#Region "Record Properties"

  ''' <summary>
  ''' Key of the loaded row. A DBNull key reads as 0, and 0 is what OpenRecord, DeleteRecord and
  ''' RecordData treat as "no record yet".
  ''' </summary>
  Public Overrides Property ID() As Object
    Get

      If IsDBNull(mDataRow("StorageTypeId")) Then
        Return 0
      Else
        Return mDataRow("StorageTypeId")
      End If

    End Get
    Set(ByVal Value As Object)
      ' Both Nothing and DBNull clear the key to DBNull, so the getter then reports 0.
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow("StorageTypeId") = DBNull.Value
      Else
        mDataRow("StorageTypeId") = Value
      End If

    End Set
  End Property

  <DisplayName("Code")> _
  <RadPropertyKey(TABLE_NAME, "StorageTypeCode")> _
  <StringLength(10)> _
  <Required(ErrorMessage:="Code is required")> _
  Public Property StorageTypeCode() As String
    Get
      Return CType(mDataRow("StorageTypeCode"), String)
    End Get
    Set(ByVal Value As String)
      ' VB Trim turns Nothing into "" and strips padding. A code of only spaces is stored as ""
      ' and then fails ValidateRecord. The 10-character limit applies to the trimmed value.
      mDataRow("StorageTypeCode") = Trim(Value)
    End Set
  End Property

  <DisplayName("Description")> _
  <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
  <StringLength(50)> _
  <Required(ErrorMessage:="Description is required")> _
  Public Property StorageTypeDescription() As String
    Get
      Return CType(mDataRow(DISPLAY_FIELDNAME), String)
    End Get
    Set(ByVal Value As String)
      ' Same trimming as the code. A blank description becomes "" and is caught by ValidateRecord.
      mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property

  <DisplayName("Deleted Date")> _
  <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As Date
    Get
      Return CType(mDataRow("DeletedDate"), Date)
    End Get
    Set(ByVal Value As Date)
      ' A Date of Nothing (Date.MinValue) is normalised to EmptyDateValue, so "not deleted" has
      ' one stored form. RecordIsDeleted is then derived from it, so assigning this property is
      ' what keeps the flag in step with the row.
      If Value = Nothing Then
        Value = Torvovia.Interfaces.Constants.EmptyDateValue
      End If
      RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)

      mDataRow("DeletedDate") = Value
    End Set
  End Property

  <DisplayName("Created Date Time")> _
  <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' The column has no default in mDataTableInit, so a row that did not come from AddNew or the
      ' database reads as Nothing here.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return CType(mDataRow("CreatedDateTime"), Date)
      End If
    End Get
  End Property

  <DisplayName("Concur Time Stamp")> _
  <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
  <UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' Nothing here means the row has never been read back from the database. The update command
      ' sends this value as its concurrency check.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return CType(mDataRow("ConcurTimeStamp"), Byte())
      End If
    End Get
    Set(ByVal Value As Byte())
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property


#End Region

  ''' <summary>
  ''' The row is created from mDataTableInit defaults: Id 0, empty strings and EmptyDateValue.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    'Creating a new record so create a row with the default values
    'setup in the DataTable
    mDataRow = CreateDataRow()
    ' Local machine time, not server time; DeleteRecord compares against GetServerDate instead.
    ' This column is not in the insert command, so the value lives only in the row.
    mDataRow("CreatedDateTime") = DateTime.Now
    mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

  End Sub


  ''' <summary>
  ''' Keeps every column of the loaded row but drops the key and marks the object new, so the next
  ''' SaveRecord inserts a copy. The copied timestamp is harmless because the insert only reads the
  ''' timestamp back.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow("StorageTypeId") = 0
  End Sub


  Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' A DBNull id never matches. Any other value goes through CInt, so Nothing becomes 0 and
    ' non-numeric text throws.
    If IsDBNull(value) Then Return False

    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return RecordExists(filterArgs)
  End Function


  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    'When using a method called setup a tmpDataRow obtaining it from a 
    ' new instance of this class - we cannot reference this class directly.
    Dim tmpDataRow As DataRow

    ' A throwaway instance supplies a row carrying this class's column defaults. Its table is
    ' separate from this object's mDataTable.
    tmpDataRow = New StorageType(mSysArgs, mDbTransaction).mDataTable.NewRow
    InitDataRow(dataRow, tmpDataRow, FieldNames.ToArray)
  End Sub


  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

#End Region

#Region "Open Record Methods"

  Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
    ' CInt(Nothing) is 0, so a missing id aborts here too. DBNull or non-numeric values throw
    ' InvalidCastException before the check.
    If CInt(value) = 0 Then
      Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Abort, "Unable to open record where Id has not been specified.")
    Else
      ' read the corresponding DataRow and populate the object's properties
      'PROGRAMMERS NOTE: We can use this method as it is supplied by
      'BaseBusinessComponent and uses the Primary Key as a lookup.
      'NOTE If you have to create your own OpenRecord method, please ensure you 
      'set mbIsNew = false and OldId = value.  

      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      ' The filter starts with the default DeletedDate parameter added by the FilterArguments
      ' constructor. The match therefore follows whatever that default allows.
      Return OpenRecordByFilterArguments(filterArgs)
    End If ' constraint value = 0 reached
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    'Note: If you have a single field as a primary key it is better not
    ' to reference this override, but the one that accepts the primary
    'key value i.e. (value As Object)
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Function OpenRecordByStorageTypeCode(ByVal storageTypeCode As String) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .StorageTypeCode("=") = storageTypeCode
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function
#End Region

#Region "RecordExistsForRecordName"

  Public Function RecordExistsForStorageTypeCode(ByVal storageTypeCode As String) As Boolean
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .StorageTypeCode("=") = storageTypeCode
    End With
    Return RecordExists(filterArgs)
  End Function

#End Region

#Region "Save Methods"

  Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
    'Note: This single parameter version deals with the
    'situation when the method is called from the UI.
    'Ie worrying if the object was entered in Auto Mode or not
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Web and web-service clients hand the whole save to DalvaVanProvider. Local validation, the
  ''' duplicate-code check and the concurrency check below run only for other client types.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
    'Note: This single parameter version deals with the
    'situation when the method is called from the Tester
    'which is usually set in AutoMode MANUAL.
    Dim myResult As Torvovia.Interfaces.IMethodResult
    Dim zalbeRexAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

    myResult = New MethodResult
    If mbIsNew Then
      zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
    Else
      zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
    End If

    ' Save the new record
    Dim brokenRules As List(Of Torvovia.Interfaces.IValidateRecordResult)

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
        Dim saveResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(zalbeRexAction, ID)
          saveResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          saveResult.Result = IMethodResult.MethodResultStatus.Fail
        End If
        Return saveResult

      Case Else

        ' Cleared first so a caller only sees True after a save that matched no row.
        ReOpenRequired = False
        ' now validate the data (updated below 20150325)
        brokenRules = Me.ValidateRecord()
        ' The database checks are added to the same list, so a duplicate code or a stale timestamp
        ' blocks the save exactly like an empty field.
        ValidateRecordUsingDatabase(brokenRules)

        If brokenRules.Count > 0 Then
          ' return the object with the broken rules
          myResult = New MethodResult(brokenRules)
        ElseIf Not HasChanges Then
          ' Nothing changed, so there is no write, no audit and no broadcast, yet the result is
          ' still Success.
          myResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else
          Try
            ' The same flag chooses both the INSERT or UPDATE text and the timestamp parameter
            ' direction, so the two always agree.
            Dim myCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' An update whose WHERE finds no row with this Id and timestamp affects 0 rows. That
            ' means another user changed or removed the row. The save is reported as Skipped and
            ' ReOpenRequired tells the caller to reload.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd) = 0 Then
              ReOpenRequired = True
              Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Skipped)
            End If

            ' retrieve any autogenerated id from the parameters collection and store in data row
            ' NOTE : To prevent a concurrency error during a FetchList, we retrieve the TimeStamp here and store in the DataRow
            'PROGRAMMERS NOTE : mDataRow.EndEdit() was in the original template but is not needed anymore.
            'In fact if an error occurs in this method, it will cause a Concurrency error when trying to
            ' save subsquent records with the same RowPointer.
            If mbIsNew Then mDataRow("StorageTypeId") = CInt(mDb.GetParameterValue(myCmd, "ReturnId"))
            ' The literal is never empty, so the new timestamp is always copied into the row. A
            ' later update then sends the current value, not the one it was opened with.
            If "ConcurTimeStamp".Length > 0 Then ' 20150325
              mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")
            End If

            ' Audit runs only after a write that changed a row, before the row's changes are
            ' accepted.
            SaveRecordAudit(zalbeRexAction)

            ' ADO.NET AcceptChanges makes the saved values the row's original values, so the row
            ' no longer carries pending edits.
            mDataRow.AcceptChanges()

            'Broadcast Events
            If broadCastEvents Then Broadcast(zalbeRexAction, ID)

            ' Update commands target OldId, not ID, so it must follow the saved key. It moves only
            ' after a successful write; on an exception both OldId and mbIsNew keep their earlier
            ' values.
            OldId = ID
            mbIsNew = False
            myResult.Result = IMethodResult.MethodResultStatus.Success

          Catch ex As Exception
            ' Any failure in the write, audit or broadcast is returned as a result rather than
            ' thrown.
            myResult = New MethodResult("Error Saving Storage Type", ex)
          End Try

        End If

    End Select

    Return myResult

  End Function

  Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

    Dim SaveChildId As Integer
    Dim parentAsId As Integer
    Dim filterArgs As FilterArguments
    Dim i As Integer
    Dim myMethodResult As IMethodResult

    'Override the default behaviour as the ChildIds must be uniquely identified by all keys in the relationship.

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
        'On web server call the webservice
        Dim saveResult As New MethodResult
        ' Web clients forward the checked and unchecked lists unchanged to the data service.
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) Then
          saveResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          saveResult.Result = IMethodResult.MethodResultStatus.Fail
        End If
        Return saveResult

      Case Else
        'On windows you can directly interact with the database
        parentAsId = CInt(parentId)

        'Create filter instance to test records found
        filterArgs = New FilterArguments

        'Loop through each value - create record if it does not exist
        With filterArgs
          For i = 0 To checkedValues.Length - 1
            SaveChildId = CInt(checkedValues(i))

            'Activate selected records
            .ClearFilterParameters()
            .Id("=") = SaveChildId
            If Not (RecordExists(filterArgs)) Then
              AddNew()

              myMethodResult = SaveRecord(False)
              ' Processing stops at the first failed save or delete. Rows handled before it are
              ' not undone here.
              If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myMethodResult

            End If
          Next

          For i = 0 To unCheckedValues.Length - 1
            SaveChildId = CInt(unCheckedValues(i))

            'Delete unselected records
            .ClearFilterParameters()
            .Id("=") = SaveChildId
            If (RecordExists(filterArgs)) Then
              'Delete the filtered record/s
              EnforceDelete = True

              myMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myMethodResult

            End If
          Next
        End With

        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Select
  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property

  ''' <summary>
  ''' myDb is the database the command is built for. The bIsInsert flag must match mbIsNew,
  ''' otherwise the timestamp parameter direction will not fit the statement.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim myCmd As DbCommand
    If mbIsNew Then
      myCmd = CreateInsertDbCommand(myDb)
    Else
      myCmd = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myCmd, bIsInsert)
    Return myCmd
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

    'Note: This function is virtual should you need to override it.

    ' create SQL statement and command object
    Dim mySQLStatement As New System.Text.StringBuilder
    'Note: No need to set the Id when creating a new record as
    ' it is automatically set in the database by the SQL Server
    ' on the INSERT statement.
    mySQLStatement.Append("INSERT INTO [dbo].[StorageType](")
    mySQLStatement.Append("StorageTypeCode")
    mySQLStatement.Append(", StorageTypeDescription")
    mySQLStatement.Append(", DeletedDate")
    mySQLStatement.Append(") VALUES(")
    mySQLStatement.Append(" @StorageTypeCode")
    mySQLStatement.Append(", @StorageTypeDescription")
    mySQLStatement.Append(", @DeletedDate")
    ' The identity and the timestamp the server generated are read back in the same batch.
    ' SCOPE_IDENTITY limits this to the row inserted by this statement.
    mySQLStatement.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[StorageType] WHERE StorageTypeId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(mySQLStatement.ToString)

  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    ' create SQL statement and command object
    Dim mySQLStatement As New System.Text.StringBuilder
    mySQLStatement.Append("UPDATE [dbo].[StorageType] SET ")
    mySQLStatement.Append(SaveRecordUpdateSQLGet())
    ' Optimistic concurrency: the row is updated only if its timestamp still equals the value read
    ' at open or last save. Otherwise 0 rows are affected.
    mySQLStatement.Append(" WHERE StorageTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' ReturnId just echoes the key on update, so both commands expose the same output parameters.
    mySQLStatement.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[StorageType] WHERE StorageTypeId=@WhereId")
    Dim myCmd As DbCommand = myDb.GetSqlStringCommand(mySQLStatement.ToString)
    ' OldId, not ID, picks the row, so editing ID in memory does not redirect the update.
    myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, OldId)
    Return myCmd

  End Function


  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, "StorageTypeCode", DbType.String, StorageTypeCode)
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, StorageTypeDescription)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    ' The cast requires a SqlClient command; any other provider's DbCommand throws
    ' InvalidCastException here.
    Dim myParam As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      ' On insert there is no prior timestamp to compare, so the server's value is only read back.
      myParam.Direction = ParameterDirection.Output
    Else
      ' On update the current value feeds the WHERE comparison, and the new value comes back in
      ' the same parameter.
      myParam.Direction = ParameterDirection.InputOutput
      myParam.Value = ConcurTimeStamp
    End If
    ' Read after execution as the new key on insert; on update it is simply WhereId.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub


  ''' <summary>
  ''' Checks that need no database access. Empty or trimmed-to-empty code and description are each
  ''' reported against their own field.
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

    Dim myBrokenRules As New List(Of Torvovia.Interfaces.IValidateRecordResult)

    ' add custom validations here
    ' note that these broken rules will disable the save button
    ' but will not actually prevent the app trying to save them

    If String.IsNullOrEmpty(StorageTypeCode) Then
      myBrokenRules.Add(New ValidateRecordResult("StorageTypeCode", "Code must be specified."))
    End If
    If String.IsNullOrEmpty(StorageTypeDescription) Then
      myBrokenRules.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
    End If

    Return myBrokenRules

  End Function

  ''' <summary>
  ''' Runs after ValidateRecord and appends to the same list, so every problem is reported together.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
    ' custom validations 

    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .StorageTypeCode("=") = StorageTypeCode
      ' Excludes the record's own Id so re-saving an unchanged code is not a duplicate. A new
      ' record has Id 0, so every other row with this code counts. Example: saving code "AMB" when
      ' another active row uses "AMB" gives a count of 1 and blocks the save.
      .Id("<>") = CInt(ID)
    End With

    ' The count goes through FilterArguments and its default DeletedDate parameter, so which rows
    ' are counted follows that default. The message points users to deleted rows that may still
    ' clash.
    If RecordCount(filterArgs) > 0 Then
      errors.Add(New ValidateRecordResult("StorageTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If

  End Sub

  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The literal is never empty, so the timestamp is always checked.
    If ("ConcurTimeStamp".Length = 0) Then
      Return True
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        ' Compares against the database row at OldId, the row this object was loaded from, using
        ' the timestamp held in memory.
        .Id("=") = CInt(OldId)
        .ConcurTimeStamp("=") = ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(filterArgs)
    End If
  End Function


#End Region

#Region "Delete Methods"

  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    ' Equals is type-specific, so only an Integer 0 is rejected here. Other zero values such as a
    ' Long 0 continue on.
    If value.Equals(0) Then
      Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Abort, "Unable to delete " & ClassNameAsWords & " & record where StorageTypeId has not been specified.")
    End If

    Dim rtnResult As IMethodResult

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
        rtnResult = New MethodResult
        ' Web clients forward the delete together with the EnforceDelete flag. The local checks
        ' below do not run for them.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rtnResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
          rtnResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          rtnResult.Result = IMethodResult.MethodResultStatus.Fail
        End If
        Return rtnResult

      Case Else
        Try
          ' before attempting the deletion, check if it is ok to delete
          rtnResult = OpenRecord(value)

          ' A DeletedDate earlier than server time is taken to mean the record is already deleted,
          ' and Success is returned with nothing written. EnforceDelete bypasses this so a delete
          ' is forced.
          If rtnResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          End If

          If rtnResult.Result <> IMethodResult.MethodResultStatus.Success Then Return rtnResult

          ' Called with ignoreWarnings True, so only errors, not warnings, can stop the delete at
          ' this point.
          rtnResult = DeleteRecordOK(value, True)
          If rtnResult.Result <> IMethodResult.MethodResultStatus.Success Then Return rtnResult

          ' Children go before the row itself so references to it are dealt with first.
          rtnResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If rtnResult.Result <> IMethodResult.MethodResultStatus.Success Then Return rtnResult

          Dim filterArgs As New FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
          End With

          ' NOTE : We can use the CreateDeleteDbCommand from the template to delete the record 
          Using myCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
          End Using

          ' Set only after the command ran without an exception. Audit and broadcast follow the
          ' actual delete.
          RecordIsDeleted = True
          DeleteRecordAudit()

          If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
          ' SQL exceptions with this error code get the application's foreign-key message. Any
          ' other failure gets a generic message with the database text.
          If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult("Error Deleting 'Storage Type' Record: " & ex.Message, ex)
          End If
        End Try
    End Select


  End Function

  ''' <summary>
  ''' Web clients ask the data service and report Abort on refusal. Other clients succeed outright
  ''' when warnings are ignored.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    ' Can we delete the record?
    Dim bRetVal2 As Boolean
    Dim rtnResult As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Abort)

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
        bRetVal2 = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rtnResult.ErrorMessage, rtnResult.WarningMessage, ignoreWarnings)
        If bRetVal2 Then
          rtnResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          rtnResult.Result = IMethodResult.MethodResultStatus.Abort
        End If
      Case Else
        Dim errorDesc As String = ClassNameAsWords
        If Len(rtnResult.ErrorMessage) > 0 Then

          Return rtnResult

        ElseIf ignoreWarnings Then

          Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        ElseIf Len(rtnResult.WarningMessage) > 0 Then

          Return rtnResult

        Else
          rtnResult.Result = IMethodResult.MethodResultStatus.Success

        End If
    End Select
    Return rtnResult
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
    ' Deletes through a fresh instance, so this object's loaded row is left as it is.
    Return DeleteRecordsByIds(New StorageType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    Return DeleteRecordsByFilterArguments(New FilterArguments, False, False)
  End Function

  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    '*****************************************************************
    'This is where you Delete any children - you should call the
    '   DELETE method of their class.
    '*****************************************************************
    Try
      Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
    End Try
  End Function


  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim DeleteFilterArgs As New FilterArguments
    If EnforceDelete Then
      DeleteFilterArgs.ClearFilterParameters()
    End If
    Return DeleteFilterArgs
  End Function

  ''' <summary>
  ''' Re-Activates a record by Deleting the DateDeleted field.
  ''' When overriding this method to re-activating the master record
  ''' a call must be made to this routine to reactivate all the
  ''' child records (for the same original DateDeleted date).
  ''' </summary>
  ''' <param name="value"></param>
  ''' <remarks></remarks>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' The literal is never empty, so this early return never happens.
    If "DeletedDate".Length = 0 Then Return
    ' A separate instance does the open and save, so this object's row, flags and OldId are not
    ' disturbed.
    Dim myBusObject As New StorageType(mSysArgs, mDbTransaction)
    Dim myrtnResult As IMethodResult = myBusObject.OpenRecord(value)
    If myrtnResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(myrtnResult.ErrorMessage)
    End If
    ' allow record to be saved again
    Dim DateDeletedOriginal As Date = myBusObject.DeletedDate.AddMinutes(-1)
    ' Clearing through the property also resets RecordIsDeleted on that instance.
    myBusObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

    ' Goes through the full save, so a duplicate active code or a stale timestamp stops
    ' reactivation. Failures throw ApplicationException instead of returning a result.
    myrtnResult = myBusObject.SaveRecord()
    If myrtnResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(myrtnResult.ErrorMessage)
    End If

    ReActivateChildRecords(value, DateDeletedOriginal)

  End Sub

  ''' <summary>
  ''' Re-Activates all child records specific
  ''' to this master record by Deleting the DateDeleted field.
  ''' The original time when all the child records for master record
  ''' where deleted is passed into the method
  ''' </summary>
  ''' <param name="value">The Key Id the master record</param>
  ''' <param name="originalDeletedDate">The original date and time
  ''' when this master record and its child records were deleted.</param>
  ''' <remarks>Overide this method when the master
  ''' class has child records.  This method is
  ''' called from ReActivateRecord when original 
  ''' time is known.</remarks>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    'This is where any child records can be re-activated.
    'When called this subroutine will contain the 
    'original Date and Time the Parent Record and all its
    'child record where deleted (being ReActivated).
  End Sub

#End Region

#Region "Non-Public List Methods"

  Public Function StorageTypes() As IQueryable(Of StorageType)
    ' A new FilterArguments carries the default DeletedDate parameter.
    Return StorageTypes(New FilterArguments)
  End Function

  Private Function StorageTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of StorageType)
    'Note: This method is declared private so that it cannot
    'be directly called from outside the object.
    Dim list As New List(Of StorageType)

    ' setup sql statements and parameters
    Dim SQLStatement As String = FieldNames.OpenRecordSelect
    Dim SQLWhere As String = String.Empty


    Dim myDatTable As DataTable
    Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQLStatement, SQLWhere)
      myDatTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    ' loop thru the data rows, create a new object and add to collection
    Dim obj As StorageType
    For Each dr As DataRow In myDatTable.Rows
      obj = New StorageType(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dr)
      list.Add(obj)
    Next

    ' Rows are read completely first. AsQueryable over an array means later query operators run in
    ' memory, not in SQL.
    Return list.ToArray.AsQueryable

  End Function

#End Region

#Region "Fetch Methods"

  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

    Dim sqlSELECT As String
    Dim sqlGROUPBY As String
    Dim sqlORDERBY As String
    Dim sqlWHERE As String

    Dim myReturn As DataTable

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
        ' Web clients get the list from the data service, which also does the filtering.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else

        'Choose Fetch List
        Select Case filterArgs.OptionalStringArgument

          Case ""
            'If you are using the advanced wizard/s the select, fromExtra, groupby
            'orderby, where and whereArgs are already set up by running the wizards.
            'Normal client developers will delete these comments and write their
            'code in to setup the paremeters which will attribute the setting
            'of these properties.
            'Normal behaviour is to fetch all section objects...
            sqlSELECT = LIST_SQL
            sqlORDERBY = LIST_SQL_ORDER_BY
            sqlGROUPBY = ""

          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select


        ' Built from the filter's parameters, including the default DeletedDate one when the
        ' filter came from the constructor.
        sqlWHERE = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, _
                                                            mDbTransaction, _
                                                            filterArgs, _
                                                            sqlSELECT, _
                                                            sqlWHERE, _
                                                            sqlORDERBY, _
                                                            sqlGROUPBY)
          ' NOTE : We cannot use the FetchList from the template as the list name is "List" and would conflict
          ' Instead alter FetchList to something else
          myReturn = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

        End Using

        Return myReturn
    End Select
  End Function

  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

    ' setup sql statements and parameters
    'Choose Fetch List
    Dim mySelectSQL As String
    Dim myGROUPBYSQL As String
    Dim myORDERBYSQL As String

    ' Only the empty argument is supported; anything else throws SystemException.
    Select Case filterArgs.OptionalStringArgument

      Case ""
        'If you are using the advanced wizard/s the select, fromExtra, groupby
        'orderby, where and whereArgs are already set up by running the wizards.
        'Normal client developers will delete these comments and write their
        'code in to setup the paremeters which will attribute the setting
        'of these properties.
        myGROUPBYSQL = ""
        myORDERBYSQL = ""
        ' Returns only key and code, aliased ID and Code, sorted by code.
        mySelectSQL = "SELECT  [dbo].[StorageType].StorageTypeId As [ID], [dbo].[StorageType].StorageTypeCode AS [Code] FROM [dbo].[StorageType]"
        myORDERBYSQL = " ORDER BY [dbo].[StorageType].StorageTypeCode ASC"

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

    End Select

    Dim myWhereSQL As String

    myWhereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, mySelectSQL, myWhereSQL, myORDERBYSQL, myGROUPBYSQL)

  End Function

  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    'Tests the uniqueness of a row against others in a DataTable (that was probably loaded
    'using FetchListForDataGridGridDSPaged()

    'NOTE: The string array passed into IsRecordUniqueInDataTable are the Field Names
    ' of the Primary Key without the table name prefix e.g. [Id] or [SchemeCode].

    Dim arrFieldNames() As String
    ' Uniqueness inside the table uses StorageTypeCode alone, the same rule
    ' ValidateRecordUsingDatabase applies against the database.
    arrFieldNames = New String() {"StorageTypeCode"}
    'Maps the FieldNames to the JoinField if exists
    arrFieldNames = GetMappedFieldNames(arrFieldNames)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, arrFieldNames)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
    Dim OrderBySql As String = String.Empty
    Return FetchList(filterArgs, OrderBySql)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
    'to take care of the previous method and call

    ' setup sql statements and parameters
    'Choose Fetch List
    Dim mySelectSQL As String
    Dim myExtraFromTables As String

    ' A Nothing filter becomes a default one, including the DeletedDate default.
    If filterArgs Is Nothing Then filterArgs = New FilterArguments

    Select Case filterArgs.OptionalStringArgument

      Case ""
        'If you are using the advanced wizard/s the select, fromExtra, groupby
        'orderby, where and whereArgs are already set up by running the wizards.
        'Normal client developers will delete these comments and write their
        'code in to setup the paremeters which will attribute the setting
        'of these properties.
        mySelectSQL = "SELECT [dbo].[StorageType].StorageTypeId AS [ID], [dbo].[StorageType].StorageTypeCode AS [Code], [dbo].[StorageType].StorageTypeDescription AS [Description], [dbo].[StorageType].DeletedDate AS [Deleted Date], [dbo].[StorageType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[StorageType] "
        myExtraFromTables = ""

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

    End Select

    Dim myWhereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, mySelectSQL, myWhereSQL, orderBySql, myExtraFromTables)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else
        'Create new Fetches to handle different listings.
        'Create a new window to test the different fetch with their
        'associated parameters.
        'Create new DropDowns to actually call the different Fetches.
        Select Case fetchName
          Case Else
            ' No named fetches exist for this class, so every fetch name throws for non-web
            ' clients.
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else
        'Create new Fetches to handle different listings.
        'Create a new window to test the different fetch with their
        'associated parameters.
        'Create new DropDowns to actually call the different Fetches.
        Select Case methodName
          Case Else
            ' No generic operations exist; each one fails with a message instead of throwing.
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Web
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else
        'Create new Fetches to handle different listings.
        'Create a new window to test the different fetch with their
        'associated parameters.
        'Create new DropDowns to actually call the different Fetches.
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select


  End Function

  Public Function ListAsStorageTypes() As List(Of StorageType)
    ' Unlike StorageTypes(), this passes no FilterArguments, so the default DeletedDate parameter
    ' from the constructor is not applied here.
    Return ListAsStorageTypes(Nothing)
  End Function

  Private Function ListAsStorageTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of StorageType)
    'Note: This method is declared private so that it cannot
    'be directly called from outside the object.
    Dim list As New List(Of StorageType)

    ' setup sql statements and parameters
    Dim SQLStatement As String = FieldNames.OpenRecordSelect
    Dim SQLWhere As String = String.Empty


    Dim myDatTable As DataTable
    Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQLStatement, SQLWhere)
      myDatTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    ' loop thru the data rows, create a new object and add to collection
    Dim obj As StorageType
    For Each dr As DataRow In myDatTable.Rows
      obj = New StorageType(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dr)
      list.Add(obj)
    Next

    Return list

  End Function

#Region "Fetch Methods (DeletedDate)"


  Public Function StorageTypesByDeletedDate(ByVal value As Date) As IQueryable(Of StorageType)
    Dim filterArgs As New FilterArguments
    ' Sets the DeletedDate filter to >= value. The constructor's default DeletedDate parameter is
    ' on the same field.
    filterArgs.DeletedDate(">=") = value
    Return StorageTypes(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsStorageTypesByDeletedDate(ByVal value As Date) As List(Of StorageType)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsStorageTypes(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function
#End Region

#End Region


#Region "Constructors"

  ''' <summary>
  ''' Used for instantiating the object (not in a bo context).
  ''' e.g. from a object factory class.
  ''' This New contructor is used by the NewObjectByTypename.
  ''' Always create a New with different parameters through 
  ''' the <b>*Partial Class*</b>.
  ''' </summary>
  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' Used for instantiating the object (not in a bo context).
  ''' e.g. from a object factory class
  ''' </summary>
  ''' <param name="sysArgs"></param>
  ''' <remarks></remarks>
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  ''' <summary>
  ''' Constructor for creating a new "sub" class within a
  ''' parent object is in an edit process. Runs in transaction context.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
  End Sub

  ''' <summary>
  ''' Used for instantiating the object inside its own business logic
  ''' e.g. for child objects that are to be saved as part of the same transaction
  ''' </summary>
  ''' <param name="sysArgs"></param>
  ''' <param name="transaction"></param>
  ''' <remarks></remarks>
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ' Used as the class name in user-facing delete and error messages.
    ClassNameAsWords = ClassNameToText
    'Is there a DeletedDate Field?
    ' If there is then set UsesDeletedDate property to True.
    UsesDeletedDate = True

  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    'This SELECT is only used in OpenRecord, so if you are using an SP, then
    'change the string assigned to SELECT to return empty string.  E.g.
    ' Return ""
    'This will prevent the incorrect use of the select method in OpenRecord. 
    Return FieldNames.OpenRecordSelect
  End Function

#End Region

#Region "Member Variables and Properties"

  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
      ' Setting data on an object with no row first creates one, so the values never land in a
      ' null row.
      If (mDataRow Is Nothing) Then NewData()

      Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)

      ' OldId follows the incoming key, so the next update targets that row. An incoming key of 0
      ' marks the object new and the next save inserts.
      OldId = ID
      mbIsNew = (CInt(mDataRow("StorageTypeId")) = 0)

      ' Derived from the incoming DeletedDate, as the DeletedDate setter does, so the flag matches
      ' the data just loaded.
      RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

    End Set
  End Property

  Protected Overrides Sub mDataTableInit()
    'This is the data table structure
    'Note: Reference the class field name constants here.
    'NOTE THIS MUST BE THE SQLField COUNT and ORDER
    'The SQLGet and SQLUpdate statements code comes from this
    'NOTE THIS MUST BE THE SQLField COUNT and ORDER
    mDataTable = New DataTable
    With mDataTable.Columns
      ' Default 0 keeps new rows reading as "not yet saved". RecordData and SaveRecord decide
      ' insert or update from that.
      .Add(New DataColumn("StorageTypeId", GetType(System.Int32)) With {.DefaultValue = 0})
      .Add(New DataColumn("StorageTypeCode", GetType(System.String)) With {.DefaultValue = ""})
      .Add(New DataColumn(DISPLAY_FIELDNAME, GetType(System.String)) With {.DefaultValue = ""})
      ' New rows start as not deleted. The DeletedDate setter and RecordData compare against this
      ' same constant.
      .Add(New DataColumn("DeletedDate", GetType(System.DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
      ' No default, so rows not loaded from the database hold DBNull here until AddNew sets it.
      .Add(New DataColumn("CreatedDateTime", GetType(System.DateTime)))
      .Add(New DataColumn("ConcurTimeStamp", GetType(System.Byte())) With {.DefaultValue = Nothing})
    End With
  End Sub


#End Region

#Region "Other"

#End Region

End Class
