' Reads rows of the database view dbo.vw_PalletTipData into a DataTable, narrowed by filters that
' a caller builds on the nested FilterArguments class. A caller constructs the outer class with
' system arguments and a transaction, sets filter properties on a FilterArguments instance, and
' passes it to ListAsDataTable. That method turns the filters into a WHERE clause and runs one
' SELECT over all 38 view columns through CreateCommand and ExecuteDataTable.
' GetPropertysFieldName, the filter setters and FieldNames all carry the same 38 column names,
' several of them spelled with an upper-case "ID" ending. The column-index enum and
' FieldNames.ToArray follow the SELECT's column order, so adding, removing or reordering a column
' means editing every one of these lists together.
Imports System.Data.Common
Imports System.Reflection
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' The DataContract attribute opts the type into data-contract serialization, but no member here
''' carries DataMember. The class holds only query context and exposes no per-row properties of its
''' own.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class vw_PalletTipData

  ''' <summary>
  ''' System arguments handed to CreateCommand and ExecuteDataTable on every query; only the
  ''' constructor sets them.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Transaction that the commands are created under, shared with the caller. Nothing in this class
  ''' commits, rolls back or disposes it, so its lifetime stays with whoever passed it in.
  ''' </summary>
  Private mdbTransaction As DbTransaction

  ''' <summary>
  ''' Every FilterArguments setter and getter passes this name as the table key. The SELECT text in
  ''' ListAsDataTable spells the view out itself, so changing this constant alone does not change
  ''' the query's FROM target.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_PalletTipData"

  ''' <summary>
  ''' Maps a member's Name to the view column it filters on, for building filter expressions from
  ''' member metadata. Most names map to themselves, but seven differ only in the casing of their Id
  ''' suffix: a member named PackId yields "PackID", and PackrunId yields "PackrunID". A Nothing
  ''' member fails on m.Name with a NullReferenceException before any matching happens.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Dim result As String
    Select Case m.Name
      Case "InwardsProduct"
        result = "InwardsProduct"
      Case "IsRegrade"
        result = "IsRegrade"
      Case "PalletStatusId"
        result = "PalletStatusId"
      Case "PalletTypeId"
        result = "PalletTypeId"
      Case "PalletNumber"
        result = "PalletNumber"
      Case "PalletId"
        result = "PalletId"
      Case "FullPalletNumber"
        result = "FullPalletNumber"
      Case "FacilityId"
        result = "FacilityId"
      Case "SortOrder"
        result = "SortOrder"
      Case "AllocatedPackrunId"
        result = "AllocatedPackrunId"
      Case "InwardsReceiptId"
        result = "InwardsReceiptId"
      ' First of the seven entries whose column spelling differs from the member name. These
      ' strings must match the spelling used in FilterArguments and FieldNames.
      Case "PackId"
        result = "PackID"
      Case "PackNumber"
        result = "PackNumber"
      Case "PackedOnDate"
        result = "PackedOnDate"
      Case "BestBeforeDate"
        result = "BestBeforeDate"
      Case "PackStatusId"
        result = "PackStatusID"
      Case "PackProductId"
        result = "PackProductId"
      Case "PackJobId"
        result = "PackJobID"
      Case "PlantingId"
        result = "PlantingID"
      Case "PackedOrderLineId"
        result = "PackedOrderLineID"
      Case "WriteOffValue"
        result = "WriteOffValue"
      Case "Reprint"
        result = "Reprint"
      Case "Contract"
        result = "Contract"
      Case "PackFacility"
        result = "PackFacility"
      Case "Weight"
        result = "Weight"
      Case "BatchId"
        result = "BatchId"
      Case "DisplayUntilDate"
        result = "DisplayUntilDate"
      Case "ReasonForLossId"
        result = "ReasonForLossID"
      Case "SupplierId"
        result = "SupplierId"
      Case "VarietyId"
        result = "VarietyId"
      Case "VarietyDescription"
        result = "VarietyDescription"
      Case "ProduceId"
        result = "ProduceId"
      Case "ProduceDescription"
        result = "ProduceDescription"
      Case "ProductId"
        result = "ProductId"
      Case "HarvestDate"
        result = "HarvestDate"
      Case "PackrunId"
        result = "PackrunID"
      Case "SupplierDescription"
        result = "SupplierDescription"
      Case "FairTrade"
        result = "FairTrade"
      ' Reached for any member without a matching column. Adding a view column therefore needs a
      ' new Case here as well as entries in the SELECT text and FieldNames.
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    ' Every Case branch assigns result before this point, because Case Else throws instead of
    ' falling through.
    Return result
  End Function

  ''' <summary>
  ''' Returns the runtime type name, so a derived class would report its own name rather than
  ''' "vw_PalletTipData".
  ''' </summary>
  Public Overrides Function toString() As String
    Return Me.GetType.Name
  End Function

  ''' <summary>
  ''' Exposes TABLE_NAME through an instance, for callers holding an object rather than the type.
  ''' </summary>
  Public ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Runs one query over the view and returns all matching rows as a DataTable. filterArgs feeds
  ''' the WHERE clause and is also passed to CreateCommand alongside it.
  ''' </summary>
  Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

    ' Both this and orderBy stay empty, so no extra field list or ordering text is handed to
    ' CreateCommand from here.
    Dim fieldNames As String = String.Empty
    Dim orderBy As String = String.Empty

    ' Every column is qualified with dbo.vw_PalletTipData and listed in the same order as
    ' ListAsDataTableColumnIndex and FieldNames.ToArray. Column N of the returned table therefore
    ' matches enum value N; for example, index 11 is PackID.
    Const select_fld As String = "SELECT  dbo.vw_PalletTipData.InwardsProduct, dbo.vw_PalletTipData.IsRegrade, dbo.vw_PalletTipData.PalletStatusId, dbo.vw_PalletTipData.PalletTypeId, dbo.vw_PalletTipData.PalletNumber, dbo.vw_PalletTipData.PalletId, dbo.vw_PalletTipData.FullPalletNumber, dbo.vw_PalletTipData.FacilityId, dbo.vw_PalletTipData.SortOrder, dbo.vw_PalletTipData.AllocatedPackrunId, dbo.vw_PalletTipData.InwardsReceiptId, dbo.vw_PalletTipData.PackID, dbo.vw_PalletTipData.PackNumber, dbo.vw_PalletTipData.PackedOnDate, dbo.vw_PalletTipData.BestBeforeDate, dbo.vw_PalletTipData.PackStatusID, dbo.vw_PalletTipData.PackProductId, dbo.vw_PalletTipData.PackJobID, dbo.vw_PalletTipData.PlantingID, dbo.vw_PalletTipData.PackedOrderLineID, dbo.vw_PalletTipData.WriteOffValue, dbo.vw_PalletTipData.Reprint, dbo.vw_PalletTipData.Contract, dbo.vw_PalletTipData.PackFacility, dbo.vw_PalletTipData.Weight, dbo.vw_PalletTipData.BatchId, dbo.vw_PalletTipData.DisplayUntilDate, dbo.vw_PalletTipData.ReasonForLossID, dbo.vw_PalletTipData.SupplierId, dbo.vw_PalletTipData.VarietyId, dbo.vw_PalletTipData.VarietyDescription, dbo.vw_PalletTipData.ProduceId, dbo.vw_PalletTipData.ProduceDescription, dbo.vw_PalletTipData.ProductId, dbo.vw_PalletTipData.HarvestDate, dbo.vw_PalletTipData.PackrunID, dbo.vw_PalletTipData.SupplierDescription, dbo.vw_PalletTipData.FairTrade FROM dbo.vw_PalletTipData"
    ' Built before the Try, so an exception raised while turning the filters into SQL reaches the
    ' caller with its own type rather than being rewrapped below.
    Dim whereClause As String = CreateWhereFromArrayList(filterArgs)

    Try
      ' The Using block disposes the command on both paths: after ExecuteDataTable returns and
      ' when it throws.
      Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, select_fld, whereClause, fieldNames, orderBy)
        Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
    Catch ex As Exception
      ' Any failure while creating or running the command reaches the caller as a plain Exception
      ' carrying only the original message. The original type, stack trace and inner exception are
      ' not attached, so callers cannot catch a specific provider exception here.
      Throw New Exception(ex.Message)
    End Try

  End Function

  ''' <summary>
  ''' Only stores the two arguments; nothing is opened or checked, so a bad argument first shows up
  ''' when ListAsDataTable runs.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  ''' <summary>
  ''' Collects filter conditions for the view through BaseFilterArguments. Each setter records one
  ''' condition keyed by TABLE_NAME and a column name, together with the DbType for its parameter.
  ''' The optional arithOperator is the comparison operator, "=" unless given, and only setters use
  ''' it; getters ignore it. Each getter passes a fallback of 0, False, "" or DateTime.MinValue as
  ''' the last argument to GetFilterValue.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Sets a list filter on PalletNumber as AnsiString. Unlike the integer list setters, it passes
    ''' no extra name arguments to SetFilter. It has no getter, so the list cannot be read back
    ''' through this class.
    ''' </summary>
    Public WriteOnly Property PalletNumbers(Optional ByVal arithOperator As String = "=") As List(Of String)
      Set(ByVal Value As List(Of String))
        SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, Value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Boolean filters use DbType.Boolean. Because the getter's fallback is False, reading False
    ''' does not show whether the filter was set to False or never set.
    ''' </summary>
    Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "InwardsProduct", False)
      End Get
      Set(ByVal Value As Boolean)
        ' Passing a different arithOperator, such as "<>", changes only the comparison stored for
        ' this column; the value stays Boolean.
        SetFilter(TABLE_NAME, "InwardsProduct", DbType.Boolean, Value, arithOperator)
      End Set
    End Property

    Public Property IsRegrade(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsRegrade", False)
      End Get
      Set(ByVal Value As Boolean)
        SetFilter(TABLE_NAME, "IsRegrade", DbType.Boolean, Value, arithOperator)
      End Set
    End Property

    Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' A getter result of 0 can mean either an unset filter or a filter on status 0.
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletStatusId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PalletStatusId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Plural setters filter the same column as their singular counterpart with a list of values,
    ''' passing the plural property name twice as the last two SetFilter arguments, and they are
    ''' write-only. No plural form exists for the Boolean, Decimal or text properties, or for
    ''' SortOrder and PackFacility.
    ''' </summary>
    Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "PalletStatusId", DbType.Int32, Value, arithOperator, "PalletStatusIds", "PalletStatusIds")
      End Set
    End Property

    Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, Value, arithOperator, "PalletTypeIds", "PalletTypeIds")
      End Set
    End Property

    ''' <summary>
    ''' Text columns are sent as DbType.AnsiString, the non-Unicode string parameter type.
    ''' </summary>
    Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Falls back to "" when nothing is stored, the same result as filtering on an empty pallet
        ' number.
        Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, Value, arithOperator)
      End Set
    End Property

    Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator, "PalletIds", "PalletIds")
      End Set
    End Property

    Public Property FullPalletNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "FullPalletNumber", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "FullPalletNumber", DbType.AnsiString, Value, arithOperator)
      End Set
    End Property

    Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, Value, arithOperator, "FacilityIds", "FacilityIds")
      End Set
    End Property

    Public Property SortOrder(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "SortOrder", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "SortOrder", DbType.Int32, Value, arithOperator)
      End Set
    End Property

    Public Property AllocatedPackrunId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "AllocatedPackrunId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "AllocatedPackrunId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property AllocatedPackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "AllocatedPackrunId", DbType.Int32, Value, arithOperator, "AllocatedPackrunIds", "AllocatedPackrunIds")
      End Set
    End Property

    Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, Value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
      End Set
    End Property

    ''' <summary>
    ''' The column key is "PackID", matching the view's spelling and GetPropertysFieldName rather
    ''' than the property's own casing. The other ID-suffixed columns below follow the same pattern.
    ''' </summary>
    Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackID", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PackID", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "PackID", DbType.Int32, Value, arithOperator, "PackIds", "PackIds")
      End Set
    End Property

    Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "PackNumber", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "PackNumber", DbType.AnsiString, Value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Compares dates with a single operator; for example, setting PackedOnDate("&gt;=") stores one
    ''' lower bound. A getter result of DateTime.MinValue stands for no stored value.
    ''' </summary>
    Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "PackedOnDate", DateTime.MinValue)
      End Get
      Set(ByVal Value As DateTime)
        SetFilter(TABLE_NAME, "PackedOnDate", DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets a from/to pair on PackedOnDate through SetDateRange instead of SetFilter, so no
    ''' arithOperator is involved. BestBeforeDate, DisplayUntilDate and HarvestDate are the only
    ''' other columns with this range helper.
    ''' </summary>
    Public Sub PackedOnDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
    End Sub


    Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "BestBeforeDate", DateTime.MinValue)
      End Get
      Set(ByVal Value As DateTime)
        SetFilter(TABLE_NAME, "BestBeforeDate", DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    Public Sub BestBeforeDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, "BestBeforeDate", fromDate, toDate)
    End Sub


    Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackStatusID", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PackStatusID", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PackStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "PackStatusID", DbType.Int32, Value, arithOperator, "PackStatusIds", "PackStatusIds")
      End Set
    End Property

    Public Property PackProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackProductId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PackProductId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PackProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "PackProductId", DbType.Int32, Value, arithOperator, "PackProductIds", "PackProductIds")
      End Set
    End Property

    Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackJobID", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PackJobID", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "PackJobID", DbType.Int32, Value, arithOperator, "PackJobIds", "PackJobIds")
      End Set
    End Property

    Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PlantingID", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PlantingID", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "PlantingID", DbType.Int32, Value, arithOperator, "PlantingIds", "PlantingIds")
      End Set
    End Property

    Public Property PackedOrderLineId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackedOrderLineID", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PackedOrderLineID", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PackedOrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "PackedOrderLineID", DbType.Int32, Value, arithOperator, "PackedOrderLineIds", "PackedOrderLineIds")
      End Set
    End Property

    ''' <summary>
    ''' Decimal filters use DbType.Decimal. The getter's fallback of 0 is also a possible filter
    ''' value.
    ''' </summary>
    Public Property WriteOffValue(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, "WriteOffValue", 0)
      End Get
      Set(ByVal Value As Decimal)
        SetFilter(TABLE_NAME, "WriteOffValue", DbType.Decimal, Value, arithOperator)
      End Set
    End Property

    Public Property Reprint(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "Reprint", False)
      End Get
      Set(ByVal Value As Boolean)
        SetFilter(TABLE_NAME, "Reprint", DbType.Boolean, Value, arithOperator)
      End Set
    End Property

    Public Property Contract(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "Contract", False)
      End Get
      Set(ByVal Value As Boolean)
        SetFilter(TABLE_NAME, "Contract", DbType.Boolean, Value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' PackFacility is filtered as a single Int32 and has no list counterpart, unlike FacilityId.
    ''' </summary>
    Public Property PackFacility(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackFacility", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PackFacility", DbType.Int32, Value, arithOperator)
      End Set
    End Property

    Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0)
      End Get
      Set(ByVal Value As Decimal)
        SetFilter(TABLE_NAME, "Weight", DbType.Decimal, Value, arithOperator)
      End Set
    End Property

    Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "BatchId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "BatchId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "BatchId", DbType.Int32, Value, arithOperator, "BatchIds", "BatchIds")
      End Set
    End Property

    ''' <summary>
    ''' DisplayUntilDate follows the same single-value and range pattern as PackedOnDate.
    ''' </summary>
    Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "DisplayUntilDate", DateTime.MinValue)
      End Get
      Set(ByVal Value As DateTime)
        SetFilter(TABLE_NAME, "DisplayUntilDate", DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    Public Sub DisplayUntilDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, "DisplayUntilDate", fromDate, toDate)
    End Sub


    Public Property ReasonForLossId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "ReasonForLossID", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "ReasonForLossID", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property ReasonForLossIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "ReasonForLossID", DbType.Int32, Value, arithOperator, "ReasonForLossIds", "ReasonForLossIds")
      End Set
    End Property

    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, Value, arithOperator, "SupplierIds", "SupplierIds")
      End Set
    End Property

    Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, Value, arithOperator, "VarietyIds", "VarietyIds")
      End Set
    End Property

    Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, Value, arithOperator)
      End Set
    End Property

    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, Value, arithOperator, "ProduceIds", "ProduceIds")
      End Set
    End Property

    Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, Value, arithOperator)
      End Set
    End Property

    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "ProductId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "ProductId", DbType.Int32, Value, arithOperator, "ProductIds", "ProductIds")
      End Set
    End Property

    Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate", DateTime.MinValue)
      End Get
      Set(ByVal Value As DateTime)
        SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
    End Sub


    ''' <summary>
    ''' Keyed on "PackrunID", whereas AllocatedPackrunId above keeps the lower-case "Id" spelling;
    ''' the two are separate columns.
    ''' </summary>
    Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunID", 0)
      End Get
      Set(ByVal Value As Integer)
        SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, Value, arithOperator, "PackrunIds", "PackrunIds")
      End Set
    End Property

    Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
      End Get
      Set(ByVal Value As String)
        SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, Value, arithOperator)
      End Set
    End Property

    Public Property FairTrade(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "FairTrade", False)
      End Get
      Set(ByVal Value As Boolean)
        SetFilter(TABLE_NAME, "FairTrade", DbType.Boolean, Value, arithOperator)
      End Set
    End Property

  End Class
  ''' <summary>
  ''' Holds the view's column names as constants, plus an unqualified SELECT string and an array of
  ''' all the names. Callers can use these instead of literal strings when reading the DataTable.
  ''' </summary>
  Public Class FieldNames
    Public Const InwardsProduct As String = "InwardsProduct"
    Public Const IsRegrade As String = "IsRegrade"
    Public Const PalletStatusId As String = "PalletStatusId"
    Public Const PalletTypeId As String = "PalletTypeId"
    Public Const PalletNumber As String = "PalletNumber"
    Public Const PalletId As String = "PalletId"
    Public Const FullPalletNumber As String = "FullPalletNumber"
    Public Const FacilityId As String = "FacilityId"
    Public Const SortOrder As String = "SortOrder"
    Public Const AllocatedPackrunId As String = "AllocatedPackrunId"
    Public Const InwardsReceiptId As String = "InwardsReceiptId"
    ''' <summary>
    ''' The value uses the column's "ID" casing, while the constant's own name uses "Id".
    ''' </summary>
    Public Const PackId As String = "PackID"
    Public Const PackNumber As String = "PackNumber"
    Public Const PackedOnDate As String = "PackedOnDate"
    Public Const BestBeforeDate As String = "BestBeforeDate"
    Public Const PackStatusId As String = "PackStatusID"
    Public Const PackProductId As String = "PackProductId"
    Public Const PackJobId As String = "PackJobID"
    Public Const PlantingId As String = "PlantingID"
    Public Const PackedOrderLineId As String = "PackedOrderLineID"
    Public Const WriteOffValue As String = "WriteOffValue"
    Public Const Reprint As String = "Reprint"
    Public Const Contract As String = "Contract"
    Public Const PackFacility As String = "PackFacility"
    Public Const Weight As String = "Weight"
    Public Const BatchId As String = "BatchId"
    Public Const DisplayUntilDate As String = "DisplayUntilDate"
    Public Const ReasonForLossId As String = "ReasonForLossID"
    Public Const SupplierId As String = "SupplierId"
    Public Const VarietyId As String = "VarietyId"
    Public Const VarietyDescription As String = "VarietyDescription"
    Public Const ProduceId As String = "ProduceId"
    Public Const ProduceDescription As String = "ProduceDescription"
    Public Const ProductId As String = "ProductId"
    Public Const HarvestDate As String = "HarvestDate"
    Public Const PackrunId As String = "PackrunID"
    Public Const SupplierDescription As String = "SupplierDescription"
    Public Const FairTrade As String = "FairTrade"

    ''' <summary>
    ''' Lists the same 38 columns in the same order as the SELECT in ListAsDataTable, but without
    ''' the view prefix. No method in this class uses this string.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  InwardsProduct, IsRegrade, PalletStatusId, PalletTypeId, PalletNumber, PalletId, FullPalletNumber, FacilityId, SortOrder, AllocatedPackrunId, InwardsReceiptId, PackID, PackNumber, PackedOnDate, BestBeforeDate, PackStatusID, PackProductId, PackJobID, PlantingID, PackedOrderLineID, WriteOffValue, Reprint, Contract, PackFacility, Weight, BatchId, DisplayUntilDate, ReasonForLossID, SupplierId, VarietyId, VarietyDescription, ProduceId, ProduceDescription, ProductId, HarvestDate, PackrunID, SupplierDescription, FairTrade FROM dbo.vw_PalletTipData"

    ''' <summary>
    ''' Builds a new array on each call, so a caller changing the result does not affect later
    ''' calls. The order matches the SELECT and ListAsDataTableColumnIndex.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {InwardsProduct, IsRegrade, PalletStatusId, PalletTypeId, PalletNumber, PalletId, FullPalletNumber, FacilityId, SortOrder, AllocatedPackrunId, InwardsReceiptId, PackId, PackNumber, PackedOnDate, BestBeforeDate, PackStatusId, PackProductId, PackJobId, PlantingId, PackedOrderLineId, WriteOffValue, Reprint, Contract, PackFacility, Weight, BatchId, DisplayUntilDate, ReasonForLossId, SupplierId, VarietyId, VarietyDescription, ProduceId, ProduceDescription, ProductId, HarvestDate, PackrunId, SupplierDescription, FairTrade}
    End Function
  End Class

  ''' <summary>
  ''' Positions of the columns in the DataTable returned by ListAsDataTable, starting at 0 with
  ''' InwardsProduct. The values come from declaration order, so a new member must be inserted at
  ''' the same place as its column in the SELECT text.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    InwardsProduct
    IsRegrade
    PalletStatusId
    PalletTypeId
    PalletNumber
    PalletId
    FullPalletNumber
    FacilityId
    SortOrder
    AllocatedPackrunId
    InwardsReceiptId
    ''' <summary>
    ''' PackId has the value 11, the twelfth column, PackID, in the SELECT list.
    ''' </summary>
    PackId
    PackNumber
    PackedOnDate
    BestBeforeDate
    PackStatusId
    PackProductId
    PackJobId
    PlantingId
    PackedOrderLineId
    WriteOffValue
    Reprint
    Contract
    PackFacility
    Weight
    BatchId
    DisplayUntilDate
    ReasonForLossId
    SupplierId
    VarietyId
    VarietyDescription
    ProduceId
    ProduceDescription
    ProductId
    HarvestDate
    PackrunId
    SupplierDescription
    ''' <summary>
    ''' FairTrade has the value 37, the last of the 38 columns.
    ''' </summary>
    FairTrade
  End Enum

End Class
