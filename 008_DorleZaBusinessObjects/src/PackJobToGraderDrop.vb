Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Text
Imports System.Data.Common
''' <summary>
''' Data object for one link between a pack job and a grader drop in [dbo].[PackJobToGraderDrop].
''' Deletion is recorded through DeletedDate, and updates are guarded by ConcurTimeStamp. DotNet and
''' VisualBasic6 clients hand most work to DalvaVanProvider; other clients run SQL against mDb under
''' mDbTransaction.
''' </summary>
<DataContract()> _
Public Class PackJobToGraderDrop
Inherits BaseBusinessClass

   Public Const DISPLAY_FIELDNAME As String = "PackJobID"

   Public Const ClassNameToText As String = "Pack Job To Grader Drop"
   Public Const TABLE_NAME As String = "[dbo].[PackJobToGraderDrop]"

   Private _packJob As PackJob
   Private _graderDrop As GraderDrop


   ' This can be set to True by any other class that needs to save PackJobToGraderDrops records
   ' without the "no two records can have the same values for these fields" rule applying
   Public SkipDbUniquesness As Boolean


   Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
   ''' <summary>
   ''' ListAsDataTable puts the WHERE clause built from the filter between this text and
   ''' LIST_SQL_ORDER_BY.
   ''' </summary>
   Private Const LIST_SQL As String = "SELECT PackJobToGraderDropID, PackJobID As [Pack Job] " & _
    "FROM [dbo].[PackJobToGraderDrop]"
   Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackJobID"

   Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
      Return New FilterArguments()
   End Function

   ''' <summary>
   ''' Any member not listed throws NotSupportedException, so a new filterable property needs a case
   ''' here as well.
   ''' </summary>
   Public Shared Shadows Function GetPropertysFieldName(ByVal m As MemberInfo) As String
      '
      ' This function is called from a routine that works through the members (properties, functions
      ' subroutines, etc) of a class that has been passed to a FilterArguments() object. It has to
      ' return the names that members should have explicitly placed in the GetFilterValue() and
      ' SetFilter() calls (located in the FilterArguments class further down in this module) in order
      ' to determine which Database field they are related to.  This routine can easily tell this
      ' by comparing the name of the member with the names of the Database fields it is restricted
      ' to by the specific standard database field that constitute the class (eg Id, Title, Code etc).
      ' This function's code is therefore "boilerplate" that should only vary in its specific for each
      ' class based upon exactly what fields or aliases the class represents.
      '
      Dim szReturnName As String

      Select Case m.Name
      Case "ID"
         szReturnName = "PackJobToGraderDropID"
      Case "PackJobId"
         szReturnName = DISPLAY_FIELDNAME
      Case "GraderDropId"
         szReturnName = "GraderDropID"
      Case "DeletedDate"
         szReturnName = "DeletedDate"
      Case "CreatedDateTime"
         szReturnName = "CreatedDateTime"
      Case "ConcurTimeStamp"
         szReturnName = "ConcurTimeStamp"
      Case Else
         Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
      End Select

      Return szReturnName

   End Function

   Public Overrides ReadOnly Property GenericUIEnabled As Boolean
      Get
         Return False
      End Get
   End Property

   Public Overrides Function ToString() As String
      ' This is good for Combo Boxes
      Return Me.UniqueDescription
   End Function

   Public Overrides ReadOnly Property UniqueDescription As String
      Get
         Dim szDescr As New StringBuilder

         ' szDescr is always empty at this point, so no separator is ever added. A PackJobId of 42
         ' gives "42".
         If szDescr.Length > 0 Then szDescr.Append(", ")
         szDescr.Append(Me.PackJobId.ToString)

         Return szDescr.ToString
      End Get
   End Property

   Public Overrides ReadOnly Property FindMember As String
      Get
         Return DISPLAY_FIELDNAME
      End Get
   End Property

   Public Overrides ReadOnly Property PrimaryKeyFieldName As String
      Get
         Return "PackJobToGraderDropID"
      End Get
   End Property

   Public Overrides ReadOnly Property ValueMember As String
      Get
         Return "PackJobToGraderDropID"
      End Get
   End Property

   Public Overrides ReadOnly Property DisplayMember As String
      Get
         Return DISPLAY_FIELDNAME
      End Get
   End Property

   Public Overrides ReadOnly Property TableName As String
      Get
         Return TABLE_NAME
      End Get
   End Property

   ''' <summary>
   ''' Was the object modified by a user, excluding changes performed
   ''' by a child object or an extension object.
   ''' </summary>
   Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
      Get
         Dim bReturn As Boolean

         bReturn = MyBase.ObjectHasBeenUpdated

         Return bReturn
      End Get
   End Property


   ''' <summary>
   ''' Reads 0 when the key column is DBNull. Setting Nothing or DBNull stores DBNull.
   ''' </summary>
   Public Overrides Property ID() As Object
      Get
         If IsDBNull(mDataRow("PackJobToGraderDropID")) Then
            Return 0
         Else
            Return mDataRow("PackJobToGraderDropID")
         End If
      End Get
      Set(value As Object)
         If (value Is Nothing) OrElse IsDBNull(value) Then
            mDataRow("PackJobToGraderDropID") = System.DBNull.Value
         Else
            mDataRow("PackJobToGraderDropID") = value
         End If
      End Set
   End Property


   <DisplayName("Pack Job")>
   <RadPropertyKey("[dbo].[PackJobToGraderDrop]", "PackJobID")>
   <Required(ErrorMessage:="Pack Job is required")>
   <UIHint("DDLPackJobs")>
   <RadListFilterAttribute(True, 0)>
   Public Property PackJobId() As Integer
      Get
         Return mDataRow(DISPLAY_FIELDNAME)
      End Get
      Set(ByVal Value As Integer)
         mDataRow(DISPLAY_FIELDNAME) = Value
      End Set
   End Property


   ''' <summary>
   ''' Lazily builds the related PackJob and keeps it in step with PackJobId, reopening it whenever
   ''' its ID differs. If the open fails, the cache is cleared and ApplicationException is thrown,
   ''' so the next read tries again.
   ''' </summary>
   Public ReadOnly Property PackJob() As PackJob
      Get
         If _packJob Is Nothing Then
            _packJob = New PackJob(mSysArgs, mDbTransaction)
            _packJob.AddNew()
         End If

         With _packJob
            If CInt(.ID) <> PackJobId Then
               ' A PackJobId of -1 gives a blank new PackJob rather than an open attempt.
               If PackJobId = -1 Then
                  .AddNew()

               Else
                  Dim result As IMethodResult

                  result = .OpenRecord(PackJobId)
                  If result.Result <> IMethodResult.MethodResultStatus.Success Then
                     _packJob = Nothing
                     Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                  End If
               End If

            End If

         End With

         Return _packJob

      End Get
   End Property


   <DisplayName("Grader Drop")>
   <RadPropertyKey("[dbo].[PackJobToGraderDrop]", "GraderDropID")>
   <Required(ErrorMessage:="Grader Drop is required")>
   <UIHint("DDLGraderDrops")>
   <RadListFilterAttribute(True, 0)>
   Public Property GraderDropId() As Integer
      Get
         Return mDataRow("GraderDropID")
      End Get
      Set(ByVal Value As Integer)
         mDataRow("GraderDropID") = Value
      End Set
   End Property


   Public ReadOnly Property GraderDrop() As GraderDrop
      Get
         If _graderDrop Is Nothing Then
            _graderDrop = New GraderDrop(mSysArgs, mDbTransaction)
            _graderDrop.AddNew()
         End If

         ' Same rules as PackJob: reopen when the ID differs, a blank record for -1, and clear the
         ' cache then throw on a failed open.
         With _graderDrop
            If CInt(.ID) <> GraderDropId Then
               If GraderDropId = -1 Then
                  .AddNew()

               Else
                  Dim result As IMethodResult

                  result = .OpenRecord(GraderDropId)
                  If result.Result <> IMethodResult.MethodResultStatus.Success Then
                     _graderDrop = Nothing
                     Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                  End If
               End If

            End If

         End With

         Return _graderDrop

      End Get
   End Property

   <DisplayName("Deleted Date")>
   <RadPropertyKey("[dbo].[PackJobToGraderDrop]", "DeletedDate")>
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
   Public Property DeletedDate() As Date 'datetime
      Get
         Return mDataRow("DeletedDate")
      End Get
      Set(ByVal Value As Date)
         ' Date.MinValue is turned into Constants.EmptyDateValue so both mean not deleted.
         ' RecordIsDeleted follows the stored value, so setting this property is how a record is
         ' marked deleted or active again.
         If Value = Date.MinValue Then
            Value = Constants.EmptyDateValue
         End If

         RecordIsDeleted = (Value <> Constants.EmptyDateValue)

         mDataRow("DeletedDate") = Value
      End Set
   End Property

   <DisplayName("Created Date Time")>
   <RadPropertyKey("[dbo].[PackJobToGraderDrop]", "CreatedDateTime")>
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
   Public ReadOnly Property CreatedDateTime() As Date 'datetime
      Get
         ' Returns Nothing, which for a Date is Date.MinValue, when the row has no value yet.
         If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
         Return mDataRow("CreatedDateTime")
      End Get
   End Property

   <DisplayName("Concur Time Stamp")>
   <RadPropertyKey("[dbo].[PackJobToGraderDrop]", "ConcurTimeStamp")>
   <UIHint("HiddenInput")>
   Public Overrides Property ConcurTimeStamp As Byte()
      Get
         ' Nothing means there is no stamp yet. An insert fills it from the output parameter.
         If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
         Return mDataRow("ConcurTimeStamp")
      End Get
      Set(ByVal Value As Byte())
         mDataRow("ConcurTimeStamp") = Value
      End Set
   End Property

   ''' <summary>
   ''' Starts a blank record. OldId goes back to 0 because updates target OldId. CreatedDateTime set
   ''' here is only an in-memory value, since the insert leaves that column to the database.
   ''' </summary>
   Public Overrides Sub AddNew()

      mbIsNew = True
      Me.OldId = 0
      Me.RecordIsDeleted = False

      mDataRow = CreateDataRow()

      '
      ' Set Default Values for the Table Here
      '

      mDataRow("CreatedDateTime") = Date.Now
      ' New links start out active.
      mDataRow("DeletedDate") = Constants.EmptyDateValue
   End Sub

   ''' <summary>
   ''' Turns the loaded record into a new one, so the next SaveRecord inserts a copy with every
   ''' other field kept. The stamp is not cleared, but an insert only uses it as output.
   ''' </summary>
   Public Overrides Sub Clone()
      mbIsNew = True
      Me.OldId = 0

      mDataRow("PackJobToGraderDropID") = 0
   End Sub

   Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

      Return MyBase.RecordExists(filterArgs)

   End Function

   Public Overrides Function RecordExists(ByVal value As Object) As Boolean

      ' DBNull returns False without running a query.
      If IsDBNull(value) Then
         Return False
      End If

      Dim filterArgs As New FilterArguments()
      With filterArgs
         .ClearFilterParameters()
         .Id("=") = value
      End With

      Return RecordExists(filterArgs)

   End Function


   Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

      ' A throwaway instance supplies a row with this table's schema and defaults, which
      ' InitDataRow then fills.
      Dim iRow As DataRow = New PackJobToGraderDrop(mSysArgs, mDbTransaction).mDataTable.NewRow
      InitDataRow(dataRow, iRow, FieldNames.ToArray())
   End Sub

   ''' <summary>
   ''' Returns the Id of the record in database.  Zero if it does not exist.
   ''' </summary>
   Public Function GetIdByCode(ByVal value As String) As Integer

      Return MyBase.GetIdByCode(Of Integer)(value)

   End Function

   Public Overrides Function GetFieldNames() As String()
      Return FieldNames.ToArray()
   End Function

   Public Overrides Function OpenRecord(value As Object) As IMethodResult
      ' Nothing also converts to 0 and is refused before any query. Values that cannot convert to
      ' Integer throw.
      If CInt(value) = 0 Then
         Return New MethodResult(IMethodResult.MethodResultStatus.CouldNotOpenRecordById, "Unable to open record where Id has not been specified.")
      End If

      Dim filterArgs As New FilterArguments()

      With filterArgs
         .ClearFilterParameters()
         .Id("=") = value
      End With

      Return OpenRecordByFilterArguments(filterArgs)

   End Function

   Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
      Return MyBase.OpenRecordByFilterArguments(filterArgs)
   End Function

   ''' <summary>
   ''' Insert or Update the record.
   ''' </summary>
   Public Overloads Overrides Function SaveRecord() As IMethodResult
      Return MyBase.SaveRecord()
   End Function

   ''' <summary>
   ''' For DotNet and VisualBasic6 clients the save goes to DalvaVanProvider and none of the local
   ''' steps run. Otherwise the order is: validate fields, check the stamp, skip if nothing changed,
   ''' run the insert or update, copy back the Id and stamp, audit, AcceptChanges, broadcast, and
   ''' finally make OldId the new Id.
   ''' </summary>
   Public Overloads Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
      Dim result As IMethodResult = New MethodResult()
      Dim eAction As IObjectEvents.zalbeRexAction

      If mbIsNew Then
         eAction = zalbeRexAction.AddRecord
      Else
         eAction = zalbeRexAction.UpdateRecord
      End If

      Select Case mSysArgs.ClientType

         Case ISystemArguments.ClientTypeIndex.DotNet, ISystemArguments.ClientTypeIndex.VisualBasic6

            '
            '  Save the record using DataProvider Method (Probably Client Server Call)
            '
            Dim recordDataResult As New MethodResult
            ' Any refusal from the provider is reported as FailedDueToBusinessRuleException. The
            ' broadcast happens only on success.
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, recordDataResult.ErrorMessage) Then
               ' Yes thus Broadcast the Event
               If broadCastEvents Then Broadcast(eAction, Me.ID)
               recordDataResult.Result = Success
            Else
               recordDataResult.Result = FailedDueToBusinessRuleException
            End If

            Return recordDataResult

         Case Else

            ' Cleared so that it is True only when this attempt found no row to update.
            ReOpenRequired = False

            Dim errors As List(Of IValidateRecordResult)
            errors = ValidateRecord()
            ' This runs even when the field checks failed, so the concurrency reason is returned
            ' together with the others. A stale stamp ends the save here, and the UPDATE is never
            ' sent with a stamp already known to be old.
            ValidateRecordUsingDatabase(errors)
            If errors.Count > 0 Then
               Return New MethodResult(errors)

            ElseIf Not HasChanges Then
               Return New MethodResult(Success)

            Else

               Try

                  ' Now let's establish the call to the Stored Procedure
                  ' We pass the DbTransaction so it will execute under any DbTransaction if active.
                  Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                  ' Zero rows means the UPDATE found no row with this OldId and the stamp read
                  ' earlier, so the row was saved or removed by someone else after it was read.
                  ' ReOpenRequired tells the caller to reload before trying again.
                  If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                     ReOpenRequired = True
                     Return New MethodResult(CouldNotEditRecord)
                  End If

                  '
                  ' Get the Primary Key Id if we just inserted.
                  '
                  If mbIsNew Then
                     ' ReturnId is read only after inserts. On update it just echoes WhereId.
                     mDataRow("PackJobToGraderDropID") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                  End If

                  '
                  ' Get the Date Time Record was last modified (ie updated)
                  '
                  If "ConcurTimeStamp".Length > 0 Then
                     ' Both commands end by reading the row's current stamp, so the next update is
                     ' checked against the value just written.
                     mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                  End If

                  ' Write Audit Log Record
                  SaveRecordAudit(eAction)

                  ' Commit Row update.
                  mDataRow.AcceptChanges()

                  ' 10 Jan 2006. Moved this to after the Sql command as it
                  ' is required to determine which record is to be updated.
                  ' Yes thus Broadcast the Event.
                  If broadCastEvents Then Broadcast(eAction, Me.ID)

                  ' Now we need to indicate the row is no longer new and its Old Id has now become
                  ' the new unique Id for the record.
                  Me.OldId = Me.ID

                  ' Data is no longer "New" it is in the Database.
                  mbIsNew = False

                  result.Result = Success

               Catch ex As Exception
                  ' Exceptions are returned as a failed MethodResult rather than thrown, and the
                  ' steps after the failing one are skipped.
                  result = New MethodResult("Error Saving Pack Job To Grader Drop", ex)
               End Try

               Return result
            End If
      End Select
   End Function

   ''' <summary>
   ''' Use this function to save adjustments to a Many to Many table.  The FK lookup value collection is sent in.
   ''' The existing values that are correct mark the unchanged record items and this function inserts and deletes
   ''' database items to achieve the parameters.
   ''' </summary>
   ''' <param name="datObject">Table to update</param>
   ''' <param name="parentObjectTypeName">The other primary table name</param>
   ''' <param name="parentId">The Key to the table that updating threw.</param>
   Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
      Dim result As IMethodResult

      '
      ' Save changes to database
      '
      Select Case mSysArgs.ClientType

         Case ISystemArguments.ClientTypeIndex.DotNet, ISystemArguments.ClientTypeIndex.VisualBasic6

            '
            '  Save the record using DataProvider Method (Probably Client Server Call)
            '
            Dim recordDataResult As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, recordDataResult.ErrorMessage) Then
               recordDataResult.Result = Success
            Else
               recordDataResult.Result = FailedDueToBusinessRuleException
            End If

            Return recordDataResult

         Case Else

            Dim iParentId As Integer
            Dim filter As FilterArguments

            iParentId = parentId

            ' First Insert add Records to check items.
            filter = New FilterArguments()
            With filter

               For i As Integer = 0 To checkedValues.Length - 1
                  Dim iValue As Integer

                  iValue = CType(checkedValues(i), Integer)
                  .ClearFilterParameters()
                  .PackJobId("=") = iParentId
                  .GraderDropId("=") = iValue

                  If RecordExists(filter) = False Then

                     ' Insert the record
                     AddNew()
                     PackJobId = iParentId
                     GraderDropId = iValue

                     ' Save this record
                     result = SaveRecord(False)
                     If result.Result <> Success Then
                        Return result
                     End If
                  End If

               Next

               ' Now remove the unchecked items.
               For i As Integer = 0 To unCheckedValues.Length - 1
                  Dim iValue As Integer

                  iValue = CType(unCheckedValues(i), Integer)
                  .ClearFilterParameters()
                  .PackJobId("=") = iParentId
                  .GraderDropId("=") = iValue

                  If RecordExists(filter) Then
                     EnforceDelete = True
                     result = DeleteRecordsByFilterArguments(filter, False, True)
                     ' If we really want to be able to undo all this then we should use the facilities in DeleteRecord.
                     If result.Result <> Success Then
                        Return result
                     End If
                  End If
               Next

            End With

            Return New MethodResult(Success)


      End Select

   End Function

   Public Overrides ReadOnly Property HasChanges() As Boolean
      Get
         Return MyBase.HasChanges()
      End Get
   End Property

   Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
      Dim myDbCommand As DbCommand

      ' The choice between insert and update follows mbIsNew, while bIsInsert only sets the
      ' direction of the stamp parameter. SaveRecord passes mbIsNew for both.
      If (mbIsNew = True) Then
         myDbCommand = CreateInsertDbCommand(myDb)
      Else
         myDbCommand = CreateUpdateDbCommand(myDb)
      End If

      SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

      Return myDbCommand

   End Function

   ''' <summary>
   ''' ConcurTimeStamp and CreatedDateTime are left to the database. The trailing SELECT returns the
   ''' new identity and its stamp through the output parameters in the same round trip.
   ''' SCOPE_IDENTITY limits the identity to this insert, not one made by a trigger.
   ''' </summary>
   Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
      Dim szSqlCommand As New StringBuilder

      szSqlCommand.Append("INSERT INTO [dbo].[PackJobToGraderDrop](")
      szSqlCommand.Append(DISPLAY_FIELDNAME)
      szSqlCommand.Append(", GraderDropID")
      ' ConcurTimeStamp: Database Generated
      szSqlCommand.Append(", DeletedDate")
      ' CreatedDateTime: Database Generated
      szSqlCommand.Append(") VALUES(")
      szSqlCommand.Append(" @PackJobID")
      szSqlCommand.Append(", @GraderDropID")
      ' ConcurTimeStamp: Database Generated
      szSqlCommand.Append(", @DeletedDate")
      ' CreatedDateTime: Database Generated
      szSqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackJobToGraderDrop] WHERE PackJobToGraderDropID= SCOPE_IDENTITY()")

      Return myDb.GetSqlStringCommand(szSqlCommand.ToString)
   End Function

   ''' <summary>
   ''' The WHERE uses OldId and the stamp held in memory, so a row changed by someone else since it
   ''' was read is not overwritten. The trailing SELECT then reads back the current stamp for the
   ''' next save.
   ''' </summary>
   Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
      Dim szSqlCommand As New StringBuilder

      '
      ' Determine which Fields are to be Updated.
      ' Change this routine to suit the fields that may not be needed to be updated.
      '
      szSqlCommand.Append("UPDATE [dbo].[PackJobToGraderDrop] SET ")
      szSqlCommand.Append(SaveRecordUpdateSQLGet)

      ' ConcurTimeStamp: Database Generated
      ' CreatedDateTime: Don't update
      ' Note also any WHERE Clause components must be defined as IN Parameters in the save code.
      szSqlCommand.Append(" WHERE PackJobToGraderDropID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

      szSqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackJobToGraderDrop] WHERE PackJobToGraderDropID=@WhereId")

      Dim sqlCommand As DbCommand = myDb.GetSqlStringCommand(szSqlCommand.ToString)

      ' Add any required WHERE clause parameters.
      myDb.AddInParameter(sqlCommand, "WhereId", DbType.Int32, Me.OldId)

      Return sqlCommand
   End Function


   Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

      ' Add Parameters for the SQL Command.
      ' --------------------------------------------------------------------------------------------

      myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.PackJobId)
      myDb.AddInParameter(myDbCommand, "GraderDropID", DbType.Int32, Me.GraderDropId)
      ' ConcurTimeStamp: Database Generated
      myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
      ' CreatedDateTime: Database Generated

      ' Create the Time stamp parameter and add it to the db Command.
      Dim concurTimeStamp As System.Data.SqlClient.SqlParameter
      ' The cast ties this command to SqlClient. On update this one parameter works both ways: it
      ' carries the old stamp into the WHERE clause and brings the new stamp back out.
      concurTimeStamp = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
      If bIsInsert Then
         ' For the Insert
         concurTimeStamp.Direction = ParameterDirection.Output
      Else
         ' For the Update
         concurTimeStamp.Direction = ParameterDirection.InputOutput
         concurTimeStamp.Value = Me.ConcurTimeStamp
      End If

      ' Add the output parameter for the returned Id.
      myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
   End Sub

   ''' <summary>
   ''' Both reasons are collected rather than stopping at the first one.
   ''' </summary>
   Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
      Dim reasons As New List(Of IValidateRecordResult)

      If Me.PackJobId = 0 Then
         reasons.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Pack Job must be specified."))
      End If

      If Me.GraderDropId = 0 Then
         reasons.Add(New ValidateRecordResult("GraderDropID", "Grader Drop must be specified."))
      End If


      Return reasons
   End Function

   ''' <summary>
   ''' This adds to the list passed in instead of returning a new one, so a stale stamp becomes an
   ''' ordinary validation reason.
   ''' </summary>
   Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
      If Not IsTimeStampCurrent() Then
         errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
      End If


   End Sub

   ''' <summary>
   ''' Looks for the row by OldId together with the stamp held in memory. A match means no one has
   ''' saved the row since it was read.
   ''' </summary>
   Public Overrides Function IsTimeStampCurrent() As Boolean
      If "ConcurTimeStamp".Length = 0 Then Return True

      Dim filterArgs As New FilterArguments()

      With filterArgs
         .ClearFilterParameters()
         .Id("=") = OldId
         .ConcurTimeStamp("=") = ConcurTimeStamp
      End With

      Return IsTimeStampCurrent(filterArgs)

   End Function

   ''' <summary>
   ''' Deletes the record matching the value
   ''' </summary>
   ''' <param name="value">Value must match a valid Primary record field</param>
   ''' <param name="broadCastEvents">Indicates if the object changes will be broadcast</param>
   Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
      ' Equals only matches a boxed Integer 0. A Long 0 or the string "0" goes on to OpenRecord
      ' instead.
      If value.Equals(0) Then
         Return New MethodResult(IMethodResult.MethodResultStatus.CouldNotOpenRecordById, "Unable to delete " & ClassNameAsWords & " & record where PackJobToGraderDropID has not been specified.")
      End If

      Dim oResult As IMethodResult

      Select Case mSysArgs.ClientType

         Case ISystemArguments.ClientTypeIndex.DotNet, ISystemArguments.ClientTypeIndex.VisualBasic6

            '
            '  Delete the record using DataProvider Method (Probably Client Server Call)
            '
            oResult = New MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, oResult.ErrorMessage) Then
               ' Yes thus Broadcast the Event
               If broadCastEvents Then Broadcast(zalbeRexAction.DeleteRecord, value)
               oResult.Result = Success
            Else
               oResult.Result = FailedDueToBusinessRuleException
            End If

            Return oResult

         Case Else

            Try

               ' Unless EnforceDelete is set, a DeletedDate earlier than the server date returns
               ' Success without deleting anything. This test runs before the result of OpenRecord
               ' is checked.
               oResult = OpenRecord(value)
               If oResult.Result <> Success Then
                  Return oResult
               ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                  Return New MethodResult(Success)
               End If

               ' The lock check always runs with warnings ignored here, whatever ignoreWarnings
               ' the caller passed.
               oResult = DeleteRecordOK(value, True)
               If oResult.Result <> Success Then Return oResult

               oResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
               If oResult.Result <> Success Then Return oResult

               ' Now delete this record
               Dim dataFilterArgs As New FilterArguments
               With dataFilterArgs
                  .ClearFilterParameters()
                  .Id("=") = value
               End With

               ' RecordIsDeleted, the audit and the broadcast happen only if this command ran
               ' without an exception.
               Using sqlCommand As DbCommand = CreateDeleteDbCommand(dataFilterArgs)
                  Call Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
               End Using

               '
               ' Manually Handle Deletion of Records
               '
               RecordIsDeleted = True

               '
               ' Write Audit Log Record
               ' 
               DeleteRecordAudit()

               If broadCastEvents Then Broadcast(zalbeRexAction.DeleteRecord, value)

               Return New MethodResult(Success)

            Catch ex As Exception
               ' This error code is treated as a foreign key conflict and reworded through
               ' CreateForeignKeyConstraintErrorMessage. Other errors return the raw message.
               If TypeOf (ex) Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                  Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
               End If
               Return New MethodResult("Error Deleting 'Pack Job To Grader Drop' Record: " & ex.Message, ex)

            End Try

      End Select

   End Function

   ''' <summary>
   ''' No lock rules are applied locally before the message checks. With ignoreWarnings set it
   ''' returns Success before any warning is considered. A refusal from the provider is reported as
   ''' CouldNotOpenRecordById.
   ''' </summary>
   Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
      ' Check if record is "Locked" from deletion here.
      '
      Dim result As New MethodResult(IMethodResult.MethodResultStatus.CouldNotOpenRecordById)

      Select Case mSysArgs.ClientType

         Case ISystemArguments.ClientTypeIndex.DotNet, ISystemArguments.ClientTypeIndex.VisualBasic6

            '
            '  Check the record using DataProvider Method (Probably Client Server Call)
            '
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
               result.Result = Success
            Else
               result.Result = IMethodResult.MethodResultStatus.CouldNotOpenRecordById
            End If

            Return result

         Case Else

            Dim szMyClassName As String
            szMyClassName = Me.ClassNameAsWords

            If Len(result.ErrorMessage) > 0 Then Return result

            If ignoreWarnings Then Return New MethodResult(Success)
            If Len(result.WarningMessage) > 0 Then Return result

            result.Result = Success
            Return result

      End Select

   End Function

   ''' <summary>
   ''' Deletes all records for the primary keys specified in the array 'ids'.
   ''' </summary>
   ''' <param name="ids">Must be a valid array set of primary keys.</param>
   ''' <param name="broadCastEvents">true to broadcast events, false otherwise</param>
   ''' <param name="ignoreWarnings">true if warnings records are to be ignored</param>
   Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
      ' The new instance is built from mSysArgs only, so mDbTransaction is not passed to it.
      Return DeleteRecordsByIds(New BusinessObjects.PackJobToGraderDrop(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
   End Function

   Public Overrides Function DeleteAllRecords() As IMethodResult
      Dim filterArgs As New FilterArguments()
      ' The new FilterArguments carries its default DeletedDate parameter, so which rows "all"
      ' covers depends on that default.
      Return DeleteRecordsByFilterArguments(filterArgs, False, False)
   End Function

   Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
      Try
         Return New MethodResult(Success)

      Catch ex As Exception
         Return New MethodResult("Error deleting child records for Pack Job To Grader Drop", ex)
      End Try
   End Function

   ''' <summary>
   ''' Callers add their own conditions after this call, so the clear has to happen first or it
   ''' would remove those conditions too.
   ''' </summary>
   Private Function GetDeleteFilterArguments() As FilterArguments
      Dim filterArgs As New FilterArguments()

      If Me.EnforceDelete Then
         ' Force this operation as delete filters automatically exclude
         ' RecordIsDeleted records from the delete process.
         filterArgs.ClearFilterParameters()
      End If
      Return filterArgs
   End Function

   Public Function DeleteRecordsByPackJobId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
      Dim filterArgs As FilterArguments

      filterArgs = GetDeleteFilterArguments()
      filterArgs.PackJobId("=") = value

      Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function


   Public Function DeleteRecordsByGraderDropId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
      Dim filterArgs As FilterArguments

      filterArgs = GetDeleteFilterArguments()
      filterArgs.GraderDropId("=") = value

      Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function


   ''' <summary>
   ''' UnDeletes the record matching the value by resetting the DeletedDate field
   ''' </summary>
   ''' <param name="value">The value must match a valid Primary record field</param>
   Public Overrides Sub ReActivateRecord(ByVal value As Object)
      If "DeletedDate".Length = 0 Then Exit Sub

      ' Works on a separate instance under the same transaction, so this object's loaded row is
      ' left as it was.
      Dim obj As New BusinessObjects.PackJobToGraderDrop(mSysArgs, mDbTransaction)
      Dim result As IMethodResult
      result = obj.OpenRecord(value)
      If result.Result <> Success Then
         Throw New ApplicationException(result.ErrorMessage)
      End If

      '
      ' When a record is deleted SQL deletes it and all related soft child relationships.
      ' Therefore it is only necessary to record the DeletedDate of the Parent Record that
      ' was actually deleted.
      ' Each Soft child record may have a different Deleted date.
      '
      Dim originalDeletedDate As DateTime

      ' The date passed to ReActivateChildRecords is one minute before the parent's DeletedDate,
      ' so 10:15:30 becomes 10:14:30. It has to be read here, before the field is cleared below.
      originalDeletedDate = obj.DeletedDate.AddMinutes(-1)

      obj.DeletedDate = Constants.EmptyDateValue
      ' This is a full save, including the stamp check. A record changed since OpenRecord fails
      ' here and throws.
      result = obj.SaveRecord()
      If result.Result <> Success Then
         Throw New ApplicationException(result.ErrorMessage)
      End If

      ReActivateChildRecords(value, originalDeletedDate)
   End Sub

   Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
      '
      ' No Child Records to Reactivate
      '

   End Sub

#Region "List Functions"

   ''' <summary>
   ''' Returns a IQueryable(Of PackJobToGraderDrop) collection of items.
   ''' </summary>
   Public Function PackJobToGraderDrops() As IQueryable(Of PackJobToGraderDrop)
      ' A new FilterArguments is used, so its default DeletedDate parameter applies.
      Return PackJobToGraderDrops(New FilterArguments())
   End Function

   ''' <summary>
   ''' Every matching row is loaded into memory first. The IQueryable wraps that array, so any
   ''' further LINQ runs in memory, not in SQL.
   ''' </summary>
   Private Function PackJobToGraderDrops(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackJobToGraderDrop)
      Dim obj As PackJobToGraderDrop
      Dim collection As New List(Of PackJobToGraderDrop)

      Const sqlSelect As String = _
    "SELECT  PackJobToGraderDropID, PackJobID, GraderDropID, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
    "FROM [dbo].[PackJobToGraderDrop]"

      Dim dataTable As DataTable
      Const OrderBy As String = ""

      Using sqlCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, OrderBy)
         dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
      End Using
      For Each dataRow As DataRow In dataTable.Rows
         obj = New PackJobToGraderDrop(mSysArgs, mDbTransaction)

         obj.OpenRecordByDataRow(dataRow)
         collection.Add(obj)
      Next
      Return collection.ToArray.AsQueryable()
   End Function

   ''' <summary>
   ''' Returns a DataTable of fields for the Screen ListBox.
   ''' </summary>
   Public Overrides Function ListAsDataTable() As DataTable
      Return ListAsDataTable(New FilterArguments())
   End Function

   Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
      ' Yes thus Get List from DataProvider (Call Client Server if Required)
      '
      Select Case mSysArgs.ClientType

         Case ISystemArguments.ClientTypeIndex.DotNet, ISystemArguments.ClientTypeIndex.VisualBasic6

            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

         Case Else

            Dim szSqlSelect As String
            Dim szOrderBy As String
            Dim szGroupBy As String
            Dim szWhere As String
            '
            '
            ' ID: Setup correct select parameters for List data.
            ' Change this routine to suit Display Fields of List
            '
            Select Case filterArgs.OptionalStringArgument
            ' Only an empty OptionalStringArgument is supported. Any other value throws
            ' SystemException, here and in the combo and FetchList builders.
            Case ""
               szSqlSelect = LIST_SQL
               szOrderBy = LIST_SQL_ORDER_BY
               szGroupBy = ""

            Case Else
               Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select

            szWhere = Data.CreateWhereFromArrayList(filterArgs)

            Using sqlCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, szSqlSelect, szWhere, szOrderBy, szGroupBy)
               Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
            End Using

      End Select
   End Function

   ''' <summary>
   ''' Lists data with the ID field replaced by the Description field to be selected to
   ''' facilitate the display of a selection box.
   ''' </summary>
   Public Overrides Function FetchListForComboControl() As DataTable
      Return FetchListForComboControl(New FilterArguments())
   End Function

   Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
      Dim szSqlSelect As String
      Dim szOrderBy As String
      Dim szGroupBy As String
      Dim szWhere As String

      '
      ' Setup correct select parameters for List data.
      ' Change this routine to suit Display Fields of List
      '
      Select Case filterArgs.OptionalStringArgument
      Case ""
         szGroupBy = ""
         szOrderBy = ""
         ' LEFT OUTER JOIN keeps links whose pack job row is missing. Their [Pack Job] text is
         ' then NULL.
         szSqlSelect = "SELECT  [dbo].[PackJobToGraderDrop].PackJobToGraderDropID As [ID], [dbo].[PackJob].CustomLabelText AS [Pack Job] FROM [dbo].[PackJobToGraderDrop]  LEFT OUTER JOIN [dbo].[PackJob] ON [dbo].[PackJobToGraderDrop].PackJobID = [dbo].[PackJob].PackJobID"
         szOrderBy = " ORDER BY dbo.PackJob.CustomLabelText ASC"

      Case Else
         Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
      End Select

      szWhere = Data.CreateWhereFromArrayList(filterArgs)

      Return FetchListForComboControl(filterArgs, szSqlSelect, szWhere, szOrderBy, szGroupBy)
   End Function

   Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
      ' Change the table data to the stored data Id for this row
      ' And change the row Id to the stored data Id for this row
      ' Because we don't do this directly to the dataTable, the tests performed at the database do not
      ' detect the old record with the same field values as records that are not unique.
      ' To do this FetchListTestUnique() must be overide, the dataTable fields converted to relevant Ids
      ' and then the record tested for uniqueness against the dataTable.

      Dim fieldNames As String() = New String() {}
      fieldNames = GetMappedFieldNames(fieldNames)

      Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
   End Function

   ''' <summary>
   ''' Return a list combining all the relevent data tables neccessary to make
   ''' up this object as a single table list.  Returns a DataTable.
   ''' </summary>
   ''' <param name="filterArgs">Column/Value Pair filters</param>
   ''' <remarks>The List returns limited fields with respect to the full table</remarks>
   Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
      Dim orderBySql As String = String.Empty
      Return Me.FetchList(filterArgs, orderBySql)
   End Function

   ''' <summary>
   ''' Return a list combining all the relevent data tables neccessary to make
   ''' up this object as a single table list.  Returns a DataTable.
   ''' </summary>
   ''' <param name="filterArgs">Column/Value Pair filters</param>
   ''' <param name="orderBySql">Sql Order By Clause</param>
   ''' <remarks>The List returns limited fields with respect to the full table</remarks>
   Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

      ' Nothing is accepted and replaced by a new FilterArguments, which brings its default
      ' DeletedDate parameter.
      If filterArgs Is Nothing Then
         filterArgs = New FilterArguments()
      End If

      Dim szSqlSelect As String
      Dim szSqlGroupBy As String
      Dim szWhere As String

      '
      ' Setup correct select parameters for List data.
      ' Change this routine to suit Display Fields of List
      '
      Select Case filterArgs.OptionalStringArgument
      Case ""
         ' These INNER JOINs drop links whose pack job or grader drop row is missing, unlike the
         ' combo list, which keeps them.
         szSqlSelect = "SELECT [dbo].[PackJobToGraderDrop].PackJobToGraderDropID AS [ID], [dbo].[PackJob].PackJobID, [dbo].[PackJob].CustomLabelText AS [Pack Job], [dbo].[GraderDrop].GraderDropID, [dbo].[GraderDrop].GraderDropDescription AS [Grader Drop], [dbo].[PackJobToGraderDrop].DeletedDate AS [Deleted Date], [dbo].[PackJobToGraderDrop].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackJobToGraderDrop]  INNER JOIN dbo.[PackJob] ON [dbo].[PackJobToGraderDrop].[PackJobID] = dbo.[PackJob].[PackJobID] INNER JOIN dbo.[GraderDrop] ON [dbo].[PackJobToGraderDrop].[GraderDropID] = dbo.[GraderDrop].[GraderDropID]"
         szSqlGroupBy = ""

      Case Else
         Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
      End Select

      szWhere = Data.CreateWhereFromArrayList(filterArgs)

      Return FetchList(filterArgs, szSqlSelect, szWhere, orderBySql, szSqlGroupBy)
   End Function

   Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
      Select Case mSysArgs.ClientType

         Case ISystemArguments.ClientTypeIndex.DotNet, ISystemArguments.ClientTypeIndex.VisualBasic6
            ' Only DotNet and VisualBasic6 clients can return a data set. Locally no fetch names
            ' are defined, so every name throws.
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

         Case Else
            ' Setup correct select parameters for List data.
            Select Case fetchName
            Case Else
               Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
            End Select

      End Select

   End Function

   Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
      Select Case mSysArgs.ClientType

         Case ISystemArguments.ClientTypeIndex.DotNet, ISystemArguments.ClientTypeIndex.VisualBasic6
            ' Locally no operations are defined, so every name returns False with errmsg set
            ' rather than throwing.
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

         Case ISystemArguments.ClientTypeIndex.DotNet, ISystemArguments.ClientTypeIndex.VisualBasic6
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

         Case Else
            ' Setup correct select parameters for List data.
            Select Case fetchName
            Case Else
               errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
               Return False
            End Select

      End Select
   End Function

   ''' <summary>
   ''' Return a list of item objects of this type (PackJobToGraderDrop).
   ''' </summary>
   Public Function ListAsPackJobToGraderDrops() As List(Of PackJobToGraderDrop)
      ' Nothing is passed as the filter, unlike PackJobToGraderDrops(), which passes a new
      ' FilterArguments with its DeletedDate default.
      Return ListAsPackJobToGraderDrops(Nothing)
   End Function

   Private Function ListAsPackJobToGraderDrops(ByVal filterArgs As IFilterArguments) As List(Of PackJobToGraderDrop)
      Dim obj As PackJobToGraderDrop
      Dim collection As New List(Of PackJobToGraderDrop)

      Const sqlSelect As String = _
    "SELECT  PackJobToGraderDropID, PackJobID, GraderDropID, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
    "FROM [dbo].[PackJobToGraderDrop]"


      ' Select
      ' -------------------------------------------------------------------------
      Dim dataTable As DataTable
      Const OrderBy As String = ""
      Using sqlCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, OrderBy)
         dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
      End Using


      ' Refresh the PackJobToGraderDrop table from the dataTable
      ' -------------------------------------------------------------------------
      For Each dataRow As DataRow In dataTable.Rows
         obj = New PackJobToGraderDrop(mSysArgs, mDbTransaction)

         obj.OpenRecordByDataRow(dataRow)
         collection.Add(obj)
      Next
      Return collection
   End Function

   ''' <summary>
   ''' The By... helpers below all build the same kind of filter: DeletedDate &gt;= the given date
   ''' plus an equality on the named id. They differ only in the form of list they return.
   ''' </summary>
   Public Function PackJobToGraderDropsByPackJobId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PackJobToGraderDrop)
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = deletedDate
         .PackJobId("=") = value
      End With

      Return PackJobToGraderDrops(filterArgs)
   End Function

   Public Function ListAsDataTableByPackJobId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = deletedDate
         .PackJobId("=") = value
      End With


      Return ListAsDataTable(filterArgs)
   End Function

   Public Function ListAsPackJobToGraderDropsByPackJobId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PackJobToGraderDrop)
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = deletedDate
         .PackJobId("=") = value
      End With


      Return ListAsPackJobToGraderDrops(filterArgs)
   End Function

   Public Function FetchListForComboControlByPackJobId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = deletedDate
         .PackJobId("=") = value
      End With


      Return FetchListForComboControl(filterArgs)
   End Function

   Public Function PackJobToGraderDropsByGraderDropId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of PackJobToGraderDrop)
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = deletedDate
         .GraderDropId("=") = value
      End With

      Return PackJobToGraderDrops(filterArgs)
   End Function

   Public Function ListAsDataTableByGraderDropId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = deletedDate
         .GraderDropId("=") = value
      End With


      Return ListAsDataTable(filterArgs)
   End Function

   Public Function ListAsPackJobToGraderDropsByGraderDropId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PackJobToGraderDrop)
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = deletedDate
         .GraderDropId("=") = value
      End With


      Return ListAsPackJobToGraderDrops(filterArgs)
   End Function

   Public Function FetchListForComboControlByGraderDropId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = deletedDate
         .GraderDropId("=") = value
      End With


      Return FetchListForComboControl(filterArgs)
   End Function

   Public Function PackJobToGraderDropsByDeletedDate(ByVal value As Date) As IQueryable(Of PackJobToGraderDrop)
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = value
      End With

      Return PackJobToGraderDrops(filterArgs)
   End Function

   Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = value
      End With


      Return ListAsDataTable(filterArgs)
   End Function

   Public Function ListAsPackJobToGraderDropsByDeletedDate(ByVal value As Date) As List(Of PackJobToGraderDrop)
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = value
      End With


      Return ListAsPackJobToGraderDrops(filterArgs)
   End Function

   Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = value
      End With


      Return FetchListForComboControl(filterArgs)
   End Function

   ''' <summary>
   ''' Counts rows using the same filter as the ByPackJobId lists.
   ''' </summary>
   Public Function RecordCountByPackJobId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = deletedDate
         .PackJobId("=") = value
      End With

      Return RecordCount(filterArgs)
   End Function

   Public Function RecordCountByGraderDropId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = deletedDate
         .GraderDropId("=") = value
      End With

      Return RecordCount(filterArgs)
   End Function

   Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
      Dim filterArgs As New FilterArguments()

      With filterArgs
         .DeletedDate(">=") = value
      End With

      Return RecordCount(filterArgs)
   End Function

#End Region

#Region "New and Dispose code (including SetPropertyTables)"

   ''' <summary>
   ''' New code.
   ''' </summary>
   Public Sub New()
      MyBase.New()
   End Sub

   ''' <summary>
   ''' New code to create instance with SysArgs.
   ''' </summary>
   ''' <param name="sysArgs">System information</param>
   Public Sub New(ByVal sysArgs As ISystemArguments)
      MyBase.New(sysArgs)
   End Sub


   ''' <summary>
   ''' New code to create instance with Db Transaction
   ''' </summary>
   ''' <param name="transaction">Transaction object to open and use code within.</param>
   Public Sub New(ByVal transaction As DbTransaction)
      MyBase.New(transaction)
   End Sub


   ''' <summary>
   ''' New code to create instance with SysArgs and Db Transaction
   ''' </summary>
   ''' <param name="sysArgs">System information</param>
   ''' <param name="transaction">Transaction object to open and use code within.</param>
   Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
      MyBase.New(sysArgs, transaction)
   End Sub


   ' -------------------------------------------------------------------------------------------------
   ' Define the data object on which list and save functions will be performed.
   ' -------------------------------------------------------------------------------------------------

   ''' <summary>
   ''' Sets up the Class NameAsWords and the table name.
   ''' </summary>
   Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
      ' Base setup runs first so that the name and the DeletedDate flag set here are the ones that
      ' stay.
      MyBase.NewCommon(sysArgs, transaction)

      Me.ClassNameAsWords = ClassNameToText
      Me.UsesDeletedDate = True
   End Sub

   ''' <summary>
   ''' Lists the same six columns, in the same order, as FieldNames.ToArray and mDataTableInit.
   ''' </summary>
   Public Overrides Function GetOpenRecordSelect() As String
      '
      ' Select is used by Open Record. It is also appended to for the FetchList().
      '
      Const OPEN_RECORD_SELECT As String = _
    "SELECT  PackJobToGraderDropID, PackJobID, GraderDropID, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
    "FROM [dbo].[PackJobToGraderDrop]"

      Return OPEN_RECORD_SELECT
   End Function

   ''' <summary>
   ''' mbIsNew and RecordIsDeleted are worked out from the loaded values, not copied. An Id of 0
   ''' makes the record new, and any DeletedDate other than Constants.EmptyDateValue marks it
   ''' deleted. OldId takes the loaded Id so a later update targets that row.
   ''' </summary>
   Public Overrides Property RecordData() As Dictionary(Of Object, Object)
      Get
         Return Data.DataRowToRecordData(mDataRow)
      End Get
      Set(ByVal rData As Dictionary(Of Object, Object))
         If mDataRow Is Nothing Then
            ' A new row is created only when none exists yet. An existing row is overwritten in
            ' place.
            Me.NewData()
         End If

         Data.RecordDataToDataRow(rData, mDataRow)
         OldId = Me.ID
         ' If "PackJobToGraderDropID" (Table Primary Key FieldName) is zero then Record Is New
         mbIsNew = (CInt(mDataRow("PackJobToGraderDropID")) = 0)
         RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
      End Set
   End Property

#End Region

#Region "DataTable Code (including creation of dataTable Columns)"

   ''' <summary>
   ''' Sets up a data table schema
   ''' </summary>
   Protected Overrides Sub mDataTableInit()
      ' Column names here must match the SELECT lists and FieldNames, because rows are filled and
      ' read by name.
      mDataTable = New DataTable

      With mDataTable
         Dim td As DataColumn
         td = New DataColumn("PackJobToGraderDropID", GetType(Integer))
         td.DefaultValue = 0
         .Columns.Add(td)

         td = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
         td.DefaultValue = 0
         .Columns.Add(td)

         td = New DataColumn("GraderDropID", GetType(Integer))
         td.DefaultValue = 0
         .Columns.Add(td)

         td = New DataColumn("DeletedDate", GetType(DateTime))
         td.DefaultValue = Constants.EmptyDateValue
         .Columns.Add(td)

         td = New DataColumn("CreatedDateTime", GetType(DateTime))
         .Columns.Add(td)


         ' The ConcurTimeStamp getter returns Nothing while this column holds DBNull.
         td = New DataColumn("ConcurTimeStamp", GetType(Byte()))
         td.DefaultValue = Nothing
         .Columns.Add(td)
      End With
   End Sub

#End Region

   '
   ' FilterArguments() Class is used to automate the selection of the filter data when
   ' selecting the list data from a database.
   '
   Public Class FilterArguments
   Inherits BaseFilterArguments
      '
      ' This code uses the properties defined in Class to configure filter properties.
      ' 
      Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
         Get
            ' Returns 0 when no Id filter has been set.
            Return GetFilterValue(TABLE_NAME, "PackJobToGraderDropID", 0)
         End Get
         Set(ByVal Value As Integer)
            ' The operator argument picks the comparison, as DeletedDate(">=") does in the By...
            ' helpers.
            SetFilter(TABLE_NAME, "PackJobToGraderDropID", DbType.Int32, Value, arithOperator)
         End Set
      End Property


      Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
         End Set
      End Property


      Public Property GraderDropId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, "GraderDropID", 0)
         End Get
         Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "GraderDropID", DbType.Int32, Value, arithOperator)
         End Set
      End Property


      Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date 'datetime
         Get
            ' Returns Date.MinValue when no DeletedDate filter has been set.
            Return GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
         End Get
         Set(ByVal Value As Date)
            SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Sets a from/to range on DeletedDate instead of a single comparison.
      ''' </summary>
      Public Overloads Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
         SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
      End Sub


      Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date 'datetime
         Get
            Return GetFilterValue(TABLE_NAME, "CreatedDateTime", Date.MinValue)
         End Get
         Set(ByVal Value As Date)
            SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
         End Set
      End Property

      Public Overloads Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
         SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
      End Sub


      Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
         Get
            Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
         End Get
         Set(ByVal value As Byte())
            SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Every new FilterArguments starts with the default DeletedDate parameter. Callers that
      ''' build a new one inherit it unless they clear it.
      ''' </summary>
      Public Sub New()
         MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

      End Sub

   End Class

   ''' <summary>
   ''' Column name constants. Id and PackJobToGraderDropId name the same column, so ToArray lists it
   ''' only once.
   ''' </summary>
   Public Class FieldNames

      Public Const Id As String = "PackJobToGraderDropID"
      Public Const PackJobToGraderDropId As String = "PackJobToGraderDropID"
      Public Const PackJobId As String = "PackJobID"
      Public Const GraderDropId As String = "GraderDropID"
      Public Const DeletedDate As String = "DeletedDate"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

      Public Const OpenRecordSelect As String = _
    "SELECT  PackJobToGraderDropID, PackJobID, GraderDropID, DeletedDate, CreatedDateTime, ConcurTimeStamp " & _
    "FROM [dbo].[PackJobToGraderDrop]"

      ''' <summary>
      ''' The order matches OPEN_RECORD_SELECT and mDataTableInit. InitDataRow and GetFieldNames
      ''' both use this list.
      ''' </summary>
      Public Shared Function ToArray() As String()
         Dim fields As New List(Of String)
         fields.Add(Id)
         fields.Add(PackJobId)
         fields.Add(GraderDropId)
         fields.Add(DeletedDate)
         fields.Add(CreatedDateTime)
         fields.Add(ConcurTimeStamp)

         Return fields.ToArray
      End Function

   End Class

End Class
