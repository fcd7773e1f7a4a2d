Option Explicit On
Option Strict On

Imports System.Data.Common
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports DorleZa.BusinessObjects.LinkVariety.FilterArguments

Imports Torvovia.Core
Imports Torvovia.Core.MethodResult
Imports Torvovia.Core.BaseBusinessClass
Imports Torvovia.Core.BaseFilterArguments
Imports Torvovia.Core.ValidateRecordResult
Imports Torvovia.Core.Data
Imports Torvovia.Core.CoreApplication
Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus


<DataContract> Public Class LinkVariety
   Inherits Torvovia.Core.BaseBusinessClass

   Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
      Return New LinkVariety.FilterArguments()
   End Function

   ''' <summary>
   ''' This is also the column and parameter name for PrimaryVarietyId in the SQL, the filters and
   ''' the data table. Changing it renames all of them.
   ''' </summary>
   Public Const DISPLAY_FIELDNAME As String = "PrimaryVarietyId"
   Public Const ClassNameToText As String = "Link Variety"

   Public Const TABLE_NAME As String = "[dbo].[LinkVariety]"

   Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Maps property names to column names for filter expressions. Only these six are accepted. Any
    ''' other member, including the PrimaryVariety and LinkedVariety objects, throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

      Dim propName As String = m.Name
      Select Case propName
         Case "ID" : Return "LinkVarietyId"
         Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
         Case "LinkedVarietyId" : Return "LinkedVarietyId"
         Case "DeletedDate" : Return "DeletedDate"
         Case "CreatedDateTime" : Return "CreatedDateTime"
         Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
         Case Else : Throw New System.NotSupportedException("Using the property '" & propName & "' in filter expressions is not supported.")
      End Select

   End Function

   Public Overrides ReadOnly Property GenericUIEnabled As Boolean
      Get
         Return False
      End Get
   End Property

   ''' <summary> Create A Unique Description of this record </summary>
   Public Overrides Function ToString() As String
      Return UniqueDescription
   End Function

   ''' <summary>
   ''' Reading this may open both Variety records from the database. It throws ApplicationException
   ''' if either cannot be opened, and ToString inherits that behaviour.
   ''' </summary>
   Public Overrides ReadOnly Property UniqueDescription() As String
      'Creates a description of this record for GUI display as the unique description.
      Get
         Dim sb As New System.Text.StringBuilder
         If sb.Length > 0 Then sb.Append(", ")
         sb.Append(Me.PrimaryVariety.UniqueDescription)
         If sb.Length > 0 Then sb.Append(", ")
         sb.Append(Me.LinkedVariety.UniqueDescription)
         Return sb.ToString
      End Get
   End Property

   Public Overrides ReadOnly Property FindMember() As String
      Get
         Return DISPLAY_FIELDNAME
      End Get
   End Property
   Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
      'This is the fieldname of the primary key for the table queried by this class.
      Get
         Return "LinkVarietyId"
      End Get
   End Property
   Public Overrides ReadOnly Property ValueMember() As String
      'This is the fieldname of the primary key for the table queried by this class.
      Get
         Return "LinkVarietyId"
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
   Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
      Get
         Return MyBase.ObjectHasBeenUpdated
      End Get
   End Property
#Region " Properties "
   Public Overrides Property ID() As Object
      Get
         ' A DBNull id reads as 0, the same value that marks a new record elsewhere in this class.
         If IsDBNull(mDataRow("LinkVarietyId")) Then Return 0 Else Return mDataRow("LinkVarietyId")
      End Get
      Set(ByVal Value As Object)
         ' Nothing and DBNull both store DBNull, which the getter then reads back as 0.
         If Value Is Nothing OrElse IsDBNull(Value) Then
            mDataRow("LinkVarietyId") = DBNull.Value
         Else
            mDataRow("LinkVarietyId") = Value
         End If
      End Set
   End Property

   Private _primaryVariety As Variety
   <DisplayName("Primary Variety")>
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
   <Required(ErrorMessage:="Primary Variety is required")> _
   <UIHint("DDLVarietys")> <RadListFilterAttribute(True, 0)>
   Public Property PrimaryVarietyId() As Integer
      Get
         Return CInt(mDataRow(DISPLAY_FIELDNAME))
      End Get
      Set(ByVal Value As Integer)
         mDataRow(DISPLAY_FIELDNAME) = Value
      End Set
   End Property
   Public ReadOnly Property PrimaryVariety As Variety
      Get
         ' The Variety instance is built on first use with this record's transaction, and it is
         ' reloaded whenever its ID no longer equals PrimaryVarietyId.
         If _primaryVariety Is Nothing Then
            _primaryVariety = New Variety(mSysArgs, mDbTransaction)
            _primaryVariety.AddNew()
         End If
         With _primaryVariety
            If CInt(.ID) <> PrimaryVarietyId Then
               ' -1 is this column's default in mDataTableInit. It gives a blank Variety instead
               ' of a database lookup.
               If PrimaryVarietyId = -1 Then
                  .AddNew()
               Else
                  Dim result As IMethodResult = .OpenRecord(PrimaryVarietyId)
                  If result.Result <> MethodResultStatus.Success Then
                     ' The cache is cleared before throwing, so the next access tries again rather
                     ' than returning a stale record.
                     _primaryVariety = Nothing
                     Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                  End If
               End If
            End If
         End With
         Return _primaryVariety
      End Get
   End Property

   Private _linkedVariety As Variety
   <DisplayName("Link Variety")>
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "LinkedVarietyId")>
   <Required(ErrorMessage:="Link Variety is required")> _
   <UIHint("DDLVarietys")> <RadListFilterAttribute(True, 0)>
   Public Property LinkedVarietyId() As Integer
      Get
         Return CInt(mDataRow("LinkedVarietyId"))
      End Get
      Set(ByVal Value As Integer)
         mDataRow("LinkedVarietyId") = Value
      End Set
   End Property
   Public ReadOnly Property LinkedVariety As Variety
      Get
         If _linkedVariety Is Nothing Then
            _linkedVariety = New Variety(mSysArgs, mDbTransaction)
            _linkedVariety.AddNew()
         End If
         With _linkedVariety
            If CInt(.ID) <> LinkedVarietyId Then
               ' -1 is this column's default in mDataTableInit. It gives a blank Variety instead
               ' of a database lookup.
               If LinkedVarietyId = -1 Then
                  .AddNew()
               Else
                  Dim result As IMethodResult = .OpenRecord(LinkedVarietyId)
                  If result.Result <> MethodResultStatus.Success Then
                     ' The cache is cleared before throwing, so the next access tries again rather
                     ' than returning a stale record.
                     _linkedVariety = Nothing
                     Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                  End If
               End If
            End If
         End With
         Return _linkedVariety
      End Get
   End Property

   <DisplayName("Deleted Date")>
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")>
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public Property DeletedDate() As Date
      Get
         Return CDate(mDataRow("DeletedDate"))
      End Get
      Set(ByVal Value As Date)
         ' Date.MinValue is stored as the empty date, so both values mean "not deleted".
         ' RecordIsDeleted is kept in step with every assignment.
         If Value = Date.MinValue Then Value = Constants.EmptyDateValue
         RecordIsDeleted = (Value <> Constants.EmptyDateValue)
         mDataRow("DeletedDate") = Value
      End Set
   End Property
   <DisplayName("Created Date Time")>
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public ReadOnly Property CreatedDateTime() As Date
      Get
         ' When the column is DBNull, a new row read before any value is set returns Nothing,
         ' which for Date is Date.MinValue.
         If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing Else Return CDate(mDataRow("CreatedDateTime"))
      End Get
   End Property
   <DisplayName("Concur Time Stamp")>
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
   <UIHint("HiddenInput")> _
   Public Overrides Property ConcurTimeStamp() As Byte()
      Get
         If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return CType(mDataRow("ConcurTimeStamp"), Byte())
      End Get
      Set(ByVal value As Byte())
         mDataRow("ConcurTimeStamp") = value
      End Set
   End Property
#End Region
#Region "Public Methods"

#Region "Manage Records"

   ''' <summary> Creates and primes Business Class & Row for a New record. </summary>
   Public Overrides Sub AddNew()
      'Note: Use AddNew instead of NewData.  
      'AddNew is safer because without it a call to ID or Properties could cause a crash if there is no DataRow.
      MyBase.mbIsNew = True
      MyBase.OldId = 0
      Me.RecordIsDeleted = False
      mDataRow = CreateDataRow()
      ' Only PrimaryVarietyId, LinkedVarietyId and DeletedDate are written by the INSERT. This
      ' client-clock value is shown until the record is reopened, and is not saved.
      mDataRow("CreatedDateTime") = DateTime.Now
      mDataRow("DeletedDate") = Constants.EmptyDateValue
   End Sub

   ''' <summary> Clones this record, ready to save as a new record.</summary>
   Public Overrides Sub Clone()
      'Note: Use Clone instead of NewData.  
      MyBase.mbIsNew = True
      MyBase.OldId = 0
      ' Field values and the timestamp are kept. Id 0 and OldId 0 make the next save insert a new
      ' row, and the timestamp is then treated as an output only.
      mDataRow("LinkVarietyId") = 0
   End Sub

   ''' <summary>Test if a record exists using the passed filter arguments</summary>
   Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
      Return MyBase.RecordExists(filterArgs)
   End Function

   Public Overrides Function RecordExists(ByVal value As Object) As Boolean
      ' DBNull means there is no id to look up, so the answer is False without a query.
      If IsDBNull(value) Then Return False
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .ClearFilterParameters()
         .Id("=") = CInt(value)
      End With
      Return RecordExists(filterArgs)
   End Function

   ''' <summary> Initializes and prepare a data row. Ensuring all Foreign keys and any none nullable fields which can not be 
   ''' defaulted in the database are set approprita i.e. a none nullable DateTime field must have a value set. </summary>
   Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
      ' A fresh LinkVariety supplies a table with this class's columns and defaults, so the new
      ' row has the same shape as a loaded one.
      Dim dataTable As DataTable = New LinkVariety(mSysArgs, mDbTransaction).mDataTable
      Dim newRow As DataRow = dataTable.NewRow()
      MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
   End Sub

#Region " Opening Records "
   'Below needed for backward compatibility with RAD
   Public Function GetIdByCode(ByVal value As String) As Integer
      Return MyBase.GetIdByCode(Of Integer)(value)
   End Function

   Public Overrides Function GetFieldNames() As String()
      Return FieldNames.ToArray()
   End Function

   Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
      'Standard OpenRecord method using values & not filter args for simple single record retrieval
      If CInt(value) = 0 Then
         Return New MethodResult(MethodResultStatus.InvalidData, "Unable to open record where Id has not been specified.")
      End If
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .ClearFilterParameters()
         .Id("=") = CInt(value)
      End With
      Return OpenRecordByFilterArguments(filterArgs)
   End Function

   Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
      'Standard method for opening records from an alternate KEY or non primary value. 
      Return MyBase.OpenRecordByFilterArguments(filterArgs)
   End Function
   Public Function OpenRecordByPrimaryVarietyIdLinkedVarietyId(ByVal primaryVarietyId As Integer, ByVal linkedVarietyId As Integer) As IMethodResult
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .ClearFilterParameters()
         .PrimaryVarietyId("=") = primaryVarietyId
         .LinkedVarietyId("=") = linkedVarietyId
      End With
      Return OpenRecordByFilterArguments(filterArgs)
   End Function
   Public Function RecordExistsForPrimaryVarietyIdLinkedVarietyId(ByVal primaryVarietyId As Integer, ByVal linkedVarietyId As Integer) As Boolean
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .ClearFilterParameters()
         .PrimaryVarietyId("=") = primaryVarietyId
         .LinkedVarietyId("=") = linkedVarietyId
      End With
      Return RecordExists(filterArgs)
   End Function

#End Region


#End Region
#Region "Save"
   'Save functionaility is split down into several methods to support implemtation of table specific validation 
   'and also SQL for tables with Foreign keys to other tables which can be seach for using a code field.

   'Calls the MAIN save implementation in the DAL Save Method: SaveRecord
   'When using a DAL this should be the only method which needs to be called. i.e. ONE SOURCE / Single Implementation of code
    Public Overrides Function SaveRecord() As IMethodResult
      Return MyBase.SaveRecord()
   End Function
   Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
      Dim result As IMethodResult = New MethodResult
      Dim action As IObjectEvents.zalbeRexAction
      If mbIsNew Then
         action = IObjectEvents.zalbeRexAction.AfterCreate
      Else
         action = IObjectEvents.zalbeRexAction.AfterUpdate
      End If
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WinAuiClient
            'Save to DAL
            Dim resultDAL As New MethodResult
            ' On the client types the remote data provider does the whole save, so none of the
            ' server branch below runs here. Events are broadcast only when the provider reports
            ' success.
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, resultDAL.ErrorMessage) Then
               If broadCastEvents Then Broadcast(action, Me.ID)
               resultDAL.Result = MethodResultStatus.Success
            Else
               resultDAL.Result = MethodResultStatus.DatabaseFailure
            End If
            result = resultDAL
            Return result

         Case Else
            ''BUSSINESS logic
            Me.ReOpenRequired = False
            'Validate Record FIRST. (In the case of saving a record then the validation must to performed up front. 
            'This may result to both UI and server validaiton.
            Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
            ' Database checks add to the same list as the field checks, so all problems are
            ' returned together. Nothing is written while the list has entries.
            ValidateRecordUsingDatabase(errors)
            If errors.Count > 0 Then Return New MethodResult(errors)

            ' An unchanged record returns Success without issuing a command or an audit entry.
            ' This happens only after validation has passed.
            If Not HasChanges Then Return New MethodResult(MethodResultStatus.Success)

            Try
               Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
               Dim rowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

               ' Zero rows means the UPDATE matched nothing for OldId and the timestamp held here.
               ' ReOpenRequired tells the caller to reload before trying again. The row is not
               ' accepted, so the edits stay pending.
               If rowsAffected = 0 Then ' Concurrency error or record has been deleted.
                  ReOpenRequired = True
                  result = New MethodResult(MethodResultStatus.ConcurrencyFailure)
                  Return result
               End If

               If mbIsNew Then
                  mDataRow("LinkVarietyId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
               End If
               If "ConcurTimeStamp".Length > 0 Then
               ' The timestamp read back from the database replaces the one sent. Without it, the
               ' next update of this same instance would fail the timestamp match against its own
               ' earlier save.
               mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
               End If
               SaveRecordAudit(action)
               mDataRow.AcceptChanges()
                 If broadCastEvents Then Broadcast(action, Me.ID)
                 ' OldId feeds @WhereId in the UPDATE command, so it must follow the saved ID.
                 ' After an insert it moves from 0 to the new identity.
                 MyBase.OldId = Me.ID
               ' mbIsNew is cleared last. If anything above throws, the instance stays new, and a
               ' retry inserts again instead of updating.
               mbIsNew = False
               result.Result = MethodResultStatus.Success
            Catch ex As Exception
               result = New MethodResult("Error Saving Link Variety", ex)
            End Try
            Return result
      End Select
   End Function

   ''' <summary>
   ''' Saves the (Checklist, Combo list less than 5 times (use runtime enum) or select list) set of Parent child relationships for a given parent.
   ''' </summary>
   ''' <param name="datObject">Source data object from which this method is originitaed. this should be nothing
   ''' </param>
   ''' <param name="parentObjectTypeName"></param>
    ''' <param name="parentId"></param>
   ''' <param name="checkedValues">Integer value of checked combox </param>
   ''' <param name="unCheckedValues">Integer value of unchecked combox</param>
   ''' <param name="optionalArgument"></param>
   Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WinAuiClient
            'Call DAL method
            Dim resultDAL As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, resultDAL.ErrorMessage) Then
               resultDAL.Result = MethodResultStatus.Success
            Else
               resultDAL.Result = MethodResultStatus.DatabaseFailure
            End If
            Return resultDAL

         Case Else
            '--------BUSSINESS Rule code---------
            'First Add
            Dim parentIntId As Integer = CInt(parentId)

            Dim filterArgs As New LinkVariety.FilterArguments
            With filterArgs
               ' Links are added before any are removed. A pair already present is skipped, so a
               ' value repeated in checkedValues creates only one row, because the second pass
               ' finds the first. Each add reuses this instance through AddNew, so afterwards it
               ' holds the last link added.
               For i As Integer = 0 To checkedValues.Length - 1 Step 1
                  Dim childId As Integer = CInt(checkedValues(i))
                  .ClearFilterParameters()
                  ' Only the parent type name "Variety" maps to filter fields. The parent id
                  ' becomes PrimaryVarietyId and each value becomes LinkedVarietyId.
                  Select Case parentObjectTypeName
                     Case "Variety"
                        .PrimaryVarietyId("=") = parentIntId
                        .LinkedVarietyId("=") = childId
                  End Select
                  'Standard: when saving check boxed lists we should always check for record being already present, therefore unique key needs to be complied with.
                  If Not RecordExists(filterArgs) Then
                     AddNew()
                     ' The FilterArguments getters ignore the operator argument and return the
                     ' stored filter value. This copies back the ids set just above.
                     Me.PrimaryVarietyId = .PrimaryVarietyId("=")
                     Me.LinkedVarietyId = .LinkedVarietyId("=")
                     Dim result As IMethodResult = SaveRecord(broadCastEvents:=False) 'Now Save/Add
                     ' The first failed save stops the loop. Links saved before it are not undone
                     ' here.
                     If result.Result <> MethodResultStatus.Success Then Return result
                  End If
               Next

               ' Now Delete 
               For i As Integer = 0 To unCheckedValues.Length - 1 Step 1
                  Dim childId As Integer = CInt(unCheckedValues(i))
                  .ClearFilterParameters()
                  Select Case parentObjectTypeName
                     Case "Variety"
                        .PrimaryVarietyId("=") = parentIntId
                        .LinkedVarietyId("=") = childId
                  End Select
                  'Standard: when saving check boxed lists we should always check for record being already present, then delete.
                  If RecordExists(filterArgs) Then
                     ' EnforceDelete stays set on this instance after the loop.
                     EnforceDelete = True
                     'Delete child record(s)
                     Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, broadCastEvents:=False, ignoreWarnings:=True)
                     ' Like the add loop, the first failed delete returns at once. Earlier deletes
                     ' are not undone here.
                     If result.Result <> MethodResultStatus.Success Then Return result
                  End If
               Next
            End With
            Return New MethodResult(MethodResultStatus.Success)
      End Select
   End Function

   Public Overrides ReadOnly Property HasChanges() As Boolean
      Get
         Return MyBase.HasChanges
      End Get
   End Property

   ''' <summary> Creates and initalizes the CORRECT save record Database SQL Command for either an INSERT or UPDATE
   ''' templating the database fields to match the business class properties. </summary>
   Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
      Dim cmd As DbCommand
      ' The command type is chosen from mbIsNew, but the parameter directions are chosen from
      ' bIsInsert. SaveRecord passes mbIsNew for both, so they agree. Another caller must keep
      ' them the same.
      If mbIsNew Then
         cmd = CreateInsertDbCommand(myDb)
      Else
         cmd = CreateUpdateDbCommand(myDb)
      End If
      SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
      Return cmd
   End Function

   ''' <summary> Creates and initializes SQL INSERT command. Override this routine to add Insert New record SQL. </summary>
   Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
      Dim sbSQL As New StringBuilder
      sbSQL.Append("INSERT INTO [dbo].[LinkVariety](")
      sbSQL.Append(DISPLAY_FIELDNAME)
      sbSQL.Append(", LinkedVarietyId")
      sbSQL.Append(", DeletedDate")
      sbSQL.Append(") VALUES(")
      sbSQL.Append(" @PrimaryVarietyId")
      sbSQL.Append(", @LinkedVarietyId")
      sbSQL.Append(", @DeletedDate")
      ' SCOPE_IDENTITY returns the identity created by this INSERT in this scope, so identities
      ' made elsewhere, such as by triggers, are not read. The same SELECT also returns the
      ' timestamp the database gave the new row.
      sbSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LinkVariety] WHERE LinkVarietyId= SCOPE_IDENTITY()")
      Return myDb.GetSqlStringCommand(sbSQL.ToString)
   End Function

   ''' <summary> Creates and initializes SQL UPDATE command. Override this routine to add Update record for existing data SQL. </summary>
   Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
      Dim sbSQL As New StringBuilder
      With sbSQL
         .Append("UPDATE [dbo].[LinkVariety] SET ")
         .Append(SaveRecordUpdateSQLGet())
         ' The timestamp in the WHERE clause makes the update optimistic. If another user saved
         ' the row since it was read, no row matches and the save reports a concurrency failure.
         ' The trailing SELECT reads back the new timestamp for the next save.
         .Append(" WHERE LinkVarietyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
         .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LinkVariety] WHERE LinkVarietyId=@WhereId")
      End With
      Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sbSQL.ToString)
      'Specify the WHERE Parameters here. (Used in Update and Delete commands).
      myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
      Return myDbCommand
   End Function

   ''' <summary>  Use this method to add INSERT or UPDATE database paramters for a command. </summary>
   Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
      myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.PrimaryVarietyId)
      myDb.AddInParameter(myDbCommand, "LinkedVarietyId", DbType.Int32, Me.LinkedVarietyId)
      myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
      'Concurrency Check, ID & ReturnId
      Dim prmConcurrency As System.Data.SqlClient.SqlParameter
      ' On insert the timestamp is only an output. On update it carries the stored value in for
      ' the WHERE match, and the new value comes back out.
      prmConcurrency = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
      If bIsInsert Then
         prmConcurrency.Direction = ParameterDirection.Output
      Else
         prmConcurrency.Direction = ParameterDirection.InputOutput
         prmConcurrency.Value = ConcurTimeStamp
      End If
      myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
   End Sub

   ''' <summary>
   ''' Checks that there is enough / valid data entered to meet business rules before saving the data.  Data is also cleansed after testing by this method. Therefore, 'Always call this method before saving.
   ''' </summary>
   Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
      Dim errors As New List(Of IValidateRecordResult)

      If PrimaryVarietyId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Primary Variety must be specified."))
      If LinkedVarietyId = 0 Then errors.Add(New ValidateRecordResult("LinkedVarietyId", "Link Variety must be specified."))
      Return errors
   End Function

   ''' <summary> Declare what fields must be unique. This method should not be used durring a
   ''' Save record to the database. It should be used when validating data from the UI. </summary>
   Public SkipDbUniquesness As Boolean

   Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
      'Note: Use the SkipDbUniquesness flag when creating objects which should be unique based on business combination of field keys, but should allow a user to add instances of this object.
      If Not (SkipDbUniquesness And Me.IsNew) Then
         Dim filterArgs As New FilterArguments
         With filterArgs
            .PrimaryVarietyId("=") = Me.PrimaryVarietyId
            .LinkedVarietyId("=") = Me.LinkedVarietyId
            ' Excluding the record's own id lets an existing record be saved unchanged without
            ' counting itself. A new record has id 0, so every row with the same pair counts.
            .Id("<>") = CInt(Me.ID)
         End With
         Dim tally As Integer
         Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(LinkVarietyId) AS Tally FROM [dbo].[LinkVariety] ")
            tally = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
         End Using
         ' Any other row with the same pair blocks the save. The message points users to deleted
         ' rows because they can still cause the conflict.
         If tally > 0 Then errors.Add(New ValidateRecordResult("LinkVarietyId", "Record already exists. " &
            "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
      ' The timestamp check runs on every save, for new and existing records alike.
      If Not IsTimeStampCurrent() Then
         errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
      End If
   End Sub

   Public Overrides Function IsTimeStampCurrent() As Boolean
      If "ConcurTimeStamp".Length = 0 Then Return True ' There is no concurrency field to monitor.
      Dim filterArgs As New FilterArguments
      With filterArgs
         .ClearFilterParameters()
         ' The match uses OldId, the id the record was read under, together with the timestamp
         ' held by this instance.
         .Id("=") = CInt(Me.OldId)
         .ConcurTimeStamp("=") = ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(filterArgs)
   End Function


#End Region 'New Save Code
#Region " Delete  Records "

   ''' <summary> Test if a record can safely be deleted. This method is called by DeleteRecordInstance() 
   ''' before performing the delete.  Override this method to ensure that any code deleting a record does 
   ''' not violate database Foreign Key constraints, or business logic of retaining useful associated data.
   ''' </summary>
   ''' <param name="ignoreWarnings"> This method is called initially with this flag set to false, result 
   ''' contains warning, the user can be asked if they still want to delete the record. This method will 
   ''' then be called a second time with ignoreWarnings set to true.</param>
   Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
      ' An id of 0 is rejected before either branch. The check uses Equals, so only a boxed
      ' Integer 0 matches; a 0 of another numeric type does not.
      If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to delete " & ClassNameAsWords & " & record where LinkVarietyId has not been specified.")

      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WinAuiClient
            'Call DAL method
            Dim resultDAL As IMethodResult = New MethodResult
            ' On the client types the remote provider performs the delete and its checks. The
            ' current EnforceDelete value is passed through to it.
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, resultDAL.ErrorMessage) Then
               If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.AfterDelete, value)
               resultDAL.Result = MethodResultStatus.Success
            Else
               resultDAL.Result = MethodResultStatus.DatabaseFailure
            End If
            Return resultDAL
         Case Else
            '--------BUSSINESS Rule code---------
            Dim result As IMethodResult

            Try
               result = OpenRecord(value) 'Ensure Parent Record is available befpre attempting to delete child Records.
               ' A record whose DeletedDate is earlier than the server date counts as already
               ' deleted, and the call returns Success without touching the database unless
               ' EnforceDelete is set. DeleteRecordOK sets EnforceDelete on this instance, so
               ' after any call to it this shortcut no longer applies to the instance.
               If result.Result = MethodResultStatus.Success AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then Return New MethodResult(MethodResultStatus.Success)
               If result.Result <> MethodResultStatus.Success Then Return result
               result = DeleteRecordOK(value, True)
               If result.Result <> MethodResultStatus.Success Then Return result

               ' DeleteChildren returns Success for this class. It remains in the sequence so that
               ' child deletes come before this row's delete.
               result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
               If result.Result <> MethodResultStatus.Success Then Return result

               Dim filterArgs As New LinkVariety.FilterArguments
               With filterArgs
                  .ClearFilterParameters()
                  .Id("=") = CInt(value)
               End With
               Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                  Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
               End Using
               RecordIsDeleted = True
               DeleteRecordAudit()
               If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.AfterDelete, value)
               Return New MethodResult(MethodResultStatus.Success)
            Catch ex As Exception
               ' An SqlException whose Number equals this value is reported with the
               ' foreign-key message. Any other exception gets the generic delete message.
               If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                  Return New MethodResult(CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
               Else
                  Return New MethodResult("Error Deleting 'Link Variety' Record: " & ex.Message, ex)
               End If
            End Try

      End Select
   End Function

   ''' <summary> Checks if there is required child records and code prevent having a record deleted. Override this method to test if this record can be deleted safely. </summary>
   Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
      Dim result As New MethodResult(MethodResultStatus.InvalidData)

      ' This runs on every call and leaves EnforceDelete set on the instance for the calls that
      ' follow.
      EnforceDelete = True '##HACK 
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WinAuiClient
            'Call DAL method
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
               result.Result = MethodResultStatus.Success
            Else
               result.Result = MethodResultStatus.InvalidData
            End If
            Return result
         Case Else
            '--------BUSSINESS Rule code---------
            Dim myName As String = Me.ClassNameAsWords
            ' The server branch has no rules of its own. It returns early only if a message is
            ' already present, and otherwise ends in Success.
            If Len(result.ErrorMessage) > 0 Then Return result 'Critcal error
            If ignoreWarnings Then
               Return New MethodResult(MethodResultStatus.Success)
            End If
            If Len(result.WarningMessage) > 0 Then Return result 'Warning
            result.Result = MethodResultStatus.Success
            Return result
      End Select
   End Function

   Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
      Return DeleteRecordsByIds(New LinkVariety(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
   End Function
   Public Overrides Function DeleteAllRecords() As IMethodResult
      Dim filterArgs As New LinkVariety.FilterArguments
      ' Only the defaults from the FilterArguments constructor apply. No events are broadcast and
      ' warnings are not ignored.
      Return DeleteRecordsByFilterArguments(filterArgs, False, False)
   End Function
   Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
      Try
         Return New MethodResult(MethodResultStatus.Success)
      Catch ex As Exception
         Return New MethodResult("Error deleting child records for Link Variety", ex)
      End Try
   End Function

   ''' <summary>Creates filter arguments ready for deleting records based on the values of the properties 
   ''' contained within this (Me) instance of this object class.</summary>
   Private Function GetDeleteFilterArguments() As LinkVariety.FilterArguments
      Dim filterArgs As New LinkVariety.FilterArguments
      ' The default filter parameters are cleared only when EnforceDelete is set. Otherwise the
      ' default deleted-date parameter added by the FilterArguments constructor stays in force.
      If EnforceDelete Then filterArgs.ClearFilterParameters()
      Return filterArgs
   End Function

   ''' <summary>This delete method deletes records from the database based on their primary key values.</summary>
   Public Function DeleteRecordsByPrimaryVarietyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
      Dim filterArgs As LinkVariety.FilterArguments = GetDeleteFilterArguments()
      filterArgs.PrimaryVarietyId("=") = value
      Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

   ''' <summary>This delete method deletes records from the database based on their primary key values.</summary>
   Public Function DeleteRecordsByLinkedVarietyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
      Dim filterArgs As LinkVariety.FilterArguments = GetDeleteFilterArguments()
      filterArgs.LinkedVarietyId("=") = value
      Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

   ''' <summary>This function is used to Reactivate this record and its child records, taking care not to re-activate
   ''' other records which were deleted at an earlier date.</summary>
   Public Overrides Sub ReActivateRecord(ByVal value As Object)
      If "DeletedDate".Length <> 0 Then
         'First Reopen the existing Record
         Dim recordToReactivate As New LinkVariety(mSysArgs, mDbTransaction)
         Dim result As IMethodResult = recordToReactivate.OpenRecord(value)
         ' Failures here throw InvalidOperationException instead of returning a result.
         If result.Result <> MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)
         ' Children receive a time one minute before this record's deletion. A record deleted at
         ' 14:05 passes 14:04.
         Dim keepDate As Date = recordToReactivate.DeletedDate.AddMinutes(-1)
         recordToReactivate.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
         result = recordToReactivate.SaveRecord()
         ' Failures here throw InvalidOperationException instead of returning a result.
         If result.Result <> MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)
         'Now ReactivateChildRecords
         ReActivateChildRecords(value, keepDate)
      End If
   End Sub

   Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
   End Sub

#End Region '
#Region " List Records (Optionally passing Filter Arguments) "

    ''' <summary> Fetches and returns a list of LinkVariety Records using the passed Filter Arguments </summary>
    Public Function LinkVarietys() As IQueryable(Of LinkVariety)
        Return LinkVarietys(New LinkVariety.FilterArguments)
    End Function
    Private Function LinkVarietys(ByVal filterArgs As IFilterArguments) As IQueryable(Of LinkVariety)
        Dim resultset As New List(Of LinkVariety)

        '... Standard Single Table List SQL.
        Dim selectSql As String = "SELECT " &
        " LinkVarietyId, PrimaryVarietyId, LinkedVarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
         " FROM [dbo].[LinkVariety]"
        Dim orderBySql As String = String.Empty
        Dim datTable As DataTable
        Using dbcommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, selectSql, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcommand)
        End Using
        For Each row As DataRow In datTable.Rows
            Dim result As New LinkVariety(mSysArgs, mDbTransaction)
            result.OpenRecordByDataRow(row)
            resultset.Add(result)
        Next
        ' The rows are loaded in full before returning. The IQueryable wraps an in-memory array,
        ' so queries on it run in memory and do not reach the database.
        Return resultset.ToArray.AsQueryable
    End Function

    ''' <summary> Fetches and returns a list of LinkVariety Records for populating a DataGridView
    ''' using the passed Filter Arguments, NO JOINS to other tables, just the base fields. Sorting if any is defined externally by the user
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New LinkVariety.FilterArguments())
    End Function
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WinAuiClient
                'Call DAL method
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim baseSelectSql As [String] = ""
                Dim orderBySql As [String] = ""
                Dim topSql As [String] = ""
                ' Only an empty OptionalStringArgument is supported. Any other value throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""

                        baseSelectSql = LIST_SQL

                        orderBySql = LIST_SQL_ORDER_BY
                        topSql = ""

                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")

                 End Select

         Dim Where As String = CreateWhereFromArrayList(filterArgs)
         Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, baseSelectSql, Where, orderBySql, topSql)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
         End Using
            End Select
    End Function

    Private Const LIST_SQL As String = "SELECT LinkVarietyId, PrimaryVarietyId As [Primary Variety] FROM [dbo].[LinkVariety]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PrimaryVarietyId"

    ''' <summary> Fetches and returns a list of LinkVariety Records for populating a Combo boxes
    ''' using the passed Filter Arguments, NO JOINS to other tables, just the base fields. Sorting if any is defined externally by the user
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New LinkVariety.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim baseSelectSql As [String]
        Dim orderBySql As [String]
        Dim topSql As [String]

            ' Only an empty OptionalStringArgument is supported. Any other value throws
            ' NotImplementedException.
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    topSql = ""
                    orderBySql = ""
                    baseSelectSql = "SELECT " &
             " [dbo].[LinkVariety].LinkVarietyId As [ID]" &
             ", [dbo].[Variety].VarietyDescription AS [Primary Variety]" &
             " FROM [dbo].[LinkVariety] " &
             " LEFT OUTER JOIN [dbo].[Variety] ON [dbo].[LinkVariety].PrimaryVarietyId = [dbo].[Variety].VarietyId"
             ' This replaces the empty order set above, so the combo list is always sorted by
             ' primary variety description.
             orderBySql = " ORDER BY dbo.Variety.VarietyDescription ASC"
         Case Else
            Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

      Dim Where As String = CreateWhereFromArrayList(filterArgs)
      Return FetchListForComboControl(filterArgs, baseSelectSql, Where, orderBySql, topSql)
    End Function

   ' Used by FetchListForComboControl 
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Two rows count as duplicates in the combo list only when both variety ids match.
        Dim uniqueFields As String() = New String() {DISPLAY_FIELDNAME, "LinkedVarietyId"}
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    ''' <summary> Fetches and returns a list of LinkVariety Records for populating a DataGridView
    ''' using the passed Filter Arguments, looking up parent records from other tables and 
    ''' including those values in the resulting list. Sorting can be defined externally by the user </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' No order is given here, so sorting is left to the caller or the grid.
        Return FetchList(filterArgs, orderBySql)
    End Function
   Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
      'Ensure the Filter Aruments exists.
      If (filterArgs Is Nothing) Then filterArgs = New LinkVariety.FilterArguments()

      Dim baseSelectSql As [String]
      Dim topSql As [String]
      ' Only an empty OptionalStringArgument is supported. Any other value throws
      ' NotImplementedException.
      Select Case filterArgs.OptionalStringArgument
         Case ""
            topSql = ""
            baseSelectSql = "SELECT " &
     "[dbo].[LinkVariety].LinkVarietyId AS [ID], dbo.Variety.VarietyId AS PrimaryVarietyId, dbo.Variety.VarietyDescription AS [Primary Variety], Variety_1.VarietyId AS LinkedVarietyId, Variety_1.VarietyDescription AS [Link Variety]" &
                ", [dbo].[LinkVariety].DeletedDate AS [Deleted Date]" &
                ", [dbo].[LinkVariety].ConcurTimeStamp AS [Concur Time Stamp] " &
                "FROM [dbo].[LinkVariety] " &
                " INNER JOIN dbo.Variety ON [dbo].[LinkVariety].[PrimaryVarietyId] = dbo.Variety.[VarietyId]" &
                " INNER JOIN dbo.Variety AS Variety_1 ON [dbo].[LinkVariety].[LinkedVarietyId] = Variety_1.[VarietyId]"
            Case Else
            Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
      End Select

      Dim Where As String = CreateWhereFromArrayList(filterArgs)
      Return FetchList(filterArgs, baseSelectSql, Where, orderBySql, topSql)

   End Function

    ''' <summary> Fetches and returns a Dataset object based on either a manually defined SQL or 
    ''' a strong type call to a stored procedure, passing the filter criteria as typed parameters.</summary>
    '''<param name="fetchName">The name of the SQL string or stored procedure.</param>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WinAuiClient
                'Call DAL method
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' The server branch supports no fetch names. Every name throws
                ' NotImplementedException.
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary> Performs the methodName operation on the data object represented by the szData string. Data is passed as an encoded delimited string. </summary>
    ''' <returns>True for success, false if a failure has occured. errmsg contains failure error messge details. Datasets etc.
    ''' MUST ONLY be returned in the first call to this method t their are two way issues when using in merlin.</returns>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WinAuiClient
                'Call DAL method
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' The server branch supports no method names. It returns False and sets errmsg.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

   ''' <summary> Performs the fetchName operation on the data object represented by the DataSet. Data is passed as an encoded delimited string. </summary>
   ''' <returns>True for success, false if a failure has occured. errmsg contains failure error messge details. Datasets etc. must ONLY be returned
   ''' in the first call to this method  their are two way issues when using C#.</returns>
   Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WinAuiClient
            'Call DAL method
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
         Case Else
            ' The server branch supports no fetch names. It returns False and sets errMsg.
            Select Case fetchName
               Case Else
                  errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                  Return False
            End Select
      End Select
   End Function

#End Region '
#Region " Related Table Parent Code List Code"
   'Code to fetch list of records. Populate a List of typed business classes or a datatable of records from a SQL statement

   Public Function ListAsLinkVarietys() As List(Of LinkVariety)
      'NOTE: After calling this method the returned objects no longer reference the underlying DB as this is a LIST access.
      Return ListAsLinkVarietys(Nothing) 'NOTE: Instance change.
   End Function

   Private Function ListAsLinkVarietys(ByVal filterArgs As IFilterArguments) As List(Of LinkVariety)
      Dim result As New List(Of LinkVariety)

      '... Standard Single Table List SQL.
      Dim baseSelectSql As String = "SELECT " &
         " LinkVarietyId, PrimaryVarietyId, LinkedVarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
         " FROM [dbo].[LinkVariety]"
      Dim orderBySql As String = String.Empty
      Dim datTable As DataTable
      Using dbcommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, baseSelectSql, orderBySql)
         datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcommand)
      End Using

      For Each row As DataRow In datTable.Rows
         Dim item As New LinkVariety(mSysArgs, mDbTransaction)
         item.OpenRecordByDataRow(row)
         result.Add(item)
      Next
      Return result
   End Function

   Public Function ListAsLinkVarietysWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of LinkVariety)
      Dim result As New List(Of LinkVariety)

      'This single part of this method is different to the above ListAs.... method
      Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

      For Each row As DataRow In datTable.Rows
         Dim item As New LinkVariety(mSysArgs, mDbTransaction)
         item.OpenRecordByDataRow(row)
         result.Add(item)
      Next
      Return result
   End Function
#Region " LinkVariety.PrimaryVarietyId "
    ''' <summary> Fetches and returns a list of LinkVariety Records using Primary Variety Id for filtering. </summary>
    Public Function LinkVarietysByPrimaryVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of LinkVariety)
        Dim filterArgs As New LinkVariety.FilterArguments
        With filterArgs
            ' The ">=" operator keeps only rows whose DeletedDate is on or after the given date.
            .DeletedDate(">=") = deletedDate
            .PrimaryVarietyId("=") = value
        End With
        Return LinkVarietys(filterArgs)
    End Function
   ''' <summary> Fetches and returns a list of LinkVariety Records using Primary Variety Id for filtering. </summary>
   Public Function ListAsDataTableByPrimaryVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .DeletedDate(">=") = deletedDate
         .PrimaryVarietyId("=") = value
      End With
      Return ListAsDataTable(filterArgs)
   End Function

   ''' <summary> Fetches and returns a list of LinkVariety Records using Primary Variety Id for filtering. </summary>
   Public Overloads Function ListAsLinkVarietysByPrimaryVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LinkVariety)
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .DeletedDate(">=") = deletedDate
         .PrimaryVarietyId("=") = value
      End With
      Return ListAsLinkVarietys(filterArgs)
   End Function

   ''' <summary> Fetches and returns a list of LinkVariety Records using Primary Variety Id for filtering. </summary>
   Public Function FetchListForComboControlByPrimaryVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .DeletedDate(">=") = deletedDate
         .PrimaryVarietyId("=") = value
      End With
      Return FetchListForComboControl(filterArgs)
   End Function
#End Region
#Region " LinkVariety.LinkedVarietyId "
    ''' <summary> Fetches and returns a list of LinkVariety Records using Link Variety Id for filtering. </summary>
    Public Function LinkVarietysByLinkedVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of LinkVariety)
        Dim filterArgs As New LinkVariety.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .LinkedVarietyId("=") = value
        End With
        Return LinkVarietys(filterArgs)
    End Function
   ''' <summary> Fetches and returns a list of LinkVariety Records using Link Variety Id for filtering. </summary>
   Public Function ListAsDataTableByLinkedVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .DeletedDate(">=") = deletedDate
         .LinkedVarietyId("=") = value
      End With
      Return ListAsDataTable(filterArgs)
   End Function

   ''' <summary> Fetches and returns a list of LinkVariety Records using Link Variety Id for filtering. </summary>
   Public Overloads Function ListAsLinkVarietysByLinkedVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LinkVariety)
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .DeletedDate(">=") = deletedDate
         .LinkedVarietyId("=") = value
      End With
      Return ListAsLinkVarietys(filterArgs)
   End Function

   ''' <summary> Fetches and returns a list of LinkVariety Records using Link Variety Id for filtering. </summary>
   Public Function FetchListForComboControlByLinkedVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .DeletedDate(">=") = deletedDate
         .LinkedVarietyId("=") = value
      End With
      Return FetchListForComboControl(filterArgs)
   End Function
#End Region
#Region " LinkVariety.DeletedDate "
    ''' <summary> Fetches and returns a list of LinkVariety Records Deleted Date for filtering. </summary>
    Public Function LinkVarietysByDeletedDate(ByVal value As Date) As IQueryable(Of LinkVariety)
        Dim filterArgs As New LinkVariety.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return LinkVarietys(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New LinkVariety.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

   Public Overloads Function ListAsLinkVarietysByDeletedDate(ByVal value As Date) As List(Of LinkVariety)
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
      End With
      Return ListAsLinkVarietys(filterArgs)
   End Function
   Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
      Dim filterArgs As New LinkVariety.FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
      End With
      Return FetchListForComboControl(filterArgs)
   End Function
#End Region
#End Region '

#Region " Record Count "
    Public Function RecordCountByPrimaryVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New LinkVariety.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PrimaryVarietyId("=") = value
        End With
        Return MyBase.RecordCount(filterArgs)
    End Function
#End Region
#Region " Record Count "
    Public Function RecordCountByLinkedVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New LinkVariety.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .LinkedVarietyId("=") = value
        End With
        Return MyBase.RecordCount(filterArgs)
    End Function
#End Region
#Region " Record Count "
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New LinkVariety.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return MyBase.RecordCount(filterArgs)
    End Function
#End Region
#End Region ' PUBLIC
   ''' <summary>
   ''' Constructor declaration to fulfill the requirements of inheriting from BaseBusinessClass
   ''' </summary>
   ''' <remarks></remarks>
   Public Sub New()
      MyBase.New()
   End Sub
   Public Sub New(ByVal sysArgs As ISystemArguments)
      MyBase.New(sysArgs)
   End Sub
   Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
      MyBase.New(transaction)
   End Sub
   Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
      MyBase.New(sysArgs, transaction)
   End Sub
   ''' <summary> Protected method called by all constructors to keep all initalization of variables common. 
   ''' Shared variables within this table should not be initialized here. </summary>
   Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
      MyBase.NewCommon(sysArgs, transaction)
      ' This sets the name used in error messages such as those from DeleteRecord and the Variety
      ' lookups.
      MyBase.ClassNameAsWords = LinkVariety.ClassNameToText
      MyBase.UsesDeletedDate = True
   End Sub

   Public Overrides Function GetOpenRecordSelect() As String
      Return FieldNames.OpenRecordSelect
   End Function

   Public Overrides Property RecordData As Dictionary(Of Object, Object)
      Get
         Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
      End Get
      Set(ByVal value As Dictionary(Of Object, Object))
         ' A row is created first, because RecordDataToDataRow writes into mDataRow.
         If mDataRow Is Nothing Then NewData()
         Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
         ' OldId takes the loaded id, so an update after this targets the row that was read.
         MyBase.OldId = ID
         ' mbIsNew and RecordIsDeleted are derived from the data just loaded, so a record with id
         ' 0 saves as an insert.
         MyBase.mbIsNew = (CInt(mDataRow("LinkVarietyId")) = 0)
         MyBase.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
      End Set
   End Property
   Protected Overrides Sub mDataTableInit()
      mDataTable = New DataTable
      With mDataTable
         Dim col As System.Data.DataColumn
         col = New DataColumn("LinkVarietyId", GetType(System.Int32))
         ' A zero id marks a new record for OpenRecord, RecordData and the validation checks.
         col.DefaultValue = 0
         .Columns.Add(col)
         col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
         ' -1 is the "no variety chosen" value that the PrimaryVariety and LinkedVariety
         ' properties treat as blank.
         col.DefaultValue = -1
         .Columns.Add(col)
         col = New DataColumn("LinkedVarietyId", GetType(System.Int32))
         col.DefaultValue = -1
         .Columns.Add(col)
         col = New DataColumn("DeletedDate", GetType(System.DateTime))
         col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
         .Columns.Add(col)
         ' There is no default here, so this column stays DBNull until a value is set.
         col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
         .Columns.Add(col)
         col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
         col.DefaultValue = Nothing
         .Columns.Add(col)
      End With
   End Sub

#Region " Nested Filter Argument Class. "
   ''' <summary>
   ''' Each property setter adds a filter on its column with the given operator. The constructor
   ''' always adds the default deleted-date parameter, so call ClearFilterParameters to remove it.
   ''' </summary>
   Public Class FilterArguments
      Inherits Torvovia.Core.BaseFilterArguments   'Not a DataContract, can NOT be transmitted over WCF Services.
      Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return MyBase.GetFilterValue(Of Integer)(LinkVariety.TABLE_NAME, "LinkVarietyId", 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(LinkVariety.TABLE_NAME, "LinkVarietyId", DbType.Int32, value, arithOperator)
         End Set
      End Property
      Public Property PrimaryVarietyId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return MyBase.GetFilterValue(Of Integer)(LinkVariety.TABLE_NAME, LinkVariety.DISPLAY_FIELDNAME, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(LinkVariety.TABLE_NAME, LinkVariety.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
         End Set
      End Property
      Public Property LinkedVarietyId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return MyBase.GetFilterValue(Of Integer)(LinkVariety.TABLE_NAME, "LinkedVarietyId", 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(LinkVariety.TABLE_NAME, "LinkedVarietyId", DbType.Int32, value, arithOperator)
         End Set
      End Property
      Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
         Get
            Return MyBase.GetFilterValue(Of Date)(LinkVariety.TABLE_NAME, "DeletedDate", Nothing)
         End Get
         Set(ByVal value As Date)
            SetFilter(LinkVariety.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
         End Set
      End Property
      Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
         SetDateRange(LinkVariety.TABLE_NAME, "DeletedDate", fromDate, toDate)
      End Sub
      Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
         Get
            Return MyBase.GetFilterValue(Of Date)(LinkVariety.TABLE_NAME, "CreatedDateTime", Nothing)
         End Get
         Set(ByVal value As Date)
            SetFilter(LinkVariety.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
         End Set
      End Property
      Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
         SetDateRange(LinkVariety.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
      End Sub
      Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
         Get
            Return MyBase.GetFilterValue(Of Byte())(LinkVariety.TABLE_NAME, "ConcurTimeStamp", Nothing)
         End Get
         Set(ByVal value As Byte())
            SetFilter(LinkVariety.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
         End Set
      End Property
      ''' <summary>Initiallise FilterArguments. </summary>
      Public Sub New()
         MyBase.AddDefaultDeletedDateParameter(LinkVariety.TABLE_NAME, "DeletedDate")
      End Sub
   End Class
#End Region

#Region " Main Propeties Field Names Class. "
   Public Class FieldNames
      Inherits System.Object
      Public Sub New()
      End Sub
      Public Const [Id] As String = "LinkVarietyId"
      Public Const LinkVarietyId As String = "LinkVarietyId"
      Public Const PrimaryVarietyId As String = "PrimaryVarietyId"
      Public Const LinkedVarietyId As String = "LinkedVarietyId"
      Public Const DeletedDate As String = "DeletedDate"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      ''' <summary> Open Record SELECT SQL, Fields List FROM [dbo].[LinkVariety]</summary> 
      Public Const OpenRecordSelect As String =
      "SELECT " & " LinkVarietyId, PrimaryVarietyId, LinkedVarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[LinkVariety]"
      Public Shared Function ToArray() As String()
         ' The order matches the column order of OpenRecordSelect and the data table. InitDataRow
         ' and GetFieldNames use this list.
         Return New String() {"LinkVarietyId", "PrimaryVarietyId", LinkedVarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
      End Function
   End Class
#End Region

End Class
