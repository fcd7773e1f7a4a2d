' Reads rows of the vw_BinFillingProductToPalletTypes database view into DataTables, either in
' full with a computed area-and-product sort key or collapsed by grouping on every selected
' column. A caller builds the class with system arguments and a transaction, fills a nested
' FilterArguments object whose properties record column, type, operator and value, and passes it
' to a list method. The shared data layer turns those filters into a WHERE clause and a command
' that runs under the stored transaction. GetPropertysFieldName, FieldNames, the column index enum
' and the SQL strings all carry the same property-to-column mapping, so renaming a column means
' changing each of them.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization

''' <summary>
''' The class has DataContract but no DataMember members, so DataContractSerializer writes out none
''' of its state, including the stored transaction.
''' </summary>
<DataContract()>
Public Class vw_BinFillingProductToPalletTypes

    ''' <summary>
    ''' System arguments handed to every data-layer call; only the constructor sets them.
    ''' </summary>
    Dim mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Every query from this instance runs under this transaction, exactly as the caller passed it
    ''' to the constructor.
    ''' </summary>
    Dim mdbTransaction As DbTransaction

    ''' <summary>
    ''' View name; FilterArguments also uses it as the table part of each filter it records.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_BinFillingProductToPalletTypes"

    ''' <summary>
    ''' Maps a property name to the view's column name for filter expressions, such as ProductCode
    ''' to "Product Code" and PackJobId to "PackJobID". Only m.Name is inspected, so any member with
    ''' a matching name maps the same way, whatever its type or declaring class.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ProductId" : Return "ProductId"
            ' Column names with spaces must be bracketed when written into SQL, as the select
            ' strings here do.
            Case "ProductCode" : Return "Product Code"
            Case "ProductDescription" : Return "Product Description"
            Case "Product" : Return "Product"
            Case "GradeDescription" : Return "GradeDescription"
            Case "HandlingUnitCode" : Return "HandlingUnitCode"
            Case "BrandDescription" : Return "BrandDescription"
            Case "ProductSizeCode" : Return "ProductSizeCode"
            Case "PackrunId" : Return "PackrunId"
            Case "PalletTypeId" : Return "PalletTypeId"
            ' Only the casing differs: the view column is PackJobID with a capital D, the spelling
            ' FilterArguments and FieldNames also use.
            Case "PackJobId" : Return "PackJobID"
            Case "PalletTypeCode" : Return "PalletTypeCode"
            Case "PalletTypeDescription" : Return "PalletTypeDescription"
            Case "FillByWeight" : Return "FillByWeight"
            Case "PrintingStationArea" : Return "Printing Station Area"
            Case "PrintingStationId" : Return "PrintingStationId"
            Case "PackJobToPrintingStationAreaId" : Return "PackJobToPrintingStationAreaId"
            ' Any other name ends here, including TableName and the weight columns such as
            ' NettWeight and TCE that the list queries select. A filter expression that uses one
            ' of them fails with NotSupportedException instead of being dropped.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name, so a derived class would report its own name rather than this
    ''' one.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Zero-based column positions in the table from ListAsDataTable, whose select lists these 17
    ''' columns first and in this order. Positions 17 to 22 there hold PackjobWeight, NettWeight,
    ''' PackJobDistancePerBin, TCE, SpecWeight and Area Product, which have no member here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Int32
        ProductId = 0 ' [Int]
        ProductCode = 1 ' [String]
        ProductDescription = 2 ' [String]
        Product = 3 ' [String]
        GradeDescription = 4 ' [String]
        HandlingUnitCode = 5 ' [String]
        BrandDescription = 6 ' [String]
        ProductSizeCode = 7 ' [String]
        PackrunId = 8 ' [Int]
        PalletTypeId = 9 ' [Int]
        PackJobId = 10 ' [Int]
        PalletTypeCode = 11 ' [String]
        PalletTypeDescription = 12 ' [String]
        FillByWeight = 13 ' [Boolean]
        ''' <summary>
        ''' The grouped query leaves out the three station columns, so in its table positions 14 to
        ''' 16 hold PackjobWeight, NettWeight and PackJobDistancePerBin. These three indices hold
        ''' their named columns only in ListAsDataTable's result.
        ''' </summary>
        PrintingStationArea = 14
        PrintingStationId = 15
        PackJobToPrintingStationAreaId = 16
    End Enum

    ''' <summary>
    ''' Returns every matching row with the full column set. The select, WHERE, ORDER BY and empty
    ''' GROUP BY strings go together to CreateCommand, and the command is then executed with the
    ''' stored system arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' Sorting on the computed text orders rows by printing station area, then by product code
        ' within an area: "Area 1 - B" comes before "Area 2 - A". Because it is text, "Area 10 -
        ' A" sorts before "Area 2 - A".
        Dim OrderBy As String = " ORDER BY [Area Product] ASC"
        ' Left empty because this query does not group.
        Dim GroupBy As String = String.Empty
        ' Area Product joins area and code with " - ", so area "North" and code "P12" give "North
        ' - P12". It drives the ORDER BY and is the last column of the returned table.
        Dim selectStatement As String = "SELECT  dbo.vw_BinFillingProductToPalletTypes.ProductId, dbo.vw_BinFillingProductToPalletTypes.[Product Code], dbo.vw_BinFillingProductToPalletTypes.[Product Description], dbo.vw_BinFillingProductToPalletTypes.Product, dbo.vw_BinFillingProductToPalletTypes.GradeDescription, dbo.vw_BinFillingProductToPalletTypes.HandlingUnitCode, dbo.vw_BinFillingProductToPalletTypes.BrandDescription, dbo.vw_BinFillingProductToPalletTypes.ProductSizeCode, dbo.vw_BinFillingProductToPalletTypes.PackrunId, dbo.vw_BinFillingProductToPalletTypes.PalletTypeId, dbo.vw_BinFillingProductToPalletTypes.PackJobID, dbo.vw_BinFillingProductToPalletTypes.PalletTypeCode, dbo.vw_BinFillingProductToPalletTypes.PalletTypeDescription, dbo.vw_BinFillingProductToPalletTypes.FillByWeight, dbo.vw_BinFillingProductToPalletTypes.[Printing Station Area], dbo.vw_BinFillingProductToPalletTypes.PrintingStationId, dbo.vw_BinFillingProductToPalletTypes.PackJobToPrintingStationAreaId, dbo.vw_BinFillingProductToPalletTypes.PackjobWeight, dbo.vw_BinFillingProductToPalletTypes.NettWeight, dbo.vw_BinFillingProductToPalletTypes.PackJobDistancePerBin, dbo.vw_BinFillingProductToPalletTypes.TCE, dbo.vw_BinFillingProductToPalletTypes.SpecWeight, dbo.vw_BinFillingProductToPalletTypes.[Printing Station Area] + ' - ' + dbo.vw_BinFillingProductToPalletTypes.[Product Code] AS [Area Product] FROM dbo.vw_BinFillingProductToPalletTypes"
        ' This call sits before the Try, so if it fails the caller gets the original exception
        ' type, unlike a failure inside the Try.
        Dim WhereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using disposes the command once the table has been returned, even though the
            ' Return sits inside the block.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, WhereStatement, OrderBy, GroupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Rethrows as a plain Exception that carries only the message. The original type,
            ' stack trace and inner exception are lost, so callers can catch only Exception and
            ' tell failures apart only by message text.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' This constructor is the only one. Both values are stored unchanged, and the transaction
    ''' given here is the one every later query from this instance receives.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns matching rows with duplicates collapsed. It selects 19 of the view's columns,
    ''' leaving out the three printing station columns and Area Product, and groups on exactly those
    ''' 19.
    ''' </summary>
    Public Function ListAsDataTableGroupByProduct(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' There is no ORDER BY, so the query does not fix the row order.
        Dim OrderBy As String = String.Empty
        Dim GroupBy As String = String.Empty
        Dim selectStatement As String = "SELECT  dbo.vw_BinFillingProductToPalletTypes.ProductId, dbo.vw_BinFillingProductToPalletTypes.[Product Code], dbo.vw_BinFillingProductToPalletTypes.[Product Description], dbo.vw_BinFillingProductToPalletTypes.Product, dbo.vw_BinFillingProductToPalletTypes.GradeDescription, dbo.vw_BinFillingProductToPalletTypes.HandlingUnitCode, dbo.vw_BinFillingProductToPalletTypes.BrandDescription, dbo.vw_BinFillingProductToPalletTypes.ProductSizeCode, dbo.vw_BinFillingProductToPalletTypes.PackrunId, dbo.vw_BinFillingProductToPalletTypes.PalletTypeId, dbo.vw_BinFillingProductToPalletTypes.PackJobID, dbo.vw_BinFillingProductToPalletTypes.PalletTypeCode, dbo.vw_BinFillingProductToPalletTypes.PalletTypeDescription, dbo.vw_BinFillingProductToPalletTypes.FillByWeight, dbo.vw_BinFillingProductToPalletTypes.PackjobWeight, dbo.vw_BinFillingProductToPalletTypes.NettWeight, dbo.vw_BinFillingProductToPalletTypes.PackJobDistancePerBin, dbo.vw_BinFillingProductToPalletTypes.TCE, dbo.vw_BinFillingProductToPalletTypes.SpecWeight FROM dbo.vw_BinFillingProductToPalletTypes"
        ' Filters may still name the station columns. WHERE applies before grouping, so a
        ' PrintingStationId filter, for example, narrows the rows before they collapse.
        Dim WhereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Grouping on every selected column acts like DISTINCT: a product sent to two printing
        ' station areas with otherwise equal values yields one row, not two. Nothing is
        ' aggregated, so a column added to the select must also be added here or SQL rejects the
        ' query.
        GroupBy = " GROUP BY  dbo.vw_BinFillingProductToPalletTypes.ProductId, dbo.vw_BinFillingProductToPalletTypes.[Product Code], dbo.vw_BinFillingProductToPalletTypes.[Product Description], dbo.vw_BinFillingProductToPalletTypes.Product, dbo.vw_BinFillingProductToPalletTypes.GradeDescription, dbo.vw_BinFillingProductToPalletTypes.HandlingUnitCode, dbo.vw_BinFillingProductToPalletTypes.BrandDescription, dbo.vw_BinFillingProductToPalletTypes.ProductSizeCode, dbo.vw_BinFillingProductToPalletTypes.PackrunId, dbo.vw_BinFillingProductToPalletTypes.PalletTypeId, dbo.vw_BinFillingProductToPalletTypes.PackJobID, dbo.vw_BinFillingProductToPalletTypes.PalletTypeCode, dbo.vw_BinFillingProductToPalletTypes.PalletTypeDescription, dbo.vw_BinFillingProductToPalletTypes.FillByWeight, dbo.vw_BinFillingProductToPalletTypes.PackjobWeight, dbo.vw_BinFillingProductToPalletTypes.NettWeight, dbo.vw_BinFillingProductToPalletTypes.PackJobDistancePerBin, dbo.vw_BinFillingProductToPalletTypes.TCE, dbo.vw_BinFillingProductToPalletTypes.SpecWeight"
        Try
            ' Follows the same command path as ListAsDataTable, but with OrderBy empty and GroupBy
            ' filled.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, WhereStatement, OrderBy, GroupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Same rethrow as in ListAsDataTable, losing the original type and stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Filter builder for both list methods. Each property pairs a view column name with a DbType
    ''' and passes the optional arithOperator, "=" by default, to SetFilter with the value. For
    ''' example, PackrunId("&gt;=") = 5 records column PackrunId, operator &gt;= and value 5. Column
    ''' strings must match the view exactly, spaces and casing included.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ' ### ProductId [Int] ###############################################################################
        <DisplayName("False"), RadPropertyKey("vw_BinFillingProductToPalletTypes", "ProductId")>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The third argument is the fallback value handed to GetFilterValue, 0 here. The
                ' getter looks up by column name only and ignores arithOperator.
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form on the same ProductId column. It passes the whole list plus the
        ''' plural name twice to SetFilter, which decides how the list becomes SQL.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Targets the singular column "ProductId", because the view has no ProductIds
                ' column.
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ' ### ProductCode [String] ###############################################################################
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String filters use "" as their fallback and the spaced column name "Product
                ' Code", not the property name.
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "Product Code", "")
            End Get
            Set(value As String)
                ' AnsiString declares the parameter as non-Unicode text, the same for every string
                ' filter in this class.
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "Product Code", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' ### ProductDescription [String] ###############################################################################
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "Product Description", "")
            End Get
            Set(value As String)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "Product Description", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' ### Product [String] ###############################################################################
        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "Product", "")
            End Get
            Set(value As String)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "Product", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' ### GradeDescription [String] ###############################################################################
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "GradeDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' ### HandlingUnitCode [String] ###############################################################################
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' ### BrandDescription [String] ###############################################################################
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "BrandDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' ### ProductSizeCode [String] ###############################################################################
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' ### PackrunId [Int] ###############################################################################
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PackrunId", 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for PackrunId, built the same way as ProductIds.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ' ### PalletTypeId [Int] ###############################################################################
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PalletTypeId", 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for PalletTypeId, built the same way as ProductIds.
        ''' </summary>
        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        ' ### PackJobId [Int] ###############################################################################
        Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Uses PackJobID, the view's spelling, rather than the property name.
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PackJobID", 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for PackJobID. The plural name passed with it keeps the property's own casing,
        ''' PackJobIds.
        ''' </summary>
        Public WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PackJobID", DbType.Int32, value, arithOperator, "PackJobIds", "PackJobIds")
            End Set
        End Property

        ' ### PalletTypeCode [String] ###############################################################################
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PalletTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' ### PalletTypeDescription [String] ###############################################################################
        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PalletTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PalletTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' ### FillByWeight [Boolean] ###############################################################################
        Public Property FillByWeight(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' The fallback here is False, so this getter returns the same value for an unset
                ' filter and for one set to False.
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "FillByWeight", False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "FillByWeight", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ' ### PrintingStationArea [String] ###############################################################################
        Public Property PrintingStationArea(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Column name with spaces, matching the bracketed [Printing Station Area] in
                ' ListAsDataTable. The grouped query can still filter on it even though it does
                ' not select it.
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "Printing Station Area", "")
            End Get
            Set(value As String)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "Printing Station Area", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' ### PrintingStationId [Int] ###############################################################################
        Public Property PrintingStationId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PrintingStationId", 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PrintingStationId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for PrintingStationId, built the same way as ProductIds.
        ''' </summary>
        Public WriteOnly Property PrintingStationIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PrintingStationId", DbType.Int32, value, arithOperator, "PrintingStationIds", "PrintingStationIds")
            End Set
        End Property

        ' ### PackJobToPrintingStationAreaId [Int] ###############################################################################
        Public Property PackJobToPrintingStationAreaId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PackJobToPrintingStationAreaId", 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PackJobToPrintingStationAreaId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for PackJobToPrintingStationAreaId, built the same way as ProductIds.
        ''' </summary>
        Public WriteOnly Property PackJobToPrintingStationAreaIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_BinFillingProductToPalletTypes.TABLE_NAME, "PackJobToPrintingStationAreaId", DbType.Int32, value, arithOperator, "PackJobToPrintingStationAreaIds", "PackJobToPrintingStationAreaIds")
            End Set
        End Property

        ''' <summary>
        ''' Parameterless constructor that starts with no filters.
        ''' </summary>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants for callers, such as for reading DataTable columns by name.
    ''' FieldNames.ProductCode gives "Product Code", which is the column's name in the returned
    ''' table because the select gives it no alias.
    ''' </summary>
    Public Class FieldNames
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "Product Code"
        Public Const ProductDescription As String = "Product Description"
        Public Const Product As String = "Product"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const PackrunId As String = "PackrunId"
        Public Const PalletTypeId As String = "PalletTypeId"
        ''' <summary>
        ''' Spelled PackJobID to match the view column and the name in the returned table.
        ''' </summary>
        Public Const PackJobId As String = "PackJobID"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const FillByWeight As String = "FillByWeight"
        Public Const PrintingStationArea As String = "Printing Station Area"
        Public Const PrintingStationId As String = "PrintingStationId"
        Public Const PackJobToPrintingStationAreaId As String = "PackJobToPrintingStationAreaId"
        ''' <summary>
        ''' The column names here that contain spaces are bracketed, as in the SQL built in
        ''' ListAsDataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductId, [Product Code], [Product Description], Product, GradeDescription, HandlingUnitCode, BrandDescription, ProductSizeCode, PackrunId, PalletTypeId, PackJobID, PalletTypeCode, PalletTypeDescription, FillByWeight, [Printing Station Area], PrintingStationId, PackJobToPrintingStationAreaId FROM dbo.vw_BinFillingProductToPalletTypes"
        ''' <summary>
        ''' Each call returns a new array in ListAsDataTableColumnIndex order, so
        ''' ToArray()(ListAsDataTableColumnIndex.PackJobId) is "PackJobID". Like the enum, it leaves
        ''' out the weight columns and Area Product.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {ProductId, ProductCode, ProductDescription, Product, GradeDescription, HandlingUnitCode, BrandDescription, ProductSizeCode, PackrunId, PalletTypeId, PackJobId, PalletTypeCode, PalletTypeDescription, FillByWeight, PrintingStationArea, PrintingStationId, PackJobToPrintingStationAreaId}
        End Function
    End Class

End Class
