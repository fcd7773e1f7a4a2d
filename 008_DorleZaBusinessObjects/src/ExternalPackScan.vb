' Maps rows of the [dbo].[ExternalPackScan] table onto a business object whose values all live in
' one DataRow, mDataRow, which every property reads and writes. Each row holds a pack number, a
' weight, a processed flag, a soft-delete date and a concurrency stamp. Open, save, delete and
' list calls either forward to mSysArgs.DalvaVanProvider for WCF and Web API clients, or build SQL
' locally through the inherited Data helpers and the nested FilterArguments, which adds one WHERE
' condition per column. A local save runs ValidateRecord, then a timestamp check, then an insert
' or an update keyed on OldId and ConcurTimeStamp, and reads the new Id and stamp back from output
' parameters.
Option Strict Off
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Math

''' <summary>
''' An instance starts empty, is reset by AddNew, or is filled by OpenRecord, OpenRecordByDataRow or
''' RecordData. The pair mbIsNew and OldId decides whether SaveRecord inserts or updates, and which
''' database row an update targets, so both must stay consistent with mDataRow.
''' </summary>
<DataContract>
Public Class ExternalPackScan
   Inherits BaseBusinessClass

   ''' <summary>
   ''' This is the same text as the PackNumber column name. That lets it serve as the DisplayMember,
   ''' as the column key in FilterArguments.PackNumber and as a Case label in GetPropertysFieldName.
   ''' </summary>
   Public Const DISPLAY_FIELDNAME = "PackNumber"
   Public Const ClassNameToText As String = "External Pack Scan"
   ''' <summary>
   ''' Every filter condition and every RadPropertyKey attribute in the class is keyed by this
   ''' bracketed, schema-qualified name, so filters set through FilterArguments must use exactly
   ''' this text.
   ''' </summary>
   Public Const TABLE_NAME As String = "[dbo].[ExternalPackScan]"
   Public SkipDbUniquesness As Boolean

   ''' <summary>
   ''' ValidateRecordUsingDatabase attaches this message to the ConcurTimeStamp field when the stamp
   ''' held in memory no longer matches the stored row.
   ''' </summary>
   Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

   ''' <summary>
   ''' ListAsDataTable returns only the key and the pack number, with PackNumber aliased as [Pack
   ''' Number] for display. It passes this text to Data.CreateCommand together with
   ''' LIST_SQL_ORDER_BY and the WHERE text built from the filter.
   ''' </summary>
   Private Const LIST_SQL As String = "SELECT ExternalPackScanId, PackNumber As [Pack Number] FROM [dbo].[ExternalPackScan]"
   Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackNumber"

   Public Overloads Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
      Return New FilterArguments
   End Function

   ''' <summary>
   ''' Translates a property name, taken from a MemberInfo, into its column name; for example "ID"
   ''' becomes ExternalPackScanId. Any property not listed throws NotSupportedException, so a new
   ''' property must get a Case here before it can appear in a filter expression.
   ''' </summary>
   Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
      Dim propertyName As String = m.Name
      Select Case propertyName
         Case "ID" : Return ExternalPackScan.FieldNames.ExternalPackScanId
         Case DISPLAY_FIELDNAME : Return ExternalPackScan.FieldNames.PackNumber
         Case "Weight" : Return ExternalPackScan.FieldNames.Weight
         Case "DeletedDate" : Return ExternalPackScan.FieldNames.DeletedDate
         Case "CreatedDateTime" : Return ExternalPackScan.FieldNames.CreatedDateTime
         Case "ConcurTimeStamp" : Return ExternalPackScan.FieldNames.ConcurTimeStamp
         Case "Processed" : Return ExternalPackScan.FieldNames.Processed
         Case Else
            Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
      End Select
   End Function

#Region " Overrides "

   Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
      Get
         Return False
      End Get
   End Property

   ''' <summary>
   ''' Delegates to UniqueDescription, so a record with PackNumber "AB12" prints as "AB12".
   ''' </summary>
   Public Overrides Function ToString() As String
      Return UniqueDescription
   End Function

   ''' <summary>
   ''' The description is built from PackNumber alone. Two records with the same pack number
   ''' therefore describe themselves identically.
   ''' </summary>
   Public Overrides ReadOnly Property UniqueDescription As String
      Get
         Dim str As New System.Text.StringBuilder
         If str.Length > 0 Then str.Append(", ")
         str.Append(PackNumber)
         Return str.ToString
      End Get
   End Property

   ''' <summary>
   ''' An empty FindMember names no column for find operations on this type.
   ''' </summary>
   Public Overrides ReadOnly Property FindMember() As String
      Get
         Return ""
      End Get
   End Property

   ''' <summary>
   ''' The primary key and the value member are the same identity column. Bound lists therefore
   ''' carry ExternalPackScanId as the selected value and show the DisplayMember text.
   ''' </summary>
   Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
      Get
         Return FieldNames.ExternalPackScanId
      End Get
   End Property

   Public Overrides ReadOnly Property ValueMember() As String
      Get
         Return FieldNames.ExternalPackScanId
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

   ''' <summary>
   ''' A DBNull key is reported as 0, so an unsaved or blank row gives ID = 0, which OpenRecord and
   ''' DeleteRecord treat as "not specified". The setter stores Nothing and DBNull alike as DBNull.
   ''' </summary>
   Public Overrides Property ID() As Object
      Get
         If IsDBNull(mDataRow(FieldNames.ExternalPackScanId)) Then Return 0
         Return mDataRow(FieldNames.ExternalPackScanId)
      End Get
      Set(value As Object)
         If value Is Nothing Then
            mDataRow(FieldNames.ExternalPackScanId) = DBNull.Value
         ElseIf IsDBNull(value) Then
            mDataRow(FieldNames.ExternalPackScanId) = DBNull.Value
         Else
            mDataRow(FieldNames.ExternalPackScanId) = value
         End If
      End Set
   End Property

#End Region

   ''' <summary>
   ''' The setter trims the value before storing it, so " AB12 " is stored as "AB12". A value of
   ''' only spaces becomes "", and VB's Trim turns Nothing into "". ValidateRecord rejects both.
   ''' </summary>
   <DisplayName("Pack Number")>
   <RadPropertyKey(TABLE_NAME, FieldNames.PackNumber)>
   <StringLength(10)>
   <Required(ErrorMessage:="Pack Number is required")>
   Public Property PackNumber As String
      Get
         Return mDataRow(FieldNames.PackNumber)
      End Get
      Set(value As String)
         mDataRow(FieldNames.PackNumber) = Trim(value)
      End Set
   End Property

   ''' <summary>
   ''' Zero is both the column default from mDataTableInit and the value ValidateRecord treats as
   ''' "Weight must be specified". A scan with no weight set therefore cannot be saved locally.
   ''' </summary>
   <DisplayName("Weight")>
   <RadPropertyKey(TABLE_NAME, FieldNames.Weight)>
   <StringLength(12)>
   <Required(ErrorMessage:="Weight is required")>
   Public Property Weight As Decimal
      Get
         Return mDataRow(FieldNames.Weight)
      End Get
      Set(value As Decimal)
         mDataRow(FieldNames.Weight) = value
      End Set
   End Property

   ''' <summary>
   ''' Date.MinValue is normalised to Constants.EmptyDateValue. Any other value sets
   ''' RecordIsDeleted, so assigning a real date marks the record deleted and assigning
   ''' EmptyDateValue clears the flag, as ReActivateRecord relies on.
   ''' </summary>
   <DisplayName("Deleted Date")>
   <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
   Public Property DeletedDate As Date
      Get
         Return mDataRow(FieldNames.DeletedDate)
      End Get
      Set(value As Date)
         If value = Date.MinValue Then value = Constants.EmptyDateValue
         RecordIsDeleted = If(value <> Constants.EmptyDateValue, True, False)
         mDataRow(FieldNames.DeletedDate) = value
      End Set
   End Property

   ''' <summary>
   ''' Only AddNew or loaded data fill this column; nothing writes it afterwards. A DBNull value is
   ''' returned as Nothing, which for a VB Date is Date.MinValue.
   ''' </summary>
   <DisplayName("Created Date Time")>
   <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
   Public ReadOnly Property CreatedDateTime As Date
      Get
         If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
         Return mDataRow(FieldNames.CreatedDateTime)
      End Get
   End Property

   ''' <summary>
   ''' The stamp read on open goes back to the database on update as an InputOutput parameter and is
   ''' replaced by the value the save returns. A DBNull column comes back as Nothing.
   ''' </summary>
   <DisplayName("Concur Time Stamp")>
   <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
   <UIHint("HiddenInput")>
   Public Overrides Property ConcurTimeStamp As Byte()
      Get
         If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
         Return mDataRow(FieldNames.ConcurTimeStamp)
      End Get
      Set(value As Byte())
         mDataRow(FieldNames.ConcurTimeStamp) = value
      End Set
   End Property

   ''' <summary>
   ''' GetUnprocessedExternalPackScans selects rows where this flag is false. SetProcessed sets it
   ''' to 1 directly in the database, without going through this property.
   ''' </summary>
   <DisplayName("Processed")>
   <RadPropertyKey(TABLE_NAME, FieldNames.Processed)>
   <UIHint("CheckBox")>
   Public Property Processed As Boolean
      Get
         Return mDataRow(FieldNames.Processed)
      End Get
      Set(value As Boolean)
         mDataRow(FieldNames.Processed) = value
      End Set
   End Property

   ''' <summary>
   ''' Replaces mDataRow with a default row. Setting OldId to 0 and mbIsNew to True makes the next
   ''' SaveRecord an insert. CreatedDateTime is not in the INSERT column list, so the Date.Now set
   ''' here stays in the in-memory row only.
   ''' </summary>
   Public Overrides Sub AddNew()
      mbIsNew = True
      OldId = 0
      RecordIsDeleted = False
      mDataRow = CreateDataRow()
      mDataRow(FieldNames.CreatedDateTime) = Date.Now
      mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
   End Sub

   ''' <summary>
   ''' Keeps every field value but clears the key and OldId, so the next save inserts a copy. The
   ''' stamp left in the row is not sent, because inserts bind ConcurTimeStamp as an output
   ''' parameter only.
   ''' </summary>
   Public Overrides Sub Clone()
      mbIsNew = True
      OldId = 0 'Force Insert when we do our save.
      mDataRow(FieldNames.ExternalPackScanId) = 0
   End Sub

   Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
      Return MyBase.RecordExists(filterArgs)
   End Function

   ''' <summary>
   ''' A DBNull value answers False without a query. Any other value is converted with CInt and
   ''' checked as an Id equality filter through the IFilterArguments overload, so a non-numeric
   ''' value throws.
   ''' </summary>
   Public Overrides Function RecordExists(value As Object) As Boolean
      If IsDBNull(value) Then Return False
      Dim filterArgs As New FilterArguments
      With filterArgs
         .ClearFilterParameters()
         '  ... WHERE FIELD = VALUE
         .Id("=") = CInt(value)
         Return RecordExists(CType(filterArgs, IFilterArguments))
      End With
   End Function

   ''' <summary>
   ''' Builds a throwaway instance on the same mSysArgs and transaction only to take a new row from
   ''' its table, which carries the column defaults set in mDataTableInit. That row and the full
   ''' field list go to the base overload.
   ''' </summary>
   Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
      Dim sourceRow As DataRow = New ExternalPackScan(mSysArgs, mDbTransaction).mDataTable.NewRow
      InitDataRow(dataRow, sourceRow, FieldNames.ToArray)
   End Sub

   ''' <summary>
   ''' The lookup is done by the base class's generic GetIdByCode, typed here to return Integer.
   ''' </summary>
   Public Function GetIdByCode(ByVal value As String) As Integer
      Return MyBase.GetIdByCode(Of Integer)(value)
   End Function

   Public Overrides Function GetFieldNames() As String()
      Return FieldNames.ToArray
   End Function

   ''' <summary>
   ''' A value that converts to 0 fails without a query; CInt(Nothing) is also 0. Any other value
   ''' becomes an Id equality filter opened through OpenRecordByFilterArguments.
   ''' </summary>
   Public Overrides Function OpenRecord(value As Object) As IMethodResult
      '    ... OPEN RECORD FOR SPECIFIED VALUE
      If CInt(value) = 0 Then
         Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
      Else
         Dim filterArgs As New FilterArguments
         With filterArgs
            .ClearFilterParameters()
            '  ... WHERE FIELD = VALUE
            .Id("=") = CInt(value)
            Return OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
         End With
      End If
   End Function

   Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
      '    ... OPEN RECORD USING THE SPECIFIED FILTER ARGUMENTS
      Return MyBase.OpenRecordByFilterArguments(filterArgs)
   End Function

   '   METHODS FOR THE GETTING/SAVING/DELETION OF THIS CLASS 
   Public Function OpenRecordByPackNumber(packNumber As String) As IMethodResult
      'OPEN RECORD FOR SPECIFIED PACK NUMBER
      Dim filterArgs As New FilterArguments
      ' The pack number is matched exactly as given. It is not trimmed here, unlike values written
      ' through the PackNumber setter.
      With filterArgs
         .ClearFilterParameters()
         '  ... WHERE FIELD = PACK NUMBER
         .PackNumber("=") = packNumber
         Return OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
      End With
   End Function

   ''' <summary>
   ''' Runs the same equality filter as OpenRecordByPackNumber but only asks whether a matching row
   ''' exists, leaving this object's row unchanged.
   ''' </summary>
   Public Function RecordExistsForPackNumber(packNumber As String) As Boolean
      Dim filterArgs As New FilterArguments
      With filterArgs
         .ClearFilterParameters()
         '  ... WHERE FIELD = PACK NUMBER
         .PackNumber("=") = packNumber
         Return RecordExists(CType(filterArgs, IFilterArguments))
      End With
   End Function

   Public Overrides Function SaveRecord() As IMethodResult
      '    ... SAVE THE CURRENT RECORD
      Return MyBase.SaveRecord()
   End Function

   ''' <summary>
   ''' The action recorded for audit and events is AddingNew when mbIsNew is set, otherwise
   ''' Updating. A local save runs in a fixed order: validation, then the timestamp check, then the
   ''' command, then the Id and stamp refresh, then audit, then AcceptChanges, then the broadcast.
   ''' </summary>
   Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
      '    ... SAVE THE CURRENT RECORD
      Dim mRet As New MethodResult
      Dim mAction As IObjectEvents.zalbeRexAction
      If mbIsNew = True Then
         mAction = IObjectEvents.zalbeRexAction.AddingNew
      Else
         mAction = IObjectEvents.zalbeRexAction.Updating
      End If

      Select Case mSysArgs.ClientType
         ' Remote clients hand the save to DalvaVanProvider. The local validation, concurrency
         ' check and audit below do not run on this path, and events are broadcast only after a
         ' successful save.
         Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebApiService
            Dim rResult As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), rResult.ErrorMessage) Then
               If broadCastEvents Then Call Broadcast(mAction, ID)
               rResult.Result = IMethodResult.MethodResultStatus.Good
            Else
               rResult.Result = IMethodResult.MethodResultStatus.Exception
            End If
            Return rResult
         Case Else
            ' The flag is cleared at the start so a flag left by an earlier failed save does not
            ' carry over. It is set again only when the command matches no row.
            ReOpenRequired = False
            ' Field rules and the database stamp check both add to the same list. Any error
            ' returns before a command is built, so nothing is written.
            Dim Errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
            Me.ValidateRecordUsingDatabase(Errors)

            If Errors.Count > 0 Then
               Return New MethodResult(Errors)
            Else
               ' When HasChanges is false, the save returns Good without running any SQL, audit or
               ' broadcast.
               If HasChanges Then
                  Try

                     Dim mDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                     Dim rowsAffected = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mDbCommand)
                     ' Zero rows affected means no row matched the Id and stamp in the WHERE
                     ' clause, because it was changed or removed after it was read. The result is
                     ' NotFound and ReOpenRequired tells the caller to reload.
                     If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NotFound)
                     Else

                        ' For an insert, the key comes from the ReturnId output that
                        ' SCOPE_IDENTITY fills. For both inserts and updates, the stamp is read
                        ' back from the ConcurTimeStamp parameter, so the next update compares
                        ' against the stored value.
                        If mbIsNew Then mDataRow(FieldNames.ExternalPackScanId) = CInt(mDb.GetParameterValue(mDbCommand, "ReturnId"))
                        If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(mDbCommand, FieldNames.ConcurTimeStamp)

                        ' Audit runs after the key is known and before AcceptChanges, while the
                        ' row still holds its pending changes.
                        SaveRecordAudit(mAction)

                        'commit newly entered and existing data to memory resident table
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Call Broadcast(mAction, ID)
                        ' Setting OldId to the saved ID makes the next update's WhereId target
                        ' this row, and clearing mbIsNew makes that next save an update.
                        OldId = ID
                        mbIsNew = False
                        mRet.Result = IMethodResult.MethodResultStatus.Good
                     End If
                  Catch ex As Exception
                     ' An exception leaves mbIsNew and OldId unchanged, so retrying the save
                     ' repeats the same insert or update.
                     mRet = New MethodResult("Error Saving External Pack Scan", ex)
                  End Try
                  Return mRet
               End If
               '  No Changes - so just return true
               Return New MethodResult(IMethodResult.MethodResultStatus.Good)
            End If
      End Select

   End Function

   ''' <summary>
   ''' Remote clients forward the whole call to DalvaVanProvider. Locally, checked ids lead to an
   ''' insert when no row with that Id exists, and unchecked ids lead to a forced delete when one
   ''' does. The first non-Good result stops processing, and saves or deletes already done are left
   ''' in place.
   ''' </summary>
   Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject,
                                                 ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object,
                                                 ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebApiService
            Dim rResult As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rResult.ErrorMessage) Then
               rResult.Result = IMethodResult.MethodResultStatus.Good
            Else
               rResult.Result = IMethodResult.MethodResultStatus.Exception
            End If
            Return rResult
         Case Else
            '   It is assumed that records already exist in tables that are lists i.e. countries, colours, etc
            '   and that this record has a one to many relationship with that table if a record exists
            '   for each checked value and doesn't otherwise.
            Dim datParentId As Integer = parentId
            Dim filterArgs As New FilterArguments
            With filterArgs
               For i As Integer = 0 To checkedValues.Length - 1
                  ' Each element is converted implicitly to Integer under Option Strict Off. An
                  ' element that cannot be converted throws before any filter is built.
                  Dim listId As Integer = checkedValues(i)
                  '    ... Add record if it doesn't exist otherwise do nothing.
                  .ClearFilterParameters()
                  .Id("=") = listId
                  If RecordExists(CType(filterArgs, IFilterArguments)) = False Then
                     ' AddNew overwrites this object's current row with defaults. The saved record
                     ' therefore carries those defaults, and SaveRecord(False) still runs
                     ' ValidateRecord and skips broadcasting.
                     Me.AddNew()
                     Dim result As IMethodResult = Me.SaveRecord(False)
                     If result.Result <> IMethodResult.MethodResultStatus.Good Then
                        Return result
                     End If
                  End If
               Next
               For i As Integer = 0 To unCheckedValues.Length - 1
                  Dim listId As Integer = unCheckedValues(i)
                  '    ... Delete record if it exists otherwise do nothing.
                  .ClearFilterParameters()
                  .Id("=") = listId
                  If RecordExists(CType(filterArgs, IFilterArguments)) = True Then
                     ' EnforceDelete is set before the delete and stays set on this object once
                     ' the call has ended.
                     Me.EnforceDelete = True
                     Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), False, True)
                     If result.Result <> IMethodResult.MethodResultStatus.Good Then
                        Return result
                     End If
                  End If
               Next
            End With

            Return New MethodResult(IMethodResult.MethodResultStatus.Good)

      End Select
   End Function

   Public Overrides ReadOnly Property HasChanges() As Boolean
      Get
         Return MyBase.HasChanges
      End Get
   End Property

   ''' <summary>
   ''' The insert or update is chosen by mbIsNew, while the stamp parameter's direction follows
   ''' bIsInsert. SaveRecord passes mbIsNew as bIsInsert, so the two agree on that path.
   ''' </summary>
   Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
      Dim strSQL As System.Data.Common.DbCommand
      If mbIsNew Then
         strSQL = CreateInsertDbCommand(myDb)
      Else
         strSQL = CreateUpdateDbCommand(myDb)
      End If
      SaveRecordDbCommandCreateAddParameters(myDb, strSQL, bIsInsert)
      Return strSQL
   End Function

   Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
      Dim strSQL As New System.Text.StringBuilder
      strSQL.Append("INSERT INTO [dbo].[ExternalPackScan](")

      strSQL.Append("PackNumber")
      strSQL.Append(", Weight")
      strSQL.Append(", DeletedDate")
      strSQL.Append(", Processed")
      strSQL.Append(") VALUES(")

      strSQL.Append(" @PackNumber")
      strSQL.Append(", @Weight")
      strSQL.Append(", @DeletedDate")
      strSQL.Append(", @Processed")
      strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ExternalPackScan] WHERE ExternalPackScanId= SCOPE_IDENTITY()")

      Return myDb.GetSqlStringCommand(strSQL.ToString)
   End Function

   ''' <summary>
   ''' The WHERE clause requires both the Id and the stamp to match. If a row is read with stamp S
   ''' and another user saves it first, the stored stamp differs from S and this update matches no
   ''' row.
   ''' </summary>
   Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
      Dim strSQL As New System.Text.StringBuilder
      strSQL.Append("UPDATE [dbo].[ExternalPackScan] SET ")
      strSQL.Append(SaveRecordUpdateSQLGet())
      strSQL.Append(" WHERE ExternalPackScanId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
      strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ExternalPackScan] WHERE ExternalPackScanId=@WhereId")

      Dim mCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
      ' WhereId is bound from OldId, not ID, so the update targets the row as it was loaded even
      ' if the key in memory has been changed.
      myDb.AddInParameter(mCmd, "WhereId", DbType.Int32, OldId)
      Return mCmd
   End Function

   ''' <summary>
   ''' Parameter names equal the column names, so they line up with the @ placeholders in the INSERT
   ''' text and in the SET list. The same four values are bound for inserts and updates.
   ''' </summary>
   Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
      '    ... ADD PARAMETERS TO OUR INSERT/UPDATE COMMAND
      myDb.AddInParameter(myDbCommand, FieldNames.PackNumber, DbType.String, PackNumber)
      myDb.AddInParameter(myDbCommand, FieldNames.Weight, DbType.Decimal, Weight)
      myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
      myDb.AddInParameter(myDbCommand, FieldNames.Processed, DbType.Boolean, Processed)

      ' The command is cast directly to SqlCommand to add a typed binary parameter, so this path
      ' requires the SQL Server provider; any other command type raises an InvalidCastException.
      Dim param As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
      If bIsInsert Then
         '   Inserting - ConcurTimeStamp field will be passed in to ExecuteNonQuery() 
         '   as an output parameter. Retrieve the current ConcurTimeStamp here
         param.Direction = ParameterDirection.Output
      Else
         '   Updating - pass the ConcurTimeStamp value to ExecuteNonQuery() as 
         '   an input parameter.
         param.Direction = ParameterDirection.InputOutput
         param.Value = ConcurTimeStamp
      End If
      ' ReturnId is always bound as an output. The INSERT fills it from SCOPE_IDENTITY() and the
      ' UPDATE from @WhereId, and SaveRecord reads it only for inserts.
      myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

   End Sub

   ''' <summary>
   ''' Checks only the in-memory values and needs no database access. PackNumber that is Nothing or
   ''' "" and Weight equal to 0 each add one error keyed by its column name.
   ''' </summary>
   Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
      Dim Errors As New List(Of IValidateRecordResult)

      If String.IsNullOrEmpty(PackNumber) Then
         Errors.Add(New ValidateRecordResult(FieldNames.PackNumber, "Pack Number must be specified."))
      End If
      If Weight = 0 Then
         Errors.Add(New ValidateRecordResult(FieldNames.Weight, "Weight must be specified."))
      End If

      Return Errors
   End Function

   ''' <summary>
   ''' Overridable so a derived type can add further database checks. Here the stamp comparison is
   ''' the only one.
   ''' </summary>
   Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
      If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
   End Sub

   ''' <summary>
   ''' The ConcurTimeStamp constant is non-empty, so the refetch branch runs here. It filters on
   ''' OldId and the stamp held in memory, and the base overload decides whether a matching row
   ''' exists.
   ''' </summary>
   Public Overrides Function IsTimeStampCurrent() As Boolean
      If FieldNames.ConcurTimeStamp.Length = 0 Then
         '   No ConcurTimeStamp field available
         Return True
      Else
         '   Refetch the record using the version we have stored in the database
         Dim filterArgs As New FilterArguments
         With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
         End With
         Return IsTimeStampCurrent(CType(filterArgs, IFilterArguments))
      End If
   End Function

   ''' <summary>
   ''' Remote clients forward the delete and broadcast only on success. Locally the record is opened
   ''' first, already-deleted rows return Good unless EnforceDelete is set, DeleteRecordOK and
   ''' DeleteChildren must each return Good, and then the delete command runs for the Id.
   ''' </summary>
   Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
      '    ... Delete a record and the children of this record. Only delete children here whose
      '    ... records are specific to this parent (eg if this is an order and the children are
      '    ... order details which are specific to this order). 
      If value.Equals(0) Then
         Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where ExternalPackScanId has not been specified.")
      Else
         Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebApiService
               Dim rResult As New MethodResult
               If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, Me.EnforceDelete, rResult.ErrorMessage) Then
                  If broadCastEvents Then Call Broadcast(IObjectEvents.zalbeRexAction.Deleting, value)
                  rResult.Result = IMethodResult.MethodResultStatus.Good
               Else
                  rResult.Result = IMethodResult.MethodResultStatus.Exception
               End If
               Return rResult
            Case Else
               Try
                  '   Open our record so we can delete it.
                  Dim mRes As IMethodResult = OpenRecord(value)

                  '   If the record has already been previously deleted, just return it: the objective has already been achieved
                  If mRes.Result = IMethodResult.MethodResultStatus.Good AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Good)
                  ' A failed open, for example no row with that Id, is returned unchanged before
                  ' any delete check runs.
                  If mRes.Result <> IMethodResult.MethodResultStatus.Good Then Return mRes

                  '   Now check whether this record can be deleted.
                  mRes = DeleteRecordOK(value, True) 'If ignoreWarnings is set to false, warning messages will be returned
                  If mRes.Result <> IMethodResult.MethodResultStatus.Good Then Return mRes

                  '   Delete all the sub children of this record child (ie only delete related records whose ID field is specific to this parent
                  '   eg if this is an order and the children are order details which are specific to this order). 
                  mRes = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                  If mRes.Result <> IMethodResult.MethodResultStatus.Good Then Return mRes

                  '   We need to do a 'soft' delete and just mark the record as deleted
                  Dim filterArgs As New FilterArguments()
                  With filterArgs
                     .ClearFilterParameters()
                     .Id("=") = value
                  End With
                  ' The delete command comes from the base CreateDeleteDbCommand, built for an Id
                  ' equality filter. The number of rows affected is not checked here.
                  Using mCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(CType(filterArgs, IFilterArguments))
                     Data.ExecuteNonQuery(mSysArgs, mDbTransaction, mCmd)
                  End Using

                  ' The flag is set, the audit written and the event broadcast only after the
                  ' command has run without throwing.
                  RecordIsDeleted = True
                  Call DeleteRecordAudit()
                  If broadCastEvents Then Call Broadcast(IObjectEvents.zalbeRexAction.Deleting, value)
                  Return New MethodResult(IMethodResult.MethodResultStatus.Good)
               Catch ex As Exception
                  If TypeOf ex Is System.Data.SqlClient.SqlException Then
                     ' Number is the SQL Server error number, 547 for a constraint conflict.
                     ' Matching exceptions are reported with the foreign key constraint
                     ' message.
                     If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                     End If
                  End If
                  ' Any other exception, including SqlException numbers other than the one handled
                  ' above, is wrapped with the record type name and its message.
                  Return New MethodResult("Error Deleting 'External Pack Scan' Record: " & ex.Message, ex)
               End Try
         End Select
      End If
   End Function

   ''' <summary>
   ''' Remote clients ask the provider, which can return both an error and a warning. Locally the
   ''' result starts as Failed: an error message returns it as is, ignoreWarnings returns Good, and
   ''' a warning message returns Failed so the caller can show it.
   ''' </summary>
   Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebApiService
            Dim rResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, rResult.ErrorMessage, rResult.WarningMessage, ignoreWarnings) Then
               rResult.Result = IMethodResult.MethodResultStatus.Good
            Else
               rResult.Result = IMethodResult.MethodResultStatus.Failed
            End If
            Return rResult
         Case Else
            Dim objectName As String = Me.ClassNameAsWords
            Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

            If Len(result.ErrorMessage) > 0 Then Return result
            If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Good)

            If Len(result.WarningMessage) > 0 Then
               Return result
            Else
               result.Result = IMethodResult.MethodResultStatus.Good
               Return result
            End If
      End Select
   End Function

   ''' <summary>
   ''' Ids are deleted by the base overload using a fresh instance built from mSysArgs, passed as
   ''' the IDataObject.
   ''' </summary>
   Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), broadCastEvents As Boolean,
                                                ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
      Return DeleteRecordsByIds(CType(New ExternalPackScan(mSysArgs), IDataObject), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
   End Function

   ''' <summary>
   ''' The filter adds no conditions of its own beyond those its constructor sets. Deletes run
   ''' without broadcasting and without ignoring warnings.
   ''' </summary>
   Public Overrides Function DeleteAllRecords() As IMethodResult
      Dim filterArgs As New FilterArguments
      Return DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), False, False)
   End Function

   '   Delete all the sub children of this record child (ie only delete related records whose ID field is specific to this parent
   '   eg if this is an order and the children are order details which are specific to this order). 
   Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
      ' Nothing is deleted here, so the result is always Good and DeleteRecord moves straight on.
      Try
         Return New MethodResult(IMethodResult.MethodResultStatus.Good)
      Catch ex As Exception
         Return New MethodResult("Error deleting child records for External Pack Scan", ex)
      End Try
   End Function

   ''' <summary>
   ''' Returns a new filter, cleared of its parameters when EnforceDelete is set.
   ''' </summary>
   Private Function GetDeleteFilterArguments() As FilterArguments
      '   Get generic filter arguments we can use in all instances
      Dim filterArgs As New FilterArguments
      If EnforceDelete Then filterArgs.ClearFilterParameters()

      Return filterArgs
   End Function

   ''' <summary>
   ''' Works on a separate instance so this object's row is unchanged. It opens the record, clears
   ''' DeletedDate, which also clears RecordIsDeleted, and saves. A failed open or save throws
   ''' ApplicationException with the result's message.
   ''' </summary>
   Public Overrides Sub ReActivateRecord(ByVal value As Object)
      Dim hasDeletedDate As Boolean = (FieldNames.DeletedDate.Length > 0)

      If hasDeletedDate Then
         Dim rec As New ExternalPackScan(mSysArgs, mDbTransaction)
         Dim mRes As IMethodResult = rec.OpenRecord(value)
         If mRes.Result <> IMethodResult.MethodResultStatus.Good Then Throw New ApplicationException(mRes.ErrorMessage)
         ' The deleted date minus one minute is passed on for child records. A record deleted at
         ' 10:30 gives 10:29.
         Dim originalDeletedDate As Date = rec.DeletedDate.AddMinutes(-1)
         rec.DeletedDate = Constants.EmptyDateValue
         mRes = rec.SaveRecord()
         If mRes.Result <> IMethodResult.MethodResultStatus.Good Then Throw New ApplicationException(mRes.ErrorMessage)

         ReActivateChildRecords(value, originalDeletedDate)
      End If
   End Sub

   ''' <summary>
   ''' The body is empty, so no child rows are reactivated for this type.
   ''' </summary>
   Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
   End Sub

   ''' <summary>
   ''' Filters on Processed = False through the inherited connection and transaction. The rows are
   ''' read at once and returned in memory.
   ''' </summary>
   Public Function GetUnprocessedExternalPackScans() As IEnumerable(Of ExternalPackScan)
      Dim filter = New FilterArguments()
      filter.Processed("=") = False
      Return Me.ExternalPackScans(CType(filter, IFilterArguments))
   End Function

   ''' <summary>
   ''' Bypasses mSysArgs and opens its own SqlConnection with the given connection string. Each row
   ''' becomes an object built with the parameterless constructor and AddNew, so it gets Date.Now as
   ''' CreatedDateTime and an empty DeletedDate.
   ''' </summary>
   Public Function GetUnprocessedExternalPackScans(ByVal connectionString As String) As IEnumerable(Of ExternalPackScan)
      Try
         Dim records As List(Of ExternalPackScan) = New List(Of ExternalPackScan)()

         Using connection As New SqlConnection(connectionString)
            connection.Open()
            Dim sql As String = "SELECT * FROM ExternalPackScan WHERE Processed = 0"

            Dim dt As New DataTable()
            Using adapter As New SqlDataAdapter(sql, connection)
               adapter.Fill(dt)
            End Using

            For Each row As DataRow In dt.Rows
               Dim scan = New ExternalPackScan()
               scan.AddNew()
               ' AddNew leaves mbIsNew True and OldId 0, so calling SaveRecord on these objects
               ' would insert rather than update.
               scan.ID = row("ExternalPackScanId")
               scan.PackNumber = row.NzStr(FieldNames.PackNumber)
               scan.Weight = row.NzDec(FieldNames.Weight)
               scan.Processed = row(FieldNames.Processed)
               records.Add(scan)
            Next
         End Using

         Return records
      Catch ex As Exception
         ' Any failure, such as a bad connection string, returns Nothing instead of an empty list,
         ' so callers must check for Nothing.
         Return Nothing
      End Try
   End Function

   ''' <summary>
   ''' Writes Processed = 1 for this object's ID over its own connection, outside any transaction
   ''' held in mDbTransaction. This object's Processed property keeps its loaded value.
   ''' </summary>
   Friend Sub SetProcessed(ByVal alternateConnectionString As String)
      Try
         Using connection As New SqlConnection(alternateConnectionString)
            connection.Open()
            Dim sql As String = "UPDATE ExternalPackScan SET Processed = 1 WHERE ExternalPackScanId = @ExternalPackScanId"

            Using command As New SqlCommand(sql, connection)
               command.CommandText = sql
               command.Parameters.AddWithValue("@ExternalPackScanId", Me.ID)
               command.ExecuteNonQuery()
            End Using
         End Using
      Catch ex As Exception
         Throw
      End Try
   End Sub

   Public Function ExternalPackScans() As IQueryable(Of ExternalPackScan)
      Dim filterArgs As New FilterArguments
      Return ExternalPackScans(CType(filterArgs, IFilterArguments))
   End Function

   ''' <summary>
   ''' The query runs immediately and the rows are copied into an array. AsQueryable then wraps that
   ''' array, so later LINQ operators run in memory, not in SQL.
   ''' </summary>
   Private Function ExternalPackScans(ByVal filterArgs As IFilterArguments) As IQueryable(Of ExternalPackScan)
      Dim result As New List(Of ExternalPackScan)

      Dim sql As String = "SELECT  ExternalPackScanId, PackNumber, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, Processed" &
                          " FROM [dbo].[ExternalPackScan]"
      Dim orderBy As String = String.Empty

      Dim dat As System.Data.DataTable
      ' The order-by text is empty, so the database chooses the row order.
      Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, orderBy)
         dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
      End Using

      Dim scan As ExternalPackScan

      For Each row As DataRow In dat.Rows
         ' Each row gets its own instance that shares this object's system arguments and
         ' transaction.
         scan = New ExternalPackScan(mSysArgs, Me.mDbTransaction)
         scan.OpenRecordByDataRow(row)
         result.Add(scan)
      Next

      Return result.ToArray().AsQueryable()
   End Function

   '   METHODS FOR FETCHING LISTS OF DATA, POPULATING CONTROLS ETC
   Public Overrides Function ListAsDataTable() As System.Data.DataTable
      '    ... RETURN SPECIFIC FIELDS FOR ALL RECORDS AS A DATATABLE
      Return ListAsDataTable(New FilterArguments)
   End Function

   Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
      '    ... RETURN SPECIFIC FIELDS FOR ALL RECORDS AS A DATATABLE
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebApiService
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
         Case Else
            Dim selectSQL As String
            Dim fromSQL As String
            Dim orderBySQL As String
            Dim whereSQL As String

            ' Only an empty OptionalStringArgument is supported. VB string comparison treats
            ' Nothing as "", so Nothing also takes the first branch, and any other value throws
            ' SystemException.
            Select Case filterArgs.OptionalStringArgument
               Case ""
                  selectSQL = LIST_SQL
                  orderBySQL = LIST_SQL_ORDER_BY
                  fromSQL = ""
               Case Else
                  Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select

            whereSQL = Data.CreateWhereFromArrayList(filterArgs)
            Using mCmd As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, fromSQL)
               Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, mCmd)
            End Using
      End Select
   End Function

   Public Overrides Function FetchListForComboControl() As System.Data.DataTable
      '    ... RETURN SPECIFIC FIELDS FOR ALL RECORDS AS A DATATABLE
      Return FetchListForComboControl(New FilterArguments)
   End Function

   ''' <summary>
   ''' Builds the same ID and [Pack Number] columns as the list query, sorted by pack number, and
   ''' passes them to the base overload. Unlike ListAsDataTable, it has no remote branch here.
   ''' </summary>
   Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
      Dim selectSQL As String
      Dim orderBySQL As String
      Dim fromSQL As String
      Dim whereSQL As String

      Select Case filterArgs.OptionalStringArgument
         Case ""
            fromSQL = ""
            orderBySQL = ""
            selectSQL = "SELECT  [dbo].[ExternalPackScan].ExternalPackScanId As [ID], [dbo].[ExternalPackScan].PackNumber AS [Pack Number]" &
            " FROM [dbo].[ExternalPackScan]"
            orderBySQL = " ORDER BY [dbo].[ExternalPackScan].PackNumber ASC"
         Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
      End Select

      whereSQL = Data.CreateWhereFromArrayList(filterArgs)
      Return Me.FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySQL, fromSQL)
   End Function

   ''' <summary>
   ''' A row is unique when no other row in the table has the same PackNumber. The name is first
   ''' passed through GetMappedFieldNames to get the table's column name.
   ''' </summary>
   Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
      Dim fldNames() As String = {FieldNames.PackNumber}
      fldNames = GetMappedFieldNames(fldNames)
      Return Data.IsRecordUniqueInDataTable(datTable, row, fldNames)
   End Function


   Public Overloads Overrides Function FetchList(filterArgs As IFilterArguments) As Object
      Dim orderBySQL As String = String.Empty
      Return FetchList(filterArgs, orderBySQL)
   End Function


   ''' <summary>
   ''' A Nothing filter is replaced by an empty one. The caller's orderBySql is passed through
   ''' unchanged, so an empty string leaves the order to the database.
   ''' </summary>
   Public Overloads Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
      If filterArgs Is Nothing Then filterArgs = New FilterArguments
      Dim selectSQL As String
      Dim fromSQL As String
      Select Case filterArgs.OptionalStringArgument
         Case ""
            selectSQL = "SELECT [dbo].[ExternalPackScan].ExternalPackScanId AS [ID], [dbo].[ExternalPackScan].PackNumber AS [Pack Number], " &
                         "[dbo].[ExternalPackScan].Weight AS [Weight], [dbo].[ExternalPackScan].DeletedDate AS [Deleted Date], " &
                         "[dbo].[ExternalPackScan].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[ExternalPackScan].Processed AS [Processed] FROM [dbo].[ExternalPackScan] "
            fromSQL = ""
         Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
      End Select
      Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
      '    ... The final parameter lets the user specify the order of the list
      Return FetchList(filterArgs, selectSQL, whereSQL, orderBySql, fromSQL)
   End Function

   ''' <summary>
   ''' No fetch names are defined locally, so every local call throws SystemException naming the
   ''' fetch and the type.
   ''' </summary>
   Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebApiService
            Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
         Case Else
            Select Case fetchName
               Case Else : Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
            End Select
      End Select
   End Function

   ''' <summary>
   ''' Locally no method names are supported. The call always returns False and sets errmsg.
   ''' </summary>
   Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebApiService
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
         Case Else
            Select Case methodName
               Case Else : errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            End Select
            Return False
      End Select
   End Function

   ''' <summary>
   ''' Locally no fetch names are supported. The call always returns False and sets errMsg.
   ''' </summary>
   Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.WCF, ISystemArguments.ClientTypeIndex.WebApiService
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)
         Case Else
            Select Case fetchName
               Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            End Select
            Return False
      End Select
   End Function

   ''' <summary>
   ''' Passes Nothing as the filter and returns a List of objects loaded as ExternalPackScans does.
   ''' </summary>
   Public Function ListAsExternalPackScans() As List(Of ExternalPackScan)
      Return ListAsExternalPackScans(Nothing)
   End Function

   Private Function ListAsExternalPackScans(ByVal filterArgs As IFilterArguments) As List(Of ExternalPackScan)

      Dim result As New List(Of ExternalPackScan)

      Dim sql As String = "SELECT  ExternalPackScanId, PackNumber, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, Processed" &
                          " FROM [dbo].[ExternalPackScan]"

      Dim orderBy As String = String.Empty

      Dim dat As System.Data.DataTable
      Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, orderBy)
         dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
      End Using

      Dim scan As ExternalPackScan

      For Each row As DataRow In dat.Rows
         scan = New ExternalPackScan(mSysArgs, Me.mDbTransaction)
         scan.OpenRecordByDataRow(row)
         result.Add(scan)
      Next

      Return result

   End Function

   ''' <summary>
   ''' Adds a DeletedDate &gt;= value condition. For example, a value of the first of a month
   ''' selects rows whose deleted date is on or after that midnight.
   ''' </summary>
   Public Function ExternalPackScansByDeletedDate(ByVal value As Date) As IQueryable(Of ExternalPackScan)
      Dim filterArgs As New FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
         Return ExternalPackScans(CType(filterArgs, IFilterArguments))
      End With
   End Function

   Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
      Dim filterArgs As New FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
         Return ListAsDataTable(CType(filterArgs, IFilterArguments))
      End With
   End Function

   Public Function ListAsExternalPackScansByDeletedDate(ByVal value As Date) As List(Of ExternalPackScan)
      Dim filterArgs As New FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
         Return ListAsExternalPackScans(CType(filterArgs, IFilterArguments))
      End With
   End Function

   Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
      Dim filterArgs As New FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
         Return FetchListForComboControl(CType(filterArgs, IFilterArguments))
      End With
   End Function

   ''' <summary>
   ''' Counts rows through the base RecordCount using the same DeletedDate &gt;= value condition as
   ''' the list methods above.
   ''' </summary>
   Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
      Dim filterArgs As New FilterArguments
      With filterArgs
         .DeletedDate(">=") = value
         Return RecordCount(CType(filterArgs, IFilterArguments))
      End With
   End Function

#Region " Constructors & overriden Construct/Destruct methods"

   Public Sub New()
      '   Parameterless constructor required if you also have a constructor with parameters. Probably a Good thing to have anyway
   End Sub

   Public Sub New(sysArgs As ISystemArguments)
      MyBase.New(sysArgs)
   End Sub

   Public Sub New(transaction As System.Data.Common.DbTransaction)
      MyBase.New(transaction)
   End Sub

   Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
      MyBase.New(sysArgs, transaction)
   End Sub

   Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
      MyBase.NewCommon(sysArgs, transaction)
      ClassNameAsWords = ClassNameToText
      UsesDeletedDate = True
      '    ... NEWCOMMON RUNS FOR AN OBJECT INITIALLY AND WHENEVER WE DO AN openrecord TO 
      '    ... INITIALISE IT AFTER THE OBJECT HAS PREVIOUSLY BEEN USED BUT MAY HAVE HAD A FREE CALL
      '    ... THIS IS A BETTER PLACE (THAN THE NEW CONSTRUCTOR) TO PLACE OUR INITIALISATION CODE
   End Sub

   ''' <summary>
   ''' Gives the same column list as FieldNames.OpenRecordSelect. The column order matches the
   ''' DataTable built in mDataTableInit.
   ''' </summary>
   Public Overrides Function GetOpenRecordSelect() As String
      Return "SELECT  ExternalPackScanId, PackNumber, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, Processed FROM [dbo].[ExternalPackScan]"
   End Function

   ''' <summary>
   ''' The setter creates a row if none exists, copies the dictionary into it, and sets OldId from
   ''' the loaded key. A key of 0 marks the object new, and any DeletedDate other than
   ''' EmptyDateValue marks it deleted.
   ''' </summary>
   Public Overrides Property RecordData As Dictionary(Of Object, Object)
      Get
         Return Data.DataRowToRecordData(mDataRow)
      End Get
      Set(value As Dictionary(Of Object, Object))
         If mDataRow Is Nothing Then NewData()
         Data.RecordDataToDataRow(value, mDataRow)
         OldId = ID
         mbIsNew = (CInt(mDataRow(FieldNames.ExternalPackScanId)) = 0)
         RecordIsDeleted = If(DeletedDate <> Constants.EmptyDateValue, True, False)
      End Set
   End Property

   ''' <summary>
   ''' Defines the in-memory schema: key 0, PackNumber "", Weight 0, DeletedDate EmptyDateValue and
   ''' Processed False. CreatedDateTime has no default, so a new row holds DBNull there until AddNew
   ''' sets it.
   ''' </summary>
   Protected Overrides Sub mDataTableInit()
      mDataTable = New DataTable
      With mDataTable
         .Columns.Add(New DataColumn(FieldNames.ExternalPackScanId, GetType(Integer)) With {.DefaultValue = 0})
         .Columns.Add(New DataColumn(FieldNames.PackNumber, GetType(String)) With {.DefaultValue = ""})
         .Columns.Add(New DataColumn(FieldNames.Weight, GetType(Decimal)) With {.DefaultValue = 0})
         .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
         .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
         .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
         .Columns.Add(New DataColumn(FieldNames.Processed, GetType(Boolean)) With {.DefaultValue = False})
      End With
   End Sub

#End Region

   ''' <summary>
   ''' Each property stores or reads one condition keyed by TABLE_NAME and a column name, with the
   ''' operator given as the optional index argument. For example, Processed("=") = False filters
   ''' unprocessed rows.
   ''' </summary>
   Public Class FilterArguments
      Inherits BaseFilterArguments

      Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(ExternalPackScan.TABLE_NAME, FieldNames.ExternalPackScanId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(ExternalPackScan.TABLE_NAME, FieldNames.ExternalPackScanId, DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Keyed by DISPLAY_FIELDNAME, which is the same text as the PackNumber column name.
      ''' </summary>
      Public Property PackNumber(Optional arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(ExternalPackScan.TABLE_NAME, ExternalPackScan.DISPLAY_FIELDNAME, "")
         End Get
         Set(ByVal value As String)
            SetFilter(ExternalPackScan.TABLE_NAME, ExternalPackScan.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property Weight(Optional arithOperator As String = "=") As Decimal
         Get
            Return GetFilterValue(Of Decimal)(ExternalPackScan.TABLE_NAME, FieldNames.Weight, 0)
         End Get
         Set(ByVal value As Decimal)
            SetFilter(ExternalPackScan.TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' The getter's fallback, #12:00:00 AM#, is a time-only literal, which VB reads as
      ''' Date.MinValue.
      ''' </summary>
      Public Property DeletedDate(Optional arithOperator As String = "=") As Date
         Get
            Return GetFilterValue(Of Date)(ExternalPackScan.TABLE_NAME, FieldNames.DeletedDate, #12:00:00 AM#)
         End Get
         Set(ByVal value As Date)
            SetFilter(ExternalPackScan.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Sets a from/to condition on DeletedDate through the base SetDateRange.
      ''' </summary>
      Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
         SetDateRange(ExternalPackScan.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
      End Sub

      Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
         Get
            Return GetFilterValue(Of Date)(ExternalPackScan.TABLE_NAME, FieldNames.CreatedDateTime, #12:00:00 AM#)
         End Get
         Set(ByVal value As Date)
            SetFilter(ExternalPackScan.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
         End Set
      End Property

      Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
         SetDateRange(ExternalPackScan.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
      End Sub

      Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
         Get
            Return GetFilterValue(Of Byte())(ExternalPackScan.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
         End Get
         Set(ByVal value As Byte())
            SetFilter(ExternalPackScan.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
         End Set
      End Property

      Public Property Processed(Optional arithOperator As String = "=") As Boolean
         Get
            Return GetFilterValue(Of Boolean)(ExternalPackScan.TABLE_NAME, FieldNames.Processed, False)
         End Get
         Set(ByVal value As Boolean)
            SetFilter(ExternalPackScan.TABLE_NAME, FieldNames.Processed, DbType.Boolean, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Every new filter starts by registering the DeletedDate column with
      ''' AddDefaultDeletedDateParameter.
      ''' </summary>
      Public Sub New()
         MyBase.AddDefaultDeletedDateParameter(ExternalPackScan.TABLE_NAME, FieldNames.DeletedDate)
      End Sub

   End Class

   ''' <summary>
   ''' Column names are used as DataRow keys, parameter names and filter keys, so renaming a column
   ''' means changing the constant here and the SQL text elsewhere in the class together.
   ''' </summary>
   Public Class FieldNames
      Public Const Id As String = "ExternalPackScanId"

      Public Const ExternalPackScanId As String = "ExternalPackScanId"
      Public Const PackNumber As String = "PackNumber"
      Public Const Weight As String = "Weight"
      Public Const DeletedDate As String = "DeletedDate"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const Processed As String = "Processed"

      '  Legacy constant string - should be replaced by OpenRecordSelect but need to leave for compatibility with existing method calls
      Public Const OpenRecordSelect As String = "SELECT  ExternalPackScanId, PackNumber, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, Processed" &
                                             " FROM [dbo].[ExternalPackScan]"

      ''' <summary>
      ''' The order matches the columns defined in mDataTableInit and is the field list InitDataRow
      ''' and GetFieldNames hand to the base class.
      ''' </summary>
      Public Shared Function ToArray() As String()
         Return New String() {ExternalPackScanId, PackNumber, Weight, DeletedDate, CreatedDateTime, ConcurTimeStamp, Processed}
      End Function
   End Class


End Class
