' Maps one row of the SupplyPlanLine table onto an editable object held in a DataRow, and loads,
' validates, saves, deletes, reactivates and lists those rows. Eleven foreign keys, from
' SupplyPlanId to ProductSizeId, are stored as Int32 columns, and matching read-only properties
' open and cache the related record when it is first needed. The nested FilterArguments class
' turns field values into query conditions, and most open, exists, delete, list and count methods
' build one and pass it to the base class or the Data helpers. For the Dapper and WebClient client
' types, saving, deleting, tabular listing, data sets and generic operations go to
' mSysArgs.DalvaVanProvider instead of the SQL built here. A local save runs ValidateRecord, the
' database uniqueness check and the ConcurTimeStamp comparison first, then keeps OldId and mbIsNew
' in step so the next save targets the right row.
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.BusinessObjects.SupplyPlanLine
Imports DorleZa.DapperObjects.BusinessObjects
Imports System.Runtime.Serialization

''' <summary>
''' Data Object Class for <see cref ="SupplyPlanLine">SupplyPlanLine</see> business objects
''' </summary>

<DataContract()> _
Public Class SupplyPlanLine
  Inherits BaseBusinessClass

#Region "   COMMON TO ALL TORVOVIA CORE OBJECT CLASSES"
  ''' <summary>
  ''' DisplayMember returns this empty constant, so no column is named as the display field for this
  ''' class.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = ""

#Region "   Query Values"
  ''' <summary>
  ''' NewCommon copies this into ClassNameAsWords, which the delete error text uses.
  ''' </summary>
  Public Const ClassNameToText As String = "Supply Plan Line"
  ''' <summary>
  ''' Bracketed, schema-qualified name that every FilterArguments property passes along with its
  ''' column, so each filter is tied to this table.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[SupplyPlanLine]"
  '--------------------------------------------------------------------------------------------    
  Private _supplyPlan As SupplyPlan
  ''' <summary>
  ''' These cached related objects, with _supplyPlan above, are created on first access of their
  ''' property, share this object's mSysArgs and mDbTransaction, and are reopened whenever their key
  ''' column changes. A field is set back to Nothing when an open fails.
  ''' </summary>
  Private _programme As Programme
  Private _produce As Produce
  Private _variety As Variety
  Private _brand As Brand
  Private _growingMethod As GrowingMethod
  Private _port As Port
  Private _labelledEnum As LabelledEnum
  Private _packType As PackType
  Private _grade As Grade
  Private _productSize As ProductSize
  '--------------------------------------------------------------------------------------------
  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' ValidateRecordUsingDatabase adds this message against ConcurTimeStamp when IsTimeStampCurrent
  ''' finds that the stored stamp no longer matches the one this object loaded.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region
#Region "   Field Names"

  ''' <summary>
  ''' Column-name constants shared by the DataRow, the filters, the SQL text and the validation
  ''' results. A rename here must also match the table, the DataColumn names built in mDataTableInit
  ''' and the hand-written SQL strings further down.
  ''' </summary>
  Public Class FieldNames
    ''' <summary>
    ''' Id and SupplyPlanLineId name the same column. PrimaryKeyFieldName and ValueMember reach this
    ''' one as FieldNames.ID, which resolves because Visual Basic names are not case-sensitive.
    ''' </summary>
    Public Const Id = "SupplyPlanLineId"
    Public Const SupplyPlanLineId = "SupplyPlanLineId"
    '--------------------------------------------------------------------------------------------      
    Public Const SupplyPlanId = "SupplyPlanId"

    Public Const ProgrammeId = "ProgrammeId"

    Public Const ProduceId = "ProduceId"

    Public Const VarietyId = "VarietyId"

    Public Const BrandId = "BrandID"

    Public Const GrowingMethodId = "GrowingMethodId"

    Public Const PortId = "PortId"
    '--------------------------------------------------------------------------------------------
    Public Const DeletedDate = "DeletedDate"

    Public Const CreatedDateTime = "CreatedDateTime"

    Public Const ConcurTimeStamp = "ConcurTimeStamp"

    '--------------------------------------------------------------------------------------------
    Public Const LabelledEnumId = "LabelledEnumId"

    Public Const PackTypeId = "PackTypeId"

    Public Const GradeId = "GradeId"

    Public Const ProductSizeId = "ProductSizeId"


    ''' <summary>
    ''' Same column list and order as GetOpenRecordSelect and the row-loading queries in
    ''' SupplyPlanLines and ListAsSupplyPlanLines.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  SupplyPlanLineId, SupplyPlanId, ProgrammeId, ProduceId, VarietyId, BrandID, GrowingMethodId, PortId, DeletedDate, CreatedDateTime, ConcurTimeStamp, LabelledEnumId, PackTypeId, GradeId, ProductSizeId FROM [dbo].[SupplyPlanLine]"

    ''' <summary>
    ''' Returns all fifteen column names in the same order as OpenRecordSelect. GetFieldNames and
    ''' InitDataRow take their column set from here, so a column added to the table needs adding
    ''' here too.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {"SupplyPlanLineId", SupplyPlanId, ProgrammeId, ProduceId, VarietyId, BrandId, GrowingMethodId, PortId, DeletedDate, CreatedDateTime, ConcurTimeStamp, LabelledEnumId, PackTypeId, GradeId, ProductSizeId}
    End Function
  End Class
#End Region
#Region "   FilterArguments Class"
  ''' <summary>
  ''' Builds query conditions on this table. Each indexed property's getter returns the value
  ''' currently filtered for its column, or a default of 0, Date.MinValue or Nothing when none is
  ''' set. Its setter registers the column, its DbType, the value and an operator that defaults to
  ''' "=". For example, args.Id("&lt;&gt;") = 42 registers SupplyPlanLineId with "&lt;&gt;" and 42,
  ''' which ValidateRecordUsingDatabase uses to leave the current row out of its count.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' The optional argument is the comparison operator. The setter uses it; the getter ignores it
    ''' and reads whatever value is filtered on the column.
    ''' </summary>
    Public Property Id(Optional arithOperator As String = "=") As Int32
      Get
        ' With no Id filter set, this returns 0, which is indistinguishable from an explicit
        ' filter on key 0.
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.SupplyPlanLineId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.SupplyPlanLineId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field SupplyPlanId
    ''' </summary>
    Public Property SupplyPlanId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.SupplyPlanId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.SupplyPlanId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field ProgrammeId
    ''' </summary>
    Public Property ProgrammeId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProgrammeId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.ProgrammeId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field ProduceId
    ''' </summary>
    Public Property ProduceId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProduceId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field VarietyId
    ''' </summary>
    Public Property VarietyId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.VarietyId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field BrandID
    ''' </summary>
    Public Property BrandId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.BrandId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field GrowingMethodId
    ''' </summary>
    Public Property GrowingMethodId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.GrowingMethodId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.GrowingMethodId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field PortId
    ''' </summary>
    Public Property PortId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PortId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.PortId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field DeletedDate
    ''' </summary>
    ''' <remarks>
    ''' <para>Field 'DeletedDate' should not be set directly.</para>
    ''' </remarks>
    Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
      Get
        ' An unset filter reads back as Date.MinValue, so a caller cannot tell an absent filter
        ' from one set to MinValue.
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
      End Get

      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets DeletedDate filter for range query
    ''' </summary>
    ''' <param name="fromDate">From and including Date</param>
    ''' <param name="toDate">Up to but excluding Date</param>
    ''' <remarks>Resolves to "WHERE DeletedDate >= fromDate AND DeletedDate < toDate"</remarks>
    Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub


    ''' <summary>
    ''' Field CreatedDateTime
    ''' </summary>
    Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
      End Get

      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets CreatedDateTime filter for range query
    ''' </summary>
    ''' <param name="fromDate">From and including Date</param>
    ''' <param name="toDate">Up to but excluding Date</param>
    ''' <remarks>Resolves to "WHERE CreatedDateTime >= fromDate AND CreatedDateTime < toDate"</remarks>
    Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Field ConcurTimeStamp
    ''' </summary>
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        ' CType(Nothing, Byte()) gives the generic call a typed default, so an unset stamp filter
        ' reads back as Nothing.
        Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
      End Get

      Set(value As Byte())
        ' Sent as DbType.Binary. IsTimeStampCurrent sets this together with Id to compare the
        ' loaded stamp with the stored row.
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field LabelledEnumId
    ''' </summary>
    Public Property LabelledEnumId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.LabelledEnumId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.LabelledEnumId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field PackTypeId
    ''' </summary>
    Public Property PackTypeId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PackTypeId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field GradeId
    ''' </summary>
    Public Property GradeId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.GradeId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Field ProductSizeId
    ''' </summary>
    Public Property ProductSizeId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProductSizeId, 0)
      End Get

      Set(value As Int32)
        SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' Each new instance gets the base class's default DeletedDate parameter before any caller
    ''' filter is set. OpenRecord, RecordExists, IsTimeStampCurrent and SaveCheckedListData call
    ''' ClearFilterParameters afterwards. The list, count, uniqueness and DeleteAllRecords methods
    ''' do not.
    ''' </summary>
    Public Sub New()

      AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

    End Sub
  End Class
#End Region

  ''' <summary>
  ''' Lets base-class code obtain filters of this nested type, so they carry the constructor's
  ''' default parameter and the TABLE_NAME-qualified fields.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments()
  End Function

  ''' <summary>
  ''' Maps a property name used in a filter expression to its column, for example BrandId to
  ''' "BrandID" and ID to "SupplyPlanLineId". Names with no column, such as SupplyPlan or
  ''' UniqueDescription, reach Case Else and throw NotSupportedException rather than returning an
  ''' empty name.
  ''' </summary>
  Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

    Select Case m.Name
      Case "ID" : Return FieldNames.SupplyPlanLineId
      '----------------------------------------------------------------------
      Case "SupplyPlanId" : Return FieldNames.SupplyPlanId
      Case "ProgrammeId" : Return FieldNames.ProgrammeId
      Case "ProduceId" : Return FieldNames.ProduceId
      Case "VarietyId" : Return FieldNames.VarietyId
      Case "BrandId" : Return FieldNames.BrandId
      Case "GrowingMethodId" : Return FieldNames.GrowingMethodId
      Case "PortId" : Return FieldNames.PortId
      '----------------------------------------------------------------------
      Case "DeletedDate" : Return FieldNames.DeletedDate
      Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
      Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
      '----------------------------------------------------------------------
      Case "LabelledEnumId" : Return FieldNames.LabelledEnumId
      Case "PackTypeId" : Return FieldNames.PackTypeId
      Case "GradeId" : Return FieldNames.GradeId
      Case "ProductSizeId" : Return FieldNames.ProductSizeId
      '----------------------------------------------------------------------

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
  ''' Delegates to UniqueDescription, so ToString runs each related getter and can open records or
  ''' throw ApplicationException when one of them cannot be opened.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' Joins the UniqueDescription of the eleven related objects, in key order from SupplyPlan to
  ''' ProductSize, with ", " between them. Each step goes through a lazy getter that may open a
  ''' record. For example, descriptions "P1", "Main" and so on give "P1, Main, …". The builder is
  ''' still empty at the first Length check, so no leading separator is written.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim s As New StringBuilder()

      If s.Length > 0 Then s.Append(", ")
      s.Append(SupplyPlan.UniqueDescription)

      If s.Length > 0 Then s.Append(", ")
      s.Append(Programme.UniqueDescription)

      If s.Length > 0 Then s.Append(", ")
      s.Append(Produce.UniqueDescription)

      If s.Length > 0 Then s.Append(", ")
      s.Append(Variety.UniqueDescription)

      If s.Length > 0 Then s.Append(", ")
      s.Append(Brand.UniqueDescription)

      If s.Length > 0 Then s.Append(", ")
      s.Append(GrowingMethod.UniqueDescription)

      If s.Length > 0 Then s.Append(", ")
      s.Append(Port.UniqueDescription)

      If s.Length > 0 Then s.Append(", ")
      s.Append(LabelledEnum.UniqueDescription)

      If s.Length > 0 Then s.Append(", ")
      s.Append(PackType.UniqueDescription)

      If s.Length > 0 Then s.Append(", ")
      s.Append(Grade.UniqueDescription)

      If s.Length > 0 Then s.Append(", ")
      s.Append(ProductSize.UniqueDescription)

      Return s.ToString
    End Get
  End Property
#End Region

  ''' <summary>
  ''' Returns an empty string, so no find member is named for this class.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return ""
    End Get
  End Property

  ''' <summary>
  ''' The key name comes from FieldNames.ID, which resolves to "SupplyPlanLineId"; ValueMember below
  ''' returns the same column.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return FieldNames.ID
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return FieldNames.ID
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


  '--------------------------------------------------------------------------------------------    

  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  ''' <summary>
  ''' The getter returns 0 instead of DBNull when the key column is null, so callers such as
  ''' SupplyPlanLineIsos, IsTimeStampCurrent and Broadcast receive a number. The setter stores
  ''' DBNull for Nothing or DBNull input and otherwise stores the value as given.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow(FieldNames.SupplyPlanLineId)) Then
        Return 0
      Else
        Return mDataRow(FieldNames.SupplyPlanLineId)
      End If
    End Get

    Set(value As Object)
      If (value Is Nothing) OrElse IsDBNull(value) Then
        mDataRow(FieldNames.SupplyPlanLineId) = DBNull.Value
      Else
        mDataRow(FieldNames.SupplyPlanLineId) = value
      End If
    End Set

  End Property

  ''' <summary>
  ''' The setter writes straight into the DataRow, so the SupplyPlan property notices the new key on
  ''' its next access. The getter relies on an implicit conversion, so a DBNull in this column
  ''' raises InvalidCastException. The column defaults to 0, which ValidateRecord reports as
  ''' missing.
  ''' </summary>
  <DisplayName("Supply Plan")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.SupplyPlanId)>
  <Required(ErrorMessage:="Supply Plan is required")> _
  <UIHint("DDLSupplyPlans")> _
  <RadListFilter(True, 0)> _
  Public Property SupplyPlanId() As Int32
    Get
      Return mDataRow(FieldNames.SupplyPlanId)
    End Get
    Set(value As Int32)
      mDataRow(FieldNames.SupplyPlanId) = value
    End Set
  End Property


  ''' <summary>
  ''' Opens the supply plan referenced by SupplyPlanId on first access and reuses it until the key
  ''' changes. The first access creates a blank object through AddNew. Each later access compares
  ''' the cached ID with SupplyPlanId: a key of -1 gives a blank object, and any other mismatch
  ''' reopens. For example, after SupplyPlanId changes from 5 to 7, the next access calls
  ''' OpenRecord(7); if that fails, the cache is cleared and ApplicationException is thrown.
  ''' </summary>
  Public ReadOnly Property SupplyPlan() As SupplyPlan
    Get
      If _supplyPlan Is Nothing Then
        _supplyPlan = New SupplyPlan(mSysArgs, mDbTransaction)
        _supplyPlan.AddNew()
      End If
      With _supplyPlan
        If CInt(.ID) <> SupplyPlanId Then
          If SupplyPlanId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(SupplyPlanId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _supplyPlan = Nothing
              ' The With target was evaluated once at the start of the block, so .ClassNameAsWords
              ' still reads the object that failed, even though the field was just set to Nothing.
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _supplyPlan
    End Get
  End Property

  ''' <summary>
  ''' Defaults to -1 in mDataTableInit, unlike SupplyPlanId. ValidateRecord rejects only 0, and the
  ''' Programme getter answers -1 with a blank object.
  ''' </summary>
  <DisplayName("Programme")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.ProgrammeId)>
  <Required(ErrorMessage:="Programme is required")> _
  <UIHint("DDLProgrammes")> _
  <RadListFilter(True, 0)> _
  Public Property ProgrammeId() As Int32
    Get
      Return mDataRow(FieldNames.ProgrammeId)
    End Get
    Set(value As Int32)
      mDataRow(FieldNames.ProgrammeId) = value
    End Set
  End Property


  ''' <summary>
  ''' Same open-and-cache pattern as SupplyPlan: -1 gives a blank Programme, another changed key
  ''' reopens, and a failed open clears _programme before throwing ApplicationException.
  ''' </summary>
  Public ReadOnly Property Programme() As Programme
    Get
      If _programme Is Nothing Then
        _programme = New Programme(mSysArgs, mDbTransaction)
        _programme.AddNew()
      End If
      With _programme
        If CInt(.ID) <> ProgrammeId Then
          If ProgrammeId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(ProgrammeId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _programme = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)

            End If
          End If
        End If
      End With
      Return _programme
    End Get
  End Property

  ''' <summary>
  ''' Defaults to -1. It is also one of the eleven columns whose combination must be unique among
  ''' lines.
  ''' </summary>
  <DisplayName("Produce")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.ProduceId)>
  <Required(ErrorMessage:="Produce is required")> _
  <UIHint("DDLProduces")> _
  <RadListFilter(True, 0)> _
  Public Property ProduceId() As Int32
    Get
      Return mDataRow(FieldNames.ProduceId)
    End Get
    Set(value As Int32)
      mDataRow(FieldNames.ProduceId) = value
    End Set
  End Property


  ''' <summary>
  ''' Same open-and-cache pattern as SupplyPlan, keyed on ProduceId.
  ''' </summary>
  Public ReadOnly Property Produce() As Produce
    Get
      If _produce Is Nothing Then
        _produce = New Produce(mSysArgs, mDbTransaction)
        _produce.AddNew()
      End If
      With _produce
        If CInt(.ID) <> ProduceId Then
          If ProduceId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(ProduceId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _produce = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)

            End If
          End If
        End If
      End With
      Return _produce
    End Get
  End Property

  ''' <summary>
  ''' Defaults to -1. A change is picked up by the Variety getter on its next access.
  ''' </summary>
  <DisplayName("Variety")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.VarietyId)>
  <Required(ErrorMessage:="Variety is required")> _
  <UIHint("DDLVarietys")> _
  <RadListFilter(True, 0)> _
  Public Property VarietyId() As Int32
    Get
      Return mDataRow(FieldNames.VarietyId)
    End Get
    Set(value As Int32)
      mDataRow(FieldNames.VarietyId) = value
    End Set
  End Property


  ''' <summary>
  ''' Same open-and-cache pattern as SupplyPlan, keyed on VarietyId.
  ''' </summary>
  Public ReadOnly Property Variety() As Variety
    Get
      If _variety Is Nothing Then
        _variety = New Variety(mSysArgs, mDbTransaction)
        _variety.AddNew()
      End If
      With _variety
        If CInt(.ID) <> VarietyId Then
          If VarietyId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(VarietyId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _variety = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)

            End If
          End If
        End If
      End With
      Return _variety
    End Get
  End Property

  ''' <summary>
  ''' Reads and writes the "BrandID" column. It defaults to -1, like the other keys after
  ''' SupplyPlanId.
  ''' </summary>
  <DisplayName("Brand")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.BrandId)>
  <Required(ErrorMessage:="Brand is required")> _
  <UIHint("DDLBrands")> _
  <RadListFilter(True, 0)> _
  Public Property BrandId() As Int32
    Get
      Return mDataRow(FieldNames.BrandId)
    End Get
    Set(value As Int32)
      mDataRow(FieldNames.BrandId) = value
    End Set
  End Property


  ''' <summary>
  ''' Follows the same pattern, except that this type exposes its key as Model.Id and its name as
  ''' ClassNameToText, so the key comparison and the error text use those members.
  ''' </summary>
  Public ReadOnly Property Brand() As Brand
    Get
      If _brand Is Nothing Then
        _brand = New Brand(mSysArgs, mDbTransaction)
        _brand.AddNew()
      End If
      With _brand
        If CInt(.Model.Id) <> BrandId Then
          If BrandId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(BrandId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _brand = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameToText & " record. " & result.ErrorMessage)

            End If
          End If
        End If
      End With
      Return _brand
    End Get
  End Property

  ''' <summary>
  ''' Defaults to -1. A change is picked up by the GrowingMethod getter on its next access.
  ''' </summary>
  <DisplayName("Growing Method")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.GrowingMethodId)>
  <Required(ErrorMessage:="Growing Method is required")> _
  <UIHint("DDLGrowingMethods")> _
  <RadListFilter(True, 0)> _
  Public Property GrowingMethodId() As Int32
    Get
      Return mDataRow(FieldNames.GrowingMethodId)
    End Get
    Set(value As Int32)
      mDataRow(FieldNames.GrowingMethodId) = value
    End Set
  End Property


  ''' <summary>
  ''' Same open-and-cache pattern as SupplyPlan, keyed on GrowingMethodId.
  ''' </summary>
  Public ReadOnly Property GrowingMethod() As GrowingMethod
    Get
      If _growingMethod Is Nothing Then
        _growingMethod = New GrowingMethod(mSysArgs, mDbTransaction)
        _growingMethod.AddNew()
      End If
      With _growingMethod
        If CInt(.ID) <> GrowingMethodId Then
          If GrowingMethodId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(GrowingMethodId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _growingMethod = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)

            End If
          End If
        End If
      End With
      Return _growingMethod
    End Get
  End Property

  ''' <summary>
  ''' Defaults to -1. It is one of the eleven keys in the uniqueness check.
  ''' </summary>
  <DisplayName("Port")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.PortId)>
  <Required(ErrorMessage:="Port is required")> _
  <UIHint("DDLPorts")> _
  <RadListFilter(True, 0)> _
  Public Property PortId() As Int32
    Get
      Return mDataRow(FieldNames.PortId)
    End Get
    Set(value As Int32)
      mDataRow(FieldNames.PortId) = value
    End Set
  End Property


  ''' <summary>
  ''' Same open-and-cache pattern as SupplyPlan, keyed on PortId.
  ''' </summary>
  Public ReadOnly Property Port() As Port
    Get
      If _port Is Nothing Then
        _port = New Port(mSysArgs, mDbTransaction)
        _port.AddNew()
      End If
      With _port
        If CInt(.ID) <> PortId Then
          If PortId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(PortId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _port = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)

            End If
          End If
        End If
      End With
      Return _port
    End Get
  End Property

  ''' <summary>
  ''' Note: Do not call the set property directly unless you know what you are doing
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  <DisplayName("Deleted Date")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As DateTime
    Get
      Return mDataRow(FieldNames.DeletedDate)
    End Get
    Set(value As DateTime)
      ' If value is set to DateTime.MinValue then make it EmptyDateValue 
      ' this is to fix the bug where a datagrid shows the date as 01 01 0001
      If value = Date.MinValue Then
        value = Constants.EmptyDateValue
      End If

      ' Any date other than EmptyDateValue marks the object deleted. Assigning a real date sets
      ' the flag, and assigning MinValue or EmptyDateValue clears it. The row always receives the
      ' normalised value.
      RecordIsDeleted = (value <> Constants.EmptyDateValue)
      mDataRow(FieldNames.DeletedDate) = value
    End Set
  End Property


  ''' <summary>
  ''' AddNew stamps the local Date.Now into the row, but the insert statement does not send this
  ''' column, so the stored value can differ from the in-memory one until the record is reopened. A
  ''' null column reads back as Date.MinValue.
  ''' </summary>
  <DisplayName("Created Date Time")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As DateTime
    Get
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
        Return Date.MinValue
      Else
        Return mDataRow(FieldNames.CreatedDateTime)
      End If
    End Get

  End Property

  ''' <summary>
  ''' Returns Nothing for DBNull. The update sends this value as the expected stamp in its WHERE
  ''' clause, and SaveRecord replaces it with the stamp read back after each successful write.
  ''' </summary>
  <DisplayName("Concur Time Stamp")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
  <UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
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

  ''' <summary>
  ''' Defaults to 1 in mDataTableInit rather than -1, so a new line already refers to LabelledEnum
  ''' key 1 and passes ValidateRecord's zero check for this field.
  ''' </summary>
  <DisplayName("Labelled Enum")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.LabelledEnumId)>
  <Required(ErrorMessage:="Labelled Enum is required")> _
  <UIHint("DDLLabelledEnums")> _
  <RadListFilter(True, 0)> _
  Public Property LabelledEnumId() As Int32
    Get
      Return mDataRow(FieldNames.LabelledEnumId)
    End Get
    Set(value As Int32)
      mDataRow(FieldNames.LabelledEnumId) = value
    End Set
  End Property


  ''' <summary>
  ''' Same open-and-cache pattern as SupplyPlan, keyed on LabelledEnumId.
  ''' </summary>
  Public ReadOnly Property LabelledEnum() As LabelledEnum
    Get
      If _labelledEnum Is Nothing Then
        _labelledEnum = New LabelledEnum(mSysArgs, mDbTransaction)
        _labelledEnum.AddNew()
      End If
      With _labelledEnum
        If CInt(.ID) <> LabelledEnumId Then
          If LabelledEnumId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(LabelledEnumId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _labelledEnum = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)

            End If
          End If
        End If
      End With
      Return _labelledEnum
    End Get
  End Property

  ''' <summary>
  ''' Defaults to -1. It is one of the eleven keys in the uniqueness check.
  ''' </summary>
  <DisplayName("Pack Type")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.PackTypeId)>
  <Required(ErrorMessage:="Pack Type is required")> _
  <UIHint("DDLPackTypes")> _
  <RadListFilter(True, 0)> _
  Public Property PackTypeId() As Int32
    Get
      Return mDataRow(FieldNames.PackTypeId)
    End Get
    Set(value As Int32)
      mDataRow(FieldNames.PackTypeId) = value
    End Set
  End Property


  ''' <summary>
  ''' Same open-and-cache pattern as SupplyPlan, keyed on PackTypeId.
  ''' </summary>
  Public ReadOnly Property PackType() As PackType
    Get
      If _packType Is Nothing Then
        _packType = New PackType(mSysArgs, mDbTransaction)
        _packType.AddNew()
      End If
      With _packType
        If CInt(.ID) <> PackTypeId Then
          If PackTypeId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(PackTypeId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _packType = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)

            End If
          End If
        End If
      End With
      Return _packType
    End Get
  End Property

  ''' <summary>
  ''' Defaults to -1. A change is picked up by the Grade getter on its next access.
  ''' </summary>
  <DisplayName("Grade")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.GradeId)>
  <Required(ErrorMessage:="Grade is required")> _
  <UIHint("DDLGrades")> _
  <RadListFilter(True, 0)> _
  Public Property GradeId() As Int32
    Get
      Return mDataRow(FieldNames.GradeId)
    End Get
    Set(value As Int32)
      mDataRow(FieldNames.GradeId) = value
    End Set
  End Property


  ''' <summary>
  ''' Same open-and-cache pattern as SupplyPlan, keyed on GradeId.
  ''' </summary>
  Public ReadOnly Property Grade() As Grade
    Get
      If _grade Is Nothing Then
        _grade = New Grade(mSysArgs, mDbTransaction)
        _grade.AddNew()
      End If
      With _grade
        If CInt(.ID) <> GradeId Then
          If GradeId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(GradeId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _grade = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)

            End If
          End If
        End If
      End With
      Return _grade
    End Get
  End Property

  ''' <summary>
  ''' Defaults to -1 and is the last of the eleven keys, both in the uniqueness check and in
  ''' UniqueDescription.
  ''' </summary>
  <DisplayName("Product Size")> _
  <RadPropertyKey(TABLE_NAME, FieldNames.ProductSizeId)>
  <Required(ErrorMessage:="Product Size is required")> _
  <UIHint("DDLProductSizes")> _
  <RadListFilter(True, 0)> _
  Public Property ProductSizeId() As Int32
    Get
      Return mDataRow(FieldNames.ProductSizeId)
    End Get
    Set(value As Int32)
      mDataRow(FieldNames.ProductSizeId) = value
    End Set
  End Property


  ''' <summary>
  ''' Same open-and-cache pattern as SupplyPlan, keyed on ProductSizeId.
  ''' </summary>
  Public ReadOnly Property ProductSize() As ProductSize
    Get
      If _productSize Is Nothing Then
        _productSize = New ProductSize(mSysArgs, mDbTransaction)
        _productSize.AddNew()
      End If
      With _productSize
        If CInt(.ID) <> ProductSizeId Then
          If ProductSizeId = -1 Then
            .AddNew()
          Else
            Dim result As IMethodResult = .OpenRecord(ProductSizeId)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
              _productSize = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)

            End If
          End If
        End If
      End With
      Return _productSize
    End Get
  End Property

#Region " Child Collections "

  ''' <summary>
  ''' Builds a new SupplyPlanLineIso on each call and asks it for the rows of this ID, passing
  ''' CreatedDateTime as the date argument. Nothing is cached, so every access queries again.
  ''' </summary>
  Public ReadOnly Property SupplyPlanLineIsos() As List(Of SupplyPlanLineIso)
    Get
      Dim supplyPlanLineIso As New SupplyPlanLineIso(mSysArgs, mDbTransaction)

      Return supplyPlanLineIso.ListAsSupplyPlanLineIsosBySupplyPlanLineId(ID, CreatedDateTime)
    End Get
  End Property
#End Region
#Region "   DataAccess Methods"

  ''' <summary>
  ''' Starts a blank record. A new DataRow takes the column defaults from mDataTableInit,
  ''' CreatedDateTime gets the local clock, and DeletedDate gets the empty-date marker. OldId 0 and
  ''' mbIsNew True make the next SaveRecord build an insert.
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
  ''' Turns the loaded record into an unsaved copy. All field values stay, the key becomes 0 and
  ''' mbIsNew is set, so the next save inserts a new row and reads back its own key and timestamp.
  ''' </summary>
  Public Overrides Sub Clone()

    mbIsNew = True
    OldId = 0

    mDataRow(FieldNames.SupplyPlanLineId) = 0
  End Sub

  Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull returns False without a query. Any other value goes through CInt, so a value CInt
  ''' cannot convert throws InvalidCastException. The lookup then filters on the key alone.
  ''' </summary>
  Public Overrides Function RecordExists(value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    End If
    Dim args As New FilterArguments()

    With args
      .ClearFilterParameters()
      .Id() = CInt(value)
    End With
    Return RecordExists(args)
  End Function

  ''' <summary>
  ''' Builds a blank row from a fresh instance's table, so the base InitDataRow gets a row carrying
  ''' this class's column defaults along with the full field list.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim newDataRow As DataRow = New SupplyPlanLine(mSysArgs, mDbTransaction).mDataTable.NewRow()

    InitDataRow(dataRow, newDataRow, SupplyPlanLine.FieldNames.ToArray())

  End Sub

  ''' <summary>
  ''' Delegates to the base lookup with Int32 as the key type.
  ''' </summary>
  Public Overloads Function GetIdByCode(value As String) As Int32

    Return MyBase.GetIdByCode(Of Int32)(value)

  End Function

  Public Overrides Function GetFieldNames() As String()
    Return SupplyPlanLine.FieldNames.ToArray()

  End Function

  ''' <summary>
  ''' A value that converts to 0, including Nothing, returns DataError without a query, and CInt
  ''' throws for values it cannot convert. Otherwise the record is opened by its key alone through
  ''' OpenRecordByFilterArguments.
  ''' </summary>
  Public Overrides Function OpenRecord(value As Object) As IMethodResult
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.DataError, "Unable to open record where Id has not been specified.")
    End If

    Dim args As New FilterArguments()

    With args
      .ClearFilterParameters()
      .Id() = CInt(value)
    End With

    Return OpenRecordByFilterArguments(args)

  End Function

  Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)

  End Function

  ''' <summary>
  ''' Opens the line matching all eleven foreign keys, the same combination
  ''' ValidateRecordUsingDatabase treats as unique. Each key is compared with "=", so an argument of
  ''' 0 or -1 is matched literally.
  ''' </summary>
  Public Function OpenRecordBySupplyPlanIdProgrammeIdProduceIdVarietyIdBrandIdGrowingMethodIdPortIdLabelledEnumIdPackTypeIdGradeIdProductSizeId(supplyPlanId As Int32, programmeId As Int32, produceId As Int32, varietyId As Int32, brandId As Int32, growingMethodId As Int32, portId As Int32, labelledEnumId As Int32, packTypeId As Int32, gradeId As Int32, productSizeId As Int32) As IMethodResult

    Dim args As New FilterArguments()

    With args
      .ClearFilterParameters()
      .SupplyPlanId() = supplyPlanId
      .ProgrammeId() = programmeId
      .ProduceId() = produceId
      .VarietyId() = varietyId
      .BrandId() = brandId
      .GrowingMethodId() = growingMethodId
      .PortId() = portId
      .LabelledEnumId() = labelledEnumId
      .PackTypeId() = packTypeId
      .GradeId() = gradeId
      .ProductSizeId() = productSizeId
    End With

    Return OpenRecordByFilterArguments(args)

  End Function

  ''' <summary>
  ''' Same eleven-key filter as the method above, but only reports whether a match exists.
  ''' </summary>
  Public Function RecordExistsForSupplyPlanIdProgrammeIdProduceIdVarietyIdBrandIdGrowingMethodIdPortIdLabelledEnumIdPackTypeIdGradeIdProductSizeId(supplyPlanId As Int32, programmeId As Int32, produceId As Int32, varietyId As Int32, brandId As Int32, growingMethodId As Int32, portId As Int32, labelledEnumId As Int32, packTypeId As Int32, gradeId As Int32, productSizeId As Int32) As Boolean
    Dim args As New FilterArguments()

    With args
      .ClearFilterParameters()
      .SupplyPlanId() = supplyPlanId
      .ProgrammeId() = programmeId
      .ProduceId() = produceId
      .VarietyId() = varietyId
      .BrandId() = brandId
      .GrowingMethodId() = growingMethodId
      .PortId() = portId
      .LabelledEnumId() = labelledEnumId
      .PackTypeId() = packTypeId
      .GradeId() = gradeId
      .ProductSizeId() = productSizeId
    End With

    Return RecordExists(args)

  End Function

  Public Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()

  End Function

  ''' <summary>
  ''' Runs these steps in order: delegation for Dapper and WebClient clients, field and database
  ''' validation, a shortcut when nothing changed, the SQL command, a row-count concurrency check,
  ''' reading back the key and timestamp, audit, AcceptChanges, broadcast, then the OldId and
  ''' mbIsNew updates. Validation errors come back as a MethodResult holding the list, and
  ''' exceptions in the database step become a failure with "Error Saving Supply Plan Line".
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
    Dim broadCastAction As IObjectEvents.zalbeRexAction

    Dim result As New MethodResult

    ' The action is chosen before saving, so the broadcast and audit report Create or Update as
    ' the record stood on entry, even though mbIsNew is cleared at the end.
    If mbIsNew Then
      broadCastAction = IObjectEvents.zalbeRexAction.Create
    Else
      broadCastAction = IObjectEvents.zalbeRexAction.Update
    End If

    ' Dapper and WebClient clients hand the whole save to DalvaVanProvider. Local validation,
    ' uniqueness, timestamp checks and auditing below are skipped for them.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Dapper, ISystemArguments.ClientTypeIndex.WebClient
        Dim result2 As New MethodResult()
        ' On success the provider path broadcasts with the current ID. On failure the provider's
        ' text stays in ErrorMessage and no event is sent.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result2.ErrorMessage) Then
          If broadCastEvents Then Broadcast(broadCastAction, ID)
          result2.Result = IMethodResult.MethodResultStatus.Success
        Else
          result2.Result = IMethodResult.MethodResultStatus.Failure
        End If
        Return result2

    End Select

    ' Cleared on every local save, so only a concurrency failure in this call leaves it True.
    ReOpenRequired = False

    ' ValidateRecord reports only zero keys. ValidateRecordUsingDatabase then adds duplicate-key
    ' and stale-timestamp errors to the same list.
    Dim errors As List(Of IValidateRecordResult) = ValidateRecord()

    ' comment this section out if validation via the database not required
    ValidateRecordUsingDatabase(errors)

    ' Any error stops the save before SQL is run, and nothing in the row or state flags changes.
    If errors.Count > 0 Then
      Return New MethodResult(errors)
    Else
      ' Only save record if it has changed
      If Not HasChanges() Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      End If

      Try

        ' Insert or Update
        ' Get correct sql for update
        ' Add Params
        Dim dbcommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

        ' rtn is the number of rows affected. An update's WHERE clause needs both OldId and the
        ' loaded ConcurTimeStamp, so a row changed or removed by someone else gives 0.
        Dim rtn As Int32 = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbcommand)

        ' Check to see if any rows where affected by the sql
        ' concurrency error
        If rtn = 0 Then
          ' Tells the caller that the loaded data is stale and should be reopened before another
          ' attempt.
          ReOpenRequired = True
          Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
        End If

        If mbIsNew Then

          ' The insert's output parameter holds SCOPE_IDENTITY(), the key the table generated. It
          ' is written into the DataRow before AcceptChanges, so it does not remain as a pending
          ' change.
          mDataRow(FieldNames.SupplyPlanLineId) = CInt(mDb.GetParameterValue(dbcommand, "ReturnId"))

        End If

        ' The literal is never empty, so the new stamp is copied on every successful write.
        ' Without it, the next update would send the old stamp and match no row.
        If "ConcurTimeStamp".Length > 0 Then
          mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbcommand, "ConcurTimeStamp")

        End If

        ' Audit runs after the key and stamp are in the row but before AcceptChanges clears the
        ' row's changed state.
        SaveRecordAudit(broadCastAction)

        ' Accept Changes
        mDataRow.AcceptChanges()
        ' The broadcast uses the ID just read back, so a Create event carries the new key.
        If broadCastEvents Then Broadcast(broadCastAction, ID)

        ' OldId becomes the saved key. CreateUpdateDbCommand uses it as @WhereId, and
        ' IsTimeStampCurrent uses it as its Id filter on the next save.
        OldId = ID
        mbIsNew = False

        result.Result = IMethodResult.MethodResultStatus.Success

      Catch ex As Exception
        ' mbIsNew and OldId are left unchanged on failure, so a retry builds the same insert or
        ' update.
        result = New MethodResult("Error Saving Supply Plan Line", ex)

      End Try

      Return result
    End If
  End Function



  ''' <summary>
  ''' For Dapper and WebClient clients the provider does the whole job. Locally, the first loop adds
  ''' and saves a new line without broadcast for each checked value when RecordExists on the cleared
  ''' filter returns False. The second loop deletes each unchecked value by key, with enforced
  ''' delete and warnings ignored. The first failing save or delete is returned at once, and later
  ''' values are not processed.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
    ' Dapper and WebClient clients hand the whole checked-list save to DalvaVanProvider.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Dapper, ISystemArguments.ClientTypeIndex.WebClient
        Dim result2 As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result2.ErrorMessage) Then
          result2.Result = IMethodResult.MethodResultStatus.Success
        Else
          result2.Result = IMethodResult.MethodResultStatus.Failure
        End If
        Return result2

    End Select

    Dim iParentId As Int32 = parentId

    Dim args As New FilterArguments()

    With args
      For iCnt As Int32 = 0 To (checkedValues.Length - 1)
        Dim iValue As Int32 = checkedValues(iCnt)
        .ClearFilterParameters()

        If Not RecordExists(args) Then
          AddNew()
          Dim resultIso As IMethodResult = SaveRecord(False)
          If resultIso.Result <> IMethodResult.MethodResultStatus.Success Then
            Return resultIso
          End If

        End If

      Next

      For iCnt As Int32 = 0 To (unCheckedValues.Length - 1)
        Dim iValue As Int32 = unCheckedValues(iCnt)
        .ClearFilterParameters()
        .Id = iValue

        If RecordExists(args) Then
          ' EnforceDelete is set on this instance and stays True after the method returns, so
          ' later deletes through this object are enforced as well.
          EnforceDelete = True
          Dim resultIso As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
          If resultIso.Result <> IMethodResult.MethodResultStatus.Success Then
            Return resultIso
          End If

        End If
      Next
    End With

    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function
  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property


  ''' <summary>
  ''' Create DbCommand for dbobject.Savemode
  ''' </summary>
  ''' <param name="myDb">Database used to create DbCommand</param>
  ''' <returns>DbCommand</returns>
  ''' <remarks></remarks>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand


    ' The choice between insert and update follows mbIsNew, while the timestamp parameter's
    ' direction follows bIsInsert. SaveRecord passes mbIsNew for both, so they agree.
    Dim myDbCommand As DbCommand
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If

    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

    Return myDbCommand
  End Function

  Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

    Dim dbSql As StringBuilder = New StringBuilder

    dbSql.Append("INSERT INTO [dbo].[SupplyPlanLine](")

    dbSql.Append(FieldNames.SupplyPlanId)

    dbSql.Append(", ")
    dbSql.Append(FieldNames.ProgrammeId)

    dbSql.Append(", ")
    dbSql.Append(FieldNames.ProduceId)

    dbSql.Append(", ")
    dbSql.Append(FieldNames.VarietyId)

    dbSql.Append(", ")
    dbSql.Append(FieldNames.BrandId)

    dbSql.Append(", ")
    dbSql.Append(FieldNames.GrowingMethodId)

    dbSql.Append(", ")
    dbSql.Append(FieldNames.PortId)

    dbSql.Append(", ")
    dbSql.Append(FieldNames.DeletedDate)

    dbSql.Append(", ")
    dbSql.Append(FieldNames.LabelledEnumId)

    dbSql.Append(", ")
    dbSql.Append(FieldNames.PackTypeId)

    dbSql.Append(", ")
    dbSql.Append(FieldNames.GradeId)

    dbSql.Append(", ")
    dbSql.Append(FieldNames.ProductSizeId)

    dbSql.Append(") VALUES(")
    dbSql.Append(" @SupplyPlanId")
    dbSql.Append(", @ProgrammeId")
    dbSql.Append(", @ProduceId")
    dbSql.Append(", @VarietyId")
    ' This parameter name must match the "BrandID" parameter added in
    ' SaveRecordDbCommandCreateAddParameters.
    dbSql.Append(", @BrandID")
    dbSql.Append(", @GrowingMethodId")
    dbSql.Append(", @PortId")
    dbSql.Append(", @DeletedDate")
    dbSql.Append(", @LabelledEnumId")
    dbSql.Append(", @PackTypeId")
    dbSql.Append(", @GradeId")
    dbSql.Append(", @ProductSizeId")

    dbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplyPlanLine] WHERE SupplyPlanLineId= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(dbSql.ToString())
  End Function

  ''' <summary>
  ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause matches only when
  ''' both the key and the stamp loaded earlier still match the stored row. The trailing SELECT
  ''' returns the key and the row's current stamp through the output parameters.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

    Dim dbSql As StringBuilder = New StringBuilder

    dbSql.Append("UPDATE [dbo].[SupplyPlanLine] SET ")
    dbSql.Append(SaveRecordUpdateSQLGet())
    dbSql.Append(" WHERE SupplyPlanLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    dbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplyPlanLine] WHERE SupplyPlanLineId=@WhereId")

    Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(dbSql.ToString())

    ' Uses OldId, not ID, so a record loaded as 42 is updated at key 42 even if the row's key
    ' column was changed since.
    myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

    Return dbCommand
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)


    myDb.AddInParameter(myDbCommand, "SupplyPlanId", DbType.Int32, SupplyPlanId)
    myDb.AddInParameter(myDbCommand, "ProgrammeId", DbType.Int32, ProgrammeId)
    myDb.AddInParameter(myDbCommand, "ProduceId", DbType.Int32, ProduceId)
    myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, VarietyId)
    myDb.AddInParameter(myDbCommand, "BrandID", DbType.Int32, BrandId)
    myDb.AddInParameter(myDbCommand, "GrowingMethodId", DbType.Int32, GrowingMethodId)
    myDb.AddInParameter(myDbCommand, "PortId", DbType.Int32, PortId)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    myDb.AddInParameter(myDbCommand, "LabelledEnumId", DbType.Int32, LabelledEnumId)
    myDb.AddInParameter(myDbCommand, "PackTypeId", DbType.Int32, PackTypeId)
    myDb.AddInParameter(myDbCommand, "GradeId", DbType.Int32, GradeId)
    myDb.AddInParameter(myDbCommand, "ProductSizeId", DbType.Int32, ProductSizeId)

    ' The cast to SqlCommand ties this method to the SQL Server client, so a command from another
    ' provider throws InvalidCastException.
    Dim ConcurTimeStampCol As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

    ' On insert the stamp only comes back out. On update the loaded stamp goes in for the WHERE
    ' check and the new stamp comes back.
    If bIsInsert Then
      ConcurTimeStampCol.Direction = ParameterDirection.Output
    Else
      ConcurTimeStampCol.Direction = ParameterDirection.InputOutput
      ConcurTimeStampCol.Value = ConcurTimeStamp
    End If


    ' Output only. For updates the SQL sets it back to @WhereId, and SaveRecord reads it only for
    ' inserts.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


  End Sub

  ''' <summary>
  ''' Checks only that each of the eleven keys is not 0, adding one result per failing key, named by
  ''' its column. For example, SupplyPlanId 0 and PortId 0 give two errors.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

    Dim errors As New List(Of IValidateRecordResult)

    ' Check for 'Not Nullables'
    If SupplyPlanId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.SupplyPlanId, "Supply Plan must be specified."))
    End If
    If ProgrammeId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.ProgrammeId, "Programme must be specified."))
    End If
    If ProduceId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.ProduceId, "Produce must be specified."))
    End If
    If VarietyId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.VarietyId, "Variety must be specified."))
    End If
    If BrandId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.BrandId, "Brand must be specified."))
    End If
    If GrowingMethodId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.GrowingMethodId, "Growing Method must be specified."))
    End If
    If PortId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.PortId, "Port must be specified."))
    End If
    If LabelledEnumId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.LabelledEnumId, "Labelled Enum must be specified."))
    End If
    If PackTypeId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.PackTypeId, "Pack Type must be specified."))
    End If
    If GradeId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.GradeId, "Grade must be specified."))
    End If
    If ProductSizeId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.ProductSizeId, "Product Size must be specified."))
    End If

    Return errors
  End Function

  ''' <summary>
  ''' Counts other lines with the same eleven keys, and a count above 0 adds a duplicate error
  ''' against SupplyPlanLineId. The count is skipped only when SkipDbUniquesness is set and the
  ''' record is new, so an existing record is always checked. The timestamp check below runs in both
  ''' cases.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

    ' comment this out if uniqueness is enforced by database
    If Not (Me.SkipDbUniquesness And IsNew) Then

      ' This filter is not cleared, so it keeps the constructor's default DeletedDate parameter
      ' alongside the eleven keys.
      Dim args As New FilterArguments()

      args.SupplyPlanId = SupplyPlanId
      args.ProgrammeId = ProgrammeId
      args.ProduceId = ProduceId
      args.VarietyId = VarietyId
      args.BrandId = BrandId
      args.GrowingMethodId = GrowingMethodId
      args.PortId = PortId
      args.LabelledEnumId = LabelledEnumId
      args.PackTypeId = PackTypeId
      args.GradeId = GradeId
      args.ProductSizeId = ProductSizeId

      args.Id("<>") = ID

      Dim iTally As Int32

      Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, args,
                                               "SELECT COUNT(SupplyPlanLineId) AS Tally FROM [dbo].[SupplyPlanLine] ")
        iTally = Data.ExecuteScalar(Of Int32)(mSysArgs, mDbTransaction, dbCommand, 0)
      End Using

      If iTally > 0 Then
        errors.Add(New ValidateRecordResult(FieldNames.SupplyPlanLineId,
                                            "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End If


    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' The literal test is never true, so this always compares OldId and the loaded ConcurTimeStamp
  ''' with the stored row through the base overload. For a new record OldId is 0.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean

    If "ConcurTimeStamp".Length = 0 Then
      Return True
    Else


      Dim args As New FilterArguments()

      With args
        .ClearFilterParameters()
        .Id() = CType(OldId, Integer)
        .ConcurTimeStamp() = ConcurTimeStamp
      End With

      Return IsTimeStampCurrent(args)
    End If


  End Function

  ''' <summary>
  ''' Removes one line and its children. Zero is rejected before any work, and Dapper and WebClient
  ''' clients pass the whole delete to the provider. Locally, the record is opened; an
  ''' already-deleted record returns success unless EnforceDelete is set. DeleteRecordOK and
  ''' DeleteChildren must then succeed before the delete command runs by key and the object is
  ''' marked deleted, audited and, if asked, broadcast.
  ''' </summary>
  Public Overrides Function DeleteRecord(value As Object,
                                         broadCastEvents As Boolean,
                                         ignoreWarnings As Boolean) As IMethodResult

    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.DataError, "Unable to delete " & ClassNameAsWords & " & record where SupplyPlanLineId has not been specified.")
    End If

    Dim rc As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Dapper, ISystemArguments.ClientTypeIndex.WebClient
        Dim result2 As New MethodResult()
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result2.ErrorMessage) Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          result2.Result = IMethodResult.MethodResultStatus.Success
        Else
          result2.Result = IMethodResult.MethodResultStatus.Failure
        End If

        Return result2

      Case Else
        Try
          rc = OpenRecord(value)

          ' A DeletedDate earlier than the server's date is treated as already deleted, so without
          ' EnforceDelete the call succeeds without running any further command. The comparison
          ' uses the server's date, not the local clock.
          If rc.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

          End If


          If rc.Result <> IMethodResult.MethodResultStatus.Success Then
            Return rc
          End If

          ' Called with ignoreWarnings True, so only an error result stops the delete here.
          rc = DeleteRecordOK(value, True)

          If rc.Result <> IMethodResult.MethodResultStatus.Success Then
            Return rc
          End If

          ' Delete Child Records

          rc = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

          ' Children are removed before the line's own delete command, so a child failure returns
          ' early and leaves the line in place.
          If rc.Result <> IMethodResult.MethodResultStatus.Success Then
            Return rc
          End If

          Dim filterArgs As New FilterArguments()

          With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
          End With

          ' CreateDeleteDbCommand comes from the base class and is built from the key-only filter.
          Using deleteCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCmd)
          End Using

          RecordIsDeleted = True
          DeleteRecordAudit()

          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

          rc = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch e As Exception

          ' SQL Server error 547 is a constraint conflict. It is turned into the application's
          ' foreign-key message instead of the generic text below.
          If TypeOf e Is System.Data.SqlClient.SqlException Then
            If DirectCast(e, System.Data.SqlClient.SqlException).Number = 547 Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(e.Message), e)
            End If
          End If

          ' Any other exception becomes a failure whose text starts with "Error Deleting 'Supply
          ' Plan Line' Record: " followed by the exception message.
          rc =
            New MethodResult(
              String.Concat("Error Deleting 'Supply Plan Line' Record: ", e.Message), e)

        End Try
    End Select

    Return rc
  End Function

  ''' <summary>
  ''' Dapper and WebClient clients get the provider's verdict, with its error or warning text placed
  ''' in rc. Locally rc starts as DataError. With an error message it is returned as is. With
  ''' ignoreWarnings set, a fresh success is returned. Otherwise a warning keeps DataError, and no
  ''' warning turns rc into success.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

    Dim rc As New MethodResult(IMethodResult.MethodResultStatus.DataError)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Dapper, ISystemArguments.ClientTypeIndex.WebClient
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rc.ErrorMessage, rc.WarningMessage, ignoreWarnings) Then
          rc.Result = IMethodResult.MethodResultStatus.Success
        Else
          rc.Result = IMethodResult.MethodResultStatus.DataError
        End If

        Return rc

      Case Else


        Dim sDescription As String = ClassNameAsWords

        If Len(rc.ErrorMessage) > 0 Then

          Return rc
        Else
          If ignoreWarnings Then

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          Else

            If Len(rc.WarningMessage) > 0 Then
              Return rc
            Else
              rc.Result = IMethodResult.MethodResultStatus.Success
              Return rc
            End If
          End If
        End If


    End Select
  End Function


  Public Overrides Function DeleteRecordsByIds(ids() As Object,
                                               broadCastEvents As Boolean,
                                               ignoreWarnings As Boolean,
                                               allowEnforcedDelete As Boolean) As IMethodResult
    ' Passes a fresh SupplyPlanLine built from mSysArgs alone, without this object's transaction,
    ' to the base overload.
    Return DeleteRecordsByIds(New SupplyPlanLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function

  ''' <summary>
  ''' Uses an uncleared filter, so the constructor's default DeletedDate parameter is its only
  ''' condition. No events are broadcast and warnings are not ignored.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult

    Dim args As New FilterArguments

    Return DeleteRecordsByFilterArguments(args, False, False)

  End Function


  ''' <summary>
  ''' Deletes the SupplyPlanLineIso children of this key, passing on EnforceDelete and the broadcast
  ''' and warning flags. An exception becomes a failure result instead of propagating, so
  ''' DeleteRecord sees it as an ordinary non-success.
  ''' </summary>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Try

      ' Delete all child objects
      Dim deleteChildResult As IMethodResult


      deleteChildResult =
        New SupplyPlanLineIso(mSysArgs, mDbTransaction) With
          {
              .EnforceDelete = EnforceDelete
          }.DeleteRecordsBySupplyPlanLineId(value,
                                            broadCastEvents,
                                            ignoreWarnings)

      If deleteChildResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteChildResult
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)


    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Supply Plan Line", ex)
    End Try

  End Function

  ''' <summary>
  ''' When EnforceDelete is set, the filter is cleared so the delete matches on the caller's column
  ''' alone. Otherwise the default DeletedDate parameter stays alongside that column.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim args As New FilterArguments()

    If EnforceDelete Then
      args.ClearFilterParameters()
    End If

    Return args
  End Function

  ''' <summary>
  ''' Deletes every line with this supply plan key, subject to GetDeleteFilterArguments. The other
  ''' DeleteRecordsBy methods below follow the same pattern for their own column.
  ''' </summary>
  Public Function DeleteRecordsBySupplyPlanId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.SupplyPlanId() = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByProgrammeId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.ProgrammeId() = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByProduceId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.ProduceId() = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByVarietyId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.VarietyId() = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByBrandId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.BrandId() = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByGrowingMethodId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.GrowingMethodId() = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByPortId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.PortId() = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByLabelledEnumId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.LabelledEnumId() = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByPackTypeId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.PackTypeId() = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByGradeId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.GradeId() = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByProductSizeId(value As Int32, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

    Dim args As FilterArguments = GetDeleteFilterArguments()
    args.ProductSizeId() = value

    Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
  End Function


  ''' <summary>
  ''' Opens the line in a separate instance, keeps its DeletedDate less one minute, clears
  ''' DeletedDate and saves, then reactivates children with that earlier date. The one-minute margin
  ''' widens the date handed to the children: a line deleted at 10:15 passes 10:14. A failed open or
  ''' save throws ApplicationException with the result's message, and the children are then not
  ''' touched.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)

#Region "PARENT"
    ' The literal is never empty, so this exit is not taken.
    If "DeletedDate".Length = 0 Then
      Exit Sub
    End If
    Dim oSupplyPlanLine As New SupplyPlanLine(mSysArgs, mDbTransaction)
    Dim result As IMethodResult = oSupplyPlanLine.OpenRecord(value)
    If Not result.Result = IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

    Dim dtReactivatedDate As DateTime
    dtReactivatedDate = oSupplyPlanLine.DeletedDate.AddMinutes(-1)
    oSupplyPlanLine.DeletedDate = Constants.EmptyDateValue
    result = oSupplyPlanLine.SaveRecord()
    If Not result.Result = IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

#End Region

#Region "CHILDREN"
    '   Child Collection SupplyPlanLineIso
    ReActivateChildRecords(value, dtReactivatedDate)
#End Region

  End Sub

  ''' <summary>
  ''' Lists the SupplyPlanLineIso rows for this key using the given date and calls ReActivateRecord
  ''' on each in turn. There is no handler here, so an exception from one stops the rest.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
    Dim oSupplyPlanLineIso As New SupplyPlanLineIso(mSysArgs, mDbTransaction)
    Dim supplyPlanLineIsos As List(Of SupplyPlanLineIso) = oSupplyPlanLineIso.ListAsSupplyPlanLineIsosBySupplyPlanLineId(value, originalDeletedDate)

    For Each oSupplyPlanLineIso In supplyPlanLineIsos
      oSupplyPlanLineIso.ReActivateRecord(oSupplyPlanLineIso.ID)
    Next

  End Sub


#End Region

  ''' <summary>
  ''' Returns List of SupplyPlanLine 
  ''' record(s)
  ''' </summary>
  ''' <remarks></remarks>
  Public Function SupplyPlanLines() As IQueryable(Of SupplyPlanLine)
    ' The new FilterArguments still carries the constructor's default DeletedDate parameter.
    Return SupplyPlanLines(New FilterArguments())

  End Function

  ''' <summary>
  ''' Returns List of SupplyPlanLine
  ''' record(s)
  ''' </summary>
  ''' <remarks></remarks>
  Private Function SupplyPlanLines(filterArgs As IFilterArguments) As IQueryable(Of SupplyPlanLine)

    ' Runs one query and wraps each row in its own SupplyPlanLine, loaded with OpenRecordByDataRow
    ' and sharing this object's settings and transaction. AsQueryable over the array gives an
    ' in-memory query, so later LINQ operators run on the loaded objects, not in the database.
    Dim myList As New List(Of SupplyPlanLine)

    Dim sqlQuery As String = "SELECT  SupplyPlanLineId, SupplyPlanId, ProgrammeId, ProduceId, VarietyId, BrandID, GrowingMethodId, PortId, DeletedDate, CreatedDateTime, ConcurTimeStamp, LabelledEnumId, PackTypeId, GradeId, ProductSizeId FROM [dbo].[SupplyPlanLine]"
    Dim sqlWhere As String = String.Empty

    Dim theDatatable As DataTable
    Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                                                 sqlQuery, sqlWhere)
      theDatatable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    Dim item As SupplyPlanLine

    For Each row As DataRow In theDatatable.Rows
      item = New SupplyPlanLine(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      myList.Add(item)
    Next
    Return myList.ToArray().AsQueryable()

  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments())

  End Function

  ''' <summary>
  ''' Dapper and WebClient clients get the table from the provider. Locally only an empty
  ''' OptionalStringArgument is accepted, and any other value throws SystemException. The SELECT
  ''' comes from LIST_SQL, the order from LIST_SQL_ORDER_BY and the WHERE text from the filter.
  ''' </summary>
  Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Dapper, ISystemArguments.ClientTypeIndex.WebClient
        ' Dapper and WebClient clients get the list from DalvaVanProvider, and the
        ' OptionalStringArgument check below is skipped.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

    End Select

    Dim sqlSelect As String, sqlOrderBy As String, sqlGroupBy As String, sqlWhere As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlSelect = LIST_SQL
        sqlOrderBy = LIST_SQL_ORDER_BY
        sqlGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' The WHERE text is built from the filter's parameters, including the constructor default
    ' unless a caller cleared it.
    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

    Dim datTable As DataTable

    Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                                             sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
      datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
    End Using


    Return datTable
  End Function

  ''' <summary>
  ''' Returns the key and one description per related table. LEFT OUTER JOINs keep a line whose
  ''' related row is missing, with a null description, unlike the INNER JOINs in FetchList.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT SupplyPlanLineId,  SupplyPlan.SupplyPlanDescription As [Supply Plan Supply Plan Description],  Programme.ProgrammeDescription As [Programme Programme Description],  Produce.ProduceDescription As [Produce Produce Description],  Variety.VarietyDescription As [Variety Variety Description],  Brand.BrandDescription As [Brand Brand Description],  GrowingMethod.Description As [Growing Method Description],  Port.PortDescription As [Port Port Description],  LabelledEnum.LabelledEnumDescription As [Labelled Enum Labelled Enum Description],  PackType.PackTypeDescription As [Pack Type Pack Type Description],  Grade.GradeDescription As [Grade Grade Description],  ProductSize.ProductSizeDescription As [Product Size Product Size Description] FROM [dbo].[SupplyPlanLine] LEFT OUTER JOIN SupplyPlan ON [dbo].[SupplyPlanLine].SupplyPlanId = SupplyPlan.SupplyPlanId LEFT OUTER JOIN Programme ON [dbo].[SupplyPlanLine].ProgrammeId = Programme.ProgrammeId LEFT OUTER JOIN Produce ON [dbo].[SupplyPlanLine].ProduceId = Produce.ProduceId LEFT OUTER JOIN Variety ON [dbo].[SupplyPlanLine].VarietyId = Variety.VarietyId LEFT OUTER JOIN Brand ON [dbo].[SupplyPlanLine].BrandID = Brand.BrandID LEFT OUTER JOIN GrowingMethod ON [dbo].[SupplyPlanLine].GrowingMethodId = GrowingMethod.GrowingMethodId LEFT OUTER JOIN Port ON [dbo].[SupplyPlanLine].PortId = Port.PortId LEFT OUTER JOIN LabelledEnum ON [dbo].[SupplyPlanLine].LabelledEnumId = LabelledEnum.LabelledEnumId LEFT OUTER JOIN PackType ON [dbo].[SupplyPlanLine].PackTypeId = PackType.PackTypeId LEFT OUTER JOIN Grade ON [dbo].[SupplyPlanLine].GradeId = Grade.GradeId LEFT OUTER JOIN ProductSize ON [dbo].[SupplyPlanLine].ProductSizeId = ProductSize.ProductSizeId"
  ''' <summary>
  ''' Sorts by the eleven descriptions in the same order as the keys.
  ''' </summary>
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplyPlan.SupplyPlanDescription, Programme.ProgrammeDescription, Produce.ProduceDescription, Variety.VarietyDescription, Brand.BrandDescription, GrowingMethod.Description, Port.PortDescription, LabelledEnum.LabelledEnumDescription, PackType.PackTypeDescription, Grade.GradeDescription, ProductSize.ProductSizeDescription"

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)

  End Function

  ''' <summary>
  ''' Returns two columns, the key as [ID] and the supply plan description as [Supply Plan], sorted
  ''' by that description. Unlike ListAsDataTable, this override does not check the client type.
  ''' Only an empty OptionalStringArgument is accepted.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
    Dim sqlGroupBy As String, sqlOrderBy As String, szSql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlGroupBy = ""
        sqlOrderBy = ""
        szSql = "SELECT  [dbo].[SupplyPlanLine].SupplyPlanLineId As [ID], [dbo].[SupplyPlan].SupplyPlanDescription AS [Supply Plan] FROM [dbo].[SupplyPlanLine] " _
                & " LEFT OUTER JOIN [dbo].[SupplyPlan] ON [dbo].[SupplyPlanLine].SupplyPlanId = [dbo].[SupplyPlan].SupplyPlanId"

        sqlOrderBy = " ORDER BY dbo.SupplyPlan.SupplyPlanDescription ASC"

      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchListForComboControl(filterArgs, szSql, sqlWhere, sqlOrderBy, sqlGroupBy)
  End Function
  ''' <summary>
  ''' Checks that a row's eleven key values do not repeat in a DataTable. The names pass through
  ''' GetMappedFieldNames first, so a table with mapped column names is compared on the matching
  ''' columns.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    Dim ukeys() As String = New String() {FieldNames.SupplyPlanId, FieldNames.ProgrammeId, FieldNames.ProduceId, FieldNames.VarietyId, FieldNames.BrandId, FieldNames.GrowingMethodId, FieldNames.PortId, FieldNames.LabelledEnumId, FieldNames.PackTypeId, FieldNames.GradeId, FieldNames.ProductSizeId}
    ukeys = GetMappedFieldNames(ukeys)
    Return Data.IsRecordUniqueInDataTable(datTable, row, ukeys)
  End Function


  ''' <summary>
  ''' Passes an empty ORDER BY text to the overload below.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim sOrderBy As String = String.Empty

    Return FetchList(filterArgs, sOrderBy)

  End Function


  ''' <summary>
  ''' A Nothing filter is replaced with a new FilterArguments. The SELECT returns each related key
  ''' and description, and the INNER JOINs leave out any line whose related row is missing, so this
  ''' list can be shorter than ListAsDataTable's. orderBySql is passed through unchanged.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

    If filterArgs Is Nothing Then
      filterArgs = New FilterArguments()
    End If


    Dim mySql As String, sqlGroupBy As String, sqlWhere As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        mySql =
          "SELECT [dbo].[SupplyPlanLine].SupplyPlanLineId AS [ID], [dbo].[SupplyPlan].SupplyPlanId, [dbo].[SupplyPlan].SupplyPlanDescription AS [Supply Plan], [dbo].[Programme].ProgrammeId, [dbo].[Programme].ProgrammeDescription AS [Programme], [dbo].[Produce].ProduceId, [dbo].[Produce].ProduceDescription AS [Produce], [dbo].[Variety].VarietyId, [dbo].[Variety].VarietyDescription AS [Variety], [dbo].[Brand].BrandID, [dbo].[Brand].BrandDescription AS [Brand], [dbo].[GrowingMethod].GrowingMethodId, [dbo].[GrowingMethod].Description AS [Growing Method], [dbo].[Port].PortId, [dbo].[Port].PortDescription AS [Port], [dbo].[SupplyPlanLine].DeletedDate AS [Deleted Date], [dbo].[SupplyPlanLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[LabelledEnum].LabelledEnumId, [dbo].[LabelledEnum].LabelledEnumDescription AS [Labelled Enum], [dbo].[PackType].PackTypeId, [dbo].[PackType].PackTypeDescription AS [Pack Type], [dbo].[Grade].GradeId, [dbo].[Grade].GradeDescription AS [Grade], [dbo].[ProductSize].ProductSizeId, [dbo].[ProductSize].ProductSizeDescription AS [Product Size] " +
          "FROM [dbo].[SupplyPlanLine]  INNER JOIN dbo.[SupplyPlan] ON [dbo].[SupplyPlanLine].[SupplyPlanId] = dbo.[SupplyPlan].[SupplyPlanId] INNER JOIN dbo.[Programme] ON [dbo].[SupplyPlanLine].[ProgrammeId] = dbo.[Programme].[ProgrammeId] INNER JOIN dbo.[Produce] ON [dbo].[SupplyPlanLine].[ProduceId] = dbo.[Produce].[ProduceId] INNER JOIN dbo.[Variety] ON [dbo].[SupplyPlanLine].[VarietyId] = dbo.[Variety].[VarietyId] INNER JOIN dbo.[Brand] ON [dbo].[SupplyPlanLine].[BrandID] = dbo.[Brand].[BrandID] INNER JOIN dbo.[GrowingMethod] ON [dbo].[SupplyPlanLine].[GrowingMethodId] = dbo.[GrowingMethod].[GrowingMethodId] INNER JOIN dbo.[Port] ON [dbo].[SupplyPlanLine].[PortId] = dbo.[Port].[PortId] INNER JOIN dbo.[LabelledEnum] ON [dbo].[SupplyPlanLine].[LabelledEnumId] = dbo.[LabelledEnum].[LabelledEnumId] INNER JOIN dbo.[PackType] ON [dbo].[SupplyPlanLine].[PackTypeId] = dbo.[PackType].[PackTypeId] INNER JOIN dbo.[Grade] ON [dbo].[SupplyPlanLine].[GradeId] = dbo.[Grade].[GradeId] INNER JOIN dbo.[ProductSize] ON [dbo].[SupplyPlanLine].[ProductSizeId] = dbo.[ProductSize].[ProductSizeId]"
        sqlGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, mySql, sqlWhere, orderBySql, sqlGroupBy)

  End Function

  ''' <summary>
  ''' Only the provider path returns data. Locally every fetchName throws SystemException naming it
  ''' and this type.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Dapper, ISystemArguments.ClientTypeIndex.WebClient
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

    End Select

    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
    End Select
  End Function

  ''' <summary>
  ''' Dapper and WebClient clients run the named operation through the provider. Locally no name is
  ''' handled: errmsg is set and False is returned without throwing.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Dapper, ISystemArguments.ClientTypeIndex.WebClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

    End Select

    Select Case methodName
      Case Else
        ' default
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
        Return False
    End Select
  End Function

  ''' <summary>
  ''' Same as the string overload, but for DataSet input.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Dapper, ISystemArguments.ClientTypeIndex.WebClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

    End Select

    Select Case fetchName
      Case Else
        ' default
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
        Return False
    End Select
  End Function

  ''' <summary>
  ''' Returns List of SupplyPlanLine 
  ''' record(s)
  ''' </summary>
  ''' <remarks></remarks>
  Public Function ListAsSupplyPlanLines() As List(Of SupplyPlanLine)
    ' Passes Nothing as the filter, unlike SupplyPlanLines(), which passes a new FilterArguments.
    Return ListAsSupplyPlanLines(Nothing)

  End Function

  ''' <summary>
  ''' Returns List of SupplyPlanLine
  ''' record(s)
  ''' </summary>
  ''' <remarks></remarks>
  Private Function ListAsSupplyPlanLines(filterArgs As IFilterArguments) As List(Of SupplyPlanLine)

    ' Loads rows the same way as SupplyPlanLines, but returns the List itself.
    Dim myList As New List(Of SupplyPlanLine)

    Dim sqlQuery As String = "SELECT  SupplyPlanLineId, SupplyPlanId, ProgrammeId, ProduceId, VarietyId, BrandID, GrowingMethodId, PortId, DeletedDate, CreatedDateTime, ConcurTimeStamp, LabelledEnumId, PackTypeId, GradeId, ProductSizeId FROM [dbo].[SupplyPlanLine]"
    Dim sqlWhere As String = String.Empty

    Dim theDatatable As DataTable
    Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs,
                                                   sqlQuery, sqlWhere)
      theDatatable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    Dim item As SupplyPlanLine

    For Each row As DataRow In theDatatable.Rows
      item = New SupplyPlanLine(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      myList.Add(item)
    Next
    Return myList

  End Function


  ''' <summary>
  ''' Combines a DeletedDate "&gt;=" filter with the key. For example, a deletedDate d returns lines
  ''' for this supply plan whose DeletedDate is d or later. The SupplyPlanLinesBy,
  ''' ListAsDataTableBy, ListAsSupplyPlanLinesBy, FetchListForComboControlBy and RecordCountBy
  ''' methods for the other foreign keys build the same pair for their own column.
  ''' </summary>
  Public Function SupplyPlanLinesBySupplyPlanId(value As Int32, deletedDate As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.SupplyPlanId() = value

    Return SupplyPlanLines(args)
  End Function

  ''' <summary>
  ''' Goes through ListAsDataTable, so the provider path and the LIST_SQL joins apply.
  ''' </summary>
  Public Function ListAsDataTableBySupplyPlanId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.SupplyPlanId() = value

    Return ListAsDataTable(filterArgs)
  End Function


  ''' <summary>
  ''' Returns loaded SupplyPlanLine objects rather than a DataTable.
  ''' </summary>
  Public Function ListAsSupplyPlanLinesBySupplyPlanId(value As Int32, deletedDate As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = deletedDate
      .SupplyPlanId() = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  ''' <summary>
  ''' Returns only the [ID] and [Supply Plan] columns of FetchListForComboControl.
  ''' </summary>
  Public Function FetchListForComboControlBySupplyPlanId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.SupplyPlanId() = value

    Return FetchListForComboControl(filterArgs)
  End Function


  Public Function SupplyPlanLinesByProgrammeId(value As Int32, deletedDate As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.ProgrammeId() = value

    Return SupplyPlanLines(args)
  End Function

  Public Function ListAsDataTableByProgrammeId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProgrammeId() = value

    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsSupplyPlanLinesByProgrammeId(value As Int32, deletedDate As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = deletedDate
      .ProgrammeId() = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  Public Function FetchListForComboControlByProgrammeId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProgrammeId() = value

    Return FetchListForComboControl(filterArgs)
  End Function


  Public Function SupplyPlanLinesByProduceId(value As Int32, deletedDate As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.ProduceId() = value

    Return SupplyPlanLines(args)
  End Function

  Public Function ListAsDataTableByProduceId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProduceId() = value

    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsSupplyPlanLinesByProduceId(value As Int32, deletedDate As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = deletedDate
      .ProduceId() = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  Public Function FetchListForComboControlByProduceId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProduceId() = value

    Return FetchListForComboControl(filterArgs)
  End Function


  Public Function SupplyPlanLinesByVarietyId(value As Int32, deletedDate As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.VarietyId() = value

    Return SupplyPlanLines(args)
  End Function

  Public Function ListAsDataTableByVarietyId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.VarietyId() = value

    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsSupplyPlanLinesByVarietyId(value As Int32, deletedDate As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = deletedDate
      .VarietyId() = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  Public Function FetchListForComboControlByVarietyId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.VarietyId() = value

    Return FetchListForComboControl(filterArgs)
  End Function


  Public Function SupplyPlanLinesByBrandId(value As Int32, deletedDate As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.BrandId() = value

    Return SupplyPlanLines(args)
  End Function

  Public Function ListAsDataTableByBrandId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.BrandId() = value

    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsSupplyPlanLinesByBrandId(value As Int32, deletedDate As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = deletedDate
      .BrandId() = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  Public Function FetchListForComboControlByBrandId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.BrandId() = value

    Return FetchListForComboControl(filterArgs)
  End Function


  Public Function SupplyPlanLinesByGrowingMethodId(value As Int32, deletedDate As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.GrowingMethodId() = value

    Return SupplyPlanLines(args)
  End Function

  Public Function ListAsDataTableByGrowingMethodId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GrowingMethodId() = value

    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsSupplyPlanLinesByGrowingMethodId(value As Int32, deletedDate As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = deletedDate
      .GrowingMethodId() = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  Public Function FetchListForComboControlByGrowingMethodId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GrowingMethodId() = value

    Return FetchListForComboControl(filterArgs)
  End Function


  Public Function SupplyPlanLinesByPortId(value As Int32, deletedDate As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.PortId() = value

    Return SupplyPlanLines(args)
  End Function

  Public Function ListAsDataTableByPortId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PortId() = value

    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsSupplyPlanLinesByPortId(value As Int32, deletedDate As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = deletedDate
      .PortId() = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  Public Function FetchListForComboControlByPortId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PortId() = value

    Return FetchListForComboControl(filterArgs)
  End Function


  ''' <summary>
  ''' Filters on DeletedDate alone with "&gt;=". For example, a date d returns every line whose
  ''' DeletedDate is d or later, whatever its keys.
  ''' </summary>
  Public Function SupplyPlanLinesByDeletedDate(value As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = value

    Return SupplyPlanLines(args)
  End Function

  Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = value

    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsSupplyPlanLinesByDeletedDate(value As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = value

    Return FetchListForComboControl(filterArgs)
  End Function


  Public Function SupplyPlanLinesByLabelledEnumId(value As Int32, deletedDate As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.LabelledEnumId() = value

    Return SupplyPlanLines(args)
  End Function

  Public Function ListAsDataTableByLabelledEnumId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.LabelledEnumId() = value

    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsSupplyPlanLinesByLabelledEnumId(value As Int32, deletedDate As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = deletedDate
      .LabelledEnumId() = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  Public Function FetchListForComboControlByLabelledEnumId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.LabelledEnumId() = value

    Return FetchListForComboControl(filterArgs)
  End Function


  Public Function SupplyPlanLinesByPackTypeId(value As Int32, deletedDate As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.PackTypeId() = value

    Return SupplyPlanLines(args)
  End Function

  Public Function ListAsDataTableByPackTypeId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackTypeId() = value

    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsSupplyPlanLinesByPackTypeId(value As Int32, deletedDate As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = deletedDate
      .PackTypeId() = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  Public Function FetchListForComboControlByPackTypeId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackTypeId() = value

    Return FetchListForComboControl(filterArgs)
  End Function


  Public Function SupplyPlanLinesByGradeId(value As Int32, deletedDate As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.GradeId() = value

    Return SupplyPlanLines(args)
  End Function

  Public Function ListAsDataTableByGradeId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GradeId() = value

    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsSupplyPlanLinesByGradeId(value As Int32, deletedDate As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = deletedDate
      .GradeId() = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  Public Function FetchListForComboControlByGradeId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GradeId() = value

    Return FetchListForComboControl(filterArgs)
  End Function


  Public Function SupplyPlanLinesByProductSizeId(value As Int32, deletedDate As DateTime) As IQueryable(Of SupplyPlanLine)

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.ProductSizeId() = value

    Return SupplyPlanLines(args)
  End Function

  Public Function ListAsDataTableByProductSizeId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductSizeId() = value

    Return ListAsDataTable(filterArgs)
  End Function


  Public Function ListAsSupplyPlanLinesByProductSizeId(value As Int32, deletedDate As DateTime) As List(Of SupplyPlanLine)

    Dim _args As New FilterArguments()

    With _args
      .DeletedDate(">=") = deletedDate
      .ProductSizeId() = value
    End With

    Return ListAsSupplyPlanLines(_args)
  End Function

  Public Function FetchListForComboControlByProductSizeId(value As Int32, deletedDate As DateTime) As DataTable

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ProductSizeId() = value

    Return FetchListForComboControl(filterArgs)
  End Function


  ''' <summary>
  ''' Counts through the base RecordCount, using the same DeletedDate-and-key pair as the list
  ''' methods.
  ''' </summary>
  Public Function RecordCountBySupplyPlanId(value As Int32, deletedDate As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.SupplyPlanId() = value

    Return RecordCount(args)
  End Function

  Public Function RecordCountByProgrammeId(value As Int32, deletedDate As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.ProgrammeId() = value

    Return RecordCount(args)
  End Function

  Public Function RecordCountByProduceId(value As Int32, deletedDate As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.ProduceId() = value

    Return RecordCount(args)
  End Function

  Public Function RecordCountByVarietyId(value As Int32, deletedDate As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.VarietyId() = value

    Return RecordCount(args)
  End Function

  Public Function RecordCountByBrandId(value As Int32, deletedDate As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.BrandId() = value

    Return RecordCount(args)
  End Function

  Public Function RecordCountByGrowingMethodId(value As Int32, deletedDate As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.GrowingMethodId() = value

    Return RecordCount(args)
  End Function

  Public Function RecordCountByPortId(value As Int32, deletedDate As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.PortId() = value

    Return RecordCount(args)
  End Function

  ''' <summary>
  ''' Counts by DeletedDate alone, with no key condition.
  ''' </summary>
  Public Function RecordCountByDeletedDate(value As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = value

    Return RecordCount(args)
  End Function

  Public Function RecordCountByLabelledEnumId(value As Int32, deletedDate As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.LabelledEnumId() = value

    Return RecordCount(args)
  End Function

  Public Function RecordCountByPackTypeId(value As Int32, deletedDate As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.PackTypeId() = value

    Return RecordCount(args)
  End Function

  Public Function RecordCountByGradeId(value As Int32, deletedDate As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.GradeId() = value

    Return RecordCount(args)
  End Function

  Public Function RecordCountByProductSizeId(value As Int32, deletedDate As DateTime) As Int32

    Dim args As New FilterArguments

    args.DeletedDate(">=") = deletedDate
    args.ProductSizeId() = value

    Return RecordCount(args)
  End Function

#Region " New override procedures "

  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' After the base setup, sets the readable class name used in messages and turns on DeletedDate
  ''' handling for this class.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = ClassNameToText

    Me.UsesDeletedDate = True

  End Sub

  ''' <summary>
  ''' Same text as FieldNames.OpenRecordSelect, so a column change must be made in both places.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  SupplyPlanLineId, SupplyPlanId, ProgrammeId, ProduceId, VarietyId, BrandID, GrowingMethodId, PortId, DeletedDate, CreatedDateTime, ConcurTimeStamp, LabelledEnumId, PackTypeId, GradeId, ProductSizeId FROM [dbo].[SupplyPlanLine]"

  End Function
  ''' <summary>
  ''' The getter converts the current row into a dictionary. The setter creates a row if needed,
  ''' copies the dictionary in, and then derives state: OldId from ID, mbIsNew when the key is 0,
  ''' and RecordIsDeleted when DeletedDate is not the empty marker. For example, data with
  ''' SupplyPlanLineId 42 makes the next save update row 42, while data with 0 makes it insert.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Data.DataRowToRecordData(mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then
        NewData()
      End If
      Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID

      ' Reads the column directly with CType, so a DBNull key throws InvalidCastException here,
      ' while the ID property would return 0.
      mbIsNew = CType(mDataRow(FieldNames.SupplyPlanLineId), Integer) = 0
      RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
    End Set
  End Property
#End Region

  ''' <summary>
  ''' Defines the columns and defaults for every row this object creates. SupplyPlanId defaults to
  ''' 0, which ValidateRecord reports as missing. Most other keys default to -1, which the related
  ''' getters answer with a blank object. LabelledEnumId defaults to 1. CreatedDateTime has no
  ''' default because AddNew sets it.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()

    mDataTable = New DataTable()

    With mDataTable
      Dim dataColumn As DataColumn

      dataColumn = New DataColumn(FieldNames.SupplyPlanLineId, GetType(Int32))
      dataColumn.DefaultValue = 0
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.SupplyPlanId, GetType(Int32))
      dataColumn.DefaultValue = 0
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.ProgrammeId, GetType(Int32))
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.ProduceId, GetType(Int32))
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.VarietyId, GetType(Int32))
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.BrandId, GetType(Int32))
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.GrowingMethodId, GetType(Int32))
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.PortId, GetType(Int32))
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
      dataColumn.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
      .Columns.Add(dataColumn)

      ' The ConcurTimeStamp property reads this as Nothing on a new row, until an insert returns a
      ' stamp.
      dataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
      dataColumn.DefaultValue = Nothing
      .Columns.Add(dataColumn)

      dataColumn = New DataColumn(FieldNames.LabelledEnumId, GetType(Int32))
      dataColumn.DefaultValue = 1
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.PackTypeId, GetType(Int32))
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.GradeId, GetType(Int32))
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)
      dataColumn = New DataColumn(FieldNames.ProductSizeId, GetType(Int32))
      dataColumn.DefaultValue = -1
      .Columns.Add(dataColumn)

    End With
  End Sub
End Class
