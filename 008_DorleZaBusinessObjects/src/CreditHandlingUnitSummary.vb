' Maps one CreditHandlingUnitSummary table row onto a business object. The row links a credit note
' to a handling unit and holds a quantity, a charge rate, a GST flag and a soft-delete date. The
' field properties read and write one DataRow, mDataRow. Service and WinForms clients pass save,
' delete and fetch work to DalvaVanProvider; other clients build SQL here and run it through
' Torvovia.Core.Data over mDb and mDbTransaction. A local save validates, checks the concurrency
' timestamp, then inserts or updates by OldId and reads the new key and timestamp back.
' FilterArguments builds typed column conditions, and FieldNames holds the shared column names and
' select text.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection

''' <summary>
''' Business object for one packaging line on a credit note, backed by a single DataRow. The client
''' type decides whether work goes through DalvaVanProvider or runs SQL directly.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class CreditHandlingUnitSummary
  Inherits Torvovia.Core.BaseBusinessClass


  '/// Table Name constant
  Public Const DISPLAY_FIELDNAME As String = "CreditNoteId"
  ''' <summary>
  ''' Human-readable class name that NewCommon copies into ClassNameAsWords, the caption used in the
  ''' delete error messages.
  ''' </summary>
  Public Const ClassNameToText As String = "Credit Handling Unit Summary"
  ''' <summary>
  ''' Bracketed table name used by most RadPropertyKey attributes and by each FilterArguments
  ''' condition, so property metadata and filters name the table the same way.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[CreditHandlingUnitSummary]"


#Region " Declarations "

  ''' <summary>
  ''' Cached related objects behind the CreditNote and HandlingUnit properties; each is created on
  ''' first read and reloaded only when the stored id stops matching its ID.
  ''' </summary>
  Private _creditNote As CreditNote
  Private _handlingUnit As HandlingUnit
  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' Added by ValidateRecordUsingDatabase when the timestamp no longer matches the database copy;
  ''' its presence makes SaveRecord return before any write.
  ''' </summary>
  Private Const ConcurrencyErrorMessage = "This record has been modified by another user."
  ''' <summary>
  ''' Timestamp column name; SaveRecord and IsTimeStampCurrent test its length before reading the
  ''' timestamp back or checking it.
  ''' </summary>
  Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp
  ''' <summary>
  ''' Base query for ListAsDataTable on non-provider clients: the key plus CreditNoteId captioned
  ''' [Credit Note], with filter text and LIST_SQL_ORDER_BY joined on by CreateCommand.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT CreditHandlingUnitSummaryId, CreditNoteId As [Credit Note] FROM [dbo].[CreditHandlingUnitSummary]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CreditNoteId"
#End Region

#Region " FilterArguments Factory "

  ''' <summary>
  ''' Lets base-class code obtain this class's FilterArguments, whose constructor already adds the
  ''' default deleted-date condition.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

    Return New CreditHandlingUnitSummary.FilterArguments

  End Function

#End Region

#Region " Property Names "
  ''' <summary>
  ''' Translates a property used in a filter expression into its column, e.g. GstApplicable becomes
  ''' GSTApplicable. Any member not listed raises NotSupportedException, so a new filterable
  ''' property needs its own case here.
  ''' </summary>
  Public Shared Shadows Function GetPropertysFieldName(m As MemberInfo) As String

    Select Case m.Name
      Case "ID" : Return "CreditHandlingUnitSummaryId"
      Case "CreditNoteId" : Return DISPLAY_FIELDNAME
      Case "HandlingUnitId" : Return "HandlingUnitId"
      Case "Quantity" : Return "Quantity"
      Case "ChargeRate" : Return "ChargeRate"
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
      Case "GstApplicable" : Return "GSTApplicable"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select

  End Function

#End Region

#Region " Properties "

  ''' <summary>
  ''' Returns False, so this type is not shown through the generic UI.
  ''' </summary>
  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Delegates to UniqueDescription, so an object whose CreditNoteId is 42 prints as "42".
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  '/// Descriptive string which can be used for cache dependency names.
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get

      Dim sb As New System.Text.StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(CreditNoteId.ToString)
      UniqueDescription = sb.ToString

    End Get
  End Property

  '/// Field Name to be used by AutoCompleteTextBox for Finding specific value
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  '/// Field name of primary key field of Database Table represented by this 
  '/// Business object
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "CreditHandlingUnitSummaryId"
    End Get
  End Property

  ''' <summary>
  ''' ValueMember is the summary key while DisplayMember is CreditNoteId, so bound controls show the
  ''' credit note id but return the summary key.
  ''' </summary>
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "CreditHandlingUnitSummaryId"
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

  ''' <summary>
  ''' Primary key read straight from the row. DBNull reads as 0, which OpenRecord and DeleteRecord
  ''' treat as unspecified, and assigning Nothing or DBNull stores DBNull rather than 0.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      If IsDBNull(Me.mDataRow("CreditHandlingUnitSummaryId")) Then
        Return 0
      Else
        Return Me.mDataRow("CreditHandlingUnitSummaryId")
      End If
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        Me.mDataRow("CreditHandlingUnitSummaryId") = DBNull.Value
      Else
        Me.mDataRow("CreditHandlingUnitSummaryId") = Value
      End If
    End Set
  End Property

  <DisplayName("Credit Note"), _
  RadPropertyKey(CreditHandlingUnitSummary.TABLE_NAME, FieldNames.CreditNoteId), _
  Required(ErrorMessage:="Credit Note is required"), _
  UIHint("DDLCreditNotes"), _
  RadListFilter(True, 0)> _
  Public Property CreditNoteId() As Integer
    Get
      ' CInt of the column. A value of -1 makes the CreditNote property reset its cached object
      ' instead of opening one, and a DBNull here would make CInt throw.
      Return CInt(Me.mDataRow(Me.DISPLAY_FIELDNAME))
    End Get
    Set(ByVal value As Integer)
      Me.mDataRow(DISPLAY_FIELDNAME) = value
    End Set
  End Property

  ''' <summary>
  ''' Lazily loads the credit note named by CreditNoteId. Each read compares the cached object's ID
  ''' with CreditNoteId: if CreditNoteId changes from 42 to 57, the next read calls OpenRecord(57)
  ''' on the cached object. A value of -1 resets it with AddNew, and matching ids reuse the cache
  ''' without a query.
  ''' </summary>
  Public ReadOnly Property CreditNote() As CreditNote
    Get
      If _creditNote Is Nothing Then
        _creditNote = New CreditNote(mSysArgs, Me.mDbTransaction)
        _creditNote.AddNew()
      End If
      With _creditNote
        If CInt(.ID) <> Me.CreditNoteId Then
          If CreditNoteId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(Me.CreditNoteId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
              ' The cache is dropped before throwing, so the next read builds a fresh object
              ' instead of reusing the one whose open failed.
              _creditNote = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _creditNote
    End Get
  End Property

  <DisplayName("Handling Unit"), _
  RadPropertyKey(CreditHandlingUnitSummary.TABLE_NAME, FieldNames.HandlingUnitId), _
  Required(ErrorMessage:="Handling Unit is required"), _
  UIHint("DDLHandlingUnits"), _
  RadListFilter(True, 0)> _
  Public Property HandlingUnitId() As Integer
    Get
      Return CInt(Me.mDataRow(Me.FieldNames.HandlingUnitId))
    End Get
    Set(ByVal value As Integer)
      Me.mDataRow(Me.FieldNames.HandlingUnitId) = value
    End Set
  End Property

  ''' <summary>
  ''' Works like CreditNote but for HandlingUnitId: built on first read with this object's system
  ''' arguments and transaction, reopened whenever its ID differs, reset by AddNew for -1, and
  ''' discarded before an ApplicationException when the open fails.
  ''' </summary>
  Public ReadOnly Property HandlingUnit() As HandlingUnit
    Get
      If _handlingUnit Is Nothing Then
        _handlingUnit = New HandlingUnit(mSysArgs, Me.mDbTransaction)
        _handlingUnit.AddNew()
      End If
      With _handlingUnit
        If CInt(.ID) <> Me.HandlingUnitId Then
          If HandlingUnitId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(Me.HandlingUnitId)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
              _handlingUnit = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _handlingUnit
    End Get
  End Property

  <DisplayName("Quantity"), _
  RadPropertyKey(CreditHandlingUnitSummary.TABLE_NAME, FieldNames.Quantity), _
  Required(ErrorMessage:="Quantity is required")> _
  Public Property Quantity() As Integer
    Get
      ' Quantity and ChargeRate are multiplied into the Total column of FetchList; CInt throws if
      ' the column holds DBNull.
      Return CInt(Me.mDataRow(Me.FieldNames.Quantity))
    End Get
    Set(ByVal value As Integer)
      Me.mDataRow(Me.FieldNames.Quantity) = value
    End Set
  End Property

  <DisplayName("Charge Rate"), _
  RadPropertyKey(CreditHandlingUnitSummary.TABLE_NAME, FieldNames.ChargeRate), _
 StringLength(12), _
  Required(ErrorMessage:="Charge Rate is required")> _
  Public Property ChargeRate() As Decimal
    Get
      Return CDec(Me.mDataRow(Me.FieldNames.ChargeRate))
    End Get
    Set(ByVal value As Decimal)
      Me.mDataRow(Me.FieldNames.ChargeRate) = value
    End Set
  End Property

  <DisplayName("Deleted Date"), _
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
  RadPropertyKey(CreditHandlingUnitSummary.TABLE_NAME, FieldNames.DeletedDate)> _
  Public Property DeletedDate() As Date
    Get
      ' CDate of the column; AddNew stores EmptyDateValue here, which the rest of the class reads
      ' as not deleted.
      Return CDate(Me.mDataRow(Me.FieldNames.DeletedDate))
    End Get
    Set(ByVal value As Date)
      ' The literal is the default Date, so assigning Nothing or an unset Date stores
      ' EmptyDateValue. RecordIsDeleted is then recomputed, and any other date marks the object
      ' soft-deleted.
      If value = #12:00:00 AM# Then value = Torvovia.Interfaces.Constants.EmptyDateValue
      Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      Me.mDataRow(Me.FieldNames.DeletedDate) = value
    End Set
  End Property

  <DisplayName("Created Date Time"), _
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
  RadPropertyKey(CreditHandlingUnitSummary.TABLE_NAME, FieldNames.CreatedDateTime)> _
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' A DBNull column returns Nothing, which as a Date is the type's default value rather than
      ' an error; AddNew fills the column with Date.Now.
      If IsDBNull(Me.mDataRow(Me.FieldNames.CreatedDateTime)) Then
        Return Nothing
      Else
        Return CDate(Me.mDataRow(Me.FieldNames.CreatedDateTime))
      End If
    End Get
  End Property

  <DisplayName("Concur Time Stamp"), _
  RadPropertyKey(CreditHandlingUnitSummary.TABLE_NAME, FieldNames.ConcurTimeStamp), _
   UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' Row version for optimistic concurrency: updates send it, IsTimeStampCurrent compares it
      ' with the database, and SaveRecord stores the value returned after each write. DBNull reads
      ' as Nothing.
      If IsDBNull(Me.mDataRow(Me.FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return CType(Me.mDataRow(Me.FieldNames.ConcurTimeStamp), Byte())
      End If
    End Get
    Set(ByVal value As Byte())
      Me.mDataRow(Me.FieldNames.ConcurTimeStamp) = value
    End Set
  End Property

  <DisplayName("GSTApplicable"), _
  RadPropertyKey("[dbo].[CreditHandlingUnitSummary]", "GSTApplicable"), _
  UIHint("CheckBox")>
  Public Property GstApplicable As Boolean
    Get
      ' CBool of the column; the property name differs in case from the GSTApplicable column,
      ' which GetPropertysFieldName maps.
      Return CBool(Me.mDataRow(Me.FieldNames.GstApplicable))
    End Get
    Set(ByVal value As Boolean)
      Me.mDataRow(Me.FieldNames.GstApplicable) = value
    End Set
  End Property

#End Region

#Region " Methods "

#Region " Standard "

  ''' <summary>
  ''' Starts a blank record: marks it new, clears OldId and the deleted flag, swaps in a fresh row
  ''' from CreateDataRow, stamps CreatedDateTime with the current time and sets DeletedDate to
  ''' EmptyDateValue. The cached CreditNote and HandlingUnit objects are kept and re-matched against
  ''' the new ids on their next read.
  ''' </summary>
  Public Overrides Sub AddNew()

    MyBase.mbIsNew = True
    MyBase.OldId = 0
    MyBase.RecordIsDeleted = False
    MyBase.mDataRow = MyBase.CreateDataRow
    MyBase.mDataRow(Me.FieldNames.CreatedDateTime) = Date.Now
    MyBase.mDataRow(Me.FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

  End Sub

  ''' <summary>
  ''' Turns the loaded record into an unsaved copy: field values stay, but the key becomes 0 and the
  ''' object is marked new, so the next SaveRecord inserts a new row rather than updating the
  ''' original.
  ''' </summary>
  Public Overrides Sub Clone()

    MyBase.mbIsNew = True
    MyBase.OldId = 0
    Me.mDataRow("CreditHandlingUnitSummaryId") = 0

  End Sub

#Region " Do Record Exists "

  Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

    Return MyBase.RecordExists(filterArgs)

  End Function
  ''' <summary>
  ''' DBNull means no key and returns False without a query; any other value becomes an Id equality
  ''' filter handed to the filter overload. A value CInt cannot convert throws.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean

    If IsDBNull(value) Then
      Return False
    End If
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return Me.RecordExists(filterArgs)

  End Function

#End Region

  ''' <summary>
  ''' Takes a new row from a fresh instance's mDataTable as the template and passes it, the target
  ''' row and the FieldNames.ToArray column list to the base overload.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

    Dim newDataRow As DataRow = (New CreditHandlingUnitSummary(mSysArgs, mDbTransaction)).mDataTable.NewRow()
    Me.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)

  End Sub

#Region "Get ID By Code"
  ''' <summary>
  ''' Typed wrapper that asks the base lookup for the Integer id matching a code.
  ''' </summary>
  Public Function GetIdByCode(ByVal value As String) As Integer

    Return MyBase.GetIdByCode(Of Integer)(value)

  End Function
#End Region

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

#Region " Do Open Record "

  ''' <summary>
  ''' Rejects 0, including Nothing, which CInt turns into 0, with a NotSuccessful result instead of
  ''' querying. Any other value becomes an Id equality filter for OpenRecordByFilterArguments.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.NotSuccessful, "Unable to open record where Id has not been specified.")
    End If
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = CInt(value)
    End With
    Return Me.OpenRecordByFilterArguments(filterArgs)

  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

    Return MyBase.OpenRecordByFilterArguments(filterArgs)

  End Function

#End Region

  '/// Saves current record either creating a new one or updating an existing one.
  Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

    Return MyBase.SaveRecord()

  End Function
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult


    Dim result As New MethodResult()
    ' Chosen up front from mbIsNew: save_new for a pending insert, update otherwise. The same
    ' value feeds both the audit and the broadcast.
    Dim objectEvent As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
    If MyBase.mbIsNew = True Then
      objectEvent = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.save_new
    Else
      objectEvent = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.update
    End If

    Dim methodResults As List(Of IValidateRecordResult)
    ' Service and WinForms clients hand the save to DalvaVanProvider. Every other client type
    ' validates and writes through this object's own commands.
    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinForms
        Dim myResult = New MethodResult()
        ' The provider path skips the local validation, concurrency check, change test and audit
        ' of the other branch. A True result broadcasts with the current ID when requested, and
        ' False reports Failed.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, myResult.ErrorMessage) Then

          If broadCastEvents Then Me.Broadcast(objectEvent, ID)
          myResult.Result = IMethodResult.MethodResultStatus.Successful

        Else
          myResult.Result = IMethodResult.MethodResultStatus.Failed

        End If
        Return myResult

      Case Else
        ' Cleared first so a flag left by an earlier save that affected no rows does not carry
        ' into this attempt.
        ReOpenRequired = False
        ' Field rules and the database timestamp check collect into one list. Any entry aborts the
        ' save and is returned inside the MethodResult, so nothing is written.
        methodResults = ValidateRecord()
        ValidateRecordUsingDatabase(methodResults)
        If methodResults.Count > 0 Then
          Return New MethodResult(methodResults)
        End If

        ' With no pending changes the save succeeds without touching the database, so no audit or
        ' broadcast happens.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)


        Try


          Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

          ' An update matches only while both the key and the timestamp still equal the database
          ' copy. Zero affected rows means the timestamp changed or the row is gone, so
          ' ReOpenRequired tells the caller to reload instead of overwriting.
          If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then

            ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenRequired)

          End If

          ' For an insert, the new key arrives through the ReturnId output parameter, which the
          ' SQL sets from SCOPE_IDENTITY().
          If MyBase.mbIsNew = True Then
            mDataRow("CreditHandlingUnitSummaryId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
          End If
          ' The stored timestamp is replaced with the one the database returned, so the next
          ' update's WHERE clause and IsTimeStampCurrent compare against the current row version.
          If Me.ConcurTimeStampFieldName.Length > 0 Then
            mDataRow(Me.ConcurTimeStampFieldName) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
          End If

          SaveRecordAudit(objectEvent)
          ' AcceptChanges marks the row Unchanged after the audit has run. OldId then takes the
          ' new key, so a later update targets this row through @WhereId. Any exception in this
          ' block is returned as a failed result rather than thrown.
          mDataRow.AcceptChanges()
          If broadCastEvents Then Me.Broadcast(objectEvent, Me.ID)
          OldId = Me.ID
          mbIsNew = False
          result.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
          result = New MethodResult("Error Saving Credit Handling Unit Summary", ex)
        End Try
        Return result
    End Select


  End Function

#End Region

#Region " SaveCheckedListData "

  ''' <summary>
  ''' Synchronises link rows between a credit note (parentId) and handling units. With parentId 7,
  ''' checked {3,5} and unchecked {4}, rows (7,3) and (7,5) are inserted if absent and (7,4) is
  ''' deleted if present. It stops at the first failing save or delete, and changes already made
  ''' stay in place.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinForms
        Dim myResult = New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myResult.ErrorMessage) Then

          myResult.Result = IMethodResult.MethodResultStatus.Successful

        Else
          myResult.Result = IMethodResult.MethodResultStatus.Failed

        End If
        Return myResult

      Case Else

        Dim theId = CInt(parentId)

        Dim filterArgs As New FilterArguments
        Dim i As Integer
        With filterArgs
          For i = 0 To checkedValues.Length - 1
            Dim intCheckedId = CInt(checkedValues(i))
            .ClearFilterParameters()
            .CreditNoteId("=") = theId
            .HandlingUnitId("=") = intCheckedId
            If Not Me.RecordExists(filterArgs) Then
              ' AddNew replaces whatever record this object held, so its previous state is gone
              ' once this loop inserts anything.
              AddNew()
              Me.CreditNoteId = theId
              Me.HandlingUnitId = intCheckedId
              ' Each new link is saved without broadcasting events.
              Dim myResult As IMethodResult = SaveRecord(False)
              If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return myResult
              End If
            End If
          Next

          For i = 0 To unCheckedValues.Length - 1
            Dim intCheckedId = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .CreditNoteId("=") = theId
            .HandlingUnitId("=") = intCheckedId
            If Me.RecordExists(filterArgs) Then
              ' EnforceDelete is set here and not cleared, so it remains True on this object after
              ' the method returns; the delete itself passes ignoreWarnings as True.
              EnforceDelete = True
              Dim myResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return myResult
              End If
            End If
          Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Select

  End Function

#End Region

#Region " Save Record Database Interaction "

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' The insert-or-update choice follows mbIsNew, while bIsInsert only sets the timestamp parameter
  ''' direction; SaveRecord passes mbIsNew for both, which keeps them consistent.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

    Dim result As System.Data.Common.DbCommand
    If MyBase.mbIsNew = True Then
      result = Me.CreateInsertDbCommand(myDb)
    Else
      result = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, result, bIsInsert)
    Return result

  End Function

#Region " Save Record - Insert "

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

    Dim sbSQL As New Text.StringBuilder
    sbSQL.Append("INSERT INTO [dbo].[CreditHandlingUnitSummary](")
    sbSQL.Append(CreditHandlingUnitSummary.DISPLAY_FIELDNAME)
    sbSQL.Append(", HandlingUnitId")
    sbSQL.Append(", Quantity")
    sbSQL.Append(", ChargeRate")
    sbSQL.Append(", DeletedDate")
    sbSQL.Append(", GSTApplicable")
    sbSQL.Append(") VALUES(")
    sbSQL.Append(" @CreditNoteId")
    sbSQL.Append(", @HandlingUnitId")
    sbSQL.Append(", @Quantity")
    sbSQL.Append(", @ChargeRate")
    sbSQL.Append(", @DeletedDate")
    sbSQL.Append(", @GSTApplicable")
    sbSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditHandlingUnitSummary] WHERE CreditHandlingUnitSummaryId= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(sbSQL.ToString)

  End Function

#End Region

#Region " Save Record - Update "

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

    Dim sbSQL As New Text.StringBuilder
    sbSQL.Append("UPDATE [dbo].[CreditHandlingUnitSummary] SET ")
    sbSQL.Append(Me.SaveRecordUpdateSQLGet)
    sbSQL.Append(" WHERE CreditHandlingUnitSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditHandlingUnitSummary] WHERE CreditHandlingUnitSummaryId=@WhereId")
    Dim result As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sbSQL.ToString)
    myDb.AddInParameter(result, "WhereId", DbType.Int32, OldId)
    Return result

  End Function

#End Region

  ''' <summary>
  ''' Adds one input parameter per writable column plus the ReturnId and timestamp outputs. The
  ''' timestamp parameter is created on the SqlCommand directly so it can be InputOutput; the
  ''' DirectCast throws InvalidCastException for any other command type.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

    myDb.AddInParameter(myDbCommand, CreditHandlingUnitSummary.DISPLAY_FIELDNAME, DbType.Int32, CreditNoteId)
    myDb.AddInParameter(myDbCommand, "HandlingUnitId", DbType.Int32, HandlingUnitId)
    myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
    myDb.AddInParameter(myDbCommand, "ChargeRate", DbType.Decimal, ChargeRate)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, GstApplicable)
    Dim TimeStampParam = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' An insert has no previous version, so the timestamp is output only; an update sends the
    ' loaded value for the WHERE test and receives the new one back.
    If bIsInsert Then
      TimeStampParam.Direction = ParameterDirection.Output
    Else
      TimeStampParam.Direction = ParameterDirection.InputOutput
      TimeStampParam.Value = Me.ConcurTimeStamp
    End If
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub

#End Region

#Region " Validation "

  ''' <summary>
  ''' Checks only that both foreign keys are non-zero, reporting each missing one against its column
  ''' name; the list comes back empty when both are set.
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

    Dim result As New List(Of IValidateRecordResult)
    If CreditNoteId = 0 Then
      result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Credit Note must be specified."))
    End If
    If HandlingUnitId = 0 Then
      result.Add(New ValidateRecordResult(FieldNames.HandlingUnitId, "Handling Unit must be specified."))
    End If

    Return result

  End Function
  ''' <summary>
  ''' Appends to the caller's list rather than returning a new one, so SaveRecord sees field and
  ''' database errors together.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

    If IsTimeStampCurrent() = False Then

      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End If

  End Sub
  ''' <summary>
  ''' Looks up a row by the original key (OldId) and the in-memory timestamp.
  ''' FieldNames.ConcurTimeStamp is non-empty, so the lookup runs on each call, and the base
  ''' overload decides the answer.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If ConcurTimeStampFieldName.Length = 0 Then Return True

    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id("=") = Me.OldId
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With
    Return Me.IsTimeStampCurrent(filterArgs)

  End Function

#End Region

#Region " Delete Records "

  ''' <summary>
  ''' Soft-delete flow for non-provider clients. It opens the record into this object, replacing its
  ''' current state, then asks DeleteRecordOK and runs DeleteChildren. It then executes the base
  ''' delete command for the key, audits and broadcasts. Any exception becomes a failed
  ''' MethodResult.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

    ' Only a boxed Integer 0 equals 0 here; the check comes before the client-type branch, so both
    ' paths reject it.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.NotSuccessful, "Unable to delete " & ClassNameAsWords & " & record where CreditHandlingUnitSummaryId has not been specified.")
    End If

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinForms
        Dim myResult = New MethodResult()
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then

          If broadCastEvents Then Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.delete, value)
          myResult.Result = IMethodResult.MethodResultStatus.Successful

        Else
          myResult.Result = IMethodResult.MethodResultStatus.Failed

        End If
        Return myResult

      Case Else

        Try

          Dim myResult As IMethodResult = OpenRecord(value)
          ' A record whose DeletedDate is already earlier than the server date counts as deleted
          ' and is reported as a success with no further work, unless EnforceDelete is set. This
          ' test runs only after the open succeeded.
          If myResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < MyBase.mSysArgs.GetServerDate(Me.mDbTransaction) And Me.EnforceDelete = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
          End If
          ' A failed open is returned unchanged; a successful one for a record not yet deleted
          ' continues to the checks below.
          If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myResult

          myResult = DeleteRecordOK(value, True)
          If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myResult

          ' DeleteChildren in this class always succeeds, so this step matters only in an
          ' override.
          myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If myResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return myResult

          Dim filterArgs As New FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            ' The command comes from the base class for an Id-only filter and is disposed after
            ' running; its affected-row count is not inspected.
            Using myDbCommand As System.Data.Common.DbCommand = MyBase.CreateDeleteDbCommand(filterArgs)
              Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

            End Using
          End With
          ' The in-memory object is marked deleted before the audit records the delete.
          RecordIsDeleted = True
          MyBase.DeleteRecordAudit()
          If broadCastEvents Then Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.delete, value)
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
          ' Only this error number is reported through the foreign-key constraint message. Every
          ' other failure gets the generic delete message.
          If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult("Error Deleting 'Credit Handling Unit Summary' Record: " & ex.Message, ex)
          End If

        End Try

    End Select

  End Function

  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult


    Dim result As New MethodResult(IMethodResult.MethodResultStatus.NotSuccessful)
    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinForms

        ' The provider fills the error and warning texts and decides success; ignoreWarnings is
        ' passed through unchanged.
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Successful
        Else
          result.Result = IMethodResult.MethodResultStatus.NotSuccessful
        End If
        Return result

      Case Else

        Dim sDescriptionOfClass As String = Me.ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then
          Return result
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(result.WarningMessage) > 0 Then
          Return result
        Else
          result.Result = IMethodResult.MethodResultStatus.Successful
          Return result
        End If

    End Select

  End Function

  ''' <summary>
  ''' Passes the id list to the base overload together with a fresh instance built from mSysArgs.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

    Dim bl As New CreditHandlingUnitSummary(MyBase.mSysArgs)
    Return DeleteRecordsByIds(bl, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function
  ''' <summary>
  ''' A new FilterArguments carries only the default deleted-date condition from its constructor, so
  ''' the delete covers each record that condition admits, without broadcasting or ignoring
  ''' warnings.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As New FilterArguments
    Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)

  End Function
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Credit Handling Unit Summary", ex)
    End Try

  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments

    Dim filterArgs As New FilterArguments
    If EnforceDelete Then filterArgs.ClearFilterParameters()
    Return filterArgs

  End Function

  ''' <summary>
  ''' Deletes the link rows of one credit note through the base filter delete, with broadcasting and
  ''' warnings following the caller's flags.
  ''' </summary>
  Public Function DeleteRecordsByCreditNoteId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs = GetDeleteFilterArguments()
    filterArgs.CreditNoteId("=") = value
    Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

    ''' <summary>
    ''' Same as DeleteRecordsByCreditNoteId, keyed on one handling unit.
    ''' </summary>
    Public Function DeleteRecordsByHandlingUnitId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.HandlingUnitId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    ''' <summary>
    ''' Restores a soft-deleted record. It exits when no deleted-date column is configured, then
    ''' opens the row in a separate instance so this object's state is untouched. It clears
    ''' DeletedDate and saves, and any failure throws ApplicationException. The stored deletion time
    ''' minus one minute (10:30 becomes 10:29) goes to ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If Me.DeletedDateFieldName.Length = 0 Then Exit Sub


        Dim bl As New CreditHandlingUnitSummary(Me.mSysArgs, Me.mDbTransaction)
        Dim result As IMethodResult = bl.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        Dim originalDeletedDate As Date = bl.DeletedDate.AddMinutes(-1)
        bl.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = bl.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Empty here, so reactivation does nothing beyond this record and the date passed in is
    ''' unused.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#Region " List Records "

  '/// Returns a queryable list of Credit Handling Unit Summary records
  Public Function CreditHandlingUnitSummarys() As System.Linq.IQueryable(Of CreditHandlingUnitSummary)
    ' Unfiltered apart from the constructor's default deleted-date condition.
    Return Me.CreditHandlingUnitSummarys(New FilterArguments)
  End Function
  ''' <summary>
  ''' Runs OpenRecordSelect with the filter and builds one object per returned row, sharing this
  ''' object's system arguments and transaction. The result is an array wrapped by AsQueryable, so
  ''' further LINQ operators run in memory, not in SQL, and there is no client-type branch.
  ''' </summary>
  Private Function CreditHandlingUnitSummarys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of CreditHandlingUnitSummary)

    Dim result As New List(Of CreditHandlingUnitSummary)
    Dim dt As DataTable
    Dim bo As CreditHandlingUnitSummary
    Dim sOrderBySql As String = String.Empty

    Const sSqlBase As String = FieldNames.OpenRecordSelect
    Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MyBase.mDb, mDbTransaction, filterArgs, sSqlBase, sOrderBySql)
      dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using
    For Each datRow As DataRow In dt.Rows
      bo = New CreditHandlingUnitSummary(mSysArgs, mDbTransaction)
      bo.OpenRecordByDataRow(datRow)
      result.Add(bo)
    Next

    Return result.ToArray.AsQueryable()

  End Function

#Region "GenericListMethods"

  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Provider clients get the provider's table. Others accept only an empty OptionalStringArgument,
  ''' which selects LIST_SQL ordered by CreditNoteId; any other value throws SystemException, so a
  ''' new list variant needs a case here.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinForms
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else

        Dim sSqlBase As String
        Dim list_SqlOrderBy As String
        Dim sSqlWhere As String
        Select Case filterArgs.OptionalStringArgument
          Case ""
            sSqlBase = LIST_SQL
            list_SqlOrderBy = LIST_SQL_ORDER_BY
            sSqlWhere = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' WHERE text built from the filter's conditions; CreateCommand joins it with the base SQL
        ' and ordering.
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MyBase.mDb, mDbTransaction, filterArgs, sSqlBase, sWhere, list_SqlOrderBy, sSqlWhere)
          Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Select

  End Function

#End Region

#Region " List sorted as needed by various Combo Controls."

  ' Make sure to change the interface signature if anything changes here.
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' Builds the combo list: the key as [ID] and the credit note's CreditRef as [Credit Note],
  ''' ordered by CreditRef ascending. The LEFT OUTER JOIN keeps a row whose credit note is missing,
  ''' with a null caption. Only an empty OptionalStringArgument is accepted.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

    Const sOrderByAscName As String = " ORDER BY dbo.CreditNote.CreditRef ASC"
    Dim sOrderBy As String = ""
    Dim sListOrderBy As String = ""
    Dim sList As String = ""

    Select Case filterArgs.OptionalStringArgument
      Case ""
        sListOrderBy = ""
        sOrderBy = ""
        sList = "SELECT " & _
                 " " & _
                 "[dbo].[CreditHandlingUnitSummary].CreditHandlingUnitSummaryId As [ID], " & _
                 "[dbo].[CreditNote].CreditRef AS [Credit Note] " & _
                 "FROM [dbo].[CreditHandlingUnitSummary] " & _
                 " LEFT OUTER JOIN [dbo].[CreditNote] ON [dbo].[CreditHandlingUnitSummary].CreditNoteId = [dbo].[CreditNote].CreditNoteID"
        sOrderBy = sOrderByAscName
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return Me.FetchListForComboControl(filterArgs, sList, sWhere, sOrderBy, sListOrderBy)

  End Function

  ''' <summary>
  ''' Starts from an empty name array and lets GetMappedFieldNames supply the columns to compare.
  ''' IsRecordUniqueInDataTable then decides whether the row's values in those columns are unique
  ''' within the table.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean

    Dim sFieldNames(-1) As String
    sFieldNames = GetMappedFieldNames(sFieldNames)

    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, sFieldNames)

  End Function
#End Region

#Region " FetchList "

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Object
    Dim s As String = String.Empty
    Return FetchList(filterArgs, s)

  End Function


  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As System.Object

    ' A Nothing filter becomes a new FilterArguments, which brings the default deleted-date
    ' condition with it.
    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments
    End If

    Dim sSqlBase As String
    Dim list_SqlOrderBy As String
    Dim sSqlWhere As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sSqlBase = "SELECT " & _
                 "[dbo].[CreditHandlingUnitSummary].CreditHandlingUnitSummaryId AS [ID], " & _
                 "[dbo].[CreditNote].CreditNoteID, " & _
                 "[dbo].[CreditNote].CreditRef AS [Credit Note], " & _
                 "[dbo].[HandlingUnit].HandlingUnitId, " & _
                 "[dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit], " & _
                 "[dbo].[CreditHandlingUnitSummary].Quantity AS [Quantity], " & _
                 "[dbo].[CreditHandlingUnitSummary].ChargeRate AS [Charge Rate], " & _
                 "[dbo].[CreditHandlingUnitSummary].DeletedDate AS [Deleted Date], " & _
                 "[dbo].[CreditHandlingUnitSummary].ConcurTimeStamp AS [Concur Time Stamp], " & _
                 "[dbo].[CreditHandlingUnitSummary].GSTApplicable AS [GSTApplicable]" & _
                 " FROM [dbo].[CreditHandlingUnitSummary] " & _
                 " INNER JOIN dbo.[CreditNote] ON [dbo].[CreditHandlingUnitSummary].[CreditNoteId] = dbo.[CreditNote].[CreditNoteID]" & _
                 " INNER JOIN dbo.[HandlingUnit] ON [dbo].[CreditHandlingUnitSummary].[HandlingUnitId] = dbo.[HandlingUnit].[HandlingUnitId]"


        list_SqlOrderBy = ""

        ' Inner joins leave out rows whose credit note or handling unit is not found. Total is
        ' computed per row in SQL, e.g. Quantity 3 at ChargeRate 2.50 gives 7.50, and
        ' ManualAdjustment is a constant false bit column.
        sSqlBase = "SELECT " & _
                 "[dbo].[CreditHandlingUnitSummary].CreditHandlingUnitSummaryId AS [ID], " & _
                 "[dbo].[CreditNote].CreditNoteID, " & _
                 "[dbo].[CreditNote].CreditRef AS [Credit Note], " & _
                 "[dbo].[HandlingUnit].HandlingUnitId, " & _
                 "[dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit], " & _
                 "[dbo].[CreditHandlingUnitSummary].GSTApplicable AS [GST Applicable], " & _
                 "[dbo].[CreditHandlingUnitSummary].Quantity AS [Quantity], " & _
                 "[dbo].[CreditHandlingUnitSummary].ChargeRate AS [Charge Rate], " & _
                  "[dbo].[CreditHandlingUnitSummary].Quantity * [dbo].[CreditHandlingUnitSummary].ChargeRate as [Total], " & _
                 "[dbo].[CreditHandlingUnitSummary].DeletedDate AS [Deleted Date], " & _
                 "[dbo].[CreditHandlingUnitSummary].ConcurTimeStamp AS [Concur Time Stamp], " & _
                 "CAST(0 AS BIT) AS ManualAdjustment" & _
              " FROM [dbo].[CreditHandlingUnitSummary] " & _
              " INNER JOIN dbo.[CreditNote] ON [dbo].[CreditHandlingUnitSummary].[CreditNoteId] = dbo.[CreditNote].[CreditNoteID]" & _
              " INNER JOIN dbo.[HandlingUnit] ON [dbo].[CreditHandlingUnitSummary].[HandlingUnitId] = dbo.[HandlingUnit].[HandlingUnitId]"

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    ' The caller's orderBySql and the empty list order are both passed to the base FetchList along
    ' with the built WHERE text.
    Return Me.FetchList(filterArgs, sSqlBase, sSqlWhere, orderBySql, list_SqlOrderBy)

  End Function

#End Region

#Region " Fetch Dataset "

  ''' <summary>
  ''' Non-provider clients recognise no fetch names: each name throws SystemException naming it and
  ''' this type.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinForms
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select

    End Select

  End Function

#End Region

#Region " PerformGenericOperation "

  ''' <summary>
  ''' No operation names are handled locally: non-provider clients get False with errmsg naming the
  ''' unsupported method, and the DataSet overload below does the same for its fetchName.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinForms
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
            Return False
        End Select

    End Select

  End Function
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType

      Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinForms
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
            Return False
        End Select

    End Select

  End Function

#End Region

  Public Function ListAsCreditHandlingUnitSummarys() As List(Of CreditHandlingUnitSummary)
    Return Me.ListAsCreditHandlingUnitSummarys(Nothing)
  End Function
    ''' <summary>
    ''' Same query and per-row object building as CreditHandlingUnitSummarys, but returns the List
    ''' itself rather than a queryable.
    ''' </summary>
    Private Function ListAsCreditHandlingUnitSummarys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of CreditHandlingUnitSummary)

        Dim result As New List(Of CreditHandlingUnitSummary)
        Dim dt As DataTable
        Dim bl As CreditHandlingUnitSummary
        Dim sOrderBySql As String = String.Empty

        Const sSqlBase As String = FieldNames.OpenRecordSelect

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(MyBase.mDb, mDbTransaction, filterArgs, sSqlBase, sOrderBySql)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each datRow As DataRow In dt.Rows
            bl = New CreditHandlingUnitSummary(mSysArgs, mDbTransaction)
            bl.OpenRecordByDataRow(datRow)
            result.Add(bl)
        Next

        Return result

    End Function

#Region "Filter By CreditNoteId"
#Region "IQuerayable"

    ''' <summary>
    ''' The filter helpers below share one pattern: a DeletedDate &gt;= condition from the caller's
    ''' date, an equality on the key column, then one of the four list methods.
    ''' </summary>
    Public Function CreditHandlingUnitSummarysByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of CreditHandlingUnitSummary)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId("=") = value
        Return Me.CreditHandlingUnitSummarys(filterArgs)

    End Function

#End Region

#Region " List As DataTable "

    Public Function ListAsDataTableByCreditNoteId(value As Integer, deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId("=") = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

#End Region

#Region " List As Business Object "

    Public Function ListAsCreditHandlingUnitSummarysByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CreditHandlingUnitSummary)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId("=") = value
        Return Me.ListAsCreditHandlingUnitSummarys(filterArgs)

    End Function

#End Region

    Public Function FetchListForComboControlByCreditNoteId(value As Integer, deletedDate As Date) As System.Data.DataTable

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId("=") = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "Filter By HandlingUnitId"
#Region "IQuerayable"

  ''' <summary>
  ''' Same pattern, keyed on HandlingUnitId.
  ''' </summary>
  Public Function CreditHandlingUnitSummarysByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of CreditHandlingUnitSummary)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.HandlingUnitId("=") = value
    Return Me.CreditHandlingUnitSummarys(filterArgs)

  End Function

#End Region

#Region " List As DataTable "

  Public Function ListAsDataTableByHandlingUnitId(value As Integer, deletedDate As Date) As System.Data.DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.HandlingUnitId("=") = value
    Return Me.ListAsDataTable(filterArgs)

  End Function

#End Region

#Region " List As Business Object "

  Public Function ListAsCreditHandlingUnitSummarysByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CreditHandlingUnitSummary)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.HandlingUnitId("=") = value
    Return Me.ListAsCreditHandlingUnitSummarys(filterArgs)

  End Function

#End Region

  Public Function FetchListForComboControlByHandlingUnitId(value As Integer, deletedDate As Date) As System.Data.DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.HandlingUnitId("=") = value
    Return Me.FetchListForComboControl(filterArgs)

  End Function

#End Region

#Region "Filter By DeletedDate"
#Region "IQuerayable"

  ''' <summary>
  ''' Sets only the DeletedDate condition, so results span all credit notes and handling units.
  ''' </summary>
  Public Function CreditHandlingUnitSummarysByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of CreditHandlingUnitSummary)

    Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.CreditHandlingUnitSummarys(filterArgs)

  End Function

#End Region

#Region " List As DataTable "

  Public Function ListAsDataTableByDeletedDate(value As Date) As System.Data.DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.ListAsDataTable(filterArgs)

  End Function

#End Region

#Region " List As Business Object "

  Public Function ListAsCreditHandlingUnitSummarysByDeletedDate(ByVal value As Date) As List(Of CreditHandlingUnitSummary)

    Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsCreditHandlingUnitSummarys(filterArgs)

  End Function

#End Region

  Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable

    Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)

  End Function

#End Region

#End Region

#Region " Record Count "

  '/// Returns the number of records in the database by CreditNoteId.
  Public Function RecordCountByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

    ' Counts through the base RecordCount using the same two conditions as the credit-note list
    ' helpers.
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.CreditNoteId("=") = value
    Return RecordCount(filterArgs)

  End Function

  '/// Returns the number of records in the database by HandlingUnitId.
  Public Function RecordCountByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.HandlingUnitId("=") = value
    Return RecordCount(filterArgs)

  End Function

  '/// Returns the number of records in the database.
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)

  End Function

#End Region

#End Region

#Region " Constructors "

  ''' <summary>
  ''' Each constructor only forwards to the base; class-specific setup lives in NewCommon.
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

  ''' <summary>
  ''' Runs the base setup, then sets the message caption and UsesDeletedDate, which marks this table
  ''' as soft-deleted through DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True

  End Sub

#End Region

#Region " Open Record SQL "
  Public Overrides Function GetOpenRecordSelect() As String

    Return FieldNames.OpenRecordSelect

  End Function

#End Region

#Region " Record Data Properties "

  ''' <summary>
  ''' The getter converts the row into a dictionary. The setter creates a row through NewData when
  ''' none exists and copies the dictionary in. It then rebuilds the state SaveRecord relies on:
  ''' OldId from the key, mbIsNew when the key is 0, and RecordIsDeleted when DeletedDate differs
  ''' from EmptyDateValue.
  ''' </summary>
  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Collections.Generic.Dictionary(Of Object, Object))

      If mDataRow Is Nothing Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

      OldId = Me.ID
      mbIsNew = (CInt(mDataRow("CreditHandlingUnitSummaryId")) = 0)
      RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

    End Set
  End Property

#End Region

#Region " DataRow Init "

  ''' <summary>
  ''' Defines the in-memory schema. The -1 defaults on CreditNoteId and HandlingUnitId are what the
  ''' CreditNote and HandlingUnit properties treat as unset. DeletedDate defaults to EmptyDateValue,
  ''' so a new row reads as not deleted, and CreatedDateTime has no default.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()

    Me.mDataTable = New DataTable
    With Me.mDataTable
      Dim datColumn As DataColumn
      datColumn = New DataColumn("CreditHandlingUnitSummaryId", GetType(System.Int32)) : datColumn.DefaultValue = 0 : .Columns.Add(datColumn)
      datColumn = New DataColumn(CreditHandlingUnitSummary.DISPLAY_FIELDNAME, GetType(System.Int32)) : datColumn.DefaultValue = -1 : .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.HandlingUnitId, GetType(System.Int32)) : datColumn.DefaultValue = -1 : .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.Quantity, GetType(System.Int32)) : datColumn.DefaultValue = 0 : .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.ChargeRate, GetType(System.Decimal)) : datColumn.DefaultValue = 0 : .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime)) : datColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime)) : .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte())) : datColumn.DefaultValue = Nothing : .Columns.Add(datColumn)
      datColumn = New DataColumn(FieldNames.GstApplicable, GetType(System.Boolean)) : datColumn.DefaultValue = False : .Columns.Add(datColumn)
    End With

  End Sub

#End Region

#Region " FieldNames and FilterArguments Class "

  ''' <summary>
  ''' Typed filter builder: each property stores a condition on one column of TABLE_NAME with a
  ''' comparison operator, default "=", through SetFilter. Its getter reads the stored value back
  ''' and returns the given default when none is set.
  ''' </summary>
  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    Public Sub New()
      MyBase.New()
      ' Each new instance starts with the base's default deleted-date condition on DeletedDate.
      MyBase.AddDefaultDeletedDateParameter(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.DeletedDate)
    End Sub

    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(CreditHandlingUnitSummary.TABLE_NAME, "CreditHandlingUnitSummaryId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(CreditHandlingUnitSummary.TABLE_NAME, "CreditHandlingUnitSummaryId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property CreditNoteId(Optional ArithOperator As String = "=") As Integer
        Get
            Return MyBase.GetFilterValue(Of Integer)(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.DISPLAY_FIELDNAME, 0)
        End Get
        Set(value As Integer)
            SetFilter(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.DISPLAY_FIELDNAME, DbType.Int32, value, ArithOperator)
        End Set
    End Property

    Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.HandlingUnitId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.Quantity, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.Quantity, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return MyBase.GetFilterValue(Of Decimal)(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.ChargeRate, 0)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.ChargeRate, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.DeletedDate, #12:00:00 AM#)
      End Get
      Set(ByVal value As Date)
        SetFilter(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets a from/to range on DeletedDate through the base SetDateRange; CreatedDateTimeRangeSet
    ''' below does the same for CreatedDateTime.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      Me.SetDateRange(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.CreatedDateTime, #12:00:00 AM#)
      End Get
      Set(ByVal value As Date)
        SetFilter(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      Me.SetDateRange(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' IsTimeStampCurrent sets this with a Binary parameter to match the exact row version.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return MyBase.GetFilterValue(Of Byte())(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return MyBase.GetFilterValue(Of Boolean)(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.GstApplicable, Nothing)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(CreditHandlingUnitSummary.TABLE_NAME, CreditHandlingUnitSummary.FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
      End Set
    End Property

  End Class
  Public Class FieldNames

    Public Const Id As String = "CreditHandlingUnitSummaryId"
    Public Const CreditHandlingUnitSummaryId As String = "CreditHandlingUnitSummaryId"
    Public Const CreditNoteId As String = "CreditNoteId"
    Public Const HandlingUnitId As String = "HandlingUnitId"
    Public Const Quantity As String = "Quantity"
    Public Const ChargeRate As String = "ChargeRate"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const GstApplicable As String = "GSTApplicable"
    ''' <summary>
    ''' Returned by GetOpenRecordSelect and used by the methods that build objects from rows; filter
    ''' conditions are appended by the data helpers.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT " &
      " CreditHandlingUnitSummaryId, CreditNoteId, HandlingUnitId, Quantity, ChargeRate, DeletedDate, CreatedDateTime, ConcurTimeStamp, GSTApplicable FROM [dbo].[CreditHandlingUnitSummary]"

    Public Shared Function ToArray() As String()
      ' Column order mirrors OpenRecordSelect and mDataTableInit. GetFieldNames and InitDataRow
      ' use this list, so a new column must be added here, in those two places, and in the insert
      ' SQL and parameters.
      Return New String() {"CreditHandlingUnitSummaryId", CreditHandlingUnitSummary.FieldNames.CreditNoteId, CreditHandlingUnitSummary.FieldNames.HandlingUnitId, CreditHandlingUnitSummary.FieldNames.Quantity, CreditHandlingUnitSummary.FieldNames.ChargeRate, CreditHandlingUnitSummary.FieldNames.DeletedDate, CreditHandlingUnitSummary.FieldNames.CreatedDateTime, CreditHandlingUnitSummary.FieldNames.ConcurTimeStamp, CreditHandlingUnitSummary.FieldNames.GstApplicable}

    End Function

  End Class

#End Region

  
End Class
