' Reads rows from dbo.vw_OrderAllocation into DataTables. A nested FilterArguments class collects
' column conditions, and lookup types link property names to column names and column positions. A
' caller builds an instance with system arguments and a transaction, fills a FilterArguments and
' calls ListAsDataTable. That method turns the filter into a where clause, adds an ORDER BY and
' runs the command through the shared CreateCommand and ExecuteDataTable helpers. FieldNames,
' ToArray, the column index enum and both SELECT texts list the same 29 columns in the same order,
' so a name or position from one of them matches the others.
Option Explicit On
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.ServiceModel
Imports System.Text
Imports System.Web
Imports Microsoft.VisualBasic
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Public Class vw_OrderAllocation
    ''' <summary>
    ''' System arguments handed to CreateCommand and ExecuteDataTable on every query. It is set once
    ''' in the constructor, and nothing else in this class assigns it.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction passed with every command built here, so every list read through one instance
    ''' runs under the transaction given to the constructor.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' Table key for every filter entry in FilterArguments and the value returned by TableName. The
    ''' SELECT strings spell out dbo.vw_OrderAllocation on their own, so renaming the source means
    ''' changing this constant and the SQL text together.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OrderAllocation"

    ''' <summary>
    ''' Collects the conditions ListAsDataTable turns into a where clause. Each setter records a
    ''' condition under TABLE_NAME and a column name through the inherited SetFilter, and each
    ''' getter reads it back through GetFilterValue. The DefaultMember attribute names DespatchId as
    ''' the default member for reflection lookups.
    ''' </summary>
    <DefaultMember("DespatchId")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' This is a parameterised property. filter.DespatchId = 7 stores column DespatchID with
        ''' the default operator "=", while filter.DespatchId("&gt;=") = 7 passes "&gt;=" to
        ''' SetFilter instead. The getter accepts an operator but does not use it, because
        ''' GetFilterValue only receives the table, the column and 0.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "DespatchID")>
        <ComponentModel.DisplayName("False")>
        Public Property DespatchId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of DespatchId. The whole list goes to SetFilter in one call on
        ''' column DespatchID, with the property's own name as both of the last two arguments. There
        ''' is no getter, so the list can't be read back through this class.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        ''' <summary>
        ''' String columns pass a trailing empty string to SetFilter that numeric, date and boolean
        ''' columns don't pass. The getter supplies an empty string to GetFilterValue where the
        ''' integer getters supply 0.
        ''' </summary>
        Public Property DespatchRef(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DespatchRef", DbType.String, value, arithOperator, "")
            End Set
        End Property

        ''' <summary>
        ''' Date conditions are stored with DbType.DateTime. The getter hands Nothing to
        ''' GetFilterValue, which for a Visual Basic Date is Date.MinValue rather than a null.
        ''' </summary>
        Public Property DespatchDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds for column DespatchDate to SetDateRange in a single call instead of
        ''' two SetFilter calls. No operator is taken, so how each bound is compared is decided
        ''' inside SetDateRange.
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        Public Property EstimatedArrivalDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "EstimatedArrivalDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same two-bound call as DespatchDateRangeSet, aimed at column EstimatedArrivalDate.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub

        Public Property SpecialInstructions(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SpecialInstructions", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SpecialInstructions", DbType.String, value, arithOperator, "")
            End Set
        End Property

        ''' <summary>
        ''' The property is spelled OrderId but the column string is OrderID. This string must match
        ''' FieldNames.OrderId and the SELECT lists, not the property's spelling.
        ''' </summary>
        Public Property OrderId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "OrderID", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for OrderID, following the same single SetFilter call pattern as DespatchIds.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "OrderNumber", DbType.String, value, arithOperator, "")
            End Set
        End Property

        ''' <summary>
        ''' PoNumber maps to column PONumber. The same column spelling appears in
        ''' FieldNames.PoNumber and is returned for this name by GetPropertysFieldName.
        ''' </summary>
        Public Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PONumber", DbType.String, value, arithOperator, "")
            End Set
        End Property

        Public Property OrderLineId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "OrderLineID", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderLineIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property

        ''' <summary>
        ''' LineNumber is held as DbType.String, not Int32, so a value such as "10" is handed to
        ''' SetFilter as text.
        ''' </summary>
        Public Property LineNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LineNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LineNumber", DbType.String, value, arithOperator, "")
            End Set
        End Property

        Public Property SupplyQuantity(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "SupplyQuantity", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "SupplyQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderQuantity(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "OrderQuantity", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "OrderQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column name keeps the casing OrderUnitTypeId, unlike DespatchID, OrderID and
        ''' OrderLineID, which end in an upper-case ID.
        ''' </summary>
        Public Property OrderUnitTypeId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "OrderUnitTypeId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "OrderUnitTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderUnitTypeIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "OrderUnitTypeId", DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property

        Public Property ProductId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for ProductId, with the property name ProductIds passed twice after the
        ''' operator as in the other list setters.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator, "")
            End Set
        End Property

        ''' <summary>
        ''' Boolean conditions use DbType.Boolean, and the getter supplies False to GetFilterValue.
        ''' </summary>
        Public Property IsOrderProduct(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsOrderProduct", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IsOrderProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Barcode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Barcode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Barcode", DbType.String, value, arithOperator, "")
            End Set
        End Property

        Public Property DestinationCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DestinationCode", DbType.String, value, arithOperator, "")
            End Set
        End Property

        Public Property DestinationDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DestinationDescription", DbType.String, value, arithOperator, "")
            End Set
        End Property

        Public Property SourceFacilityId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "SourceFacilityId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SourceFacilityIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
            End Set
        End Property

        Public Property OrderDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "OrderDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "OrderDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub OrderDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
        End Sub

        Public Property OrderStatusId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "OrderStatusId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "OrderStatusId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderStatusIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "OrderStatusId", DbType.Int32, value, arithOperator, "OrderStatusIds", "OrderStatusIds")
            End Set
        End Property

        ''' <summary>
        ''' ProduceColour and the later Colour are separate Int32 columns, each with its own filter
        ''' entry.
        ''' </summary>
        Public Property ProduceColour(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "ProduceColour", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "ProduceColour", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Exported(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property LoadingComplete(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "LoadingComplete", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "LoadingComplete", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property RequiredDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "RequiredDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "RequiredDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Two-bound condition on RequiredDate through SetDateRange, as for the other date range
        ''' setters.
        ''' </summary>
        Public Sub RequiredDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "RequiredDate", fromDate, toDate)
        End Sub

        Public Property Colour(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "Colour", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "Colour", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property LoadPriority(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "LoadPriority", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "LoadPriority", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for ProduceId, the last column of the view.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Maps each FilterArguments property name to its column name string. The constant identifiers
    ''' equal the property names, which GetPropertysFieldName relies on through NameOf.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' The identifier is DespatchId but the value is "DespatchID". Code that needs the column
        ''' name must use the constant's value, not its identifier.
        ''' </summary>
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const SpecialInstructions As String = "SpecialInstructions"
        Public Const OrderId As String = "OrderID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const OrderLineId As String = "OrderLineID"
        Public Const LineNumber As String = "LineNumber"
        Public Const SupplyQuantity As String = "SupplyQuantity"
        Public Const OrderQuantity As String = "OrderQuantity"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeId"
        Public Const ProductId As String = "ProductId"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const IsOrderProduct As String = "IsOrderProduct"
        Public Const Barcode As String = "Barcode"
        Public Const DestinationCode As String = "DestinationCode"
        Public Const DestinationDescription As String = "DestinationDescription"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const OrderDate As String = "OrderDate"
        Public Const OrderStatusId As String = "OrderStatusId"
        Public Const ProduceColour As String = "ProduceColour"
        Public Const Exported As String = "Exported"
        Public Const LoadingComplete As String = "LoadingComplete"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const Colour As String = "Colour"
        Public Const LoadPriority As String = "LoadPriority"
        Public Const ProduceId As String = "ProduceId"

        ''' <summary>
        ''' Column list without table qualifiers, in the same 29-column order as ToArray and
        ''' ListAsDataTableColumnIndex. Both ListAsDataTable overloads build their own qualified
        ''' SELECT text instead of using this constant.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID" &
                ", DespatchRef" &
                ", DespatchDate" &
                ", EstimatedArrivalDate" &
                ", SpecialInstructions" &
                ", OrderID" &
                ", OrderNumber" &
                ", PONumber" &
                ", OrderLineID" &
                ", LineNumber" &
                ", SupplyQuantity" &
                ", OrderQuantity" &
                ", OrderUnitTypeId" &
                ", ProductId" &
                ", ProductDescription" &
                ", IsOrderProduct" &
                ", Barcode" &
                ", DestinationCode" &
                ", DestinationDescription" &
                ", SourceFacilityId" &
                ", OrderDate" &
                ", OrderStatusId" &
                ", ProduceColour" &
                ", Exported" &
                ", LoadingComplete" &
                ", RequiredDate" &
                ", Colour" &
                ", LoadPriority" &
                ", ProduceId" &
            " FROM dbo.vw_OrderAllocation"

        ''' <summary>
        ''' Returns a new array on each call, listing column names in SELECT order. ToArray()(i)
        ''' names column i of a ListAsDataTable result, e.g. index 7 gives "PONumber" and index 28
        ''' gives "ProduceId".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {DespatchId, DespatchRef, DespatchDate, EstimatedArrivalDate, SpecialInstructions, OrderId, OrderNumber, PoNumber, OrderLineId, LineNumber, SupplyQuantity, OrderQuantity, OrderUnitTypeId, ProductId, ProductDescription, IsOrderProduct, Barcode, DestinationCode, DestinationDescription, SourceFacilityId, OrderDate, OrderStatusId, ProduceColour, Exported, LoadingComplete, RequiredDate, Colour, LoadPriority, ProduceId}
        End Function


    End Class

    ''' <summary>
    ''' Column positions in the DataTable returned by ListAsDataTable. Members number from 0 by
    ''' default, so DespatchId is 0 and ProduceId is 28, and
    ''' CInt(ListAsDataTableColumnIndex.OrderNumber) is 6. Adding or moving a column in the SELECT
    ''' text means changing this enum, FieldNames, ToArray and OpenRecordSelect in the same way.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId
        DespatchRef
        DespatchDate
        EstimatedArrivalDate
        SpecialInstructions
        OrderId
        OrderNumber
        PoNumber
        OrderLineId
        LineNumber
        SupplyQuantity
        OrderQuantity
        OrderUnitTypeId
        ProductId
        ProductDescription
        IsOrderProduct
        Barcode
        DestinationCode
        DestinationDescription
        SourceFacilityId
        OrderDate
        OrderStatusId
        ProduceColour
        Exported
        LoadingComplete
        RequiredDate
        Colour
        LoadPriority
        ProduceId
    End Enum

    ''' <summary>
    ''' Finds a member's column name by comparing m.Name with NameOf each FieldNames constant. A
    ''' member named PoNumber gives "PONumber" and one named OrderId gives "OrderID". A name with no
    ''' matching constant throws NotSupportedException, so a new column needs both a FieldNames
    ''' constant and a Case here. A null m fails on m.Name before any Case is tried.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim result As String
        Select Case m.Name
            Case NameOf(FieldNames.DespatchId) : result = FieldNames.DespatchId
            Case NameOf(FieldNames.DespatchRef) : result = FieldNames.DespatchRef
            Case NameOf(FieldNames.DespatchDate) : result = FieldNames.DespatchDate
            Case NameOf(FieldNames.EstimatedArrivalDate) : result = FieldNames.EstimatedArrivalDate
            Case NameOf(FieldNames.SpecialInstructions) : result = FieldNames.SpecialInstructions
            Case NameOf(FieldNames.OrderId) : result = FieldNames.OrderId
            Case NameOf(FieldNames.OrderNumber) : result = FieldNames.OrderNumber
            Case NameOf(FieldNames.PoNumber) : result = FieldNames.PoNumber
            Case NameOf(FieldNames.OrderLineId) : result = FieldNames.OrderLineId
            Case NameOf(FieldNames.LineNumber) : result = FieldNames.LineNumber
            Case NameOf(FieldNames.SupplyQuantity) : result = FieldNames.SupplyQuantity
            Case NameOf(FieldNames.OrderQuantity) : result = FieldNames.OrderQuantity
            Case NameOf(FieldNames.OrderUnitTypeId) : result = FieldNames.OrderUnitTypeId
            Case NameOf(FieldNames.ProductId) : result = FieldNames.ProductId
            Case NameOf(FieldNames.ProductDescription) : result = FieldNames.ProductDescription
            Case NameOf(FieldNames.IsOrderProduct) : result = FieldNames.IsOrderProduct
            Case NameOf(FieldNames.Barcode) : result = FieldNames.Barcode
            Case NameOf(FieldNames.DestinationCode) : result = FieldNames.DestinationCode
            Case NameOf(FieldNames.DestinationDescription) : result = FieldNames.DestinationDescription
            Case NameOf(FieldNames.SourceFacilityId) : result = FieldNames.SourceFacilityId
            Case NameOf(FieldNames.OrderDate) : result = FieldNames.OrderDate
            Case NameOf(FieldNames.OrderStatusId) : result = FieldNames.OrderStatusId
            Case NameOf(FieldNames.ProduceColour) : result = FieldNames.ProduceColour
            Case NameOf(FieldNames.Exported) : result = FieldNames.Exported
            Case NameOf(FieldNames.LoadingComplete) : result = FieldNames.LoadingComplete
            Case NameOf(FieldNames.RequiredDate) : result = FieldNames.RequiredDate
            Case NameOf(FieldNames.Colour) : result = FieldNames.Colour
            Case NameOf(FieldNames.LoadPriority) : result = FieldNames.LoadPriority
            Case NameOf(FieldNames.ProduceId) : result = FieldNames.ProduceId
            Case Else
                ' The message carries the rejected member name, so the caller can see which
                ' property has no column mapping.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Object.GetType returns the runtime type, so an instance of this class prints
    ''' vw_OrderAllocation and an instance of a derived class prints that class's name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return MyBase.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME, the same key every FilterArguments entry is stored under.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs one query over the full column list, using the filter's where clause and a fixed sort
    ''' by OrderNumber, and returns the DataTable filled by ExecuteDataTable. postOrderByWhere stays
    ''' empty and goes to CreateCommand unchanged.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim browseOrderBy As String = String.Empty
        Dim whereClause As String
        Dim postOrderByWhere As String = String.Empty
        Dim result As DataTable


        ' Every column is qualified with dbo.vw_OrderAllocation. This column order is what
        ' ListAsDataTableColumnIndex and FieldNames.ToArray count on for this overload.
        Dim Sql = "SELECT  dbo.vw_OrderAllocation.DespatchID" &
                ", dbo.vw_OrderAllocation.DespatchRef" &
                ", dbo.vw_OrderAllocation.DespatchDate" &
                ", dbo.vw_OrderAllocation.EstimatedArrivalDate" &
                ", dbo.vw_OrderAllocation.SpecialInstructions" &
                ", dbo.vw_OrderAllocation.OrderID" &
                ", dbo.vw_OrderAllocation.OrderNumber" &
                ", dbo.vw_OrderAllocation.PONumber" &
                ", dbo.vw_OrderAllocation.OrderLineID" &
                ", dbo.vw_OrderAllocation.LineNumber" &
                ", dbo.vw_OrderAllocation.SupplyQuantity" &
                ", dbo.vw_OrderAllocation.OrderQuantity" &
                ", dbo.vw_OrderAllocation.OrderUnitTypeId" &
                ", dbo.vw_OrderAllocation.ProductId" &
                ", dbo.vw_OrderAllocation.ProductDescription" &
                ", dbo.vw_OrderAllocation.IsOrderProduct" &
                ", dbo.vw_OrderAllocation.Barcode" &
                ", dbo.vw_OrderAllocation.DestinationCode" &
                ", dbo.vw_OrderAllocation.DestinationDescription" &
                ", dbo.vw_OrderAllocation.SourceFacilityId" &
                ", dbo.vw_OrderAllocation.OrderDate" &
                ", dbo.vw_OrderAllocation.OrderStatusId" &
                ", dbo.vw_OrderAllocation.ProduceColour" &
                ", dbo.vw_OrderAllocation.Exported" &
                ", dbo.vw_OrderAllocation.LoadingComplete" &
                ", dbo.vw_OrderAllocation.RequiredDate" &
                ", dbo.vw_OrderAllocation.Colour" &
                ", dbo.vw_OrderAllocation.LoadPriority" &
                ", dbo.vw_OrderAllocation.ProduceId" &
                " FROM dbo.vw_OrderAllocation"
        ' The clause text is built from filterArgs first. CreateCommand then receives filterArgs
        ' as well as this text, so both the filter object and the clause go into the command.
        whereClause = CreateWhereFromArrayList(filterArgs)
        ' The sort is on OrderNumber alone, so rows that share an OrderNumber, such as several
        ' lines or despatches of one order, have no set order among themselves.
        browseOrderBy = " ORDER BY OrderNumber ASC"

        Try
            ' Using disposes the command once ExecuteDataTable returns or throws. The DataTable is
            ' held in a local so it can be returned after the block.
            Using cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, Sql, whereClause, browseOrderBy, postOrderByWhere)
                result = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return result
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Stores the system arguments and transaction that every query of this instance uses. Neither
    ''' is checked here, so a problem with either appears only when ListAsDataTable runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Same query as the other overload, but with a sort chosen by the caller. orderBy is checked
    ''' and then placed as-is into the SQL text after ORDER BY.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, ByVal orderBy As String) As DataTable

        Dim browseOrderBy As String = String.Empty
        Dim whereClause As String
        Dim postOrderByWhere As String = String.Empty
        Dim result As DataTable

        ' This select holds the same 29 columns in the same order as the other overload, so
        ' ListAsDataTableColumnIndex positions 0 to 28 line up with these tables.
        Dim Sql = "SELECT  dbo.vw_OrderAllocation.DespatchID" &
                ", dbo.vw_OrderAllocation.DespatchRef" &
                ", dbo.vw_OrderAllocation.DespatchDate" &
                ", dbo.vw_OrderAllocation.EstimatedArrivalDate" &
                ", dbo.vw_OrderAllocation.SpecialInstructions" &
                ", dbo.vw_OrderAllocation.OrderID" &
                ", dbo.vw_OrderAllocation.OrderNumber" &
                ", dbo.vw_OrderAllocation.PONumber" &
                ", dbo.vw_OrderAllocation.OrderLineID" &
                ", dbo.vw_OrderAllocation.LineNumber" &
                ", dbo.vw_OrderAllocation.SupplyQuantity" &
                ", dbo.vw_OrderAllocation.OrderQuantity" &
                ", dbo.vw_OrderAllocation.OrderUnitTypeId" &
                ", dbo.vw_OrderAllocation.ProductId" &
                ", dbo.vw_OrderAllocation.ProductDescription" &
                ", dbo.vw_OrderAllocation.IsOrderProduct" &
                ", dbo.vw_OrderAllocation.Barcode" &
                ", dbo.vw_OrderAllocation.DestinationCode" &
                ", dbo.vw_OrderAllocation.DestinationDescription" &
                ", dbo.vw_OrderAllocation.SourceFacilityId" &
                ", dbo.vw_OrderAllocation.OrderDate" &
                ", dbo.vw_OrderAllocation.OrderStatusId" &
                ", dbo.vw_OrderAllocation.ProduceColour" &
                ", dbo.vw_OrderAllocation.Exported" &
                ", dbo.vw_OrderAllocation.LoadingComplete" &
                ", dbo.vw_OrderAllocation.RequiredDate" &
                ", dbo.vw_OrderAllocation.Colour" &
                ", dbo.vw_OrderAllocation.LoadPriority" &
                ", dbo.vw_OrderAllocation.ProduceId" &
                " FROM dbo.vw_OrderAllocation"
        whereClause = CreateWhereFromArrayList(filterArgs)
        ' The pattern allows only word characters, whitespace, dots, commas and square brackets.
        ' "OrderDate DESC, [LineNumber]" passes, while "OrderDate;" or "LoadPriority - 1" throws
        ' ArgumentException. Null or empty skips the check, and "   " passes it because spaces
        ' match \s.
        If Not String.IsNullOrEmpty(orderBy) AndAlso Not System.Text.RegularExpressions.Regex.IsMatch(orderBy, "^[\w\s\.,\[\]]+$") Then
            Throw New ArgumentException("The order by clause contains invalid characters.", NameOf(orderBy))
        End If
        ' Unlike the fixed " ORDER BY OrderNumber ASC", the sort here is whatever passed the check
        ' above, and there is no ORDER BY when orderBy is blank.
        If Not String.IsNullOrWhiteSpace(orderBy) Then
            ' For example, orderBy "LoadPriority DESC, OrderNumber" becomes " ORDER BY
            ' LoadPriority DESC, OrderNumber".
            browseOrderBy = $" ORDER BY {orderBy}"
        End If

        Try
            Using cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, Sql, whereClause, browseOrderBy, postOrderByWhere)
                result = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return result
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function


End Class
