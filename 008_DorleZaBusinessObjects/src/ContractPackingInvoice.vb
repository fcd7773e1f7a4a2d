' Business object for one row of the ContractPackingInvoice table. It keeps the row in mDataRow,
' exposes typed properties over it, and loads, saves, soft-deletes and reactivates it, either
' through its own SQL or, for browser and thin clients, by handing the whole object to
' mSysArgs.DalvaVanProvider. Reads and deletes are driven by the nested FilterArguments, whose
' constructor adds a default DeletedDate parameter and whose column names come from FieldNames,
' which must stay in step with the SQL strings and parameter names built below. A local save runs
' ValidateRecord, then database checks for InvoiceNumber uniqueness and the concurrency timestamp,
' then an INSERT or a timestamp-guarded UPDATE, and finally updates OldId and mbIsNew, which the
' next update and concurrency check depend on. InvoicePackrun builds a complete invoice, header
' plus lines, from a contract packrun and marks that packrun invoiced.
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports DorleZa.RegistryWrappers
Imports System.Text
Imports Torvovia.CoolstoreMap
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data

<System.Runtime.Serialization.DataContract()>
Public Class ContractPackingInvoice
  Inherits BaseBusinessClass

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  ''' <summary>
  ''' Constructors taking a DbTransaction hand it to the base; this class then passes mDbTransaction
  ''' to each query it runs and to the Packrun, AppUser and ContractPackingInvoice instances it
  ''' creates inside other members.
  ''' </summary>
  Public Sub New(ByVal transaction As Common.DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

#Region "class specific"


  ''' <summary>
  ''' Column-name constants that double as SQL parameter names: the @ placeholders in
  ''' CreateInsertDbCommand and the parameters added in SaveRecordDbCommandCreateAddParameters use
  ''' the same text, so renaming a constant means editing the SQL too. Id and
  ''' ContractPackingInvoiceId hold the same column.
  ''' </summary>
  Public Class FieldNames

    Public Const Id As String = "ContractPackingInvoiceId"

    Public Const ContractPackingInvoiceId As String = "ContractPackingInvoiceId"
    Public Const PackrunId As String = "PackrunID"
    Public Const ContractPackingInvoiceDate As String = "Date"
    Public Const AppUserId As String = "AppUserID"
    Public Const Exported As String = "Exported"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const InvoiceNumber As String = "InvoiceNumber"


    ''' <summary>
    ''' Lists the columns in the same order as ToArray. ContractPackingInvoices and
    ''' ListAsContractPackingInvoices use it as their base SELECT and feed each row to
    ''' OpenRecordByDataRow, so a new table column must be added here, to ToArray and to
    ''' mDataTableInit.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  ContractPackingInvoiceId, PackrunID, Date, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceNumber FROM [dbo].[ContractPackingInvoice]"

    ''' <summary>
    ''' Builds a new array on every call. InitDataRow and GetFieldNames both use it, so its contents
    ''' decide which columns are copied into a row.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Dim fieldNames() As String = {ContractPackingInvoiceId, PackrunId, ContractPackingInvoiceDate, AppUserId, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, InvoiceNumber}
      Return fieldNames
    End Function

  End Class

  ''' <summary>
  ''' Returns this class's own FilterArguments so that base-class code building filters gets the
  ''' typed properties below and the default DeletedDate parameter added by its constructor.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function

  ''' <summary>
  ''' Maps a property reached by reflection to the column a filter expression should use. For
  ''' example, a MemberInfo named "ID" gives "ContractPackingInvoiceId" and one named "PackrunId"
  ''' gives DISPLAY_FIELDNAME, "PackrunID". A name not listed, such as "Packrun" or "AppUser",
  ''' throws NotSupportedException, so a new filterable property needs its own Case here.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Dim fieldName As String
    Dim propertyName As String = m.Name
    Select Case propertyName
      Case "ID"
        fieldName = FieldNames.ContractPackingInvoiceId
      Case "PackrunId"
        fieldName = DISPLAY_FIELDNAME
      Case "ContractPackingInvoiceDate"
        fieldName = FieldNames.ContractPackingInvoiceDate
      Case "AppUserId"
        fieldName = FieldNames.AppUserId
      Case "Exported"
        fieldName = FieldNames.Exported
      Case "DeletedDate"
        fieldName = FieldNames.DeletedDate
      Case "CreatedDateTime"
        fieldName = FieldNames.CreatedDateTime
      Case "ConcurTimeStamp"
        fieldName = FieldNames.ConcurTimeStamp
      Case "InvoiceNumber"
        fieldName = FieldNames.InvoiceNumber
      Case Else
        Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
    End Select
    Return fieldName
  End Function

  ''' <summary>
  ''' Typed filter builder for this table. Each setter records a condition on one column through
  ''' SetFilter, using the column's DbType and the operator passed as the optional index argument.
  ''' So filterArgs.Id("&lt;&gt;") = 5 stores Id &lt;&gt; 5, while filterArgs.Id = 5 stores Id = 5.
  ''' Each getter reads back the stored value, or the default shown in its call (0, Date.MinValue,
  ''' False, Nothing or an empty string) when none is set.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments


    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Id = MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ContractPackingInvoiceId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ContractPackingInvoiceId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        PackrunId = MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Date conditions are sent as DbType.DateTime. Reading an unset one gives Date.MinValue, not
    ''' the EmptyDateValue constant that the record properties use.
    ''' </summary>
    Public Property ContractPackingInvoiceDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ContractPackingInvoiceDate = MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ContractPackingInvoiceDate, Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.ContractPackingInvoiceDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Records a from–to range on the Date column through SetDateRange instead of a single
    ''' comparison. DeletedDateRangeSet and CreatedDateTimeRangeSet follow the same pattern for
    ''' their columns.
    ''' </summary>
    Public Sub ContractPackingInvoiceDateRangeSet(ByVal fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.ContractPackingInvoiceDate, fromDate, toDate)
    End Sub

    Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        AppUserId = MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.AppUserId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.AppUserId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Exported = MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, False)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        DeletedDate = MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        CreatedDateTime = MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Used by IsTimeStampCurrent together with Id to ask whether the stored row still carries the
    ''' timestamp this object was loaded with.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        ConcurTimeStamp = MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(value As Byte())
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' InvoiceNumber is the column that ValidateRecordUsingDatabase, OpenRecordByInvoiceNumber and
    ''' RecordExistsForInvoiceNumber filter on.
    ''' </summary>
    Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        InvoiceNumber = MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNumber, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.String, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' Every new FilterArguments starts with a default DeletedDate parameter, added after the base
    ''' constructor runs. OpenRecord, RecordExists and ValidateRecordUsingDatabase call
    ''' ClearFilterParameters before setting their own conditions. The Array Functions and
    ''' DeleteAllRecords do not.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
    End Sub

  End Class

#End Region

#Region "Properties"

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property


  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

  ''' <summary>
  ''' The text is just the InvoiceNumber. ToString returns it, so any list showing this object
  ''' through ToString shows the invoice number.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim txt As New StringBuilder
      If txt.Length > 0 Then txt.Append(", ")
      txt.Append(Me.InvoiceNumber)

      Return txt.ToString

    End Get
  End Property

  ''' <summary>
  ''' This is the PackrunID column. FindMember, DisplayMember, the PackrunId property,
  ''' GetPropertysFieldName, the insert SQL and its parameter all use it, so it serves as the
  ''' foreign-key column name as well as the display column.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "PackrunID"
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property
  ''' <summary>
  ''' PrimaryKeyFieldName and ValueMember both return the id column, so bound lists use
  ''' ContractPackingInvoiceId as the value while DisplayMember shows PackrunID.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return FieldNames.ContractPackingInvoiceId
    End Get
  End Property

  Public Const ClassNameToText As String = "Contract Packing Invoice"

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return FieldNames.ContractPackingInvoiceId
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  ''' <summary>
  ''' Schema-qualified name used by every FilterArguments call and by TableName. The same table name
  ''' is also written out literally in the SQL strings and the RadPropertyKey attributes.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[ContractPackingInvoice]"

  Public Overrides ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated()
    End Get
  End Property

  ''' <summary>
  ''' Reads DBNull as 0, so callers such as CInt(Me.ID) in ValidateRecordUsingDatabase and
  ''' RecordData always get a number. Setting Nothing or DBNull stores DBNull rather than 0.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      Dim value As Object
      If IsDBNull(mDataRow(FieldNames.ContractPackingInvoiceId)) Then
        value = 0
      Else
        value = mDataRow(FieldNames.ContractPackingInvoiceId)
      End If
      Return value
    End Get
    Set(ByVal value As Object)
      If (value Is Nothing OrElse IsDBNull(value)) Then
        mDataRow(FieldNames.ContractPackingInvoiceId) = DBNull.Value
      Else
        mDataRow(FieldNames.ContractPackingInvoiceId) = value
      End If
    End Set
  End Property


  ''' <summary>
  ''' Reads and writes PackrunID directly in mDataRow. A row created with mDataTableInit's defaults
  ''' holds -1 here, which the Packrun property treats as no packrun. ValidateRecord tests this
  ''' value only against 0.
  ''' </summary>
  <DisplayName("Packrun"),
  RadPropertyKey("[dbo].[ContractPackingInvoice]", "PackrunID"),
  Required(ErrorMessage:="Packrun is required"),
  UIHint("DDLPackruns"),
  RadListFilterAttribute(True)>
  Public Property PackrunId() As Integer
    Get
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal Value As Integer)

      mDataRow(DISPLAY_FIELDNAME) = Value


    End Set
  End Property

  ''' <summary>
  ''' Cached Packrun, created on the first read of the Packrun property with this object's mSysArgs
  ''' and transaction.
  ''' </summary>
  Dim _packrun As Packrun
  ''' <summary>
  ''' Keeps _packrun in step with PackrunId. On first use it is created blank with AddNew.
  ''' Afterwards, whenever its ID differs from PackrunId, it is reset with AddNew if PackrunId is
  ''' -1, or reloaded with OpenRecord otherwise. For example, after PackrunId changes from 12 to 15,
  ''' the next read opens packrun 15. If that open fails, the cache is dropped and an
  ''' ApplicationException carrying the error message is thrown, so the next read starts over.
  ''' </summary>
  Public ReadOnly Property Packrun() As Packrun
    Get
      If _packrun Is Nothing Then
        _packrun = New Packrun(mSysArgs, mDbTransaction)
        _packrun.AddNew()
      End If
      With _packrun
        If CInt(.ID) <> Me.PackrunId Then
          If Me.PackrunId = -1 Then
            .AddNew()
          Else
            Dim methResult As IMethodResult = .OpenRecord(Me.PackrunId)
            If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
              _packrun = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _packrun
    End Get
  End Property


  ''' <summary>
  ''' Shown as day/month/two-digit year. ValidateRecord compares this value with EmptyDateValue, the
  ''' column default from mDataTableInit, to decide whether a date has been given.
  ''' </summary>
  <DisplayName("Date"),
  RadPropertyKey("[dbo].[ContractPackingInvoice]", "Date"),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
  Required(ErrorMessage:="Date is required")>
  Public Property ContractPackingInvoiceDate() As Date
    Get
      Return mDataRow(FieldNames.ContractPackingInvoiceDate)
    End Get
    Set(ByVal Value As Date)

      mDataRow(FieldNames.ContractPackingInvoiceDate) = Value


    End Set
  End Property


  <DisplayName("App User"),
  RadPropertyKey("[dbo].[ContractPackingInvoice]", "AppUserID"),
  Required(ErrorMessage:="App User is required"),
  UIHint("DDLAppUsers"),
  RadListFilterAttribute(True)>
  Public Property AppUserId() As Integer
    Get
      Return mDataRow(FieldNames.AppUserId)
    End Get
    Set(ByVal Value As Integer)

      mDataRow(FieldNames.AppUserId) = Value


    End Set
  End Property

  Dim _appUser As AppUser
  ''' <summary>
  ''' Same lazy pattern as Packrun, keyed on AppUserId. A value of -1 gives a blank AppUser; any
  ''' other differing id is opened, and a failed open clears _appUser and throws.
  ''' </summary>
  Public ReadOnly Property AppUser() As AppUser
    Get
      If _appUser Is Nothing Then
        _appUser = New AppUser(mSysArgs, mDbTransaction)
        _appUser.AddNew()
      End If
      With _appUser
        If CInt(.ID) <> Me.AppUserId Then
          If Me.AppUserId = -1 Then
            .AddNew()
          Else
            Dim methResult As IMethodResult = .OpenRecord(Me.AppUserId)
            If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
              _appUser = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _appUser
    End Get
  End Property


  <DisplayName("Exported"),
  RadPropertyKey("[dbo].[ContractPackingInvoice]", "Exported"),
  UIHint("CheckBox")>
  Public Property Exported() As Boolean
    Get
      Return mDataRow(FieldNames.Exported)
    End Get
    Set(ByVal Value As Boolean)

      mDataRow(FieldNames.Exported) = Value


    End Set
  End Property

  <DisplayName("Deleted Date"),
  RadPropertyKey("[dbo].[ContractPackingInvoice]", "DeletedDate"),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      Return mDataRow(FieldNames.DeletedDate)
    End Get
    Set(ByVal Value As Date)
      ' Nothing for a Date is Date.MinValue, so both it and EmptyDateValue end up stored as
      ' EmptyDateValue, meaning not deleted. RecordIsDeleted is recomputed on every set: any other
      ' date marks the object deleted, and assigning EmptyDateValue, as ReActivateRecord does,
      ' clears the flag.
      If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
      Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)

      mDataRow(FieldNames.DeletedDate) = Value


    End Set
  End Property

  <DisplayName("Created Date Time"),
  RadPropertyKey("[dbo].[ContractPackingInvoice]", "CreatedDateTime"),
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' CreatedDateTime has no column default in mDataTableInit, so a row not started by AddNew or
      ' loaded from data holds DBNull. In that case this returns Nothing, which is Date.MinValue.
      ' The property has no setter; the value is set in AddNew or arrives with loaded row data.
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
        Return Nothing
      Else
        Return mDataRow(FieldNames.CreatedDateTime)
      End If


    End Get

  End Property

  <DisplayName("Concur Time Stamp"),
  RadPropertyKey("[dbo].[ContractPackingInvoice]", "ConcurTimeStamp"),
  UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' DBNull becomes Nothing, which an unsaved row holds until the insert returns a timestamp
      ' through @ConcurTimeStamp.
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return mDataRow(FieldNames.ConcurTimeStamp)
      End If


    End Get
    Set(ByVal Value() As Byte)

      mDataRow(FieldNames.ConcurTimeStamp) = Value


    End Set
  End Property

  <DisplayName("Invoice Number"),
  RadPropertyKey("[dbo].[ContractPackingInvoice]", "InvoiceNumber"),
  Required(ErrorMessage:="Invoice Number is required"),
  StringLength(50)>
  Public Property InvoiceNumber() As String
    Get
      Return mDataRow(FieldNames.InvoiceNumber)
    End Get
    Set(ByVal Value As String)

      ' Trim from the VB runtime returns an empty string for Nothing, so a missing number is
      ' stored as "" and ValidateRecord reports it as not specified.
      mDataRow(FieldNames.InvoiceNumber) = Trim(Value)


    End Set
  End Property

#End Region

#Region "Functions"

  ''' <summary>
  ''' Replaces mDataRow with one from CreateDataRow, then stamps CreatedDateTime with local time and
  ''' sets DeletedDate to the empty value. mbIsNew = True and OldId = 0 make the next SaveRecord
  ''' issue an insert.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow(FieldNames.CreatedDateTime) = Date.Now()
    mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every column of the current row but zeroes the id and sets mbIsNew, so the next
  ''' SaveRecord inserts a copy. InvoiceNumber is kept as well, and ValidateRecordUsingDatabase
  ''' counts other rows with that number, so it has to be changed before the copy can be saved.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow(FieldNames.ContractPackingInvoiceId) = 0

  End Sub

  Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull returns False without a query. Any other value goes through CInt, so a non-numeric
  ''' value throws. The lookup filters on the id alone, after ClearFilterParameters.
  ''' </summary>
  Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then
      RecordExists = False
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(value)
      End With
      RecordExists = Me.RecordExists(filterArgs)
    End If

  End Function

  ''' <summary>
  ''' A throwaway ContractPackingInvoice supplies a blank row with this class's column schema. The
  ''' base InitDataRow receives the caller's row, that blank row and the ToArray column list.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim newRow As DataRow = New ContractPackingInvoice(mSysArgs, mDbTransaction).mDataTable.NewRow
    MyBase.InitDataRow(dataRow, newRow, FieldNames.ToArray)
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

  ''' <summary>
  ''' CInt(Nothing) is 0 in VB, so both 0 and Nothing fail here without a query. Otherwise the
  ''' record is loaded through a filter on the id only.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(value)
      End With
      Return Me.OpenRecordByFilterArguments(filterArgs)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function


  ''' <summary>
  ''' The filter is cleared first, so only InvoiceNumber is matched. That number is the value
  ''' ValidateRecordUsingDatabase checks for duplicates on save, which is why it can serve as a
  ''' lookup key.
  ''' </summary>
  Public Function OpenRecordByInvoiceNumber(ByVal invoiceNumber As String) As IMethodResult

    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .InvoiceNumber = invoiceNumber
    End With

    Return OpenRecordByFilterArguments(filterArgs)

  End Function

  ''' <summary>
  ''' Uses the same cleared, number-only filter as OpenRecordByInvoiceNumber but only reports
  ''' whether a match exists.
  ''' </summary>
  Public Function RecordExistsForInvoiceNumber(ByVal invoiceNumber As String) As Boolean

    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .InvoiceNumber = invoiceNumber
    End With

    Return RecordExists(filterArgs)

  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function
  ''' <summary>
  ''' Browser and thin clients let the provider do the whole save and only map its answer to Success
  ''' or RollBack; other clients take the local path below. saveAction is fixed from mbIsNew before
  ''' anything runs, so Broadcast and SaveRecordAudit are told whether this was an add or an update.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

    Dim saveAction As IObjectEvents.zalbeRexAction
    Dim methResult As IMethodResult = New MethodResult
    Dim validationErrors As List(Of Torvovia.Interfaces.IValidateRecordResult)

    If mbIsNew Then saveAction = IObjectEvents.zalbeRexAction.xAdd Else saveAction = IObjectEvents.zalbeRexAction.xUpdate

    'Any changes to this method must be copied to Me.SaveCheckedListData and Me.DeleteRecord 
    'so that any common (bug fixing etc.) code goes into all places where data is modified.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.BrowserClient, ISystemArguments.ClientTypeIndex.ThinFatClient
        Dim methodResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), methodResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(saveAction, Me.ID)
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.RollBack
        End If
        Return methodResult

      Case Else '...SingleUser or ClientServer FatClient

        ' Cleared on each local save and set only when the write touches no row, so the caller can
        ' tell it must reload before trying again.
        ReOpenRequired = False

        ' Field checks run first and database checks add to the same list, so the caller gets
        ' every problem at once, and nothing is written if any exist.
        validationErrors = ValidateRecord()
        'Ensure that caller could NOT save record data including bypassing record locking
        ValidateRecordUsingDatabase(validationErrors)

        ' Validation errors take precedence. When there are none and nothing has changed, Success
        ' is returned without touching the database.
        If validationErrors.Count > 0 Then
          methResult = New MethodResult(validationErrors)

        ElseIf Not Me.HasChanges Then
          'Tables like AppReg have no insert statement defined but only one record
          'in the table.  If the record already exists calling SaveRecord can generate
          'an error!
          methResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

        Else

          ' The Try covers command building, execution, the audit and the broadcast, so an
          ' exception at any of those steps becomes an error MethodResult instead of propagating.
          Try

            Dim dbCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' An update also matches ConcurTimeStamp in its WHERE clause, so a row changed
            ' elsewhere since it was loaded gives 0 rows. ReOpenRequired is then set, and Exit Try
            ' skips the id and timestamp refresh, the audit, AcceptChanges and the state changes
            ' below.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
              ReOpenRequired = True
              methResult = New MethodResult(IMethodResult.MethodResultStatus.ZeroRecordsAffected)
              Exit Try

            Else

              If mbIsNew Then
                ' The insert's @ReturnId output carries SCOPE_IDENTITY(), so the new row's id is
                ' only known at this point.
                mDataRow(FieldNames.ContractPackingInvoiceId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
              End If

              If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' Both the insert and the update select the row's new ConcurTimeStamp into the
                ' output parameter. Storing it keeps the timestamp match in the next update valid.
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, FieldNames.ConcurTimeStamp)
              End If

            End If

            SaveRecordAudit(saveAction)

            ' AcceptChanges sets the row's RowState to Unchanged and makes its current values the
            ' original ones.
            mDataRow.AcceptChanges()

            If broadCastEvents Then Broadcast(saveAction, Me.ID)

            ' OldId has to follow the save, because CreateUpdateDbCommand uses it as @WhereId and
            ' IsTimeStampCurrent filters on it. For example, an insert returning id 42 sets OldId
            ' to 42, so the following update targets ContractPackingInvoiceId = 42.
            OldId = Me.ID
            mbIsNew = False
            methResult.Result = IMethodResult.MethodResultStatus.Success

          Catch ex As Exception

            ' Exceptions are wrapped in a MethodResult rather than rethrown, so callers must check
            ' Result to notice a failed save.
            methResult = New MethodResult("Error Saving Contract Packing Invoice", ex)

          End Try

        End If

    End Select

    Return methResult

  End Function

  ''' <summary>
  ''' Browser and thin clients hand everything to the provider. Otherwise, each checked id not found
  ''' by RecordExists gets a fresh AddNew row saved without broadcasting. Each unchecked id that
  ''' does exist is deleted by filter with EnforceDelete set. The first failure is returned, and
  ''' later items are not processed.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

    Dim methResult As IMethodResult
    Dim myParentId As Integer
    Dim filterArgs As FilterArguments

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.BrowserClient, ISystemArguments.ClientTypeIndex.ThinFatClient
        Dim methodResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.RollBack
        End If
        Return methodResult

      Case Else '...SingleUser or ClientServer FatClient

        myParentId = CInt(parentId)

        filterArgs = New FilterArguments

        With filterArgs

          'Iterate through all selected values
          For Each item As Integer In checkedValues
            .ClearFilterParameters()
            .Id = item

            'Create new record if record doesn't exist
            If Not Me.RecordExists(filterArgs) Then
              Me.AddNew()
              methResult = Me.SaveRecord(False)
              If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return methResult
              End If
            End If

          Next

          'Iterate through all de-selected values
          For Each item As Integer In unCheckedValues
            .ClearFilterParameters()
            .Id = item

            'Delete record if it exists
            If Me.RecordExists(filterArgs) Then
              ' EnforceDelete stays True on this instance after the loop, so later DeleteRecord
              ' and GetDeleteFilterArguments calls on the same object see it set.
              EnforceDelete = True
              methResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If methResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methResult
            End If

          Next

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Select

  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property

  ''' <summary>
  ''' The command type is chosen from mbIsNew, while parameter directions follow bIsInsert.
  ''' SaveRecord passes mbIsNew for both, which keeps them in agreement.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As Common.DbCommand
    Dim myDbCommand As Common.DbCommand
    If mbIsNew Then myDbCommand = CreateInsertDbCommand(myDb) Else myDbCommand = CreateUpdateDbCommand(myDb)
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As Common.DbCommand
    Dim sql As New System.Text.StringBuilder
    sql.Append("INSERT INTO [dbo].[ContractPackingInvoice](")
    sql.Append(DISPLAY_FIELDNAME)
    sql.Append(", Date")
    sql.Append(", AppUserID")
    sql.Append(", Exported")
    sql.Append(", DeletedDate")
    sql.Append(", InvoiceNumber")
    sql.Append(") VALUES(")

    sql.Append(" @PackrunID")
    sql.Append(", @Date")
    sql.Append(", @AppUserID")
    sql.Append(", @Exported")
    sql.Append(", @DeletedDate")
    sql.Append(", @InvoiceNumber")


    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ContractPackingInvoice] WHERE ContractPackingInvoiceId= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(sql.ToString)
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As Common.DbCommand
    Dim sql As New System.Text.StringBuilder
    sql.Append("UPDATE [dbo].[ContractPackingInvoice] SET ")
    sql.Append(SaveRecordUpdateSQLGet())
    sql.Append(" WHERE ContractPackingInvoiceId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ContractPackingInvoice] WHERE ContractPackingInvoiceId=@WhereId")

    Dim myDbCommand As Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
    Return myDbCommand
  End Function


  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As Common.DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.PackrunId)
    myDb.AddInParameter(myDbCommand, FieldNames.ContractPackingInvoiceDate, DbType.DateTime, Me.ContractPackingInvoiceDate)
    myDb.AddInParameter(myDbCommand, FieldNames.AppUserId, DbType.Int32, Me.AppUserId)
    myDb.AddInParameter(myDbCommand, FieldNames.Exported, DbType.Boolean, Me.Exported)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
    myDb.AddInParameter(myDbCommand, FieldNames.InvoiceNumber, DbType.String, Me.InvoiceNumber)

    Dim concurParam As System.Data.SqlClient.SqlParameter = (CType(myDbCommand, System.Data.SqlClient.SqlCommand)).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      concurParam.Direction = ParameterDirection.Output
    Else
      concurParam.Direction = ParameterDirection.InputOutput
      concurParam.Value = Me.ConcurTimeStamp
    End If
    ' ReturnId is an Int32 output filled by both statements; SaveRecord reads it only for inserts.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


  End Sub


  ''' <summary>
  ''' Checks only in-memory values and collects every problem instead of stopping at the first. A
  ''' PackrunId or AppUserId of 0, the empty date value, or an empty InvoiceNumber each add one
  ''' result keyed by column name.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim results As New List(Of IValidateRecordResult)

    If Me.PackrunId = 0 Then
      results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packrun must be specified."))
    End If
    If Me.ContractPackingInvoiceDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
      results.Add(New ValidateRecordResult(FieldNames.ContractPackingInvoiceDate, "Date must be specified."))
    End If
    If Me.AppUserId = 0 Then
      results.Add(New ValidateRecordResult(FieldNames.AppUserId, "App User must be specified."))
    End If

    If String.IsNullOrEmpty(Me.InvoiceNumber) Then
      results.Add(New ValidateRecordResult(FieldNames.InvoiceNumber, "Invoice Number must be specified."))
    End If

    Return results
  End Function

  Public SkipDbUniquesness As Boolean

  ''' <summary>
  ''' Runs on every local save, after ValidateRecord. The InvoiceNumber check excludes this row's
  ''' own id with Id("&lt;&gt;"), so an existing invoice can be resaved with its number, while a new
  ''' one with id 0 is compared against all rows. The timestamp check adds ConcurrencyErrorMessage
  ''' when IsTimeStampCurrent reports a change.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

    Dim filterArgs As New FilterArguments

    With filterArgs
      .ClearFilterParameters()
      .InvoiceNumber = Me.InvoiceNumber
      .Id("<>") = CInt(Me.ID)

    End With

    If Me.RecordCount(filterArgs) > 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.InvoiceNumber, "A record with this Invoice Number already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
    End If

    If Not Me.IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If


  End Sub

  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  ''' <summary>
  ''' Filters on OldId rather than ID, so it tests the row this object was loaded from. The base
  ''' overload decides the result from that id-plus-timestamp filter.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean

    If FieldNames.ConcurTimeStamp.Length = 0 Then
      Return True
    Else

      Dim filterArgs As New FilterArguments

      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(Me.OldId)
        .ConcurTimeStamp = Me.ConcurTimeStamp
      End With

      Return Me.IsTimeStampCurrent(filterArgs)

    End If
  End Function

  ''' <summary>
  ''' Local path: load the record, then return Success early if its DeletedDate is before the server
  ''' date and EnforceDelete is off. Otherwise run DeleteRecordOK, DeleteChildren, the delete
  ''' command, the audit and the broadcast in that order, returning at the first failure.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim methResult As IMethodResult

    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where ContractPackingInvoiceId has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.BrowserClient, ISystemArguments.ClientTypeIndex.ThinFatClient
        Dim methodResult As New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.xDelete, value)
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.RollBack
        End If
        Return methodResult

      Case Else  'SingleUser or ClientServer FatClient

        Try
          methResult = OpenRecord(value)
          If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Return methResult
          End If

          ' For example, a record whose DeletedDate is yesterday, with EnforceDelete False,
          ' returns Success here without running the delete command.
          If Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          End If
          ' DeleteRecordOK is always called with ignoreWarnings True here, whatever this method
          ' received.
          methResult = DeleteRecordOK(value, True)
          If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Return methResult
          End If

          methResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Return methResult
          End If

          Dim filterArgs As FilterArguments = New FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id = value
            ' The delete statement is built from an id-only filter, and its affected-row count is
            ' not checked.
            Using myDbCommand As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
              ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using
          End With
          Me.RecordIsDeleted = True

          'Record level audit trail
          DeleteRecordAudit()
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.xDelete, value)
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
          ' A SqlException with Number 547 gets its message from
          ' CoreApplication.CreateForeignKeyConstraintErrorMessage; every other exception gets the
          ' generic delete message with ex.Message appended.
          If TypeOf ex Is System.Data.SqlClient.SqlException Then
            If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
          End If

          Return New MethodResult("Error Deleting 'Contract Packing Invoice' Record: " & ex.Message, ex)
        End Try

    End Select

  End Function

  ''' <summary>
  ''' Browser and thin clients ask the provider, which fills ErrorMessage and WarningMessage. The
  ''' local branch contains no rule checks: it returns early if ErrorMessage is non-empty, returns a
  ''' new Success when ignoreWarnings is set, returns early if WarningMessage is non-empty, and
  ''' otherwise sets Success.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.BrowserClient, ISystemArguments.ClientTypeIndex.ThinFatClient
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
          methodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          methodResult.Result = IMethodResult.MethodResultStatus.Failure
        End If
        Return methodResult

      Case Else  'SingleUser or ClientServer FatClient

        Dim capClassName As String
        capClassName = ClassNameAsWords

        If Len(methodResult.ErrorMessage) > 0 Then Return methodResult

        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(methodResult.WarningMessage) > 0 Then Return methodResult

        methodResult.Result = IMethodResult.MethodResultStatus.Success
        Return methodResult

    End Select

  End Function

  ''' <summary>
  ''' Passes the base overload a new instance built from mSysArgs alone, without mDbTransaction.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New ContractPackingInvoice(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' Uses a new FilterArguments without ClearFilterParameters, so the default DeletedDate parameter
  ''' from its constructor is part of the filter. Broadcasting and ignoring warnings are both off.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult

    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)

  End Function

  ''' <summary>
  ''' Handles no child tables; the Try only returns Success, and DeleteRecord calls it before
  ''' deleting the row.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Contract Packing Invoice", ex)
    End Try


  End Function

  ''' <summary>
  ''' EnforceDelete decides whether ClearFilterParameters runs before the caller adds its
  ''' foreign-key condition. With EnforceDelete False, the constructor's default DeletedDate
  ''' parameter stays in the filter.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArguments As New FilterArguments
    If EnforceDelete Then filterArguments.ClearFilterParameters()
    Return filterArguments
  End Function

  ''' <summary>
  ''' Deletes the invoices of one packrun through the base bulk delete, using the filter from
  ''' GetDeleteFilterArguments plus PackrunId. DeleteRecordsByAppUserId does the same for AppUserId.
  ''' </summary>
  Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PackrunId = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByAppUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.AppUserId = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  ''' <summary>
  ''' Works on a separate instance, so this object's own row is untouched. It loads the record,
  ''' takes its DeletedDate less one minute, clears DeletedDate, saves, and passes that threshold to
  ''' ReActivateChildRecords. For example, a record deleted at 10:30:00 gives 10:29:00. A failed
  ''' open or save throws ApplicationException with the result's message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)

    Dim originalDeletedDate As Date
    Dim methResult As IMethodResult
    Dim obj As ContractPackingInvoice


    If "DeletedDate".Length = 0 Then
      Exit Sub
    End If

    obj = New ContractPackingInvoice(mSysArgs, mDbTransaction)

    methResult = obj.OpenRecord(value)
    If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(methResult.ErrorMessage)
    End If

    'Determine the DeletedDate which will cause records deleted at the same time to be
    'reActivated
    originalDeletedDate = obj.DeletedDate.AddMinutes(-1)

    'For records which get deleted, add a deleted date field so that the record
    'continues to exist but IsDeleted is true - and a user has the option
    'to reactivate the record.
    obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

    methResult = obj.SaveRecord()
    If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(methResult.ErrorMessage)
    End If

    ReActivateChildRecords(value, originalDeletedDate)

  End Sub

  ''' <summary>
  ''' Empty here, so reactivation restores only the invoice row itself.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

  End Sub

#Region "Read Methods"

  ' Read methods

  Public Function ContractPackingInvoices() As System.Linq.IQueryable(Of ContractPackingInvoice)
    ' Passes a new FilterArguments, so its default DeletedDate parameter applies.
    Return ContractPackingInvoices(New FilterArguments())
  End Function

  ''' <summary>
  ''' Runs OpenRecordSelect with the filter and wraps each returned row in its own
  ''' ContractPackingInvoice sharing mSysArgs and the transaction. The result is an in-memory array
  ''' exposed as IQueryable, so LINQ applied to it runs in memory rather than as SQL. No ORDER BY is
  ''' supplied, so rows come back in the database's order.
  ''' </summary>
  Private Function ContractPackingInvoices(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of ContractPackingInvoice)

    Dim list As New List(Of ContractPackingInvoice)

    Dim dt As DataTable
    Dim bf As ContractPackingInvoice
    Dim sql As String = FieldNames.OpenRecordSelect
    Dim orderBySql As String = String.Empty

    Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
      dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    For Each row As DataRow In dt.Rows
      bf = New ContractPackingInvoice(mSysArgs, mDbTransaction)
      bf.OpenRecordByDataRow(row)
      list.Add(bf)
    Next

    Return list.ToArray.AsQueryable

  End Function

  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Return ListAsDataTable(New FilterArguments())
  End Function

  ''' <summary>Creates and executes the SELECT query, and fills and returns the results in a DataTable.</summary>
  ''' <param name="filterArgs">Object containing the WHERE, ORDER BY and other arguments.</param>
  ''' <returns>The DataTable containing the results.</returns>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

    ' Browser and thin clients get the table from the provider. Locally, only an empty
    ' OptionalStringArgument is accepted and any other value throws SystemException. The result
    ' has only the id and PackrunID, named [Packrun], ordered by PackrunID.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.BrowserClient, ISystemArguments.ClientTypeIndex.ThinFatClient
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)

      Case Else  'SingleUser or ClientServer FatClient

        Dim Sql As String
        Dim orderBySql As String
        Dim topSql As String

        Select Case filterArgs.OptionalStringArgument
          Case ""
            Sql = LIST_SQL
            orderBySql = LIST_SQL_ORDER_BY
            topSql = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim whereSql As String
        whereSql = CreateWhereFromArrayList(filterArgs)

        Dim dt As System.Data.DataTable
        Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, Sql, whereSql, orderBySql, topSql)
          dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return dt
    End Select

  End Function

  ''' <summary>Populates a control with ID and Description.</summary>
  ''' <returns>The DataTable containing the results.</returns>
  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>Populates a control with ID and Description.</summary>
  ''' <param name="filterArgs">Object containing the WHERE, ORDER BY and other arguments.</param>
  ''' <returns>The DataTable containing the results.</returns>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

    ' Only an empty OptionalStringArgument is supported. The LEFT OUTER JOIN keeps invoices with
    ' no matching Packrun row, whose [Packrun] text is then null, and rows are sorted by the
    ' packrun's GraderCode.
    Dim sql As String
    Dim orderBySql As String
    Dim otherWhereSql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""

        otherWhereSql = ""
        orderBySql = ""
        sql = "SELECT  [dbo].[ContractPackingInvoice].ContractPackingInvoiceId As [ID], [dbo].[Packrun].GraderCode AS [Packrun] FROM [dbo].[ContractPackingInvoice]  LEFT OUTER JOIN [dbo].[Packrun] ON [dbo].[ContractPackingInvoice].PackrunID = [dbo].[Packrun].PackrunId"
        orderBySql = " ORDER BY dbo.Packrun.GraderCode ASC"


      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select


    Dim whereSql As String
    whereSql = CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, otherWhereSql)

  End Function

  ''' <summary>
  ''' Checks InvoiceNumber uniqueness within a DataTable, not the database. GetMappedFieldNames
  ''' translates the column name before IsRecordUniqueInDataTable compares the rows.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    Dim memberNames As String() = {FieldNames.InvoiceNumber}
    memberNames = GetMappedFieldNames(memberNames)

    Return IsRecordUniqueInDataTable(datTable, row, memberNames)
  End Function


  ''' <summary>
  ''' Select text used only by ListAsDataTable, with LIST_SQL_ORDER_BY as its ordering.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT ContractPackingInvoiceId, PackrunID As [Packrun] FROM [dbo].[ContractPackingInvoice]"

  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunID"

  ''' <summary>Populates a grid control.</summary>
  ''' <returns>The list data containing the results.</returns>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Return FetchList(filterArgs, String.Empty)
  End Function

  ''' <summary>
  ''' A Nothing filter is replaced by a new one. The SELECT uses INNER JOINs to Packrun and
  ''' Core.AppUser, so invoices without a matching packrun or user are left out of the grid, unlike
  ''' the combo list's LEFT OUTER JOIN. The caller's orderBySql and the empty orderBy are both
  ''' passed to the base.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

    If filterArgs Is Nothing Then filterArgs = New FilterArguments

    Dim selectSql As String
    Dim orderBy As String
    Dim whereSql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        selectSql = "SELECT [dbo].[ContractPackingInvoice].ContractPackingInvoiceId AS [ID], [dbo].[Packrun].PackrunId, [dbo].[Packrun].GraderCode AS [Packrun], [dbo].[ContractPackingInvoice].Date AS [Date], [Core].[AppUser].AppUserId, [Core].[AppUser].AppUserName AS [App User], [dbo].[ContractPackingInvoice].Exported AS [Exported], [dbo].[ContractPackingInvoice].DeletedDate AS [Deleted Date], [dbo].[ContractPackingInvoice].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[ContractPackingInvoice].InvoiceNumber AS [Invoice Number] FROM [dbo].[ContractPackingInvoice]  INNER JOIN dbo.[Packrun] ON [dbo].[ContractPackingInvoice].[PackrunID] = dbo.[Packrun].[PackrunId] INNER JOIN Core.[AppUser] ON [dbo].[ContractPackingInvoice].[AppUserID] = Core.[AppUser].[AppUserId]"
        orderBy = ""

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select


    whereSql = CreateWhereFromArrayList(filterArgs)

    Return MyBase.FetchList(filterArgs, selectSql, whereSql, orderBySql, orderBy)

  End Function


  ''' <summary>Populates a grid control.</summary>
  ''' <returns>The DataSet containing the results.</returns>
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

    ' No fetch names are defined locally, so on fat clients every name throws SystemException;
    ' only the provider path can return a DataSet.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.BrowserClient, ISystemArguments.ClientTypeIndex.ThinFatClient
        Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)

      Case Else  'SingleUser or ClientServer FatClient

        Select Case fetchName
          Case Else
            Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Select

  End Function

  ''' <summary>Performs a generic client to server operation.</summary>
  ''' <returns>True if operation was successful.</returns>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

    ' No method names are handled locally, so fat clients always get errmsg set and False
    ' returned. The DataSet overload below behaves the same way.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.BrowserClient, ISystemArguments.ClientTypeIndex.ThinFatClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)

      Case Else  'SingleUser or ClientServer FatClient

        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select

    End Select

  End Function

  ''' <summary>Performs a generic client to server operation.</summary>
  ''' <returns>True if operation was successful.</returns>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.BrowserClient, ISystemArguments.ClientTypeIndex.ThinFatClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)

      Case Else  'SingleUser or ClientServer FatClient

        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select

    End Select

  End Function

#Region "Return a strongly typed list of objects"
  ''' <summary>
  ''' Passes Nothing as the filter, unlike ContractPackingInvoices, which passes a new
  ''' FilterArguments carrying the default DeletedDate parameter; how Nothing is handled is decided
  ''' inside CreateCommand.
  ''' </summary>
  Public Function ListAsContractPackingInvoices() As List(Of ContractPackingInvoice)
    Return ListAsContractPackingInvoices(Nothing)
  End Function

  ''' <summary>
  ''' Same row-to-object loop as ContractPackingInvoices, but returns the List itself.
  ''' </summary>
  Private Function ListAsContractPackingInvoices(ByVal filterArgs As IFilterArguments) As List(Of ContractPackingInvoice)

    Dim list As New List(Of ContractPackingInvoice)

    Dim dt As DataTable
    Dim contractPackingInvoice As ContractPackingInvoice
    Dim sql As String = FieldNames.OpenRecordSelect
    Dim orderBySql As String = String.Empty

    Using myDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
      dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

    For Each row As DataRow In dt.Rows
      contractPackingInvoice = New ContractPackingInvoice(mSysArgs, mDbTransaction)
      contractPackingInvoice.OpenRecordByDataRow(row)
      list.Add(contractPackingInvoice)
    Next

    Return list

  End Function
#End Region

#End Region

#Region "Array Functions"

  ''' <summary>
  ''' Every Array Function has one shape. It creates a new FilterArguments and keeps the
  ''' constructor's default parameter. It sets DeletedDate("&gt;=") to the caller's cutoff, so rows
  ''' with an earlier DeletedDate are excluded, and adds an equality condition on PackrunId or
  ''' AppUserId where named. It then calls one of the object, table, list or combo readers.
  ''' </summary>
  Public Function ContractPackingInvoicesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ContractPackingInvoice)

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = deletedDate
      .PackrunId = value
    End With

    Return ContractPackingInvoices(filterArgs)

  End Function

  Public Function ListAsDataTableByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = deletedDate
      .PackrunId = value
    End With

    Return ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsContractPackingInvoicesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ContractPackingInvoice)

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = deletedDate
      .PackrunId = value
    End With

    Return ListAsContractPackingInvoices(filterArgs)

  End Function

  Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = deletedDate
      .PackrunId = value
    End With

    Return FetchListForComboControl(filterArgs)

  End Function

  Public Function ContractPackingInvoicesByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ContractPackingInvoice)

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = deletedDate
      .AppUserId = value
    End With

    Return ContractPackingInvoices(filterArgs)

  End Function

  Public Function ListAsDataTableByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = deletedDate
      .AppUserId = value
    End With

    Return ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsContractPackingInvoicesByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ContractPackingInvoice)

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = deletedDate
      .AppUserId = value
    End With

    Return ListAsContractPackingInvoices(filterArgs)

  End Function

  Public Function FetchListForComboControlByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = deletedDate
      .AppUserId = value
    End With

    Return FetchListForComboControl(filterArgs)

  End Function


  Public Function ContractPackingInvoicesByDeletedDate(ByVal value As Date) As IQueryable(Of ContractPackingInvoice)

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = value
    End With

    Return ContractPackingInvoices(filterArgs)

  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = value
    End With

    Return ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsContractPackingInvoicesByDeletedDate(ByVal value As Date) As List(Of ContractPackingInvoice)

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = value
    End With

    Return ListAsContractPackingInvoices(filterArgs)

  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = value
    End With

    Return FetchListForComboControl(filterArgs)

  End Function


  ''' <summary>
  ''' The count methods build the same filters as the matching list methods. For example,
  ''' RecordCountByPackrunId(7, d) sets DeletedDate &gt;= d and PackrunId = 7 before calling
  ''' RecordCount.
  ''' </summary>
  Public Function RecordCountByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = deletedDate
      .PackrunId = value
    End With

    Return RecordCount(filterArgs)

  End Function

  Public Function RecordCountByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As Integer

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = deletedDate
      .AppUserId = value
    End With

    Return RecordCount(filterArgs)

  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

    Dim filterArgs As New FilterArguments

    With filterArgs
      .DeletedDate(">=") = value
    End With

    Return RecordCount(filterArgs)

  End Function

#End Region

#Region "Supporting Use Methods"

  ''' <summary>
  ''' ClassNameAsWords is the text used in this class's own messages, such as DeleteRecord's failure
  ''' when no id is given. UsesDeletedDate is set True alongside it for the base class to read.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)

    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True

  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function


  ''' <summary>
  ''' Get turns the row into a dictionary. Set copies a dictionary into the row, calling NewData
  ''' first if there is no row, then derives state from it: OldId from ID, mbIsNew when the id is 0,
  ''' and RecordIsDeleted when DeletedDate is not the empty value. For example, data with id 42 and
  ''' a real DeletedDate yields OldId 42, an update on the next save, and an object marked deleted.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal Value As Dictionary(Of Object, Object))

      If mDataRow Is Nothing Then
        Me.NewData()
      End If

      RecordDataToDataRow(Value, mDataRow)

      OldId = Me.ID
      mbIsNew = CInt(mDataRow(FieldNames.ContractPackingInvoiceId)) = 0
      Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

    End Set
  End Property

  ''' <summary>
  ''' Column defaults: id 0, which RecordData reads as new; PackrunID and AppUserID -1, which the
  ''' Packrun and AppUser properties treat as none; Date and DeletedDate EmptyDateValue; Exported
  ''' False; InvoiceNumber empty. CreatedDateTime and ConcurTimeStamp get no usable default, which
  ''' is why their getters check for DBNull.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()

    mDataTable = New DataTable

    With mDataTable

      'Add Local Fields
      'add the new column ID 
      Dim pkCol As New DataColumn("ContractPackingInvoiceId", GetType(Integer))
      pkCol.DefaultValue = 0
      .Columns.Add(pkCol)

      Dim packrunIDColumn As New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
      packrunIDColumn.DefaultValue = -1
      .Columns.Add(packrunIDColumn)

      Dim dateColumn As New DataColumn("Date", GetType(Date))
      dateColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(dateColumn)

      Dim appUserIDColumn As New DataColumn("AppUserID", GetType(Integer))
      appUserIDColumn.DefaultValue = -1
      .Columns.Add(appUserIDColumn)

      Dim exportedColumn As New DataColumn("Exported", GetType(Boolean))
      exportedColumn.DefaultValue = False
      .Columns.Add(exportedColumn)

      Dim deletedDateColumn As New DataColumn("DeletedDate", GetType(Date))
      deletedDateColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(deletedDateColumn)

      Dim createdDateTimeColumn As New DataColumn("CreatedDateTime", GetType(Date))
      .Columns.Add(createdDateTimeColumn)

      Dim concurTimeStampColumn As New DataColumn("ConcurTimeStamp", GetType(Byte()))
      concurTimeStampColumn.DefaultValue = Nothing
      .Columns.Add(concurTimeStampColumn)

      Dim invoiceNumberColumn As New DataColumn("InvoiceNumber", GetType(String))
      invoiceNumberColumn.DefaultValue = ""
      .Columns.Add(invoiceNumberColumn)

    End With

  End Sub

  ''' <summary>
  ''' Loads the packrun and refuses non-contract or already invoiced ones. It then saves the header
  ''' with the next number from AppReg, bumps that number, adds one line per qualifying row of the
  ''' packrun's invoice data, and marks the packrun Invoiced. Each step returns False with szError
  ''' at the first failure, though a failed packrun open returns False without setting szError. The
  ''' objects made here use mSysArgs only, not this object's transaction.
  ''' </summary>
  Public Function InvoicePackrun(ByVal nPackrunId As Integer, ByRef szError As String) As Boolean

    Dim packrunBf As New Packrun(mSysArgs)
    Dim invoiceBf As New ContractPackingInvoice(mSysArgs)
    Dim lineBf As New ContractPackingInvoiceLine(mSysArgs)
    ' The line data is fetched through a separate Packrun instance before any of the checks below
    ' run.
    Dim dt As DataTable = New Packrun(mSysArgs).GetContractPackingInvoiceDS(nPackrunId)
    Dim methResult As IMethodResult

    With packrunBf

      If .OpenRecord(nPackrunId).Result <> IMethodResult.MethodResultStatus.Success Then Return False

      'Verify packrunid is a contract packrun
      If .PackrunTypeId <> PackrunType.ContractPacking Then
        szError = "Invoicing is only valid for contract packruns."
        Return False
      End If

      If .Invoiced Then
        szError = "This packrun has already been invoiced."
        Return False
      End If

    End With

    With invoiceBf
      'Create the invoice header
      .AddNew()
      .PackrunId = nPackrunId
      .ContractPackingInvoiceDate = Now
      .AppUserId = mSysArgs.AppUserId
      ' The number is read before the header save and incremented only after the save succeeds, so
      ' a failed header save leaves the counter unchanged.
      .InvoiceNumber = Registry.AppReg(mSysArgs).NextContractPackingInvoiceNumber

      methResult = .SaveRecord()

      If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
        szError = methResult.ErrorMessage
        Return False
      End If

      'increment the next contract invoice number
      Registry.AppReg(mSysArgs).NextContractPackingInvoiceNumber += 1


      '		Create the invoice lines.
      'iterate through the actual bills and add them as lines for the deduction
      'if the charge method on the rule is flat charge then there will only ever be 1 line with a quantity of one a charge of the actual bill amount
      For Each row As DataRow In dt.Rows
        ' lineBf is one object reused for every row; AddNew is called at the start of each row
        ' before its fields are filled from that row.
        With lineBf
          .AddNew()
          .ContractPackingInvoiceId = invoiceBf.ID
          .ProductId = row.NzInt("ProductID")
          .DeductionTypeId = row.NzInt("DeductionTypeID")
          .Rate = row.NzDec("Rate")

          ' The charge method decides Quantity and Total. Flat charge is 1 × Rate, so a rate of
          ' 250 gives 250. PerKgPacked and PerUnitPacked take Quantity from the row and skip the
          ' row unless the product group's payment method matches. PercentageofPacked treats Rate
          ' as a percent: quantity 12,000 at rate 2 gives 12,000 × 0.02 = 240. The sold, sales and
          ' OoT methods skip the row, so no line is saved for it.
          Select Case CType(row("ChargeMethodID"), ChargeMethod.ChargeMethodIndex)

            Case ChargeMethod.ChargeMethodIndex.FlatCharge

              .Quantity = 1
              .Total = .Quantity * .Rate

            Case ChargeMethod.ChargeMethodIndex.PerKgPacked

              If .Product.ProductGroup.PaymentMethodId <> PaymentMethod.PerKgPacked Then Continue For
              .Quantity = row.NzDec("Quantity")
              .Total = .Quantity * .Rate

            Case ChargeMethod.ChargeMethodIndex.PerUnitPacked

              If .Product.ProductGroup.PaymentMethodId <> PaymentMethod.PerUnitPacked Then Continue For

              .Quantity = row.NzDec("Quantity")
              .Total = .Quantity * .Rate

            Case ChargeMethod.ChargeMethodIndex.PercentageofPacked

              .Quantity = row.NzDec("Quantity")
              .Total = .Quantity * (.Rate / 100D)

            Case ChargeMethod.ChargeMethodIndex.PerUnitSold

              Continue For

            Case ChargeMethod.ChargeMethodIndex.PerKgSold

              Continue For

            Case ChargeMethod.ChargeMethodIndex.PercentageofSales

              Continue For

            Case ChargeMethod.ChargeMethodIndex.OoTCalculation

              Continue For

          End Select

          ' GST is a percentage of Total. For example, a total of 240 with a GSTRate of 15 gives
          ' 240 × 0.15 = 36. Any value not matched by a Case also reaches this step, with Quantity
          ' and Total as AddNew left them.
          .Gst = .Total * (row.NzDec("GSTRate") / 100D)

          methResult = .SaveRecord()

          If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
            szError = methResult.ErrorMessage
            Return False
          End If
        End With
      Next

      ' The packrun is marked Invoiced only after every line has saved. This is the flag the check
      ' at the top reads to refuse a second invoicing run.
      packrunBf.Invoiced = True
      methResult = packrunBf.SaveRecord()

      If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
        szError = methResult.ErrorMessage
        Return False
      End If

      Return True
    End With


  End Function


#End Region

#End Region

End Class
