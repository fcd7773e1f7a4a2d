' Queries the database view dbo.vw_CustomerGroupProductMapping and supplies the column names, the
' column positions and the filter criteria that such a query needs. An instance gets its system
' arguments and a transaction from the constructor, and ListAsDataTable passes both to every
' command it builds and runs. ListAsDataTable joins a fixed 25-column SELECT with a WHERE clause
' derived from the filter arguments it is given, then returns the rows as a DataTable. The nested
' FilterArguments class records criteria through the inherited SetFilter, keyed by TABLE_NAME and
' the FieldNames constants. Those constants, ToArray and the column-index enum must all keep the
' same column order as the SELECT.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports DorleZa.Models

''' <summary>
''' Shared members such as GetPropertysFieldName, TABLE_NAME, FieldNames and the enum work without
''' an instance. ListAsDataTable needs an instance, because it reads the arguments and transaction
''' stored by the constructor.
''' </summary>
<DataContract()> Public Class vw_CustomerGroupProductMapping
    ''' <summary>
    ''' Turns a reflected member into the view column it stands for by matching on the member's
    ''' Name. Most names map to themselves, but six properties ending in "Id" map to columns ending
    ''' in "ID", so callers must not assume the member name is the column name. Only the 25 listed
    ''' names are accepted.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Dim res As String
        Select Case m.Name
            Case "ProductId"
                res = "ProductId"
            Case "Product"
                res = "Product"
            Case "HandlingUnitId"
                res = "HandlingUnitId"
            Case "ProductSizeId"
                res = "ProductSizeId"
            Case "PackTypeId"
                res = "PackTypeId"
            Case "VarietyId"
                res = "VarietyId"
            Case "VarietyDescription"
                res = "VarietyDescription"
            Case "GradeId"
                res = "GradeId"
            Case "ProduceId"
                res = "ProduceId"
            Case "ProduceDescription"
                res = "ProduceDescription"
            Case "PickingMethodId"
                res = "PickingMethodId"
            Case "ProductColourId"
                res = "ProductColourId"
            ' Example of a spelling change: a member named LabelTypeId yields "LabelTypeID", the
            ' spelling used in the SELECT statements and in FieldNames.LabelTypeId.
            Case "LabelTypeId"
                res = "LabelTypeID"
            ' OrderSizeId, ProductGroupId, BrandId, StockTakeGroupId and CustomerGroupId follow
            ' the same pattern below and come back with an upper-case "ID" suffix.
            Case "OrderSizeId"
                res = "OrderSizeID"
            Case "ProductGroupId"
                res = "ProductGroupID"
            Case "ProductGroupDescription"
                res = "ProductGroupDescription"
            Case "BrandId"
                res = "BrandID"
            Case "StockTakeGroupId"
                res = "StockTakeGroupID"
            Case "ProductFreightCodeId"
                res = "ProductFreightCodeId"
            Case "DownGradeProductId"
                res = "DownGradeProductId"
            Case "CustomerGroupProductDefinitionId"
                res = "CustomerGroupProductDefinitionId"
            Case "CustomerProductNumber"
                res = "CustomerProductNumber"
            Case "CustomerProductDescription"
                res = "CustomerProductDescription"
            Case "CustomerBarcode"
                res = "CustomerBarcode"
            Case "CustomerGroupId"
                res = "CustomerGroupID"
            ' Any other name throws, including TableName and the plural list properties such as
            ' ProductIds. A new view column therefore needs its own case here, or filtering on it
            ' fails with NotSupportedException.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        ' res always has a value when this line is reached, because every path through the Select
        ' either assigns it or throws.
        Return res
    End Function

    ''' <summary>
    ''' Returns the runtime type name rather than any row data, so every instance of this class
    ''' prints as "vw_CustomerGroupProductMapping".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Per-instance access to the shared TABLE_NAME constant; it returns the same value for every
    ''' instance.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>The name of the table for the vw_CustomerGroupProductMapping business object (vw_CustomerGroupProductMapping).</summary>
    Public Const TABLE_NAME As String = "vw_CustomerGroupProductMapping"

    ''' <summary>
    ''' Each constant's value is the view's column spelling, not the property name. For example,
    ''' BrandId holds "BrandID". FilterArguments keys every filter with these values, and ToArray
    ''' returns them in column-index order.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>The ProductId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const ProductId As String = "ProductId"
        ''' <summary>The Product property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const Product As String = "Product"
        ''' <summary>The HandlingUnitId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const HandlingUnitId As String = "HandlingUnitId"
        ''' <summary>The ProductSizeId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const ProductSizeId As String = "ProductSizeId"
        ''' <summary>The PackTypeId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const PackTypeId As String = "PackTypeId"
        ''' <summary>The VarietyId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const VarietyId As String = "VarietyId"
        ''' <summary>The VarietyDescription property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const VarietyDescription As String = "VarietyDescription"
        ''' <summary>The GradeId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const GradeId As String = "GradeId"
        ''' <summary>The ProduceId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const ProduceId As String = "ProduceId"
        ''' <summary>The ProduceDescription property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const ProduceDescription As String = "ProduceDescription"
        ''' <summary>The PickingMethodId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const PickingMethodId As String = "PickingMethodId"
        ''' <summary>The ProductColourId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const ProductColourId As String = "ProductColourId"
        ''' <summary>The LabelTypeId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const LabelTypeId As String = "LabelTypeID"
        ''' <summary>The OrderSizeId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const OrderSizeId As String = "OrderSizeID"
        ''' <summary>The ProductGroupId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const ProductGroupId As String = "ProductGroupID"
        ''' <summary>The ProductGroupDescription property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        ''' <summary>The BrandId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const BrandId As String = "BrandID"
        ''' <summary>The StockTakeGroupId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const StockTakeGroupId As String = "StockTakeGroupID"
        ''' <summary>The ProductFreightCodeId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const ProductFreightCodeId As String = "ProductFreightCodeId"
        ''' <summary>The DownGradeProductId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const DownGradeProductId As String = "DownGradeProductId"
        ''' <summary>The CustomerGroupProductDefinitionId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const CustomerGroupProductDefinitionId As String = "CustomerGroupProductDefinitionId"
        ''' <summary>The CustomerProductNumber property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        ''' <summary>The CustomerProductDescription property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        ''' <summary>The CustomerBarcode property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const CustomerBarcode As String = "CustomerBarcode"
        ''' <summary>The CustomerGroupId property of the vw_CustomerGroupProductMapping business object.</summary>
        ''' <value>String</value>
        Public Const CustomerGroupId As String = "CustomerGroupID"
        ''' <summary>
        ''' Lists the same 25 columns in the same order as the ListAsDataTable query, without table
        ''' qualifiers, so any change to one column list should be matched in the other.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductId, Product, HandlingUnitId, ProductSizeId, PackTypeId, VarietyId, VarietyDescription, GradeId, ProduceId, ProduceDescription, PickingMethodId, ProductColourId, LabelTypeID, OrderSizeID, ProductGroupID, ProductGroupDescription, BrandID, StockTakeGroupID, ProductFreightCodeId, DownGradeProductId, CustomerGroupProductDefinitionId, CustomerProductNumber, CustomerProductDescription, CustomerBarcode, CustomerGroupID FROM dbo.vw_CustomerGroupProductMapping"

        ''' <summary>
        ''' Builds a new array on each call in exactly the order of ListAsDataTableColumnIndex. For
        ''' example, ToArray()(ListAsDataTableColumnIndex.BrandId) is element 16, which is
        ''' "BrandID". Adding a column means inserting it here at the same position as in the enum.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ProductId, _
            Product, _
            HandlingUnitId, _
            ProductSizeId, _
            PackTypeId, _
            VarietyId, _
            VarietyDescription, _
            GradeId, _
            ProduceId, _
            ProduceDescription, _
            PickingMethodId, _
            ProductColourId, _
            LabelTypeId, _
            OrderSizeId, _
            ProductGroupId, _
            ProductGroupDescription, _
            BrandId, _
            StockTakeGroupId, _
            ProductFreightCodeId, _
            DownGradeProductId, _
            CustomerGroupProductDefinitionId, _
            CustomerProductNumber, _
            CustomerProductDescription, _
            CustomerBarcode, _
            CustomerGroupId}

        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable returned by ListAsDataTable, matching
    ''' the column order of its sqlSelect. ProductId is 0 and CustomerGroupId is 24, the last of 25
    ''' columns. Reordering the SELECT without renumbering these values would make index-based reads
    ''' return the wrong column.
    ''' </summary>
    Enum ListAsDataTableColumnIndex As Integer
        ProductId = 0
        Product = 1
        HandlingUnitId = 2
        ProductSizeId = 3
        PackTypeId = 4
        VarietyId = 5
        VarietyDescription = 6
        GradeId = 7
        ProduceId = 8
        ProduceDescription = 9
        PickingMethodId = 10
        ProductColourId = 11
        LabelTypeId = 12
        OrderSizeId = 13
        ProductGroupId = 14
        ProductGroupDescription = 15
        BrandId = 16
        StockTakeGroupId = 17
        ProductFreightCodeId = 18
        DownGradeProductId = 19
        CustomerGroupProductDefinitionId = 20
        CustomerProductNumber = 21
        CustomerProductDescription = 22
        CustomerBarcode = 23
        CustomerGroupId = 24
    End Enum


    ''' <summary>
    ''' Set only by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable
    ''' on every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Stored with the system arguments and handed to the same two calls, so every query from one
    ''' instance runs against the transaction supplied when it was built.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Builds the WHERE text from filterArgs and creates a command from the fixed SELECT, that
    ''' WHERE text and the sort values. It then executes the command with the stored arguments and
    ''' transaction and returns the resulting table.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        ' sortSequence and sortField stay empty strings and are passed as they are to
        ' CreateCommand, so this method never asks for a sort order of its own.
        Dim sortSequence = String.Empty
        Dim sortField = String.Empty
        ' Every column is qualified with the view name, and the order here defines
        ' ListAsDataTableColumnIndex: position 12 is LabelTypeID, and so on.
        Dim sqlSelect As String = "SELECT  dbo.vw_CustomerGroupProductMapping.ProductId, dbo.vw_CustomerGroupProductMapping.Product, dbo.vw_CustomerGroupProductMapping.HandlingUnitId, dbo.vw_CustomerGroupProductMapping.ProductSizeId, dbo.vw_CustomerGroupProductMapping.PackTypeId, dbo.vw_CustomerGroupProductMapping.VarietyId, dbo.vw_CustomerGroupProductMapping.VarietyDescription, dbo.vw_CustomerGroupProductMapping.GradeId, dbo.vw_CustomerGroupProductMapping.ProduceId, dbo.vw_CustomerGroupProductMapping.ProduceDescription, dbo.vw_CustomerGroupProductMapping.PickingMethodId, dbo.vw_CustomerGroupProductMapping.ProductColourId, dbo.vw_CustomerGroupProductMapping.LabelTypeID, dbo.vw_CustomerGroupProductMapping.OrderSizeID, dbo.vw_CustomerGroupProductMapping.ProductGroupID, dbo.vw_CustomerGroupProductMapping.ProductGroupDescription, dbo.vw_CustomerGroupProductMapping.BrandID, dbo.vw_CustomerGroupProductMapping.StockTakeGroupID, dbo.vw_CustomerGroupProductMapping.ProductFreightCodeId, dbo.vw_CustomerGroupProductMapping.DownGradeProductId, dbo.vw_CustomerGroupProductMapping.CustomerGroupProductDefinitionId, dbo.vw_CustomerGroupProductMapping.CustomerProductNumber, dbo.vw_CustomerGroupProductMapping.CustomerProductDescription, dbo.vw_CustomerGroupProductMapping.CustomerBarcode, dbo.vw_CustomerGroupProductMapping.CustomerGroupID FROM dbo.vw_CustomerGroupProductMapping"
        ' This call sits outside the Try, so an exception raised while building the WHERE text
        ' reaches the caller with its original type instead of being rewrapped below.
        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
        Dim resTable As DataTable
        Try
            ' The Using block disposes the command once execution returns, while the DataTable it
            ' produced stays valid and is returned after the block.
            Using dbCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, sortSequence, sortField)
                resTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using
            Return resTable

        Catch ex As Exception
            ' A failure in command creation or execution reaches the caller as a plain Exception
            ' carrying only the message text. The original exception type and inner exception are
            ' not attached, so callers cannot catch database-specific exception types here.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are stored without checks, and they govern every later ListAsDataTable call
    ''' on this instance.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Holds query criteria for this view. Each property records one filter through SetFilter,
    ''' keyed by TABLE_NAME and a FieldNames value, with a DbType and a comparison operator. Integer
    ''' columns also have a write-only plural property that takes a list of values.
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        ''' <summary>
        ''' The RadPropertyKey attribute ties this property to the table and column pair used in its
        ''' getter and setter. The getter gives GetFilterValue 0 as its default value.
        ''' </summary>
        <DisplayName("False"), RadPropertyKey(TABLE_NAME, FieldNames.ProductId)> Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(value As Int32)
                ' The operator comes from the property argument and defaults to "=". For example,
                ' setting args.ProductId(">") = 5 records column "ProductId" with DbType.Int32,
                ' value 5 and operator ">".
                Me.SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the ProductId filter. It targets the same column and passes the
        ''' list, the operator and the name "ProductIds" twice to the longer SetFilter overload, so
        ''' no value can be read back.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' Text filter: it records DbType.String instead of Int32, and the getter gives
        ''' GetFilterValue an empty string as its default.
        ''' </summary>
        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Product, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.Product, DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Same integer pattern as ProductId: a readable single-value filter with 0 as the getter's
        ''' default, followed by a write-only list variant.
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProductSizeId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PackTypeId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' VarietyDescription is one of the text columns. Like Product, it has no list variant and
        ''' uses DbType.String.
        ''' </summary>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Integer filter on GradeId, with a list variant below that follows the same SetFilter
        ''' call shape as ProductIds.
        ''' </summary>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property


        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' ProduceDescription filters as text with an empty-string default and, like the other
        ''' description columns, offers no list form.
        ''' </summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PickingMethodId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.PickingMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PickingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PickingMethodId, DbType.Int32, value, arithOperator, "PickingMethodIds", "PickingMethodIds")
            End Set
        End Property


        Public Property ProductColourId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProductColourId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.ProductColourId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductColourIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.ProductColourId, DbType.Int32, value, arithOperator, "ProductColourIds", "ProductColourIds")
            End Set
        End Property

        ''' <summary>
        ''' The key passed here is FieldNames.LabelTypeId, whose value is "LabelTypeID", so the
        ''' filter is recorded under the view's spelling rather than the property name.
        ''' </summary>
        Public Property LabelTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.LabelTypeId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.LabelTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The list form stores its values under the same "LabelTypeID" column as the single-value
        ''' property above.
        ''' </summary>
        Public WriteOnly Property LabelTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.LabelTypeId, DbType.Int32, value, arithOperator, "LabelTypeIds", "LabelTypeIds")
            End Set
        End Property


        ''' <summary>
        ''' Recorded under "OrderSizeID", following the same spelling rule as LabelTypeId.
        ''' </summary>
        Public Property OrderSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.OrderSizeId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.OrderSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property OrderSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.OrderSizeId, DbType.Int32, value, arithOperator, "OrderSizeIds", "OrderSizeIds")
            End Set
        End Property

        ''' <summary>
        ''' Recorded under "ProductGroupID". Its list variant shares that column key.
        ''' </summary>
        Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProductGroupId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
            End Set
        End Property


        ''' <summary>
        ''' ProductGroupDescription is a text filter with DbType.String and no list variant.
        ''' </summary>
        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGroupDescription, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ProductGroupDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Recorded under "BrandID", the same spelling that GetPropertysFieldName returns for a
        ''' member named BrandId.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.BrandId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        ''' <summary>
        ''' Recorded under "StockTakeGroupID". Single and list forms target the same column.
        ''' </summary>
        Public Property StockTakeGroupId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.StockTakeGroupId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.StockTakeGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property StockTakeGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.StockTakeGroupId, DbType.Int32, value, arithOperator, "StockTakeGroupIds", "StockTakeGroupIds")
            End Set
        End Property


        ''' <summary>
        ''' ProductFreightCodeId keeps its "Id" spelling in the column name, so the key equals the
        ''' property name.
        ''' </summary>
        Public Property ProductFreightCodeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProductFreightCodeId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.ProductFreightCodeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductFreightCodeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.ProductFreightCodeId, DbType.Int32, value, arithOperator, "ProductFreightCodeIds", "ProductFreightCodeIds")
            End Set
        End Property


        ''' <summary>
        ''' Integer filter on DownGradeProductId, recorded with DbType.Int32 like the other
        ''' identifier columns.
        ''' </summary>
        Public Property DownGradeProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.DownGradeProductId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.DownGradeProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property DownGradeProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.DownGradeProductId, DbType.Int32, value, arithOperator, "DownGradeProductIds", "DownGradeProductIds")
            End Set
        End Property


        ''' <summary>
        ''' CustomerGroupProductDefinitionId follows the same integer pattern, and its list variant
        ''' passes the plural name "CustomerGroupProductDefinitionIds" twice.
        ''' </summary>
        Public Property CustomerGroupProductDefinitionId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.CustomerGroupProductDefinitionId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerGroupProductDefinitionId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property CustomerGroupProductDefinitionIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerGroupProductDefinitionId, DbType.Int32, value, arithOperator, "CustomerGroupProductDefinitionIds", "CustomerGroupProductDefinitionIds")
            End Set
        End Property

        ''' <summary>
        ''' CustomerProductNumber is filtered as text (DbType.String) even though its name says
        ''' number, so comparisons follow the view's string column and there is no integer list
        ''' form.
        ''' </summary>
        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerProductNumber, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerProductNumber, DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on CustomerProductDescription with an empty-string default in the getter.
        ''' </summary>
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerProductDescription, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' CustomerBarcode is likewise text, so a barcode value is passed as a string.
        ''' </summary>
        Public Property CustomerBarcode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerBarcode, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerBarcode, DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Recorded under "CustomerGroupID". This is the last column in the enum (index 24) and the
        ''' last in the SELECT.
        ''' </summary>
        Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.CustomerGroupId, 0)
            End Get
            Set(value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for CustomerGroupID. Like the other plural properties, it has no getter and
        ''' passes its plural name twice to SetFilter.
        ''' </summary>
        Public WriteOnly Property CustomerGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
            End Set
        End Property

    End Class

End Class
