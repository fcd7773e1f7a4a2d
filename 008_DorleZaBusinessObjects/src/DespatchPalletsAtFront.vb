Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.ComponentModel
Imports Microsoft.Practices.EnterpriseLibrary
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()>
 Public Class DespatchPalletsAtFront
   Inherits BaseBusinessClass

#Region "Const and variables"

   Public Const DISPLAY_FIELDNAME As String = "DespatchId"       ' The properties Text property for ouput on forms or in exports.
   Public Const ClassNameToText As String = "Despatch Pallets At Front"
   Public Const TABLE_NAME As String = "[dbo].[DespatchPalletsAtFront]"

   '\ Object property variables and property Set/Get Methods 
   Private _despatch As Despatch
    Private _pallet As Pallet


   Public SkipDbUniquesness As Boolean ' set to prevent Datbase Uniquess test

   Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region "List Routine Constants"

   ' Constants associated with listing Routines. Used when creating the command parameters for a listing
   Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchId"                                                           ' Use Table Name not an Alias because this is added to the end of other SQL which
   ' doesn't know about this text so Aliases will NOT resolve and it would have to be added to very there are multiple SQLs
   Private Const LIST_SQL As String = "SELECT DespatchPalletsAtFront.DespatchPalletsAtFrontId, DespatchPalletsAtFront.DespatchId, Despatch.DespatchRef, DespatchPalletsAtFront.PalletId, Pallet.PalletNumber FROM " &
"DespatchPalletsAtFront INNER JOIN " &
"Despatch ON DespatchPalletsAtFront.DespatchId = Despatch.DespatchID INNER JOIN " &
"Pallet ON DespatchPalletsAtFront.PalletId = Pallet.PalletId"
#End Region

#Region "Filter Arguments Class"

 Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
 End Function

#End Region

#Region "Properties And Methods providing information about the Class - Constructors"

#Region "Functions for monitoring changes to Property values - Most used wthin User Interface"

 ''' <summary>
 ''' Maps a member used in a filter expression to its column name. Any other member, including the
 ''' Despatch and Pallet objects, throws NotSupportedException.
 ''' </summary>
 Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    ' Function converts the Property Name into a Form suitable for use within the User Interface 
  
    Select Case m.Name
      Case "ID" : Return "DespatchPalletsAtFrontId"
      Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
      Case "PalletId" : Return "PalletId"
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
 Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
   End Select
 End Function

 Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
   Get
     ' No generic UI is built for this class.
     Return False
   End Get
 End Property

 Public Overrides Function ToString() As String
    ' If you need to provide a textual representation of this object - override this function and provide implementation details.
    Return Me.UniqueDescription
 End Function


 Public Overrides ReadOnly Property UniqueDescription() As String
   ' Returns a string which represents the unique identifier of the object.
   Get
      ' Examine row and create a string which represents the key value and return it.
      Dim strUnique As New StringBuilder
      If strUnique.Length > 0 Then strUnique.Append(", ")
      ' The text is only DespatchId, so every pallet on one despatch gives the same text.
      strUnique.Append(Me.DespatchId.ToString)
      Return strUnique.ToString
   End Get
 End Property

 Public Overrides ReadOnly Property FindMember() As String
   ' There is no 'find' capability for this object.
   Get
     ' Empty means there is no find field.
     Return String.Empty
   End Get
 End Property

 Public Overrides ReadOnly Property PrimaryKeyFieldName As String
   ' Some Classes have an auto-increment Primary Key.
   Get
     Return "DespatchPalletsAtFrontId"
   End Get
 End Property

 Public Overrides ReadOnly Property ValueMember As String
   ' For those objects which provide a compound key - it returns the name of the field which forms the compound key
   Get
     Return "DespatchPalletsAtFrontId"
   End Get
 End Property

 Public Overrides ReadOnly Property DisplayMember As String
   ' DisplayMember is a text equivalent to the ID. If there is no direct text equivalent for look table and list type objects
   ' then it may be the same as ValueMember.
   Get
     Return DISPLAY_FIELDNAME
   End Get
 End Property


 Public Overrides ReadOnly Property TableName As String
   ' Returns the name of the Database table
   Get
     Return TABLE_NAME
   End Get
 End Property

 Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
   ' When objects are updated a BroadCast Event occurs. If there is no requirement to
   ' broadcast the event then, to improve performance, this flag is set to false

   Get
       Return MyBase.ObjectHasBeenUpdated

    End Get
 End Property


#End Region

#Region "Table Field Property Get/Set Methods"

 Public Overrides Property ID() As Object
   ' Returns the value of the Auto-Increment key field or sets both the key field and property Value AND returns Nothing if not set.
   Get
     Dim rowValue As Object
     ' A null key reads as 0, the value this class treats as "no record" in OpenRecord,
     ' DeleteRecord and RecordData.
     If IsDBNull(mDataRow("DespatchPalletsAtFrontId")) Then
       rowValue = 0
     Else
      rowValue = mDataRow("DespatchPalletsAtFrontId")
     End If
     Return rowValue
   End Get
   Set(ByVal Value As Object)
     If Value Is Nothing OrElse IsDBNull(Value) Then
       mDataRow("DespatchPalletsAtFrontId") = DBNull.Value
     Else
       mDataRow("DespatchPalletsAtFrontId") = Value
     End If
   End Set
 End Property


'/ DespatchId - int
 ' Despatch - if (true) this is an auto-increment field else it is not.

'\ DespatchId Field Property 


    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <DisplayName("Despatch"), Required(ErrorMessage:="Despatch is required"), UIHint("DDLDespatchs")> _
    <RadListFilter(True, 0)> _
    Public Property DespatchId() As Integer
      Get
        Return mDataRow(DISPLAY_FIELDNAME)
      End Get
      Set(ByVal Value As Integer)
        mDataRow(DISPLAY_FIELDNAME) = Value
      End Set
  End Property


    ' Function Returns a reference to the object associated with a Foreign Key field, either as a new object or as one that has been opened.
    Public ReadOnly Property Despatch() As Despatch
       Get
           ' The Despatch object is made once and reused. It is reopened only when DespatchId no
           ' longer matches its ID, and DespatchId -1 gives a blank record with no database
           ' read.
           If _despatch Is Nothing Then
               _despatch = New Despatch(mSysArgs, mDbTransaction)
               _despatch.AddNew()
           End If
           With _despatch
              ' If the ID doesn't match - then Open the record
                  If CInt(.ID) <> Me.DespatchId Then
                      If Me.DespatchId = -1 Then
                          ' Ensure a blank record
                          .AddNew()
                      Else
                          Dim myResult As IMethodResult = .OpenRecord(Me.DespatchId)
                          If myResult.Result <> IMethodResult.MethodResultStatus.OK Then
                              ' Cleared before throwing so the next read starts again instead of
                              ' returning an object left in a failed open.
                              _despatch = Nothing
                              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                          End If
                      End If
                  End If ' IsDBNull
              End With


                  Return _despatch
       End Get
  End Property

'/ PalletId - int
 ' Pallet - if (true) this is an auto-increment field else it is not.

'\ PalletId Field Property 


    <RadPropertyKey(TABLE_NAME, "PalletId")> _
    <DisplayName("Pallet"), Required(ErrorMessage:="Pallet is required"), UIHint("DDLPallets")> _
    <RadListFilter(True, 0)> _
    Public Property PalletId() As Integer
      Get
        Return mDataRow("PalletId")
      End Get
      Set(ByVal Value As Integer)
        mDataRow("PalletId") = Value
      End Set
  End Property


    ' Function Returns a reference to the object associated with a Foreign Key field, either as a new object or as one that has been opened.
    Public ReadOnly Property Pallet() As Pallet
       Get
           ' Same caching rule as Despatch: reopened only when PalletId changes, and -1 gives a
           ' blank Pallet.
           If _pallet Is Nothing Then
               _pallet = New Pallet(mSysArgs, mDbTransaction)
               _pallet.AddNew()
           End If
           With _pallet
              ' If the ID doesn't match - then Open the record
                  If CInt(.ID) <> Me.PalletId Then
                      If Me.PalletId = -1 Then
                          ' Ensure a blank record
                          .AddNew()
                      Else
                          Dim myResult As IMethodResult = .OpenRecord(Me.PalletId)
                          If myResult.Result <> IMethodResult.MethodResultStatus.OK Then
                              _pallet = Nothing
                              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                          End If
                      End If
                  End If ' IsDBNull
              End With


                  Return _pallet
       End Get
  End Property

'/ DeletedDate - datetime
 ' Deleted Date - if (true) this is an auto-increment field else it is not.

'\ DeletedDate Field Property 


    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
      Get
        Return mDataRow("DeletedDate")
      End Get
      Set(ByVal Value As Date)
         ' Change (if sent) empty date values into an offical Empty date for the application.
         If Value = Nothing Then Value = Constants.EmptyDateValue
         ' Any date other than the empty date value marks the record deleted. A Nothing date
         ' (Date.MinValue) is first turned into the empty date, so setting Nothing reactivates
         ' it.
         Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)

         mDataRow("DeletedDate") = Value
      End Set
  End Property


'/ CreatedDateTime - datetime
 ' Created Date Time - if (true) this is an auto-increment field else it is not.

'\ CreatedDateTime Field Property 


    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
      Get
              ' A null value comes back as Nothing, which for a Date is Date.MinValue.
              If IsDBNull(mDataRow("CreatedDateTime")) Then
                  Return Nothing
              Else
                  Return mDataRow("CreatedDateTime")
             End If

      End Get
  End Property


'/ ConcurTimeStamp - Binary
 ' Concur Time Stamp - if (true) this is an auto-increment field else it is not.

'\ ConcurTimeStamp Field Property 

    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <DisplayName("Concur Time Stamp"), UIHint("HiddenInput")> _
   Public Overrides Property ConcurTimeStamp() As Byte()
      Get
             ' A null timestamp, as on a record never saved, comes back as Nothing.
             If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                 Return Nothing
             Else
                 Return mDataRow("ConcurTimeStamp")
             End If

      End Get
      Set(value As Byte())
        mDataRow("ConcurTimeStamp") = value
      End Set
  End Property




#End Region

#End Region

#Region "AddNew Clone"

 Public Overrides Sub AddNew()
' Set Object IsNew - In particular the ID is set to a suitable Null value (Either nothing, 0 or SQL.Minvalue)
    ' If the table has DEFAULTS set then new values should be retrieved.

  mbIsNew = True

  ' Generates a new record with default values set. The Fields PK is set to Null - indicating there is no valid PK for the record
  Me.OldId = 0

  Me.RecordIsDeleted = False
  ' The new row takes the column defaults from mDataTableInit: key 0, DespatchId and PalletId
  ' -1, and an empty DeletedDate.
  mDataRow = CreateDataRow()

            ' Set from the local clock for display only. The INSERT does not send
            ' CreatedDateTime, so the stored value comes from the column default. This value
            ' stays in memory until the record is reopened.
            mDataRow("CreatedDateTime") = DateTime.Now


            mDataRow("DeletedDate") = Constants.EmptyDateValue

  End Sub

 ''' <summary>
 ''' Keeps every field of the current row and only resets the key and the new flag, so the next
 ''' save inserts a copy. The old timestamp stays but is not sent on insert.
 ''' </summary>
 Public Overrides Sub Clone()

  mbIsNew = True

  ' Generates a new record with default values set. The Fields PK is set to Null - indicating there is no valid PK for the record
  Me.OldId = 0

  ' make sure primary key are zero so the record is cloned
    mDataRow("DespatchPalletsAtFrontId") = 0


 End Sub

#End Region

#Region "AddNew and Update Methods"


 Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    ' True, if a record exists based on the filter  arguments.
    Return MyBase.RecordExists(filterArgs)

 End Function

 Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' returns true if PK value exists
    If IsDBNull(value) Then Return False
    Dim myFilterArgs As New FilterArguments
    With myFilterArgs
       .ClearFilterParameters()
               .Id("=") = value
    End With
    Return Me.RecordExists(myFilterArgs) ' note: ID parameters has not been set

 End Function

#End Region

#Region "Save, Validate, Update and Insert Methods"

  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

      ' A fresh instance supplies a row with this table's columns and defaults to copy into.
      InitDataRow(dataRow, New DespatchPalletsAtFront(mSysArgs, mDbTransaction).mDataTable.NewRow, FieldNames.ToArray)

  End Sub

 Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
 End Function

#Region "Saving Record Physical Save Actions - Insert, Update"

 Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
 End Function

#End Region

#End Region


#Region "Open Record Methods"

 Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' Check Value is not null i.e. it doesn't exist.
    If CInt(value) = 0 Then
       ' CInt turns Nothing into 0, so a missing value gets this ParameterError. A value that
       ' cannot convert throws InvalidCastException instead.
       Return New MethodResult(IMethodResult.MethodResultStatus.ParameterError, "Unable to open record where Id has not been specified.")
    End If
    ' Opens/Fetches data based on supplied value and calls OpenRecord() subroutine
    Dim myFilterArgs As New FilterArguments
    With myFilterArgs
       .ClearFilterParameters()
               .Id("=") = value
    End With
    Return Me.OpenRecordByFilterArguments(myFilterArgs) ' note: ID parameters has not been set
 End Function

 Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    ' Returns the data for a record based on an SQL WHERE criteria.
  Return MyBase.OpenRecordByFilterArguments(filterArgs)
 End Function

#End Region

#Region "Save Record Methods"

 Public Overrides Function SaveRecord() As IMethodResult
    ' calls SaveRecord(True) and thus broadcasts events. see save() method for more details.
    Return SaveRecord(True)
 End Function

 Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    ' Calls the Insert or Update Method. Validates data fields before saving. Also upadtes change log details
    Dim myMethod As IMethodResult = New MethodResult
    ' Chosen before the save because mbIsNew is cleared once the save succeeds. An insert must
    ' broadcast and audit as eNew.
    Dim eventAction As IObjectEvents.zalbeRexAction
    If mbIsNew Then
       eventAction = IObjectEvents.zalbeRexAction.eNew
    Else
       eventAction = IObjectEvents.zalbeRexAction.eUpdate
    End If

    Select Case mSysArgs.ClientType
       ' Server and StandAlone clients hand the whole save to DalvaVanProvider and return here.
       ' The validation, concurrency check, SQL and audit below run only for other client types.
       Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.StandAlone

           Dim saveResult As New Torvovia.Core.MethodResult
           If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), saveResult.ErrorMessage) Then
               If broadCastEvents Then
                   Me.Broadcast(eventAction, Me.ID)
               End If
               saveResult.Result = IMethodResult.MethodResultStatus.OK
           Else
               saveResult.Result = IMethodResult.MethodResultStatus.Failed
           End If

           Return saveResult
   End Select

    ' Ensure Reopen is set to False NOTE: May be set only to get this object to allow application events to be triggered.
    Me.ReOpenRequired = False

    ' Get Validation errors
    Dim Errors As List(Of IValidateRecordResult) = Me.ValidateRecord()

    ' Get database validation errors
    Me.ValidateRecordUsingDatabase(Errors)

    ' Validation and concurrency errors stop the save before any SQL runs. A record with no
    ' changes returns OK without touching the database.
    If Errors.Count > 0 Then ' there are errors.
       Return New MethodResult(Errors)

    ElseIf Me.HasChanges = False Then
       Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End If

    ' Any exception is returned as a failed result, not thrown. The key, OldId and mbIsNew keep
    ' their pre-save values, so the same object can be saved again.
    Try
       Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)


       ' Zero rows means the key and timestamp pair no longer matched. The method returns before
       ' the new key, the timestamp, the audit record and the IsNew flag are touched, so the
       ' object keeps what it had, and ReOpenRequired tells the caller to reload.
       If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
          ' If no records updated then assume must reopen record to get newly updated (by another user, possibly) values
          Me.ReOpenRequired = True
          myMethod = New MethodResult(IMethodResult.MethodResultStatus.NoDataFound)
          Return myMethod
       End If

          ' Only an insert gets a new key, from the ReturnId output parameter.
          If mbIsNew Then
              ' Set Auto-increment value
              mDataRow("DespatchPalletsAtFrontId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
          End If

          ' Keep the timestamp the server just returned. The next save sends it as
          ' @ConcurTimeStamp; with the old value the next UPDATE would match no rows.
          If "ConcurTimeStamp".Length > 0 Then
        ' get value and update mDataRow
              mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
          End If

       ' Update Auditing Record
        Me.SaveRecordAudit(eventAction)

       ' Reset Row for any further operations
       mDataRow.AcceptChanges()

       ' call events and update local values
       If broadCastEvents Then
          Me.Broadcast(eventAction, Me.ID)
       End If

       ' Open Record
       Me.OldId = Me.ID
       ' From here on the object is an existing record, so the next save builds the UPDATE with
       ' WhereId set to the new key.
       mbIsNew = False
       myMethod.Result = IMethodResult.MethodResultStatus.OK

    Catch sqlException As Exception

       myMethod = New MethodResult("Error Saving Despatch Pallets At Front", sqlException)

    End Try

    Return myMethod

 End Function

 Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
      ' Does this table name match the value
      ' Yes - find the property called 'parentObjectTypeName'Id
      Select Case mSysArgs.ClientType

          ' Server and StandAlone clients hand the whole checked-list save to DalvaVanProvider.
          Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.StandAlone

              Dim saveResult As New Torvovia.Core.MethodResult
              If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) Then
                  saveResult.Result = IMethodResult.MethodResultStatus.OK
              Else
                  saveResult.Result = IMethodResult.MethodResultStatus.Failed
              End If

              Return saveResult

      End Select
      ' First we need the value for the parent Id
      Dim iParentId As Integer = CInt(parentId)
      ' Create a Filter and Define a populated filter with the value
      Dim filterArgs As New FilterArguments

      With filterArgs
          ' Checked Values - Do - add record only if it Does not exist
          For i As Integer = 0 To checkedValues.Length - 1
              Dim aId As Integer = CInt(checkedValues(i))
              ' Set Filter for record to check if it exists
              SetCheckedListFilter(filterArgs, parentObjectTypeName, iParentId, aId)
              If RecordExists(filterArgs) = False Then
                  Me.AddNew()
                  Me.DespatchId = .DespatchId
                  Me.PalletId = .PalletId
                  Dim saveResult As IMethodResult = SaveRecord(False)
                  ' Stops at the first failed row. Rows saved before it stay saved unless the
                  ' owner of mDbTransaction rolls it back. SaveRecord(False) means no event is
                  ' broadcast per row.
                  If saveResult.Result <> IMethodResult.MethodResultStatus.OK Then Return saveResult
              End If
          Next
          ' Unchecked Values - Don't -  Delete record if there is a match
          For i As Integer = 0 To unCheckedValues.Length - 1
              Dim aId As Integer = CInt(unCheckedValues(i))
              ' Set Filter for record to check if it exists
              SetCheckedListFilter(filterArgs, parentObjectTypeName, iParentId, aId)
              If RecordExists(filterArgs) Then
                  ' Set on this object and not reset here, so later deletes through this object
                  ' also run enforced.
                  Me.EnforceDelete = True ' Override the RecordIsDeleted value
                  Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                  If deleteResult.Result <> IMethodResult.MethodResultStatus.OK Then Return deleteResult
              End If
          Next

      End With


      Return New MethodResult(IMethodResult.MethodResultStatus.OK)

  End Function

  Private Shared Sub SetCheckedListFilter(ByVal filterArgs As FilterArguments, ByVal parentObjectTypeName As String, ByVal parentId As Integer, ByVal childId As Integer)
      ' The parent is matched through the property called 'parentObjectTypeName'Id.
      filterArgs.ClearFilterParameters()
      If String.Equals(parentObjectTypeName & "Id", DISPLAY_FIELDNAME, StringComparison.OrdinalIgnoreCase) Then
          filterArgs.DespatchId("=") = parentId
          filterArgs.PalletId("=") = childId
      Else
          filterArgs.DespatchId("=") = childId
          filterArgs.PalletId("=") = parentId
      End If
  End Sub


  Public Overrides ReadOnly Property HasChanges() As Boolean
      Get
          Return MyBase.HasChanges
      End Get
  End Property

#Region "Saving Record Physical Save Actions - Insert, Update"

  ''' <summary>
  ''' The command is picked by mbIsNew but parameter directions follow bIsInsert. SaveRecord
  ''' passes mbIsNew for both, and they must stay equal or the timestamp parameter gets the wrong
  ''' direction.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
      Dim myDbCommand As System.Data.Common.DbCommand
      If mbIsNew Then
          myDbCommand = CreateInsertDbCommand(myDb)
      Else
          myDbCommand = CreateUpdateDbCommand(myDb)
      End If

      SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

      Return myDbCommand
  End Function


  Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
      Dim mySqlBuffer As New StringBuilder

      mySqlBuffer.Append("INSERT INTO [dbo].[DespatchPalletsAtFront](")

      mySqlBuffer.Append(DISPLAY_FIELDNAME)
      mySqlBuffer.Append(", PalletId")
      mySqlBuffer.Append(", DeletedDate")
      mySqlBuffer.Append(") VALUES(")

      mySqlBuffer.Append(" @DespatchId")

      mySqlBuffer.Append(", @PalletId")

      mySqlBuffer.Append(", @DeletedDate")
      mySqlBuffer.Append("); ")

      ' ConcurTimeStamp is not in the insert list because a SQL Server timestamp column is set
      ' by the server. This SELECT hands back the new identity and that server value through
      ' output parameters. SCOPE_IDENTITY keeps it to the identity made by this batch, not one
      ' made by a trigger.
      mySqlBuffer.Append("SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchPalletsAtFront] WHERE DespatchPalletsAtFrontId= SCOPE_IDENTITY()")

      Return myDb.GetSqlStringCommand(mySqlBuffer.ToString)
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
      Dim mySqlBuffer As New StringBuilder

      mySqlBuffer.Append("UPDATE [dbo].[DespatchPalletsAtFront] SET ")
      mySqlBuffer.Append(SaveRecordUpdateSQLGet())
      ' The UPDATE matches only while both the key loaded at open (OldId) and the timestamp read
      ' with it are unchanged. If another user saved or removed the row since, no row is updated
      ' and SaveRecord returns NoDataFound.
      mySqlBuffer.Append(" WHERE DespatchPalletsAtFrontId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
      mySqlBuffer.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchPalletsAtFront] WHERE DespatchPalletsAtFrontId=@WhereId")

      ' WhereId is OldId, the key loaded at open, so the update targets the row that was read
      ' even if ID was changed in memory since.
      Dim dbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(mySqlBuffer.ToString)

      ' Add a place holder for the ID
      myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, Me.OldId)

      Return dbCommand

  End Function

  ''' <summary>
  ''' Parameter names must match the @ placeholders in the INSERT and UPDATE text, and the SET
  ''' clause from SaveRecordUpdateSQLGet.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

      ' DespatchId - As INT
      myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.DespatchId)

      ' PalletId - As INT
      myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, Me.PalletId)

      ' DeletedDate - As DATETIME
      myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

      ' Get the ConcurTimeStamp Value
      Dim prm As SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
      ' On insert the timestamp only comes back from the server. On update it goes out as the
      ' value read at open, for the WHERE test, and comes back as the new one.
      If bIsInsert Then
          prm.Direction = ParameterDirection.Output
      Else
          prm.Direction = ParameterDirection.InputOutput
          prm.Value = Me.ConcurTimeStamp
      End If

      ' Auto Increment Return Value in SaveRecord method
      myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub


#End Region

  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

      Dim Errors As New List(Of IValidateRecordResult)

  If Me.DespatchId <= 0 Then
   Errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch must be specified."))
    End If


  If Me.PalletId <= 0 Then
   Errors.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
    End If




  Return Errors
End Function

 ''' <summary>
 ''' Runs before the SQL so a stale edit comes back as a field error on ConcurTimeStamp. The
 ''' UPDATE's WHERE still checks again, because another save can land between this check and the
 ''' write.
 ''' </summary>
 Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    ' Do Checking for concurrency errors
    If Me.IsTimeStampCurrent = False Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
 End Sub


 Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True

      Dim myFilterArgs As New FilterArguments
      With myFilterArgs
          .ClearFilterParameters()
          ' OldId, not ID, so the check is against the row as it was opened.
          .Id("=") = Me.OldId
          .ConcurTimeStamp("=") = Me.ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(myFilterArgs)

  End Function
#End Region

#Region "Delete Records Methods"

  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

      ' Only a boxed Integer 0 equals 0 here; a Long 0 or the string "0" is not caught by this
      ' test.
      If value.Equals(0) Then
          Return New MethodResult(IMethodResult.MethodResultStatus.ParameterError, _
                  "Unable to delete " & Me.ClassNameAsWords & " & record where DespatchPalletsAtFrontId has not been specified.")
      End If

  ' Server and StandAlone clients hand the delete to DalvaVanProvider, including the
  ' EnforceDelete flag.
  Select Case mSysArgs.ClientType

          Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.StandAlone

              Dim deleteResult As New Torvovia.Core.MethodResult
              If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, Me.EnforceDelete, deleteResult.ErrorMessage) Then
                  If broadCastEvents Then
                      Me.Broadcast(IObjectEvents.zalbeRexAction.eDelete, value)
                  End If
                  deleteResult.Result = IMethodResult.MethodResultStatus.OK
              Else
                  deleteResult.Result = IMethodResult.MethodResultStatus.Failed
              End If

              Return deleteResult

      Case Else

          Try
              Dim myMethod As IMethodResult

              myMethod = OpenRecord(value)

              If myMethod.Result <> IMethodResult.MethodResultStatus.OK Then
                  ' Record not found, therefore exit, otherwise continue to delete it.
                  Return myMethod
              End If

              ' Are we ignoring the date or enforcing it
               If Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And _
                  Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)


      ' Check for FK Integrity from child objects
      myMethod = DeleteRecordOK(value, True)
      If myMethod.Result <> IMethodResult.MethodResultStatus.OK Then Return myMethod
      ' Delete any Child records
      myMethod = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
      If myMethod.Result <> IMethodResult.MethodResultStatus.OK Then Return myMethod

      Dim myFilterArgs As New FilterArguments
      With myFilterArgs
          .ClearFilterParameters()
                   .Id("=") = value
      End With
      Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(myFilterArgs)
          Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
      End Using
      ' Broadcast action to system
      Me.RecordIsDeleted = True
      ' Written after the DELETE and before the broadcast, so listeners see a record already
      ' gone.
      Me.DeleteRecordAudit()
      If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.eDelete, value)
          Return New MethodResult(IMethodResult.MethodResultStatus.OK)

      Catch sqlException As Exception
          ' We need to capture sqlException.Message for database operations here
          If TypeOf sqlException Is SqlException Then

              If DirectCast(sqlException, SqlException).Number = 547 Then
                  Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(sqlException.Message), sqlException)
              End If

          End If

          Return New MethodResult("Error Deleting 'Despatch Pallets At Front' Record: " & sqlException.Message, sqlException)

      End Try
      End Select

  End Function

  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
      ' This functiion determines if the record can be deleted - it evaluates data from this table and any related tables.

      Dim deleteResult As New MethodResult(IMethodResult.MethodResultStatus.ParameterError)
      Select Case mSysArgs.ClientType

          Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.StandAlone

              Dim returnAction As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, deleteResult.ErrorMessage, deleteResult.WarningMessage, ignoreWarnings)

              If returnAction = True Then
                  deleteResult.Result = IMethodResult.MethodResultStatus.OK
              Else
                  deleteResult.Result = IMethodResult.MethodResultStatus.ParameterError
              End If

              Return deleteResult

      End Select
      ' Insert any relationship tests for child objects here, and add to the deleteResult

      Dim MyClassName As String = Me.ClassNameAsWords

      '    ' Check for any Error messages. From within testing with child tables
      If Len(deleteResult.ErrorMessage) > 0 Then
          Return deleteResult
          ' Check for any Warning Error messages from within test with child tables
      ElseIf ignoreWarnings = True Then
          Return New MethodResult(IMethodResult.MethodResultStatus.OK)
      ElseIf Len(deleteResult.WarningMessage) > 0 Then
          Return deleteResult
      End If

      ' Must be Ok to delete
      deleteResult.Result = IMethodResult.MethodResultStatus.OK
      Return deleteResult
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
      ' The base routine gets a fresh instance to do the deletes with.
      Return MyBase.DeleteRecordsByIds(New DespatchPalletsAtFront(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As IMethodResult
      Dim filterArgs As New FilterArguments

      ' Uses a new filter with its default DeletedDate condition. Events are not broadcast and
      ' warnings are not ignored.
      Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
      Try
          ' If we get here - has been OK to delete any children

          Return New MethodResult(IMethodResult.MethodResultStatus.OK)

      Catch sqlException As Exception
          Return New MethodResult("Error deleting child records for Despatch Pallets At Front", sqlException)
      End Try
  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments
      Dim myArguments As New FilterArguments
      ' With EnforceDelete set, the default DeletedDate condition is removed, so rows already
      ' soft-deleted also match the delete.
      If Me.EnforceDelete Then myArguments.ClearFilterParameters()
      Return myArguments
  End Function

  Public Function DeleteRecordsByDespatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
      Dim myFilterArgs As FilterArguments = GetDeleteFilterArguments()
      ' Create filterArgs
      With myFilterArgs
          .DespatchId("=") = value
      End With
      Return Me.DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
      Dim myFilterArgs As FilterArguments = GetDeleteFilterArguments()
      ' Create filterArgs
      With myFilterArgs
    .PalletId("=") = value
      End With
      Return Me.DeleteRecordsByFilterArguments(myFilterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Overrides Sub ReActivateRecord(ByVal value As Object)
' Restores the value in the Deleted Field to an active or non-deleted state. 
      If "DeletedDate".Length = 0 Then Exit Sub ' table doesn't have a date field.

      ' A separate object does the reactivation, so this instance's row and state are not
      ' changed.
      Dim detachedObject As New DespatchPalletsAtFront(mSysArgs, mDbTransaction)
      Dim myMethod As IMethodResult = detachedObject.OpenRecord(value)
      If myMethod.Result <> IMethodResult.MethodResultStatus.OK Then
          ' This should never happen. If it does - we are in trouble.
          Throw New ApplicationException(myMethod.ErrorMessage)
      End If

      ' Re-activate the record
      Dim OriginalDeletedDate As Date = detachedObject.DeletedDate.AddMinutes(-1)
      ' Ensure minutes is in the past.
      detachedObject.DeletedDate = Constants.EmptyDateValue
      ' SaveRecord() broadcasts the update. A failure throws, not returns, so the caller must
      ' handle an exception. Children get the stored delete date less one minute; for example
      ' 14:05 becomes 14:04.
      myMethod = detachedObject.SaveRecord()
      If myMethod.Result <> IMethodResult.MethodResultStatus.OK Then
          ' This should never happen. If it does - we are in trouble.
          Throw New ApplicationException(myMethod.ErrorMessage)
      End If
      ' Re-activate any child records - passing the original delete date
      ReActivateChildRecords(value, OriginalDeletedDate)

End Sub

 ''' <summary>
 ''' This table has no child records to restore.
 ''' </summary>
 Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
       ' Restore any field values that relate to January 1, 1900 which will be default value set to deleted child records
 End Sub

#End Region


#Region "List Methods"
 ' These routines provide quick access methods to useful and predefined lists associated with this class.

#Region "FOREIGN Key DespatchId - Retrieving a List of Associated Objects, Lists and DataTables using value as Search Arguments "

 ''' <summary>
 ''' A new FilterArguments carries the default DeletedDate condition.
 ''' </summary>
 Public Function DespatchPalletsAtFronts() _
                     As System.Linq.IQueryable(Of DespatchPalletsAtFront)

    ' Return records using an empty filter
    Return DespatchPalletsAtFronts(New DespatchPalletsAtFront.FilterArguments)

 End Function

 ''' <summary>
 ''' Builds a full object for every row returned. AsQueryable wraps an in-memory array, so further
 ''' LINQ filtering runs in memory, not in SQL.
 ''' </summary>
 Private Function DespatchPalletsAtFronts(ByVal filterArgs As IFilterArguments) _
                  As System.Linq.IQueryable(Of DespatchPalletsAtFront)
    ' Returns an array list of Database objects which meet the criteria specified
    Dim myList As New List(Of DespatchPalletsAtFront)
    Dim datRows As DataTable
    Dim myItem As DespatchPalletsAtFront

    Dim mySql As String = "SELECT  DespatchPalletsAtFrontId, DespatchId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPalletsAtFront]"

          Dim orderBySql As String = String.Empty

          Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, orderBySql)

              datRows = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

          End Using

          For Each myDataRow As DataRow In datRows.Rows
              myItem = New DespatchPalletsAtFront(mSysArgs, mDbTransaction)
              myItem.OpenRecordByDataRow(myDataRow)
              myList.Add(myItem)
          Next


    Return myList.ToArray.AsQueryable

 End Function

#End Region


 Public Overrides Function ListAsDataTable() As System.Data.DataTable

    ' Get all records
    Return ListAsDataTable(New DespatchPalletsAtFront.FilterArguments)

 End Function

 Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    ' Used to provide a list from this and related tables. If lists from other datatables are required - create an additional List function
    ' to perform the fetch and join processes

    Select Case mSysArgs.ClientType

       ' Server and StandAlone clients get the list from DalvaVanProvider, and the SQL below is
       ' not used.
       Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.StandAlone

          Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)

    End Select

    Dim mySql, orderBySql, groupBySql As String
    ' Only the empty OptionalStringArgument has a query. Any other value throws SystemException.
    Select Case filterArgs.OptionalStringArgument
       Case ""
          mySql = LIST_SQL
          orderBySql = LIST_SQL_ORDER_BY
          groupBySql = ""

      Case Else
          Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

      Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
      Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, whereSql, orderBySql, groupBySql)

          Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

      End Using

 End Function

 Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    ' For looking up related data
      ' Using an EMPTY filter. Therefore ALL entries will be shown
      Return Me.FetchListForComboControl(New DespatchPalletsAtFront.FilterArguments)
  End Function

  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
      Dim mySql, orderBySql, groupBySql As String

      Select Case filterArgs.OptionalStringArgument
          Case ""
              groupBySql = ""
              orderBySql = ""
              mySql = "SELECT  [dbo].[DespatchPalletsAtFront].DespatchPalletsAtFrontId As [ID], [dbo].[Despatch].DespatchRef AS [Despatch] FROM [dbo].[DespatchPalletsAtFront]  LEFT OUTER JOIN [dbo].[Despatch] ON [dbo].[DespatchPalletsAtFront].DespatchId = [dbo].[Despatch].DespatchID"
              orderBySql = " ORDER BY dbo.Despatch.DespatchRef ASC"

              ' The LEFT OUTER JOIN keeps a row even when its Despatch is missing; its Despatch
              ' text is then NULL.
              mySql = "SELECT  [dbo].[DespatchPalletsAtFront].DespatchPalletsAtFrontId As [ID], [dbo].[DespatchPalletsAtFront].PalletId, [dbo].[Despatch].DespatchRef AS [Despatch] FROM [dbo].[DespatchPalletsAtFront]  LEFT OUTER JOIN [dbo].[Despatch] ON [dbo].[DespatchPalletsAtFront].DespatchId = [dbo].[Despatch].DespatchID"

          Case Else

              Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")

      End Select

      Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
      Return FetchListForComboControl(filterArgs, mySql, whereSql, orderBySql, groupBySql)

  End Function


  Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean

      Dim testFields() As String = New String() {}
      testFields = Me.GetMappedFieldNames(testFields)

      ' use to customise testFields() values 

      ' Now call the function to check on the basis of the current fields, that it is unique.
      Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, testFields)

  End Function

 Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySQL As String = String.Empty
    Return FetchList(filterArgs, orderBySQL)
 End Function

 Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    ' Fetches data from 1 or more tables
    Dim mySql, whereSql, groupBySql As String

    ' A Nothing filter is replaced by a new one, which brings the default DeletedDate condition.
    If filterArgs Is Nothing Then filterArgs = New DespatchPalletsAtFront.FilterArguments()

      Select Case filterArgs.OptionalStringArgument
          Case ""
              ' INNER JOINs leave out rows whose Despatch or Pallet row does not exist.
              mySql = "SELECT [dbo].[DespatchPalletsAtFront].DespatchPalletsAtFrontId AS [ID], [dbo].[Despatch].DespatchID, [dbo].[Despatch].DespatchRef AS [Despatch], [dbo].[Pallet].PalletId, [dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[DespatchPalletsAtFront].DeletedDate AS [Deleted Date], [dbo].[DespatchPalletsAtFront].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[DespatchPalletsAtFront]  INNER JOIN dbo.[Despatch] ON [dbo].[DespatchPalletsAtFront].[DespatchId] = dbo.[Despatch].[DespatchID] INNER JOIN dbo.[Pallet] ON [dbo].[DespatchPalletsAtFront].[PalletId] = dbo.[Pallet].[PalletId]"
              groupBySql = ""

          Case Else
              Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
      End Select

      whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

      Return FetchList(filterArgs, mySql, whereSql, orderBySql, groupBySql)

  End Function

 Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

    Select Case mSysArgs.ClientType

       Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.StandAlone

          Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)

    End Select

    ' No fetch names are defined for other clients, so every name throws.
    Select Case fetchName

    Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

    End Select

 End Function

 Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

 Select Case mSysArgs.ClientType

       Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.StandAlone

      Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)

    End Select

    ' No methods are defined for other clients, so every name returns False with errmsg set.
    Select Case methodName

       Case Else : errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name : Return False

    End Select

 End Function


 Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

 Select Case mSysArgs.ClientType

       Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.StandAlone

      Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)

    End Select

    Select Case fetchName

       Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name : Return False

    End Select

 End Function

#Region "List Routines"

#Region "List as Whole Table Objects "

 Public Function ListAsDespatchPalletsAtFronts() As System.Collections.Generic.List(Of DespatchPalletsAtFront)
    ' Passes Nothing, not a new FilterArguments, so the default DeletedDate condition from its
    ' constructor is not added here as it is in DespatchPalletsAtFronts().
    Return ListAsDespatchPalletsAtFronts(Nothing)
 End Function

 Private Function ListAsDespatchPalletsAtFronts(ByVal filterArgs As IFilterArguments) _
              As System.Collections.Generic.List(Of DespatchPalletsAtFront)

    ' Returns an array list of Database objects which meet the criteria specified
    Dim myList As New List(Of DespatchPalletsAtFront)
    Dim datRows As DataTable
    Dim myItem As DespatchPalletsAtFront
    Dim mySql As String = "SELECT  DespatchPalletsAtFrontId, DespatchId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPalletsAtFront]"

      Dim orderBySql As String = String.Empty

      Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySql, orderBySql)

          datRows = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

      End Using

      For Each myDataRow As DataRow In datRows.Rows
          myItem = New DespatchPalletsAtFront(mSysArgs, mDbTransaction)
          myItem.OpenRecordByDataRow(myDataRow)
          myList.Add(myItem)
      Next

    Return myList

 End Function

#End Region


#Region "FOREIGN Key DespatchId List Functions"

Public Function DespatchPalletsAtFrontsByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) _
  As System.Linq.IQueryable(Of DespatchPalletsAtFront)

      ' Returns an array list of Database objects which meet the criteria specified
      Dim filterArgs As New FilterArguments
      ' Adds DeletedDate >= deletedDate and the despatch to the filter. The ByDespatchId lists
      ' and RecordCountByDespatchId build the same pair, so counts and lists agree for the same
      ' arguments.
      filterArgs.DeletedDate(">=") = deletedDate
      filterArgs.DespatchId("=") = value
      Return DespatchPalletsAtFronts(filterArgs)

  End Function

 Public Function ListAsDataTableByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

      ' Returns an array list of Database objects which meet the criteria specified
      Dim filterArgs As New FilterArguments
      filterArgs.DeletedDate(">=") = deletedDate
      filterArgs.DespatchId("=") = value
      Return ListAsDataTable(filterArgs)

  End Function

 Public Function ListAsDespatchPalletsAtFrontsByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) _
                 As System.Collections.Generic.List(Of DespatchPalletsAtFront)

      ' Returns an array list of Database objects which meet the criteria specified
      Dim filterArgs As New FilterArguments
      filterArgs.DeletedDate(">=") = deletedDate
      filterArgs.DespatchId("=") = value
      Return ListAsDespatchPalletsAtFronts(filterArgs)

  End Function

  Public Function FetchListForComboControlByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

      ' Returns an array list of Database objects which meet the criteria specified
      Dim filterArgs As New FilterArguments
      filterArgs.DeletedDate(">=") = deletedDate
      filterArgs.DespatchId("=") = value
      Return FetchListForComboControl(filterArgs)

  End Function


#End Region


#Region "FOREIGN Key PalletId List Functions"

Public Function DespatchPalletsAtFrontsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) _
  As System.Linq.IQueryable(Of DespatchPalletsAtFront)

      ' Returns an array list of Database objects which meet the criteria specified
      Dim filterArgs As New FilterArguments
      ' Same pair of conditions as the other ByPalletId lists and RecordCountByPalletId.
      filterArgs.DeletedDate(">=") = deletedDate
      filterArgs.PalletId("=") = value
      Return DespatchPalletsAtFronts(filterArgs)

  End Function

 Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

      ' Returns an array list of Database objects which meet the criteria specified
      Dim filterArgs As New FilterArguments
      filterArgs.DeletedDate(">=") = deletedDate
      filterArgs.PalletId("=") = value
      Return ListAsDataTable(filterArgs)

  End Function

 Public Function ListAsDespatchPalletsAtFrontsByPalletId(ByVal value As Integer, ByVal deletedDate As Date) _
                 As System.Collections.Generic.List(Of DespatchPalletsAtFront)

      ' Returns an array list of Database objects which meet the criteria specified
      Dim filterArgs As New FilterArguments
      filterArgs.DeletedDate(">=") = deletedDate
      filterArgs.PalletId("=") = value
      Return ListAsDespatchPalletsAtFronts(filterArgs)

  End Function

  Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

      ' Returns an array list of Database objects which meet the criteria specified
      Dim filterArgs As New FilterArguments
      filterArgs.DeletedDate(">=") = deletedDate
      filterArgs.PalletId("=") = value
      Return FetchListForComboControl(filterArgs)

  End Function


#End Region


#Region "Date List Functions"

Public Function DespatchPalletsAtFrontsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of DespatchPalletsAtFront)

  ' Returns an array list of Database objects which meet the criteria specified
  Dim filterArgs As New FilterArguments
    ' Only rows whose stored DeletedDate is on or after value are returned.
    filterArgs.DeletedDate(">=") = value
  Return DespatchPalletsAtFronts(filterArgs)

End Function

Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

  ' Returns an array list of Database objects which meet the criteria specified
  Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
   Return ListAsDataTable(filterArgs)

End Function

 Public Function ListAsDespatchPalletsAtFrontsByDeletedDate(ByVal value As Date) _
                 As System.Collections.Generic.List(Of DespatchPalletsAtFront)

  ' Returns an array list of Database objects which meet the criteria specified
  Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
   Return ListAsDespatchPalletsAtFronts(filterArgs)

End Function

Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

  ' Returns an array list of Database objects which meet the criteria specified
  Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
   Return FetchListForComboControl(filterArgs)

End Function

#End Region


#End Region

#End Region

#Region "Record Count Routines"


#Region "Record Counts using Remote Objects and DataRows "

#Region "FOREIGN Key DespatchId - Record Counts using value to Define Search"

Public Function RecordCountByDespatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

  ' Returns the number of records using values.
  Dim myFilterArgs As New FilterArguments
  myFilterArgs.DeletedDate(">=") = deletedDate
  myFilterArgs.DespatchId("=") = value
  Return Me.RecordCount(myFilterArgs)

End Function

#End Region

#Region "FOREIGN Key PalletId - Record Counts using value to Define Search"

Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

  ' Returns the number of records using values.
  Dim myFilterArgs As New FilterArguments
  myFilterArgs.DeletedDate(">=") = deletedDate
  myFilterArgs.PalletId("=") = value
  Return Me.RecordCount(myFilterArgs)

End Function

#End Region

#Region "Date based Record Counts using value to Define Search"

Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

  ' Returns the number of records using values.
  Dim myFilterArgs As New FilterArguments
  myFilterArgs.DeletedDate(">=") = value
  Return Me.RecordCount(myFilterArgs)

End Function

#End Region

#End Region

#End Region

#Region "Constructors"

  Public Sub New()
     MyBase.New()

  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
      MyBase.New(sysArgs)
  End Sub

 Public Sub New(transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
 End Sub

 Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
 End Sub

 Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

    MyBase.NewCommon(sysArgs, transaction)

    ' The name used in error messages such as "Unable to open ... record".
    Me.ClassNameAsWords = ClassNameToText

' Ensure there is no appending of deleted date into FilterArguments if passed
' This is yes when deletedDate = True, no when deletedDate = False
Me.UsesDeletedDate = True

 End Sub

 ''' <summary>
 ''' The columns must match mDataTable, since opened rows are copied into it by field name.
 ''' </summary>
 Public Overrides Function GetOpenRecordSelect() As String
    ' provides the SQL select statement for the SQL. It is used in OpenRecordByFilterArguments() and allows CONCURRENCY checking to use
    ' openrecord
    Return "SELECT  DespatchPalletsAtFrontId, DespatchId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPalletsAtFront]"
 End Function

 Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)

    Get
       Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

       ' The row must exist before RecordDataToDataRow copies values into it.
       If mDataRow Is Nothing Then NewData() ' doesn't exist - therefore create a new row.

       Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

       ' Update local members
       Me.OldId = Me.ID
       ' A key of 0 means the row was never saved, so the next save inserts. OldId takes the
       ' loaded key so an update targets that row.
       mbIsNew = CType(mDataRow("DespatchPalletsAtFrontId"), Integer) = 0
       ' Recomputed with the same rule as the DeletedDate setter, because the row was filled
       ' directly and the setter did not run.
       Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

    End Set

 End Property

 Protected Overrides Sub mDataTableInit()

    '/ DespatchPalletsAtFrontId - INT PRIMARY KEY IDENTITY (1, 1) , 
    '/ DespatchId - INT NOT NULL , 
    '/ PalletId - INT NOT NULL , 
    '/ [DeletedDate] DATETIME NOT NULL DEFAULT ('1/1/1900'), 
 '/ [CreatedDateTime] DATETIME NOT NULL DEFAULT (getdate()), 
'/ [ConcurTimeStamp] Timestamp 

    ' Initialise the object datatable and table schema
    mDataTable = New System.Data.DataTable

    ' Add columns to data table
    With mDataTable

      ' Defaults: key 0 marks a new record, and -1 in DespatchId and PalletId means nothing
      ' chosen, which the Despatch and Pallet properties turn into blank records.
      ' CreatedDateTime has no default and is set in AddNew.
      .Columns.Add(New DataColumn("DespatchPalletsAtFrontId", GetType(Int32)) With {.DefaultValue = 0})
      .Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(Int32)) With {.DefaultValue = -1})
      .Columns.Add(New DataColumn("PalletId", GetType(Int32)) With {.DefaultValue = -1})
      .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Constants.EmptyDateValue})

      .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))

      .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})


    End With

 End Sub

#End Region

#Region "Default Record Filter"

 ' Each TABLE is likely to be different - thus this class cannot be removed from this file which will
 ' be overwritten with Updates.

 Public Class FilterArguments

    Inherits Torvovia.Core.BaseFilterArguments
#Region "Table Field Filter Properties"

     Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
       Get
              ' Returns 0 when no Id condition is set.
              Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchPalletsAtFrontId", 0)
           End Get
        Set(ByVal Value As Integer)
              SetFilter(TABLE_NAME, "DespatchPalletsAtFrontId", DbType.Int32, Value, arithOperator)
        End Set
  End Property

    ' DespatchId - Int - false (False)
 ' Despatch

    Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
       Get
             Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
          End Get
       Set(ByVal Value As Integer)
             SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
       End Set
    End Property
    ' PalletId - Int - false (False)
 ' Pallet

    Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
       Get
             Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
          End Get
       Set(ByVal Value As Integer)
             SetFilter(TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator)
       End Set
    End Property
    ' DeletedDate - DateTime - false (False)
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
       Get
             ' Returns Date.MinValue when no DeletedDate condition is set.
             Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
          End Get
       Set(ByVal Value As Date)
             SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
       End Set
    End Property


  Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
       SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
  End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
       Get
             Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
          End Get
       Set(ByVal Value As Date)
             SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
       End Set
    End Property


  Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
       SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
  End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
       Get
             Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
          End Get
       Set(ByVal Value As Byte())
             SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
       End Set
    End Property


#End Region

#Region "Constructors"

    Public Sub New()
       MyBase.New()

      ' Put your custom Filtering here
           Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")


    End Sub
#End Region

 End Class

#End Region

#Region "Field Names"

 ''' <summary>Provides a strongly-typed list of DespatchPalletsAtFront table field names.</summary>
 Public Class FieldNames
       Inherits System.Object

    ''' <summary>The DespatchPalletsAtFrontId field name.</summary>
    Public Const Id As String = "DespatchPalletsAtFrontId"
    ''' <summary>The DespatchPalletsAtFrontId field name.</summary>
    Public Const DespatchPalletsAtFrontId As String = "DespatchPalletsAtFrontId"
    ''' <summary>The DespatchId field name.</summary>
    Public Const DespatchId As String = "DespatchId"
    ''' <summary>The PalletId field name.</summary>
    Public Const PalletId As String = "PalletId"
    ''' <summary>The DeletedDate field name.</summary>
    Public Const DeletedDate As String = "DeletedDate"
    ''' <summary>The CreatedDateTime field name.</summary>
    Public Const CreatedDateTime As String = "CreatedDateTime"
    ''' <summary>The ConcurTimeStamp field name.</summary>
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    ''' <summary>
    ''' Same column list as GetOpenRecordSelect and the list queries, and it must change with
    ''' them.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  DespatchPalletsAtFrontId, DespatchId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DespatchPalletsAtFront]" ' Sql Open Record SELECT statement

    Public Sub New()

       MyBase.New()

    End Sub

      Public Shared Function ToArray() As String()
          ' The order and names must match the columns built in mDataTableInit. InitDataRow and
          ' GetFieldNames use this list. Id is not included because it repeats
          ' DespatchPalletsAtFrontId.
          Return New String() {DespatchPalletsAtFrontId, DespatchId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
      End Function

  End Class

#End Region

End Class
