' Maps one row of the EntityBankAccount table onto a business object whose values live in the base
' class's mDataRow. Typed properties read and write its columns, the nested FilterArguments class
' turns property settings into WHERE conditions, and FieldNames holds the column names. For
' WcfService and WebApi clients, saving, deleting and several list and fetch calls go to
' mSysArgs.DalvaVanProvider; other clients build SQL and run it through mDb and mDbTransaction. A
' local save validates in memory, then checks the database for duplicates and a stale
' ConcurTimeStamp, then runs an INSERT or a timestamp-guarded UPDATE and copies the new id and
' timestamp back into the row.
Option Explicit On
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract>
Public Class EntityBankAccount
  Inherits Torvovia.Core.BaseBusinessClass

#Region " Properties, Constants, Member Variables and Enums "
  ''' <summary>
  ''' Shadows hides any base-class member of the same name for code that refers to this type.
  ''' DISPLAY_FIELDNAME also serves as the AccountName column key in that property, in its filter
  ''' and in its insert parameter, so it must keep the same text as FieldNames.AccountName.
  ''' </summary>
  Public Shadows Const DISPLAY_FIELDNAME As String = "AccountName"
  ''' <summary>
  ''' NewCommon copies this text into ClassNameAsWords, which shows up in error messages such as the
  ''' one the Entity property throws.
  ''' </summary>
  Public Shadows Const ClassNameToText As String = "Entity Bank Account"
  ''' <summary>
  ''' Attributes, filters and OpenRecordSelect use this constant, but the INSERT, UPDATE, count and
  ''' combo SQL spell the table name out literally, so renaming the table means editing all of those
  ''' strings.
  ''' </summary>
  Public Shadows Const TABLE_NAME As String = "[dbo].[EntityBankAccount]"

  ''' <summary>
  ''' Cache for the Entity property. It is created on first read and reopened whenever EntityId no
  ''' longer matches the ID it holds.
  ''' </summary>
  Private _entity As Entity
  ''' <summary>
  ''' When True and the record is new, ValidateRecordUsingDatabase skips the duplicate-count query.
  ''' The ConcurTimeStamp check after it still runs.
  ''' </summary>
  Public SkipDbUniquesness As Boolean

  ''' <summary>
  ''' ValidateRecordUsingDatabase adds this message against the ConcurTimeStamp field when
  ''' IsTimeStampCurrent returns False.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region " Constants for generated LIST & OPEN RECORD SQL Statements "

  ''' <summary>
  ''' ListAsDataTable uses this only when OptionalStringArgument is empty. It has no WHERE clause;
  ''' CreateWhereFromArrayList builds one from the filter and CreateCommand combines the parts.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT EntityBankAccountId, Code, AccountName As [Account Name] FROM [dbo].[EntityBankAccount]"
  ''' <summary>
  ''' The leading space keeps ORDER BY apart from whatever SQL comes before it when the parts are
  ''' joined.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AccountName"
#End Region

  ''' <summary>
  ''' The returned FilterArguments already holds the default deleted-date parameter that its
  ''' constructor adds.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments()
  End Function

  ''' <summary>
  ''' Turns a property's member name into its column name for filter expressions. For example,
  ''' member "ID" yields "EntityBankAccountId". Any name without a Case, such as "Entity" or
  ''' "RecordData", throws NotSupportedException, so a new property needs a Case here before it can
  ''' be filtered on.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return FieldNames.EntityBankAccountId
      Case "EntityId"
        Return FieldNames.EntityId
      Case "Bank"
        Return FieldNames.Bank
      Case "Branch"
        Return FieldNames.Branch
      Case "AccountNo"
        Return FieldNames.AccountNo
      Case "Suffix"
        Return FieldNames.Suffix
      Case "AccountName"
        Return FieldNames.AccountName
      Case "Code"
        Return FieldNames.Code
      Case "Reference"
        Return FieldNames.Reference
      Case "Particulars"
        Return FieldNames.Particulars
      Case "Comments"
        Return FieldNames.Comments
      Case "DeletedDate"
        Return FieldNames.DeletedDate
      Case "CreatedDateTime"
        Return FieldNames.CreatedDateTime
      Case "ConcurTimeStamp"
        Return FieldNames.ConcurTimeStamp
      Case "GardeLinCode"
        Return FieldNames.GardeLinCode
      Case "AusAccountNumber"
        Return FieldNames.AusAccountNumber
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Goes through UniqueDescription, so calling ToString reads the Entity property and can open an
  ''' Entity record or throw ApplicationException.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' Joins the entity's description, Bank, Branch, AccountNo and Suffix with ", ". A comma goes in
  ''' only once the builder already has text. With entity text "E1" and parts "01", "0123",
  ''' "4567890", "000", the result is "E1, 01, 0123, 4567890, 000". If the entity text is empty, the
  ''' result starts at "01" with no leading comma.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim description As New StringBuilder
      If description.Length > 0 Then description.Append(", ")
      description.Append(Me.Entity.UniqueDescription)
      If description.Length > 0 Then description.Append(", ")
      description.Append(Bank)
      If description.Length > 0 Then description.Append(", ")
      description.Append(Branch)
      If description.Length > 0 Then description.Append(", ")
      description.Append(AccountNo)
      If description.Length > 0 Then description.Append(", ")
      description.Append(Suffix)
      Return description.ToString()
    End Get
  End Property

  ''' <summary>
  ''' Points the base class's find and code lookups at the Code column, not at the display name.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return FieldNames.Code
    End Get
  End Property

  ''' <summary>
  ''' The key column also serves as ValueMember below, so list controls bind on the same integer
  ''' that OpenRecord and DeleteRecord take.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return FieldNames.EntityBankAccountId
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return FieldNames.EntityBankAccountId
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

  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  ''' <summary>
  ''' Returns 0 when the key column holds DBNull. The getter therefore never yields DBNull, and 0 is
  ''' the same value that mDataTableInit and RecordData use to mean a new record.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow(FieldNames.EntityBankAccountId)) Then
        Return 0
      Else
        Return mDataRow(FieldNames.EntityBankAccountId)
      End If
    End Get
    Set(value As Object)
      ' Nothing and DBNull both clear the key to DBNull. The getter then reads it back as 0.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow(FieldNames.EntityBankAccountId) = DBNull.Value
        Return
      End If
      mDataRow(FieldNames.EntityBankAccountId) = value
    End Set
  End Property

  ''' <summary>
  ''' The getter applies CInt to the column, so it relies on the -1 default from mDataTableInit
  ''' rather than on DBNull. That -1 means "no entity": the Entity property treats it as a new
  ''' Entity, and ValidateRecord rejects any value of 0 or less.
  ''' </summary>
  <System.ComponentModel.DisplayName("Entity")>
  <RadPropertyKey(TABLE_NAME, FieldNames.EntityId)>
  <Required(ErrorMessage:="Entity is required")>
  <UIHint("DDLEntitys")>
  <RadListFilter(True, 0)>
  Public Property EntityId As Integer
    Get
      Return CInt(mDataRow(FieldNames.EntityId))
    End Get
    Set(value As Integer)
      mDataRow(FieldNames.EntityId) = value
    End Set
  End Property

  ''' <summary>
  ''' Keeps one Entity instance that shares this object's sysArgs and transaction and stays in step
  ''' with EntityId. On each read it compares the cached ID with EntityId. It resets to a new Entity
  ''' for -1, otherwise it opens the matching record. For example, after EntityId changes from 5 to
  ''' 7, the next read reopens the Entity with 7.
  ''' </summary>
  Public ReadOnly Property Entity As Entity
    Get
      If _entity Is Nothing Then
        _entity = New Entity(mSysArgs, mDbTransaction)
        _entity.AddNew()
      End If
      With _entity
        If CInt(.ID) <> EntityId Then
          If EntityId = -1 Then
            .AddNew()
          Else
            ' If the open fails, the cache is cleared and an ApplicationException carries the
            ' Entity's own error text. The next read then starts again with a fresh instance.
            Dim openResult As IMethodResult = .OpenRecord(EntityId)
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
              _entity = Nothing
              ' The With block evaluated _entity once, so .ClassNameAsWords still reaches the
              ' instance that failed even though the field was set to Nothing on the line before.
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _entity
    End Get
  End Property

  ''' <summary>
  ''' Every string setter in this class trims its value, and VB Trim turns Nothing into an empty
  ''' string. Setting " 01 " stores "01", and setting Nothing stores "". The getters use CStr, so
  ''' they expect the column to hold text; the String.Empty defaults from mDataTableInit meet that
  ''' for new rows.
  ''' </summary>
  <System.ComponentModel.DisplayName("Bank")>
  <RadPropertyKey(TABLE_NAME, FieldNames.Bank)>
  <StringLength(2)>
  <Required(ErrorMessage:="Bank is required")>
  Public Property Bank As String
    Get
      Return CStr(mDataRow(FieldNames.Bank))
    End Get
    Set(value As String)
      mDataRow(FieldNames.Bank) = Trim(value)
    End Set
  End Property

  <System.ComponentModel.DisplayName("Branch")>
  <RadPropertyKey(TABLE_NAME, FieldNames.Branch)>
  <StringLength(4)>
  <Required(ErrorMessage:="Branch is required")>
  Public Property Branch As String
    Get
      Return CStr(mDataRow(FieldNames.Branch))
    End Get
    Set(value As String)
      mDataRow(FieldNames.Branch) = Trim(value)
    End Set
  End Property

  <System.ComponentModel.DisplayName("Account No")>
  <RadPropertyKey(TABLE_NAME, FieldNames.AccountNo)>
  <StringLength(7)>
  <Required(ErrorMessage:="Account No is required")>
  Public Property AccountNo As String
    Get
      Return CStr(mDataRow(FieldNames.AccountNo))
    End Get
    Set(value As String)
      mDataRow(FieldNames.AccountNo) = Trim(value)
    End Set
  End Property

  <System.ComponentModel.DisplayName("Suffix")>
  <RadPropertyKey(TABLE_NAME, FieldNames.Suffix)>
  <StringLength(3)>
  <Required(ErrorMessage:="Suffix is required")>
  Public Property Suffix As String
    Get
      Return CStr(mDataRow(FieldNames.Suffix))
    End Get
    Set(value As String)
      mDataRow(FieldNames.Suffix) = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' Reads and writes through DISPLAY_FIELDNAME rather than FieldNames.AccountName. Both hold the
  ''' same column name.
  ''' </summary>
  <System.ComponentModel.DisplayName("Account Name")>
  <RadPropertyKey(TABLE_NAME, FieldNames.AccountName)>
  <StringLength(50)>
  Public Property AccountName As String
    Get
      Return CStr(mDataRow(DISPLAY_FIELDNAME))
    End Get
    Set(value As String)
      mDataRow(DISPLAY_FIELDNAME) = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' Code is the FindMember column, and GetIdByCode resolves it to an id through the base class.
  ''' </summary>
  <System.ComponentModel.DisplayName("Code")>
  <RadPropertyKey(TABLE_NAME, FieldNames.Code)>
  <StringLength(12)>
  Public Property Code As String
    Get
      Return CStr(mDataRow(FieldNames.Code))
    End Get
    Set(value As String)
      mDataRow(FieldNames.Code) = Trim(value)
    End Set
  End Property

  <System.ComponentModel.DisplayName("Reference")>
  <RadPropertyKey(TABLE_NAME, FieldNames.Reference)>
  <StringLength(12)>
  Public Property Reference As String
    Get
      Return CStr(mDataRow(FieldNames.Reference))
    End Get
    Set(value As String)
      mDataRow(FieldNames.Reference) = Trim(value)
    End Set
  End Property

  <System.ComponentModel.DisplayName("Particulars")>
  <RadPropertyKey(TABLE_NAME, FieldNames.Particulars)>
  <StringLength(12)>
  Public Property Particulars As String
    Get
      Return CStr(mDataRow(FieldNames.Particulars))
    End Get
    Set(value As String)
      mDataRow(FieldNames.Particulars) = Trim(value)
    End Set
  End Property

  <System.ComponentModel.DisplayName("Comments")>
  <RadPropertyKey(TABLE_NAME, FieldNames.Comments)>
  <StringLength(100)>
  Public Property Comments As String
    Get
      Return CStr(mDataRow(FieldNames.Comments))
    End Get
    Set(value As String)
      mDataRow(FieldNames.Comments) = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' The setter maps Date.MinValue to Constants.EmptyDateValue and sets RecordIsDeleted to True for
  ''' any other value. Assigning Date.MinValue therefore stores EmptyDateValue and leaves the record
  ''' active, while assigning a real date marks it deleted in memory until the next save.
  ''' </summary>
  <System.ComponentModel.DisplayName("Deleted Date")>
  <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As Date
    Get
      Return CDate(mDataRow(FieldNames.DeletedDate))
    End Get
    Set(value As Date)
      If value = Date.MinValue Then value = Constants.EmptyDateValue
      RecordIsDeleted = value <> Constants.EmptyDateValue
      mDataRow(FieldNames.DeletedDate) = value
    End Set
  End Property

  ''' <summary>
  ''' DBNull reads as Date.MinValue, so a row from mDataTableInit that has not been through AddNew
  ''' still returns a Date. The INSERT column list in this class leaves this column out.
  ''' </summary>
  <System.ComponentModel.DisplayName("Created Date Time")>
  <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As Date
    Get
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
        Return Date.MinValue
      Else
        Return CDate(mDataRow(FieldNames.CreatedDateTime))
      End If
    End Get
  End Property

  ''' <summary>
  ''' Holds the row version that the UPDATE's WHERE clause and IsTimeStampCurrent compare against. A
  ''' DBNull column reads as Nothing. SaveRecord overwrites it after each successful write, so a
  ''' caller must not keep an older copy and send it back.
  ''' </summary>
  <System.ComponentModel.DisplayName("Concur Time Stamp")>
  <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
    Get
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
      End If
    End Get
    Set(value As Byte())
      mDataRow(FieldNames.ConcurTimeStamp) = value
    End Set
  End Property

  <System.ComponentModel.DisplayName("GardeLin Code")>
  <RadPropertyKey(TABLE_NAME, FieldNames.GardeLinCode)>
  <StringLength(15)>
  Public Property GardeLinCode As String
    Get
      Return CStr(mDataRow(FieldNames.GardeLinCode))
    End Get
    Set(value As String)
      mDataRow(FieldNames.GardeLinCode) = Trim(value)
    End Set
  End Property

  ''' <summary>
  ''' ValidateRecord requires this field only under BankAccountFormatId 2, and under that format it
  ''' is the only field in the duplicate check. FetchList shows it instead of the four-part number
  ''' in that case.
  ''' </summary>
  <System.ComponentModel.DisplayName("Aus Account Number")>
  <RadPropertyKey(TABLE_NAME, FieldNames.AusAccountNumber)>
  <StringLength(15)>
  Public Property AusAccountNumber As String
    Get
      Return CStr(mDataRow(FieldNames.AusAccountNumber))
    End Get
    Set(value As String)
      mDataRow(FieldNames.AusAccountNumber) = Trim(value)
    End Set
  End Property
#End Region

#Region "Constructors"
  '
  ' <summary> Default constructor </summary>
  '
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  ''' <summary>
  ''' Most helper instances this class builds get mSysArgs and mDbTransaction passed on, so their
  ''' reads and saves share the caller's transaction. These include the Entity cache, list items,
  ''' the InitDataRow template and the ReActivateRecord copy.
  ''' </summary>
  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs after the base setup and gives this type its readable name and UsesDeletedDate True,
  ''' which the base class reads for its deleted-date handling.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

#End Region

#Region "Properties"
  ''' <summary>
  ''' Returns the full 16-column select with no WHERE clause. The base open methods are expected to
  ''' add the filter conditions.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function

  ''' <summary>
  ''' The getter flattens the row into a dictionary through Torvovia.Core.Data. The setter creates a
  ''' row if none exists, copies the dictionary in, and derives state from it. For example, an
  ''' incoming EntityBankAccountId of 12 gives OldId 12 and mbIsNew False, and an id of 0 marks the
  ''' record new.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      ' OldId must follow the loaded key, because CreateUpdateDbCommand and IsTimeStampCurrent
      ' locate the row by OldId, not by ID.
      OldId = ID
      mbIsNew = (CInt(mDataRow(FieldNames.EntityBankAccountId)) = 0)
      RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
    End Set
  End Property

  ''' <summary>
  ''' Builds the in-memory schema whose column order matches FieldNames.ToArray and
  ''' OpenRecordSelect. Adding a column means updating this method and FieldNames, plus
  ''' OpenRecordSelect, ToArray, GetPropertysFieldName, the INSERT text and the parameter list, or
  ''' the new value will not round-trip.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim parentColumn As New DataColumn(FieldNames.EntityBankAccountId, GetType(Integer))
      parentColumn.DefaultValue = 0 '  Indicates a New Record
      .Columns.Add(parentColumn)
      Dim col As New DataColumn(FieldNames.EntityId, GetType(Integer))
      ' -1 marks a row with no entity chosen. The Entity property answers it with a new Entity,
      ' and ValidateRecord reports it as missing.
      col.DefaultValue = -1
      .Columns.Add(col)
      col = New DataColumn(FieldNames.Bank, GetType(String))
      col.DefaultValue = String.Empty
      .Columns.Add(col)
      col = New DataColumn(FieldNames.Branch, GetType(String))
      col.DefaultValue = String.Empty
      .Columns.Add(col)
      col = New DataColumn(FieldNames.AccountNo, GetType(String))
      col.DefaultValue = String.Empty
      .Columns.Add(col)
      col = New DataColumn(FieldNames.Suffix, GetType(String))
      col.DefaultValue = String.Empty
      .Columns.Add(col)
      col = New DataColumn(FieldNames.AccountName, GetType(String))
      col.DefaultValue = String.Empty
      .Columns.Add(col)
      col = New DataColumn(FieldNames.Code, GetType(String))
      col.DefaultValue = String.Empty
      .Columns.Add(col)
      col = New DataColumn(FieldNames.Reference, GetType(String))
      col.DefaultValue = String.Empty
      .Columns.Add(col)
      col = New DataColumn(FieldNames.Particulars, GetType(String))
      col.DefaultValue = String.Empty
      .Columns.Add(col)
      col = New DataColumn(FieldNames.Comments, GetType(String))
      col.DefaultValue = String.Empty
      .Columns.Add(col)
      col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
      col.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(col)
      ' No default is set here. AddNew fills this column with Now, while rows opened from the
      ' database carry the stored value.
      col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
      .Columns.Add(col)
      col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
      ' A new row's timestamp starts empty, and the ConcurTimeStamp getter yields Nothing for it
      ' either way.
      col.DefaultValue = Nothing
      .Columns.Add(col)
      col = New DataColumn(FieldNames.GardeLinCode, GetType(String))
      col.DefaultValue = String.Empty
      .Columns.Add(col)
      col = New DataColumn(FieldNames.AusAccountNumber, GetType(String))
      col.DefaultValue = String.Empty
      .Columns.Add(col)
    End With
  End Sub

#End Region

#Region " Class FilterArguments "
  ''' <summary>
  ''' Each property stores a condition on one column of TABLE_NAME through SetFilter and reads it
  ''' back through GetFilterValue. The optional arithOperator picks the comparison; for example,
  ''' Id("&lt;&gt;") = 12 adds "not equal to 12", which ValidateRecordUsingDatabase uses to leave
  ''' out the record being edited.
  ''' </summary>
  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    Public Sub New()
      ' Every new instance starts with the default deleted-date parameter. Callers that want only
      ' their own conditions call ClearFilterParameters first, which removes it, as OpenRecord and
      ' RecordExists do.
      Me.AddDefaultDeletedDateParameter(EntityBankAccount.TABLE_NAME, FieldNames.DeletedDate)
    End Sub

    ''' <summary>
    ''' The getter falls back to 0 when no Id condition is set. String filters fall back to
    ''' String.Empty, dates to Date.MinValue and the timestamp to Nothing.
    ''' </summary>
    Public Property Id(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.EntityBankAccountId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.EntityBankAccountId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property EntityId(Optional arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.EntityId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.EntityId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property Bank(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.Bank, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Bank, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property Branch(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.Branch, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Branch, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property AccountNo(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.AccountNo, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.AccountNo, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property Suffix(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.Suffix, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Suffix, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Uses DISPLAY_FIELDNAME as the column, matching the AccountName property.
    ''' </summary>
    Public Property AccountName(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property Code(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.Code, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Code, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property Reference(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.Reference, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Reference, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property Particulars(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.Particulars, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Particulars, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property Comments(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.Comments, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Comments, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The ByDeletedDate and ByEntityId helpers set this with "&gt;=" to select rows whose
    ''' DeletedDate is on or after a given date.
    ''' </summary>
    Public Property DeletedDate(Optional arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets a from-to condition on DeletedDate through the base SetDateRange, as an alternative to
    ''' a single comparison.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub
    ''' <summary>
    ''' Sent as DbType.Binary. IsTimeStampCurrent pairs it with Id to test whether the stored row
    ''' version still matches.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
      End Get
      Set(value As Byte())
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property GardeLinCode(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.GardeLinCode, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.GardeLinCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property AusAccountNumber(Optional arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(TABLE_NAME, FieldNames.AusAccountNumber, String.Empty)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.AusAccountNumber, DbType.String, value, arithOperator)
      End Set
    End Property

  End Class
#End Region

#Region " Class FieldNames "
  ''' <summary>
  ''' Id and EntityBankAccountId hold the same column name. ToArray lists only EntityBankAccountId,
  ''' so the key appears once.
  ''' </summary>
  Public Class FieldNames
    Public Const Id As String = "EntityBankAccountId"
    Public Const EntityBankAccountId As String = "EntityBankAccountId"
    Public Const EntityId As String = "EntityId"
    Public Const Bank As String = "Bank"
    Public Const Branch As String = "Branch"
    Public Const AccountNo As String = "AccountNo"
    Public Const Suffix As String = "Suffix"
    Public Const AccountName As String = "AccountName"
    Public Const Code As String = "Code"
    Public Const Reference As String = "Reference"
    Public Const Particulars As String = "Particulars"
    Public Const Comments As String = "Comments"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const GardeLinCode As String = "GardeLinCode"
    Public Const AusAccountNumber As String = "AusAccountNumber"

    ''' <summary>
    ''' Lists the columns in the same order as mDataTableInit and ToArray and has no WHERE clause.
    ''' OpenRecordSelect itself feeds GetOpenRecordSelect and the object-list loaders.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  EntityBankAccountId, EntityId, Bank, Branch, AccountNo, Suffix, AccountName, Code, Reference, Particulars, Comments, DeletedDate, CreatedDateTime, ConcurTimeStamp, GardeLinCode, AusAccountNumber FROM " + EntityBankAccount.TABLE_NAME

    ''' <summary>
    ''' Returns 16 names, one per column in mDataTableInit. InitDataRow and GetFieldNames rely on
    ''' this set to know which columns to copy or expose.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {EntityBankAccountId, EntityId, Bank, Branch, AccountNo, Suffix, AccountName, Code, Reference, Particulars, Comments, DeletedDate, CreatedDateTime, ConcurTimeStamp, GardeLinCode, AusAccountNumber}
    End Function
  End Class
#End Region

#Region " Methods "

#Region " RecordExists, OpenRecord, SaveRecord, DeleteRecord, ListAsDataTable, FetchList etc "

  ''' <summary>
  ''' Starts a blank record with a fresh row from the table defaults, a creation time taken from the
  ''' local clock, and EmptyDateValue as DeletedDate. OldId 0 and mbIsNew True make the next
  ''' SaveRecord run an INSERT. The cached Entity is kept, but the -1 EntityId makes the Entity
  ''' property reset it on the next read.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow(FieldNames.CreatedDateTime) = Now
    mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every field value but zeroes the key and marks the record new, so the next save inserts
  ''' a copy. The old ConcurTimeStamp stays in the row, but an insert sends that parameter as Output
  ''' only, so the old value is not used.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow(FieldNames.EntityBankAccountId) = 0
  End Sub

  Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull returns False without a query. Otherwise the default deleted-date parameter is cleared
  ''' and the filter holds only the id.
  ''' </summary>
  Public Overrides Function RecordExists(value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(value)
      End With
      Return RecordExists(filterArgs)
    End If
  End Function

  ''' <summary>
  ''' Takes a blank row from a new instance's mDataTable as a template, so the base overload can
  ''' fill the given row with the same defaults across the FieldNames.ToArray columns.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim templateRow As DataRow = New EntityBankAccount(mSysArgs, mDbTransaction).mDataTable.NewRow()
    InitDataRow(dataRow, templateRow, FieldNames.ToArray())
  End Sub

  ''' <summary>
  ''' Fixes the base generic lookup to Integer, the key type of this table.
  ''' </summary>
  Public Overloads Function GetIdByCode(value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  ''' <summary>
  ''' Id 0 fails at once with no database call. Any other value goes through CInt and becomes the
  ''' only condition after the default deleted-date parameter is cleared. For example,
  ''' OpenRecord("12") opens the row with key 12.
  ''' </summary>
  Public Overrides Function OpenRecord(value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(value)
      End With
      Return OpenRecordByFilterArguments(filterArgs)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Finds a record by the entity and the four-part account number. The values go into the filter
  ''' untrimmed, while the property setters store trimmed text, so callers should pass trimmed
  ''' values to get a match.
  ''' </summary>
  Public Function OpenRecordByEntityIdBankBranchAccountNoSuffix(entityId As Integer, bank As String, branch As String, accountNo As String, suffix As String) As IMethodResult
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .EntityId = entityId
      .Bank = bank
      .Branch = branch
      .AccountNo = accountNo
      .Suffix = suffix
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' Builds the same cleared five-field filter as the open method above and only asks whether a
  ''' match exists.
  ''' </summary>
  Public Function RecordExistsForEntityIdBankBranchAccountNoSuffix(entityId As Integer, bank As String, branch As String, accountNo As String, suffix As String) As Boolean
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .EntityId = entityId
      .Bank = bank
      .Branch = branch
      .AccountNo = accountNo
      .Suffix = suffix
    End With
    Return RecordExists(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Picks Insert or Update from mbIsNew before any work so that the broadcast and the audit record
  ''' the right action. Remote clients hand the whole save to the provider and broadcast on success.
  ''' Locally, validation errors from both passes come back together, no changes returns Success
  ''' without touching the database, and otherwise one batch writes the row and reads back its id
  ''' and timestamp.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
    Dim action As IObjectEvents.zalbeRexAction
    Dim result As IMethodResult = New MethodResult
    If mbIsNew Then
      action = IObjectEvents.zalbeRexAction.Insert
    Else
      action = IObjectEvents.zalbeRexAction.Update
    End If
    Dim validationErrors As List(Of IValidateRecordResult)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
        Dim providerResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
          If broadCastEvents Then Broadcast(action, ID)
          providerResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.ProviderError
        End If
        Return providerResult
      Case Else
        ' Cleared at the start so it is True only when this save found its row changed by someone
        ' else.
        ReOpenRequired = False
        validationErrors = ValidateRecord()
        ' The database checks append to the same list as ValidateRecord, so one result reports
        ' both kinds of error.
        ValidateRecordUsingDatabase(validationErrors)
        If validationErrors.Count > 0 Then
          Return New MethodResult(validationErrors)
        ElseIf Not HasChanges Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else
          Try
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The UPDATE matches zero rows when the stored ConcurTimeStamp no longer equals the
            ' one sent. That case returns ConcurrencyError and sets ReOpenRequired, and the row is
            ' left unsaved.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
              ReOpenRequired = True
              Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If
            If mbIsNew Then
              ' The new key comes from the @ReturnId output that the INSERT batch fills from
              ' SCOPE_IDENTITY.
              mDataRow(FieldNames.EntityBankAccountId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If
            ' The column name is a non-empty constant, so the new stamp from the output parameter
            ' is always copied back. Without it, the next UPDATE from this instance would send the
            ' old stamp and fail the concurrency check.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
              mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, FieldNames.ConcurTimeStamp)
            End If
            SaveRecordAudit(action)
            ' Runs after SaveRecordAudit, so the audit step sees the row before its pending
            ' changes are accepted.
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(action, ID)
            ' Moving OldId to the saved key lets the next UPDATE and timestamp check find this
            ' row, including one that was just inserted.
            OldId = ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success
          Catch ex As Exception
            ' Any exception in the write, id copy, audit or broadcast becomes an error result with
            ' that exception attached. A failure after the write can therefore report an error
            ' even though the row was stored.
            result = New MethodResult("Error Saving Entity Bank Account", ex)
          End Try
          Return result
        End If
    End Select
  End Function

  ''' <summary>
  ''' Remote clients pass the checked and unchecked values to the provider. Locally, the method
  ''' returns at the first failed save or delete. Each unchecked value is converted with CInt and
  ''' set as the only Id condition; if that record exists, it is deleted with EnforceDelete True, no
  ''' broadcast and warnings ignored. EnforceDelete stays True on this instance afterwards.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
    Dim filterArgs As FilterArguments
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
        Dim providerResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
          providerResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          providerResult.Result = IMethodResult.MethodResultStatus.ProviderError
        End If
        Return providerResult
      Case Else
        Dim parentKey As Integer = CInt(parentId)
        filterArgs = New FilterArguments
        With filterArgs
          For i As Integer = 0 To checkedValues.Length - 1
            Dim childKey As Integer = CInt(checkedValues(i))
            .ClearFilterParameters()
            If Not RecordExists(filterArgs) Then
              AddNew()
              Dim saveResult As IMethodResult = SaveRecord(False)
              If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then Return saveResult
            End If
          Next
          For i As Integer = 0 To unCheckedValues.Length - 1
            Dim childKey As Integer = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .Id = childKey
            If RecordExists(filterArgs) Then
              EnforceDelete = True
              Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
              If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult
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
  ''' SaveRecord passes mbIsNew as bIsInsert, so the command kind picked here and the timestamp
  ''' parameter direction set later stay in step.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
    Dim cmd As DbCommand
    If mbIsNew Then
      cmd = CreateInsertDbCommand(myDb)
    Else
      cmd = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
    Return cmd
  End Function

  ''' <summary>
  ''' The column list leaves out the key, CreatedDateTime and ConcurTimeStamp, so the database
  ''' supplies them. The VALUES list must keep the same order as the column list, and each @ name
  ''' must match a parameter added in SaveRecordDbCommandCreateAddParameters.
  ''' </summary>
  Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
    Dim sql As New StringBuilder
    sql.Append("INSERT INTO [dbo].[EntityBankAccount](")
    sql.Append("EntityId")
    sql.Append(", Bank")
    sql.Append(", Branch")
    sql.Append(", AccountNo")
    sql.Append(", Suffix")
    sql.Append(", AccountName")
    sql.Append(", Code")
    sql.Append(", Reference")
    sql.Append(", Particulars")
    sql.Append(", Comments")
    sql.Append(", DeletedDate")
    sql.Append(", GardeLinCode")
    sql.Append(", AusAccountNumber")
    sql.Append(") VALUES(")
    sql.Append(" @EntityId")
    sql.Append(", @Bank")
    sql.Append(", @Branch")
    sql.Append(", @AccountNo")
    sql.Append(", @Suffix")
    sql.Append(", @AccountName")
    sql.Append(", @Code")
    sql.Append(", @Reference")
    sql.Append(", @Particulars")
    sql.Append(", @Comments")
    sql.Append(", @DeletedDate")
    sql.Append(", @GardeLinCode")
    sql.Append(", @AusAccountNumber")
    ' SCOPE_IDENTITY returns the identity created in this batch's scope. The trailing SELECT uses
    ' it to fill @ReturnId and to read back the stamp the database assigned.
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityBankAccount] WHERE EntityBankAccountId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sql.ToString())
  End Function

  Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
    Dim sql As New StringBuilder
    sql.Append("UPDATE [dbo].[EntityBankAccount] SET ")
    sql.Append(SaveRecordUpdateSQLGet())
    sql.Append(" WHERE EntityBankAccountId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EntityBankAccount] WHERE EntityBankAccountId=@WhereId")
    Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
    ' WhereId is OldId, the key the record was loaded or last saved with. A changed ID in the row
    ' does not redirect the update.
    myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
    Return cmd
  End Function

  ''' <summary>
  ''' Adds one input parameter for each column in the INSERT list, then the timestamp and ReturnId
  ''' outputs. The DirectCast requires the command to be a SqlCommand, so this code assumes a SQL
  ''' Server database.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, FieldNames.EntityId, DbType.Int32, EntityId)
    myDb.AddInParameter(myDbCommand, FieldNames.Bank, DbType.String, Bank)
    myDb.AddInParameter(myDbCommand, FieldNames.Branch, DbType.String, Branch)
    myDb.AddInParameter(myDbCommand, FieldNames.AccountNo, DbType.String, AccountNo)
    myDb.AddInParameter(myDbCommand, FieldNames.Suffix, DbType.String, Suffix)
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, AccountName)
    myDb.AddInParameter(myDbCommand, FieldNames.Code, DbType.String, Code)
    myDb.AddInParameter(myDbCommand, FieldNames.Reference, DbType.String, Reference)
    myDb.AddInParameter(myDbCommand, FieldNames.Particulars, DbType.String, Particulars)
    myDb.AddInParameter(myDbCommand, FieldNames.Comments, DbType.String, Comments)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
    myDb.AddInParameter(myDbCommand, FieldNames.GardeLinCode, DbType.String, GardeLinCode)
    myDb.AddInParameter(myDbCommand, FieldNames.AusAccountNumber, DbType.String, AusAccountNumber)
    Dim timeStampParameter As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' On insert the stamp is Output only and the database supplies it. On update it carries the
    ' current stamp in for the WHERE comparison and brings the new one out.
    If bIsInsert Then
      timeStampParameter.Direction = ParameterDirection.Output
    Else
      timeStampParameter.Direction = ParameterDirection.InputOutput
      timeStampParameter.Value = ConcurTimeStamp
    End If
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub

  ''' <summary>
  ''' EntityId must be above 0, so the -1 default fails. Under BankAccountFormatId 2 only
  ''' AusAccountNumber is required; under any other value all four parts are. For example, format 1
  ''' with empty Bank and Suffix yields two errors. The registry value is read again on every call.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    If EntityId <= 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.EntityId, "Entity must be specified."))
    End If
    If Registry.AppReg(mSysArgs, mDbTransaction).BankAccountFormatId = 2 Then
      If String.IsNullOrEmpty(AusAccountNumber) Then
        errors.Add(New ValidateRecordResult(FieldNames.AusAccountNumber, "Account Number must be specified."))
      End If
    Else
      If String.IsNullOrEmpty(Bank) Then
        errors.Add(New ValidateRecordResult(FieldNames.Bank, "Bank must be specified."))
      End If
      If String.IsNullOrEmpty(Branch) Then
        errors.Add(New ValidateRecordResult(FieldNames.Branch, "Branch must be specified."))
      End If
      If String.IsNullOrEmpty(AccountNo) Then
        errors.Add(New ValidateRecordResult(FieldNames.AccountNo, "Account No must be specified."))
      End If
      If String.IsNullOrEmpty(Suffix) Then
        errors.Add(New ValidateRecordResult(FieldNames.Suffix, "Suffix must be specified."))
      End If
    End If
    Return errors
  End Function

  ''' <summary>
  ''' Counts other rows with the same EntityId and account number, leaving out this record through
  ''' Id("&lt;&gt;"). A new record has ID 0, so the count covers every matching row. The filter
  ''' keeps the constructor's default deleted-date parameter, unlike the lookups that clear it.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
    If Not (SkipDbUniquesness And IsNew) Then
      Dim filterArgs As New FilterArguments
      Dim recordCount As Integer
      With filterArgs
        .EntityId = EntityId
        .Id("<>") = CInt(ID)
        Select Case Registry.AppReg(mSysArgs, mDbTransaction).BankAccountFormatId
          Case 1
            .Bank = Bank
            .Branch = Branch
            .AccountNo = AccountNo
            .Suffix = Suffix
          Case 2
            .AusAccountNumber = AusAccountNumber
          ' Return leaves the whole Sub, so for a format other than 1 or 2 neither the duplicate
          ' count nor the timestamp check below runs.
          Case Else
            Return
        End Select
      End With
      Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(EntityBankAccountId) AS Tally FROM [dbo].[EntityBankAccount] ")
        recordCount = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
      End Using
      If recordCount > 0 Then
        errors.Add(New ValidateRecordResult(FieldNames.EntityBankAccountId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End If
    ' Runs whether or not the uniqueness check was skipped through SkipDbUniquesness.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Clears the default parameter and matches on OldId plus the stamp held in memory. The base
  ''' overload decides from that filter whether the stored row still carries the same stamp.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If FieldNames.ConcurTimeStamp.Length = 0 Then
      Return True
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CInt(OldId)
        .ConcurTimeStamp = ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(filterArgs)
    End If
  End Function

  ''' <summary>
  ''' Remote clients pass the id and EnforceDelete to the provider. Locally, the record is opened
  ''' into this instance first, which replaces its current values. Then DeleteRecordOK,
  ''' DeleteChildren and the delete command run in that order, and any step that fails returns its
  ''' own result.
  ''' </summary>
  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where EntityBankAccountId has not been specified.")
    Else
      Dim result As IMethodResult
      Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
          result = New MethodResult
          If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            result.Result = IMethodResult.MethodResultStatus.Success
          Else
            result.Result = IMethodResult.MethodResultStatus.ProviderError
          End If
          Return result
        Case Else
          Try
            result = OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            ' A record whose DeletedDate is already before the server date is reported as Success
            ' and left alone, unless EnforceDelete is set.
            If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
              Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            Dim filterArgs As New FilterArguments
            With filterArgs
              .ClearFilterParameters()
              ' The filter holds only the key, with the default deleted-date parameter cleared, so
              ' CreateDeleteDbCommand targets exactly the record opened above.
              .Id = CInt(value)
            End With
            Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
              Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          Catch ex As Exception
            ' A SqlException with this Number gets the foreign-key-constraint message from
            ' CoreApplication. Any other failure gets the generic text, with the exception
            ' attached.
            If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Entity Bank Account' Record: " & ex.Message, ex)
          End Try
      End Select
    End If
  End Function

  ''' <summary>
  ''' Remote clients get the provider's verdict with its error and warning text. Locally, an error
  ''' message returns the Failed result, and with ignoreWarnings True, as DeleteRecord passes it,
  ''' Success follows when no error message is present.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Success
        Else
          result.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return result
      Case Else
        Dim className As String = ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then
          Return result
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(result.WarningMessage) > 0 Then
          Return result
        Else
          result.Result = IMethodResult.MethodResultStatus.Success
          Return result
        End If
    End Select
  End Function

  Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    ' Passes the base overload a fresh instance built with mSysArgs only, so that instance does
    ' not carry this one's transaction.
    Return DeleteRecordsByIds(New EntityBankAccount(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' The filter holds only the constructor's default deleted-date parameter, and the call neither
  ''' broadcasts nor ignores warnings.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ''' <summary>
  ''' No child tables belong to this record, so the method reports Success without doing anything.
  ''' </summary>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Entity Bank Account", ex)
    End Try
  End Function

  ''' <summary>
  ''' With EnforceDelete set, the default deleted-date parameter is cleared, so the caller's
  ''' conditions are the only ones applied.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    If EnforceDelete Then filterArgs.ClearFilterParameters()
    Return filterArgs
  End Function

  Public Function DeleteRecordsByEntityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.EntityId = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  ''' <summary>
  ''' Works on a separate instance so that this object's loaded values stay as they are. The deleted
  ''' date minus one minute is kept for child reactivation; for example, a record deleted at 10:30
  ''' passes 10:29. Clearing DeletedDate and saving makes the row active again. A failed open or
  ''' save throws ApplicationException with the result's message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)
    If FieldNames.DeletedDate.Length <> 0 Then
      Dim reactivatedRecord As New EntityBankAccount(mSysArgs, mDbTransaction)
      Dim result As IMethodResult = reactivatedRecord.OpenRecord(value)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
      Dim originalDeletedDate As Date = reactivatedRecord.DeletedDate.AddMinutes(-1)
      reactivatedRecord.DeletedDate = Constants.EmptyDateValue
      result = reactivatedRecord.SaveRecord()
      If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
      ReActivateChildRecords(value, originalDeletedDate)
    End If
  End Sub

  ''' <summary>
  ''' No child records are tied to this type, so there is nothing to reactivate.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
  End Sub

  ''' <summary>
  ''' Uses a new FilterArguments, so the default deleted-date parameter applies.
  ''' </summary>
  Public Function EntityBankAccounts() As IQueryable(Of EntityBankAccount)
    Return EntityBankAccounts(New FilterArguments)
  End Function

  ''' <summary>
  ''' Loads every matching row into a DataTable, then builds one instance per row through
  ''' OpenRecordByDataRow, all sharing this transaction. The IQueryable wraps an in-memory array, so
  ''' LINQ applied to it runs in memory, not as SQL.
  ''' </summary>
  Private Function EntityBankAccounts(filterArgs As IFilterArguments) As IQueryable(Of EntityBankAccount)
    Dim list As New List(Of EntityBankAccount)
    Dim table As DataTable
    Dim item As EntityBankAccount
    Dim selectSql As String = FieldNames.OpenRecordSelect
    Dim whereSql As String = String.Empty
    Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
      table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    For Each row As DataRow In table.Rows
      item = New EntityBankAccount(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      list.Add(item)
    Next
    Return list.ToArray().AsQueryable()
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Remote clients get the provider's table. Locally, only an empty OptionalStringArgument is
  ''' supported; any other value throws SystemException before a query is built.
  ''' </summary>
  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    Dim listSql, orderBySql, groupBySql, whereSql As String
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Select Case filterArgs.OptionalStringArgument
          Case ""
            listSql = LIST_SQL
            orderBySql = LIST_SQL_ORDER_BY
            groupBySql = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, whereSql, orderBySql, groupBySql)
          Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Select
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' The LEFT OUTER JOIN keeps accounts whose EntityId has no Entity row, with a null entity name.
  ''' The rows are sorted by entity name and then by the four account parts, and the first
  ''' orderBySql assignment is replaced before use.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim selectSql, orderBySql, groupBySql, whereSql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBySql = ""
        orderBySql = ""
        selectSql = "SELECT  [dbo].[EntityBankAccount].EntityBankAccountId As [ID], [dbo].[Entity].EntityName AS [Entity], [dbo].[EntityBankAccount].Bank AS [Bank], [dbo].[EntityBankAccount].Branch AS [Branch], [dbo].[EntityBankAccount].AccountNo AS [Account No], [dbo].[EntityBankAccount].Suffix AS [Suffix] FROM [dbo].[EntityBankAccount]  LEFT OUTER JOIN [dbo].[Entity] ON [dbo].[EntityBankAccount].EntityId = [dbo].[Entity].EntityId"
        orderBySql = " ORDER BY dbo.Entity.EntityName ASC, [dbo].[EntityBankAccount].Bank ASC, [dbo].[EntityBankAccount].Branch ASC, [dbo].[EntityBankAccount].AccountNo ASC, [dbo].[EntityBankAccount].Suffix ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
  End Function

  ''' <summary>
  ''' Tests a row against the other rows of a DataTable on the entity plus the four-part number. The
  ''' base GetMappedFieldNames translates these names to the table's columns first, so the test
  ''' works on tables with aliased headers.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    Dim uniqueFields As String() = New String() {FieldNames.EntityId, FieldNames.Bank, FieldNames.Branch, FieldNames.AccountNo, FieldNames.Suffix}
    uniqueFields = GetMappedFieldNames(uniqueFields)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
  End Function

  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  ''' A Nothing filter is replaced with a new one that carries the default deleted-date parameter.
  ''' The column set follows the format: BankAccountFormatId 2 shows AusAccountNumber as [Account
  ''' Number], and any other value shows Bank, Branch, Account No and Suffix. The INNER JOIN leaves
  ''' out accounts with no matching Entity.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim selectSql, groupBySql As String
    Dim isAusFormat As Boolean = Registry.AppReg(mSysArgs).BankAccountFormatId = 2
    Dim whereSql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        selectSql = "SELECT [dbo].[EntityBankAccount].EntityBankAccountId AS [ID], [dbo].[Entity].EntityId, [dbo].[Entity].EntityName AS [Entity]" &
          If(isAusFormat, "", ", [dbo].[EntityBankAccount].Bank AS [Bank], [dbo].[EntityBankAccount].Branch AS [Branch], [dbo].[EntityBankAccount].AccountNo AS [Account No], [dbo].[EntityBankAccount].Suffix AS [Suffix]") &
          If(isAusFormat, ", [dbo].[EntityBankAccount].AusAccountNumber AS [Account Number]", "") &
          ", [dbo].[EntityBankAccount].AccountName AS [Account Name], [dbo].[EntityBankAccount].Code AS [Code], [dbo].[EntityBankAccount].Reference AS [Reference], [dbo].[EntityBankAccount].Particulars AS [Particulars], [dbo].[EntityBankAccount].Comments AS [Comments], [dbo].[EntityBankAccount].DeletedDate AS [Deleted Date], [dbo].[EntityBankAccount].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[EntityBankAccount].GardeLinCode AS [GardeLin Code] FROM [dbo].[EntityBankAccount]  INNER JOIN dbo.[Entity] ON [dbo].[EntityBankAccount].[EntityId] = dbo.[Entity].[EntityId]"
        groupBySql = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
  End Function

  ''' <summary>
  ''' Remote clients are served by the provider. Locally, no fetch name is supported, so every call
  ''' throws SystemException naming the fetch and the type.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Locally, no method name is recognised: errmsg is set and False is returned.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
            Return False
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Same behaviour as the string overload, for DataSet payloads: locally it returns False and
  ''' explains in errMsg.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.WcfService, ISystemArguments.ClientTypeIndex.WebApi
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
            Return False
        End Select
    End Select
  End Function

  Public Function ListAsEntityBankAccounts() As List(Of EntityBankAccount)
    ' Passes Nothing rather than a new FilterArguments, so the command is built without the
    ' default deleted-date parameter that EntityBankAccounts() uses.
    Return ListAsEntityBankAccounts(Nothing)
  End Function

  ''' <summary>
  ''' Same loading path as the private EntityBankAccounts, but it returns the List itself.
  ''' </summary>
  Private Function ListAsEntityBankAccounts(filterArgs As IFilterArguments) As List(Of EntityBankAccount)
    Dim list As New List(Of EntityBankAccount)
    Dim table As DataTable
    Dim item As EntityBankAccount
    Dim selectSql As String = FieldNames.OpenRecordSelect
    Dim whereSql As String = String.Empty
    Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
      table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    For Each row As DataRow In table.Rows
      item = New EntityBankAccount(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      list.Add(item)
    Next
    Return list
  End Function

  ''' <summary>
  ''' Combines a DeletedDate "&gt;=" condition with the entity. For example, passing today's date
  ''' with entity 5 selects that entity's accounts whose DeletedDate is today or later. The matching
  ''' methods below apply the same pair of conditions and return a data table, a list or combo rows.
  ''' </summary>
  Public Function EntityBankAccountsByEntityId(value As Integer, deletedDate As Date) As IQueryable(Of EntityBankAccount)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.EntityId = value
    Return EntityBankAccounts(filterArgs)
  End Function

  Public Function ListAsDataTableByEntityId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.EntityId = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsEntityBankAccountsByEntityId(value As Integer, deletedDate As Date) As List(Of EntityBankAccount)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.EntityId = value
    Return ListAsEntityBankAccounts(filterArgs)
  End Function

  Public Function FetchListForComboControlByEntityId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.EntityId = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Uses only the DeletedDate "&gt;=" condition, across all entities. The next three methods do
  ''' the same for a data table, a list and combo rows.
  ''' </summary>
  Public Function EntityBankAccountsByDeletedDate(value As Date) As IQueryable(Of EntityBankAccount)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return EntityBankAccounts(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsEntityBankAccountsByDeletedDate(value As Date) As List(Of EntityBankAccount)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsEntityBankAccounts(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Counts through the base RecordCount with the same entity and deleted-date conditions as the
  ''' ByEntityId list methods.
  ''' </summary>
  Public Function RecordCountByEntityId(value As Integer, deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.EntityId = value
    Return RecordCount(filterArgs)
  End Function

  ''' <summary>
  ''' Counts through the base RecordCount with only the DeletedDate "&gt;=" condition.
  ''' </summary>
  Public Function RecordCountByDeletedDate(value As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return RecordCount(filterArgs)
  End Function

#End Region

#End Region

End Class
