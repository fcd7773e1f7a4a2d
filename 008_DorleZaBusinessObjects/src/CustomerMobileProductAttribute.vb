' Business object for one row of the CustomerMobileProductAttribute table: a customer key plus ten
' comma-separated lists of integer ids, with soft deletion through DeletedDate and optimistic
' concurrency through ConcurTimeStamp. Field values live in the inherited mDataRow, whose columns
' and defaults come from mDataTableInit; the typed properties read and write that row, and the
' list properties convert between the stored text and List(Of Object). Save, delete,
' ListAsDataTable, FetchDataSet and the generic operations first check mSysArgs.ClientType. Local
' and Server clients hand the work to DalvaVanProvider, while other clients build SQL here, with
' the nested FilterArguments supplying WHERE conditions. A save validates first, then runs an
' INSERT or a timestamp-guarded UPDATE and copies the returned key and stamp back into the row.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract>
Public Class CustomerMobileProductAttribute
  Inherits Torvovia.Core.BaseBusinessClass
  Public Const DISPLAY_FIELDNAME = "CustomerID"
  ''' <summary>
  ''' Copied into ClassNameAsWords by NewCommon and used directly in the delete error messages.
  ''' </summary>
  Public Const ClassNameToText = "Customer Mobile Product Attribute"
  ''' <summary>
  ''' Schema-qualified table name used in the SQL text and as the table key of every condition
  ''' FilterArguments registers.
  ''' </summary>
  Public Const TABLE_NAME = "[dbo].[CustomerMobileProductAttribute]"
  ''' <summary>
  ''' Cache behind the Customer property; the same instance is reused across reads and only reopened
  ''' when its ID stops matching CustomerId.
  ''' </summary>
  Private _customer As Customer
  Public SkipDbUniquesness As Boolean

  ''' <summary>
  ''' Validation text added by ValidateRecordUsingDatabase when the stored timestamp no longer
  ''' matches the one held in this row.
  ''' </summary>
  Private Const ConcurrencyErrorMessage = "This record has been modified by another user."

  ''' <summary>
  ''' Base query for ListAsDataTable on the non-provider path; CreateCommand appends the WHERE built
  ''' from the filter and LIST_SQL_ORDER_BY. CustomerID is aliased as [Customer], so the list shows
  ''' the raw id under that heading rather than a description.
  ''' </summary>
  Private Const LIST_SQL =
      "SELECT CustomerMobileProductAttributeId, CustomerID As [Customer] " &
      "FROM [dbo].[CustomerMobileProductAttribute]"
  Private Const LIST_SQL_ORDER_BY = " ORDER BY CustomerID"

#Region "Filter Class"

  ''' <summary>
  ''' Returns this class's FilterArguments so that generic base code builds filters that know this
  ''' table's columns and start with the default DeletedDate parameter added by its constructor.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return New CustomerMobileProductAttribute.FilterArguments
  End Function

  ''' <summary>
  ''' Maps a property name used in a filter expression to its column name. Most names map to
  ''' themselves; ID maps to the key column and CustomerId to CustomerID. Any other member, such as
  ''' Customer or the ...IdString properties, throws NotSupportedException, so a property newly
  ''' meant for filtering needs a case here as well as in FilterArguments.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return "CustomerMobileProductAttributeId"
      Case "CustomerId"
        Return DISPLAY_FIELDNAME
      Case "ProduceIds"
        Return "ProduceIds"
      Case "VarietyIds"
        Return "VarietyIds"
      Case "ProductColourIds"
        Return "ProductColourIds"
      Case "GradeIds"
        Return "GradeIds"
      Case "ProductSizeIds"
        Return "ProductSizeIds"
      Case "HandlingUnitIds"
        Return "HandlingUnitIds"
      Case "PackTypeIds"
        Return "PackTypeIds"
      Case "BrandIDs"
        Return "BrandIDs"
      Case "ItemBrandIds"
        Return "ItemBrandIds"
      Case "FruitLabelIds"
        Return "FruitLabelIds"
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  ''' <summary>
  ''' Each property's setter registers a condition on TABLE_NAME through SetFilter with the given
  ''' operator and DbType, and its getter reads the stored value back through GetFilterValue,
  ''' falling back to 0, "", Date.MinValue or Nothing when none was set. The optional arithOperator
  ''' argument makes these indexed properties, which is why callers write .Id("&lt;&gt;") = 12;
  ''' omitting it means "=".
  ''' </summary>
  <System.Reflection.DefaultMember("Id")>
  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    ''' <summary>
    ''' Key filter. ValidateRecordUsingDatabase sets it with "&lt;&gt;" so that the record being
    ''' saved is excluded from its own duplicate count.
    ''' </summary>
    Public Property Id(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerMobileProductAttributeId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "CustomerMobileProductAttributeId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Customer filter on the CustomerID column, combined with Id in SaveCheckedListData and used
    ''' alone by the ByCustomerId helpers.
    ''' </summary>
    Public Property CustomerId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, CustomerMobileProductAttribute.DISPLAY_FIELDNAME, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, CustomerMobileProductAttribute.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Compares the whole stored comma-separated text as one AnsiString value, not individual ids:
    ''' with "=", a filter of "3,5" matches a row holding exactly "3,5" but not "5,3" or "3". The
    ''' nine other list filters below behave the same way.
    ''' </summary>
    Public Property ProduceIds(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ProduceIds", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ProduceIds", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property VarietyIds(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "VarietyIds", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "VarietyIds", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ProductColourIds(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ProductColourIds", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ProductColourIds", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property GradeIds(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "GradeIds", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "GradeIds", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ProductSizeIds(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeIds", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ProductSizeIds", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property HandlingUnitIds(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitIds", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "HandlingUnitIds", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property PackTypeIds(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeIds", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "PackTypeIds", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property BrandIDs(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "BrandIDs", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "BrandIDs", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ItemBrandIds(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ItemBrandIds", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ItemBrandIds", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property FruitLabelIds(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "FruitLabelIds", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "FruitLabelIds", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Date filter on DeletedDate; the helper methods further down always set it with "&gt;="
    ''' together with their own conditions.
    ''' </summary>
    Public Property DeletedDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Registers a from and to bound on DeletedDate in a single call through SetDateRange, which
    ''' decides how the bounds are applied.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Binary filter on the row version; IsTimeStampCurrent pairs it with an Id condition to ask
    ''' whether the stored stamp still matches.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(value As Byte())
        SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Every new FilterArguments carries a default DeletedDate parameter from construction.
    ''' RecordExists, OpenRecord, SaveCheckedListData, the duplicate check and the timestamp check
    ''' run ClearFilterParameters before adding their own conditions, while DeleteAllRecords, the
    ''' list methods and the ByCustomerId and ByDeletedDate helpers do not.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

  End Class

#End Region

  ''' <summary>
  ''' Column names as constants, plus the select text and name array the base class uses to load and
  ''' copy rows. Id and CustomerMobileProductAttributeId name the same column; ToArray lists only
  ''' the latter, giving fifteen names with no duplicate.
  ''' </summary>
  Public Class FieldNames
    Public Const Id = "CustomerMobileProductAttributeId"
    Public Const CustomerMobileProductAttributeId = "CustomerMobileProductAttributeId"
    Public Const CustomerId = CustomerMobileProductAttribute.DISPLAY_FIELDNAME
    Public Const ProduceIds = "ProduceIds"
    Public Const VarietyIds = "VarietyIds"
    Public Const ProductColourIds = "ProductColourIds"
    Public Const GradeIds = "GradeIds"
    Public Const ProductSizeIds = "ProductSizeIds"
    Public Const HandlingUnitIds = "HandlingUnitIds"
    Public Const PackTypeIds = "PackTypeIds"
    Public Const BrandIDs = "BrandIDs"
    Public Const ItemBrandIds = "ItemBrandIds"
    Public Const FruitLabelIds = "FruitLabelIds"
    Public Const DeletedDate = "DeletedDate"
    Public Const CreatedDateTime = "CreatedDateTime"
    Public Const ConcurTimeStamp = "ConcurTimeStamp"
    ''' <summary>
    ''' Select text returned by GetOpenRecordSelect; its column order matches ToArray and
    ''' mDataTableInit. A new column has to be added here, in ToArray, in mDataTableInit and in the
    ''' insert text and save parameters together.
    ''' </summary>
    Public Const OpenRecordSelect =
        "SELECT  CustomerMobileProductAttributeId" &
        ", CustomerID" &
        ", ProduceIds" &
        ", VarietyIds" &
        ", ProductColourIds" &
        ", GradeIds" &
        ", ProductSizeIds" &
        ", HandlingUnitIds" &
        ", PackTypeIds" &
        ", BrandIDs" &
        ", ItemBrandIds" &
        ", FruitLabelIds" &
        ", DeletedDate" &
        ", CreatedDateTime" &
        ", ConcurTimeStamp" &
        " FROM " & CustomerMobileProductAttribute.TABLE_NAME

    ''' <summary>
    ''' Used by GetFieldNames and InitDataRow to decide which columns are copied between rows, in
    ''' the same order as the table built by mDataTableInit.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {
        CustomerMobileProductAttributeId,
        CustomerId,
        ProduceIds,
        VarietyIds,
        ProductColourIds,
        GradeIds,
        ProductSizeIds,
        HandlingUnitIds,
        PackTypeIds,
        BrandIDs,
        ItemBrandIds,
        FruitLabelIds,
        DeletedDate,
        CreatedDateTime,
        ConcurTimeStamp
    }
    End Function

  End Class

#Region "Properties"

  ''' <summary>
  ''' Raw stored text of the produce list, for example "12,7". Unlike ProduceIds it catches nothing,
  ''' so a DBNull column makes CStr throw InvalidCastException. These ...IdString getters feed the
  ''' save parameters and the duplicate check, which therefore rely on the "" column default that
  ''' new rows get from mDataTableInit.
  ''' </summary>
  Public ReadOnly Property ProduceIdString As String
    Get
      Return CStr(mDataRow(FieldNames.ProduceIds))
    End Get
  End Property

  Public ReadOnly Property VarietyIdString As String
    Get
      Return CStr(mDataRow(FieldNames.VarietyIds))
    End Get
  End Property

  Public ReadOnly Property ProductColourIdString As String
    Get
      Return CStr(mDataRow(FieldNames.ProductColourIds))
    End Get
  End Property

  Public ReadOnly Property GradeIdString As String
    Get
      Return CStr(mDataRow(FieldNames.GradeIds))
    End Get
  End Property

  Public ReadOnly Property ProductSizeIdString As String
    Get
      Return CStr(mDataRow(FieldNames.ProductSizeIds))
    End Get
  End Property

  Public ReadOnly Property HandlingUnitIdString As String
    Get
      Return CStr(mDataRow(FieldNames.HandlingUnitIds))
    End Get
  End Property

  Public ReadOnly Property PackTypeIdString As String
    Get
      Return CStr(mDataRow(FieldNames.PackTypeIds))
    End Get
  End Property

  Public ReadOnly Property BrandIdString As String
    Get
      Return CStr(mDataRow(FieldNames.BrandIDs))
    End Get
  End Property

  Public ReadOnly Property ItemBrandIdString As String
    Get
      Return CStr(mDataRow(FieldNames.ItemBrandIds))
    End Get
  End Property

  Public ReadOnly Property FruitLabelIdString As String
    Get
      Return CStr(mDataRow(FieldNames.FruitLabelIds))
    End Get
  End Property

  ''' <summary>
  ''' Returns UniqueDescription, so lists and debug views show the customer id as text.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' Built from CustomerId alone: a row for customer 57 gives "57", and a new row still at the
  ''' column default gives "-1".
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim sb As New Text.StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      sb.Append(CustomerId.ToString)
      Return sb.ToString
    End Get
  End Property

  ''' <summary>
  ''' FindMember and DisplayMember both return the CustomerID column, while PrimaryKeyFieldName and
  ''' ValueMember return the key column, so bound lists show the customer id and hand back the row
  ''' key.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return FieldNames.CustomerMobileProductAttributeId
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return FieldNames.CustomerMobileProductAttributeId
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
  ''' A DBNull key reads as 0, which OpenRecord, RecordData and the rest of the class treat as "not
  ''' saved yet". Setting Nothing or DBNull stores DBNull rather than 0, and that still reads back
  ''' as 0.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow(FieldNames.CustomerMobileProductAttributeId)) Then
        Return 0
      Else
        Return mDataRow(FieldNames.CustomerMobileProductAttributeId)
      End If
    End Get
    Set(ByVal value As Object)
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow(FieldNames.CustomerMobileProductAttributeId) = System.DBNull.Value
      Else
        mDataRow(FieldNames.CustomerMobileProductAttributeId) = value
      End If
    End Set
  End Property


  ''' <summary>
  ''' The getter converts the stored Object to Integer implicitly, so a DBNull value fails the
  ''' conversion. The column default of -1 means a new row reports -1 until a customer is assigned.
  ''' ValidateRecord rejects only 0, so -1 is not caught there.
  ''' </summary>
  <DisplayName("Customer")> <RadPropertyKey(TABLE_NAME, CustomerMobileProductAttribute.DISPLAY_FIELDNAME)>
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Customer is required")> <UIHint("DDLCustomers")>
  <RadListFilter(True, 0)>
  Public Property CustomerId As Integer
    Get
      Return mDataRow(CustomerMobileProductAttribute.DISPLAY_FIELDNAME)
    End Get
    Set(ByVal value As Integer)
      mDataRow(CustomerMobileProductAttribute.DISPLAY_FIELDNAME) = value
    End Set
  End Property

  ''' <summary>
  ''' Lazily creates a Customer sharing mSysArgs and mDbTransaction, so the lookup runs inside the
  ''' same transaction as this object. Each read compares the cached ID with CustomerId: -1, the
  ''' column default for new rows, gives a blank customer through AddNew, and any other mismatch
  ''' reopens it. For example, with CustomerId 57 and a cached customer 12, OpenRecord(57) runs and
  ''' the same instance is returned loaded with 57.
  ''' </summary>
  Public ReadOnly Property Customer As Customer
    Get
      If _customer Is Nothing Then
        _customer = New Customer(mSysArgs, mDbTransaction)
        _customer.AddNew()
      End If
      With _customer
        If CInt(.ID) <> CustomerId Then
          If CustomerId = -1 Then
            .AddNew()
          Else
            Dim result = .OpenRecord(CustomerId)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
              ' The With block evaluated _customer before it is cleared, so .ClassNameAsWords in
              ' the message still reads from the failed instance; clearing the cache forces a
              ' fresh Customer on the next read.
              _customer = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _customer
    End Get
  End Property


  ''' <summary>
  ''' Parses the stored text into boxed integers: "12,7" splits into {"12","7"} and converts to {12,
  ''' 7}. Any failure is swallowed, so the getter does not throw: "" splits to {""}, which fails the
  ''' Integer conversion and yields an empty list, and DBNull fails the cast to String. Entries
  ''' converted before a bad one stay in the list. Each read returns a new list, so adding to it
  ''' changes nothing until the list is assigned back. The setter joins with commas and no spaces,
  ''' so {12, 7} stores "12,7", and Nothing throws from value.ToArray.
  ''' </summary>
  <DisplayName("Produce")> <RadPropertyKey(TABLE_NAME, FieldNames.ProduceIds)>
  <StringLength(100)> <Required(ErrorMessage:="Produce is required")>
  Public Property ProduceIds As List(Of Object)
    Get
      Dim results As New List(Of Object)
      Try
        Dim s = CType(mDataRow(FieldNames.ProduceIds), String)
        results.AddRange(s.Split(",").Select(Function(id) CType(id, Integer)).Cast(Of Object)())
      Catch ex As Exception
        'will return empty
      End Try
      Return results
    End Get
    Set(ByVal value As List(Of Object))
      mDataRow(FieldNames.ProduceIds) = String.Join(",", value.ToArray())
    End Set
  End Property


  ''' <summary>
  ''' Same text-to-list conversion as ProduceIds. Edits only reach the row when the whole list is
  ''' written back through the setter.
  ''' </summary>
  <DisplayName("Variety")> <RadPropertyKey(TABLE_NAME, FieldNames.VarietyIds)>
  <StringLength(100)> <Required(ErrorMessage:="Variety is required")>
  Public Property VarietyIds As List(Of Object)
    Get
      Dim results As New List(Of Object)
      Try
        Dim s = CType(mDataRow(FieldNames.VarietyIds), String)
        results.AddRange(s.Split(",").Select(Function(id) CType(id, Integer)).Cast(Of Object)())
      Catch ex As Exception
        'will return empty
      End Try
      Return results
    End Get
    Set(ByVal value As List(Of Object))
      mDataRow(FieldNames.VarietyIds) = String.Join(",", value.ToArray())
    End Set
  End Property


  ''' <summary>
  ''' Product colour ids; FetchList shows them through index 3 of
  ''' CustomerMobileProductAttributeIndex.
  ''' </summary>
  <DisplayName("Product Colour")> <RadPropertyKey(TABLE_NAME, FieldNames.ProductColourIds)>
  <StringLength(100)> <Required(ErrorMessage:="Product Colour is required")>
  Public Property ProductColourIds As List(Of Object)
    Get
      Dim results As New List(Of Object)
      Try
        Dim s = CType(mDataRow(FieldNames.ProductColourIds), String)
        results.AddRange(s.Split(",").Select(Function(id) CType(id, Integer)).Cast(Of Object)())
      Catch ex As Exception
        'will return empty
      End Try
      Return results
    End Get
    Set(ByVal value As List(Of Object))
      mDataRow(FieldNames.ProductColourIds) = String.Join(",", value.ToArray())
    End Set
  End Property


  ''' <summary>
  ''' Grade ids; an unparsable stored value reads as an empty or shortened list instead of raising
  ''' an error.
  ''' </summary>
  <DisplayName("Grade")> <RadPropertyKey(TABLE_NAME, FieldNames.GradeIds)>
  <StringLength(100)> <Required(ErrorMessage:="Grade is required")>
  Public Property GradeIds As List(Of Object)
    Get
      Dim results As New List(Of Object)
      Try
        Dim s = CType(mDataRow(FieldNames.GradeIds), String)
        results.AddRange(s.Split(",").Select(Function(id) CType(id, Integer)).Cast(Of Object)())
      Catch ex As Exception
        'will return empty
      End Try
      Return results
    End Get
    Set(ByVal value As List(Of Object))
      mDataRow(FieldNames.GradeIds) = String.Join(",", value.ToArray())
    End Set
  End Property


  ''' <summary>
  ''' Product size ids; FetchList passes this column with index 5 to the SQL code function.
  ''' </summary>
  <DisplayName("Product Size")> <RadPropertyKey(TABLE_NAME, FieldNames.ProductSizeIds)>
  <StringLength(100)> <Required(ErrorMessage:="Product Size is required")>
  Public Property ProductSizeIds As List(Of Object)
    Get
      Dim results As New List(Of Object)
      Try
        Dim s = CType(mDataRow(FieldNames.ProductSizeIds), String)
        results.AddRange(s.Split(",").Select(Function(id) CType(id, Integer)).Cast(Of Object)())
      Catch ex As Exception
        'will return empty
      End Try
      Return results
    End Get
    Set(ByVal value As List(Of Object))
      mDataRow(FieldNames.ProductSizeIds) = String.Join(",", value.ToArray())
    End Set
  End Property


  ''' <summary>
  ''' Handling unit ids; the setter stores "" for an empty list, which the getter reads back as an
  ''' empty list.
  ''' </summary>
  <DisplayName("Handling Unit")> <RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnitIds)>
  <StringLength(100)> <Required(ErrorMessage:="Handling Unit is required")>
  Public Property HandlingUnitIds As List(Of Object)
    Get
      Dim results As New List(Of Object)
      Try
        Dim s = CType(mDataRow(FieldNames.HandlingUnitIds), String)
        results.AddRange(s.Split(",").Select(Function(id) CType(id, Integer)).Cast(Of Object)())
      Catch ex As Exception
        'will return empty
      End Try
      Return results
    End Get
    Set(ByVal value As List(Of Object))
      mDataRow(FieldNames.HandlingUnitIds) = String.Join(",", value.ToArray())
    End Set
  End Property


  ''' <summary>
  ''' Pack type ids; compared as whole text with the other nine lists in the duplicate check.
  ''' </summary>
  <DisplayName("Pack Type")> <RadPropertyKey(TABLE_NAME, FieldNames.PackTypeIds)>
  <StringLength(100)> <Required(ErrorMessage:="Pack Type is required")>
  Public Property PackTypeIds As List(Of Object)
    Get
      Dim results As New List(Of Object)
      Try
        Dim s = CType(mDataRow(FieldNames.PackTypeIds), String)
        results.AddRange(s.Split(",").Select(Function(id) CType(id, Integer)).Cast(Of Object)())
      Catch ex As Exception
        'will return empty
      End Try
      Return results
    End Get
    Set(ByVal value As List(Of Object))
      mDataRow(FieldNames.PackTypeIds) = String.Join(",", value.ToArray())
    End Set
  End Property


  ''' <summary>
  ''' Brand ids; the column name is spelt BrandIDs here, in FieldNames and in the SQL text, so those
  ''' spellings must stay in step.
  ''' </summary>
  <DisplayName("Brand")> <RadPropertyKey(TABLE_NAME, FieldNames.BrandIDs)>
  <StringLength(100)> <Required(ErrorMessage:="Brand is required")>
  Public Property BrandIDs As List(Of Object)
    Get
      Dim results As New List(Of Object)
      Try
        Dim s = CType(mDataRow(FieldNames.BrandIDs), String)
        results.AddRange(s.Split(",").Select(Function(id) CType(id, Integer)).Cast(Of Object)())
      Catch ex As Exception
        'will return empty
      End Try
      Return results
    End Get
    Set(ByVal value As List(Of Object))
      mDataRow(FieldNames.BrandIDs) = String.Join(",", value.ToArray())
    End Set
  End Property


  ''' <summary>
  ''' Item brand ids, kept separate from BrandIDs and shown by FetchList with index 9.
  ''' </summary>
  <DisplayName("Item Brand")> <RadPropertyKey(TABLE_NAME, FieldNames.ItemBrandIds)>
  <StringLength(100)> <Required(ErrorMessage:="Item Brand is required")>
  Public Property ItemBrandIds As List(Of Object)
    Get
      Dim results As New List(Of Object)
      Try
        Dim s = CType(mDataRow(FieldNames.ItemBrandIds), String)
        results.AddRange(s.Split(",").Select(Function(id) CType(id, Integer)).Cast(Of Object)())
      Catch ex As Exception
        'will return empty
      End Try
      Return results
    End Get
    Set(ByVal value As List(Of Object))
      mDataRow(FieldNames.ItemBrandIds) = String.Join(",", value.ToArray())
    End Set
  End Property


  ''' <summary>
  ''' Fruit label ids, the last of the ten list columns; FetchList uses index 10 for it.
  ''' </summary>
  <DisplayName("Fruit Label")> <RadPropertyKey(TABLE_NAME, FieldNames.FruitLabelIds)>
  <StringLength(100)> <Required(ErrorMessage:="Fruit Label is required")>
  Public Property FruitLabelIds As List(Of Object)
    Get
      Dim results As New List(Of Object)
      Try
        Dim s = CType(mDataRow(FieldNames.FruitLabelIds), String)
        results.AddRange(s.Split(",").Select(Function(id) CType(id, Integer)).Cast(Of Object)())
      Catch ex As Exception
        'will return empty
      End Try
      Return results
    End Get
    Set(ByVal value As List(Of Object))
      mDataRow(FieldNames.FruitLabelIds) = String.Join(",", value.ToArray())
    End Set
  End Property


  ''' <summary>
  ''' The setter maps Nothing (Date.MinValue) to EmptyDateValue and keeps RecordIsDeleted in step:
  ''' any other date marks the record deleted, and assigning EmptyDateValue, as ReActivateRecord
  ''' does, clears the flag. The getter converts the stored Object implicitly, so DBNull would fail
  ''' there.
  ''' </summary>
  <DisplayName("Deleted Date")> <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate As Date
    Get
      Return mDataRow(FieldNames.DeletedDate)
    End Get
    Set(ByVal value As Date)
      If value = Nothing Then
        value = Torvovia.Interfaces.Constants.EmptyDateValue
      End If
      RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      mDataRow(FieldNames.DeletedDate) = value
    End Set
  End Property


  ''' <summary>
  ''' Read-only; a DBNull column returns Nothing, which for a Date is Date.MinValue. AddNew puts the
  ''' local DateTime.Now here, but the INSERT column list leaves CreatedDateTime out, so the stored
  ''' value is decided by the table and differs from the in-memory one until the record is reopened.
  ''' </summary>
  <DisplayName("Created Date Time")> <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime As Date
    Get
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
        Return Nothing
      Else
        Return mDataRow(FieldNames.CreatedDateTime)
      End If
    End Get
  End Property


  ''' <summary>
  ''' Holds the stamp from the last load or save, or Nothing while unsaved. An UPDATE sends it as
  ''' input to its WHERE clause, and SaveRecord replaces it with the value the database returns
  ''' afterwards.
  ''' </summary>
  <DisplayName("Concur Time Stamp")> <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp As Byte()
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


#End Region

#Region "Object Record Functions"

  ''' <summary>
  ''' Replaces mDataRow with a fresh row, so unsaved edits on this instance are dropped. mbIsNew
  ''' True and OldId 0 make the next save build an INSERT. SaveCheckedListData calls this once per
  ''' row it creates.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = CreateDataRow()
    mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
    mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub

  ''' <summary>
  '''   Must be overridden on every class
  ''' </summary>
  ''' <remarks>
  '''   Subclass must change the value of ay auto generated field.
  ''' </remarks>
  Public Overrides Sub Clone()
    ' The rest of the row is kept, including CreatedDateTime, DeletedDate and the old
    ' ConcurTimeStamp; the stamp does not reach the INSERT because that parameter is output-only
    ' for inserts.
    mbIsNew = True
    OldId = 0
    mDataRow("CustomerMobileProductAttributeId") = 0
  End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull gives False without a query. Otherwise the value goes through CInt, so non-numeric
  ''' input throws, and the lookup uses only the key after ClearFilterParameters.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    Else
      Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments()
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      Return RecordExists(filterArgs)
    End If
  End Function

  ''' <summary>
  ''' The template row comes from a freshly constructed instance's mDataTable, so it carries the
  ''' column defaults from mDataTableInit; the base overload then fills the passed row for the
  ''' ToArray columns. A whole new instance is built on every call.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    'Wish they actually just used the method from the DataTable
    Dim newRowDef As System.Data.DataRow = New CustomerMobileProductAttribute(mSysArgs, mDbTransaction).mDataTable.NewRow()
    InitDataRow(dataRow, newRowDef, FieldNames.ToArray())
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return CustomerMobileProductAttribute.FieldNames.ToArray()
  End Function

  ''' <summary>
  ''' CInt(value) of 0 returns BadData without a query; CInt(Nothing) is also 0, so a missing key
  ''' takes the same branch. Otherwise the record is loaded by a key-only filter.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
    If CInt(value) = 0 Then
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData, "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = CInt(value)
      End With
      Return OpenRecordByFilterArguments(filterArgs)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' saveReason is fixed from mbIsNew before anything runs, so broadcasts and the audit record
  ''' report Insert or Update as the object stood when the call began.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim result As Torvovia.Interfaces.IMethodResult
    Dim methodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()
    Dim saveReason As Torvovia.Interfaces.IObjectEvents.zalbeRexAction

    If mbIsNew Then
      saveReason = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert
    Else
      saveReason = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
    End If

    ' Local and Server clients hand the whole save to DalvaVanProvider. None of the validation,
    ' concurrency or ID handling below runs on that path.
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Server

        Dim mr As New Torvovia.Core.MethodResult

        ' The broadcast sends ID as the row holds it after the provider call returns.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
          If broadCastEvents Then Broadcast(saveReason, ID)
          mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
        Else
          mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
        End If

        result = mr


      Case Else
        ' Cleared first so that only a concurrency failure during this call leaves it True for the
        ' caller.
        ReOpenRequired = False
        'check if record already exists
        Dim errorList As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
        ' Adds the duplicate and timestamp errors to the same list as the field errors, so all are
        ' returned together. These checks run before the HasChanges test, so even an unchanged
        ' record can fail here.
        ValidateRecordUsingDatabase(errorList)
        If errorList.Count > 0 Then
          result = New Torvovia.Core.MethodResult(errorList)
        Else
          ' With nothing to write, OK is returned with no SQL, audit or broadcast, and mbIsNew and
          ' OldId stay as they were.
          If HasChanges = False Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
          End If

          Try
            Dim cmd As Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' The UPDATE matches only when ConcurTimeStamp still equals the stored stamp, so a row
            ' changed elsewhere after validation gives 0 rows. This returns before the audit and
            ' before any key or stamp is copied back; ReOpenRequired tells the caller to reload.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
              ReOpenRequired = True
              Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedConcurrencyCheck)
            End If


            'note if primary key is autoincrement etc then update the ID field. 
            If mbIsNew Then
              ' ReturnId comes from SCOPE_IDENTITY() in the insert batch; the update batch only
              ' echoes @WhereId, so it is copied into the row for inserts only.
              mDataRow(FieldNames.CustomerMobileProductAttributeId) =
                  CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
            End If

            ' The constant is non-empty, so the new stamp is always copied back, and the next
            ' UPDATE compares against it.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
              mDataRow(FieldNames.ConcurTimeStamp) =
                  mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If

            ' Order matters: audit, then AcceptChanges, then broadcast, and only afterwards OldId
            ' and mbIsNew are updated. Listeners reached by Broadcast still see mbIsNew True and
            ' the previous OldId after an insert.
            SaveRecordAudit(saveReason)
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(saveReason, ID)

            OldId = ID
            mbIsNew = False
            'if we get to here all OK
            methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK

          Catch ex As Exception
            ' Any exception in the block, including a failed conversion of ReturnId, becomes an
            ' error result, even if the row was already written to the database.
            methodResult = New Torvovia.Core.MethodResult("Error Saving Customer Mobile Product Attribute", ex)
          End Try

          result = methodResult

        End If
    End Select
    Return result
  End Function

  ''' <summary>
  ''' Keeps rows for one parent customer in step with a checked list: checked values missing for
  ''' that customer are inserted, unchecked values present for it are deleted. Local and Server
  ''' clients hand the whole job to DalvaVanProvider.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject,
                                                ByVal parentObjectTypeName As String, ByVal parentId As Object,
                                                ByVal checkedValues() As Object, ByVal unCheckedValues() As Object,
                                                ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

    Dim result As Torvovia.Interfaces.IMethodResult

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Server
        Dim methodResult As New Torvovia.Core.MethodResult()
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues,
                                                  unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then

          methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
        Else
          methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
        End If
        result = methodResult

      Case Else
        ' CInt(parentId) throws for a non-numeric parent before any row is written.
        Dim iParentId As Integer = CInt(parentId)
        Dim filterArgs As CustomerMobileProductAttribute.FilterArguments

        filterArgs = New CustomerMobileProductAttribute.FilterArguments
        With filterArgs
          ' For each checked value, the filter asks for a row with that key and this customer;
          ' when none exists, AddNew replaces this instance's row, CustomerId is set and the row
          ' is saved without broadcasts. The new row's key comes from the identity, the checked
          ' value is not written to any column, and the list columns keep their "" defaults.
          For i As Integer = 0 To checkedValues.Length - 1
            Dim iValue As Integer = CInt(checkedValues(i))

            .ClearFilterParameters()
            .CustomerId("=") = iParentId
            .Id("=") = iValue

            If Not RecordExists(filterArgs) Then
              AddNew()
              CustomerId = iParentId
              result = SaveRecord(False)
              ' The first failed save is returned at once; rows saved earlier in the loop remain.
              If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return result
            End If
          Next

          ' For each unchecked value, a row matching both the key and the customer is deleted
          ' through the base DeleteRecordsByFilterArguments, with broadcasts off and warnings
          ' ignored.
          For i As Integer = 0 To unCheckedValues.Length - 1
            Dim iValue As Integer = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .CustomerId("=") = iParentId
            .Id("=") = iValue

            If RecordExists(filterArgs) Then

              ' EnforceDelete stays True on this instance after the loop, which later changes
              ' DeleteRecord and GetDeleteFilterArguments.
              EnforceDelete = True
              result = DeleteRecordsByFilterArguments(filterArgs, False, True)


              If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return result
            End If
          Next
        End With

        result = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

    End Select

    Return result

  End Function

  Public Overrides ReadOnly Property HasChanges As Boolean
    Get
      Return MyBase.HasChanges

    End Get
  End Property

  ''' <summary>
  ''' The command is chosen by mbIsNew, while the stamp parameter direction is chosen by bIsInsert.
  ''' SaveRecord passes mbIsNew for both, and the two need to stay in step for the stamp to be
  ''' handled correctly.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                                ByVal bIsInsert As Boolean) As Data.Common.DbCommand
    Dim cmd As System.Data.Common.DbCommand
    If mbIsNew Then
      ' insert
      cmd = CreateInsertDbCommand(myDb)
    Else
      ' update
      cmd = CreateUpdateDbCommand(myDb)
    End If

    SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)

    Return cmd
  End Function

  Protected Overrides Function CreateInsertDbCommand(
      ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Data.Common.DbCommand

    Dim strSQL As New System.Text.StringBuilder
    strSQL.Append("INSERT INTO [dbo].[CustomerMobileProductAttribute](")
    strSQL.Append(DISPLAY_FIELDNAME)
    strSQL.Append(", ProduceIds")
    strSQL.Append(", VarietyIds")
    strSQL.Append(", ProductColourIds")
    strSQL.Append(", GradeIds")
    strSQL.Append(", ProductSizeIds")
    strSQL.Append(", HandlingUnitIds")
    strSQL.Append(", PackTypeIds")
    strSQL.Append(", BrandIDs")
    strSQL.Append(", ItemBrandIds")
    strSQL.Append(", FruitLabelIds")
    strSQL.Append(", DeletedDate")
    strSQL.Append(") VALUES(")
    strSQL.Append(" @CustomerID")
    strSQL.Append(", @ProduceIds")
    strSQL.Append(", @VarietyIds")
    strSQL.Append(", @ProductColourIds")
    strSQL.Append(", @GradeIds")
    strSQL.Append(", @ProductSizeIds")
    strSQL.Append(", @HandlingUnitIds")
    strSQL.Append(", @PackTypeIds")
    strSQL.Append(", @BrandIDs")
    strSQL.Append(", @ItemBrandIds")
    strSQL.Append(", @FruitLabelIds")
    strSQL.Append(", @DeletedDate")
    strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & CustomerMobileProductAttribute.TABLE_NAME & " WHERE " & FieldNames.CustomerMobileProductAttributeId & "= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(strSQL.ToString())
  End Function

  ''' <summary>
  ''' The SET clause comes from the inherited SaveRecordUpdateSQLGet. The WHERE clause needs both
  ''' the key and the old stamp to match. The trailing SELECT runs even when no row was updated, but
  ''' SaveRecord checks the row count first and never copies its values in that case.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(
    ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Data.Common.DbCommand


    Dim strSQL As New System.Text.StringBuilder
    strSQL.Append("UPDATE " & TABLE_NAME & " SET ")
    strSQL.Append(SaveRecordUpdateSQLGet())
    strSQL.Append(" WHERE CustomerMobileProductAttributeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE CustomerMobileProductAttributeId=@WhereId")

    Dim myDbCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)

    ' WhereId is OldId rather than ID, so the UPDATE targets the row last loaded or saved even
    ' when ID has been changed in memory.
    myDb.AddInParameter(myDbCmd, "WhereId", DbType.Int32, OldId)

    Return myDbCmd


  End Function

  ''' <summary>
  ''' Parameter names match the @ placeholders in the INSERT text and the SET clause. The ten text
  ''' values come from the ...IdString getters, which throw on a DBNull column. The command is cast
  ''' to SqlClient.SqlCommand, so this path needs the SQL Server provider, and a command of another
  ''' type makes the CType throw.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                    myDbCommand As Data.Common.DbCommand, bIsInsert As Boolean)


    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, CustomerId)
    myDb.AddInParameter(myDbCommand, FieldNames.ProduceIds, DbType.String, ProduceIdString)
    myDb.AddInParameter(myDbCommand, FieldNames.VarietyIds, DbType.String, VarietyIdString)
    myDb.AddInParameter(myDbCommand, FieldNames.ProductColourIds, DbType.String, ProductColourIdString)
    myDb.AddInParameter(myDbCommand, FieldNames.GradeIds, DbType.String, GradeIdString)
    myDb.AddInParameter(myDbCommand, FieldNames.ProductSizeIds, DbType.String, ProductSizeIdString)
    myDb.AddInParameter(myDbCommand, FieldNames.HandlingUnitIds, DbType.String, HandlingUnitIdString)
    myDb.AddInParameter(myDbCommand, FieldNames.PackTypeIds, DbType.String, PackTypeIdString)
    myDb.AddInParameter(myDbCommand, FieldNames.BrandIDs, DbType.String, BrandIdString)
    myDb.AddInParameter(myDbCommand, FieldNames.ItemBrandIds, DbType.String, ItemBrandIdString)
    myDb.AddInParameter(myDbCommand, FieldNames.FruitLabelIds, DbType.String, FruitLabelIdString)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
    Dim tsParameter As SqlClient.SqlParameter
    ' For an insert the stamp parameter only receives the new value; for an update it carries the
    ' current stamp into the WHERE clause and then receives the new one from the trailing SELECT.
    tsParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      tsParameter.Direction = ParameterDirection.Output
    Else
      tsParameter.Direction = ParameterDirection.InputOutput
      tsParameter.Value = Me.ConcurTimeStamp
    End If

    ' Receives the new identity after an insert or the echoed @WhereId after an update; SaveRecord
    ' reads it only for inserts.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


  End Sub

#End Region

#Region "Validation Methods"

  ''' <summary>
  ''' Only a CustomerId of 0 is rejected. A new row still at the -1 default passes, and the ten list
  ''' columns are not checked here despite their Required attributes.
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
    Dim errorList As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)


    If CustomerId = 0 Then errorList.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME,
        "Customer must be specified."))


    Return errorList

  End Function

  ''' <summary>
  ''' Counts other rows (Id &lt;&gt; ID, where a new record's ID is 0) with the same customer and
  ''' exactly the same ten text columns. For example, with row 8 holding customer 57 and Produce
  ''' "1,2", a new row with identical values counts 1 and gets "Record already exists.", while
  ''' Produce "2,1" counts as different.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

    Dim filterargs As New CustomerMobileProductAttribute.FilterArguments()

    With filterargs
      .ClearFilterParameters()

      .Id("<>") = ID
      .CustomerId("=") = CustomerId
      .ProduceIds("=") = ProduceIdString
      .VarietyIds("=") = VarietyIdString
      .ProductColourIds("=") = ProductColourIdString
      .GradeIds("=") = GradeIdString
      .ProductSizeIds("=") = ProductSizeIdString
      .HandlingUnitIds("=") = HandlingUnitIdString
      .PackTypeIds("=") = PackTypeIdString
      .BrandIDs("=") = BrandIdString
      .ItemBrandIds("=") = ItemBrandIdString
      .FruitLabelIds("=") = FruitLabelIdString

    End With

    If RecordCount(filterargs) > 0 Then
      errors.Add(New Torvovia.Core.ValidateRecordResult(
          FieldNames.CustomerMobileProductAttributeId, "Record already exists."))
    End If
    ' The timestamp check joins the same error list, so a concurrency conflict is reported as a
    ' validation error before any SQL write is attempted.
    If Not IsTimeStampCurrent() Then
      errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp,
          CustomerMobileProductAttribute.ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Looks up OldId together with the current stamp through the base overload; the constant is
  ''' non-empty, so the early True branch is not taken.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If FieldNames.ConcurTimeStamp.Length = 0 Then
      Return True
    Else

      Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments()
      With filterArgs
        .ClearFilterParameters()
        .Id("=") = OldId
        .ConcurTimeStamp("=") = Me.ConcurTimeStamp
      End With
      Return IsTimeStampCurrent(filterArgs)
    End If

  End Function

#End Region

#Region "Delete Methods"

  ''' <summary>
  ''' value.Equals(0) is True only for a boxed Integer zero; a Long 0 or the string "0" goes on to
  ''' the lookup. Local and Server clients hand the delete to DalvaVanProvider together with
  ''' EnforceDelete.
  ''' </summary>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim result As Torvovia.Interfaces.IMethodResult

    If value.Equals(0) Then
      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData,
          "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.CustomerMobileProductAttributeId & " has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Server
        Dim methodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then

          If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value) 'Should this be before the success (somehow)?
          methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
        Else
          methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
        End If

        result = methodResult

      Case Else
        Try
          ' OpenRecord loads the target into this instance's row, so any unsaved edits here are
          ' replaced.
          result = OpenRecord(value)

          ' A record whose DeletedDate is earlier than the server date is reported as OK without
          ' deleting, auditing or broadcasting, unless EnforceDelete is set.
          If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
          End If
          If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
            Return result
          End If

          ' DeleteRecordOK is always asked with ignoreWarnings True, whatever the caller passed;
          ' DeleteChildren then needs the value to convert to Integer.
          result = DeleteRecordOK(value, True)
          If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
            Return result
          End If

          result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
          If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
            Return result
          End If

          Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
          End With

          ' The delete command is built by the base CreateDeleteDbCommand from a key-only filter,
          ' and its row count is not checked, so a key with no row still reaches the OK result.
          Using cmd As Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
          End Using
          ' The flag, audit and broadcast follow the SQL delete, so listeners are told only after
          ' the command has run.
          RecordIsDeleted = True
          DeleteRecordAudit()

          If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)

          result = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
          ' A SqlException with this Number is turned into the foreign-key message built by
          ' CoreApplication. All other exceptions are wrapped with ClassNameToText.
          If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).
              Number = 547 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            result = New Torvovia.Core.MethodResult(
                "Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
          End If

        End Try
    End Select

    Return result
  End Function

  ''' <summary>
  ''' Starts as BadData. Local and Server clients let DalvaVanProvider fill the error and warning
  ''' text and decide the outcome. On the other path no lookup is made: the outcome depends on the
  ''' messages the new result already holds and on ignoreWarnings, which returns a fresh OK result.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim result As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData)
    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Server
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
        Else
          result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.BadData
        End If

      Case Else
        Dim name = ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then Return result

        If ignoreWarnings Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        If Len(result.WarningMessage) > 0 Then Return result

        result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK

    End Select

    Return result

  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean,
                                               ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) _
                                               As Torvovia.Interfaces.IMethodResult

    ' The instance handed to the base overload is built from mSysArgs alone, without
    ' mDbTransaction.
    Return DeleteRecordsByIds(New CustomerMobileProductAttribute(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

  End Function

  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    ' The new filter keeps only its constructor defaults, so the scope of "all" is set by the
    ' default DeletedDate parameter; broadcasts are off and warnings are not ignored.
    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)

  End Function

  ''' <summary>
  ''' No child tables are deleted here, so the result is always OK and the catch branch only wraps
  ''' an exception from building that result.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean,
                                              ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

    Try

      Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

    Catch ex As Exception

      Return New Torvovia.Core.MethodResult("Error deleting child records for " & ClassNameToText, ex)

    End Try


  End Function

  ''' <summary>
  ''' When EnforceDelete is set, ClearFilterParameters runs on the fresh filter before the caller
  ''' adds its conditions; otherwise the filter keeps what its constructor added, including the
  ''' default DeletedDate parameter.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As CustomerMobileProductAttribute.FilterArguments
    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function

  Public Function DeleteRecordsByCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) _
                                             As Torvovia.Interfaces.IMethodResult

    ' Deletes every row for one customer through the base DeleteRecordsByFilterArguments, with the
    ' filter scope depending on EnforceDelete as described for GetDeleteFilterArguments.
    Dim filterArgs As CustomerMobileProductAttribute.FilterArguments = GetDeleteFilterArguments()

    filterArgs.CustomerId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

  End Function

  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    Dim par As CustomerMobileProductAttribute
    Dim origDeletedDate As Date
    Dim result As Torvovia.Interfaces.IMethodResult
    ' The Integer length converts implicitly to Boolean, and the constant is non-empty, so the
    ' body always runs.
    If FieldNames.DeletedDate.Length Then
      ' A separate instance is used, so this object's row is untouched; a failed open or save is
      ' raised as InvalidOperationException.
      par = New CustomerMobileProductAttribute(mSysArgs, mDbTransaction)
      result = par.OpenRecord(value)
      If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
        'acessed when blank row in list
        Throw New InvalidOperationException(result.ErrorMessage)
      Else
        ' The child cut-off is one minute before the original deletion: a record deleted at 10:30
        ' passes 10:29 to ReActivateChildRecords.
        origDeletedDate = par.DeletedDate.AddMinutes(-1)
        par.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = par.SaveRecord()
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
          Throw New InvalidOperationException(result.ErrorMessage)
        Else
          ReActivateChildRecords(value, origDeletedDate)
        End If
      End If
    End If
  End Sub


  ''' <summary>
  ''' Empty because no child records are reactivated for this table.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
  End Sub
#End Region

#Region "List Methods Using LINQ"

  ''' <summary>
  ''' AsQueryable over an array gives an in-memory query, so any further Where or OrderBy runs on
  ''' objects after every matching row has been fetched and built.
  ''' </summary>
  Public Function CustomerMobileProductAttributes() As System.Linq.IQueryable(Of CustomerMobileProductAttribute)
    Return CustomerMobileProductAttributes(New CustomerMobileProductAttribute.FilterArguments)
  End Function

  ''' <summary>
  ''' Every returned row becomes its own instance through OpenRecordByDataRow, sharing mSysArgs and
  ''' mDbTransaction; the empty sortOrder leaves the row order to the database.
  ''' </summary>
  Private Function CustomerMobileProductAttributes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of CustomerMobileProductAttribute)

    Dim itemList As New List(Of CustomerMobileProductAttribute)()

    Const FetchSQL = "SELECT " & " CustomerMobileProductAttributeId, CustomerID, ProduceIds, VarietyIds, ProductColourIds, GradeIds, ProductSizeIds, HandlingUnitIds, PackTypeIds, BrandIDs, ItemBrandIds, FruitLabelIds, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & CustomerMobileProductAttribute.TABLE_NAME
    Dim data As System.Data.DataTable
    Dim item As CustomerMobileProductAttribute
    Dim sortOrder = String.Empty

    Using cmd As Data.Common.DbCommand =
             Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, FetchSQL, sortOrder)
      data = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    For Each row As System.Data.DataRow In data.Rows
      item = New CustomerMobileProductAttribute(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      itemList.Add(item)
    Next

    Return itemList.ToArray().AsQueryable()

  End Function

#End Region

#Region "ListAsDataTable Methods"

  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Return ListAsDataTable(New CustomerMobileProductAttribute.FilterArguments)
  End Function

  ''' <summary>
  ''' Local and Server clients use DalvaVanProvider. Otherwise only an empty OptionalStringArgument
  ''' is supported, and any other value throws NotImplementedException before a query is built.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    Dim Sql, OrderBy, WhereFilter, Group As String

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Server
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

      Case Else
        Select Case filterArgs.OptionalStringArgument
          Case ""
            Sql = LIST_SQL
            OrderBy = LIST_SQL_ORDER_BY
            Group = ""
          Case Else
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        WhereFilter = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using cmd As Data.Common.DbCommand =
                  Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, Sql, WhereFilter, OrderBy, Group)
          Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Select
  End Function

#End Region

#Region "FetchListForComboControl Methods"

  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return FetchListForComboControl(New CustomerMobileProductAttribute.FilterArguments)
  End Function

  ''' <summary>
  ''' This method does not branch on ClientType. The LEFT OUTER JOIN keeps rows whose CustomerID has
  ''' no matching Customer, showing them with a null Customer. The assignment SortOrder = "" is
  ''' replaced by the ORDER BY on the customer description before use.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    Dim SQL, SortOrder, WhereFilter, Group As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        Group = ""
        SortOrder = ""
        SQL = "SELECT " &
              " [dbo].[CustomerMobileProductAttribute].CustomerMobileProductAttributeId As [ID], " &
              "[dbo].[Customer].CustomerDescription AS [Customer]" &
              " FROM [dbo].[CustomerMobileProductAttribute] " &
              " LEFT OUTER JOIN [dbo].[Customer] ON [dbo].[CustomerMobileProductAttribute].CustomerID = [dbo].[Customer].CustomerID"

        SortOrder = " ORDER BY dbo.Customer.CustomerDescription ASC"


      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    WhereFilter = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, SQL, WhereFilter, SortOrder, Group)
  End Function

  'Perform a check to ensure no record with the same details exists in the datatable.
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    ' The empty array goes to GetMappedFieldNames, and the names it returns are the columns
    ' IsRecordUniqueInDataTable compares between the row and the table.
    Dim args() As String = {}
    args = GetMappedFieldNames(args)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, args)
  End Function

#End Region

#Region "FetchList Methods"

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
    ' An empty orderBySql leaves the sort order to the base FetchList.
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
  End Function

  ''' <summary>
  '''   Fetch a list of items with the option to override the sort field
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <param name="orderBySql">Use "Order by XYZ" to override the current sort field</param>
  ''' <returns></returns>
  ''' <remarks>
  ''' </remarks>
  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

    ' A Nothing filter is replaced by a new one carrying its constructor defaults. The INNER JOIN
    ' drops rows whose customer is missing. Each list column goes to
    ' fnGetCustomerMobileProductAttributeCode with its enum index, so ProductColourIds is passed
    ' with 3, and the result also carries CustomerID and the customer description.
    Dim sql, WhereFilter, Group As String

    If filterArgs Is Nothing Then
      filterArgs = New CustomerMobileProductAttribute.FilterArguments
    End If

    Select Case filterArgs.OptionalStringArgument
      Case "" 'Currently set this way to prevent errors with subqueries, may change this when sub queries in place.
        Group = ""

        sql = "SELECT [dbo].[CustomerMobileProductAttribute].CustomerMobileProductAttributeId AS [ID], dbo.Customer.CustomerID, dbo.Customer.CustomerDescription AS [Customer]" &
          String.Format(", [dbo].fnGetCustomerMobileProductAttributeCode({0}, ProduceIds) AS [Produce]", CInt(CustomerMobileProductAttributeIndex.Produce)) &
          String.Format(", [dbo].fnGetCustomerMobileProductAttributeCode({0}, VarietyIds) AS [Variety]", CInt(CustomerMobileProductAttributeIndex.Variety)) &
          String.Format(", [dbo].fnGetCustomerMobileProductAttributeCode({0}, ProductColourIds) AS [Product Colour]", CInt(CustomerMobileProductAttributeIndex.ProductColour)) &
          String.Format(", [dbo].fnGetCustomerMobileProductAttributeCode({0}, GradeIds) AS [Grade]", CInt(CustomerMobileProductAttributeIndex.Grade)) &
          String.Format(", [dbo].fnGetCustomerMobileProductAttributeCode({0}, ProductSizeIds) AS [Product Size]", CInt(CustomerMobileProductAttributeIndex.ProductSize)) &
          String.Format(", [dbo].fnGetCustomerMobileProductAttributeCode({0}, HandlingUnitIds) AS [Handling Unit]", CInt(CustomerMobileProductAttributeIndex.HandlingUnit)) &
          String.Format(", [dbo].fnGetCustomerMobileProductAttributeCode({0}, PackTypeIds) AS [Pack Type]", CInt(CustomerMobileProductAttributeIndex.PackType)) &
          String.Format(", [dbo].fnGetCustomerMobileProductAttributeCode({0}, BrandIDs) AS [Brand]", CInt(CustomerMobileProductAttributeIndex.Brand)) &
          String.Format(", [dbo].fnGetCustomerMobileProductAttributeCode({0}, ItemBrandIds) AS [Item Brand]", CInt(CustomerMobileProductAttributeIndex.ItemBrand)) &
          String.Format(", [dbo].fnGetCustomerMobileProductAttributeCode({0}, FruitLabelIds) AS [Fruit Label]", CInt(CustomerMobileProductAttributeIndex.FruitLabel)) &
          ", [dbo].[CustomerMobileProductAttribute].DeletedDate AS [Deleted Date], [dbo].[CustomerMobileProductAttribute].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CustomerMobileProductAttribute] " &
                                                          " INNER JOIN dbo.Customer ON [dbo].[CustomerMobileProductAttribute].[CustomerID] = dbo.Customer.[CustomerID]"
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    WhereFilter = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, sql, WhereFilter, orderBySql, Group)
  End Function

#End Region

#Region "FetchDataSet Method"

  ''' <summary>
  ''' Local and Server clients use DalvaVanProvider; on any other client no fetch name is supported,
  ''' so every call throws NotImplementedException naming the fetch and the type.
  ''' </summary>
  Public Overrides Function FetchDataSet(ByVal fetchName As String,
                                         ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Server
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

      Case Else
        Select Case fetchName
          Case Else
            Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Select

  End Function

#End Region

#Region "Perform Generic Methods"

  ''' <summary>
  ''' On the non-provider path no method name is supported: the call returns False with the message
  ''' in errmsg instead of throwing.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Server
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

      Case Else
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select

    End Select

  End Function

  ''' <summary>
  ''' Same rule for the DataSet overload: only DalvaVanProvider can carry out an operation, and
  ''' other clients get False and errMsg.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Local, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Server
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select

    End Select

  End Function

#End Region

#Region "List As List Of Objects"

  Public Function ListAsCustomerMobileProductAttributes() As List(Of CustomerMobileProductAttribute)
    ' Passes a Nothing filter, leaving its handling to CreateCommand, and returns a List rather
    ' than an IQueryable.
    Return ListAsCustomerMobileProductAttributes(CType(Nothing, Torvovia.Interfaces.IFilterArguments))
  End Function

  Private Function ListAsCustomerMobileProductAttributes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of CustomerMobileProductAttribute)
    Dim itemList As New List(Of CustomerMobileProductAttribute)()

    Const FetchSQL = "SELECT " & " CustomerMobileProductAttributeId, CustomerID, ProduceIds, VarietyIds, ProductColourIds, GradeIds, ProductSizeIds, HandlingUnitIds, PackTypeIds, BrandIDs, ItemBrandIds, FruitLabelIds, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM " & CustomerMobileProductAttribute.TABLE_NAME
    Dim data As System.Data.DataTable
    Dim item As CustomerMobileProductAttribute
    Dim sortOrder As String = String.Empty

    Using cmd As Data.Common.DbCommand =
             Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, FetchSQL, sortOrder)
      data = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    For Each row As System.Data.DataRow In data.Rows
      item = New CustomerMobileProductAttribute(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      itemList.Add(item)
    Next

    Return itemList
  End Function

  Public Function ListAsCustomerMobileProductAttributesWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of CustomerMobileProductAttribute)
    Dim itemList As New List(Of CustomerMobileProductAttribute)
    ' Columns come from FetchListWithProperties for the requested property names, and each row is
    ' loaded into its own instance through OpenRecordByDataRow.
    Dim data = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
    Dim item As CustomerMobileProductAttribute
    For Each row As DataRow In data.Rows
      item = New CustomerMobileProductAttribute(mSysArgs, mDbTransaction)
      item.OpenRecordByDataRow(row)
      itemList.Add(item)
    Next
    Return itemList
  End Function
  ''' <summary>
  ''' Combines CustomerId = value with DeletedDate &gt;= deletedDate on top of the constructor
  ''' defaults and returns the in-memory IQueryable of CustomerMobileProductAttributes.
  ''' </summary>
  Public Function CustomerMobileProductAttributesByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of CustomerMobileProductAttribute)


    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate

    filterArgs.CustomerId("=") = value

    Return CustomerMobileProductAttributes(filterArgs)

  End Function


  ''' <summary>
  ''' Same filter as CustomerMobileProductAttributesByCustomerId, returned as the ListAsDataTable
  ''' shape, so LIST_SQL and the provider rules apply.
  ''' </summary>
  Public Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable


    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate

    filterArgs.CustomerId("=") = value

    Return ListAsDataTable(filterArgs)

  End Function

  ''' <summary>
  ''' Same filter, returned as a List built by the private ListAsCustomerMobileProductAttributes
  ''' overload.
  ''' </summary>
  Public Function ListAsCustomerMobileProductAttributesByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomerMobileProductAttribute)


    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate

    filterArgs.CustomerId("=") = value

    Return ListAsCustomerMobileProductAttributes(filterArgs)

  End Function


  ''' <summary>
  ''' Same filter, returned as the combo table with the joined customer description.
  ''' </summary>
  Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable


    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate

    filterArgs.CustomerId("=") = value

    Return FetchListForComboControl(filterArgs)


  End Function

  ''' <summary>
  ''' DeletedDate &gt;= value alone, returned as an in-memory IQueryable.
  ''' </summary>
  Public Function CustomerMobileProductAttributesByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of CustomerMobileProductAttribute)


    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return CustomerMobileProductAttributes(filterArgs)

  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable


    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return ListAsDataTable(filterArgs)

  End Function

  Public Function ListAsCustomerMobileProductAttributesByDeletedDate(ByVal value As Date) As List(Of CustomerMobileProductAttribute)


    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return ListAsCustomerMobileProductAttributes(filterArgs)

  End Function


  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable


    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return FetchListForComboControl(filterArgs)


  End Function

  ''' <summary>
  ''' Counts through the base RecordCount with the customer and DeletedDate conditions;
  ''' RecordCountByDeletedDate below uses the date condition alone.
  ''' </summary>
  Public Function RecordCountByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As Integer


    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate

    filterArgs.CustomerId("=") = value

    Return RecordCount(filterArgs)


  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer


    Dim filterArgs As New CustomerMobileProductAttribute.FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return RecordCount(filterArgs)


  End Function

#End Region

#Region "Constructors"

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
  ''' After the base setup, sets ClassNameAsWords, which appears in DeleteRecord's BadData message,
  ''' and UsesDeletedDate, which marks this type as soft-deleting through DeletedDate.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = ClassNameToText
    Me.UsesDeletedDate = True
  End Sub

#End Region
  'For decoupling the data as much as possible from the sysArgs
  'existing connections held by dictionary should remain as a hangover from decouplement a startup initialization
#Region "Decouple Data Restructure"

  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function

  ''' <summary>
  ''' The getter flattens mDataRow into a dictionary. The setter creates a row when none exists,
  ''' copies the dictionary in, and only then derives OldId, mbIsNew and RecordIsDeleted from the
  ''' copied values, so these flags always describe the incoming data.
  ''' </summary>
  Public Overrides Property RecordData As Dictionary(Of Object, Object)
    Get

      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get

    Set(value As Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID
      ' An incoming key of 42 gives OldId 42 and mbIsNew False, so the next save is an UPDATE of
      ' row 42; a key of 0 makes it an INSERT.
      mbIsNew = CInt(mDataRow(FieldNames.CustomerMobileProductAttributeId)) = 0
      RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
    End Set
  End Property


#End Region


#Region "Datatable Columns"
  ''' <summary>
  ''' Column types and defaults here decide how a new row behaves before anything is assigned.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()

    mDataTable = New DataTable

    With mDataTable
      ' Default 0 reads as "not saved" through ID and OpenRecord.
      Dim colCustomerMobileProductAttributeId As New DataColumn("CustomerMobileProductAttributeId", GetType(Integer)) With {
      .DefaultValue = 0
    }

      .Columns.Add(colCustomerMobileProductAttributeId)

      ' Default -1 selects the AddNew branch of the Customer property and is not rejected by
      ' ValidateRecord.
      Dim colCustomerId As New DataColumn(CustomerMobileProductAttribute.DISPLAY_FIELDNAME, GetType(Integer)) With {
      .DefaultValue = -1
    }

      .Columns.Add(colCustomerId)

      ' "" defaults let the list getters return empty lists and the ...IdString getters return ""
      ' instead of failing on DBNull; the nine list columns below share this default.
      Dim colProduceIds As New DataColumn("ProduceIds", GetType(String)) With {
      .DefaultValue = ""
    }

      .Columns.Add(colProduceIds)

      Dim colVarietyIds As New DataColumn("VarietyIds", GetType(String)) With {
      .DefaultValue = ""
    }

      .Columns.Add(colVarietyIds)

      Dim colProductColourIds As New DataColumn("ProductColourIds", GetType(String)) With {
      .DefaultValue = ""
    }

      .Columns.Add(colProductColourIds)

      Dim colGradeIds As New DataColumn("GradeIds", GetType(String)) With {
      .DefaultValue = ""
    }

      .Columns.Add(colGradeIds)

      Dim colProductSizeIds As New DataColumn("ProductSizeIds", GetType(String)) With {
      .DefaultValue = ""
    }

      .Columns.Add(colProductSizeIds)

      Dim colHandlingUnitIds As New DataColumn("HandlingUnitIds", GetType(String)) With {
      .DefaultValue = ""
    }

      .Columns.Add(colHandlingUnitIds)

      Dim colPackTypeIds As New DataColumn("PackTypeIds", GetType(String)) With {
      .DefaultValue = ""
    }

      .Columns.Add(colPackTypeIds)

      Dim colBrandIDs As New DataColumn("BrandIDs", GetType(String)) With {
      .DefaultValue = ""
    }

      .Columns.Add(colBrandIDs)

      Dim colItemBrandIds As New DataColumn("ItemBrandIds", GetType(String)) With {
      .DefaultValue = ""
    }

      .Columns.Add(colItemBrandIds)

      Dim colFruitLabelIds As New DataColumn("FruitLabelIds", GetType(String)) With {
      .DefaultValue = ""
    }

      .Columns.Add(colFruitLabelIds)

      ' New rows start with EmptyDateValue, which the DeletedDate setter and RecordData treat as
      ' "not deleted".
      Dim colDeletedDate As New DataColumn("DeletedDate", GetType(Date)) With {
      .DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
    }

      .Columns.Add(colDeletedDate)

      ' No default, so the column holds DBNull until AddNew or a load fills it; the
      ' CreatedDateTime getter handles that case.
      Dim colCreatedDateTime As New DataColumn("CreatedDateTime", GetType(Date))


      .Columns.Add(colCreatedDateTime)

      ' Nothing as default leaves the stamp empty until a load or an insert returns one.
      Dim colConcurTimeStamp As New DataColumn("ConcurTimeStamp", GetType(Byte())) With {
      .DefaultValue = Nothing
    }

      .Columns.Add(colConcurTimeStamp)

    End With
  End Sub

#End Region

  ''' <summary>
  ''' Values passed as the first argument to fnGetCustomerMobileProductAttributeCode in FetchList;
  ''' changing a number changes what that function receives for the matching column.
  ''' </summary>
  Enum CustomerMobileProductAttributeIndex
    Produce = 1
    Variety = 2
    ProductColour = 3
    Grade = 4
    ProductSize = 5
    HandlingUnit = 6
    PackType = 7
    Brand = 8
    ItemBrand = 9
    FruitLabel = 10

  End Enum

  Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
    Dim s As String
    If Not codes Is Nothing Then
      s = String.Join(", ", codes)
      If Len(s) > 0 Then
        s = "Variety = (" & s & ")"
      End If
    Else
      s = String.Empty
    End If
  End Sub
End Class
