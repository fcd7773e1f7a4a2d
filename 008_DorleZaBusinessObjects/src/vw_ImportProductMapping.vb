' Reads rows of the vw_ImportProductMapping view into a DataTable, and lets callers narrow the
' result through a nested set of typed filter properties. A caller builds a FilterArguments
' instance, sets properties on it, and passes it to ListAsDataTable on an instance constructed
' with system arguments and a transaction. ListAsDataTable turns the filter into a where clause,
' builds a command over a fixed 23-column select, and executes it in that context. FieldNames,
' GetPropertysFieldName, OpenRecordSelect and the ListAsDataTableColumnIndex enum all describe the
' same columns in the same order, so a column change must be made in all of them together.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Data
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel

<DataContract()> _
Public Class vw_ImportProductMapping

#Region " Private members for holding property values "
    ''' <summary>
    ''' Environment context supplied by the constructor and handed unchanged to both CreateCommand
    ''' and ExecuteDataTable. No shown code reassigns it after construction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction object stored by the constructor and passed with mSysArgs to both CreateCommand
    ''' and ExecuteDataTable. Every read issued by this instance is therefore given the same
    ''' transaction object the caller supplied.
    ''' </summary>
    Private mdbTransaction As DbTransaction
#End Region

    ''' <summary>
    ''' Table Name
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ImportProductMapping"

    ''' <summary>
    ''' Translates a member's name into the view column it filters on, so a member reference can be
    ''' turned into a column name. The lookup uses only m.Name and never the member's declaring
    ''' type, so any member whose name matches a case is accepted. Most cases return the same
    ''' spelling, but five return different casing: for example, a member named BrandId yields
    ''' "BrandID", the spelling used in the select list.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ProductId"
                Return FieldNames.ProductId
            Case "Product"
                Return FieldNames.Product
            Case "HandlingUnitId"
                Return FieldNames.HandlingUnitId
            Case "ProductSizeId"
                Return FieldNames.ProductSizeId
            Case "PackTypeId"
                Return FieldNames.PackTypeId
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "GradeId"
                Return FieldNames.GradeId
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "ProduceDescription"
                Return FieldNames.ProduceDescription
            Case "PickingMethodId"
                Return FieldNames.PickingMethodId
            Case "ProductColourId"
                Return FieldNames.ProductColourId
            ' Returns FieldNames.LabelTypeId, whose value is "LabelTypeID". The same upper-case ID
            ' spelling comes back for OrderSizeId, ProductGroupId, BrandId and StockTakeGroupId
            ' below.
            Case "LabelTypeId"
                Return FieldNames.LabelTypeId
            Case "OrderSizeId"
                Return FieldNames.OrderSizeId
            Case "ProductGroupId"
                Return FieldNames.ProductGroupId
            Case "ProductGroupDescription"
                Return FieldNames.ProductGroupDescription
            Case "BrandId"
                Return FieldNames.BrandId
            Case "StockTakeGroupId"
                Return FieldNames.StockTakeGroupId
            Case "ProductFreightCodeId"
                Return FieldNames.ProductFreightCodeId
            Case "DownGradeProductId"
                Return FieldNames.DownGradeProductId
            Case "ImportProductMappingId"
                Return FieldNames.ImportProductMappingId
            Case "MappingCode"
                Return FieldNames.MappingCode
            Case "InventoryImportFormatId"
                Return FieldNames.InventoryImportFormatId
            ' Any name outside the 23 listed ends here with a NotSupportedException naming the
            ' member, including the list-only names such as ProductIds. Adding a column therefore
            ' means adding a case here as well.
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns only the type name, "vw_ImportProductMapping", for every instance. It carries no row
    ''' or filter data, so it cannot tell two instances apart.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

#Region " Default Constructor After Create "
    ''' <summary>
    ''' Instance accessor for TABLE_NAME, so code holding an object can read the view name without
    ''' referring to the shared constant.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region " Methods to list records by various criteria "

    ''' <summary>
    ''' List the records based on criteria set in filterArgs properties. Return DataTable
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <remarks></remarks>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strwhere As String
        ' strSortBy and strGroupBy are never assigned after this, so CreateCommand always receives
        ' empty grouping and sorting text from this method.
        Dim strSortBy As String = String.Empty
        Dim strGroupBy As String = String.Empty
        Dim strSelect As String

        ' Columns are listed in the same order as ListAsDataTableColumnIndex, FieldNames.ToArray
        ' and OpenRecordSelect, so index 0 of the returned table is ProductId and index 22 is
        ' InventoryImportFormatId. Five columns use an upper-case ID here (LabelTypeID,
        ' OrderSizeID, ProductGroupID, BrandID, StockTakeGroupID), matching the FieldNames values
        ' and the column keys FilterArguments uses. Reordering or inserting a column here without
        ' changing the enum shifts every later index.
        strSelect = "SELECT " & _
                    " dbo.vw_ImportProductMapping.ProductId" & _
                    ", dbo.vw_ImportProductMapping.Product" & _
                    ", dbo.vw_ImportProductMapping.HandlingUnitId" & _
                    ", dbo.vw_ImportProductMapping.ProductSizeId" & _
                    ", dbo.vw_ImportProductMapping.PackTypeId" & _
                    ", dbo.vw_ImportProductMapping.VarietyId" & _
                    ", dbo.vw_ImportProductMapping.VarietyDescription" & _
                    ", dbo.vw_ImportProductMapping.GradeId" & _
                    ", dbo.vw_ImportProductMapping.ProduceId" & _
                    ", dbo.vw_ImportProductMapping.ProduceDescription" & _
                    ", dbo.vw_ImportProductMapping.PickingMethodId" & _
                    ", dbo.vw_ImportProductMapping.ProductColourId" & _
                    ", dbo.vw_ImportProductMapping.LabelTypeID" & _
                    ", dbo.vw_ImportProductMapping.OrderSizeID" & _
                    ", dbo.vw_ImportProductMapping.ProductGroupID" & _
                    ", dbo.vw_ImportProductMapping.ProductGroupDescription" & _
                    ", dbo.vw_ImportProductMapping.BrandID" & _
                    ", dbo.vw_ImportProductMapping.StockTakeGroupID" & _
                    ", dbo.vw_ImportProductMapping.ProductFreightCodeId" & _
                    ", dbo.vw_ImportProductMapping.DownGradeProductId" & _
                    ", dbo.vw_ImportProductMapping.ImportProductMappingId" & _
                    ", dbo.vw_ImportProductMapping.MappingCode" & _
                    ", dbo.vw_ImportProductMapping.InventoryImportFormatId" & _
                    " FROM dbo.vw_ImportProductMapping"

        ' This call sits outside the Try, so an exception while turning filterArgs into a where
        ' clause reaches the caller with its original type and is not rewrapped by the Catch
        ' below.
        strwhere = CreateWhereFromArrayList(filterArgs)
        Try
            ' strSql is only the bare select. The where text is passed to CreateCommand separately
            ' as strwhere rather than appended here.
            Dim strSql As String = strSelect
            Dim dt As DataTable
            ' The Using block disposes the command as soon as the table is filled, including when
            ' execution throws. The DataTable itself is returned to the caller, who owns it.
            Using dbCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSql, strwhere, strGroupBy, strSortBy)
                ' ExecuteDataTable receives the same sysArgs and transaction that CreateCommand
                ' was given, so building and running the command share one context.
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using

            Return dt
        Catch ex As Exception
            ' Any failure while building or running the command is rethrown as a plain Exception
            ' carrying only the original message. Callers therefore cannot catch by the original
            ' exception type, and the original exception is not attached as InnerException.
            Throw New Exception(ex.Message)
        End Try
    End Function
#End Region

#Region " Filter Arguments for this table "

    ''' <summary>
    ''' Filter arguments for table vw_ImportProductMapping
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each filter column follows one pattern. The getter reads the stored value for that
        ''' column through GetFilterValue, passing 0 for integers or an empty string for text as the
        ''' default argument. The setter records the value, its DbType and the comparison operator
        ''' through SetFilter. The arithOperator argument defaults to "=" and only the setter uses
        ''' it, so reading ProductId("&gt;") goes through the same call as ProductId(). ProductId is
        ''' the only property here carrying the DisplayName and RadPropertyKey attributes.
        ''' </summary>
        <DisplayName("False")> _
        <RadPropertyKey("vw_ImportProductMapping", "ProductId")> _
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter's key, TABLE_NAME plus "ProductId", must stay identical to the key
                ' the setter and the ProductIds list setter use, or the getter would look up a
                ' different filter entry.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Worked case: ProductId(">=") = 100 records column ProductId, type Int32, value
                ' 100 and operator ">=" on this object. The object is what ListAsDataTable hands
                ' to CreateWhereFromArrayList.
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the ProductId filter. It targets the same ProductId column and Int32 type
        ''' but passes a List(Of Integer), plus the name ProductIds twice, to a different SetFilter
        ''' overload. It is write-only, so once set the list cannot be read back through this class.
        ''' Every integer column in this class has such a paired list property.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' Text filters use DbType.String and an empty-string default in the getter. None of the
        ''' five text columns (Product, VarietyDescription, ProduceDescription,
        ''' ProductGroupDescription, MappingCode) has a write-only list counterpart, unlike the
        ''' integer columns.
        ''' </summary>
        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "Product", "")
            End Get
            Set(ByVal value As String)
                ' The operator is passed through unchanged, so a caller can supply something other
                ' than "=" for text, for example Product("<>") = value. Which operators are
                ' accepted is decided by SetFilter, not here.
                SetFilter(TABLE_NAME, "Product", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PickingMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PickingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PickingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PickingMethodId", DbType.Int32, value, arithOperator, "PickingMethodIds", "PickingMethodIds")
            End Set
        End Property

        Public Property ProductColourId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductColourId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductColourId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductColourIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductColourId", DbType.Int32, value, arithOperator, "ProductColourIds", "ProductColourIds")
            End Set
        End Property

        ''' <summary>
        ''' The property is spelled LabelTypeId, but the column key is "LabelTypeID", the same
        ''' spelling as in the select list and FieldNames. The getter, the setter and LabelTypeIds
        ''' must all use this exact string so they address the same filter entry. The same holds for
        ''' OrderSizeID, ProductGroupID, BrandID and StockTakeGroupID.
        ''' </summary>
        Public Property LabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "LabelTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "LabelTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property LabelTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "LabelTypeID", DbType.Int32, value, arithOperator, "LabelTypeIds", "LabelTypeIds")
            End Set
        End Property

        Public Property OrderSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "OrderSizeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderSizeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderSizeID", DbType.Int32, value, arithOperator, "OrderSizeIds", "OrderSizeIds")
            End Set
        End Property

        Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductGroupID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
            End Set
        End Property

        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductGroupDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductGroupDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "BrandID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        Public Property StockTakeGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "StockTakeGroupID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "StockTakeGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property StockTakeGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "StockTakeGroupID", DbType.Int32, value, arithOperator, "StockTakeGroupIds", "StockTakeGroupIds")
            End Set
        End Property

        Public Property ProductFreightCodeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductFreightCodeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductFreightCodeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductFreightCodeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductFreightCodeId", DbType.Int32, value, arithOperator, "ProductFreightCodeIds", "ProductFreightCodeIds")
            End Set
        End Property

        Public Property DownGradeProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "DownGradeProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DownGradeProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DownGradeProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "DownGradeProductId", DbType.Int32, value, arithOperator, "DownGradeProductIds", "DownGradeProductIds")
            End Set
        End Property

        Public Property ImportProductMappingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ImportProductMappingId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ImportProductMappingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ImportProductMappingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ImportProductMappingId", DbType.Int32, value, arithOperator, "ImportProductMappingIds", "ImportProductMappingIds")
            End Set
        End Property

        Public Property MappingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "MappingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "MappingCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' InventoryImportFormatId is the last column everywhere: index 22 in the enum, and the
        ''' final entry of ToArray, OpenRecordSelect and the ListAsDataTable select.
        ''' </summary>
        Public Property InventoryImportFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "InventoryImportFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InventoryImportFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property InventoryImportFormatIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "InventoryImportFormatId", DbType.Int32, value, arithOperator, "InventoryImportFormatIds", "InventoryImportFormatIds")
            End Set
        End Property

    End Class
#End Region

#Region " Methods for Field Names on this table "

    ''' <summary>
    ''' Field Names for table vw_ImportProductMapping
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Constant values are the view's column spellings, which do not always match the constant
        ''' names. LabelTypeId holds "LabelTypeID", and the same applies to OrderSizeId,
        ''' ProductGroupId, BrandId and StockTakeGroupId. Code that looks up DataTable columns by
        ''' these constants therefore uses the database spelling.
        ''' </summary>
        Public Const ProductId As String = "ProductId"
        Public Const [Product] As String = "Product"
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
        ''' Holds the same 23 columns in the same order as the select in ListAsDataTable, but with
        ''' unqualified column names. It carries no where, group or sort text, so any filtering has
        ''' to be appended by the code that uses it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
                                    " ProductId" & _
                                    ", Product" & _
                                    ", HandlingUnitId" & _
                                    ", ProductSizeId" & _
                                    ", PackTypeId" & _
                                    ", VarietyId" & _
                                    ", VarietyDescription" & _
                                    ", GradeId" & _
                                    ", ProduceId" & _
                                    ", ProduceDescription" & _
                                    ", PickingMethodId" & _
                                    ", ProductColourId" & _
                                    ", LabelTypeID" & _
                                    ", OrderSizeID" & _
                                    ", ProductGroupID" & _
                                    ", ProductGroupDescription" & _
                                    ", BrandID" & _
                                    ", StockTakeGroupID" & _
                                    ", ProductFreightCodeId" & _
                                    ", DownGradeProductId" & _
                                    ", ImportProductMappingId" & _
                                    ", MappingCode" & _
                                    ", InventoryImportFormatId" & _
                                    " FROM dbo.vw_ImportProductMapping"

        ''' <summary>
        ''' Builds a new array on each call, in select-list order, so element i names the column at
        ''' ListAsDataTableColumnIndex i. For example, element 16 is "BrandID". Because the array is
        ''' new each time, a caller may change it without affecting later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ProductId, [Product], HandlingUnitId, ProductSizeId, PackTypeId, VarietyId, VarietyDescription, GradeId, ProduceId, ProduceDescription, PickingMethodId, ProductColourId, LabelTypeId, OrderSizeId, ProductGroupId, ProductGroupDescription, BrandId, StockTakeGroupId, ProductFreightCodeId, DownGradeProductId, ImportProductMappingId, MappingCode, InventoryImportFormatId}
        End Function

    End Class

    ''' <summary>
    ''' Ordinal positions of the columns in the DataTable returned by ListAsDataTable. For example,
    ''' row(CInt(ListAsDataTableColumnIndex.BrandId)) reads column 16, BrandID. The numbers are
    ''' fixed by hand, so they stay correct only while the select list keeps this order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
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
        ImportProductMappingId = 20
        MappingCode = 21
        InventoryImportFormatId = 22
    End Enum
#End Region

    ''' <summary>
    ''' Stores both arguments as given, without checks. They are first used inside ListAsDataTable
    ''' and are reused by every call on this instance, so one object always queries with the same
    ''' context and transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New()
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
