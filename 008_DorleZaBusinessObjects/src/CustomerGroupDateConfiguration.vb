' Maps one row of the CustomerGroupDateConfiguration table onto a BaseBusinessClass object. The
' row pairs a customer group and a produce item with a date type and a number of days. The row
' lives in mDataRow, whose columns and defaults come from mDataTableInit, and the typed properties
' read and write it. The CustomerGroup, Produce and DateType properties lazily open related
' objects from the stored ids. Save, delete, list and fetch calls either go to
' mSysArgs.DalvaVanProvider for Desktop and Server clients or build parameterised SQL here and run
' it on mDbTransaction. The nested FilterArguments class supplies the WHERE conditions for
' lookups, lists, counts, duplicate checks and deletes. FieldNames holds the column names that the
' data row, the SQL text and the filters share.
Option Explicit On

Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.Text

''' <summary>
''' Business object for one customer-group/produce date setting. CustomerGroupId plus ProduceId is
''' the pair that ValidateRecordUsingDatabase keeps unique among rows. NewCommon sets
''' UsesDeletedDate, so the DeletedDate column marks a row as deleted.
''' </summary>
<DataContract()>
Public Class CustomerGroupDateConfiguration
	Inherits Torvovia.Core.BaseBusinessClass
   ''' <summary>
   ''' Column name of the customer group foreign key. It also serves as FindMember and
   ''' DisplayMember, as a filter column, as the data row key behind CustomerGroupId, and as the
   ''' first column in the INSERT list.
   ''' </summary>
   Public Const [DISPLAY_FIELDNAME] As String = "CustomerGroupId"
   Public Const ClassNameToText As String = "Customer Group Date Configuration"
   ''' <summary>
   ''' Bracketed, schema-qualified table name. It is concatenated straight into the SELECT and
   ''' INSERT text and passed as the table qualifier for every FilterArguments condition.
   ''' </summary>
   Public Const TABLE_NAME As String = "[dbo].[CustomerGroupDateConfiguration]"
   ''' <summary>
   ''' Cached related objects, one per foreign key. Each is created on first access through its
   ''' property and reopened whenever the stored id no longer matches the cached object's ID.
   ''' </summary>
   Private _customerGroup As CustomerGroup
   Private _produce As Produce
   Private _dateType As DateType
   ''' <summary>
   ''' When True, a new record skips the duplicate-pair count in ValidateRecordUsingDatabase. An
   ''' existing record is always checked, because the test is Not (SkipDbUniquesness And IsNew).
   ''' </summary>
   Public SkipDbUniquesness As Boolean
   Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
   ''' <summary>
   ''' Used only by the non-provider path of ListAsDataTable with an empty OptionalStringArgument.
   ''' It returns the raw CustomerGroupId under the [Customer Group] caption rather than the group
   ''' description that FetchListForComboControl joins in.
   ''' </summary>
   Private Const LIST_SQL As String = "SELECT CustomerGroupDateConfigurationId, CustomerGroupId As [Customer Group] FROM " & TABLE_NAME
   Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerGroupId"
	''' <summary>
	''' Hands base-class code this type's own FilterArguments, so generic filters get these column
	''' properties and the default deleted-date parameter added in the constructor.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New CustomerGroupDateConfiguration.FilterArguments
	End Function
	''' <summary>
	''' Translates a property name into the column used in filter expressions. ID maps to the
	''' primary key column, and each other supported property maps to the column of the same name.
	''' Any other member, such as the CustomerGroup, Produce or DateType object properties, raises
	''' NotSupportedException.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Select Case m.Name
         Case "ID" : Return "CustomerGroupDateConfigurationId"
			' DISPLAY_FIELDNAME equals "CustomerGroupId", so this case matches the CustomerGroupId
			' property and returns that column name.
			Case [DISPLAY_FIELDNAME] : Return [DISPLAY_FIELDNAME]
         Case "ProduceId" : Return "ProduceId"
         Case "DateTypeId" : Return "DateTypeId"
         Case "NumberOfDays" : Return "NumberOfDays"
         Case "DeletedDate" : Return "DeletedDate"
         Case "CreatedDateTime" : Return "CreatedDateTime"
         Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property
	Public Overrides Function ToString() As String
		Return Me.UniqueDescription
	End Function
	''' <summary>
	''' Builds "group, produce" from the two related objects. With descriptions North and Apples the
	''' result is "North, Apples". The first length test always sees an empty builder, so the text
	''' starts with the group description. An empty group description leaves the produce text with
	''' no leading comma. Reading this opens both related records, which can query the database and
	''' throws ApplicationException when either id cannot be opened.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Dim s As New StringBuilder()
         If s.Length > 0 Then s.Append(", ")
         s.Append(Me.CustomerGroup.UniqueDescription)
			If s.Length > 0 Then s.Append(", ")
         s.Append(Me.Produce.UniqueDescription)
         Return s.ToString
		End Get
	End Property
	''' <summary>
	''' The find and display members use the customer group column, while PrimaryKeyFieldName and
	''' ValueMember below use the primary key column.
	''' </summary>
	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return [DISPLAY_FIELDNAME]
		End Get
	End Property
	Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
		Get
			Return "CustomerGroupDateConfigurationId"
		End Get
	End Property
   Public Overrides ReadOnly Property [ValueMember]() As String
      Get
         Return "CustomerGroupDateConfigurationId"
      End Get
   End Property
	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return [DISPLAY_FIELDNAME]
		End Get
	End Property
	Public Overrides ReadOnly Property TableName As String
		Get
			Return [TABLE_NAME]
		End Get
	End Property
	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property
	''' <summary>
	''' A DBNull key reads as 0, which OpenRecord and DeleteRecord both treat as "no id given". The
	''' setter stores DBNull for Nothing or DBNull, so the column never holds a .NET null.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
         If IsDBNull(mDataRow("CustomerGroupDateConfigurationId")) Then
            Return 0
         Else
            Return mDataRow("CustomerGroupDateConfigurationId")
         End If
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing OrElse IsDBNull(Value) Then
            mDataRow("CustomerGroupDateConfigurationId") = DBNull.Value
			Else
            mDataRow("CustomerGroupDateConfigurationId") = Value
			End If
		End Set
	End Property
   ''' <summary>
   ''' A new row starts at -1 here, from the column default in mDataTableInit. ValidateRecord
   ''' rejects both -1 and 0, and the CustomerGroup property treats -1 as "no group chosen".
   ''' </summary>
   <DisplayName("Customer Group")> _
   <RadPropertyKey("[dbo].[CustomerGroupDateConfiguration]", "CustomerGroupId")> _
   <Required(ErrorMessage:="Customer Group is required")> _
   <UIHint("DDLCustomerGroups")> _
   <RadListFilter(True, 0)> _
   Public Property CustomerGroupId As Integer
      Get
         Return CType(mDataRow([DISPLAY_FIELDNAME]), Integer)
      End Get
      Set(ByVal value As Integer)
         mDataRow([DISPLAY_FIELDNAME]) = value
      End Set
   End Property
   ''' <summary>
   ''' Returns a CustomerGroup that matches CustomerGroupId, sharing this object's mSysArgs and
   ''' transaction. The first access creates a blank object with AddNew. After that, the object is
   ''' only reloaded when its ID differs from CustomerGroupId. For example, with CustomerGroupId 7
   ''' and a cached group 3, it calls OpenRecord(7). With -1 it resets to a blank record instead.
   ''' </summary>
   Public ReadOnly Property CustomerGroup As CustomerGroup
      Get
         If _customerGroup Is Nothing Then
            _customerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
            _customerGroup.AddNew()
         End If
         With _customerGroup
            If CInt(.ID) <> Me.CustomerGroupId Then
               If Me.CustomerGroupId = -1 Then
                  .AddNew()
               Else
                  Dim o As IMethodResult = .OpenRecord(Me.CustomerGroupId)
                  ' Dropping the cache before throwing makes the next access start from a new
                  ' object rather than reuse one whose OpenRecord failed.
                  If o.Result <> IMethodResult.MethodResultStatus.Success Then _customerGroup = Nothing : Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & o.ErrorMessage)
               End If
            End If
         End With
         Return _customerGroup
      End Get
    End Property
   ''' <summary>
   ''' Same pattern as CustomerGroupId: the column default is -1, and ValidateRecord rejects -1 and
   ''' 0.
   ''' </summary>
   <DisplayName("Produce")> _
   <RadPropertyKey("[dbo].[CustomerGroupDateConfiguration]", "ProduceId")> _
   <Required(ErrorMessage:="Produce is required")> _
   <UIHint("DDLProduces")> _
   <RadListFilter(True, 0)> _
   Public Property ProduceId As Integer
      Get
         Return CType(mDataRow(FieldNames.ProduceId), Integer)
      End Get
      Set(ByVal value As Integer)
         mDataRow(FieldNames.ProduceId) = value
      End Set
   End Property
   ''' <summary>
   ''' Lazy, id-matched Produce lookup that follows the CustomerGroup rules. It reopens only when
   ''' the cached ID differs from ProduceId, starts a blank record for -1, and clears the cache and
   ''' throws when OpenRecord fails.
   ''' </summary>
   Public ReadOnly Property Produce As Produce
      Get
         If _produce Is Nothing Then
            _produce = New Produce(mSysArgs, mDbTransaction)
            _produce.AddNew()
         End If
         With _produce
            If CInt(.ID) <> Me.ProduceId Then
               If Me.ProduceId = -1 Then
                  .AddNew()
               Else
                  Dim o As IMethodResult = .OpenRecord(Me.ProduceId)
                  If o.Result <> IMethodResult.MethodResultStatus.Success Then _produce = Nothing : Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & o.ErrorMessage)
               End If
            End If
         End With
         Return _produce
      End Get
    End Property
   ''' <summary>
   ''' The date type column defaults to 0, not -1, so ValidateRecord checks only for 0 on this
   ''' field.
   ''' </summary>
   <DisplayName("Date Type")> _
   <RadPropertyKey("[dbo].[CustomerGroupDateConfiguration]", "DateTypeId")> _
   <Required(ErrorMessage:="Date Type is required")> _
   <UIHint("DDLDateTypes")> _
   <RadListFilter(True, 0)> _
   Public Property DateTypeId As Integer
      Get
         Return CType(mDataRow(FieldNames.DateTypeId), Integer)
      End Get
      Set(ByVal value As Integer)
         mDataRow(FieldNames.DateTypeId) = value
      End Set
   End Property
   ''' <summary>
   ''' Lazy, id-matched DateType lookup. With the default DateTypeId of 0 it calls
   ''' DateType.OpenRecord(0) unless the cached object's ID is already 0. The -1 branch only runs if
   ''' a caller stores -1 explicitly.
   ''' </summary>
   Public ReadOnly Property DateType As DateType
      Get
         If _dateType Is Nothing Then
            _dateType = New DateType(mSysArgs, mDbTransaction)
            _dateType.AddNew()
         End If
         With _dateType
            If CInt(.ID) <> Me.DateTypeId Then
               If Me.DateTypeId = -1 Then
                  .AddNew()
               Else
                  Dim o As IMethodResult = .OpenRecord(Me.DateTypeId)
                  If o.Result <> IMethodResult.MethodResultStatus.Success Then _dateType = Nothing : Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & o.ErrorMessage)
               End If
            End If
         End With
         Return _dateType
      End Get
    End Property
   ''' <summary>
   ''' Defaults to 0, which ValidateRecord rejects. Negative values pass validation.
   ''' </summary>
   <DisplayName("Number Of Days")> _
   <RadPropertyKey("[dbo].[CustomerGroupDateConfiguration]", "NumberOfDays")> _
   <Required(ErrorMessage:="Number Of Days is required")> _
   Public Property NumberOfDays As Integer
      Get
         Return CType(mDataRow(FieldNames.NumberOfDays), Integer)
      End Get
      Set(ByVal value As Integer)
         mDataRow(FieldNames.NumberOfDays) = value
      End Set
   End Property
   ''' <summary>
   ''' Soft-delete marker. A non-empty date means the row is deleted, and the list helpers below
   ''' filter on it with the "&gt;=" operator.
   ''' </summary>
   <DisplayName("Deleted Date")> _
   <RadPropertyKey("[dbo].[CustomerGroupDateConfiguration]", "DeletedDate")> _
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public Property DeletedDate As Date
      Get
         Return CType(mDataRow(FieldNames.DeletedDate), Date)
      End Get
      Set(ByVal value As Date)
         ' Date.MinValue, the value of an unset Date, is stored as Constants.EmptyDateValue so
         ' "not deleted" has a single stored form. RecordIsDeleted is then derived from the same
         ' comparison, so any other date flags the record as deleted.
         If value = Date.MinValue Then value = Constants.EmptyDateValue
         Me.RecordIsDeleted = value <> Constants.EmptyDateValue
         mDataRow(FieldNames.DeletedDate) = value
      End Set
   End Property
   ''' <summary>
   ''' AddNew stamps this with the local Date.Now. The INSERT and UPDATE column lists never include
   ''' it, so the database supplies the saved value. A DBNull column reads as Nothing, which for a
   ''' Date is its default value.
   ''' </summary>
   <DisplayName("Created Date Time")> _
   <RadPropertyKey("[dbo].[CustomerGroupDateConfiguration]", "CreatedDateTime")> _
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public ReadOnly Property CreatedDateTime As Date
      Get
         If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
            Return Nothing
         Else
            Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
         End If
      End Get
   End Property
   ''' <summary>
   ''' Row version used for optimistic concurrency. The UPDATE WHERE clause compares it, and both
   ''' INSERT and UPDATE read it back into the row. The hidden-input hint lets a web form round-trip
   ''' it unchanged.
   ''' </summary>
   <DisplayName("Concur Time Stamp")> _
   <RadPropertyKey("[dbo].[CustomerGroupDateConfiguration]", "ConcurTimeStamp")> _
   <UIHint("HiddenInput")> _
   Public Overrides Property ConcurTimeStamp() As Byte()
      Get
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
   ''' Replaces mDataRow with a fresh row carrying the column defaults: id 0, group and produce -1,
   ''' date type and days 0. OldId of 0 means a later IsTimeStampCurrent check looks for id 0. The
   ''' cached related objects are kept, but each reloads as soon as its id no longer matches.
   ''' </summary>
   Public Overrides Sub AddNew()
      mbIsNew = True
      Me.OldId = 0

      Me.RecordIsDeleted = False
      mDataRow = CreateDataRow
      mDataRow(FieldNames.CreatedDateTime) = Date.Now
      mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
   End Sub

   ''' <summary>
   ''' Keeps every column except the key, so the next SaveRecord inserts a copy. Because the copy
   ''' keeps CustomerGroupId and ProduceId, ValidateRecordUsingDatabase reports a duplicate while
   ''' the original row is still counted, unless one id is changed or SkipDbUniquesness is set. The
   ''' copied ConcurTimeStamp is not sent on insert, because that parameter is output-only.
   ''' </summary>
   Public Overrides Sub Clone()
      mbIsNew = True
      Me.OldId = 0
      mDataRow("CustomerGroupDateConfigurationId") = 0
   End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
   End Function
   ''' <summary>
   ''' DBNull returns False without a query. Any other value is converted to Integer and matched
   ''' against the primary key, so a value that cannot convert throws before the lookup runs.
   ''' </summary>
   Public Overrides Function RecordExists(ByVal value As Object) As Boolean
      If IsDBNull(value) Then
         Return False
      End If
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      With filterArgs
         .ClearFilterParameters()
         .Id("=") = CType(value, Integer)
      End With
      Return Me.RecordExists(filterArgs)
   End Function

   ''' <summary>
   ''' Gives the base overload a template row from a new instance's mDataTable, so the caller's row
   ''' is initialised with this class's columns and defaults, in FieldNames order.
   ''' </summary>
   Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
      InitDataRow(dataRow, New CustomerGroupDateConfiguration(mSysArgs, mDbTransaction).mDataTable.NewRow, FieldNames.ToArray)
   End Sub
   Public Function GetIdByCode(ByVal value As String) As Integer
      Return MyBase.GetIdByCode(Of Integer)(value)
   End Function
   Public Overrides Function GetFieldNames() As String()
      Return FieldNames.ToArray
   End Function

   ''' <summary>
   ''' Both 0 and Nothing (which CType turns into 0) return InvalidArgument without touching the
   ''' database. Any other value opens the row whose primary key equals it.
   ''' </summary>
   Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
      If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to open record where Id has not been specified.")
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      With filterArgs
         .ClearFilterParameters()
         .Id("=") = CType(value, Integer)
      End With
      Return OpenRecordByFilterArguments(filterArgs)
   End Function
   
   Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
      Return MyBase.OpenRecordByFilterArguments(filterArgs)
   End Function
   ''' <summary>
   ''' Opens the row for the group/produce pair that ValidateRecordUsingDatabase treats as unique,
   ''' for callers that know the pair but not the key.
   ''' </summary>
   Public Function OpenRecordByCustomerGroupIdProduceId(customerGroupId As Integer, produceId As Integer) As IMethodResult
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      With filterArgs
         .ClearFilterParameters()
         .CustomerGroupId("=") = customerGroupId
         .ProduceId("=") = produceId
      End With
      Return OpenRecordByFilterArguments(filterArgs)
   End Function
   ''' <summary>
   ''' Existence check for the same pair filter as OpenRecordByCustomerGroupIdProduceId.
   ''' ValidateRecordUsingDatabase uses a similar filter but excludes the current id.
   ''' </summary>
   Public Function RecordExistsForCustomerGroupIdProduceId(customerGroupId As Integer, produceId As Integer) As Boolean
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      With filterArgs
         .ClearFilterParameters()
         .CustomerGroupId("=") = customerGroupId
         .ProduceId("=") = produceId
      End With
      Return RecordExists(filterArgs)
   End Function
   Public Overrides Function SaveRecord() As IMethodResult
      Return MyBase.SaveRecord()
   End Function
	''' <summary>
	''' The Create or Update action is fixed from mbIsNew before anything runs, and is used for both
	''' the broadcast and the audit entry.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
      Dim myStatus As IObjectEvents.zalbeRexAction
      Dim o As IMethodResult = New MethodResult
		If mbIsNew Then
         myStatus = IObjectEvents.zalbeRexAction.Create
      Else
         myStatus = IObjectEvents.zalbeRexAction.Update
		End If
		Select Case MyBase.mSysArgs.ClientType
			' Desktop and Server clients hand the save to DalvaVanProvider and broadcast only when
			' it reports success. Every other client type runs the SQL below directly.
			Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
				Dim methodResult As New MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), methodResult.ErrorMessage) Then
					If broadCastEvents Then
                  Me.Broadcast(myStatus, Me.ID)
					End If
					methodResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					methodResult.Result = IMethodResult.MethodResultStatus.DataProviderError
            End If
            Return methodResult

         Case Else
            ' Cleared at the start of the local path, so after this call it is True only if this
            ' attempt hit a concurrency miss.
            Me.ReOpenRequired = False
				' Field checks run first and database checks append to the same list. Any entry
				' returns those errors and no SQL is sent.
				Dim myErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()
            ValidateRecordUsingDatabase(myErrors)
				If myErrors.Count > 0 Then
					Return New MethodResult(myErrors)
				Else
					' An unchanged record reports success without SQL, audit or broadcast, and
					' mbIsNew and OldId are left as they were.
					If Me.HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					Try
                  Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew) 'create the sql command object
						' Zero affected rows means the UPDATE's id-plus-timestamp condition
						' matched nothing: the row was changed or removed since it was loaded.
						' ReOpenRequired signals that the record must be reloaded before another
						' try.
						If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
							Me.ReOpenRequired = True
							Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError) 'concurrency error, record not updated
                  Else
                     ' The new identity comes back through the ReturnId output parameter filled by
                     ' the INSERT batch. The key column therefore changes only after the statement
                     ' succeeds.
                     If mbIsNew Then mDataRow("CustomerGroupDateConfigurationId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                     ' The constant is never empty, so the refreshed row version is always copied
                     ' back. The next update then compares against the value that was just
                     ' written.
                     If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                     End If
                     ' The audit runs while the row still carries its pending changes.
                     ' AcceptChanges afterwards clears the row's change tracking for the next
                     ' edit.
                     SaveRecordAudit(myStatus)
                     mDataRow.AcceptChanges()        'reset the changeid
                     If broadCastEvents Then Me.Broadcast(myStatus, Me.ID)
                     ' The next UPDATE's @WhereId and the next IsTimeStampCurrent lookup both use
                     ' OldId, so it must match the saved key before another save.
                     Me.OldId = Me.ID
                     mbIsNew = False                 'mark record as no longer new
                     o.Result = IMethodResult.MethodResultStatus.Success
                  End If
					Catch excp As Exception
                  ' Any exception becomes a failed result. mbIsNew and OldId stay unchanged, so a
                  ' failed insert is tried again as an insert.
                  o = New MethodResult("Error Saving Customer Group Date Configuration", excp)
               End Try
               ' o was created before the Try, and only the success branch sets its Result.
               Return o
				End If
		End Select
   End Function

   ''' <summary>
   ''' Synchronises pair rows from a checked list. parentObjectTypeName decides whether parentId
   ''' fills the group or the produce side. For example, with parent "CustomerGroup", id 5, checked
   ''' {2,3} and unchecked {4}, rows (5,2) and (5,3) are created if missing and (5,4) is removed.
   ''' Processing stops at the first failure and returns it, and rows already saved or deleted in
   ''' this call stay as they are.
   ''' </summary>
   Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
      Select Case MyBase.mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
            Dim methodResult As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
               methodResult.Result = IMethodResult.MethodResultStatus.Success
            Else
               methodResult.Result = IMethodResult.MethodResultStatus.DataProviderError
            End If
            Return methodResult
         Case Else
            Dim p As Integer = CInt(parentId), c As Integer
            Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
            With filterArgs
               For CheckedIndex As Integer = 0 To checkedValues.Length - 1
                  c = CInt(checkedValues(CheckedIndex))
                  ' The same filter object is cleared and refilled for each value, so conditions
                  ' from an earlier item never carry over.
                  .ClearFilterParameters()
                  Select Case parentObjectTypeName
                     Case "CustomerGroup"
                        .CustomerGroupId("=") = p
                        .ProduceId("=") = c
                     Case "Produce"
                        .ProduceId("=") = p
                        .CustomerGroupId("=") = c
                  End Select
                  If RecordExists(filterArgs) = False Then
                     ' AddNew reuses this object, replacing whatever record it held before with a
                     ' blank row.
                     AddNew()
                     ' The ids are copied back from the filter getters, so the new row matches
                     ' exactly the pair that was just tested.
                     Me.CustomerGroupId = .CustomerGroupId("=")
                     Me.ProduceId = .ProduceId("=")
                     ' Each row is saved without a broadcast, so a large list does not raise one
                     ' event per row.
                     Dim result As IMethodResult = SaveRecord(False)
                     If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                  End If
               Next

               For CheckedIndex As Integer = 0 To unCheckedValues.Length - 1
                  c = CInt(unCheckedValues(CheckedIndex))
                  .ClearFilterParameters()
                  Select Case parentObjectTypeName
                     Case "CustomerGroup"
                        .CustomerGroupId("=") = p
                        .ProduceId("=") = c
                     Case "Produce"
                        .ProduceId("=") = p
                        .CustomerGroupId("=") = c
                  End Select
                  If RecordExists(filterArgs) = True Then
                     ' EnforceDelete is set on this object and stays True after the loop, so later
                     ' DeleteRecord calls and GetDeleteFilterArguments on the same instance see
                     ' it.
                     Me.EnforceDelete = True
                     Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                     If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                  End If
               Next
            End With
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      End Select
   End Function
   Public Overrides ReadOnly Property HasChanges As Boolean
      Get
         Return MyBase.HasChanges
      End Get
   End Property

   ''' <summary>
   ''' Insert or update is chosen from mbIsNew, while bIsInsert only sets the timestamp parameter's
   ''' direction. SaveRecord passes mbIsNew for both, so the two agree on that path.
   ''' </summary>
   Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
      Dim myDbCommand As DbCommand
      If mbIsNew Then
         myDbCommand = Me.CreateInsertDbCommand(myDb)
      Else
         myDbCommand = Me.CreateUpdateDbCommand(myDb)
      End If
      Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
      Return myDbCommand
   End Function
   Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
		Dim mySqlStr As New System.Text.StringBuilder
      mySqlStr.Append("INSERT INTO [dbo].[CustomerGroupDateConfiguration](")
      mySqlStr.Append([DISPLAY_FIELDNAME])
      mySqlStr.Append(", ProduceId")
      mySqlStr.Append(", DateTypeId")
      mySqlStr.Append(", NumberOfDays")
      mySqlStr.Append(", DeletedDate")
      mySqlStr.Append(") VALUES(")
      mySqlStr.Append(" @CustomerGroupId")
      mySqlStr.Append(", @ProduceId")
      mySqlStr.Append(", @DateTypeId")
      mySqlStr.Append(", @NumberOfDays")
      mySqlStr.Append(", @DeletedDate")
      mySqlStr.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE CustomerGroupDateConfigurationId= SCOPE_IDENTITY()")
      Return myDb.GetSqlStringCommand(mySqlStr.ToString)
   End Function
   ''' <summary>
   ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause requires both OldId
   ''' and the version the record was loaded with, so a stale copy updates 0 rows and SaveRecord
   ''' reports a concurrency error. The trailing SELECT reads the new version back.
   ''' </summary>
   Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
      Dim mySqlStr As New System.Text.StringBuilder
      mySqlStr.Append("UPDATE [dbo].[CustomerGroupDateConfiguration] SET ")
      mySqlStr.Append(Me.SaveRecordUpdateSQLGet())
      mySqlStr.Append(" WHERE CustomerGroupDateConfigurationId = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
      mySqlStr.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE CustomerGroupDateConfigurationId=@WhereId")
      '2. SQL Command object
      Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(mySqlStr.ToString)

      '3. Where clause
      myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, Me.OldId)
      Return myDbCommand
   End Function
   ''' <summary>
   ''' Adds one input parameter per saved column, read from the current property values. The
   ''' timestamp is output-only for an insert and input-output carrying the loaded version for an
   ''' update. The cast requires a SqlClient command, and any other command type throws
   ''' InvalidCastException here.
   ''' </summary>
   Protected Overrides Sub SaveRecordDbCommandCreateAddParameters( ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
      myDb.AddInParameter(myDbCommand, "CustomerGroupId", System.Data.DbType.Int32, Me.CustomerGroupId)
      myDb.AddInParameter(myDbCommand, "ProduceId", System.Data.DbType.Int32, Me.ProduceId)
      myDb.AddInParameter(myDbCommand, "DateTypeId", System.Data.DbType.Int32, Me.DateTypeId)
      myDb.AddInParameter(myDbCommand, "NumberOfDays", System.Data.DbType.Int32, Me.NumberOfDays)
      myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)

      Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
      If bIsInsert Then
         p.Direction = System.Data.ParameterDirection.Output
      Else
         p.Direction = System.Data.ParameterDirection.InputOutput
         p.Value = Me.ConcurTimeStamp
      End If
      myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
   End Sub
	''' <summary>
	''' Field-level checks only, with no database access. A new row with just CustomerGroupId set to
	''' 4 yields three errors: produce is still -1, and date type and days are still 0.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)
      If Me.CustomerGroupId = 0 OrElse Me.CustomerGroupId = -1 Then errors.Add(New ValidateRecordResult([DISPLAY_FIELDNAME], "Customer Group must be specified."))
      If Me.ProduceId = 0 OrElse Me.ProduceId = -1 Then errors.Add(New ValidateRecordResult(FieldNames.ProduceId, "Produce must be specified."))
      If Me.DateTypeId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.DateTypeId, "Date Type must be specified."))
      If Me.NumberOfDays = 0 Then errors.Add(New ValidateRecordResult(FieldNames.NumberOfDays, "Number Of Days must be specified."))
      Return errors
   End Function

   ''' <summary>
   ''' Counts other rows with the same group and produce, excluding this record's own id. For
   ''' example, saving id 12 as group 4 / produce 9 while id 15 already holds 4 / 9 gives a count of
   ''' 1 and a duplicate error. A new record has id 0, so the exclusion removes nothing. The
   ''' timestamp check at the end runs for new and existing records alike.
   ''' </summary>
   Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
      If Not (SkipDbUniquesness And IsNew) Then
         Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
         With filterArgs
            .CustomerGroupId("=") = Me.CustomerGroupId
            .ProduceId("=") = Me.ProduceId
            .Id("<>") = CInt(Me.ID)
         End With
         Dim recordsFound As Integer
         ' The count SELECT gets its WHERE clause from filterArgs via CreateCommand and runs
         ' inside the same transaction as the save.
         Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(CustomerGroupDateConfigurationId) AS Tally FROM [dbo].[CustomerGroupDateConfiguration] ")
					recordsFound = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
         End Using
         If recordsFound > 0 Then errors.Add(New ValidateRecordResult("CustomerGroupDateConfigurationId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
      ' This catches a stale version during validation, before any SQL runs. The UPDATE's own
      ' WHERE condition is the second check at write time.
      If Me.IsTimeStampCurrent = False Then
         errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
      End If
   End Sub
   ''' <summary>
   ''' Looks up the row by OldId together with the loaded ConcurTimeStamp and delegates the
   ''' comparison to the base overload. The early return never fires, because the constant is not
   ''' empty.
   ''' </summary>
   Public Overrides Function IsTimeStampCurrent() As Boolean
      If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      With filterArgs
         .ClearFilterParameters()
         .Id("=") = CInt(Me.OldId)
         .ConcurTimeStamp("=") = Me.ConcurTimeStamp
      End With
      Return Me.IsTimeStampCurrent(filterArgs)
   End Function

   ''' <summary>
   ''' Only a boxed Integer 0 equals 0 here. A Long 0 or the string "0" passes this guard and is
   ''' handled by OpenRecord instead.
   ''' </summary>
   Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to delete " & Me.ClassNameAsWords & " & record where CustomerGroupDateConfigurationId has not been specified.")
		Select Case MyBase.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
            Dim result As IMethodResult = New MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
               If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
               result.Result = IMethodResult.MethodResultStatus.Success
            Else
               result.Result = IMethodResult.MethodResultStatus.DataProviderError
            End If
            Return result
         Case Else
            Try
               Dim returnPack As IMethodResult = OpenRecord(value)
               ' If the row opens and its DeletedDate is already before the server date, it counts
               ' as deleted and success is returned with no further work, unless EnforceDelete is
               ' set.
               If returnPack.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
               If returnPack.Result <> IMethodResult.MethodResultStatus.Success Then Return returnPack
               ' Warnings are always ignored at this step, so only a hard error from
               ' DeleteRecordOK stops the delete.
               returnPack = DeleteRecordOK(value, True)
               If returnPack.Result <> IMethodResult.MethodResultStatus.Success Then Return returnPack
               ' Order matters: children first, then the delete command built by the base from the
               ' primary-key filter, then the deleted flag, the audit and the optional broadcast.
               returnPack = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
               If returnPack.Result <> IMethodResult.MethodResultStatus.Success Then Return returnPack
               Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
               With filterArgs
                  .ClearFilterParameters()
                  .Id("=") = CInt(value)
                  Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                     ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                  End Using
               End With
               Me.RecordIsDeleted = True
               Me.DeleteRecordAudit()
               If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
               Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Catch excp As Exception
               ' SQL Server error 547 is a constraint conflict, so the message is rewritten by
               ' CreateForeignKeyConstraintErrorMessage. Every other failure is reported with its
               ' raw message.
               If TypeOf excp Is SqlClient.SqlException AndAlso DirectCast(excp, SqlClient.SqlException).Number = 547 Then
                  Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(excp.Message), excp)
               Else
                  Return New MethodResult("Error Deleting 'Customer Group Date Configuration' Record: " & excp.Message, excp)
               End If
            End Try
      End Select
   End Function
   ''' <summary>
   ''' The provider path returns the provider's verdict, with messages filled in by the provider.
   ''' The local path runs no checks of its own: it inspects only the messages on its new result
   ''' and, when both are empty or warnings are ignored, returns Success.
   ''' </summary>
   Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim dataResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument)
		Select Case MyBase.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, dataResult.ErrorMessage, dataResult.WarningMessage, ignoreWarnings) Then
					dataResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					dataResult.Result = IMethodResult.MethodResultStatus.InvalidArgument
            End If
            Return dataResult
         Case Else
            Dim t As String = Me.ClassNameAsWords
            If Len(dataResult.ErrorMessage) > 0 Then Return dataResult
            If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            If Len(dataResult.WarningMessage) > 0 Then Return dataResult
            dataResult.Result = IMethodResult.MethodResultStatus.Success
            Return dataResult
      End Select
   End Function
   ''' <summary>
   ''' Passes a new instance built from mSysArgs alone, without this object's transaction, to the
   ''' base overload that does the work.
   ''' </summary>
   Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
      Return DeleteRecordsByIds(New CustomerGroupDateConfiguration(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
   End Function
   ''' <summary>
   ''' Uses a fresh filter that keeps the constructor's default deleted-date parameter, with no
   ''' broadcast and warnings not ignored.
   ''' </summary>
   Public Overrides Function DeleteAllRecords() As IMethodResult
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
   End Function
   ''' <summary>
   ''' This type has no child tables, so DeleteRecord always gets Success from this step.
   ''' </summary>
   Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
      Try
         Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      Catch excp As Exception
         Return New MethodResult("Error deleting child records for Customer Group Date Configuration", excp)
      End Try
   End Function

    ''' <summary>
    ''' When EnforceDelete is set, the new filter's parameters are cleared before the caller adds
    ''' its own condition. Otherwise the defaults added by the FilterArguments constructor stay in
    ''' place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As CustomerGroupDateConfiguration.FilterArguments
        Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    ''' <summary>
    ''' Deletes every row for one customer group through the base filter delete. The broadcast and
    ''' warning flags are passed through unchanged.
    ''' </summary>
    Public Function DeleteRecordsByCustomerGroupId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As CustomerGroupDateConfiguration.FilterArguments = Me.GetDeleteFilterArguments()
        filterArgs.CustomerGroupId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
   Public Function DeleteRecordsByProduceId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
      Dim filterArgs As CustomerGroupDateConfiguration.FilterArguments = Me.GetDeleteFilterArguments()
      filterArgs.ProduceId("=") = value
      Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function
   Public Function DeleteRecordsByDateTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
      Dim filterArgs As CustomerGroupDateConfiguration.FilterArguments = Me.GetDeleteFilterArguments()
      filterArgs.DateTypeId("=") = value
      Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function
	''' <summary>
	''' Works on a separate instance, so this object's row is left untouched. It clears DeletedDate,
	''' saves, and throws InvalidOperationException if either the open or the save fails. The
	''' DeletedDate field name is never empty, so the early exit never fires.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
      If FieldNames.DeletedDate.Length = 0 Then Exit Sub
		Dim v As New CustomerGroupDateConfiguration(mSysArgs, mDbTransaction)
		Dim retPack As IMethodResult = v.OpenRecord(value)
		If retPack.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(retPack.ErrorMessage)
		' The stored delete time minus one minute is captured before it is cleared, so
		' ReActivateChildRecords can still compare against it after the save.
		Dim originalDeletedDate As Date = v.DeletedDate.AddMinutes(-1) 'this value is used later on for re-activating child records
		v.DeletedDate = Constants.EmptyDateValue
		retPack = v.SaveRecord()
		If retPack.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(retPack.ErrorMessage)
      Me.ReActivateChildRecords(value, originalDeletedDate)
   End Sub
	''' <summary>
	''' Nothing to reactivate: this type has no child records.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub
   ''' <summary>
   ''' Runs OpenRecordSelect with the filter's WHERE clause and no ORDER BY, so rows come back in
   ''' database order. Each row is loaded into a new instance that shares mSysArgs and the
   ''' transaction.
   ''' </summary>
   Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of CustomerGroupDateConfiguration)
      Dim returnVal As New List(Of CustomerGroupDateConfiguration)
      Dim datTable As DataTable
      Dim myWhereClause As String = FieldNames.OpenRecordSelect
      Dim myOrderClause As String = String.Empty
      Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, myWhereClause, myOrderClause)
         datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
      End Using
      Dim newCustomerGroupDateConfiguration As CustomerGroupDateConfiguration
      For Each row As DataRow In datTable.Rows
         newCustomerGroupDateConfiguration = New CustomerGroupDateConfiguration(mSysArgs, mDbTransaction)
         newCustomerGroupDateConfiguration.OpenRecordByDataRow(row)
         returnVal.Add(newCustomerGroupDateConfiguration)
      Next
      Return returnVal
   End Function
   ''' <summary>
   ''' The query runs right away. The returned IQueryable wraps an in-memory array, so further LINQ
   ''' operators filter and sort in memory, not in SQL.
   ''' </summary>
   Public Function CustomerGroupDateConfigurations() As System.Linq.IQueryable(Of CustomerGroupDateConfiguration)
      Return CustomerGroupDateConfigurations(New CustomerGroupDateConfiguration.FilterArguments)
   End Function
   Private Function CustomerGroupDateConfigurations(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of CustomerGroupDateConfiguration)
      Dim myRecords As New List(Of CustomerGroupDateConfiguration)
      Dim datTable As DataTable
      Dim myWhereClause As String = FieldNames.OpenRecordSelect
      Dim myOrderClause As String = String.Empty
      Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, myWhereClause, myOrderClause)
         datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
      End Using
      Dim newCustomerGroupDateConfiguration As CustomerGroupDateConfiguration
      For Each row As DataRow In datTable.Rows
         newCustomerGroupDateConfiguration = New CustomerGroupDateConfiguration(mSysArgs, mDbTransaction)
         newCustomerGroupDateConfiguration.OpenRecordByDataRow(row)
         myRecords.Add(newCustomerGroupDateConfiguration)
      Next
      Return myRecords.ToArray.AsQueryable
   End Function
   Public Overrides Function ListAsDataTable() As DataTable
      Return ListAsDataTable(New CustomerGroupDateConfiguration.FilterArguments)
   End Function
   ''' <summary>
   ''' The non-provider path supports only an empty OptionalStringArgument. Any other value throws
   ''' NotImplementedException before any SQL is built.
   ''' </summary>
   Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
      Select Case MyBase.mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
         Case Else
            Dim mySql As String
            Dim mySql2 As String
            Dim mySql3 As String
            Select Case filterArgs.OptionalStringArgument
               Case ""
                  mySql = LIST_SQL
                  mySql2 = LIST_SQL_ORDER_BY
                  mySql3 = ""
               Case Else
                  Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
            End Select
            Dim mySql4 As String = CreateWhereFromArrayList(filterArgs)
            Dim datTable As DataTable
            Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySql, mySql4, mySql2, mySql3)
               datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using
            Return datTable
      End Select
   End Function
  
   Public Overrides Function FetchListForComboControl() As DataTable
      Return FetchListForComboControl(New CustomerGroupDateConfiguration.FilterArguments)
   End Function
   ''' <summary>
   ''' The LEFT OUTER JOIN keeps configurations whose group row is missing, with a null description,
   ''' and results are sorted by group description. As in ListAsDataTable, only an empty
   ''' OptionalStringArgument is accepted.
   ''' </summary>
   Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
      Dim mySql As String
      Dim mySql2 As String
      Dim mySql3 As String
      Select Case filterArgs.OptionalStringArgument
         Case ""
            mySql3 = ""
            mySql2 = ""
            mySql = "SELECT  [dbo].[CustomerGroupDateConfiguration].CustomerGroupDateConfigurationId As [ID], [dbo].[CustomerGroup].CustomerGroupDescription AS [Customer Group] FROM " & TABLE_NAME & " " & " LEFT OUTER JOIN [dbo].[CustomerGroup] ON [dbo].[CustomerGroupDateConfiguration].CustomerGroupId = [dbo].[CustomerGroup].CustomerGroupID"
            mySql2 = " ORDER BY dbo.CustomerGroup.CustomerGroupDescription ASC"
         Case Else
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
      End Select
      Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
      Return Me.FetchListForComboControl(filterArgs, mySql, whereClause, mySql2, mySql3)
   End Function
   ''' <summary>
   ''' Checks whether a row's group/produce pair already appears in an in-memory DataTable, after
   ''' mapping the two property names to that table's column names.
   ''' </summary>
   Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
      Dim propertyNames() As String = {[DISPLAY_FIELDNAME], FieldNames.ProduceId}
      propertyNames = GetMappedFieldNames(propertyNames)
      Return IsRecordUniqueInDataTable(datTable, row, propertyNames)
   End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
		Dim orderBySQL As String = String.Empty
		Return Me.FetchList(filterArgs, orderBySQL)
	End Function
	''' <summary>
	''' A Nothing filter is replaced by a new one, which brings in the constructor's default
	''' deleted-date parameter. The INNER JOINs drop any configuration whose group, produce or date
	''' type row is missing. The combo query, by contrast, keeps such rows.
	''' </summary>
	Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New CustomerGroupDateConfiguration.FilterArguments
      Dim mySql As String
      Dim mySql3 As String
      Select Case filterArgs.OptionalStringArgument
         Case ""
            mySql = "SELECT " & TABLE_NAME & ".CustomerGroupDateConfigurationId AS [ID], dbo.CustomerGroup.CustomerGroupID, dbo.CustomerGroup.CustomerGroupDescription AS [Customer Group], dbo.Produce.ProduceId, dbo.Produce.ProduceDescription AS [Produce], dbo.DateType.DateTypeId, dbo.DateType.DateTypeDescription AS [Date Type], " & TABLE_NAME & ".NumberOfDays AS [Number Of Days], " & TABLE_NAME & ".DeletedDate AS [Deleted Date], " & TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp] FROM " & TABLE_NAME & "  INNER JOIN dbo.CustomerGroup ON " & TABLE_NAME & ".[" & [DISPLAY_FIELDNAME] & "] = dbo.CustomerGroup.[CustomerGroupID]" & " INNER JOIN dbo.Produce ON " & TABLE_NAME & ".[" & FieldNames.ProduceId & "] = dbo.Produce.[ProduceId]" & " INNER JOIN dbo.DateType ON " & TABLE_NAME & ".[" & FieldNames.DateTypeId & "] = dbo.DateType.[DateTypeId]"
            mySql3 = ""
         Case Else
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
      End Select
      Dim mySql2 As String = CreateWhereFromArrayList(filterArgs)
      Return Me.FetchList(filterArgs, mySql, mySql2, orderBySql, mySql3)
   End Function
   ''' <summary>
   ''' Only the provider path can fetch a DataSet. Locally, every fetch name falls into Case Else
   ''' and throws NotImplementedException.
   ''' </summary>
   Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
		Select Case MyBase.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
				Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
			Case Else
				Select Case fetchName
					Case Else
						Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
				End Select
		End Select
	End Function
	''' <summary>
	''' Locally, no method name is supported. The call returns False and puts the reason in errmsg
	''' instead of throwing.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case MyBase.mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
				Return MyBase.mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
			Case Else
				Select Case methodName
					Case Else
                  errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
						Return False
				End Select
		End Select
   End Function
   ''' <summary>
   ''' DataSet overload with the same rule: the provider handles the call for Desktop and Server,
   ''' and locally every name returns False with a message.
   ''' </summary>
   Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
      Select Case MyBase.mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Server
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)
         Case Else
            Select Case fetchName
               Case Else
                  errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                  Return False
            End Select
      End Select
   End Function
   ''' <summary>
   ''' Passes Nothing straight to CreateCommand. Unlike FetchList, no default FilterArguments, and
   ''' so no default deleted-date parameter, is created here.
   ''' </summary>
   Public Function ListAsCustomerGroupDateConfigurations() As List(Of CustomerGroupDateConfiguration)
      Return ListAsCustomerGroupDateConfigurations(Nothing)
   End Function
   Private Function ListAsCustomerGroupDateConfigurations(ByVal filterArgs As IFilterArguments) As List(Of CustomerGroupDateConfiguration)
      Dim returnVal As New List(Of CustomerGroupDateConfiguration)
      Dim datTable As DataTable
      Dim myWhereClause As String = FieldNames.OpenRecordSelect
      Dim myOrderClause As String = String.Empty
      Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, myWhereClause, myOrderClause)
         datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
      End Using
      Dim newCustomerGroupDateConfiguration As CustomerGroupDateConfiguration
      For Each row As DataRow In datTable.Rows
         newCustomerGroupDateConfiguration = New CustomerGroupDateConfiguration(mSysArgs, mDbTransaction)
         newCustomerGroupDateConfiguration.OpenRecordByDataRow(row)
         returnVal.Add(newCustomerGroupDateConfiguration)
      Next
      Return returnVal
   End Function
   ''' <summary>
   ''' Loads instances from the base FetchListWithProperties result, which must be a DataTable or
   ''' the cast throws. Each row is opened through OpenRecordByDataRow.
   ''' </summary>
   Public Function ListAsCustomerGroupDateConfigurationsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of CustomerGroupDateConfiguration)
      Dim returnVal As New List(Of CustomerGroupDateConfiguration)
      Dim datTable As DataTable = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)
      Dim newCustomerGroupDateConfiguration As CustomerGroupDateConfiguration
      For Each row As DataRow In datTable.Rows
         newCustomerGroupDateConfiguration = New CustomerGroupDateConfiguration(mSysArgs, mDbTransaction)
         newCustomerGroupDateConfiguration.OpenRecordByDataRow(row)
         returnVal.Add(newCustomerGroupDateConfiguration)
      Next
      Return returnVal
   End Function
   ''' <summary>
   ''' The by-group, by-produce and by-date-type helpers share one filter shape: an equality on the
   ''' foreign key plus DeletedDate at or after the given date. They differ only in result form:
   ''' IQueryable, DataTable, list, combo table or count.
   ''' </summary>
   Public Function CustomerGroupDateConfigurationsByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of CustomerGroupDateConfiguration)
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerGroupId("=") = value
		Return CustomerGroupDateConfigurations(filterArgs)
   End Function
   Public Function ListAsDataTableByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerGroupId("=") = value
		Return Me.ListAsDataTable(filterArgs)
   End Function
   Public Function ListAsCustomerGroupDateConfigurationsByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomerGroupDateConfiguration)
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerGroupId("=") = value
		Return ListAsCustomerGroupDateConfigurations(filterArgs)
   End Function
   Public Function FetchListForComboControlByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.CustomerGroupId("=") = value
		Return FetchListForComboControl(filterArgs)
   End Function
   Public Function CustomerGroupDateConfigurationsByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of CustomerGroupDateConfiguration)
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProduceId("=") = value
		Return CustomerGroupDateConfigurations(filterArgs)
   End Function
   Public Function ListAsDataTableByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProduceId("=") = value
		Return Me.ListAsDataTable(filterArgs)
   End Function
   Public Function ListAsCustomerGroupDateConfigurationsByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomerGroupDateConfiguration)
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProduceId("=") = value
		Return ListAsCustomerGroupDateConfigurations(filterArgs)
   End Function
   Public Function FetchListForComboControlByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.ProduceId("=") = value
		Return FetchListForComboControl(filterArgs)
   End Function
   Public Function CustomerGroupDateConfigurationsByDateTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of CustomerGroupDateConfiguration)
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DateTypeId("=") = value
		Return CustomerGroupDateConfigurations(filterArgs)
   End Function
   Public Function ListAsDataTableByDateTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DateTypeId("=") = value
		Return Me.ListAsDataTable(filterArgs)
   End Function
   Public Function ListAsCustomerGroupDateConfigurationsByDateTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomerGroupDateConfiguration)
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DateTypeId("=") = value
		Return ListAsCustomerGroupDateConfigurations(filterArgs)
   End Function
   Public Function FetchListForComboControlByDateTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
		Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
		filterArgs.DeletedDate(">=") = deletedDate
		filterArgs.DateTypeId("=") = value
		Return FetchListForComboControl(filterArgs)
   End Function
   ''' <summary>
   ''' DeletedDate-only variant of the helpers above, using the same "&gt;=" lower bound.
   ''' </summary>
   Public Function CustomerGroupDateConfigurationsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of CustomerGroupDateConfiguration)
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      filterArgs.DeletedDate(">=") = value
      Return CustomerGroupDateConfigurations(filterArgs)
   End Function
   Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      filterArgs.DeletedDate(">=") = value
      Return Me.ListAsDataTable(filterArgs)
   End Function
   Public Function ListAsCustomerGroupDateConfigurationsByDeletedDate(ByVal value As Date) As List(Of CustomerGroupDateConfiguration)
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      filterArgs.DeletedDate(">=") = value
      Return ListAsCustomerGroupDateConfigurations(filterArgs)
   End Function
   Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      filterArgs.DeletedDate(">=") = value
      Return FetchListForComboControl(filterArgs)
   End Function
   ''' <summary>
   ''' Counts go through the base RecordCount with the same foreign-key and deleted-date filter used
   ''' by the list helpers.
   ''' </summary>
   Public Function RecordCountByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      filterArgs.DeletedDate(">=") = deletedDate
      filterArgs.CustomerGroupId("=") = value
      Return MyBase.RecordCount(filterArgs)
   End Function
   Public Function RecordCountByProduceId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      filterArgs.DeletedDate(">=") = deletedDate
      filterArgs.ProduceId("=") = value
      Return MyBase.RecordCount(filterArgs)
   End Function
   Public Function RecordCountByDateTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      filterArgs.DeletedDate(">=") = deletedDate
      filterArgs.DateTypeId("=") = value
      Return MyBase.RecordCount(filterArgs)
   End Function
   Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
      Dim filterArgs As New CustomerGroupDateConfiguration.FilterArguments
      filterArgs.DeletedDate(">=") = value
      Return MyBase.RecordCount(filterArgs)
   End Function
	''' <summary>
	''' Each constructor passes its arguments straight to the base. The provider and SQL paths in
	''' this class read both mSysArgs and mDbTransaction.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub
	Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
		MyBase.New(sysArgs)
   End Sub
   Public Sub New(ByVal transaction As DbTransaction)
      MyBase.New(transaction)
   End Sub
   Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
      MyBase.New(sysArgs, transaction)
   End Sub
	''' <summary>
	''' ClassNameAsWords feeds the error messages built from it, and UsesDeletedDate marks this type
	''' as using DeletedDate for soft deletes.
	''' </summary>
	Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
      MyBase.NewCommon(sysArgs, transaction)
      Me.ClassNameAsWords = ClassNameToText
      Me.UsesDeletedDate = True
   End Sub
   ''' <summary>
   ''' Returns the same column list as FieldNames.OpenRecordSelect, in mDataTableInit column order.
   ''' </summary>
   Public Overrides Function GetOpenRecordSelect() As String
      Return "SELECT  CustomerGroupDateConfigurationId, CustomerGroupId, ProduceId, DateTypeId, NumberOfDays, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerGroupDateConfiguration]"
   End Function

	''' <summary>
	''' Dictionary view of the row. The setter creates a row if none exists, copies the values in,
	''' sets OldId to the loaded id, and marks the record new when the id is 0. For example, a
	''' dictionary with id 0 makes the next SaveRecord insert. RecordIsDeleted is derived from
	''' DeletedDate as in its setter.
	''' </summary>
	Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
		Get
			Return DataRowToRecordData(mDataRow)
		End Get
		Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then Me.NewData()
			RecordDataToDataRow(value, mDataRow)
			Me.OldId = Me.ID
			mbIsNew = CBool(CInt(mDataRow("CustomerGroupDateConfigurationId")) = 0)
			Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
		End Set
	End Property
	''' <summary>
	''' The column defaults carry meaning. -1 for group and produce means "none chosen", and 0 for
	''' date type and days means "not set", and ValidateRecord rejects both. CreatedDateTime has no
	''' default, so AddNew fills it in.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
      mDataTable = New System.Data.DataTable
		With mDataTable
         With .Columns
            .Add(New System.Data.DataColumn("CustomerGroupDateConfigurationId", GetType(Integer)) With {.DefaultValue = 0})
            .Add(New System.Data.DataColumn("CustomerGroupId", GetType(Integer)) With {.DefaultValue = -1})
            .Add(New System.Data.DataColumn("ProduceId", GetType(Integer)) With {.DefaultValue = -1})
            .Add(New System.Data.DataColumn("DateTypeId", GetType(Integer)) With {.DefaultValue = 0})
            .Add(New System.Data.DataColumn("NumberOfDays", GetType(Integer)) With {.DefaultValue = 0})
            .Add(New System.Data.DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Add(New System.Data.DataColumn("CreatedDateTime", GetType(Date)))
            .Add(New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
         End With
		End With
   End Sub
	
   ''' <summary>
   ''' Each property's setter adds a condition on its column using the given operator. The getter
   ''' ignores the operator and returns the stored value, or 0 or Nothing when none is set. The
   ''' constructor adds the default deleted-date parameter.
   ''' </summary>
   Public Class FilterArguments 
      Inherits Torvovia.Core.BaseFilterArguments
		''' <summary>
		''' Overloads the base Id so the key condition uses this table's primary key column.
		''' </summary>
		Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
            Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "CustomerGroupDateConfigurationId", 0)
			End Get
			Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "CustomerGroupDateConfigurationId", System.Data.DbType.Int32, Value, arithOperator)
			End Set
		End Property
      Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
			Get
            Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, [DISPLAY_FIELDNAME], 0)
			End Get
			Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, [DISPLAY_FIELDNAME], System.Data.DbType.Int32, Value, arithOperator)
			End Set
		End Property
      Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
			Get
            Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
			End Get
			Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "ProduceId", System.Data.DbType.Int32, Value, arithOperator)
			End Set
		End Property
      Public Property DateTypeId(Optional ByVal arithOperator As String = "=") As Integer
			Get
            Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "DateTypeId", 0)
			End Get
			Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "DateTypeId", System.Data.DbType.Int32, Value, arithOperator)
			End Set
		End Property
      Public Property NumberOfDays(Optional ByVal arithOperator As String = "=") As Integer
			Get
            Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "NumberOfDays", 0)
			End Get
			Set(ByVal Value As Integer)
            SetFilter(TABLE_NAME, "NumberOfDays", System.Data.DbType.Int32, Value, arithOperator)
			End Set
		End Property
      Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
            Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
			End Get
			Set(ByVal Value As Date)
            SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, Value, arithOperator)
			End Set
		End Property
''' <summary>
''' Sets a from/to range on DeletedDate through the base SetDateRange, as an alternative to a
''' single-operator condition.
''' </summary>
Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
	SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
End Sub
		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
            Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
			End Get
			Set(ByVal Value As Date)
            SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, Value, arithOperator)
			End Set
		End Property
Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
	SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
End Sub
      ''' <summary>
      ''' Binary condition used by IsTimeStampCurrent to match the loaded row version.
      ''' </summary>
      Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
         Get
            Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
         End Get
         Set(ByVal Value As Byte())
            SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, Value, arithOperator)
         End Set
      End Property
		Public Sub New()
			MyBase.New()
         AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
      End Sub
   End Class
    ''' <summary>
    ''' Column-name constants shared by the SQL text, the data row and the filters. ToArray lists
    ''' them in the same order as the columns in mDataTableInit.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and CustomerGroupDateConfigurationId hold the same column name, so either can name
        ''' the primary key.
        ''' </summary>
        Public Const Id As String = "CustomerGroupDateConfigurationId"   'Gives IntelliSense for primary key field
        Public Const [CustomerGroupDateConfigurationId] As String = "CustomerGroupDateConfigurationId"
        Public Const [CustomerGroupId] As String = "CustomerGroupId"
        Public Const [ProduceId] As String = "ProduceId"
        Public Const [DateTypeId] As String = "DateTypeId"
        Public Const [NumberOfDays] As String = "NumberOfDays"
        Public Const [DeletedDate] As String = "DeletedDate"
        Public Const [CreatedDateTime] As String = "CreatedDateTime"
        Public Const [ConcurTimeStamp] As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Base SELECT for ListByFilterArguments and the other list loaders. Any WHERE clause is
        ''' appended by CreateCommand from the filter.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomerGroupDateConfigurationId, CustomerGroupId, ProduceId, DateTypeId, NumberOfDays, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerGroupDateConfiguration]"
        Public Shared Function ToArray() As String()
            Return {CustomerGroupDateConfigurationId, CustomerGroupId, ProduceId, DateTypeId, NumberOfDays, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
End Class
