' Maps one row of [dbo].[GrowerCodeType] (code, description, deleted date, created time and
' concurrency timestamp) onto a business object whose values live in mDataRow, and supplies
' filtering, listing, saving, deleting and reactivation for it. For the WinApp and RemoteServerApp
' client types, saving, deleting, the delete check, the data-table list, data sets and generic
' operations are handed to mSysArgs.DalvaVanProvider. For RemoteClient and Web they run locally
' through the base class and the Data helpers. A local save runs field validation, then a database
' check that the code is unique and the timestamp is current, and then an INSERT or UPDATE whose
' output parameters write the new id and timestamp back into mDataRow. The methods share mDataRow,
' mbIsNew and OldId: AddNew, Clone and the RecordData setter set them up, and the UPDATE and the
' timestamp check key on OldId rather than ID.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Every property reads and writes mDataRow by a column name from FieldNames, so adding a column
''' means changing FieldNames, ToArray, OpenRecordSelect, mDataTableInit, the INSERT text and the
''' parameter list together.
''' </summary>
<DataContract>
	Public Class GrowerCodeType
		Inherits BaseBusinessClass

   ''' <summary>
   ''' The explicit numbers keep each member's integer value fixed even if the members are
   ''' reordered.
   ''' </summary>
   Public Enum GrowerCodeTypeIndex
     Undefined = 0
     HPin = 1
     SupplierModuleAlias = 2
   End Enum

#Region " Public Constants "

   ''' <summary>
   ''' Returned by DisplayMember, so bound lists show the description while ValueMember supplies
   ''' GrowerCodeTypeId.
   ''' </summary>
   Public Const DISPLAY_FIELDNAME As String = "GrowerCodeTypeDescription"

   ''' <summary>
   ''' NewCommon copies this into ClassNameAsWords, which DeleteRecord puts into its message when no
   ''' id is given.
   ''' </summary>
   Public Const ClassNameToText As String = "Grower Code Type"

   ''' <summary>
   ''' This bracketed, schema-qualified text is the table key passed with every FilterArguments
   ''' filter and also appears in the FROM clauses of the combo list.
   ''' </summary>
   Public Const TABLE_NAME As String = "[dbo].[GrowerCodeType]"

   ''' <summary>
   ''' If True we ignore the database based check for unique value within the 
   ''' table and rely instead upon database constraints.
   ''' </summary>
   Public SkipDbUniquesness As Boolean

   ''' <summary>
   ''' ValidateRecordUsingDatabase adds this under the ConcurTimeStamp field when IsTimeStampCurrent
   ''' returns False.
   ''' </summary>
   Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

   ''' <summary>
   ''' Used by ListAsDataTable. The id keeps its column name while code and description are aliased
   ''' to spaced captions, so readers of that table find 'GrowerCodeTypeId' but 'Grower Code Type
   ''' Code' and 'Grower Code Type Description'.
   ''' </summary>
   Private Const LIST_SQL As String = "SELECT GrowerCodeTypeId, GrowerCodeTypeCode As [Grower Code Type Code], GrowerCodeTypeDescription As [Grower Code Type Description] FROM [dbo].[GrowerCodeType]"

   ''' <summary>
   ''' The leading space lets this be appended directly after the WHERE text built from the filters,
   ''' which sorts list rows by description.
   ''' </summary>
   Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GrowerCodeTypeDescription"

#End Region

#Region " Filters "

   ''' <summary>
   ''' Each property stores or reads one filter keyed by TABLE_NAME plus a column name, and the
   ''' optional index argument picks the comparison; for example filterArgs.Id("&lt;&gt;") = 5
   ''' records a GrowerCodeTypeId condition with operator &lt;&gt; and value 5, which the list
   ''' methods later hand to Data.CreateWhereFromArrayList.
   ''' </summary>
   Public Class FilterArguments
     Inherits BaseFilterArguments

     Public Sub New()
       MyBase.New()
       ' The base-class DeletedDate default is added on every construction. RecordExists,
       ' OpenRecord, the code lookups and the uniqueness and timestamp checks call
       ' ClearFilterParameters to drop it, while DeleteAllRecords, the parameterless lists and the
       ' ByDeletedDate methods keep it.
       AddDefaultDeletedDateParameter(TABLE_NAME, GrowerCodeType.FieldNames.DeletedDate)
     End Sub

     ''' <summary>
     ''' The getter falls back to 0 when no id filter holds a value.
     ''' </summary>
     Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
       Get
         Return GetFilterValue(Of Integer)(TABLE_NAME, GrowerCodeType.FieldNames.GrowerCodeTypeId, 0)
       End Get
       Set(ByVal value As Integer)
         SetFilter(TABLE_NAME, GrowerCodeType.FieldNames.GrowerCodeTypeId, DbType.Int32, value, arithOperator)
       End Set
     End Property

     ''' <summary>
     ''' The getter falls back to an empty string. The code lookups and the uniqueness check set
     ''' this with "=".
     ''' </summary>
     Public Property GrowerCodeTypeCode(Optional ByVal arithOperator As String = "=") As String
       Get
         Return GetFilterValue(Of String)(TABLE_NAME, GrowerCodeType.FieldNames.GrowerCodeTypeCode, "")
       End Get
       Set(ByVal value As String)
         SetFilter(TABLE_NAME, GrowerCodeType.FieldNames.GrowerCodeTypeCode, DbType.String, value, arithOperator)
       End Set
     End Property

     Public Property GrowerCodeTypeDescription(Optional ByVal arithOperator As String = "=") As String
       Get
         Return GetFilterValue(Of String)(TABLE_NAME, GrowerCodeType.FieldNames.GrowerCodeTypeDescription, "")
       End Get
       Set(ByVal value As String)
         SetFilter(TABLE_NAME, GrowerCodeType.FieldNames.GrowerCodeTypeDescription, DbType.String, value, arithOperator)
       End Set
     End Property

     ''' <summary>
     ''' The getter falls back to DateTime.MinValue. The ByDeletedDate methods set this with "&gt;="
     ''' to select rows whose DeletedDate is on or after a given date.
     ''' </summary>
     Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
       Get
         Return GetFilterValue(Of DateTime)(TABLE_NAME, GrowerCodeType.FieldNames.DeletedDate, DateTime.MinValue)
       End Get
       Set(ByVal value As Date)
         SetFilter(TABLE_NAME, GrowerCodeType.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
       End Set
     End Property

     ''' <summary>
     ''' Sets a from/to pair on DeletedDate through the base SetDateRange instead of a single
     ''' comparison; CreatedDateTimeRangeSet does the same for the created column.
     ''' </summary>
     Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
       Me.SetDateRange(TABLE_NAME, GrowerCodeType.FieldNames.DeletedDate, fromDate, toDate)
     End Sub

     Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
       Get
         Return GetFilterValue(Of DateTime)(TABLE_NAME, GrowerCodeType.FieldNames.CreatedDateTime, DateTime.MinValue)
       End Get
       Set(ByVal value As Date)
         SetFilter(TABLE_NAME, GrowerCodeType.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
       End Set
     End Property

     Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
       Me.SetDateRange(TABLE_NAME, GrowerCodeType.FieldNames.CreatedDateTime, fromDate, toDate)
     End Sub

     ''' <summary>
     ''' IsTimeStampCurrent sets this together with Id to ask whether the stored row still carries
     ''' the timestamp this object loaded; the getter falls back to Nothing.
     ''' </summary>
     Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
       Get
         Return GetFilterValue(Of Byte())(TABLE_NAME, GrowerCodeType.FieldNames.ConcurTimeStamp, Nothing)
       End Get
       Set(ByVal value As Byte())
         SetFilter(TABLE_NAME, GrowerCodeType.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
       End Set
     End Property

   End Class 'GrowerCodeType.FilterArguments

   ''' <summary>
   ''' Lets base-class code obtain a filter of this type, which carries the DeletedDate default from
   ''' its constructor.
   ''' </summary>
   Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
     Return New GrowerCodeType.FilterArguments
   End Function

   ''' <summary>
   ''' Id and GrowerCodeTypeId hold the same text, so either one names the primary key column in
   ''' DataRow access, SQL and filters.
   ''' </summary>
   Public Class FieldNames

     ' Primary Key fieldname
     Public Const Id As String = "GrowerCodeTypeId"

     Public Const GrowerCodeTypeId As String = "GrowerCodeTypeId"
     Public Const GrowerCodeTypeCode As String = "GrowerCodeTypeCode"
     Public Const GrowerCodeTypeDescription As String = "GrowerCodeTypeDescription"
     Public Const DeletedDate As String = "DeletedDate"
     Public Const CreatedDateTime As String = "CreatedDateTime"
     Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

     ''' <summary>
     ''' Returned by GetOpenRecordSelect. Its column list matches ToArray and the columns created in
     ''' mDataTableInit.
     ''' </summary>
     Public Const OpenRecordSelect As String = "SELECT  GrowerCodeTypeId, GrowerCodeTypeCode, GrowerCodeTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GrowerCodeType]"

     ''' <summary>
     ''' This order is the column order handed to InitDataRow and returned by GetFieldNames.
     ''' </summary>
     Public Shared Function ToArray() As String()
       Return New String() {GrowerCodeType.FieldNames.GrowerCodeTypeId, _
                            GrowerCodeType.FieldNames.GrowerCodeTypeCode, _
                            GrowerCodeType.FieldNames.GrowerCodeTypeDescription, _
                            GrowerCodeType.FieldNames.DeletedDate, _
                            GrowerCodeType.FieldNames.CreatedDateTime, _
                            GrowerCodeType.FieldNames.ConcurTimeStamp}
   End Function
 End Class 'GrowerCodeType.FieldNames

#End Region

#Region " Properties "

 ''' <summary>
 ''' Maps a member used in a filter expression to its column. The property ID maps to
 ''' GrowerCodeTypeId, and every other accepted member name already equals its column name, so it is
 ''' returned as is. Any other member, such as UniqueDescription, throws NotSupportedException with
 ''' the member's name.
 ''' </summary>
 Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
   Select Case m.Name
       Case "ID"
         Return GrowerCodeType.FieldNames.GrowerCodeTypeId

       Case GrowerCodeType.FieldNames.GrowerCodeTypeCode
         Return GrowerCodeType.FieldNames.GrowerCodeTypeCode
     
       Case GrowerCodeType.FieldNames.GrowerCodeTypeDescription
         Return GrowerCodeType.FieldNames.GrowerCodeTypeDescription
     
       Case GrowerCodeType.FieldNames.DeletedDate
         Return GrowerCodeType.FieldNames.DeletedDate
     
       Case GrowerCodeType.FieldNames.CreatedDateTime
         Return GrowerCodeType.FieldNames.CreatedDateTime
     
       Case GrowerCodeType.FieldNames.ConcurTimeStamp
         Return GrowerCodeType.FieldNames.ConcurTimeStamp
     
       Case Else
           Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
       End Select
 End Function

 Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
   Get
     Return False
   End Get
 End Property

 ''' <summary>
 ''' Gives the stored code, which its setter has already trimmed, so string conversion and bound
 ''' controls show GrowerCodeTypeCode.
 ''' </summary>
 Public Overrides Function ToString() As String
   Return UniqueDescription
 End Function

 ''' <summary>
 ''' The builder is created fresh on each read, so the result is just the code; a code of "HP"
 ''' yields "HP".
 ''' </summary>
 Public Overrides ReadOnly Property UniqueDescription() As String
   Get
     Dim builder As New System.Text.StringBuilder
     If builder.Length > 0 Then
       builder.Append(", ")
     End If
     builder.Append(Me.GrowerCodeTypeCode)
     Return builder.ToString
   End Get
 End Property

 ''' <summary>
 ''' Names the code column, not the id, as the member the base class searches on.
 ''' </summary>
 Public Overrides ReadOnly Property FindMember() As String
   Get
     Return FieldNames.GrowerCodeTypeCode
   End Get
 End Property

 ''' <summary>
 ''' This hard-coded text, and the one in ValueMember, must stay equal to
 ''' FieldNames.GrowerCodeTypeId.
 ''' </summary>
 Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
   Get
     Return "GrowerCodeTypeId"
   End Get
 End Property

 Public Overrides ReadOnly Property ValueMember() As String
   Get
     Return "GrowerCodeTypeId"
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
     Return MyBase.ObjectHasBeenUpdated()
   End Get
 End Property

 ''' <summary>
 ''' Reads return 0 for a DBNull id, so OpenRecord and DeleteRecord can treat zero as "no id".
 ''' Writes store DBNull.Value for Nothing or DBNull, and any other value goes into the Int32 column
 ''' as given.
 ''' </summary>
 Public Overrides Property ID() As Object
   Get
     If IsDBNull(mDataRow(FieldNames.GrowerCodeTypeId)) Then
         Return 0
     End If
     Return mDataRow(FieldNames.GrowerCodeTypeId)
   End Get
   Set(ByVal value As Object)
     If value Is Nothing OrElse IsDBNull(value) Then
         mDataRow(FieldNames.GrowerCodeTypeId) = DBNull.Value
     Else
       mDataRow(FieldNames.GrowerCodeTypeId) = value
     End If
   End Set
 End Property

 ''' <summary>
 ''' The setter trims, so " ab " is stored as "ab". Trim also turns Nothing into an empty string,
 ''' which ValidateRecord then rejects. The Required and StringLength(20) attributes are metadata
 ''' for attribute-based validators; ValidateRecord checks only emptiness.
 ''' </summary>
 <RadPropertyKey(GrowerCodeType.TABLE_NAME, GrowerCodeType.FieldNames.GrowerCodeTypeCode), _
  DisplayName("Code"), _
  Required(ErrorMessage:="Code is required"), _
  StringLength(20)> _
 Public Property GrowerCodeTypeCode() As String
   Get
     Return mDataRow(FieldNames.GrowerCodeTypeCode)
   End Get
   Set(ByVal Value As String)
     mDataRow(FieldNames.GrowerCodeTypeCode) = Trim(Value)
   End Set
 End Property

 ''' <summary>
 ''' Trimmed like the code, with a 50-character limit declared by attribute.
 ''' </summary>
 <RadPropertyKey(GrowerCodeType.TABLE_NAME, GrowerCodeType.FieldNames.GrowerCodeTypeDescription), _
  DisplayName("Description"), _
  StringLength(50), _
  Required(ErrorMessage:="Description is required")> _
 Public Property GrowerCodeTypeDescription() As String
   Get
     Return mDataRow(FieldNames.GrowerCodeTypeDescription)
   End Get
   Set(ByVal Value As String)
     mDataRow(FieldNames.GrowerCodeTypeDescription) = Trim(Value)
   End Set
 End Property

 ''' <summary>
 ''' DateTime.MinValue, which is what an unset Date holds, is stored as Constants.EmptyDateValue.
 ''' RecordIsDeleted becomes True for any other value, so assigning Nothing marks the record active
 ''' in memory and assigning a real date marks it deleted.
 ''' </summary>
 <RadPropertyKey(GrowerCodeType.TABLE_NAME, GrowerCodeType.FieldNames.DeletedDate), _
    DisplayName("Deleted Date"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
 Public Property DeletedDate() As Date
   Get
     Return mDataRow(FieldNames.DeletedDate)
   End Get
   Set(ByVal Value As Date)
     If Value = DateTime.MinValue Then
       Value = Constants.EmptyDateValue
     End If

     Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
     mDataRow(FieldNames.DeletedDate) = Value
   End Set
 End Property

 ''' <summary>
 ''' AddNew stamps DateTime.Now here, but neither the INSERT nor the UPDATE sends this column. A
 ''' DBNull value reads as Nothing, that is DateTime.MinValue.
 ''' </summary>
 <RadPropertyKey(GrowerCodeType.TABLE_NAME, GrowerCodeType.FieldNames.CreatedDateTime), _
    DisplayName("Created Date Time"), _
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
 Public ReadOnly Property CreatedDateTime() As Date
   Get
     If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
         Return Nothing
     End If
     Return mDataRow(FieldNames.CreatedDateTime)
   End Get
 End Property

 ''' <summary>
 ''' Holds the timestamp as loaded or as returned by the last save. The UPDATE matches on it and
 ''' IsTimeStampCurrent compares it with the database, so it must not be changed between load and
 ''' save. DBNull reads as Nothing.
 ''' </summary>
 <RadPropertyKey(GrowerCodeType.TABLE_NAME, GrowerCodeType.FieldNames.ConcurTimeStamp), _
    DisplayName("Concur Time Stamp"), _
    UIHint("HiddenInput")> _
 Public Overrides Property ConcurTimeStamp() As Byte()
   Get
     If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
         Return Nothing
     Else
       Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
     End If
   End Get
   Set(ByVal Value As Byte())
     mDataRow(FieldNames.ConcurTimeStamp) = Value
   End Set
 End Property

#End Region

#Region " AddNew / Clone "

 ''' <summary>
 ''' Replaces mDataRow with a fresh row from CreateDataRow, then sets CreatedDateTime from the local
 ''' clock and DeletedDate to the empty marker. mbIsNew True makes the next SaveRecord insert, and
 ''' OldId 0 means no existing row is referenced.
 ''' </summary>
 Public Overrides Sub AddNew()

   ' Initialise Decendent Data
   mbIsNew = True
   OldId = 0
   Me.RecordIsDeleted = False
   ' Initialise the raw data
   mDataRow = CreateDataRow()
   mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
   mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

 End Sub 'AddNew

 ''' <summary>
 ''' Keeps all current field values but zeroes the id and sets mbIsNew, so the next save inserts a
 ''' copy as a new row. The copied ConcurTimeStamp is replaced by the insert's output parameter.
 ''' </summary>
 Public Overrides Sub Clone()

   mbIsNew = True
   OldId = 0
   mDataRow(FieldNames.GrowerCodeTypeId) = 0

 End Sub 'CopyRecord

#End Region

#Region " RecordExists "

 Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

   Return MyBase.RecordExists(filterArgs)

 End Function

 ''' <summary>
 ''' DBNull returns False without a query. Otherwise the DeletedDate default is cleared and only the
 ''' id is matched, so the answer does not depend on that default.
 ''' </summary>
 Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean

   If IsDBNull(value) Then
     Return False
   Else
     Dim filterArgs As New FilterArguments
     With filterArgs
       .ClearFilterParameters()
       ' Screen out the record with the specified primary key
       .Id("=") = value
     End With
     Return RecordExists(filterArgs)
   End If

 End Function

#End Region

#Region " InitDataRow "
 ''' <summary>
 ''' Builds a blank row from a new GrowerCodeType's mDataTable and passes it, with the ToArray
 ''' column list, to the base InitDataRow to initialise the caller's row.
 ''' </summary>
 Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
   Dim newDataRow As DataRow = New GrowerCodeType(mSysArgs, mDbTransaction).mDataTable.NewRow
   InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
 End Sub
#End Region

#Region " GetIdByCode "

 ''' <summary>
 ''' Delegates to the generic base lookup with Integer as the id type.
 ''' </summary>
 Public Function GetIdByCode(ByVal value As String) As Integer
   GetIdByCode = MyBase.GetIdByCode(Of Integer)(value)
 End Function

#End Region

#Region " GetFieldNames "

 ''' <summary>
 ''' Get a list of all database field names.
 ''' </summary>
 ''' <remarks>Used to automatically generate SQL.</remarks>
 Public Overrides Function GetFieldNames() As String()
   Return FieldNames.ToArray
 End Function

#End Region

#Region " OpenRecord "

 ''' <summary>
 ''' CInt turns Nothing into 0, which is rejected here before any query, and throws for values that
 ''' cannot convert. Any other id is opened with the DeletedDate default cleared and only the id
 ''' filter set.
 ''' </summary>
 Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

   If CInt(value) = 0 Then
     Return New MethodResult(eStatus:=IMethodResult.MethodResultStatus.RecordCannotBeDeleted, _
                                     errorMessage:="Unable to open record where Id has not been specified.")
   Else
     Dim filterArgs As New FilterArguments
     With filterArgs
       .ClearFilterParameters()
       ' Screen out the record with the specified primary key
       .Id("=") = value
     End With
     Return OpenRecordByFilterArguments(filterArgs)
   End If

 End Function

#End Region

#Region " OpenRecordByFilterArguments "

 Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

   Return MyBase.OpenRecordByFilterArguments(filterArgs)

 End Function

#End Region

#Region " OpenRecordByGrowerCodeTypeCode "

 ''' <summary>
 ''' Populate this object with data for the specified record.
 ''' </summary>
 ''' <param name="growerCodeTypeCode"></param>
 ''' <returns>Result of call that performs open.</returns>
 ''' <remarks></remarks>
 Public Function OpenRecordByGrowerCodeTypeCode(ByVal growerCodeTypeCode As String) As IMethodResult
   ' Clearing removes the DeletedDate default, so the record is opened by its code alone, with the
   ' same filter that RecordExistsForGrowerCodeTypeCode uses.
   Dim filterArgs As New FilterArguments
   With filterArgs
     .ClearFilterParameters()
     ' Filter on the specified value
     .GrowerCodeTypeCode("=") = growerCodeTypeCode
   End With
   Return OpenRecordByFilterArguments(filterArgs)
 End Function

#End Region

#Region " RecordExistsForGrowerCodeTypeCode "

 ''' <summary>
 ''' Indicates if a record exists for the specified code.
 ''' </summary>
 ''' <param name="growerCodeTypeCode"></param>
 ''' <returns>True|False</returns>
 ''' <remarks></remarks>
 Public Function RecordExistsForGrowerCodeTypeCode(ByVal growerCodeTypeCode As String) As Boolean
   ' Uses the same code-only filter as OpenRecordByGrowerCodeTypeCode, with the DeletedDate
   ' default cleared.
   Dim filterArgs As New FilterArguments
   With filterArgs
     .ClearFilterParameters()
     ' Filter on the specified value
     .GrowerCodeTypeCode("=") = growerCodeTypeCode
   End With
   Return Me.RecordExists(filterArgs)
 End Function

#End Region

#Region " SaveRecord "

 ''' <summary>
 ''' Defers to the base class. ReActivateRecord saves through this overload.
 ''' </summary>
 Public Overrides Function SaveRecord() As IMethodResult
   Return MyBase.SaveRecord()
 End Function

 ''' <summary>
 ''' For WinApp and RemoteServerApp, the whole save goes to DalvaVanProvider and returns early. The
 ''' local validation and SQL below run only for the other client types.
 ''' </summary>
 Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

   Dim saveResult As IMethodResult
   Dim saveAction As IObjectEvents.zalbeRexAction
   Dim result As IMethodResult = New MethodResult
   Dim listOfErrors As List(Of IValidateRecordResult)

   ' The action is fixed before the save because mbIsNew is cleared after a successful local save;
   ' the same value then goes to SaveRecordAudit and Broadcast.
   If mbIsNew Then
     saveAction = IObjectEvents.zalbeRexAction.Insert
   Else
     saveAction = IObjectEvents.zalbeRexAction.Update
   End If

   ' In the provider branch the provider receives saveResult.ErrorMessage. ReOpenRequired, mbIsNew
   ' and OldId are not touched in this branch, and a broadcast is sent only after the provider
   ' reports success.
   Select Case mSysArgs.ClientType
     Case ISystemArguments.ClientTypeIndex.WinApp, ISystemArguments.ClientTypeIndex.RemoteServerApp
       saveResult = New MethodResult
       If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
         If broadCastEvents Then
           Broadcast(saveAction, Me.ID)
         End If
         saveResult.Result = IMethodResult.MethodResultStatus.Successful
       Else
         saveResult.Result = IMethodResult.MethodResultStatus.UnSpecifiedError
       End If
       Return saveResult
     Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
       ' Do nothing
   End Select

   ' Reset so that a caller sees True only when this save's UPDATE matched no row.
   ReOpenRequired = False

   ' The database checks append to the list from ValidateRecord, so the caller gets every problem
   ' at once; an empty description plus a duplicate code gives two entries, and nothing is written
   ' while any entry remains.
   listOfErrors = ValidateRecord()
   ' Perform uique record validation against database
   ValidateRecordUsingDatabase(listOfErrors)
   If listOfErrors.Count > 0 Then
     Return New MethodResult(listOfErrors)
   End If

   ' Validation runs even when nothing changed, so an unchanged but stale or duplicate record
   ' still fails, while an unchanged valid one succeeds without touching the database.
   If Not HasChanges Then
     Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
   End If

   Try
     ' The statement is INSERT or UPDATE according to mbIsNew. Zero rows affected means the
     ' UPDATE's WHERE on OldId and the loaded timestamp found no match, that is, the row was
     ' removed or saved by someone else since loading, so ReOpenRequired is set.
     Dim saveCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
     If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then
       ' No Rows affected
       ReOpenRequired = True
       Return New MethodResult(eStatus:=IMethodResult.MethodResultStatus.RecordNotFound)
     Else
       ' Get the Id of the newly inserted record
       If mbIsNew Then
         ' ReturnId is filled by the INSERT batch from SCOPE_IDENTITY(). It is copied only for
         ' inserts, because an update keeps its id.
         mDataRow(FieldNames.GrowerCodeTypeId) = CInt(mDb.GetParameterValue(saveCommand, "ReturnId"))
       End If
     End If

     ' Get new concurrency timestamp
     If FieldNames.ConcurTimeStamp.Length > 0 Then
       ' The batch's trailing SELECT returns the timestamp the row now carries, so the next UPDATE
       ' from this object matches it.
       mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
     End If

     ' Add record of what has changed in the audit trail
     SaveRecordAudit(saveAction)

     ' This runs after SaveRecordAudit, so the audit sees the row while it still holds its pending
     ' changes; afterwards the saved values become the row's original values.
     mDataRow.AcceptChanges()
     If broadCastEvents Then
       Broadcast(saveAction, Me.ID)
     End If
     ' OldId takes the saved id so that later UPDATEs and IsTimeStampCurrent key on it, and
     ' mbIsNew False turns the next save into an update.
     OldId = Me.ID
     mbIsNew = False
     result.Result = IMethodResult.MethodResultStatus.Successful
   Catch ex As Exception
     ' An exception from the command, the parameter reads, the audit or the broadcast becomes an
     ' error result carrying the exception; changes already made to mDataRow before the failure
     ' stay in place.
     result = New MethodResult("Error Saving Grower Code Type", ex)
   End Try

   Return result

 End Function

#End Region

#Region " SaveCheckedListData "

 ''' <summary>
 ''' Locally, each checked id with no row triggers AddNew and SaveRecord(False), and each unchecked
 ''' id with a row is deleted with EnforceDelete set. The first save or delete that fails is
 ''' returned at once, and the work done before it stays in place.
 ''' </summary>
 Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
                                                ByVal parentObjectTypeName As String, _
                                                ByVal parentId As Object, _
                                                ByVal checkedValues() As Object, _
                                                ByVal unCheckedValues() As Object, _
                                               ByVal optionalArgument As Object) As IMethodResult
   Dim result As MethodResult
   Dim filterArgs As GrowerCodeType.FilterArguments
   Dim idx As Integer
   Select Case mSysArgs.ClientType
     Case ISystemArguments.ClientTypeIndex.WinApp, ISystemArguments.ClientTypeIndex.RemoteServerApp
       result = New MethodResult
       If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), _
                                                           parentObjectTypeName, _
                                                           parentId, _
                                                           checkedValues, _
                                                           unCheckedValues, _
                                                           optionalArgument, _
                                                           result.ErrorMessage) Then
         result.Result = IMethodResult.MethodResultStatus.Successful
       Else
         result.Result = IMethodResult.MethodResultStatus.UnSpecifiedError
       End If
       Return result

     Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
       ' Do next part

   End Select

   ' CType throws InvalidCastException for a parent id that cannot convert to Integer, before any
   ' record work starts.
   Dim growerId As Integer = CType(parentId, Integer)
   filterArgs = New FilterArguments
   With filterArgs
     ' One FilterArguments is reused. ClearFilterParameters before each id drops both the previous
     ' id and the DeletedDate default, so each check matches on that id alone. An empty array
     ' skips its loop, while a Nothing array throws on Length.
     For idx = 0 To (checkedValues.Length - 1)
       Dim checkedId As Integer = CType(checkedValues(idx), Integer)
       .ClearFilterParameters()
       .Id("=") = checkedId
       If Me.RecordExists(filterArgs) = False Then
         ' Record does not exist.
         ' Create a new one.
         AddNew()
         Dim saveResult As IMethodResult = SaveRecord(False)
         If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
           Return saveResult
         End If
       End If
     Next

     For idx = 0 To (unCheckedValues.Length - 1)
       Dim unCheckedId As Integer = CType(unCheckedValues(idx), Integer)
       .ClearFilterParameters()
       .Id("=") = unCheckedId
       If Me.RecordExists(filterArgs) Then
         ' Record exists.
         ' Delete it.
         Me.EnforceDelete = True
         ' EnforceDelete is set before this call and stays set on this object after the method
         ' returns.
         Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
         If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
           Return deleteResult
         End If
       End If
     Next
   End With

   ' Reached only when every checked and unchecked id was handled or needed no action.
   Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

 End Function

#End Region

#Region " HasChanges "

 Public Overrides ReadOnly Property HasChanges() As Boolean
   Get
     Return MyBase.HasChanges
   End Get
 End Property

#End Region

#Region " SaveRecordDbCommandCreate "

 ''' <summary>
 ''' The statement type follows mbIsNew and the parameter directions follow bIsInsert. SaveRecord
 ''' passes mbIsNew for both, which keeps them in step.
 ''' </summary>
 Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
   Dim saveCommand As DbCommand
   If mbIsNew Then
     saveCommand = CreateInsertDbCommand(myDb)
   Else
     saveCommand = CreateUpdateDbCommand(myDb)
   End If
   SaveRecordDbCommandCreateAddParameters(myDb, saveCommand, bIsInsert)
   Return saveCommand
 End Function
#End Region

#Region " CreateInsertDbCommand "

 Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
   Dim sql As New System.Text.StringBuilder
   sql.Append("INSERT INTO [dbo].[GrowerCodeType](")
   sql.Append(FieldNames.GrowerCodeTypeCode)
   sql.Append(", " & FieldNames.GrowerCodeTypeDescription)
   sql.Append(", " & FieldNames.DeletedDate)
   sql.Append(") VALUES(")
   sql.Append(" @" & FieldNames.GrowerCodeTypeCode)
   sql.Append(", @" & FieldNames.GrowerCodeTypeDescription)
   sql.Append(", @" & FieldNames.DeletedDate)
   sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GrowerCodeType] WHERE GrowerCodeTypeId= SCOPE_IDENTITY()")
   Return myDb.GetSqlStringCommand(sql.ToString)
 End Function

#End Region

#Region " CreateUpdateDbCommand "

 Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
   Dim sql As New System.Text.StringBuilder
   sql.Append("UPDATE [dbo].[GrowerCodeType] SET ")
   sql.Append(SaveRecordUpdateSQLGet())
   sql.Append(" WHERE " & FieldNames.GrowerCodeTypeId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
   sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GrowerCodeType] WHERE GrowerCodeTypeId=@WhereId")
   Dim updateCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
   ' OldId, not ID, keys the update, so an id changed in memory still updates the row that was
   ' loaded.
   myDb.AddInParameter(updateCommand, "WhereId", DbType.Int32, OldId)
   ' For update must use the ID value stored in OldId
   Return updateCommand
 End Function

#End Region

#Region " SaveRecordDbCommandCreateAddParameters "

 ''' <summary>
 ''' The parameter names equal the column names, matching the @ placeholders in the INSERT and the
 ''' assignments produced for the UPDATE.
 ''' </summary>
 Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)    
   myDb.AddInParameter(myDbCommand, FieldNames.GrowerCodeTypeCode, DbType.String, Me.GrowerCodeTypeCode)
   myDb.AddInParameter(myDbCommand, FieldNames.GrowerCodeTypeDescription, DbType.String, Me.GrowerCodeTypeDescription)
   myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
   ' The cast to SqlCommand means this works only for SqlClient commands; a command from another
   ' provider makes CType throw InvalidCastException.
   Dim concurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add( _
     "@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
   ' An insert only reads the timestamp back. An update sends the loaded timestamp for the WHERE
   ' test and receives the new one in the same parameter.
   If bIsInsert Then
     concurTimeStamp.Direction = ParameterDirection.Output
   Else
     concurTimeStamp.Direction = ParameterDirection.InputOutput
     concurTimeStamp.Value = Me.ConcurTimeStamp
   End If
   ' ReturnId is an output for both statements: the INSERT batch sets it from SCOPE_IDENTITY() and
   ' the UPDATE batch from @WhereId.
   myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
 End Sub

#End Region

#Region " ValidateRecord "

 ''' <summary>
 ''' Only emptiness is checked. For example, a code of "   " was trimmed to "" by its setter and
 ''' fails here, while the attribute length limits are not tested in this method.
 ''' </summary>
 Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

   ' Check that mandatory fields are present.
   Dim listOfErrors As New List(Of IValidateRecordResult)

   ' Check that all properties have been assigned a value
   If String.IsNullOrEmpty(GrowerCodeTypeCode) Then
       listOfErrors.Add(New ValidateRecordResult(FieldNames.GrowerCodeTypeCode, "Code must be specified."))
   End If
   If String.IsNullOrEmpty(GrowerCodeTypeDescription) Then
       listOfErrors.Add(New ValidateRecordResult(FieldNames.GrowerCodeTypeDescription, "Description must be specified."))
   End If

   Return listOfErrors

 End Function

#End Region

#Region " ValidateRecordUsingDatabase "

 ''' <summary>
 ''' Validates uniqueness of this record against what is in the database.
 ''' </summary>
 ''' <param name="errors"></param>
 ''' <remarks></remarks>
 Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

   ' Counts rows with the same code and a different id, with the DeletedDate default cleared, so
   ' deleted rows also conflict, as the message warns. For a new record ID is 0, so every row with
   ' that code counts.
   Dim filterArgs As New FilterArguments
   With filterArgs
     .ClearFilterParameters()
     ' Screen out the record with the specified primary key
     .GrowerCodeTypeCode("=") = Me.GrowerCodeTypeCode
     .Id("<>") = Me.ID
   End With
   If Me.RecordCount(filterArgs) > 0 Then
     With errors
       .Add(New ValidateRecordResult(FieldNames.GrowerCodeTypeCode, "A record with this Code already exists.  " & _
                                     "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
     End With
   End If
   ' The concurrency error is added to the same list rather than replacing the code error, so both
   ' can be reported together.
   If Not Me.IsTimeStampCurrent() Then
     With errors
       .Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
     End With
   End If
 End Sub

#End Region

#Region " IsTimeStampCurrent "
 ''' <summary>
 ''' Matches on OldId and the in-memory timestamp with the DeletedDate default cleared, and the base
 ''' overload decides the answer from that filter.
 ''' </summary>
 Public Overrides Function IsTimeStampCurrent() As Boolean
   If FieldNames.ConcurTimeStamp.Length = 0 Then
     Return True
   End If
   Dim filterArgs As New FilterArguments
   With filterArgs
     .ClearFilterParameters()
     .Id("=") = OldId
     .ConcurTimeStamp("=") = Me.ConcurTimeStamp
   End With
   Return IsTimeStampCurrent(filterArgs)
 End Function
#End Region

#Region " DeleteRecord "

 ''' <summary>
 ''' value.Equals(0) is True only for a boxed Integer 0, so a Long 0 or the string "0" passes this
 ''' check, and Nothing throws NullReferenceException.
 ''' </summary>
 Public Overrides Function DeleteRecord(ByVal value As Object, _
                                        ByVal broadCastEvents As Boolean, _
                                        ByVal ignoreWarnings As Boolean) As IMethodResult

   If value.Equals(0) Then
     Return New MethodResult(eStatus:=IMethodResult.MethodResultStatus.RecordCannotBeDeleted, _
                                     errorMessage:="Unable to delete " & Me.ClassNameAsWords & " & record where GrowerCodeTypeId has not been specified.")
   End If

   Dim result As IMethodResult

   ' The provider carries out the whole delete, receiving EnforceDelete and ignoreWarnings; a
   ' broadcast follows only on success.
   Select Case mSysArgs.ClientType
     Case ISystemArguments.ClientTypeIndex.WinApp, ISystemArguments.ClientTypeIndex.RemoteServerApp
       result = New MethodResult
       If mSysArgs.DalvaVanProvider.DeleteRecord(Me, _
                                                    value, _
                                                    ignoreWarnings, _
                                                    EnforceDelete, _
                                                    result.ErrorMessage) Then
         If broadCastEvents Then
           Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
         End If
         result.Result = IMethodResult.MethodResultStatus.Successful
       Else
         result.Result = IMethodResult.MethodResultStatus.UnSpecifiedError
       End If
       Return result
     Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
       ' Do nothing
   End Select

   Try
     '
     ' 1. Open the record
     '
     result = OpenRecord(value)

     ' Opening first loads DeletedDate. A record already marked deleted before the server's
     ' current date is reported as successful without being deleted again, unless EnforceDelete is
     ' set; for example, DeletedDate yesterday with EnforceDelete False returns Successful here.
     If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso (Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction)) And (EnforceDelete = False) Then
       Return New MethodResult(eStatus:=IMethodResult.MethodResultStatus.Successful)
     End If

     If result.Result <> IMethodResult.MethodResultStatus.Successful Then
       '
       ' Error Occured; return the result to the caller.
       '
       Return result
     End If

     '
     ' 2. Check if OK to delete record
     '
     result = DeleteRecordOK(value, True)

     ' DeleteRecordOK is called with ignoreWarnings True regardless of this method's own flag, so
     ' only errors stop the delete at this step.
     If result.Result <> IMethodResult.MethodResultStatus.Successful Then
       '
       ' Error Occured; return the result to the caller.
       '
       Return result
     End If

     '
     ' 3. Delete Children (if appropriate)
     '
     result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

     ' For this type DeleteChildren reports success without touching other tables, so the flow
     ' goes on to the record itself.
     If result.Result <> IMethodResult.MethodResultStatus.Successful Then
       '
       ' Error Occured; return the result to the caller.
       '
       Return result
     End If

     '
     ' 4. Delete the Record
     '
     Dim filterArgs As New FilterArguments
     ' A new filter with the DeletedDate default cleared and only the id set goes to
     ' CreateDeleteDbCommand, which decides how the row is removed.
     With filterArgs
       .ClearFilterParameters()
       ' Screen out the record with the specified primary key
       .Id("=") = value
     End With
     Using deleteCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
       ' The rows-affected count is not read; success is reported once the command, the audit and
       ' the broadcast complete without an exception.
       Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
     End Using
     ' Flag record as deleted so it can't be edited or deleted.
     Me.RecordIsDeleted = True
     ' Add audit Trail
     DeleteRecordAudit()
     If broadCastEvents Then
       Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
     End If
     ' Return the result
     Return New MethodResult(eStatus:=IMethodResult.MethodResultStatus.Successful)

   Catch ex As Exception
     ' A SqlException with this Number is reported through the foreign-key message helper. Any
     ' other failure keeps the raw exception message.
     If (TypeOf ex Is System.Data.SqlClient.SqlException) AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
       Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
     Else
       Return New MethodResult("Error Deleting 'Grower Code Type' Record: " & ex.Message, ex)
     End If
   End Try

 End Function

#End Region

#Region " Can Record be Deleted? "

 ''' <summary>
 ''' Checks if it is OK to delete the current record.
 ''' </summary>
 ''' <param name="value">Value of Primary Key</param>
 ''' <param name="ignoreWarnings">
 ''' If False warnings will also result in delete being disallowed.
 ''' If True delete will be allowed if only warnings are present.
 ''' If errors are present this parameter is disregarded and delete will be dissalowed.
 ''' </param>
 ''' <returns>Result of whether it is OK to delete record or not.</returns>
 Public Overrides Function DeleteRecordOK(ByVal value As Object, _
                                          ByVal ignoreWarnings As Boolean) As IMethodResult

   ' The result starts as RecordCannotBeDeleted, so any return below that leaves Result unchanged
   ' reports the record as not deletable.
   Dim result As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.RecordCannotBeDeleted)
   Select Case mSysArgs.ClientType
     Case ISystemArguments.ClientTypeIndex.WinApp, ISystemArguments.ClientTypeIndex.RemoteServerApp
       If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, _
                                                  value, _
                                                  result.ErrorMessage, _
                                                  result.WarningMessage, _
                                                  ignoreWarnings) Then
         result.Result = IMethodResult.MethodResultStatus.Successful
       Else
         result.Result = IMethodResult.MethodResultStatus.RecordCannotBeDeleted
       End If
       Return result
     Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.Web
       ' Do nothing
   End Select

   Dim objectName As String = ClassNameAsWords
   ' Locally the order is: any ErrorMessage text returns the result unchanged; otherwise
   ' ignoreWarnings True returns a fresh success; otherwise any WarningMessage text returns the
   ' unchanged result, and with neither message the result is marked Successful.
   If Len(result.ErrorMessage) > 0 Then
     Return result
   ElseIf ignoreWarnings Then
     Return New MethodResult(eStatus:=IMethodResult.MethodResultStatus.Successful)
   Else
     If Len(result.WarningMessage) > 0 Then
       Return result
     Else
       result.Result = IMethodResult.MethodResultStatus.Successful
       Return result
     End If
   End If

 End Function

#End Region

#Region " DeleteRecordsByIds "

 ''' <summary>
 ''' A fresh GrowerCodeType built from mSysArgs only, without this object's mDbTransaction, is
 ''' handed to the base overload.
 ''' </summary>
 Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
   Return DeleteRecordsByIds(New GrowerCodeType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
 End Function

#End Region

#Region " DeleteAllRecords "

 ''' <summary>
 ''' ClearFilterParameters is not called, so the new filter keeps its DeletedDate default and that
 ''' default decides which rows are deleted; both flags passed are False.
 ''' </summary>
 Public Overrides Function DeleteAllRecords() As IMethodResult
   Dim filterArgs As New FilterArguments
   Return DeleteRecordsByFilterArguments(filterArgs, False, False)
 End Function

#End Region

#Region " DeleteChildren "

 ''' <summary>
 ''' No child tables are handled here, so success lets DeleteRecord continue.
 ''' </summary>
 Protected Overrides Function DeleteChildren(ByVal value As Object, _
                                             ByVal broadCastEvents As Boolean, _
                                             ByVal ignoreWarnings As Boolean) As IMethodResult

   Try

     Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

   Catch ex As Exception
     Return New MethodResult("Error deleting child records for Grower Code Type", ex)
   End Try

 End Function

#End Region

#Region " GetDeleteFilterArguments "

 ''' <summary>
 ''' With EnforceDelete set the DeletedDate default is cleared; otherwise the filter keeps it.
 ''' </summary>
 Private Function GetDeleteFilterArguments() As FilterArguments
   Dim filterArgs As New FilterArguments
   If EnforceDelete Then
     filterArgs.ClearFilterParameters()
   End If
   Return filterArgs
 End Function

#End Region

#Region " ReActivateRecord "

 Public Overrides Sub ReActivateRecord(ByVal value As Object)
   ' GrowerCodeType does not have a deleted date
   If FieldNames.DeletedDate.Length = 0 Then
     Return
   End If
   ' A separate instance sharing mSysArgs and mDbTransaction does the work, so this object's own
   ' fields stay unchanged.
   Dim growerCodeTypeToReActivate As New GrowerCodeType(Me.mSysArgs, Me.mDbTransaction)
   ' Open the record for this exits
   Dim result As IMethodResult = growerCodeTypeToReActivate.OpenRecord(value)
   ' After a successful open, DeletedDate minus one minute is kept for ReActivateChildRecords
   ' (deleted at 10:30 gives 10:29). DeletedDate is then set to the empty marker, which also
   ' clears RecordIsDeleted through its setter, and the record is saved.
   If result.Result <> IMethodResult.MethodResultStatus.Successful Then
     Throw New ApplicationException(result.ErrorMessage)
   End If

   ' Store the original deleted of this record.
   Dim originalDeletedDate As DateTime = growerCodeTypeToReActivate.DeletedDate.AddMinutes(-1)

   ' Mark this record as not deleted.
   growerCodeTypeToReActivate.DeletedDate = Constants.EmptyDateValue

   ' Save the record
   result = growerCodeTypeToReActivate.SaveRecord()
   ' A failed save, such as a validation error, throws ApplicationException with the result's
   ' message instead of returning it.
   If result.Result <> IMethodResult.MethodResultStatus.Successful Then
     Throw New ApplicationException(result.ErrorMessage)
   End If

   ' Re-activate any children which were deleted at the exact same time this record was deleted.
   ReActivateChildRecords(value, originalDeletedDate)
 End Sub

#End Region

#Region " Re-Activate Child Records "

 ''' <summary>
 ''' Re-activate any children which were deleted at the specified time.
 ''' </summary>
 ''' <param name="value"></param>
 ''' <param name="originalDeletedDate"></param>
 ''' <remarks></remarks>
 Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

   ' No children for GrowerCodeType
   ' Hence nothing to do.

 End Sub

#End Region

#Region " GrowerCodeTypes "

 ''' <summary>
 ''' Populate a list of GrowerCodeType objects.
 ''' </summary>
 ''' <returns>A list of GrowerCodeType objects.</returns>
 ''' <remarks></remarks>
 Public Function GrowerCodeTypes() As System.Linq.IQueryable(Of GrowerCodeType)
   ' Passes a new FilterArguments, so the DeletedDate default applies to this list.
   Return Me.GrowerCodeTypes(New FilterArguments)
 End Function

 ''' <summary>
 ''' Populate a list of GrowerCodeType objects.
 ''' </summary>
 ''' <param name="filterArgs">A FilterArguments class specifying what data to fetch.</param>
 ''' <returns>A list of GrowerCodeType objects.</returns>
 ''' <remarks></remarks>
 Private Function GrowerCodeTypes(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of GrowerCodeType)

   ' Runs one query and builds one GrowerCodeType per row through OpenRecordByDataRow, each
   ' sharing mSysArgs and mDbTransaction. With an empty ORDER BY the order is whatever the
   ' database returns. The IQueryable wraps an in-memory array, so LINQ on it runs in memory
   ' rather than as SQL.
   Dim subSorted As New List(Of GrowerCodeType)

   Dim growerCodeTypeTable As DataTable
   Dim codeType As GrowerCodeType
   ' Create the SQL to fetch the data
   Dim fetchSQL As String = "SELECT  GrowerCodeTypeId, GrowerCodeTypeCode, GrowerCodeTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GrowerCodeType]"
   Dim orderBySQL As String = ""
   ' Create and fill the datatable command
   Using growerCodeTypeTableCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, fetchSQL, orderBySQL)
     growerCodeTypeTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, growerCodeTypeTableCmd)
   End Using

   ' Now that the data has been fetched, create the objects.
   For Each row As DataRow In growerCodeTypeTable.Rows
     codeType = New GrowerCodeType(mSysArgs, mDbTransaction)
     codeType.OpenRecordByDataRow(row)
     subSorted.Add(codeType)
   Next

   ' Sort the list

   ' Return the sorted list
   Return subSorted.ToArray.AsQueryable()

 End Function

#End Region

#Region " ListAsDataTable "

 ''' <summary>
 ''' Returns an IDataObject object as a datatable.
 ''' </summary>
 ''' <returns></returns>
 ''' <remarks></remarks>
 Public Overrides Function ListAsDataTable() As DataTable
   ' A new filter is passed, so the DeletedDate default applies.
   Return ListAsDataTable(New FilterArguments())
 End Function

#End Region

#Region " ListAsDataTable "

 ''' <summary>
 ''' Returns an IDataObject object as a DataTable.
 ''' </summary>
 ''' <returns>A datatable</returns>
 ''' <remarks></remarks>
 Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

   ' WinApp and RemoteServerApp get the list from DalvaVanProvider. RemoteClient and Web fall
   ' through to the local SQL below.
   Select Case mSysArgs.ClientType
     Case ISystemArguments.ClientTypeIndex.WinApp, ISystemArguments.ClientTypeIndex.RemoteServerApp
       Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
     Case ISystemArguments.ClientTypeIndex.RemoteClient

     Case ISystemArguments.ClientTypeIndex.Web

   End Select

   ' Only an empty OptionalStringArgument is supported; any other value throws SystemException.
   ' The WHERE text comes from the filters and the rows are sorted by description.
   Select Case filterArgs.OptionalStringArgument
     Case ""
       Dim selectCommandText As String = LIST_SQL
       Dim orderByCommandText As String = LIST_SQL_ORDER_BY
       Dim joinList As String = ""
       Dim whereCommandText As String = Data.CreateWhereFromArrayList(filterArgs)
       Using sc As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectCommandText, whereCommandText, orderByCommandText, joinList)
         Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, sc)
       End Using
     Case Else
       Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
   End Select

 End Function

#End Region

#Region " FetchListForComboControl "

 Public Overrides Function FetchListForComboControl() As DataTable
   ' A new filter is passed, so the DeletedDate default applies.
   Return Me.FetchListForComboControl(New FilterArguments)
 End Function

 Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
   ' Returns a DataTable designed to be used as a data source by
   ' a Combo Box Control.

   Dim selectText As String
   Dim orderByText As String
   Dim joinText As String

   Select Case filterArgs.OptionalStringArgument
     Case ""
       '
       ' Creates the SELECT statement (default).
       '
       joinText = ""
       orderByText = ""
       ' The result has two columns aliased [ID] and [Code] and is ordered by code ascending; its
       ' WHERE text is built from the filters afterwards.
       selectText = "SELECT  [dbo].[GrowerCodeType]." & GrowerCodeType.FieldNames.GrowerCodeTypeId _
                       & " As [ID], " & TABLE_NAME & "." & GrowerCodeType.FieldNames.GrowerCodeTypeCode _
                       & " AS [Code] FROM " & TABLE_NAME
       orderByText = " ORDER BY [dbo].[GrowerCodeType]." & GrowerCodeType.FieldNames.GrowerCodeTypeCode & " ASC"
     Case Else
       Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
   End Select

   Dim whereText As String = Data.CreateWhereFromArrayList(filterArgs)

   Return FetchListForComboControl(filterArgs, selectText, whereText, orderByText, joinText)

 End Function

#End Region

#Region " FetchListTestUnique "

 ''' <summary>
 ''' Tests if the information stored in the specified DataRow is unique in the sure 
 ''' sense that such a row isn't present in the table which has been fetched from 
 ''' the database.
 ''' </summary>
 ''' <param name="datTable"></param>
 ''' <param name="row"></param>
 ''' <returns>True is the information about to be added is already present.</returns>
 ''' <remarks></remarks>
 Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
   ' Only the code column takes part in the comparison, matching the code-only database check in
   ' ValidateRecordUsingDatabase.
   Dim columns As String() = {FieldNames.GrowerCodeTypeCode}
   ' May need to map the row index
   columns = GetMappedFieldNames(columns)
   Return Data.IsRecordUniqueInDataTable(datTable, row, columns)
 End Function

#End Region

#Region " FetchList "

 ''' <summary>
 ''' Fetch a list of data as a DataSet.
 ''' </summary>
 ''' <returns>A DataSet containing the fetched list of data.</returns>
 ''' <remarks></remarks>
 Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
   ' Forwards with an empty ORDER BY text.
   Dim orderBySql As String = String.Empty
   Return Me.FetchList(filterArgs, orderBySql)
 End Function

 ''' <summary>
 ''' Provides a list of data as a DataSet.
 ''' </summary>
 ''' <returns>A DataSet containing a list of data.</returns>
 ''' <remarks></remarks>
 Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

   ' A Nothing filter is replaced by a new FilterArguments, so the DeletedDate default then
   ' applies.
   If filterArgs Is Nothing Then
     filterArgs = New FilterArguments
   End If

   Dim selectText As String
   Dim joinText As String

   ' Columns are aliased to captions such as [Code] and [Deleted Date], and CreatedDateTime is not
   ' selected. Any OptionalStringArgument other than the empty one throws SystemException.
   Select Case filterArgs.OptionalStringArgument
     Case ""
       '
       ' Creates the SELECT statement (default).
       '
       selectText = "SELECT [dbo].[GrowerCodeType].GrowerCodeTypeId AS [ID], " & _
                     "[dbo].[GrowerCodeType].GrowerCodeTypeCode AS [Code], " & _
                     "[dbo].[GrowerCodeType].GrowerCodeTypeDescription AS [Description], " & _
                     "[dbo].[GrowerCodeType].DeletedDate AS [Deleted Date], " & _
                     "[dbo].[GrowerCodeType].ConcurTimeStamp AS [Concur Time Stamp] " & _
                     "FROM [dbo].[GrowerCodeType] "
       joinText = ""
     Case Else
       Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
   End Select

   Dim whereText As String = Data.CreateWhereFromArrayList(filterArgs)

   Return FetchList(filterArgs, selectText, whereText, orderBySql, joinText)

 End Function
#End Region

#Region " FetchDataSet "
 ''' <summary>
 ''' For RemoteClient and Web every fetchName throws a SystemException naming the fetch and this
 ''' type; only the provider branch returns data.
 ''' </summary>
 Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

   Select Case mSysArgs.ClientType
     Case ISystemArguments.ClientTypeIndex.WinApp, ISystemArguments.ClientTypeIndex.RemoteServerApp
       Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
     Case ISystemArguments.ClientTypeIndex.RemoteClient

     Case ISystemArguments.ClientTypeIndex.Web

   End Select

   Select Case fetchName
     Case Else
       Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name)
   End Select
 End Function
#End Region

#Region " PerformGenericOperation "

 ''' <summary>
 ''' Carry out a generic operation
 ''' </summary>
 ''' <param name="methodName"></param>
 ''' <param name="szData"></param>
 ''' <param name="errMsg"></param>
 ''' <returns>True if successful</returns>
 ''' <remarks></remarks>
 Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errMsg As String) As Boolean

   ' Locally no method names are handled: errMsg gets a message naming the method and this type
   ' and False is returned, without throwing.
   Select Case mSysArgs.ClientType
     Case ISystemArguments.ClientTypeIndex.WinApp, ISystemArguments.ClientTypeIndex.RemoteServerApp
       Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errMsg)
     Case ISystemArguments.ClientTypeIndex.RemoteClient

     Case ISystemArguments.ClientTypeIndex.Web

   End Select
   Select Case methodName
     Case Else
       errMsg = "MethodName = " & methodName & " is not supported for " & MyClass.GetType.Name
       Return False
   End Select

 End Function

 ''' <summary>
 ''' Perform a generic operation on a dataset.
 ''' </summary>
 ''' <param name="fetchName"></param>
 ''' <param name="dsData"></param>
 ''' <returns>True if successful.</returns>
 Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

   ' Same local behaviour as the string overload: errMsg names the fetch and this type and the
   ' result is False.
   Select Case mSysArgs.ClientType
     Case ISystemArguments.ClientTypeIndex.WinApp, ISystemArguments.ClientTypeIndex.RemoteServerApp
       Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
     Case ISystemArguments.ClientTypeIndex.RemoteClient

     Case ISystemArguments.ClientTypeIndex.Web

   End Select

   Select Case fetchName
     Case Else
       errMsg = "FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name
       Return False
   End Select

 End Function
#End Region

#Region " ListAsGrowerCodeTypes "

 ''' <summary>
 ''' Populate a list of GrowerCodeType objects.
 ''' </summary>
 ''' <returns>A list of GrowerCodeType objects.</returns>
 ''' <remarks></remarks>
 Public Function ListAsGrowerCodeTypes() As List(Of GrowerCodeType)
   ' Passes Nothing as the filter, unlike GrowerCodeTypes, which passes a new FilterArguments, so
   ' the filtering is left to how Data.CreateCommand treats a Nothing filter.
   Return Me.ListAsGrowerCodeTypes(Nothing)
 End Function

 ''' <summary>
 ''' Populate a list of GrowerCodeType objects.
 ''' </summary>
 ''' <param name="filterArgs">A FilterArguments class specifying what data to fetch.</param>
 ''' <returns>A list of GrowerCodeType objects.</returns>
 ''' <remarks></remarks>
 Private Function ListAsGrowerCodeTypes(ByVal filterArgs As IFilterArguments) As List(Of GrowerCodeType)

   ' Same query and row-to-object loop as the private GrowerCodeTypes, but the List itself is
   ' returned.
   Dim subSorted As New List(Of GrowerCodeType)

   Dim growerCodeTypeTable As DataTable
   Dim codeType As GrowerCodeType

   ' Create the SQL to fetch the data
   Dim fetchSQL As String = "SELECT  GrowerCodeTypeId, GrowerCodeTypeCode, GrowerCodeTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GrowerCodeType]"
   Dim orderBySQL As String = ""

   ' Create and fill the datatable command
   Using growerCodeTypeTableCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, fetchSQL, orderBySQL)
     growerCodeTypeTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, growerCodeTypeTableCmd)
   End Using

   ' Now that the data has been fetched, create the objects.
   For Each row As DataRow In growerCodeTypeTable.Rows
     codeType = New GrowerCodeType(mSysArgs, mDbTransaction)
     codeType.OpenRecordByDataRow(row)
     subSorted.Add(codeType)
   Next

   ' Sort the list

   ' Return the sorted list
   Return subSorted

 End Function

#End Region

#Region " GrowerCodeTypesByDeletedDate "

 ''' <summary>
 ''' "&gt;=" selects rows whose DeletedDate is on or after the value; passing today's date matches
 ''' rows deleted today or later. The filter is not cleared first, so SetFilter settles how this
 ''' combines with the constructor's default.
 ''' </summary>
 Public Function GrowerCodeTypesByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of GrowerCodeType)
   Dim filterArgs As New FilterArguments
   filterArgs.DeletedDate(">=") = value
   Return GrowerCodeTypes(filterArgs)
 End Function

 Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
   Dim filterArgs As New FilterArguments
   filterArgs.DeletedDate(">=") = value
   Return ListAsDataTable(filterArgs)
 End Function

 Public Function ListAsGrowerCodeTypesByDeletedDate(ByVal value As Date) As List(Of GrowerCodeType)
   Dim filterArgs As New FilterArguments
   filterArgs.DeletedDate(">=") = value
   Return ListAsGrowerCodeTypes(filterArgs)
 End Function

 Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
   Dim filterArgs As New FilterArguments
   filterArgs.DeletedDate(">=") = value
   Return FetchListForComboControl(filterArgs)
 End Function

 ''' <summary>
 ''' Counts through the base RecordCount with the same "&gt;=" DeletedDate filter as the other
 ''' ByDeletedDate methods.
 ''' </summary>
 Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
   Dim filterArgs As New FilterArguments
   filterArgs.DeletedDate(">=") = value
   Return RecordCount(filterArgs)
 End Function

#End Region

#Region " New() "

   ''' <summary>
   ''' Each constructor overload only forwards its arguments to the matching base constructor.
   ''' </summary>
   Public Sub New()
     MyBase.New()
   End Sub

   Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
     MyBase.New(sysArgs)
   End Sub

 Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
   MyBase.New(transaction)
 End Sub

   Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
     MyBase.New(sysArgs, transaction)
   End Sub


#End Region

#Region " NewCommon "

   ''' <summary>
   ''' After the base setup, ClassNameAsWords takes the caption used in delete messages, and
   ''' UsesDeletedDate is turned on for the base class to read.
   ''' </summary>
   Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
     MyBase.NewCommon(sysArgs, transaction)
     ClassNameAsWords = GrowerCodeType.ClassNameToText
     Me.UsesDeletedDate = True
   End Sub 'NewCommon

#End Region

#Region " GetOpenRecordSelect "
   Public Overrides Function GetOpenRecordSelect() As String
     Return FieldNames.OpenRecordSelect
   End Function
#End Region

#Region " RecordData "

   ''' <summary>
   ''' The getter converts the current row to a dictionary. The setter creates a row through NewData
   ''' if none exists, copies the dictionary in, and then derives OldId from ID, mbIsNew from a zero
   ''' id and RecordIsDeleted from DeletedDate. A dictionary with id 7 gives OldId 7 and mbIsNew
   ''' False, so the next save is an UPDATE keyed on 7, while a DBNull id makes CInt throw.
   ''' </summary>
   Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
     Get
       Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
     End Get
     Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
       If mDataRow Is Nothing Then
         NewData()
       End If
       Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
       OldId = Me.ID
       mbIsNew = CInt(mDataRow(FieldNames.GrowerCodeTypeId)) = 0
       Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
     End Set
   End Property

#End Region

#Region " mDataTableInit "
   ''' <summary>
   ''' New rows start from these defaults: id 0, empty code and description, and DeletedDate set to
   ''' the empty marker. CreatedDateTime has no default and is set by AddNew. The names and types
   ''' must match FieldNames and the SELECT column lists.
   ''' </summary>
   Protected Overrides Sub mDataTableInit()
     mDataTable = New DataTable()
     With mDataTable
       Dim column As DataColumn

       column = New DataColumn(FieldNames.GrowerCodeTypeId, GetType(System.Int32))
       column.DefaultValue = 0
       .Columns.Add(column)

       column = New DataColumn(FieldNames.GrowerCodeTypeCode, GetType(System.String))
       column.DefaultValue = ""
       .Columns.Add(column)

       column = New DataColumn(FieldNames.GrowerCodeTypeDescription, GetType(System.String))
       column.DefaultValue = ""
       .Columns.Add(column)

       column = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
       column.DefaultValue = Constants.EmptyDateValue
       .Columns.Add(column)

       column = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
       .Columns.Add(column)

       column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
       column.DefaultValue = Nothing
       .Columns.Add(column)
     End With
   End Sub
#End Region

 End Class 'GrowerCodeType
