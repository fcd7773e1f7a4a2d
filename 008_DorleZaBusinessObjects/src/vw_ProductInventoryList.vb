' Reads rows of the dbo.vw_ProductInventoryList database view into a DataTable, filtered by
' criteria the caller builds with the nested FilterArguments class. A caller constructs the class
' with system arguments and a transaction, fills a FilterArguments instance, and passes it to
' ListAsDataTable. ListAsDataTable hands the filters to Torvovia.Core.Data, which builds the WHERE
' clause and the command and runs it. FieldNames holds the column names shared by the filter
' properties and the member-name mapping, and ListAsDataTableColumnIndex gives each column's
' position in the result. The column order in the SELECT text, FieldNames.ToArray,
' OpenRecordSelect and the enum is the same and has to stay in step.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel

<DataContract()>
Public Class vw_ProductInventoryList
    ''' <summary>
    ''' Set only by the constructor and passed unchanged to every Torvovia.Core.Data call in
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed as given to both CreateCommand and ExecuteDataTable, so the query runs under whatever
    ''' transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction
    ''' <summary>
    ''' Key under which every FilterArguments property stores its filter, and the value TableName
    ''' returns.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ProductInventoryList"

    ''' <summary>
    ''' Maps a member, by its Name, to the view's column name so filter expressions written against
    ''' member names can become SQL; for example a member named BrandId yields "BrandID", the casing
    ''' used in the view's column list. Any name outside these 21 cases, such as TableName, raises
    ''' NotSupportedException carrying that member name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ProductId" : Return vw_ProductInventoryList.FieldNames.ProductId
            Case "ProductCode" : Return vw_ProductInventoryList.FieldNames.ProductCode
            Case "ProductDescription" : Return vw_ProductInventoryList.FieldNames.ProductDescription
            Case "ProductSizeId" : Return vw_ProductInventoryList.FieldNames.ProductSizeId
            Case "ProductSizeCode" : Return vw_ProductInventoryList.FieldNames.ProductSizeCode
            Case "GradeId" : Return vw_ProductInventoryList.FieldNames.GradeId
            Case "GradeCode" : Return vw_ProductInventoryList.FieldNames.GradeCode
            Case "ProduceId" : Return vw_ProductInventoryList.FieldNames.ProduceId
            Case "ProduceDescription" : Return vw_ProductInventoryList.FieldNames.ProduceDescription
            Case "VarietyId" : Return vw_ProductInventoryList.FieldNames.VarietyId
            Case "VarietyDescription" : Return vw_ProductInventoryList.FieldNames.VarietyDescription
            Case "BrandId" : Return vw_ProductInventoryList.FieldNames.BrandId
            Case "BrandDescription" : Return vw_ProductInventoryList.FieldNames.BrandDescription
            Case "FacilityId" : Return vw_ProductInventoryList.FieldNames.FacilityId
            Case "FacilityDescription" : Return vw_ProductInventoryList.FieldNames.FacilityDescription
            Case "SupplierId" : Return vw_ProductInventoryList.FieldNames.SupplierId
            Case "SupplierDescription" : Return vw_ProductInventoryList.FieldNames.SupplierDescription
            Case "CountUnitsAtPalletLevel" : Return vw_ProductInventoryList.FieldNames.CountUnitsAtPalletLevel
            Case "Quantity" : Return vw_ProductInventoryList.FieldNames.Quantity
            Case "HandlingUnitId" : Return vw_ProductInventoryList.FieldNames.HandlingUnitId
            Case "HandlingUnitCode" : Return vw_ProductInventoryList.FieldNames.HandlingUnitCode
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name, vw_ProductInventoryList, not any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME, which matches the view named in the SELECT text.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Returns every row matching the filters in filterArgs, sorted by ProductCode. filterArgs goes
    ''' both to CreateWhereFromArrayList, which builds the WHERE text, and to CreateCommand along
    ''' with that text, the fixed ORDER BY and an empty GROUP BY. The command then runs through
    ''' ExecuteDataTable under the stored system arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim result As DataTable
        Dim whereClause As String
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        ' The column order here fixes the DataTable column positions: ProductId is column 0 and
        ' HandlingUnitCode is column 20, the same numbering as ListAsDataTableColumnIndex. Adding
        ' or reordering a column means changing the enum, FieldNames.ToArray and OpenRecordSelect
        ' to match.
        Dim mainSQLSelect As String = "SELECT  dbo.vw_ProductInventoryList.ProductId, dbo.vw_ProductInventoryList.ProductCode, dbo.vw_ProductInventoryList.ProductDescription, dbo.vw_ProductInventoryList.ProductSizeId, dbo.vw_ProductInventoryList.ProductSizeCode, dbo.vw_ProductInventoryList.GradeId, dbo.vw_ProductInventoryList.GradeCode, dbo.vw_ProductInventoryList.ProduceId, dbo.vw_ProductInventoryList.ProduceDescription, dbo.vw_ProductInventoryList.VarietyId, dbo.vw_ProductInventoryList.VarietyDescription, dbo.vw_ProductInventoryList.BrandID, dbo.vw_ProductInventoryList.BrandDescription, dbo.vw_ProductInventoryList.FacilityId, dbo.vw_ProductInventoryList.FacilityDescription, dbo.vw_ProductInventoryList.SupplierId, dbo.vw_ProductInventoryList.SupplierDescription, dbo.vw_ProductInventoryList.CountUnitsAtPalletLevel, dbo.vw_ProductInventoryList.Quantity, dbo.vw_ProductInventoryList.HandlingUnitId, dbo.vw_ProductInventoryList.HandlingUnitCode FROM dbo.vw_ProductInventoryList"

        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The sort is fixed on ProductCode, and groupBy stays empty, so CreateCommand never
        ' receives GROUP BY text from this method.
        orderBy = " ORDER BY dbo.vw_ProductInventoryList.ProductCode"

        Try
            ' Using disposes the command on success and on failure; result is assigned inside the
            ' block so it can still be returned afterwards.
            Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, mainSQLSelect, whereClause, orderBy, groupBy)
                result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return result
        Catch ex As Exception
            ' Any failure while building or running the command is rethrown as a plain Exception
            ' holding only the original message, so callers cannot catch it by its original type,
            ' and the original exception is not attached as the inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores the system arguments and transaction used by every later ListAsDataTable call;
    ''' neither is checked here, so a problem with either only shows when a query runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Collects filter conditions for ListAsDataTable. Each setter records the value with its
    ''' column name, DbType and comparison operator through SetFilter under TABLE_NAME. For example,
    ''' args.Quantity("&gt;=") = 5 calls SetFilter(TABLE_NAME, "Quantity", DbType.Int32, 5,
    ''' "&gt;="), while args.Quantity = 5 uses "=". Getters read back through GetFilterValue and
    ''' ignore the operator argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Unlike the other filter properties, this one also carries RadPropertyKey naming the
        ''' table and the ProductId column, plus a DisplayName attribute.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.ProductId), DisplayName("False")> Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the value stored for this table and column key, passing 0 as the default
                ' argument, as every Integer getter here does.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of ProductId: the same column, DbType and operator go to SetFilter along with
        ''' the list and the name "ProductIds" twice. The other list setters follow this pattern for
        ''' their own columns. With no getter, a list filter cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property


        ''' <summary>
        ''' String filters are set with DbType.String and read with "" as the default argument; the
        ''' operator still defaults to "=".
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property


        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property


        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property


        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property


        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' FieldNames.BrandId holds "BrandID", so this filter is recorded against the column's
        ''' spelling in the view rather than the property's spelling.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BrandId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property


        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property


        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property


        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The only Boolean filter: it is set with DbType.Boolean and read with False as the
        ''' default argument.
        ''' </summary>
        Public Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, DbType.Boolean, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Quantity has no list setter; a range is expressed through the operator, as in
        ''' Quantity("&gt;") = 0.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property


        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names as they appear in the view; both FilterArguments and GetPropertysFieldName read
    ''' these, so changing a value changes the column that every filter on it targets.
    ''' </summary>
    Public Class FieldNames
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const GradeId As String = "GradeId"
        Public Const GradeCode As String = "GradeCode"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyDescription As String = "VarietyDescription"
        ''' <summary>
        ''' The capital D matches the BrandID spelling in the SELECT text, while the constant's name
        ''' keeps BrandId.
        ''' </summary>
        Public Const BrandId As String = "BrandID"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const FacilityId As String = "FacilityId"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const Quantity As String = "Quantity"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"

        ''' <summary>
        ''' Lists the same 21 columns in the same order as the SELECT in ListAsDataTable, but
        ''' without the schema-qualified prefix and with no ORDER BY.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductId, ProductCode, ProductDescription, ProductSizeId, ProductSizeCode, GradeId, GradeCode, ProduceId, ProduceDescription, VarietyId, VarietyDescription, BrandID, BrandDescription, FacilityId, FacilityDescription, SupplierId, SupplierDescription, CountUnitsAtPalletLevel, Quantity, HandlingUnitId, HandlingUnitCode FROM dbo.vw_ProductInventoryList"

        ''' <summary>
        ''' Builds a new array on each call, in the view's column order, so index i here matches
        ''' ListAsDataTableColumnIndex value i; for example, index 11 is "BrandID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ProductId, ProductCode, ProductDescription, ProductSizeId, ProductSizeCode, GradeId, GradeCode, ProduceId, ProduceDescription, VarietyId, VarietyDescription, BrandId, BrandDescription, FacilityId, FacilityDescription, SupplierId, SupplierDescription, CountUnitsAtPalletLevel, Quantity, HandlingUnitId, HandlingUnitCode}
        End Function

    End Class

    ''' <summary>
    ''' Zero-based column positions in the DataTable from ListAsDataTable, following the SELECT
    ''' order: ProductId is 0, Quantity is 18 and HandlingUnitCode is 20. So
    ''' row(ListAsDataTableColumnIndex.Quantity) reads the Quantity column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ProductId
        ProductCode
        ProductDescription
        ProductSizeId
        ProductSizeCode
        GradeId
        GradeCode
        ProduceId
        ProduceDescription
        VarietyId
        VarietyDescription
        BrandId
        BrandDescription
        FacilityId
        FacilityDescription
        SupplierId
        SupplierDescription
        CountUnitsAtPalletLevel
        Quantity
        HandlingUnitId
        HandlingUnitCode
    End Enum
End Class
