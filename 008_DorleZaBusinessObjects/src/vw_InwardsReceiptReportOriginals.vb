' Reads rows of the database view dbo.vw_InwardsReceiptReportOriginals into a DataTable, with
' typed filters on its columns. A caller fills a FilterArguments by setting its properties, builds
' this class with system arguments and a transaction, and calls ListAsDataTable, which builds a
' WHERE clause from those filters and runs a fixed 45-column SELECT. FieldNames holds the
' column-name strings that every filter property and the name mapping rely on.
' ListAsDataTableColumnIndex gives each column's position in the returned table.
' GetPropertysFieldName turns a member name into the matching view column for filter expressions.
Imports System.Data
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection


''' <summary>
''' Holds no row data of its own; its only instance state is the system arguments and transaction
''' given to the constructor, which ListAsDataTable passes to every data call.
''' </summary>
<Runtime.Serialization.DataContractAttribute()> Public Class vw_InwardsReceiptReportOriginals

  ''' <summary>
  ''' The view name is also the table key each FilterArguments property passes to SetFilter and
  ''' GetFilterValue, so renaming it changes which filters those calls address.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_InwardsReceiptReportOriginals"
  ''' <summary>
  ''' Instance wrapper around TABLE_NAME, so callers holding an instance can read the view name
  ''' without naming the class.
  ''' </summary>
  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

#Region " Table -> Property "




  ''' <summary>
  ''' Convert a property name into a table fieldname.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    ' The Select Case compares m.Name against the 45 property names. Any name not listed falls to
    ' Case Else and throws, so a new view column needs a new case here as well as a constant, an
    ' enum member and a SELECT entry.
    Select Case m.Name
      ' Most cases return the member name unchanged. Only PalletTypeId and OutwardsPo map to names
      ' that differ from the property name.
      Case "InwardsReceiptId" : Return "InwardsReceiptId"
      Case "InwardsReceiptNumber" : Return "InwardsReceiptNumber"
      Case "ReceiptedDate" : Return "ReceiptedDate"
      Case "SupplierId" : Return "SupplierId"
      Case "SupplierCode" : Return "SupplierCode"
      Case "SupplierDescription" : Return "SupplierDescription"
      Case "SourceFacilityId" : Return "SourceFacilityId"
      Case "SourceFacilityCode" : Return "SourceFacilityCode"
      Case "SourceFacilityDescription" : Return "SourceFacilityDescription"
      Case "DestinationFacilityId" : Return "DestinationFacilityId"
      Case "DestinationFacilityCode" : Return "DestinationFacilityCode"
      Case "DestinationFacilityDescription" : Return "DestinationFacilityDescription"
      Case "PalletId" : Return "PalletId"
      Case "PalletNumber" : Return "PalletNumber"
      Case "Packs" : Return "Packs"
      Case "BatchId" : Return "BatchId"
      Case "BatchCode" : Return "BatchCode"
      Case "PlantingId" : Return "PlantingId"
      Case "PlantingCode" : Return "PlantingCode"
      Case "SupplierModuleId" : Return "SupplierModuleId"
      Case "SupplierModuleCode" : Return "SupplierModuleCode"
      Case "SupplierModuleDescription" : Return "SupplierModuleDescription"
      Case "ProductId" : Return "ProductId"
      Case "ProductCode" : Return "ProductCode"
      Case "ProductDescription" : Return "ProductDescription"
      Case "ProduceId" : Return "ProduceId"
      Case "ProduceCode" : Return "ProduceCode"
      Case "ProduceDescription" : Return "ProduceDescription"
      Case "Weight" : Return "Weight"
      Case "InwardsReceiptTypeId" : Return "InwardsReceiptTypeId"
      Case "InwardsReceiptTypeDescription" : Return "InwardsReceiptTypeDescription"
      Case "ReceiptedFromCode" : Return "ReceiptedFromCode"
      Case "ReceiptedFromDescription" : Return "ReceiptedFromDescription"
      Case "Truck" : Return "Truck"
      Case "Driver" : Return "Driver"
      ' The property is PalletTypeId but the view column is PalletTypeID. This case, like
      ' FieldNames.PalletTypeId, keeps the column's own casing.
      Case "PalletTypeId" : Return "PalletTypeID"
      Case "PalletTypeCode" : Return "PalletTypeCode"
      Case "PalletTypeDescription" : Return "PalletTypeDescription"
      Case "ExternalLoadNumber" : Return "ExternalLoadNumber"
      Case "ExternalLoadRef" : Return "ExternalLoadRef"
      Case "OutwardsOrderNumber" : Return "OutwardsOrderNumber"
      ' Same casing difference as PalletTypeId: property OutwardsPo maps to column OutwardsPO,
      ' matching FieldNames.OutwardsPo.
      Case "OutwardsPo" : Return "OutwardsPO"
      Case "DespatchDate" : Return "DespatchDate"
      Case "CustomerCode" : Return "CustomerCode"
      Case "CustomerDescription" : Return "CustomerDescription"
      ' Reached for any member that is not a view column, for example ToString or TableName. The
      ' caller gets a NotSupportedException naming the member instead of an unmapped column.
      Case Else
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  ''' <summary>
  ''' Returns the runtime type name, so a subclass would report its own name rather than the view
  ''' name in TABLE_NAME.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType.Name
  End Function

#End Region

#Region " Select - List as Datatable "

  ''' <summary>
  ''' Returns database records as DataTable.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    ' Both stay empty, so CreateCommand gets no grouping and no ordering. Row order is whatever
    ' the database returns unless an ORDER BY is added here.
    Dim GroupBy As String = String.Empty
    Dim OrderBy As String = String.Empty

    ' The columns are listed in the same order as ListAsDataTableColumnIndex. Adding, removing or
    ' reordering a column here shifts every index after it, so the enum must change in step.
    Dim fields As String = "SELECT  dbo.vw_InwardsReceiptReportOriginals.InwardsReceiptId, dbo.vw_InwardsReceiptReportOriginals.InwardsReceiptNumber, dbo.vw_InwardsReceiptReportOriginals.ReceiptedDate, dbo.vw_InwardsReceiptReportOriginals.SupplierId, dbo.vw_InwardsReceiptReportOriginals.SupplierCode, dbo.vw_InwardsReceiptReportOriginals.SupplierDescription, dbo.vw_InwardsReceiptReportOriginals.SourceFacilityId, dbo.vw_InwardsReceiptReportOriginals.SourceFacilityCode, dbo.vw_InwardsReceiptReportOriginals.SourceFacilityDescription, dbo.vw_InwardsReceiptReportOriginals.DestinationFacilityId, dbo.vw_InwardsReceiptReportOriginals.DestinationFacilityCode, dbo.vw_InwardsReceiptReportOriginals.DestinationFacilityDescription, dbo.vw_InwardsReceiptReportOriginals.PalletId, dbo.vw_InwardsReceiptReportOriginals.PalletNumber, dbo.vw_InwardsReceiptReportOriginals.Packs, dbo.vw_InwardsReceiptReportOriginals.BatchId, dbo.vw_InwardsReceiptReportOriginals.BatchCode, dbo.vw_InwardsReceiptReportOriginals.PlantingId, dbo.vw_InwardsReceiptReportOriginals.PlantingCode, dbo.vw_InwardsReceiptReportOriginals.SupplierModuleId, dbo.vw_InwardsReceiptReportOriginals.SupplierModuleCode, dbo.vw_InwardsReceiptReportOriginals.SupplierModuleDescription, dbo.vw_InwardsReceiptReportOriginals.ProductId, dbo.vw_InwardsReceiptReportOriginals.ProductCode, dbo.vw_InwardsReceiptReportOriginals.ProductDescription, dbo.vw_InwardsReceiptReportOriginals.ProduceId, dbo.vw_InwardsReceiptReportOriginals.ProduceCode, dbo.vw_InwardsReceiptReportOriginals.ProduceDescription, dbo.vw_InwardsReceiptReportOriginals.Weight, dbo.vw_InwardsReceiptReportOriginals.InwardsReceiptTypeId, dbo.vw_InwardsReceiptReportOriginals.InwardsReceiptTypeDescription, dbo.vw_InwardsReceiptReportOriginals.ReceiptedFromCode, dbo.vw_InwardsReceiptReportOriginals.ReceiptedFromDescription, dbo.vw_InwardsReceiptReportOriginals.Truck, dbo.vw_InwardsReceiptReportOriginals.Driver, dbo.vw_InwardsReceiptReportOriginals.PalletTypeID, dbo.vw_InwardsReceiptReportOriginals.PalletTypeCode, dbo.vw_InwardsReceiptReportOriginals.PalletTypeDescription, dbo.vw_InwardsReceiptReportOriginals.ExternalLoadNumber, dbo.vw_InwardsReceiptReportOriginals.ExternalLoadRef, dbo.vw_InwardsReceiptReportOriginals.OutwardsOrderNumber, dbo.vw_InwardsReceiptReportOriginals.OutwardsPO, dbo.vw_InwardsReceiptReportOriginals.DespatchDate, dbo.vw_InwardsReceiptReportOriginals.CustomerCode, dbo.vw_InwardsReceiptReportOriginals.CustomerDescription FROM dbo.vw_InwardsReceiptReportOriginals"

    ' The WHERE text is built from filterArgs before the command exists. CreateCommand receives
    ' both the clause and filterArgs, so the filter values travel with the command alongside the
    ' clause text.
    Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    Try
      ' Combines the stored system arguments and transaction with the SELECT, WHERE, GROUP BY and
      ' ORDER BY pieces into one command. The Using block disposes the command when the Return
      ' leaves it, and also when an exception is thrown.
      Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, fields, whereClause, GroupBy, OrderBy)
        ' Runs the command in the context of mSysArgs and mdbTransaction, so the read happens
        ' inside whatever transaction the constructor received.
        Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using

    Catch ex As System.Exception
      ' Any failure from building or running the command reaches the caller as a plain
      ' System.Exception that carries only the original message text. The original exception type
      ' and inner exception are not passed on.
      Throw New System.Exception(ex.Message)
    End Try

  End Function

  ''' <summary>
  ''' Column order used for ListAsDataTable return values.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex As Integer
    ''' <summary>
    ''' Members take the default Integer values 0 upward in declaration order, so each one is a
    ''' column position in the table from ListAsDataTable. For example, InwardsReceiptId is 0 and
    ''' CustomerDescription is 44.
    ''' </summary>
    InwardsReceiptId
    InwardsReceiptNumber
    ReceiptedDate
    SupplierId
    SupplierCode
    SupplierDescription
    SourceFacilityId
    SourceFacilityCode
    SourceFacilityDescription
    DestinationFacilityId
    DestinationFacilityCode
    DestinationFacilityDescription
    PalletId
    PalletNumber
    ''' <summary>
    ''' Packs is 14: it follows the 12 facility and supplier columns after InwardsReceiptId,
    ''' InwardsReceiptNumber and ReceiptedDate, plus PalletId and PalletNumber.
    ''' </summary>
    Packs
    BatchId
    BatchCode
    PlantingId
    PlantingCode
    SupplierModuleId
    SupplierModuleCode
    SupplierModuleDescription
    ProductId
    ProductCode
    ProductDescription
    ProduceId
    ProduceCode
    ProduceDescription
    ''' <summary>
    ''' Weight is 28, so row(ListAsDataTableColumnIndex.Weight) reads the same column as
    ''' row("Weight") in the returned table.
    ''' </summary>
    Weight
    InwardsReceiptTypeId
    InwardsReceiptTypeDescription
    ReceiptedFromCode
    ReceiptedFromDescription
    Truck
    Driver
    ''' <summary>
    ''' PalletTypeId is 35. It indexes the column the SELECT names PalletTypeID, so reading by
    ''' position avoids depending on the name's casing.
    ''' </summary>
    PalletTypeId
    PalletTypeCode
    PalletTypeDescription
    ExternalLoadNumber
    ExternalLoadRef
    OutwardsOrderNumber
    OutwardsPo
    ''' <summary>
    ''' DespatchDate is 42, the third from last. Only CustomerCode (43) and CustomerDescription (44)
    ''' follow it, matching the SELECT's last three columns.
    ''' </summary>
    DespatchDate
    CustomerCode
    CustomerDescription
  End Enum

#End Region

#Region " Constructors "

  ''' <summary>
  ''' Both arguments are stored as given and used later by ListAsDataTable. Nothing is checked or
  ''' opened here, so the transaction must still be usable when the listing runs.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

#End Region

  ''' <summary>
  ''' Database Field Names. 
  ''' </summary>
  ''' <remarks>
  ''' Use these constants when a database field name is required.
  ''' </remarks>
  Public Class FieldNames

    ''' <summary>
    ''' Each constant holds the view's column name. The FilterArguments properties and ToArray build
    ''' on these, so a changed value changes which column is filtered or listed.
    ''' </summary>
    Public Const InwardsReceiptId As String = "InwardsReceiptId"
    Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
    Public Const ReceiptedDate As String = "ReceiptedDate"
    Public Const SupplierId As String = "SupplierId"
    Public Const SupplierCode As String = "SupplierCode"
    Public Const SupplierDescription As String = "SupplierDescription"
    Public Const SourceFacilityId As String = "SourceFacilityId"
    Public Const SourceFacilityCode As String = "SourceFacilityCode"
    Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
    Public Const DestinationFacilityId As String = "DestinationFacilityId"
    Public Const DestinationFacilityCode As String = "DestinationFacilityCode"
    Public Const DestinationFacilityDescription As String = "DestinationFacilityDescription"
    Public Const PalletId As String = "PalletId"
    Public Const PalletNumber As String = "PalletNumber"
    Public Const Packs As String = "Packs"
    Public Const BatchId As String = "BatchId"
    Public Const BatchCode As String = "BatchCode"
    Public Const PlantingId As String = "PlantingId"
    Public Const PlantingCode As String = "PlantingCode"
    Public Const SupplierModuleId As String = "SupplierModuleId"
    Public Const SupplierModuleCode As String = "SupplierModuleCode"
    Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
    Public Const ProductId As String = "ProductId"
    Public Const ProductCode As String = "ProductCode"
    Public Const ProductDescription As String = "ProductDescription"
    Public Const ProduceId As String = "ProduceId"
    Public Const ProduceCode As String = "ProduceCode"
    Public Const ProduceDescription As String = "ProduceDescription"
    Public Const Weight As String = "Weight"
    Public Const InwardsReceiptTypeId As String = "InwardsReceiptTypeId"
    Public Const InwardsReceiptTypeDescription As String = "InwardsReceiptTypeDescription"
    Public Const ReceiptedFromCode As String = "ReceiptedFromCode"
    Public Const ReceiptedFromDescription As String = "ReceiptedFromDescription"
    Public Const Truck As String = "Truck"
    Public Const Driver As String = "Driver"
    ''' <summary>
    ''' Holds PalletTypeID, matching the view column's casing rather than the constant's own name
    ''' PalletTypeId.
    ''' </summary>
    Public Const PalletTypeId As String = "PalletTypeID"
    Public Const PalletTypeCode As String = "PalletTypeCode"
    Public Const PalletTypeDescription As String = "PalletTypeDescription"
    Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
    Public Const ExternalLoadRef As String = "ExternalLoadRef"
    Public Const OutwardsOrderNumber As String = "OutwardsOrderNumber"
    ''' <summary>
    ''' Holds OutwardsPO, matching the view column's casing rather than the constant's own name
    ''' OutwardsPo.
    ''' </summary>
    Public Const OutwardsPo As String = "OutwardsPO"
    Public Const DespatchDate As String = "DespatchDate"
    Public Const CustomerCode As String = "CustomerCode"
    Public Const CustomerDescription As String = "CustomerDescription"

    ''' <summary>
    ''' Same columns and order as the SELECT in ListAsDataTable, but without the dbo.view prefix on
    ''' each column, so ListAsDataTableColumnIndex positions apply to it too.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, InwardsReceiptNumber, ReceiptedDate, SupplierId, SupplierCode, SupplierDescription, SourceFacilityId, SourceFacilityCode, SourceFacilityDescription, DestinationFacilityId, DestinationFacilityCode, DestinationFacilityDescription, PalletId, PalletNumber, Packs, BatchId, BatchCode, PlantingId, PlantingCode, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, ProductId, ProductCode, ProductDescription, ProduceId, ProduceCode, ProduceDescription, Weight, InwardsReceiptTypeId, InwardsReceiptTypeDescription, ReceiptedFromCode, ReceiptedFromDescription, Truck, Driver, PalletTypeID, PalletTypeCode, PalletTypeDescription, ExternalLoadNumber, ExternalLoadRef, OutwardsOrderNumber, OutwardsPO, DespatchDate, CustomerCode, CustomerDescription FROM dbo.vw_InwardsReceiptReportOriginals"

    ''' <summary>
    ''' Every member of FieldNames is Const or Shared, so an instance carries no state.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns a new array on each call, in the same order as ListAsDataTableColumnIndex. For
    ''' example, ToArray()(28) is "Weight", and changing the returned array does not affect later
    ''' calls.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {FieldNames.InwardsReceiptId, FieldNames.InwardsReceiptNumber, FieldNames.ReceiptedDate, FieldNames.SupplierId, FieldNames.SupplierCode, FieldNames.SupplierDescription, FieldNames.SourceFacilityId, FieldNames.SourceFacilityCode, FieldNames.SourceFacilityDescription, FieldNames.DestinationFacilityId, FieldNames.DestinationFacilityCode, FieldNames.DestinationFacilityDescription, FieldNames.PalletId, FieldNames.PalletNumber, FieldNames.Packs, FieldNames.BatchId, FieldNames.BatchCode, FieldNames.PlantingId, FieldNames.PlantingCode, FieldNames.SupplierModuleId, FieldNames.SupplierModuleCode, FieldNames.SupplierModuleDescription, FieldNames.ProductId, FieldNames.ProductCode, FieldNames.ProductDescription, FieldNames.ProduceId, FieldNames.ProduceCode, FieldNames.ProduceDescription, FieldNames.Weight, FieldNames.InwardsReceiptTypeId, FieldNames.InwardsReceiptTypeDescription, FieldNames.ReceiptedFromCode, FieldNames.ReceiptedFromDescription, FieldNames.Truck, FieldNames.Driver, FieldNames.PalletTypeId, FieldNames.PalletTypeCode, FieldNames.PalletTypeDescription, FieldNames.ExternalLoadNumber, FieldNames.ExternalLoadRef, FieldNames.OutwardsOrderNumber, FieldNames.OutwardsPo, FieldNames.DespatchDate, FieldNames.CustomerCode, FieldNames.CustomerDescription}
    End Function
  End Class

#Region " Filter arguments "

  ''' <summary>
  ''' Filter Arguments used in the listing methods of the DBFramework and Business layers.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' The RadPropertyKey attribute pairs the view name with the InwardsReceiptId column. In this
    ''' class it appears only on this property.
    ''' </summary>
    <RadPropertyKey("vw_InwardsReceiptReportOriginals", FieldNames.InwardsReceiptId)> _
    <ComponentModel.DisplayName("False")> _
    Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Reads the stored filter value for this view and column. The third argument, 0 here, is
        ' the fallback handed to GetFilterValue, so a zero result cannot tell an unset filter from
        ' a filter set to 0.
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
      End Get
      Set(value As Integer)
        ' Records the column, DbType.Int32, the value and the operator through the base class.
        ' ListAsDataTable later turns these into the WHERE clause.
        SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Write-only because a list filter cannot be read back here. It targets the same
    ''' InwardsReceiptId column as the single-value property, and it passes two extra name
    ''' arguments, both "InwardsReceiptIds", to SetFilter.
    ''' </summary>
    Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, System.Data.DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
      End Set
    End Property

    Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        ' String getters pass "" as the fallback instead of 0, so an empty result may mean either
        ' an unset filter or a filter set to "".
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.InwardsReceiptNumber, "")
      End Get
      Set(value As String)
        ' Passes DbType.String, so the value is recorded as text with whatever operator the caller
        ' gave.
        SetFilter(TABLE_NAME, FieldNames.InwardsReceiptNumber, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        ' Nothing for a DateTime in Visual Basic is DateTime.MinValue, which is the fallback
        ' returned here.
        Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ReceiptedDate, Nothing)
      End Get
      Set(value As DateTime)
        ' A single date with one operator. For a from/to pair use ReceiptedDateRangeSet, which
        ' does not go through this setter.
        SetFilter(TABLE_NAME, FieldNames.ReceiptedDate, System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Date is the Visual Basic name for System.DateTime, so these arguments match the property's
    ''' type. Both bounds go to SetDateRange in the order given, on the ReceiptedDate column.
    ''' </summary>
    Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
    End Sub

    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Same pattern as InwardsReceiptIds, applied to SupplierId with its own name arguments
    ''' "SupplierIds".
    ''' </summary>
    Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
      End Set
    End Property
    ''' <summary>
    ''' SupplierCode and SupplierDescription filter separate view columns. Setting one does not set
    ''' the other.
    ''' </summary>
    Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.SupplierCode, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.SupplierDescription, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SourceFacilityId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' List variant for SourceFacilityId. Both SourceFacilityId and SourceFacilityIds call
    ''' SetFilter with FieldNames.SourceFacilityId.
    ''' </summary>
    Public WriteOnly Property SourceFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.SourceFacilityId, System.Data.DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
      End Set
    End Property
    Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceFacilityCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.SourceFacilityCode, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property SourceFacilityDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SourceFacilityDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.SourceFacilityDescription, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property DestinationFacilityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DestinationFacilityId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.DestinationFacilityId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' List variant for DestinationFacilityId. The source and destination facility filters are
    ''' independent columns and can be combined.
    ''' </summary>
    Public WriteOnly Property DestinationFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.DestinationFacilityId, System.Data.DbType.Int32, value, arithOperator, "DestinationFacilityIds", "DestinationFacilityIds")
      End Set
    End Property
    Public Property DestinationFacilityCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationFacilityCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.DestinationFacilityCode, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property DestinationFacilityDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DestinationFacilityDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.DestinationFacilityDescription, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
      End Set
    End Property
    ''' <summary>
    ''' PalletNumber is filtered as DbType.String even though the matching PalletId is Int32.
    ''' </summary>
    Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.PalletNumber, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Packs is an Integer filter with only a single-value form. This class has no Packs list
    ''' property.
    ''' </summary>
    Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Packs, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.Packs, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.BatchId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' List variant for BatchId. Id columns with a list property here are InwardsReceiptId,
    ''' SupplierId, SourceFacilityId, DestinationFacilityId, PalletId, BatchId, PlantingId,
    ''' SupplierModuleId, ProductId, ProduceId, InwardsReceiptTypeId and PalletTypeId.
    ''' </summary>
    Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.BatchId, System.Data.DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
      End Set
    End Property
    Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.BatchCode, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PlantingId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PlantingId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' List variant for PlantingId, with name arguments "PlantingIds".
    ''' </summary>
    Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.PlantingId, System.Data.DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
      End Set
    End Property
    Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.PlantingCode, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierModuleId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' List variant for SupplierModuleId, with name arguments "SupplierModuleIds".
    ''' </summary>
    Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, System.Data.DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
      End Set
    End Property
    Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ProductId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' List variant for ProductId. The Product filters are separate from the Produce filters
    ''' further down, which use their own columns.
    ''' </summary>
    Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.ProductId, System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
      End Set
    End Property
    Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ProductCode, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ProductDescription, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ProduceId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' List variant for ProduceId, with name arguments "ProduceIds".
    ''' </summary>
    Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.ProduceId, System.Data.DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
      End Set
    End Property
    Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ProduceCode, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ProduceDescription, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The only Decimal filter. It uses DbType.Decimal, and the getter's fallback 0 is converted to
    ''' Decimal zero.
    ''' </summary>
    Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.Weight, System.Data.DbType.Decimal, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' InwardsReceiptTypeId has a list form, but there is no type-code filter here because the view
    ''' exposes only the Id and Description for the type.
    ''' </summary>
    Public Property InwardsReceiptTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptTypeId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.InwardsReceiptTypeId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property InwardsReceiptTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.InwardsReceiptTypeId, System.Data.DbType.Int32, value, arithOperator, "InwardsReceiptTypeIds", "InwardsReceiptTypeIds")
      End Set
    End Property

    Public Property InwardsReceiptTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.InwardsReceiptTypeDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.InwardsReceiptTypeDescription, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' ReceiptedFromCode and ReceiptedFromDescription have no Id filter in this class. They match
    ''' view columns of the same names through FieldNames.
    ''' </summary>
    Public Property ReceiptedFromCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReceiptedFromCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ReceiptedFromCode, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ReceiptedFromDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReceiptedFromDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ReceiptedFromDescription, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Truck and Driver are plain text columns of the view, filtered as DbType.String.
    ''' </summary>
    Public Property Truck(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Truck, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Truck, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property Driver(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Driver, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.Driver, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' FieldNames.PalletTypeId holds PalletTypeID, so this filter targets the column under the
    ''' view's own casing.
    ''' </summary>
    Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletTypeId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PalletTypeId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' List variant for PalletTypeId, with name arguments "PalletTypeIds".
    ''' </summary>
    Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.PalletTypeId, System.Data.DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
      End Set
    End Property
    Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTypeCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.PalletTypeCode, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletTypeDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.PalletTypeDescription, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' ExternalLoadNumber and ExternalLoadRef are separate string columns, so each needs its own
    ''' filter.
    ''' </summary>
    Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalLoadNumber, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ExternalLoadNumber, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalLoadRef, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.ExternalLoadRef, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property OutwardsOrderNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OutwardsOrderNumber, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.OutwardsOrderNumber, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Uses FieldNames.OutwardsPo, whose value is OutwardsPO, the view's column casing.
    ''' </summary>
    Public Property OutwardsPo(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.OutwardsPo, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.OutwardsPo, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Same shape as ReceiptedDate: the getter's fallback is DateTime.MinValue, and the setter
    ''' takes one date and one operator.
    ''' </summary>
    Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DespatchDate, Nothing)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Range setter for DespatchDate. It passes fromDate and toDate unchanged to SetDateRange, just
    ''' as ReceiptedDateRangeSet does for ReceiptedDate.
    ''' </summary>
    Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
    End Sub

    ''' <summary>
    ''' CustomerCode and CustomerDescription are the last two filters. Like the view, this class has
    ''' no customer Id filter.
    ''' </summary>
    Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.CustomerCode, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.CustomerDescription, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property


  End Class

#End Region

  ''' <summary>
  ''' Set only by the constructor and passed to CreateCommand and ExecuteDataTable on every
  ''' ListAsDataTable call.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Set only by the constructor. Every command this class creates is built and run with this
  ''' transaction.
  ''' </summary>
  Private mdbTransaction As DbTransaction

End Class
