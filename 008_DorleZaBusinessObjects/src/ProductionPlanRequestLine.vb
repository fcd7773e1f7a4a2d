' Maps one row of the ProductionPlanRequestLine table onto an editable object and provides the
' read, save, delete, list and count queries for it. Typed properties read and write columns of
' mDataRow, whose columns and defaults come from mDataTableInit. Twelve lookup properties lazily
' open the referenced record through the same transaction. A save runs ValidateRecord, then the
' timestamp check, then an INSERT or an optimistic UPDATE whose output parameters write the new
' identity and ConcurTimeStamp back into the row. The nested FilterArguments turns typed filter
' values into WHERE parameters for the list, count and delete helpers, and FieldNames holds the
' column names shared by the SQL, the DataTable and the filters.
Imports DorleZa.Interfaces
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models.DataModels

''' <summary>
''' Business object for one production plan request line, held in a single DataRow (mDataRow).
''' Most public operations branch on mSysArgs.ClientType: Service and WinServer clients hand the
''' work to mSysArgs.DalvaVanProvider, and every other client type builds SQL and runs it directly
''' against the database inside mDbTransaction. A change to one path does not carry over to the
''' other.
''' </summary>
<DataContract>
Public Class ProductionPlanRequestLine : Inherits BaseBusinessClass

''' <summary>
''' Serves both as the property name that GetPropertysFieldName matches and as the FindMember and
''' DisplayMember value, so it has to stay equal to the ProductionPlanId property name for both uses
''' to keep working.
''' </summary>
Public Const DISPLAY_FIELDNAME As String = "ProductionPlanId"
Public Const ClassNameToText As String = "Production Plan Request Line"

''' <summary>
''' Used by the RadPropertyKey attributes and as the table key in every SetFilter and GetFilterValue
''' call of the nested FilterArguments, so filter parameters built here are tied to this table name.
''' </summary>
Public Const TABLE_NAME As String = "[dbo].[ProductionPlanRequestLine]"

''' <summary>
''' Caches for the lookup properties below. Each holds the last object opened for its key and is
''' reused while the key column is unchanged; a failed open sets it back to Nothing so the next read
''' starts again from a fresh object.
''' </summary>
Private _productionPlan As ProductionPlan
Private _supplier As Supplier
Private _supplierModule As SupplierModule
Private _planting As Planting
Private _batch As Batch
Private _product As Product
Private _produce As Produce
Private _variety As Variety
Private _grade As Grade
Private _productSize As ProductSize
Private _handlingUnit As HandlingUnit
Private _brand As DapperObjects.BusinessObjects.Brand

Public SkipDbUniquesness As Boolean

''' <summary>
''' Added by ValidateRecordUsingDatabase against the ConcurTimeStamp field when IsTimeStampCurrent
''' reports that the stored row no longer carries the timestamp this object loaded.
''' </summary>
Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

''' <summary>
''' Used only by the local path of ListAsDataTable, together with LIST_SQL_ORDER_BY. It returns just
''' the key and the numeric ProductionPlanId under the caption Production Plan, ordered by that id
''' rather than by any plan number text.
''' </summary>
Private Const LIST_SQL As String = "SELECT ProductionPlanRequestLineId, ProductionPlanId As [Production Plan] FROM [dbo].[ProductionPlanRequestLine]"
Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductionPlanId"

''' <summary>
''' Base-class code that needs a filter gets the nested FilterArguments, so its filters carry this
''' table's column keys and the default deleted-date parameter added in that constructor.
''' </summary>
Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
  Return New FilterArguments
End Function

''' <summary>
''' Translates a member name used in a filter expression into its column name. For example, a member
''' named ID maps to ProductionPlanRequestLineId. Names not listed, such as the lookup properties
''' Supplier or Batch and UniqueDescription, throw NotSupportedException, so expressions can only
''' use the key columns, the quantity, the dates and the timestamp.
''' </summary>
Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
  Select Case m.Name
    Case "ID"
      Return FieldNames.Id
    Case DISPLAY_FIELDNAME
      Return FieldNames.ProductionPlanId
    Case "SupplierId"
      Return FieldNames.SupplierId
    Case "SupplierModuleId"
      Return FieldNames.SupplierModuleId
    Case "PlantingId"
      Return FieldNames.PlantingId
    Case "BatchId"
      Return FieldNames.BatchId
    Case "ProductId"
      Return FieldNames.ProductId
    Case "ProduceId"
      Return FieldNames.ProduceId
    Case "VarietyId"
      Return FieldNames.VarietyId
    Case "GradeId"
      Return FieldNames.GradeId
    Case "ProductSizeId"
      Return FieldNames.ProductSizeId
    Case "HandlingUnitId"
      Return FieldNames.HandlingUnitId
    Case "BrandId"
      Return FieldNames.BrandId
    Case "RequestedQuantity"
      Return FieldNames.RequestedQuantity
    Case "HarvestDate"
      Return FieldNames.HarvestDate
    Case "DeletedDate"
      Return FieldNames.DeletedDate
    Case "PackDate"
      Return FieldNames.PackDate
    Case "CreatedDateTime"
      Return FieldNames.CreatedDateTime
    Case "ConcurTimeStamp"
      Return FieldNames.ConcurTimeStamp
    Case Else
      Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
  End Select
End Function 'GetPropertysFieldName


  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
  Get
    Return False
  End Get
End Property

  Public Overrides Function ToString() As String
      Return UniqueDescription
  End Function

  ''' <summary>
  ''' The text is just ProductionPlanId, so a line on plan 42 reads "42", and every line of the same
  ''' plan has the same UniqueDescription and ToString result.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
      Get
          Dim sb As New StringBuilder
          If sb.Length > 0 Then sb.Append(", ")
          sb.Append(ProductionPlanId.ToString)

          Return sb.ToString

      End Get
  End Property

  Public Overrides ReadOnly Property FindMember As String
      Get
          Return DISPLAY_FIELDNAME
      End Get
  End Property

''' <summary>
''' PrimaryKeyFieldName and ValueMember both name the line's own key column, while DisplayMember and
''' FindMember use ProductionPlanId, so bound lists carry the line id as value but show the plan id.
''' </summary>
Public Overrides ReadOnly Property PrimaryKeyFieldName As String
  Get
    Return FieldNames.ProductionPlanRequestLineId
  End Get
End Property

Public Overrides ReadOnly Property ValueMember As String
  Get
    Return FieldNames.ProductionPlanRequestLineId
  End Get

End Property
Public Overrides ReadOnly Property DisplayMember As String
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
''' A DBNull key reads as 0, and 0 is the "no key yet" value elsewhere: OpenRecord refuses it, the
''' RecordData setter treats it as a new record and Clone writes it. The setter turns Nothing or
''' DBNull into DBNull rather than 0.
''' </summary>
Public Overrides Property ID() As Object
  Get
    If IsDBNull(mDataRow(FieldNames.ProductionPlanRequestLineId)) Then Return 0
    Return mDataRow(FieldNames.ProductionPlanRequestLineId)
  End Get
  Set(ByVal Value As Object)
    If Value Is Nothing OrElse IsDBNull(Value) Then
      mDataRow(FieldNames.ProductionPlanRequestLineId) = DBNull.Value
    Else
      mDataRow(FieldNames.ProductionPlanRequestLineId) = Value
    End If
  End Set
End Property

''' <summary>
''' The getter converts the column with no DBNull check, so the row must hold a value;
''' mDataTableInit defaults it to 0, which ValidateRecord rejects. The other Int32 and DateTime
''' getters below follow the same rule.
''' </summary>
<DisplayName("Production Plan")>
<RadPropertyKey(TABLE_NAME, FieldNames.ProductionPlanId)>
<Required(ErrorMessage:="Production Plan is required"), UIHint("DDLProductionPlans"), RadListFilter(True)>
Public Property ProductionPlanId() As Int32
  Get
    Return mDataRow(FieldNames.ProductionPlanId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.ProductionPlanId) = Value
  End Set
End Property 'ProductionPlanId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
Public ReadOnly Property ProductionPlan() As ProductionPlan
  Get
    ' On first use the lookup object is created with this object's mSysArgs and mDbTransaction, so
    ' its reads run inside the same transaction, and it starts as a blank new record.
    If _productionPlan Is Nothing Then
      _productionPlan = New ProductionPlan(mSysArgs, mDbTransaction)
      _productionPlan.AddNew()
    End If

    With _productionPlan
      ' If the cached object's ID already equals the key, it is returned with no query. A key of
      ' -1 resets it to a blank record instead of querying. Any other key is opened; on failure
      ' the cache is cleared and an ApplicationException carries the lookup's own error text.
      ' Example: ProductionPlanId changes from 7 to 9, so the next read opens 9 and later reads
      ' reuse it until the key changes again.
      If CInt(.ID) <> ProductionPlanId Then
        If ProductionPlanId = -1 Then
          .AddNew()
        Else
          Dim result As IMethodResult = .OpenRecord(ProductionPlanId)
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _productionPlan = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _productionPlan

  End Get
End Property 'ProductionPlan

''' <summary>
''' The column defaults to -1 and ValidateRecord rejects any value of 0 or below, so a supplier has
''' to be set before a local save succeeds.
''' </summary>
<DisplayName("Supplier")>
<RadPropertyKey(TABLE_NAME, FieldNames.SupplierId)>
<Required(ErrorMessage:="Supplier is required"), UIHint("DDLSuppliers"), RadListFilter(True)>
Public Property SupplierId() As Int32
  Get
    Return mDataRow(FieldNames.SupplierId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.SupplierId) = Value
  End Set
End Property 'SupplierId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
Public ReadOnly Property Supplier() As Supplier
  Get
    If _supplier Is Nothing Then
      _supplier = New Supplier(mSysArgs, mDbTransaction)
      _supplier.AddNew()
    End If

    With _supplier
      ' Same cache check as ProductionPlan: an unchanged SupplierId returns the loaded Supplier,
      ' -1 gives a blank record, and a failed open clears _supplier before throwing.
      If CInt(.ID) <> SupplierId Then
        If SupplierId = -1 Then
          .AddNew()
        Else
          Dim result As IMethodResult = .OpenRecord(SupplierId)
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _supplier = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _supplier

  End Get
End Property 'Supplier

''' <summary>
''' Defaults to -1; ValidateRecord rejects 0 or below, so the -1 default blocks a local save until a
''' module is chosen.
''' </summary>
<DisplayName("Supplier Module")>
<RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleId)>
<Required(ErrorMessage:="Supplier Module is required"), UIHint("DDLSupplierModules"), RadListFilter(True)>
Public Property SupplierModuleId() As Int32
  Get
    Return mDataRow(FieldNames.SupplierModuleId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.SupplierModuleId) = Value
  End Set
End Property 'SupplierModuleId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
Public ReadOnly Property SupplierModule() As SupplierModule
  Get
    If _supplierModule Is Nothing Then
      _supplierModule = New SupplierModule(mSysArgs, mDbTransaction)
      _supplierModule.AddNew()
    End If

    With _supplierModule
      If CInt(.ID) <> SupplierModuleId Then
        If SupplierModuleId = -1 Then
          .AddNew()
        Else
          Dim result As IMethodResult = .OpenRecord(SupplierModuleId)
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _supplierModule = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _supplierModule

  End Get
End Property 'SupplierModule

''' <summary>
''' Defaults to -1 and, like SupplierId, must be above 0 to pass ValidateRecord.
''' </summary>
<DisplayName("Planting")>
<RadPropertyKey(TABLE_NAME, FieldNames.PlantingId)>
<Required(ErrorMessage:="Planting is required"), UIHint("DDLPlantings"), RadListFilter(True)>
Public Property PlantingId() As Int32
  Get
    Return mDataRow(FieldNames.PlantingId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.PlantingId) = Value
  End Set
End Property 'PlantingId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
Public ReadOnly Property Planting() As Planting
  Get
    If _planting Is Nothing Then
      _planting = New Planting(mSysArgs, mDbTransaction)
      _planting.AddNew()
    End If

    With _planting
      If CInt(.ID) <> PlantingId Then
        If PlantingId = -1 Then
          .AddNew()
        Else
          Dim result As IMethodResult = .OpenRecord(PlantingId)
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _planting = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _planting

  End Get
End Property 'Planting

''' <summary>
''' Defaults to -1 and must be above 0 to pass ValidateRecord. FetchListAsDistinctBatches groups
''' request lines by this column.
''' </summary>
<DisplayName("Batch")>
<RadPropertyKey(TABLE_NAME, FieldNames.BatchId)>
<Required(ErrorMessage:="Batch is required"), UIHint("DDLBatchs"), RadListFilter(True)>
Public Property BatchId() As Int32
  Get
    Return mDataRow(FieldNames.BatchId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.BatchId) = Value
  End Set
End Property 'BatchId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
Public ReadOnly Property Batch() As Batch
  Get
    If _batch Is Nothing Then
      _batch = New Batch(mSysArgs, mDbTransaction)
      _batch.AddNew()
    End If

    With _batch
      If CInt(.ID) <> BatchId Then
        If BatchId = -1 Then
          .AddNew()
        Else
          Dim result As IMethodResult = .OpenRecord(BatchId)
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _batch = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _batch

  End Get
End Property 'Batch

''' <summary>
''' Defaults to -1 and must be above 0 to pass ValidateRecord.
''' </summary>
<DisplayName("Product")>
<RadPropertyKey(TABLE_NAME, FieldNames.ProductId)>
<Required(ErrorMessage:="Product is required"), UIHint("DDLProducts"), RadListFilter(True)>
Public Property ProductId() As Int32
  Get
    Return mDataRow(FieldNames.ProductId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.ProductId) = Value
  End Set
End Property 'ProductId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
Public ReadOnly Property Product() As Product
  Get
    If _product Is Nothing Then
      _product = New Product(mSysArgs, mDbTransaction)
      _product.AddNew()
    End If

    With _product
      If CInt(.ID) <> ProductId Then
        If ProductId = -1 Then
          .AddNew()
        Else
          Dim result As IMethodResult = .OpenRecord(ProductId)
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _product = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _product

  End Get
End Property 'Product

''' <summary>
''' Defaults to -1 and must be above 0 to pass ValidateRecord.
''' </summary>
<DisplayName("Produce")>
<RadPropertyKey(TABLE_NAME, FieldNames.ProduceId)>
<Required(ErrorMessage:="Produce is required"), UIHint("DDLProduces"), RadListFilter(True)>
Public Property ProduceId() As Int32
  Get
    Return mDataRow(FieldNames.ProduceId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.ProduceId) = Value
  End Set
End Property 'ProduceId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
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
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _produce = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _produce

  End Get
End Property 'Produce

''' <summary>
''' Defaults to -1 and must be above 0 to pass ValidateRecord.
''' </summary>
<DisplayName("Variety")>
<RadPropertyKey(TABLE_NAME, FieldNames.VarietyId)>
<Required(ErrorMessage:="Variety is required"), UIHint("DDLVarietys"), RadListFilter(True)>
Public Property VarietyId() As Int32
  Get
    Return mDataRow(FieldNames.VarietyId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.VarietyId) = Value
  End Set
End Property 'VarietyId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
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
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _variety = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _variety

  End Get
End Property 'Variety

''' <summary>
''' The column defaults to -1, so a new line saved without setting GradeId keeps -1 in the database.
''' The Grade lookup then returns a blank record rather than querying.
''' </summary>
<DisplayName("Grade")>
<RadPropertyKey(TABLE_NAME, FieldNames.GradeId)>
<Required(ErrorMessage:="Grade is required"), UIHint("DDLGrades"), RadListFilter(True)>
Public Property GradeId() As Int32
  Get
    Return mDataRow(FieldNames.GradeId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.GradeId) = Value
  End Set
End Property 'GradeId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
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
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _grade = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _grade

  End Get
End Property 'Grade

''' <summary>
''' Defaults to -1 and, like GradeId, is refused only when 0, so an unset size is saved as -1.
''' </summary>
<DisplayName("Product Size")>
<RadPropertyKey(TABLE_NAME, FieldNames.ProductSizeId)>
<Required(ErrorMessage:="Product Size is required"), UIHint("DDLProductSizes"), RadListFilter(True)>
Public Property ProductSizeId() As Int32
  Get
    Return mDataRow(FieldNames.ProductSizeId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.ProductSizeId) = Value
  End Set
End Property 'ProductSizeId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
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
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _productSize = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _productSize

  End Get
End Property 'ProductSize

''' <summary>
''' Defaults to -1 but, unlike grade, size and brand, is refused when 0 or below, so the default
''' blocks a local save.
''' </summary>
<DisplayName("Handling Unit")>
<RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnitId)>
<Required(ErrorMessage:="Handling Unit is required"), UIHint("DDLHandlingUnits"), RadListFilter(True)>
Public Property HandlingUnitId() As Int32
  Get
    Return mDataRow(FieldNames.HandlingUnitId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.HandlingUnitId) = Value
  End Set
End Property 'HandlingUnitId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
Public ReadOnly Property HandlingUnit() As HandlingUnit
  Get
    If _handlingUnit Is Nothing Then
      _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
      _handlingUnit.AddNew()
    End If

    With _handlingUnit
      If CInt(.ID) <> HandlingUnitId Then
        If HandlingUnitId = -1 Then
          .AddNew()
        Else
          Dim result As IMethodResult = .OpenRecord(HandlingUnitId)
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _handlingUnit = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _handlingUnit

  End Get
End Property 'HandlingUnit

''' <summary>
''' Defaults to -1 and is refused only when 0, so an unset brand is saved as -1.
''' </summary>
<DisplayName("Brand")>
<RadPropertyKey(TABLE_NAME, FieldNames.BrandId)>
<Required(ErrorMessage:="Brand is required"), UIHint("DDLBrands"), RadListFilter(True)>
Public Property BrandId() As Int32
  Get
    Return mDataRow(FieldNames.BrandId)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.BrandId) = Value
  End Set
End Property 'BrandId

'Create a property that will return the populated lookup object
'The one drawback to this is that it will not work well in "HAS AN array of child properties" scenarios
Public ReadOnly Property Brand() As DapperObjects.BusinessObjects.Brand
  Get
    If _brand Is Nothing Then
      _brand = New DapperObjects.BusinessObjects.Brand(mSysArgs, mDbTransaction)
      _brand.AddNew()
    End If

    With _brand
      ' Unlike the other lookups, the loaded Brand's key is read from .Model.Id, and the error
      ' text uses its ClassNameToText. The cache, -1 and failure rules are the same.
      If .Model.Id <> BrandId Then
        If BrandId = -1 Then
          .AddNew()
        Else
          Dim result As IMethodResult = .OpenRecord(BrandId)
          If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
            _brand = Nothing
            Throw New ApplicationException("Unable to open " & .ClassNameToText & " record. " & result.ErrorMessage)
          End If
        End If
      End If
    End With
    Return _brand

  End Get
End Property 'Brand

''' <summary>
''' ValidateRecord refuses only 0, so a negative quantity passes. CreateNewLine overwrites this
''' value on an existing matching line, and GetQuantityAllocated sums it.
''' </summary>
<DisplayName("Requested Quantity")>
<RadPropertyKey(TABLE_NAME, FieldNames.RequestedQuantity)>
<Required(ErrorMessage:="Requested Quantity is required")>
Public Property RequestedQuantity() As Int32
  Get
    Return mDataRow(FieldNames.RequestedQuantity)
  End Get
  Set(ByVal Value As Int32)
    mDataRow(FieldNames.RequestedQuantity) = Value
  End Set
End Property 'RequestedQuantity

''' <summary>
''' Defaults to EmptyDateValue and is checked by ValidateRecord only when the registry flag
''' ValidateHarvestDateOnPackrun is set. The dd/MM/yy format affects display only; the time part is
''' still stored and compared.
''' </summary>
<DisplayName("Harvest Date")>
<RadPropertyKey(TABLE_NAME, FieldNames.HarvestDate)>
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
 Required(ErrorMessage:="Harvest Date is required")>
Public Property HarvestDate() As DateTime
  Get
    Return mDataRow(FieldNames.HarvestDate)
  End Get
  Set(ByVal Value As DateTime)
    mDataRow(FieldNames.HarvestDate) = Value
  End Set
End Property 'HarvestDate

'DeletedDate comes from a base class which is internal to the dll.
'As such, the properties in the base class will not be visible in intellisence
'So create a new property that will be visible outside the dll and obscure the original property
<System.ComponentModel.DisplayName("Deleted Date")>
<RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
Public Overloads Property DeletedDate() As DateTime
  Get
    Return mDataRow(FieldNames.DeletedDate)
  End Get
  Set(ByVal Value As DateTime)
    ' A DateTime Nothing is 0001-01-01 00:00, which is mapped to EmptyDateValue. RecordIsDeleted
    ' is then derived from the normalised value so the two never disagree. Example: assigning
    ' Nothing stores EmptyDateValue and clears RecordIsDeleted, while any other date, including a
    ' future one, sets it.
    If Value = Nothing Then
      Value = EmptyDateValue
    End If
    RecordIsDeleted = Value <> EmptyDateValue
    mDataRow(FieldNames.DeletedDate) = Value
  End Set
End Property 'DeletedDate

''' <summary>
''' Defaults to EmptyDateValue, which ValidateRecord refuses, so a pack date must be set before a
''' local save.
''' </summary>
<DisplayName("Pack Date")>
<RadPropertyKey(TABLE_NAME, FieldNames.PackDate)>
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
 Required(ErrorMessage:="Pack Date is required")>
Public Property PackDate() As DateTime
  Get
    Return mDataRow(FieldNames.PackDate)
  End Get
  Set(ByVal Value As DateTime)
    mDataRow(FieldNames.PackDate) = Value
  End Set
End Property 'PackDate

<DisplayName("Created Date Time")>
<RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
Public ReadOnly Property CreatedDateTime() As DateTime
  Get
    ' This column has no DefaultValue, so it is DBNull unless AddNew set it or a loaded row
    ' supplied it; DBNull reads as DateTime.MinValue. It is not among the INSERT or UPDATE
    ' parameters, so the stored value is whatever the table itself holds.
    If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return DateTime.MinValue
    Return mDataRow(FieldNames.CreatedDateTime)
  End Get
End Property 'CreatedDateTime

<DisplayName("Concur Time Stamp"), UIHint("HiddenInput")>
<RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
Public Overrides Property ConcurTimeStamp() As Byte()
  Get
    ' DBNull reads as Nothing. A new row holds Nothing until the INSERT's output parameter writes
    ' the database-assigned stamp back.
    If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
    Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
  End Get
  Set(ByVal Value As Byte())
    mDataRow(FieldNames.ConcurTimeStamp) = Value
  End Set
End Property 'ConcurTimeStamp
''' <summary>
''' Replaces mDataRow with a fresh defaulted row, so unsaved edits are lost. Cached lookup objects
''' are kept but re-check their keys on the next read. OldId 0 and mbIsNew make the next save an
''' INSERT.
''' </summary>
Public Overrides Sub AddNew()
  MyBase.mbIsNew = True         ' New record
  OldId = 0      ' Set the OLD Key to the default value
  RecordIsDeleted = False     ' Vital or all sorts of wierd errors
  ' Create a new Data Row and populate with default values
  mDataRow = CreateDataRow()
  ' Set any fields that have other than their defaults
  mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
  mDataRow(FieldNames.DeletedDate) = EmptyDateValue
End Sub
''' <summary>
''' Keeps every current field value but clears the key and OldId and marks the object new, so the
''' next SaveRecord inserts a copy. The copied ConcurTimeStamp is ignored by the insert because that
''' parameter is output-only.
''' </summary>
Public Overrides Sub Clone()
  MyBase.mbIsNew = True         ' New record
  OldId = 0
  mDataRow(FieldNames.ProductionPlanRequestLineId) = 0
End Sub
Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
  Return MyBase.RecordExists(filterArgs)
End Function
''' <summary>
''' DBNull returns False without a query. Any other value goes through CInt, so a non-numeric value
''' throws, and the filter also carries the default deleted-date parameter from the FilterArguments
''' constructor.
''' </summary>
Public Overrides Function RecordExists(ByVal value As Object) As Boolean
  If IsDBNull(value) Then Return False
  Dim filterArgs As New filterArguments
  With filterArgs
    .ClearFilterParameters()
    .ID("=") = CInt(value)
  End With
  Return RecordExists(filterArgs)
End Function
''' <summary>
''' A throwaway instance on the same arguments supplies a blank row whose columns hold the
''' mDataTableInit defaults. That row, the target row and the full column list are passed to the
''' base overload.
''' </summary>
Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
  Dim emptyDataRow As System.Data.DataRow
  With New ProductionPlanRequestLine(mSysArgs, mDbTransaction)
    emptyDataRow = .mDataTable.NewRow
  End With
  InitDataRow(dataRow, emptyDataRow, FieldNames.ToArray)
End Sub
Public Function GetIdByCode(ByVal value As String) As Int32
  Return MyBase.GetIdByCode(Of Int32)(value)
End Function
Public Overrides Function GetFieldNames() As String()
  Return FieldNames.ToArray
End Function
''' <summary>
''' A key of 0 returns InvalidID without touching the database. Any other value becomes an ID
''' filter. Example: OpenRecord(12) builds ID = 12 and hands it to OpenRecordByFilterArguments,
''' which loads the match into this instance.
''' </summary>
Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
  If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidID, "Unable to open record where Id has not been specified.")
  Dim filterArgs As New filterArguments
  With filterArgs
    .ClearFilterParameters()
    .ID("=") = CInt(value)
  End With
  OpenRecord = OpenRecordByFilterArguments(filterArgs)

End Function
Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
  Return MyBase.OpenRecordByFilterArguments(filterArgs)
End Function
Public Overrides Function SaveRecord() As IMethodResult
  Return MyBase.SaveRecord()
End Function
''' <summary>
''' The action is chosen before any work because mbIsNew is cleared only after a successful local
''' save, and the broadcast and audit need to know whether the row was added or modified.
''' </summary>
Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
  Dim result As IMethodResult = New MethodResult
  Dim action As IObjectEvents.zalbeRexAction
  If mbIsNew Then
    action = IObjectEvents.zalbeRexAction.Add
  Else
    action = IObjectEvents.zalbeRexAction.Modified
  End If

  ' Service and WinServer clients hand the whole save to the provider, so none of the local
  ' validation, timestamp or audit steps below run. This path reports RecordSaved on success,
  ' while the local path reports Success.
  Select Case mSysArgs.ClientType
    Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinServer
        Dim saveResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
          If BroadCastEvents Then Broadcast(action, ID)
          saveResult.Result = IMethodResult.MethodResultStatus.RecordSaved
        Else
          saveResult.Result = IMethodResult.MethodResultStatus.Error
        End If

        Return saveResult 
      Case Else
    Dim dbcommand As System.Data.Common.DbCommand
    ReOpenRequired = False ' Make save errors clear on second SaveRecord attempt
    ' Field rules run first and the database timestamp check second. Every failure is collected
    ' into one list and returned as a single result, so the caller sees all problems at once and
    ' nothing is written.
    Dim errorList As List(Of IValidateRecordResult) = ValidateRecord()

    'Using the business rules perform further validation using stored procedures for instance
    ValidateRecordUsingDatabase(errorList)

    If errorList.Count > 0 Then
      Return New MethodResult(errorList)
    End If


    ' NOTE: Dont set result to evoke an error
    '       in a subclass unless you want to modify   
    '       the behavior for ALL objects of that type
    If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Try
      ' The command type follows mbIsNew: INSERT for new objects, optimistic UPDATE otherwise.
      dbcommand = SaveRecordDbCommandCreate(mDb, MyBase.mbIsNew)
      ' Execute the command
      If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbcommand) = 0 Then
        ' Zero affected rows is treated as a concurrency conflict. The UPDATE matches only when
        ' both OldId and the loaded timestamp still match the stored row, so a save by another
        ' session makes it match nothing. ReOpenRequired tells the caller to reload before trying
        ' again.
        ReOpenRequired = True
        Return New MethodResult(IMethodResult.MethodResultStatus.RecordChanged)
      End If

      ' If it was an insert then get the last identity value
      If MyBase.mbIsNew Then
        ' Get the Last Identity value from the ReturnID output parameter
        mDataRow(FieldNames.ProductionPlanRequestLineId) = CInt(mDb.GetParameterValue(dbcommand, "ReturnId"))
      End If

      ' Get the new concurrency field if there is one
      If FieldNames.ConcurTimeStamp.Length > 0 Then
        ' The stamp the database assigned is copied back, as was the identity for inserts, so the
        ' next UPDATE of this same object matches the row; without it a second save would find no
        ' row and report RecordChanged.
        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbcommand, FieldNames.ConcurTimeStamp)
      End If

      ' OK record has been shipped off for saving
      SaveRecordAudit(action)
        ' Modified ADO functionality
        ' Add the line below for the ADO Data Table update
        mDataRow.AcceptChanges()
      ' End change

      If broadCastEvents Then Broadcast(action, ID)

      ' OldId becomes the saved key so the next UPDATE's @WhereId points at this row, and clearing
      ' mbIsNew turns the next save into an UPDATE.
      OldId = ID
      MyBase.mbIsNew = False
      result.Result = IMethodResult.MethodResultStatus.Success


      Catch ex As Exception
    ' Any exception, including a database error, becomes an error result instead of being thrown,
    ' and OldId and mbIsNew keep their earlier values.
    result = New MethodResult("Error Saving Production Plan Request Line", ex)
  End Try

    Return result
  End Select
End Function
Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

  ' Service and WinServer clients pass the parent and both value lists to the provider in one call
  ' and get Success or Error back. The local path handles the checked values first, then the
  ' unchecked ones, and returns at the first failed save or delete without undoing earlier steps
  ' of the loop.
  Select Case mSysArgs.ClientType
    Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinServer
      Dim saveResult As New MethodResult
      If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) Then
        saveResult.Result = IMethodResult.MethodResultStatus.Success
      Else
        saveResult.Result = IMethodResult.MethodResultStatus.Error
      End If

      Return saveResult
    Case Else
      Dim parentKey As Integer = CInt(parentId)
      Dim filterArgs As New FilterArguments
      Dim id As Integer

      ' Handle Newly Checked Values
      For Each value As Object In checkedValues
        id = CInt(value)

        ' Check if record Exists
        filterArgs.ClearFilterParameters()

        If Not RecordExists(filterArgs) Then
          ' If record Does Not exist add it
          AddNew()
          Dim result As IMethodResult = SaveRecord(False)
          If result.Result <> IMethodResult.MethodResultStatus.RecordSaved Then
            Return result
          End If
        End If
      Next
      ' Handle Newly UnChecked Values
      For Each value As Object In unCheckedValues
        id = CInt(value)

        filterArgs.ClearFilterParameters()
        ' Each unchecked value is used as a line key. EnforceDelete is set True before the delete
        ' and is left True on this instance afterwards, where GetDeleteFilterArguments reads it.
        filterArgs.ID("=") = id

        If RecordExists(filterArgs) Then
          EnforceDelete = True
          Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Return result
          End If
        End If
      Next
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Select
End Function
Public Overrides ReadOnly Property HasChanges() As Boolean
  Get
    Return MyBase.HasChanges
  End Get
End Property
''' <summary>
''' The command type is chosen from mbIsNew while parameter directions follow bIsInsert. SaveRecord
''' passes mbIsNew for both, so the two agree; a caller passing a different flag would get
''' mismatched timestamp parameter directions.
''' </summary>
Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
  Dim myDbCommand As System.Data.Common.DbCommand

  If mbIsNew Then
    myDbCommand = CreateInsertDbCommand(myDb)
  Else
    myDbCommand = CreateUpdateDbCommand(myDb)
  End If

  SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)


  Return myDbCommand
End Function
''' <summary>
''' Writes sixteen columns. The key, CreatedDateTime and ConcurTimeStamp are left to the database.
''' Each @ placeholder must match a parameter added in SaveRecordDbCommandCreateAddParameters, so
''' renaming one side needs the other changed too.
''' </summary>
Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
  Dim sb As New StringBuilder
  sb.Append("INSERT INTO [dbo].[ProductionPlanRequestLine](")
  sb.Append(FieldNames.ProductionPlanId)
  sb.Append(", " & FieldNames.SupplierId)
  sb.Append(", " & FieldNames.SupplierModuleId)
  sb.Append(", " & FieldNames.PlantingId)
  sb.Append(", " & FieldNames.BatchId)
  sb.Append(", " & FieldNames.ProductId)
  sb.Append(", " & FieldNames.ProduceId)
  sb.Append(", " & FieldNames.VarietyId)
  sb.Append(", " & FieldNames.GradeId)
  sb.Append(", " & FieldNames.ProductSizeId)
  sb.Append(", " & FieldNames.HandlingUnitId)
  sb.Append(", " & FieldNames.BrandId)
  sb.Append(", " & FieldNames.RequestedQuantity)
  sb.Append(", " & FieldNames.HarvestDate)
  sb.Append(", " & FieldNames.DeletedDate)
  sb.Append(", " & FieldNames.PackDate)

  sb.Append(") VALUES(")
  sb.Append(" @ProductionPlanId")
  sb.Append(", @SupplierId")
  sb.Append(", @SupplierModuleId")
  sb.Append(", @PlantingId")
  sb.Append(", @BatchId")
  sb.Append(", @ProductId")
  sb.Append(", @ProduceId")
  sb.Append(", @VarietyId")
  sb.Append(", @GradeId")
  sb.Append(", @ProductSizeId")
  sb.Append(", @HandlingUnitId")
  sb.Append(", @BrandId")
  sb.Append(", @RequestedQuantity")
  sb.Append(", @HarvestDate")
  sb.Append(", @DeletedDate")
  sb.Append(", @PackDate")

  ' The second statement of the same batch reads SCOPE_IDENTITY() into @ReturnId and the new row's
  ' ConcurTimeStamp into its output parameter. This avoids a second round trip and takes the
  ' identity from this insert's scope rather than from other inserts.
  sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductionPlanRequestLine] WHERE ProductionPlanRequestLineId= SCOPE_IDENTITY()")
  Return myDb.GetSqlStringCommand(sb.ToString())
End Function
Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
  Dim sb As New StringBuilder
  sb.Append("UPDATE [dbo].[ProductionPlanRequestLine] SET ")
  sb.Append(SaveRecordUpdateSQLGet)

  sb.Append(" WHERE ProductionPlanRequestLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
  sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductionPlanRequestLine] WHERE ProductionPlanRequestLineId=@WhereId")

  Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
  myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

  Return myDbCommand
End Function

''' <summary>
''' All sixteen column parameters are added for both insert and update. Values are read through the
''' typed properties, so a DBNull in any of those columns throws here.
''' </summary>
Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
  myDb.AddInParameter(myDbCommand, FieldNames.ProductionPlanId, DbType.Int32, ProductionPlanId)
  myDb.AddInParameter(myDbCommand, FieldNames.SupplierId, DbType.Int32, SupplierId)
  myDb.AddInParameter(myDbCommand, FieldNames.SupplierModuleId, DbType.Int32, SupplierModuleId)
  myDb.AddInParameter(myDbCommand, FieldNames.PlantingId, DbType.Int32, PlantingId)
  myDb.AddInParameter(myDbCommand, FieldNames.BatchId, DbType.Int32, BatchId)
  myDb.AddInParameter(myDbCommand, FieldNames.ProductId, DbType.Int32, ProductId)
  myDb.AddInParameter(myDbCommand, FieldNames.ProduceId, DbType.Int32, ProduceId)
  myDb.AddInParameter(myDbCommand, FieldNames.VarietyId, DbType.Int32, VarietyId)
  myDb.AddInParameter(myDbCommand, FieldNames.GradeId, DbType.Int32, GradeId)
  myDb.AddInParameter(myDbCommand, FieldNames.ProductSizeId, DbType.Int32, ProductSizeId)
  myDb.AddInParameter(myDbCommand, FieldNames.HandlingUnitId, DbType.Int32, HandlingUnitId)
  myDb.AddInParameter(myDbCommand, FieldNames.BrandId, DbType.Int32, BrandId)
  myDb.AddInParameter(myDbCommand, FieldNames.RequestedQuantity, DbType.Int32, RequestedQuantity)
  myDb.AddInParameter(myDbCommand, FieldNames.HarvestDate, DbType.DateTime, HarvestDate)
  myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
  myDb.AddInParameter(myDbCommand, FieldNames.PackDate, DbType.DateTime, PackDate)

  ' The cast requires the command to be a SqlClient command. For an insert the stamp is output
  ' only. For an update it is InputOutput: the loaded stamp goes in for the WHERE check and the
  ' new stamp comes out.
  Dim parmTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
  If bIsInsert Then
    parmTimeStamp.Direction = System.Data.ParameterDirection.Output
  Else
    parmTimeStamp.Direction = System.Data.ParameterDirection.InputOutput
    parmTimeStamp.Value = ConcurTimeStamp ' must set value to original time stamp
  End If

  ' Both SQL variants assign @ReturnId: the insert from SCOPE_IDENTITY() and the update from
  ' @WhereId. SaveRecord reads it back only for inserts.
  myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
End Sub
''' <summary>
''' Checks run without early exit. Example: a row just made by AddNew and never edited yields eleven
''' errors, namely plan, supplier, module, planting, batch, product, produce, variety, handling
''' unit, quantity and pack date, or twelve when the harvest-date flag is set. Grade, size and brand
''' pass with their -1 defaults.
''' </summary>
Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
  Dim errors As New List(Of IValidateRecordResult)

  ' Document any inputs that do not meet basic field rules - data type, nullable constraints
  If ProductionPlanId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Production Plan must be specified."))
  If SupplierId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.SupplierId, "Supplier must be specified."))
  If SupplierModuleId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.SupplierModuleId, "Supplier Module must be specified."))
  If PlantingId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.PlantingId, "Planting must be specified."))
  If BatchId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.BatchId, "Batch must be specified."))
  If ProductId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
  If ProduceId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.ProduceId, "Produce must be specified."))
  If VarietyId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.VarietyId, "Variety must be specified."))
  ' Grade, size and brand have a seeded -1 'N/A' row that products default to, so -1 is a
  ' stored choice here and only 0 is rejected.
  If GradeId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.GradeId, "Grade must be specified."))
  If ProductSizeId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.ProductSizeId, "Product Size must be specified."))
  If HandlingUnitId <= 0 Then errors.Add(New ValidateRecordResult(FieldNames.HandlingUnitId, "Handling Unit must be specified."))
  If BrandId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.BrandId, "Brand must be specified."))
  If RequestedQuantity = 0 Then errors.Add(New ValidateRecordResult(FieldNames.RequestedQuantity, "Requested Quantity must be specified."))
  If PackDate = EmptyDateValue Then errors.Add(New ValidateRecordResult(FieldNames.PackDate, "Pack Date must be specified."))

  ' The registry setting is read on every validation, so changing it takes effect on the next save
  ' without reloading this object.
  If Registry.AppReg(mSysArgs).ValidateHarvestDateOnPackrun Then
    If HarvestDate = EmptyDateValue Then errors.Add(New ValidateRecordResult(FieldNames.HarvestDate, "Harvest Date must be specified."))
  End If

  Return errors

End Function
''' <summary>
''' Overridable hook that SaveRecord calls right after ValidateRecord and before HasChanges, so a
''' stale timestamp blocks the save even when no field has changed.
''' </summary>
Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
  ' Perform any more rigorous testing here esp. if it requires a database call.

  If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

End Sub
''' <summary>
''' Matches the stored row by OldId and the loaded stamp and lets the base overload decide whether
''' that row still exists. The early True applies only if the timestamp column name constant were
''' empty.
''' </summary>
Public Overrides Function IsTimeStampCurrent() As Boolean
  If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
  Dim filterArgs As New filterArguments
  With filterArgs
    .ClearFilterParameters()
    .ID("=") = CInt(OldId)
    .ConcurTimeStamp("=") = ConcurTimeStamp
  End With
  Return IsTimeStampCurrent(filterArgs)
End Function

''' <summary>
''' Value.Equals(0) is True only for a boxed Integer zero, so a zero of another numeric type reaches
''' the later steps instead of this message.
''' </summary>
Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
  If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidID, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.ProductionPlanRequestLineId & " has not been specified.")
  Select Case mSysArgs.ClientType
    Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinServer
      Dim saveResult As IMethodResult = New MethodResult()
      ' The Service path passes EnforceDelete through to the provider and, like the local
      ' path, broadcasts the value that was passed in.
      If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, enforceDelete, saveResult.ErrorMessage) Then
        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
        saveResult.Result = IMethodResult.MethodResultStatus.Success
      Else
        saveResult.Result = IMethodResult.MethodResultStatus.Error
      End If

      Return saveResult

    Case Else
      Dim result As IMethodResult

      ' OpenRecord loads the target into this instance and replaces mDataRow, so unsaved edits on
      ' this object are discarded. A found row whose DeletedDate is earlier than the server date
      ' reports Success without deleting unless EnforceDelete is set. A missing row returns the
      ' open result unchanged.
      Try
        ' Test whether this record is not scheduled to be deleted
        'treat appropriately - if it is a plan then make it fail as we cannot delete prior to the delete plan date
        'but if it is a undelete plan then return success because the record is effectively deleted
        result = OpenRecord(value)
        ' Get last delete date
        If result.Result = IMethodResult.MethodResultStatus.RecordFound AndAlso DeletedDate() < MyBase.mSysArgs.GetServerDate(mDbTransaction) And enforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then Return result

        ' Check that the delete can go ahead as soon as the warning is ok or ignoreWarnings is set
        result = DeleteRecordOK(value, True)
        ' DeleteRecordOK is called with ignoreWarnings True regardless of this method's own
        ' ignoreWarnings argument, so only an error blocks the delete here.
        If result.Result <> IMethodResult.MethodResultStatus.DeleteAllowed Then Return result
        ' Delete any sub objects, setting autoSave = True enabling 
        ' them to be auto saved after the parent is deleted
        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

        If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
        'WE NEED TO TEST FOR AN OPEN RECORD  AS THE OFF CHANCE THE END DEVELOPER CHANGED IT IN DELETEOK
        Dim filterArgs As New filterArguments
        With filterArgs
          .ClearFilterParameters()
          .ID("=") = CInt(value)
        End With

        ' The delete command comes from the base CreateDeleteDbCommand for a fresh ID filter.
        ' RecordIsDeleted, the audit and the broadcast follow only if the command ran without an
        ' exception.
        Using dbcommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
          Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbcommand)
        End Using
        RecordIsDeleted = True
        DeleteRecordAudit()

        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

      Catch ex As Exception
        ' SQL Server error 547 gets the shared foreign-key message from CoreApplication; any other
        ' exception is wrapped with this class's own text and the original message.
        If TypeOf ex Is SqlClient.SqlException Then
          If CType(ex, SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          End If
        End If
        Return New MethodResult("Error Deleting 'Production Plan Request Line' Record: " & ex.Message, ex)
      End Try
  End Select
End Function
''' <summary>
''' The provider path maps the provider's answer to DeleteAllowed or InvalidID and returns its error
''' and warning messages in the result. The local path checks in order: an existing error message,
''' then ignoreWarnings, then a warning message, and otherwise allows the delete.
''' </summary>
Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
  Dim result As New MethodResult(IMethodResult.MethodResultStatus.InvalidID)
  Select Case mSysArgs.ClientType
    Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinServer
      If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
        result.Result = IMethodResult.MethodResultStatus.DeleteAllowed
      Else
        result.Result = IMethodResult.MethodResultStatus.InvalidID
      End If

      Return result

    Case Else
      ' Setup default error message
      Dim s As String = ClassNameAsWords
      If Len(result.ErrorMessage) > 0 Then
        Return result
      ElseIf ignoreWarnings Then
        Return New MethodResult(IMethodResult.MethodResultStatus.DeleteAllowed)
      ElseIf Len(result.WarningMessage) > 0 Then
        Return result
      Else
        ' Will get here if the objects user editable fields are all default values
        result.Result = IMethodResult.MethodResultStatus.DeleteAllowed
        Return result
      End If
  End Select
End Function
''' <summary>
''' The worker instance is built from mSysArgs alone, so it is not given this object's
''' mDbTransaction.
''' </summary>
Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
  Return DeleteRecordsByIds(New ProductionPlanRequestLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
End Function
''' <summary>
''' Uses a fresh FilterArguments with no column conditions, which still carries the default
''' deleted-date parameter from its constructor. Events are not broadcast and warnings are not
''' ignored.
''' </summary>
Public Overrides Function DeleteAllRecords() As IMethodResult
  Dim filterArgs As New filterArguments()
  Return DeleteRecordsByFilterArguments(filterArgs, False, False)
End Function
''' <summary>
''' Deletes nothing and returns Success, so DeleteRecord always gets past its child step; a subclass
''' with dependent rows would override this.
''' </summary>
Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
  Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  Catch ex As Exception
    Return New MethodResult("Error deleting child records for Production Plan Request Line", ex)
  End Try
End Function
''' <summary>
''' The FilterArguments constructor has just added its default deleted-date parameter;
''' ClearFilterParameters runs only when EnforceDelete is set. Without EnforceDelete that default
''' stays in the delete filter.
''' </summary>
Private Function GetDeleteFilterArguments() As FilterArguments
  Dim filterArgs As New FilterArguments()
  If EnforceDelete Then filterArgs.ClearFilterParameters()
  Return filterArgs
End Function
''' <summary>
''' Example: value 5 adds ProductionPlanId = 5 to the delete filter and hands it to the base
''' DeleteRecordsByFilterArguments. The following DeleteRecordsBy methods follow the same pattern,
''' each on its own column.
''' </summary>
Public Function DeleteRecordsByProductionPlanId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.ProductionPlanId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsByProductionPlanId

Public Function DeleteRecordsBySupplierId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.SupplierId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsBySupplierId

Public Function DeleteRecordsBySupplierModuleId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.SupplierModuleId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsBySupplierModuleId

Public Function DeleteRecordsByPlantingId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.PlantingId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsByPlantingId

Public Function DeleteRecordsByBatchId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.BatchId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsByBatchId

Public Function DeleteRecordsByProductId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.ProductId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsByProductId

Public Function DeleteRecordsByProduceId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.ProduceId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsByProduceId

Public Function DeleteRecordsByVarietyId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.VarietyId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsByVarietyId

Public Function DeleteRecordsByGradeId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.GradeId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsByGradeId

Public Function DeleteRecordsByProductSizeId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.ProductSizeId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsByProductSizeId

Public Function DeleteRecordsByHandlingUnitId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.HandlingUnitId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsByHandlingUnitId

Public Function DeleteRecordsByBrandId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
  Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

  filterArgs.BrandId("=") = value
  Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
End Function 'DeleteRecordsByBrandId

''' <summary>
''' Works on a separate instance so this object's row is untouched. The one-minute offset gives
''' child reactivation a cut-off just before the parent's deletion: a line deleted at 10:30 passes
''' 10:29. A save that does not report RecordSaved throws with its message.
''' </summary>
Public Overrides Sub ReActivateRecord(ByVal value As Object)
  If FieldNames.DeletedDate.Length = 0 Then Return ' There is no delete date in this object
  Dim objProductionPlanRequestLine As New ProductionPlanRequestLine(mSysArgs, mDbTransaction)
  Dim result As IMethodResult = objProductionPlanRequestLine.OpenRecord(value)
  If result.Result <> IMethodResult.MethodResultStatus.RecordFound Then
    Throw New ApplicationException(result.ErrorMessage)
  End If

  Dim originalDeletedDate As DateTime = objProductionPlanRequestLine.DeletedDate.AddMinutes(-1) ' Pick a time sufficently in the past - lets say 1 minute
  objProductionPlanRequestLine.DeletedDate = EmptyDateValue ' Undelete Date
  result = objProductionPlanRequestLine.SaveRecord
  If result.Result <> IMethodResult.MethodResultStatus.RecordSaved Then
    Throw New ApplicationException(result.ErrorMessage)
  End If

  ReActivateChildRecords(value, originalDeletedDate)
End Sub
''' <summary>
''' Empty here, so reactivation stops at this row; a subclass with dependent rows would use
''' originalDeletedDate to pick the children to restore.
''' </summary>
Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
End Sub

''' <summary>
''' A fresh FilterArguments still carries its constructor's default deleted-date parameter, so the
''' result is limited by that parameter rather than being every row.
''' </summary>
Public Function ProductionPlanRequestLines() As IQueryable(Of ProductionPlanRequestLine)
  Return ProductionPlanRequestLines(New filterArguments)
End Function
''' <summary>
''' Loads all matching rows in one query, then builds one instance per row on the same transaction.
''' The IQueryable wraps an in-memory array, so further LINQ operators run in memory, not in SQL.
''' This method does not branch on client type.
''' </summary>
Private Function ProductionPlanRequestLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductionPlanRequestLine)
  Dim icol As New List(Of ProductionPlanRequestLine)
  Dim dttItems As DataTable
  With mDb
    Dim sql As String = "SELECT  ProductionPlanRequestLineId, ProductionPlanId, SupplierId, SupplierModuleId, PlantingId, BatchId, ProductId, ProduceId, VarietyId, GradeId, ProductSizeId, HandlingUnitId, BrandId, RequestedQuantity, HarvestDate, DeletedDate, PackDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductionPlanRequestLine]"
    Dim whereClause As String = String.Empty
    Using dbcommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause)
      dttItems = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcommand)
    End Using
  End With 'mDB

  Dim dtrItem As DataRow
  For Each dtrItem In dttItems.Rows
    Dim newObj As New ProductionPlanRequestLine(mSysArgs, mDbTransaction)
    newObj.OpenRecordByDataRow(dtrItem)
    icol.Add(newObj)
  Next

  Return icol.ToArray.AsQueryable
End Function

''' <summary>
''' Delegates with a fresh FilterArguments, which brings the default deleted-date parameter with it.
''' </summary>
Public Overrides Function ListAsDataTable() As DataTable
  Return ListAsDataTable(New filterArguments)
End Function
Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
  ' Service and WinServer clients receive the provider's table. Other clients build LIST_SQL plus
  ' the WHERE from the filter and the order by plan id.
  Select Case mSysArgs.ClientType
    Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinServer
      Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    Case Else

      Dim SelectSQL As String
      Dim OrderBySQL As String
      Dim GroupBySQL As String

      ' Only an empty OptionalStringArgument selects a query; any other value throws, so a new
      ' list variant needs its own case here.
      Select Case filterArgs.OptionalStringArgument
        Case ""
          SelectSQL = LIST_SQL
          OrderBySQL = LIST_SQL_ORDER_BY
          GroupBySQL = ""
        Case Else
          Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
      End Select
      ' Get the WHERE clause
      Dim WhereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

      ' We need to initiate a data transaction on the database class
      ' otherwise we will not get multiuser/multiprocess/terminal server concurrency.
      ' For this we use an ADO command object.
      Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SelectSQL, WhereSQL, OrderBySQL, GroupBySQL)
        Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
      End Using
  End Select
End Function
Public Overrides Function FetchListForComboControl() As DataTable
  Return FetchListForComboControl(New filterArguments)
End Function
''' <summary>
''' The LEFT OUTER JOIN keeps a line even when its plan row is missing, showing a null Production
''' Plan. The first empty OrderBySQL is overwritten, so the list is sorted by plan number.
''' </summary>
Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
  ' This function is intended for populating Combo Controls

  Dim SelectSQL As String
  Dim OrderBySQL As String
  Dim GroupBySQL As String

  Select Case filterArgs.OptionalStringArgument
    Case ""
      GroupBySQL = ""
      OrderBySQL = ""
      SelectSQL = "SELECT  [dbo].[ProductionPlanRequestLine].ProductionPlanRequestLineId As [ID], [dbo].[ProductionPlan].ProductionPlanNumber AS [Production Plan] FROM [dbo].[ProductionPlanRequestLine]  LEFT OUTER JOIN [dbo].[ProductionPlan] ON [dbo].[ProductionPlanRequestLine].ProductionPlanId = [dbo].[ProductionPlan].ProductionPlanId"
      OrderBySQL = " ORDER BY dbo.ProductionPlan.ProductionPlanNumber ASC"
    Case Else
      Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
  End Select

  ' Get the WHERE clause
  Dim WhereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

  Return FetchListForComboControl(filterArgs, SelectSQL, WhereSQL, OrderBySQL, GroupBySQL)

End Function

''' <summary>
''' Starts from an empty array and lets GetMappedFieldNames supply the columns to compare, then asks
''' IsRecordUniqueInDataTable whether the row is unique within datTable on those columns.
''' </summary>
Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
  Dim fieldsToTest(-1) As String

  fieldsToTest = GetMappedFieldNames(fieldsToTest)

  Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldsToTest)
End Function

Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
  Dim orderBySql As String = String.Empty
  Return FetchList(filterArgs, orderBySql)
End Function 'FetchList
''' <summary>
''' A Nothing filter is replaced by a fresh one. The INNER JOINs mean a line appears only if all
''' twelve referenced rows exist, so lines whose keys point at missing rows are left out of this
''' list while ListAsDataTable still shows them.
''' </summary>
Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
  If filterArgs Is Nothing Then filterArgs = New FilterArguments()
  Dim SelectSQL As String
  Dim GroupBySQL As String

  Select Case filterArgs.OptionalStringArgument
    Case ""
      SelectSQL = "SELECT [dbo].[ProductionPlanRequestLine].ProductionPlanRequestLineId AS [ID], [dbo].[ProductionPlan].ProductionPlanId, [dbo].[ProductionPlan].ProductionPlanNumber AS [Production Plan], [dbo].[Supplier].SupplierId, [dbo].[Supplier].SupplierDescription AS [Supplier], [dbo].[SupplierModule].SupplierModuleId, [dbo].[SupplierModule].SupplierModuleDescription AS [Supplier Module], [dbo].[Planting].PlantingId, [dbo].[Planting].Comments AS [Planting], [dbo].[Batch].BatchId, [dbo].[Batch].BatchCode AS [Batch], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[Produce].ProduceId, [dbo].[Produce].ProduceDescription AS [Produce], [dbo].[Variety].VarietyId, [dbo].[Variety].VarietyDescription AS [Variety], [dbo].[Grade].GradeId, [dbo].[Grade].GradeDescription AS [Grade], [dbo].[ProductSize].ProductSizeId, [dbo].[ProductSize].ProductSizeDescription AS [Product Size], [dbo].[HandlingUnit].HandlingUnitId, [dbo].[HandlingUnit].HandlingUnitDescription AS [Handling Unit], [dbo].[Brand].BrandID, [dbo].[Brand].BrandDescription AS [Brand], [dbo].[ProductionPlanRequestLine].RequestedQuantity AS [Requested Quantity], [dbo].[ProductionPlanRequestLine].HarvestDate AS [Harvest Date], [dbo].[ProductionPlanRequestLine].DeletedDate AS [Deleted Date], [dbo].[ProductionPlanRequestLine].PackDate AS [Pack Date], [dbo].[ProductionPlanRequestLine].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductionPlanRequestLine]  INNER JOIN dbo.[ProductionPlan] ON [dbo].[ProductionPlanRequestLine].[ProductionPlanId] = dbo.[ProductionPlan].[ProductionPlanId] INNER JOIN dbo.[Supplier] ON [dbo].[ProductionPlanRequestLine].[SupplierId] = dbo.[Supplier].[SupplierId] INNER JOIN dbo.[SupplierModule] ON [dbo].[ProductionPlanRequestLine].[SupplierModuleId] = dbo.[SupplierModule].[SupplierModuleId] INNER JOIN dbo.[Planting] ON [dbo].[ProductionPlanRequestLine].[PlantingId] = dbo.[Planting].[PlantingId] INNER JOIN dbo.[Batch] ON [dbo].[ProductionPlanRequestLine].[BatchId] = dbo.[Batch].[BatchId] INNER JOIN dbo.[Product] ON [dbo].[ProductionPlanRequestLine].[ProductId] = dbo.[Product].[ProductId] INNER JOIN dbo.[Produce] ON [dbo].[ProductionPlanRequestLine].[ProduceId] = dbo.[Produce].[ProduceId] INNER JOIN dbo.[Variety] ON [dbo].[ProductionPlanRequestLine].[VarietyId] = dbo.[Variety].[VarietyId] INNER JOIN dbo.[Grade] ON [dbo].[ProductionPlanRequestLine].[GradeId] = dbo.[Grade].[GradeId] INNER JOIN dbo.[ProductSize] ON [dbo].[ProductionPlanRequestLine].[ProductSizeId] = dbo.[ProductSize].[ProductSizeId] INNER JOIN dbo.[HandlingUnit] ON [dbo].[ProductionPlanRequestLine].[HandlingUnitId] = dbo.[HandlingUnit].[HandlingUnitId] INNER JOIN dbo.[Brand] ON [dbo].[ProductionPlanRequestLine].[BrandId] = dbo.[Brand].[BrandID]"
      GroupBySQL = ""
    Case Else
      Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
  End Select

  ' Get the WHERE clause
  Dim WhereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

  Return FetchList(filterArgs, SelectSQL, WhereSQL, orderBySql, GroupBySQL)

End Function 'FetchList
''' <summary>
''' Service and WinServer clients forward fetchName to the provider. Locally no name is handled yet,
''' so every call throws naming the unsupported fetch and this type.
''' </summary>
Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
  '   Add in code to select method by Select Case formSql
  '      if method in case then
  '        Return OpenRecordBy<method in case>
  Select Case mSysArgs.ClientType
    Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinServer
      Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    Case Else
      Select Case fetchName
        Case Else
          Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
      End Select
  End Select
End Function 'FetchDataSet()
''' <summary>
''' Locally no method name is handled: errmsg is filled and False returned, while Service and
''' WinServer clients leave the decision to the provider.
''' </summary>
Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
  '   Add in code to select method by Select Case formSql
  '      if method in case then
  '        Return OpenRecordBy<method in case>
  Select Case mSysArgs.ClientType
    Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinServer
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
''' Same shape as the string overload: the provider decides for Service and WinServer clients, and
''' locally every fetchName returns False with errMsg set.
''' </summary>
Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
  '   Add in code to select method by Select Case fetchName
  '      if method in case then
  '        Populate dsData 
  '        return true
  Select Case mSysArgs.ClientType
    Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WinServer
      Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    Case Else
      Select Case fetchName
        Case Else
          errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
          Return False
      End Select
  End Select

End Function

' ------------------------------------------------------------------------------
'   ListAs - returns an array list of objects
' ------------------------------------------------------------------------------
Public Function ListAsProductionPlanRequestLines() As List(Of ProductionPlanRequestLine)
  ' Passes Nothing as the filter, whereas ProductionPlanRequestLines passes a fresh
  ' FilterArguments with its default deleted-date parameter, so the two parameterless list methods
  ' do not build the same filter.
  Return ListAsProductionPlanRequestLines(Nothing)
End Function
''' <summary>
''' Same query and per-row instance building as the private ProductionPlanRequestLines, but returns
''' a List that callers can add to or remove from.
''' </summary>
Private Function ListAsProductionPlanRequestLines(ByVal filterArgs As IFilterArguments) As List(Of ProductionPlanRequestLine)
  Dim icol As New List(Of ProductionPlanRequestLine)
  Dim dttItems As DataTable
  With mDb
    Dim sql As String = "SELECT  ProductionPlanRequestLineId, ProductionPlanId, SupplierId, SupplierModuleId, PlantingId, BatchId, ProductId, ProduceId, VarietyId, GradeId, ProductSizeId, HandlingUnitId, BrandId, RequestedQuantity, HarvestDate, DeletedDate, PackDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductionPlanRequestLine]"
    Dim whereClause As String = String.Empty
    Using dbcommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause)
      dttItems = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcommand)
    End Using
  End With 'mDB

  Dim dtrItem As DataRow
  For Each dtrItem In dttItems.Rows
    Dim newObj As New ProductionPlanRequestLine(mSysArgs, mDbTransaction)
    newObj.OpenRecordByDataRow(dtrItem)
    icol.Add(newObj)
  Next

  Return icol
End Function

''' <summary>
''' Example: value 5 with a cut-off date d keeps lines on plan 5 whose DeletedDate is d or later,
''' and returns them through the in-memory IQueryable path.
''' </summary>
Public Function ProductionPlanRequestLinesByProductionPlanId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductionPlanId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByProductionPlanId
''' <summary>
''' Same plan and DeletedDate conditions sent through ListAsDataTable, so Service and WinServer
''' clients get the provider's table and others get the two-column LIST_SQL result.
''' </summary>
Public Function ListAsDataTableByProductionPlanId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductionPlanId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesByProductionPlanId
''' <summary>
''' Same conditions returned as a List of loaded instances on this object's transaction.
''' </summary>
Public Function ListAsProductionPlanRequestLinesByProductionPlanId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductionPlanId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByProductionPlanId
''' <summary>
''' Same conditions through the combo query, which shows plan numbers and keeps lines whose plan row
''' is missing.
''' </summary>
Public Function FetchListForComboControlByProductionPlanId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductionPlanId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesByProductionPlanId

''' <summary>
''' Keeps lines of one supplier across all plans whose DeletedDate is on or after the given date;
''' the three overloads that follow send the same two conditions to the list, instance-list and
''' combo paths.
''' </summary>
Public Function ProductionPlanRequestLinesBySupplierId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .SupplierId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesBySupplierId
Public Function ListAsDataTableBySupplierId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .SupplierId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesBySupplierId
Public Function ListAsProductionPlanRequestLinesBySupplierId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .SupplierId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesBySupplierId
Public Function FetchListForComboControlBySupplierId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .SupplierId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesBySupplierId

''' <summary>
''' Supplier-module variant of the four filtered views: module equality plus the DeletedDate
''' cut-off.
''' </summary>
Public Function ProductionPlanRequestLinesBySupplierModuleId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .SupplierModuleId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesBySupplierModuleId
Public Function ListAsDataTableBySupplierModuleId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .SupplierModuleId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesBySupplierModuleId
Public Function ListAsProductionPlanRequestLinesBySupplierModuleId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .SupplierModuleId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesBySupplierModuleId
Public Function FetchListForComboControlBySupplierModuleId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .SupplierModuleId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesBySupplierModuleId

''' <summary>
''' Planting variant: planting equality plus the DeletedDate cut-off, sent to the same four outputs.
''' </summary>
Public Function ProductionPlanRequestLinesByPlantingId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .PlantingId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByPlantingId
Public Function ListAsDataTableByPlantingId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .PlantingId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesByPlantingId
Public Function ListAsProductionPlanRequestLinesByPlantingId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .PlantingId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByPlantingId
Public Function FetchListForComboControlByPlantingId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .PlantingId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesByPlantingId

''' <summary>
''' Batch variant of the four filtered views, keyed on BatchId equality plus the DeletedDate
''' cut-off.
''' </summary>
Public Function ProductionPlanRequestLinesByBatchId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .BatchId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByBatchId
Public Function ListAsDataTableByBatchId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .BatchId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesByBatchId
Public Function ListAsProductionPlanRequestLinesByBatchId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .BatchId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByBatchId
Public Function FetchListForComboControlByBatchId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .BatchId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesByBatchId

''' <summary>
''' Product variant: ProductId equality plus the DeletedDate cut-off.
''' </summary>
Public Function ProductionPlanRequestLinesByProductId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByProductId
Public Function ListAsDataTableByProductId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesByProductId
Public Function ListAsProductionPlanRequestLinesByProductId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByProductId
Public Function FetchListForComboControlByProductId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesByProductId

''' <summary>
''' Produce variant: ProduceId equality plus the DeletedDate cut-off.
''' </summary>
Public Function ProductionPlanRequestLinesByProduceId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProduceId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByProduceId
Public Function ListAsDataTableByProduceId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProduceId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesByProduceId
Public Function ListAsProductionPlanRequestLinesByProduceId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProduceId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByProduceId
Public Function FetchListForComboControlByProduceId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProduceId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesByProduceId

''' <summary>
''' Variety variant: VarietyId equality plus the DeletedDate cut-off.
''' </summary>
Public Function ProductionPlanRequestLinesByVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .VarietyId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByVarietyId
Public Function ListAsDataTableByVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .VarietyId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesByVarietyId
Public Function ListAsProductionPlanRequestLinesByVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .VarietyId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByVarietyId
Public Function FetchListForComboControlByVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .VarietyId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesByVarietyId

''' <summary>
''' Grade variant; passing -1 finds the lines saved with the default grade, since GradeId -1 passes
''' validation.
''' </summary>
Public Function ProductionPlanRequestLinesByGradeId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .GradeId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByGradeId
Public Function ListAsDataTableByGradeId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .GradeId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesByGradeId
Public Function ListAsProductionPlanRequestLinesByGradeId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .GradeId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByGradeId
Public Function FetchListForComboControlByGradeId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .GradeId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesByGradeId

''' <summary>
''' Product-size variant; as with grade, -1 matches lines saved without a chosen size.
''' </summary>
Public Function ProductionPlanRequestLinesByProductSizeId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductSizeId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByProductSizeId
Public Function ListAsDataTableByProductSizeId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductSizeId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesByProductSizeId
Public Function ListAsProductionPlanRequestLinesByProductSizeId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductSizeId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByProductSizeId
Public Function FetchListForComboControlByProductSizeId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductSizeId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesByProductSizeId

''' <summary>
''' Handling-unit variant: HandlingUnitId equality plus the DeletedDate cut-off.
''' </summary>
Public Function ProductionPlanRequestLinesByHandlingUnitId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .HandlingUnitId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByHandlingUnitId
Public Function ListAsDataTableByHandlingUnitId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .HandlingUnitId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesByHandlingUnitId
Public Function ListAsProductionPlanRequestLinesByHandlingUnitId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .HandlingUnitId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByHandlingUnitId
Public Function FetchListForComboControlByHandlingUnitId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .HandlingUnitId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesByHandlingUnitId

''' <summary>
''' Brand variant; -1 matches lines saved without a chosen brand.
''' </summary>
Public Function ProductionPlanRequestLinesByBrandId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .BrandId("=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByBrandId
Public Function ListAsDataTableByBrandId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .BrandId("=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesByBrandId
Public Function ListAsProductionPlanRequestLinesByBrandId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .BrandId("=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByBrandId
Public Function FetchListForComboControlByBrandId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .BrandId("=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesByBrandId

''' <summary>
''' Only the DeletedDate cut-off is set, so lines of every plan and key combination on or after that
''' date are returned.
''' </summary>
Public Function ProductionPlanRequestLinesByDeletedDate(ByVal value As DateTime) As IQueryable(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = value
  End With
  Return ProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByDeletedDate
Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = value
  End With
  Return ListAsDataTable(filterArgs)
End Function 'ProductionPlanRequestLinesByDeletedDate
Public Function ListAsProductionPlanRequestLinesByDeletedDate(ByVal value As DateTime) As List(Of ProductionPlanRequestLine)
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = value
  End With
  Return ListAsProductionPlanRequestLines(filterArgs)
End Function 'ProductionPlanRequestLinesByDeletedDate
Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = value
  End With
  Return FetchListForComboControl(filterArgs)
End Function 'ProductionPlanRequestLinesByDeletedDate

''' <summary>
''' Counts through the base RecordCount with the same plan and DeletedDate conditions as the list
''' helpers, so a count and the matching list agree. The counts that follow vary only the key
''' column.
''' </summary>
Public Function RecordCountByProductionPlanId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductionPlanId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

Public Function RecordCountBySupplierId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .SupplierId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

Public Function RecordCountBySupplierModuleId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .SupplierModuleId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

Public Function RecordCountByPlantingId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .PlantingId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

Public Function RecordCountByBatchId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .BatchId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

Public Function RecordCountByProductId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

Public Function RecordCountByProduceId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProduceId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

Public Function RecordCountByVarietyId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .VarietyId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

Public Function RecordCountByGradeId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .GradeId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

Public Function RecordCountByProductSizeId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .ProductSizeId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

Public Function RecordCountByHandlingUnitId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .HandlingUnitId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

Public Function RecordCountByBrandId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = deletedDate
    .BrandId("=") = value
  End With
  Return RecordCount(filterArgs)
End Function

''' <summary>
''' Counts on the DeletedDate cut-off alone, matching ProductionPlanRequestLinesByDeletedDate.
''' </summary>
Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
  Dim filterArgs As New FilterArguments
  With filterArgs
    .DeletedDate(">=") = value
  End With
  Return RecordCount(filterArgs)
End Function

''' <summary>
''' The four constructors only pass their arguments to the base; the shared setup for this class is
''' in NewCommon.
''' </summary>
Public Sub New()
  MyBase.New()
End Sub
Public Sub New(ByVal sysArgs As ISystemArguments)
  MyBase.New(sysArgs)
End Sub
Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
  MyBase.New(transaction)
End Sub
Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
  MyBase.New(sysArgs, transaction)
End Sub
''' <summary>
''' Runs the base setup first, then sets the readable class name used in error texts and turns on
''' deleted-date handling for this object.
''' </summary>
Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
  MyBase.NewCommon(sysArgs, transaction)
  'These are generally the same across programs and could be put into a class file snippet
  ClassNameAsWords = ClassNameToText
  UsesDeletedDate = True
End Sub
Public Overrides Function GetOpenRecordSelect() As String
  Return FieldNames.OpenRecordSelect
End Function
''' <summary>
''' The getter turns the row into a dictionary. The setter creates a row if none exists, copies the
''' dictionary in, then derives OldId, mbIsNew (key 0 means new) and RecordIsDeleted from the copied
''' values, so those flags match the new data rather than the old row.
''' </summary>
Public Overrides Property RecordData() As Dictionary(Of Object, Object)
  Get
    Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
  End Get
  Set(ByVal value As Dictionary(Of Object, Object))
    If mDataRow Is Nothing Then NewData()
    Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

    ' Set Properties
    OldId = ID
    mbIsNew = CInt(mDataRow(ProductionPlanRequestLine.FieldNames.ProductionPlanRequestLineId)) = 0

    ' Check to see if the record is deleted or marked for deletion
    RecordIsDeleted = DeletedDate <> EmptyDateValue
  End Set
End Property 'RecordData
''' <summary>
''' Column order matches FieldNames.ToArray and OpenRecordSelect. Defaults: key, plan and quantity
''' 0; the other eleven foreign keys -1; the three business dates EmptyDateValue. CreatedDateTime
''' has no default and stays DBNull until set.
''' </summary>
Protected Overrides Sub mDataTableInit()
  mDataTable = New DataTable()

  With mDataTable
    Dim col As DataColumn

    col = New DataColumn(FieldNames.ProductionPlanRequestLineId, GetType(System.Int32))
    col.DefaultValue = 0
    .Columns.Add(col)

    col = New DataColumn(FieldNames.ProductionPlanId, GetType(System.Int32))
    col.DefaultValue = 0
    .Columns.Add(col)

    col = New DataColumn(FieldNames.SupplierId, GetType(System.Int32))
    col.DefaultValue = -1
    .Columns.Add(col)

    col = New DataColumn(FieldNames.SupplierModuleId, GetType(System.Int32))
    col.DefaultValue = -1
    .Columns.Add(col)

    col = New DataColumn(FieldNames.PlantingId, GetType(System.Int32))
    col.DefaultValue = -1
    .Columns.Add(col)

    col = New DataColumn(FieldNames.BatchId, GetType(System.Int32))
    col.DefaultValue = -1
    .Columns.Add(col)

    col = New DataColumn(FieldNames.ProductId, GetType(System.Int32))
    col.DefaultValue = -1
    .Columns.Add(col)

    col = New DataColumn(FieldNames.ProduceId, GetType(System.Int32))
    col.DefaultValue = -1
    .Columns.Add(col)

    col = New DataColumn(FieldNames.VarietyId, GetType(System.Int32))
    col.DefaultValue = -1
    .Columns.Add(col)

    col = New DataColumn(FieldNames.GradeId, GetType(System.Int32))
    col.DefaultValue = -1
    .Columns.Add(col)

    col = New DataColumn(FieldNames.ProductSizeId, GetType(System.Int32))
    col.DefaultValue = -1
    .Columns.Add(col)

    col = New DataColumn(FieldNames.HandlingUnitId, GetType(System.Int32))
    col.DefaultValue = -1
    .Columns.Add(col)

    col = New DataColumn(FieldNames.BrandId, GetType(System.Int32))
    col.DefaultValue = -1
    .Columns.Add(col)

    col = New DataColumn(FieldNames.RequestedQuantity, GetType(System.Int32))
    col.DefaultValue = 0
    .Columns.Add(col)

    col = New DataColumn(FieldNames.HarvestDate, GetType(System.DateTime))
    col.DefaultValue = EmptyDateValue
    .Columns.Add(col)

    col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
    col.DefaultValue = EmptyDateValue
    .Columns.Add(col)

    col = New DataColumn(FieldNames.PackDate, GetType(System.DateTime))
    col.DefaultValue = EmptyDateValue
    .Columns.Add(col)

    col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
    .Columns.Add(col)

    col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
    col.DefaultValue = Nothing
    .Columns.Add(col)

  End With
End Sub

''' <summary>
''' Lists batches of one plan that have no Packrun yet. With validateHarvestDate True, one row per
''' batch and harvest day is returned. With it False, every row is rebuilt with HarvestDate DBNull.
''' </summary>
Public Function FetchListAsDistinctBatches(ByVal filterArgs As IFilterArguments, ByVal validateHarvestDate As Boolean) As DataTable
  If filterArgs Is Nothing Then filterArgs = New FilterArguments()
  Dim SelectSQL As String
  Dim OrderBySQL As String
  Dim GroupBySQL As String

  Select Case filterArgs.OptionalStringArgument
    Case ""
      ' The CTE self-joins request lines on ProductionPlanId, pairing each plan, batch and
      ' supplier with every harvest date found on any line of that plan, truncated to the day.
      ' Example: batch A harvested Monday 08:00 and batch B on Tuesday in the same plan give
      ' A-Mon, A-Tue, B-Mon and B-Tue.
      SelectSQL =
      "WITH cte_BatchHarvestDateCombinations AS " &
      vbTab & "(SELECT DISTINCT ProductionPlanRequestLine.ProductionPlanId, ProductionPlanRequestLine.BatchId, ProductionPlanRequestLine.SupplierId, DATEADD(dd, 0, DATEDIFF(dd, 0, ProductionPlanRequestLine_1.HarvestDate)) AS HarvestDate " &
      " " & vbTab & "FROM ProductionPlanRequestLine INNER JOIN " &
      vbTab & "ProductionPlanRequestLine AS ProductionPlanRequestLine_1 ON ProductionPlanRequestLine.ProductionPlanId = ProductionPlanRequestLine_1.ProductionPlanId) " &
      " SELECT cte_BatchHarvestDateCombinations.BatchId, Batch.BatchCode, Supplier.SupplierDescription, cte_BatchHarvestDateCombinations.HarvestDate " &
      " FROM cte_BatchHarvestDateCombinations INNER JOIN " &
      " Batch ON cte_BatchHarvestDateCombinations.BatchId = Batch.BatchId INNER JOIN Supplier ON cte_BatchHarvestDateCombinations.SupplierId = Supplier.SupplierId"
      GroupBySQL = ""
    Case Else
      Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
  End Select
  Dim wherePostAddSql As String
  ' The @ProductionPlanId placeholder is not bound in this method; it has to come from the command
  ' that FetchList builds from filterArgs.
  wherePostAddSql = " WHERE (cte_BatchHarvestDateCombinations.ProductionPlanId = @ProductionPlanId) "
  ' With the flag set, a combination drops out only when a Packrun has the same batch, plan and
  ' harvest day. Otherwise any Packrun for the batch and plan removes it on every date.
  If validateHarvestDate Then
    wherePostAddSql &= " AND NOT EXISTS (Select BatchId, HarvestDate, ProductionPlanId FROM Packrun WHERE Packrun.HarvestDate = cte_BatchHarvestDateCombinations.HarvestDate AND Packrun.BatchId = cte_BatchHarvestDateCombinations.BatchId AND Packrun.ProductionPlanId = cte_BatchHarvestDateCombinations.ProductionPlanId)"
  Else
    wherePostAddSql &= " AND NOT EXISTS (Select BatchId, ProductionPlanId FROM Packrun WHERE Packrun.BatchId = cte_BatchHarvestDateCombinations.BatchId AND Packrun.ProductionPlanId = cte_BatchHarvestDateCombinations.ProductionPlanId)"
  End If
  ' The custom WHERE replaces any WHERE generated from filterArgs in this call, and OrderBySQL is
  ' still unassigned here, so the rows come back in database order.
  Dim dat As DataTable = FetchList(filterArgs, SelectSQL, wherePostAddSql, orderBySql:=OrderBySQL, groupByText:=GroupBySQL)

  'We can have more than one harvest date
  'so we me have to differentiate by batch and Harvest date
  Dim retDat As DataTable = dat.Clone()

  Dim distinctBatches = (From row In dat Select New With {.BatchId = row.NzInt("BatchId"), .BatchCode = row.NzStr("BatchCode"), .SupplierDescription = row.NzStr("SupplierDescription")}).Distinct.ToList
  If validateHarvestDate Then
    Return dat
  Else
    ' Each projected row gets BatchId, BatchCode and SupplierDescription from the query and a
    ' DBNull HarvestDate; retDat is a column-only clone of the query result, so the shapes match.
    For Each batch As Object In distinctBatches
      Dim datRow As DataRow = retDat.NewRow()
      datRow("BatchId") = batch.BatchId
      datRow("BatchCode") = batch.BatchCode
      datRow("SupplierDescription") = batch.SupplierDescription
      datRow("HarvestDate") = DBNull.Value
      retDat.Rows.Add(datRow)
    Next

    Return retDat
  End If
End Function
''' <summary>
''' Upsert on this instance, keyed on all fourteen identifying values including the exact harvest
''' and pack date and time. Example: calling twice with the same keys and quantities 10 then 25
''' leaves one line holding 25.
''' </summary>
Public Function CreateNewLine(ByVal productionPlanId As Int32, ByVal supplierId As Int32, ByVal supplierModuleId As Int32, ByVal plantingId As Int32, ByVal batchId As Int32, ByVal productId As Int32, ByVal produceId As Int32, ByVal varietyId As Int32, ByVal gradeId As Int32, ByVal productSizeId As Int32, ByVal handlingUnitId As Int32, ByVal brandId As Int32, ByVal harvestDate As Date, packDate As Date, ByVal requestedQuantity As Int32) As IMethodResult
  Dim pPlanRequestLine As ProductionPlanRequestLine = Me
  Dim filterArgs As New FilterArguments
  With filterArgs
    .ProductionPlanId("=") = productionPlanId
    .SupplierId("=") = supplierId
    .SupplierModuleId("=") = supplierModuleId
    .PlantingId("=") = plantingId
    .BatchId("=") = batchId
    .ProductId("=") = productId
    .ProduceId("=") = produceId
    .VarietyId("=") = varietyId
    .GradeId("=") = gradeId
    .ProductSizeId("=") = productSizeId
    .HandlingUnitId("=") = handlingUnitId
    .BrandId("=") = brandId
    .HarvestDate("=") = harvestDate
    .PackDate("=") = packDate
    ' A match is loaded into this object and only RequestedQuantity is changed before saving; the
    ' other values already match the filter. The filter also carries the default deleted-date
    ' parameter.
    If pPlanRequestLine.OpenRecordByFilterArguments(filterArgs:=filterArgs).Result = IMethodResult.MethodResultStatus.RecordFound Then
      pPlanRequestLine.RequestedQuantity = requestedQuantity
      Return pPlanRequestLine.SaveRecord
    Else
      ' No match: AddNew resets this object, then every passed value is copied in before the save,
      ' so validation sees the caller's values rather than the column defaults.
      pPlanRequestLine.AddNew()
      pPlanRequestLine.ProductionPlanId = productionPlanId
      pPlanRequestLine.SupplierId = supplierId
      pPlanRequestLine.SupplierModuleId = supplierModuleId
      pPlanRequestLine.PlantingId = plantingId
      pPlanRequestLine.BatchId = batchId
      pPlanRequestLine.ProductId = productId
      pPlanRequestLine.ProduceId = produceId
      pPlanRequestLine.VarietyId = varietyId
      pPlanRequestLine.GradeId = gradeId
      pPlanRequestLine.ProductSizeId = productSizeId
      pPlanRequestLine.HandlingUnitId = handlingUnitId
      pPlanRequestLine.BrandId = brandId
      pPlanRequestLine.HarvestDate = harvestDate
      pPlanRequestLine.PackDate = packDate
      pPlanRequestLine.RequestedQuantity = requestedQuantity
      Return pPlanRequestLine.SaveRecord
    End If
  End With
End Function

''' <summary>
''' Total RequestedQuantity over the lines matched by filterArgs. A failed query passes its
''' exception on to the caller.
''' </summary>
Public Function GetQuantityAllocated(ByVal filterArgs As FilterArguments) As Integer
  Try
    ' The INNER JOINs count a line only when all eleven referenced rows other than the plan exist,
    ' so a line whose key points at a missing row adds nothing to the total.
    Dim sSql As String = "SELECT SUM(ProductionPlanRequestLine.RequestedQuantity) AS [Requested Quantity] FROM ProductionPlanRequestLine INNER JOIN Supplier ON ProductionPlanRequestLine.SupplierId = Supplier.SupplierId INNER JOIN SupplierModule ON ProductionPlanRequestLine.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN Planting ON ProductionPlanRequestLine.PlantingId = Planting.PlantingId INNER JOIN Batch ON ProductionPlanRequestLine.BatchId = Batch.BatchId INNER JOIN Product ON ProductionPlanRequestLine.ProductId = Product.ProductId INNER JOIN Produce ON ProductionPlanRequestLine.ProduceId = Produce.ProduceId INNER JOIN Variety ON ProductionPlanRequestLine.VarietyId = Variety.VarietyId INNER JOIN Grade ON ProductionPlanRequestLine.GradeId = Grade.GradeId INNER JOIN ProductSize ON ProductionPlanRequestLine.ProductSizeId = ProductSize.ProductSizeId INNER JOIN HandlingUnit ON ProductionPlanRequestLine.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN Brand ON ProductionPlanRequestLine.BrandId = Brand.BrandID"
    Using dbcommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql)
      ' The filter supplies the WHERE. The last argument is the fallback value passed to
      ' ExecuteScalar, so when the query yields no total the method returns 0.
      Return Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbcommand, 0)
    End Using
  Catch ex As Exception
    Throw
  End Try
End Function

''' <summary>
''' Typed front end over BaseFilterArguments. Each property stores or reads one condition keyed by
''' this table and a column, with the operator passed as the index. Example: .DeletedDate("&gt;=") =
''' d adds DeletedDate &gt;= d.
''' </summary>
Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

  ''' <summary>
  ''' The operator defaults to "=" when no index is given. Reading back a filter that was never set
  ''' returns the fallback passed to GetFilterValue, 0 for the integer columns.
  ''' </summary>
  Public Overloads Property ID(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ProductionPlanRequestLineId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ProductionPlanRequestLineId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property
  Public Property ProductionPlanId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ProductionPlanId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ProductionPlanId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.SupplierId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.SupplierId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.SupplierModuleId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.SupplierModuleId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.PlantingId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.PlantingId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property BatchId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.BatchId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.BatchId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ProductId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ProductId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ProduceId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ProduceId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.VarietyId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.VarietyId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property GradeId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.GradeId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.GradeId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ProductSizeId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ProductSizeId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.HandlingUnitId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.HandlingUnitId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property BrandId(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.BrandId, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.BrandId, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property

  Public Property RequestedQuantity(Optional ByVal arithOperator As String = "=") As Int32
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.RequestedQuantity, 0)
    End Get
    Set(ByVal Value As Int32)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.RequestedQuantity, System.Data.DbType.Int32, Value, arithOperator)
    End Set
  End Property
  ''' <summary>
  ''' Date getters fall back to DateTime.MinValue when no condition is set.
  ''' </summary>
  Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.HarvestDate, DateTime.MinValue)
    End Get
    Set(ByVal Value As DateTime)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.HarvestDate, System.Data.DbType.DateTime, Value, arithOperator)
    End Set
  End Property

  ''' <summary>
  ''' Sets both ends of a HarvestDate range in one call through SetDateRange; DeletedDateRangeSet,
  ''' PackDateRangeSet and CreatedDateTimeRangeSet do the same on their columns.
  ''' </summary>
  Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
    SetDateRange(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.HarvestDate, fromDate, toDate)
  End Sub

  ' DeletedDate comes from a base class which is internal to the dll.
  ' As such, the properties in the base class will not be visible in intellisence
  ' so provide a property that will be visible in "filterArgs." for property DeletedDate()
  Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.DeletedDate, DateTime.MinValue)
    End Get
    Set(ByVal Value As DateTime)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.DeletedDate, System.Data.DbType.DateTime, Value, arithOperator)
    End Set
  End Property

  Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
    SetDateRange(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.DeletedDate, fromDate, toDate)
  End Sub

  Public Property PackDate(Optional ByVal arithOperator As String = "=") As DateTime
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.PackDate, DateTime.MinValue)
    End Get
    Set(ByVal Value As DateTime)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.PackDate, System.Data.DbType.DateTime, Value, arithOperator)
    End Set
  End Property

  Public Sub PackDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
    SetDateRange(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.PackDate, fromDate, toDate)
  End Sub

  Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
    Get
      Return GetFilterValue(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.CreatedDateTime, DateTime.MinValue)
    End Get
    Set(ByVal Value As DateTime)
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.CreatedDateTime, System.Data.DbType.DateTime, Value, arithOperator)
    End Set
  End Property

  Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
    SetDateRange(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.CreatedDateTime, fromDate, toDate)
  End Sub

  ''' <summary>
  ''' The timestamp is passed as a Binary parameter so an equality condition compares the raw bytes;
  ''' IsTimeStampCurrent uses this with the ID filter.
  ''' </summary>
  Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
    Get
      Return GetFilterValue(Of Byte())(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ConcurTimeStamp, Nothing)
    End Get
    Set(ByVal Value As Byte())
      SetFilter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, Value, arithOperator)
    End Set
  End Property

  ''' <summary>
  ''' Every new instance starts with a default DeletedDate parameter, which all list, count, open
  ''' and delete helpers in this class inherit unless EnforceDelete clears it.
  ''' </summary>
  Public Sub New()
    MyBase.New()
    AddDefaultDeletedDateParameter(ProductionPlanRequestLine.TABLE_NAME, ProductionPlanRequestLine.FieldNames.DeletedDate)
  End Sub
End Class 'FilterArguments
''' <summary>
''' Single source for column names used in the SQL text, the DataTable, the parameters and the
''' filters; a column renamed here changes all of them together.
''' </summary>
Public Class FieldNames
  ''' <summary>
  ''' Id and ProductionPlanRequestLineId hold the same column name, so either can be used wherever
  ''' the key is needed.
  ''' </summary>
  Public Const Id As String = "ProductionPlanRequestLineId"
  Public Const ProductionPlanRequestLineId As String = "ProductionPlanRequestLineId"
  Public Const ProductionPlanId As String = "ProductionPlanId"
  Public Const SupplierId As String = "SupplierId"
  Public Const SupplierModuleId As String = "SupplierModuleId"
  Public Const PlantingId As String = "PlantingId"
  Public Const BatchId As String = "BatchId"
  Public Const ProductId As String = "ProductId"
  Public Const ProduceId As String = "ProduceId"
  Public Const VarietyId As String = "VarietyId"
  Public Const GradeId As String = "GradeId"
  Public Const ProductSizeId As String = "ProductSizeId"
  Public Const HandlingUnitId As String = "HandlingUnitId"
  Public Const BrandId As String = "BrandId"
  Public Const RequestedQuantity As String = "RequestedQuantity"
  Public Const HarvestDate As String = "HarvestDate"
  Public Const DeletedDate As String = "DeletedDate"
  Public Const PackDate As String = "PackDate"
  Public Const CreatedDateTime As String = "CreatedDateTime"
  Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
  ''' <summary>
  ''' Returned by GetOpenRecordSelect for the base open logic; its nineteen columns are the same
  ''' list, in the same order, as ToArray.
  ''' </summary>
  Public Const OpenRecordSelect As String = "SELECT  ProductionPlanRequestLineId, ProductionPlanId, SupplierId, SupplierModuleId, PlantingId, BatchId, ProductId, ProduceId, VarietyId, GradeId, ProductSizeId, HandlingUnitId, BrandId, RequestedQuantity, HarvestDate, DeletedDate, PackDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductionPlanRequestLine]"
  ''' <summary>
  ''' Gives the nineteen columns in the order of mDataTableInit; InitDataRow and GetFieldNames
  ''' depend on this list being complete.
  ''' </summary>
  Public Shared Function ToArray() As String()
          Return {ProductionPlanRequestLineId, ProductionPlanId, SupplierId, SupplierModuleId, PlantingId, BatchId, ProductId, ProduceId, VarietyId, GradeId, ProductSizeId, HandlingUnitId, BrandId, RequestedQuantity, HarvestDate, DeletedDate, PackDate, CreatedDateTime, ConcurTimeStamp}

      End Function
  End Class 'FieldNames
End Class 'ProductionPlanRequestLine
