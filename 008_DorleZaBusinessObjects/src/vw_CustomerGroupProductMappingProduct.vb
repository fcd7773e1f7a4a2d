' Reads rows from the database view named in TABLE_NAME and returns them as a DataTable. Callers
' build a FilterArguments object, which turns typed property assignments into column filters keyed
' by the names in FieldNames, then pass it to one of the two list methods. Each list method
' combines a fixed SELECT text with the WHERE text built from those filters and runs it through
' the shared command helpers. The helpers get the system arguments and transaction given to the
' constructor. FieldNames, GetPropertysFieldName and ListAsDataTableColumnIndex all use the same
' 23 view columns in the same order, so a change to the view's columns has to be made in each of
' them.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers

''' <summary>
''' Holds no row data of its own: an instance only carries the connection context used to run its
''' queries, and every query result comes back as a DataTable.
''' </summary>
<DataContract()>
Public Class vw_CustomerGroupProductMappingProduct

    ''' <summary>
    ''' System arguments from the constructor, passed unchanged to every CreateCommand and
    ''' ExecuteDataTable call made by this instance.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction from the constructor, passed with every command so that the reads run inside the
    ''' caller's transaction when one is given.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Also the view name used in the FROM clauses, and the table key that each FilterArguments
    ''' property passes to GetFilterValue and SetFilter.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomerGroupProductMappingProduct"

    ''' <summary>
    ''' Maps a property name to its view column name, and throws NotSupportedException for any other
    ''' member. Most names map to themselves, but five Id properties map to columns ending in "ID":
    ''' for example, a member named "BrandId" returns "BrandID". The lookup uses only m.Name, so
    ''' members with the same name on different types give the same result.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "ProductId"
                Return "ProductId"
            Case "Product"
                Return "Product"
            Case "HandlingUnitId"
                Return "HandlingUnitId"
            Case "ProductSizeId"
                Return "ProductSizeId"
            Case "PackTypeId"
                Return "PackTypeId"
            Case "VarietyId"
                Return "VarietyId"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "GradeId"
                Return "GradeId"
            Case "ProduceId"
                Return "ProduceId"
            Case "ProduceDescription"
                Return "ProduceDescription"
            Case "PickingMethodId"
                Return "PickingMethodId"
            Case "ProductColourId"
                Return "ProductColourId"
            Case "LabelTypeId"
                ' The first of the case changes: from here on, LabelTypeId, OrderSizeId,
                ' ProductGroupId, BrandId and StockTakeGroupId return the upper-case "ID" spelling
                ' that the SELECT lists use.
                Return "LabelTypeID"
            Case "OrderSizeId"
                Return "OrderSizeID"
            Case "ProductGroupId"
                Return "ProductGroupID"
            Case "ProductGroupDescription"
                Return "ProductGroupDescription"
            Case "BrandId"
                Return "BrandID"
            Case "StockTakeGroupId"
                Return "StockTakeGroupID"
            Case "ProductFreightCodeId"
                Return "ProductFreightCodeId"
            Case "DownGradeProductId"
                Return "DownGradeProductId"
            Case "ImportProductMappingId"
                Return "ImportProductMappingId"
            Case "MappingCode"
                Return "MappingCode"
            Case "InventoryImportFormatId"
                Return "InventoryImportFormatId"
            ' The plural list properties such as "ProductIds" land here. So does OrderProduct,
            ' which is selected only by ListAsDataTableIncludingCustomerDescription and has no
            ' mapping.
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name whatever the instance holds, so two instances always print the same
    ''' text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME, so callers that hold an object don't need the shared
    ''' constant.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Stores both values without checking them. The instance uses them for every query it runs
    ''' afterwards, so it lives inside the scope of the given transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub


    
    ''' <summary>
    ''' Returns all view rows that match filterArgs, leaving out any row whose ProductId is in
    ''' productIds. When productIds is Nothing or empty, no exclusion is added and the result
    ''' depends on filterArgs alone.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, ByVal productIds As List(Of Integer)) As DataTable
        ' Both stay empty, so the query has no GROUP BY or ORDER BY and the rows come back in
        ' whatever order the database returns.
        Dim sCommandOrderBy As String = String.Empty
        Dim sCommandGroupBy As String = String.Empty


        ' The columns are listed in ListAsDataTableColumnIndex order, so a column's position in
        ' the returned table matches its enum value; for example, MappingCode is column 21.
        Dim sCommandSelect As String = "SELECT  dbo.vw_CustomerGroupProductMappingProduct.ProductId, dbo.vw_CustomerGroupProductMappingProduct.Product, dbo.vw_CustomerGroupProductMappingProduct.HandlingUnitId, dbo.vw_CustomerGroupProductMappingProduct.ProductSizeId, dbo.vw_CustomerGroupProductMappingProduct.PackTypeId, dbo.vw_CustomerGroupProductMappingProduct.VarietyId, dbo.vw_CustomerGroupProductMappingProduct.VarietyDescription, dbo.vw_CustomerGroupProductMappingProduct.GradeId, dbo.vw_CustomerGroupProductMappingProduct.ProduceId, dbo.vw_CustomerGroupProductMappingProduct.ProduceDescription, dbo.vw_CustomerGroupProductMappingProduct.PickingMethodId, dbo.vw_CustomerGroupProductMappingProduct.ProductColourId, dbo.vw_CustomerGroupProductMappingProduct.LabelTypeID, dbo.vw_CustomerGroupProductMappingProduct.OrderSizeID, dbo.vw_CustomerGroupProductMappingProduct.ProductGroupID, dbo.vw_CustomerGroupProductMappingProduct.ProductGroupDescription, dbo.vw_CustomerGroupProductMappingProduct.BrandID, dbo.vw_CustomerGroupProductMappingProduct.StockTakeGroupID, dbo.vw_CustomerGroupProductMappingProduct.ProductFreightCodeId, dbo.vw_CustomerGroupProductMappingProduct.DownGradeProductId, dbo.vw_CustomerGroupProductMappingProduct.ImportProductMappingId, dbo.vw_CustomerGroupProductMappingProduct.MappingCode, dbo.vw_CustomerGroupProductMappingProduct.InventoryImportFormatId FROM dbo.vw_CustomerGroupProductMappingProduct"
        ' The code below treats a non-empty result as a WHERE clause that is already started, and
        ' an empty result as no filter at all.
        Dim sWhereClause = CreateWhereFromArrayList(filterArgs)

        ' The exclusion list is written into the SQL text as comma-joined integers, not as
        ' parameters. Because the items are Integer, only digits and commas can reach the
        ' statement.
        If Not productIds Is Nothing AndAlso productIds.Count > 0 Then
            If sWhereClause.Length > 0 Then
                ' With an existing filter, the exclusion is joined by AND; for example, productIds
                ' {4, 7, 9} adds " AND ProductId NOT IN (4,7,9)".
                sWhereClause += String.Format(" AND ProductId NOT IN ({0})", String.Join(",", productIds.ToArray))
            Else
                ' Without an existing filter, the same list starts the clause itself: " WHERE
                ' ProductId NOT IN (4,7,9)".
                sWhereClause = String.Format(" WHERE ProductId NOT IN ({0})", String.Join(",", productIds.ToArray))
            End If
        End If

        Try
            ' The command is disposed when the Using block exits, including when ExecuteDataTable
            ' throws, and the filled DataTable is returned from inside the block.
            Using cmd As DbCommand = CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, sCommandSelect, sWhereClause, sCommandGroupBy, sCommandOrderBy)
                Return ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure while building or running the command reaches the caller as a plain
            ' Exception with the same message text.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Column names of the view as they are spelled in SQL, so the five upper-case "ID" columns
    ''' keep that spelling here while the constant names end in "Id".
    ''' </summary>
    Public Class FieldNames
        Public Const ProductId As String = "ProductId"
        Public Const Product As String = "Product"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GradeId As String = "GradeId"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const PickingMethodId As String = "PickingMethodId"
        Public Const ProductColourId As String = "ProductColourId"
        Public Const LabelTypeId As String = "LabelTypeID"
        Public Const OrderSizeId As String = "OrderSizeID"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const BrandId As String = "BrandID"
        Public Const StockTakeGroupId As String = "StockTakeGroupID"
        Public Const ProductFreightCodeId As String = "ProductFreightCodeId"
        Public Const DownGradeProductId As String = "DownGradeProductId"
        Public Const ImportProductMappingId As String = "ImportProductMappingId"
        Public Const MappingCode As String = "MappingCode"
        Public Const InventoryImportFormatId As String = "InventoryImportFormatId"
        ''' <summary>
        ''' Selects the same 23 columns as ListAsDataTable, in the same order, but without the
        ''' dbo.view prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductId, Product, HandlingUnitId, ProductSizeId, PackTypeId, VarietyId, VarietyDescription, GradeId, ProduceId, ProduceDescription, PickingMethodId, ProductColourId, LabelTypeID, OrderSizeID, ProductGroupID, ProductGroupDescription, BrandID, StockTakeGroupID, ProductFreightCodeId, DownGradeProductId, ImportProductMappingId, MappingCode, InventoryImportFormatId FROM dbo.vw_CustomerGroupProductMappingProduct"

        ''' <summary>
        ''' Returns a new array on each call, in the same order as the SELECT lists and
        ''' ListAsDataTableColumnIndex, so an index into this array is also a column index in the
        ''' ListAsDataTable result.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ProductId, Product, HandlingUnitId, ProductSizeId, PackTypeId, VarietyId, VarietyDescription, GradeId, ProduceId, ProduceDescription, PickingMethodId, ProductColourId, LabelTypeId, OrderSizeId, ProductGroupId, ProductGroupDescription, BrandId, StockTakeGroupId, ProductFreightCodeId, DownGradeProductId, ImportProductMappingId, MappingCode, InventoryImportFormatId}
        End Function
    End Class

    ''' <summary>
    ''' Typed filter builder for the list methods. Each property reads or stores one filter entry
    ''' under TABLE_NAME and a FieldNames column. The optional arithOperator argument, "=" unless
    ''' given, is the comparison stored with that entry.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Only this property carries the DisplayName and RadPropertyKey attributes; the other
        ''' filter properties have none.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey("vw_CustomerGroupProductMappingProduct", "ProductId")>
        Public Overloads Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the stored ProductId filter value, passing 0 as the fallback. A getter
                ' result of 0 cannot, by itself, tell an unset filter apart from a filter set to
                ' 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(value As Integer)
                ' Stores the value as an Int32 filter on the ProductId column, together with the
                ' operator given in the property argument.
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The write-only list form filters on the same ProductId column as the
                ' single-value property, but it passes the whole list and the two extra name
                ' strings to a different SetFilter overload. Setting both forms adds two entries
                ' for one column.
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property


        ''' <summary>
        ''' The text-column filters, here and for the description and MappingCode properties, store
        ''' a DbType.String value and use "" as the getter fallback. None of them has a plural list
        ''' form.
        ''' </summary>
        Public Overloads Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Product, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Product, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property


        Public Overloads Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property


        Public Overloads Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property


        Public Overloads Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property


        ''' <summary>
        ''' A text filter on the description column, with the same String handling as Product.
        ''' </summary>
        Public Overloads Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property


        Public Overloads Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property


        ''' <summary>
        ''' Like VarietyDescription, this text column has only the single-value form, so matching
        ''' several descriptions needs separate filter entries.
        ''' </summary>
        Public Overloads Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PickingMethodId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickingMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property PickingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PickingMethodId, DbType.Int32, value, arithOperator, "PickingMethodIds", "PickingMethodIds")
            End Set
        End Property


        Public Overloads Property ProductColourId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductColourId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductColourId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property ProductColourIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductColourId, DbType.Int32, value, arithOperator, "ProductColourIds", "ProductColourIds")
            End Set
        End Property


        Public Overloads Property LabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LabelTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.LabelTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property LabelTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.LabelTypeId, DbType.Int32, value, arithOperator, "LabelTypeIds", "LabelTypeIds")
            End Set
        End Property


        Public Overloads Property OrderSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderSizeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property OrderSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.OrderSizeId, DbType.Int32, value, arithOperator, "OrderSizeIds", "OrderSizeIds")
            End Set
        End Property


        Public Overloads Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductGroupId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property ProductGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductGroupId, DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
            End Set
        End Property


        Public Overloads Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGroupDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductGroupDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BrandId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property


        Public Overloads Property StockTakeGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.StockTakeGroupId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.StockTakeGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property StockTakeGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.StockTakeGroupId, DbType.Int32, value, arithOperator, "StockTakeGroupIds", "StockTakeGroupIds")
            End Set
        End Property


        Public Overloads Property ProductFreightCodeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductFreightCodeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductFreightCodeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property ProductFreightCodeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductFreightCodeId, DbType.Int32, value, arithOperator, "ProductFreightCodeIds", "ProductFreightCodeIds")
            End Set
        End Property


        Public Overloads Property DownGradeProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DownGradeProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DownGradeProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property DownGradeProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.DownGradeProductId, DbType.Int32, value, arithOperator, "DownGradeProductIds", "DownGradeProductIds")
            End Set
        End Property


        Public Overloads Property ImportProductMappingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ImportProductMappingId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ImportProductMappingId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property ImportProductMappingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ImportProductMappingId, DbType.Int32, value, arithOperator, "ImportProductMappingIds", "ImportProductMappingIds")
            End Set
        End Property


        ''' <summary>
        ''' MappingCode is the one text column that sits between Id columns in FieldNames. Its
        ''' filter is still stored as DbType.String.
        ''' </summary>
        Public Overloads Property MappingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MappingCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.MappingCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property InventoryImportFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InventoryImportFormatId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InventoryImportFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads WriteOnly Property InventoryImportFormatIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.InventoryImportFormatId, DbType.Int32, value, arithOperator, "InventoryImportFormatIds", "InventoryImportFormatIds")
            End Set
        End Property


        ''' <summary>
        ''' Starts with no filter entries; each property assignment after this adds one.
        ''' </summary>
        Public Sub New()
        End Sub

    End Class

    
    ''' <summary>
    ''' Zero-based column positions in the ListAsDataTable result, from ProductId = 0 to
    ''' InventoryImportFormatId = 22. The first 23 columns of
    ''' ListAsDataTableIncludingCustomerDescription use the same order, so these values also hold
    ''' there.
    ''' </summary>
    Enum ListAsDataTableColumnIndex
            ProductId
            Product
            HandlingUnitId
            ProductSizeId
            PackTypeId
            VarietyId
            VarietyDescription
            GradeId
            ProduceId
            ProduceDescription
            PickingMethodId
            ProductColourId
            LabelTypeId
            OrderSizeId
            ProductGroupId
            ProductGroupDescription
            BrandId
            StockTakeGroupId
            ProductFreightCodeId
            DownGradeProductId
            ImportProductMappingId
            MappingCode
            InventoryImportFormatId
    End Enum

    ''' <summary>
    ''' Returns the view rows that match args, each with the customer product columns for one
    ''' customer group added on the right. These are OrderProduct at position 23, then
    ''' CustomerGroupProductDefinitionId through CustomerBarcode at positions 24 to 28.
    ''' </summary>
    Public Function ListAsDataTableIncludingCustomerDescription(customerGroupId As Integer, args As FilterArguments) As DataTable
        'C'mon codegen - you da man! :-D

        Dim sCommandOrder As String = String.Empty
        ' The group and order texts are passed empty, so this query has no GROUP BY or ORDER BY
        ' either.
        Dim sCommandGroup As String = String.Empty
        Dim sCommandJoin As String = String.Empty


        ' The customer group is fixed inside the CTE, not in the outer WHERE, so a view row
        ' without a matching definition still appears, with DBNull in the customer columns. A
        ' WHERE on CustomerGroupId after the left join would drop those rows. The Integer is
        ' joined into the text; for example, 12 gives "WHERE (CustomerGroupId = 12)". A product
        ' with two definitions in the group appears twice.
        Dim sCommandSelect As String = " WITH CTE_Customer AS (SELECT        CustomerGroupProductDefinitionId, ProductId, CustomerGroupId, CustomerProductNumber, CustomerProductDescription, CustomerBarcode                                                         FROM            CustomerGroupProductDefinition                                                         WHERE        (CustomerGroupId = " & customerGroupId & "))" &
                                        "SELECT vw_CustomerGroupProductMappingProduct.ProductId, vw_CustomerGroupProductMappingProduct.Product, vw_CustomerGroupProductMappingProduct.HandlingUnitId, vw_CustomerGroupProductMappingProduct.ProductSizeId, vw_CustomerGroupProductMappingProduct.PackTypeId, vw_CustomerGroupProductMappingProduct.VarietyId, vw_CustomerGroupProductMappingProduct.VarietyDescription, vw_CustomerGroupProductMappingProduct.GradeId, vw_CustomerGroupProductMappingProduct.ProduceId, vw_CustomerGroupProductMappingProduct.ProduceDescription, vw_CustomerGroupProductMappingProduct.PickingMethodId, vw_CustomerGroupProductMappingProduct.ProductColourId, vw_CustomerGroupProductMappingProduct.LabelTypeID, vw_CustomerGroupProductMappingProduct.OrderSizeID, vw_CustomerGroupProductMappingProduct.ProductGroupID, vw_CustomerGroupProductMappingProduct.ProductGroupDescription, vw_CustomerGroupProductMappingProduct.BrandID, vw_CustomerGroupProductMappingProduct.StockTakeGroupID, vw_CustomerGroupProductMappingProduct.ProductFreightCodeId, vw_CustomerGroupProductMappingProduct.DownGradeProductId, vw_CustomerGroupProductMappingProduct.ImportProductMappingId, vw_CustomerGroupProductMappingProduct.MappingCode, vw_CustomerGroupProductMappingProduct.InventoryImportFormatId, vw_CustomerGroupProductMappingProduct.OrderProduct, CTE_Customer_1.CustomerGroupProductDefinitionId, CTE_Customer_1.CustomerGroupId, CTE_Customer_1.CustomerProductNumber, CTE_Customer_1.CustomerProductDescription, CTE_Customer_1.CustomerBarcode " &
                                        "FROM vw_CustomerGroupProductMappingProduct LEFT OUTER JOIN " &
                                        "CTE_Customer AS CTE_Customer_1 ON vw_CustomerGroupProductMappingProduct.ProductId = CTE_Customer_1.ProductId"

        ' The filter text from args is placed after the FROM and JOIN text, so it filters the
        ' joined rows of the outer SELECT and leaves the CTE unchanged.
        Dim sWhereClause = CreateWhereFromArrayList(args)

        Try
            ' The CTE has to begin the statement, so the whole WITH text goes in as the select
            ' part and CreateCommand adds the WHERE text after the join.
            Using cmd As DbCommand = CreateCommand(Me.mSysArgs, Me.mdbTransaction, args, sCommandSelect, sWhereClause, sCommandGroup, sCommandOrder)
                Return ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' As in ListAsDataTable, any failure reaches the caller as a plain Exception that
            ' carries only the original message text.
            Throw New Exception(ex.Message)
        End Try

    End Function

End Class
