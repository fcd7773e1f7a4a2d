' Reads rows from the database view named by TABLE_NAME and returns them as ADO.NET tables. A
' caller fills a FilterArguments object, where each property setter records a column, a DbType and
' an operator. The caller then passes it to ListAsDataTable or GetPartPalletAllocationData. Both
' methods pass the filter through CreateWhereFromArrayList and CreateCommand, together with the
' system arguments and transaction stored by the constructor, and then execute the command.
' GetPartPalletAllocationData also groups the flat rows into one summary row per pallet, supplier
' and product, and returns those summaries beside the untouched rows. FieldNames,
' ListAsDataTableColumnIndex and GetPropertysFieldName describe the same twenty columns in the
' same order as the SELECT statements.
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Runtime.Serialization

''' <summary>
''' The instance keeps only the system arguments and the transaction given to its constructor, and
''' both query methods use them on every call. It keeps no other per-call state, so one instance can
''' run several queries in turn.
''' </summary>
<DataContract()> Public Class vw_PartPalletAllocationData

    ''' <summary>
    ''' Set only in the constructor and handed unchanged to CreateCommand and ExecuteDataTable by
    ''' both query methods.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Every command built by this instance receives this same transaction object, so queries run
    ''' inside whatever transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Used both as the table key in every FilterArguments call and as the TableName property
    ''' value, so a filter built here is tagged with this view's name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PartPalletAllocationData"
#Region "Public Helpers"
    ''' <summary>
    ''' Maps a member's name to the view column it filters on. DespatchId is the only entry whose
    ''' column name differs, and only in letter case ("DespatchID"). Every other name passes through
    ''' unchanged, so a new column needs a matching Case here or filtering on it will throw.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "DespatchId"
                Return "DespatchID"
            Case "PalletNumber"
                Return "PalletNumber"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "ProductCode"
                Return "ProductCode"
            Case "ProduceDescription"
                Return "ProduceDescription"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "GradeCode"
                Return "GradeCode"
            Case "GradeDescription"
                Return "GradeDescription"
            Case "ProductSizeCode"
                Return "ProductSizeCode"
            Case "ProductSizeDescription"
                Return "ProductSizeDescription"
            Case "HandlingUnitCode"
                Return "HandlingUnitCode"
            Case "HandlingUnitDescription"
                Return "HandlingUnitDescription"
            Case "BrandCode"
                Return "BrandCode"
            Case "BrandDescription"
                Return "BrandDescription"
            Case "PackDate"
                Return "PackDate"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "PackNumber"
                Return "PackNumber"
            Case "Quantity"
                Return "Quantity"
            Case "ScannedQuantity"
                Return "ScannedQuantity"
            ' Any member not listed, including DespatchIds and the date-range helpers, fails here
            ' rather than producing an unchecked column name.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Returns only the type name, so two instances with different transactions print identically.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Returns the view's rows as one flat table with the twenty columns in SELECT order. Row
    ''' positions follow ListAsDataTableColumnIndex, with no grouping or column removal.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Const procName As String = "ListAsDataTable"
        Dim exceptionMessage As String = String.Empty
        Dim group As String = String.Empty
        ' The column order here must stay in step with FieldNames.ToArray and
        ' ListAsDataTableColumnIndex, because callers index result columns by that enum.
        Const sqlSelect As String = "SELECT  dbo.vw_PartPalletAllocationData.DespatchID, dbo.vw_PartPalletAllocationData.PalletNumber, dbo.vw_PartPalletAllocationData.SupplierCode, " &
            "dbo.vw_PartPalletAllocationData.ProductCode, dbo.vw_PartPalletAllocationData.ProduceDescription, dbo.vw_PartPalletAllocationData.VarietyCode, dbo.vw_PartPalletAllocationData.VarietyDescription, " &
            "dbo.vw_PartPalletAllocationData.GradeCode, dbo.vw_PartPalletAllocationData.GradeDescription, dbo.vw_PartPalletAllocationData.ProductSizeCode, dbo.vw_PartPalletAllocationData.ProductSizeDescription, " &
            "dbo.vw_PartPalletAllocationData.HandlingUnitCode, dbo.vw_PartPalletAllocationData.HandlingUnitDescription, dbo.vw_PartPalletAllocationData.BrandCode, dbo.vw_PartPalletAllocationData.BrandDescription, " &
            "dbo.vw_PartPalletAllocationData.PackDate, dbo.vw_PartPalletAllocationData.HarvestDate, dbo.vw_PartPalletAllocationData.PackNumber, dbo.vw_PartPalletAllocationData.Quantity, dbo.vw_PartPalletAllocationData.ScannedQuantity " &
            "FROM dbo.vw_PartPalletAllocationData"
        ' The WHERE text is built before the Try, so an exception raised while building it reaches
        ' the caller unwrapped rather than through the Catch below.
        Dim whereString As String = CreateWhereFromArrayList(filterArgs)
        Try
            ' The command is disposed when the Using block ends, after ExecuteDataTable has
            ' produced the table.
            Using dbCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, whereString, exceptionMessage, group)
                ListAsDataTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain System.Exception carrying only the message, so they cannot
            ' catch by the original exception type and lose the inner exception.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both values are stored as given and used by every later query on this instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region

    ''' <summary>
    ''' Builds a two-table DataSet. "Master" holds one row per distinct PalletNumber, SupplierCode
    ''' and ProductCode combination, with ScannedQuantity recomputed. "Detail" is a copy of every
    ''' fetched row with all twenty columns.
    ''' </summary>
    Public Function GetPartPalletAllocationData(ByVal filterArgs As FilterArguments) As DataSet
        Const procName As String = "GetPartPalletAllocationData"
        Dim exceptionMessage As String = String.Empty
        Dim group As String = String.Empty
        Dim masterDataSet As New DataSet
        Const sqlSelect As String = "SELECT  dbo.vw_PartPalletAllocationData.DespatchID, dbo.vw_PartPalletAllocationData.PalletNumber, dbo.vw_PartPalletAllocationData.SupplierCode, " &
            "dbo.vw_PartPalletAllocationData.ProductCode, dbo.vw_PartPalletAllocationData.ProduceDescription, dbo.vw_PartPalletAllocationData.VarietyCode, dbo.vw_PartPalletAllocationData.VarietyDescription, " &
            "dbo.vw_PartPalletAllocationData.GradeCode, dbo.vw_PartPalletAllocationData.GradeDescription, dbo.vw_PartPalletAllocationData.ProductSizeCode, dbo.vw_PartPalletAllocationData.ProductSizeDescription, " &
            "dbo.vw_PartPalletAllocationData.HandlingUnitCode, dbo.vw_PartPalletAllocationData.HandlingUnitDescription, dbo.vw_PartPalletAllocationData.BrandCode, dbo.vw_PartPalletAllocationData.BrandDescription, " &
            "dbo.vw_PartPalletAllocationData.PackDate, dbo.vw_PartPalletAllocationData.HarvestDate, dbo.vw_PartPalletAllocationData.PackNumber, dbo.vw_PartPalletAllocationData.Quantity, dbo.vw_PartPalletAllocationData.ScannedQuantity " &
            "FROM dbo.vw_PartPalletAllocationData"
        Dim whereString As String = CreateWhereFromArrayList(filterArgs)
        Try
            Dim detailDt As DataTable
            Using dbCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, whereString, exceptionMessage, group)
                detailDt = ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using
            ' Clone copies only the schema, so masterDt starts empty with the same columns and
            ' types as the detail rows.
            Dim masterDt As DataTable = detailDt.Clone
            ' The anonymous type uses Key fields, so two rows fall into the same group only when
            ' all three column values are equal. DBNull values compare equal to each other, so
            ' rows missing the same key column still group together. LINQ GroupBy keeps groups in
            ' the order their first row appears.
            Dim groupedByPallet = detailDt.AsEnumerable() _
                                    .GroupBy(Function(dr) New With {Key .PalletNumber = dr("PalletNumber"), Key .Supplier = dr("SupplierCode"), Key .Product = dr("ProductCode")})

            ' Each pass adds exactly one master row, so the master row count equals the number of
            ' distinct key combinations.
            For Each palletGroup In groupedByPallet
                Dim dRow As DataRow = masterDt.NewRow
                ' The master row takes every column value from the first row of the group.
                ' Descriptions, dates and Quantity therefore come from that row alone and are not
                ' summed or checked against the others.
                dRow.ItemArray = palletGroup(0).ItemArray()
                ' Only the first row's PackNumber is tested. For example, a group of three rows
                ' whose first PackNumber is null gets 0, while a group of three with a first
                ' PackNumber of "A1" gets 3, whatever the other rows hold.
                If IsDBNull(dRow.Item("PackNumber")) Then
                    dRow.Item("ScannedQuantity") = 0
                Else
                    ' Count is the number of detail rows in the group, taken as the number of
                    ' packs scanned onto that pallet for that supplier and product.
                    dRow.Item("ScannedQuantity") = palletGroup.Count()
                End If
                ' Quantity is read back through NzInt and stored again, so the master value comes
                ' from NzInt's handling of the first row's Quantity.
                dRow.Item("Quantity") = dRow.NzInt("Quantity")
                masterDt.Rows.Add(dRow)
            Next
            ' Removed only after all rows are filled, because the loop above reads PackNumber. In
            ' the master table, Quantity and ScannedQuantity therefore sit one position earlier
            ' than ListAsDataTableColumnIndex says.
            masterDt.Columns.Remove("PackNumber")
            masterDt.TableName = "Master"

            ' Copy takes schema and rows, so the detail table is separate from detailDt and its
            ' name can be set without touching the original.
            Dim detailDtCopy As DataTable = detailDt.Copy
            detailDtCopy.TableName = "Detail"

            ' The table names "Master" and "Detail" are what callers use to fetch the tables from
            ' the DataSet, and names must be unique within it.
            masterDataSet.Tables.Add(masterDt)
            masterDataSet.Tables.Add(detailDtCopy)

            GetPartPalletAllocationData = masterDataSet

        Catch ex As Exception
            ' Same rethrow pattern as ListAsDataTable: only the message survives, and the original
            ' exception type and stack are not carried.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

#Region "FilterArguments class"

    ''' <summary>
    ''' Each property pairs a column of this view with a DbType and an optional operator that
    ''' defaults to "=". The base class stores the value with them, and both query methods build
    ''' their WHERE text from what is stored.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The column key "DespatchID" must match the case used in GetPropertysFieldName and
        ''' FieldNames.DespatchId.
        ''' </summary>
        <DisplayName("False"), RadPropertyKey(TABLE_NAME, "DespatchID")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Getters pass Nothing as the fallback to GetFilterValue, so an unset Integer
                ' filter reads back as whatever the base class returns for that case.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", Nothing)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form of the DespatchID filter. It passes two extra name arguments to
        ''' SetFilter, so it is stored separately from the single-value DespatchId setter on the
        ''' same column.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductCode", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProduceDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "VarietyCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "VarietyDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GradeCode", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "GradeCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "GradeDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductSizeCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "BrandCode", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "BrandCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "BrandDescription", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "BrandDescription", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PackDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "PackDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                MyBase.SetFilter(TABLE_NAME, "PackDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on PackDate through SetDateRange instead of a single operator
        ''' comparison. The Case list in GetPropertysFieldName has no entry for this method's name.
        ''' </summary>
        Public Sub PackDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, "PackDate", fromDate, toDate)
        End Sub
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                MyBase.SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub
        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PackNumber", Nothing)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PackNumber", DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Declared Decimal with DbType.Decimal, while ScannedQuantity below is an Int32.
        ''' GetPartPalletAllocationData stores NzInt's result in Quantity on the master rows.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", Nothing)
            End Get
            Set(ByVal value As Decimal)
                MyBase.SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filtering on ScannedQuantity applies to the view's own column, not to the per-pallet
        ''' count that GetPartPalletAllocationData computes after the query.
        ''' </summary>
        Public Property ScannedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "ScannedQuantity", Nothing)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "ScannedQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

#End Region

#Region "FieldNames class"
    ''' <summary>
    ''' The constants repeat the column names used in the SELECT text and the filter properties.
    ''' Renaming a view column means changing all three together.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const PackDate As String = "PackDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PackNumber As String = "PackNumber"
        Public Const Quantity As String = "Quantity"
        Public Const ScannedQuantity As String = "ScannedQuantity"

        ''' <summary>
        ''' Unlike the SELECT text in the query methods, this one names columns without the table
        ''' prefix, but it keeps the same column order.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, PalletNumber, SupplierCode, ProductCode, ProduceDescription, VarietyCode, VarietyDescription, " &
                                "GradeCode, GradeDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, BrandCode, BrandDescription, " &
                                "PackDate, HarvestDate, PackNumber, Quantity, ScannedQuantity FROM dbo.vw_PartPalletAllocationData"

        ''' <summary>
        ''' Returns a new array on each call, so a caller may change it without affecting later
        ''' calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' In Visual Basic the bound 19 is the upper index, so the array holds twenty elements,
            ' indices 0 to 19, one per column.
            Dim fieldNamesArray(19) As String
            fieldNamesArray(0) = DespatchId
            fieldNamesArray(1) = PalletNumber
            fieldNamesArray(2) = SupplierCode
            fieldNamesArray(3) = ProductCode
            fieldNamesArray(4) = ProduceDescription
            fieldNamesArray(5) = VarietyCode
            fieldNamesArray(6) = VarietyDescription
            fieldNamesArray(7) = GradeCode
            fieldNamesArray(8) = GradeDescription
            fieldNamesArray(9) = ProductSizeCode
            fieldNamesArray(10) = ProductSizeDescription
            fieldNamesArray(11) = HandlingUnitCode
            fieldNamesArray(12) = HandlingUnitDescription
            fieldNamesArray(13) = BrandCode
            fieldNamesArray(14) = BrandDescription
            fieldNamesArray(15) = PackDate
            fieldNamesArray(16) = HarvestDate
            fieldNamesArray(17) = PackNumber
            fieldNamesArray(18) = Quantity
            fieldNamesArray(19) = ScannedQuantity

            Return fieldNamesArray
        End Function
    End Class
#End Region

#Region "ListAsDataTable"
    ''' <summary>
    ''' Enum values run from 0 to 19 in SELECT order. For example, ScannedQuantity is 19, which is
    ''' its column index in ListAsDataTable's result. In the master table of
    ''' GetPartPalletAllocationData, that column sits at index 18.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId
        PalletNumber
        SupplierCode
        ProductCode
        ProduceDescription
        VarietyCode
        VarietyDescription
        GradeCode
        GradeDescription
        ProductSizeCode
        ProductSizeDescription
        HandlingUnitCode
        HandlingUnitDescription
        BrandCode
        BrandDescription
        PackDate
        HarvestDate
        PackNumber
        Quantity
        ScannedQuantity
    End Enum
#End Region
End Class
