' Reads rows of the vw_PalletPackSummary view into a DataTable, filtered by criteria the caller
' sets. A caller fills a FilterArguments, where each typed property records a column, a DbType, a
' value and a comparison operator. The caller then passes it to ListAsDataTable on an instance
' built with system arguments and a transaction. That method turns the filters into a WHERE clause
' and runs a fixed eighteen-column SELECT through the Torvovia.Core.Data helpers. FieldNames holds
' the view's column names, and ListAsDataTableColumnIndex numbers those columns in the order the
' SELECT returns them.
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract()>
Public Class vw_PalletPackSummary

    ''' <summary>
    ''' Set only by the constructor and handed to every Torvovia.Core.Data call, so each query runs
    ''' with these system arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed alongside mSysArgs to command creation and execution, so reads share whatever
    ''' transaction the instance was built with.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    Public Const TABLE_NAME As String = "vw_PalletPackSummary"

    ''' <summary>
    ''' Maps a member's name to the view column it filters on, for example PalletProduct to "Pallet
    ''' Product" and PackId to "PackID". The strings are literals rather than FieldNames constants,
    ''' so renaming a column means editing both places. A member name not listed here throws
    ''' NotSupportedException instead of returning a guess.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name

            Case "PalletId"
                Return "PalletId"
            Case "PalletNumber"
                Return "PalletNumber"
            Case "PalletProduct"
                Return "Pallet Product"
            Case "PackId"
                Return "PackID"
            Case "PackNumber"
                Return "PackNumber"
            Case "PackProduct"
                Return "Pack Product"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "HandlingUnit"
                Return "Handling Unit"
            Case "Grade"
                Return "Grade"
            Case "Brand"
                Return "Brand"
            Case "ProductSize"
                Return "Product Size"
            Case "PackStatusId"
                Return "PackStatusID"
            Case "Packrun"
                Return "Packrun"
            Case "Supplier"
                Return "Supplier"
            Case "UniqueKey"
                Return "UniqueKey"
            Case "Produce"
                Return "Produce"
            Case "PackedOnDate"
                Return "PackedOnDate"
            Case "HarvestDate"
                Return "HarvestDate"
            ' Any property name outside the eighteen cases, including the list and range helpers
            ' such as PalletIds, ends up here.
            Case Else
                Throw New System.NotSupportedException("Using the property '" + _
                    m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type's name, so a plain instance prints "vw_PalletPackSummary" rather
    ''' than the default namespace-qualified name.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return MyClass.GetType().Name
    End Function

    ''' <summary>
    ''' Instance-level access to the TABLE_NAME constant for code that holds an object rather than
    ''' the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String

        Get
            Return MyClass.TABLE_NAME
        End Get
    End Property

#Region "Methods"

    ''' <summary>
    ''' Typed filter builder passed to ListAsDataTable. Each setter stores one criterion keyed by
    ''' TABLE_NAME and a FieldNames column, and each getter reads the stored value back by the same
    ''' key.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional arithOperator defaults to "=", so assigning PalletId = 5 filters on
        ''' equality. Writing PalletId("&gt;") = 5 stores the same column with "&gt;" instead. The
        ''' getter ignores the operator and looks up by table and column only.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletId)> <System.ComponentModel.DisplayName("False")> Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Nothing is passed as the fallback for a column that has no criterion set.
                Return MyClass.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                MyClass.SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of PalletId. It registers the same PalletId column with a list of
        ''' values and two extra "PalletIds" name arguments, so it cannot be read back through the
        ''' PalletId getter's typed value.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                MyClass.SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' String columns use DbType.String, and the value is handed over unchanged along with the
        ''' chosen operator.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletNumber)> Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the "Pallet Product" column, whose name contains a space.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PalletProduct)> Public Property PalletProduct(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletProduct, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.PalletProduct, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Keyed by FieldNames.PackId, whose column name is "PackID" with a capital D, not the
        ''' property name.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackId)> Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyClass.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                MyClass.SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of PackId, registered against the same "PackID" column as the single-value
        ''' property.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                MyClass.SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.PackNumber)> Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackNumber, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.PackNumber, DbType.String, Value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.PackProduct)> Public Property PackProduct(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackProduct, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.PackProduct, DbType.String, Value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.VarietyCode)> Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnit)> Public Property HandlingUnit(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnit, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.HandlingUnit, DbType.String, Value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.Grade)> Public Property Grade(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Grade, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.Grade, DbType.String, Value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.Brand)> Public Property Brand(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Brand, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.Brand, DbType.String, Value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.ProductSize)> Public Property ProductSize(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSize, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.ProductSize, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Keyed by FieldNames.PackStatusId, which is "PackStatusID" in the view.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackStatusId)> Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyClass.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackStatusId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                MyClass.SetFilter(TABLE_NAME, FieldNames.PackStatusId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of PackStatusId, following the same pattern as PalletIds and PackIds.
        ''' </summary>
        Public WriteOnly Property PackStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                MyClass.SetFilter(TABLE_NAME, FieldNames.PackStatusId, DbType.Int32, value, arithOperator, "PackStatusIds", "PackStatusIds")
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.Packrun)> Public Property Packrun(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Packrun, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.Packrun, DbType.String, Value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.Supplier)> Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Supplier, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.Supplier, DbType.String, Value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.UniqueKey)> Public Property UniqueKey(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.UniqueKey, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.UniqueKey, DbType.String, Value, arithOperator)
            End Set
        End Property

        <RadPropertyKey(TABLE_NAME, FieldNames.Produce)> Public Property Produce(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyClass.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Produce, Nothing)
            End Get
            Set(ByVal Value As String)
                MyClass.SetFilter(TABLE_NAME, FieldNames.Produce, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date filters use DbType.DateTime, so the time of day in Value is part of the criterion.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackedOnDate)> Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyClass.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackedOnDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                MyClass.SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Hands both bounds to SetDateRange on the PackedOnDate column instead of using the
        ''' single-value setter with an operator.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyClass.SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        <RadPropertyKey(TABLE_NAME, FieldNames.HarvestDate)> Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyClass.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                MyClass.SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range counterpart for HarvestDate, built the same way as PackedOnDateRangeSet.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyClass.SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    ''' <summary>
    ''' Column names exactly as they appear in the view, some with spaces. The filter properties key
    ''' on these, and GetPropertysFieldName must return the same strings.
    ''' </summary>
    Public Class FieldNames

        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletProduct As String = "Pallet Product"
        Public Const PackId As String = "PackID"
        Public Const PackNumber As String = "PackNumber"
        Public Const PackProduct As String = "Pack Product"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const HandlingUnit As String = "Handling Unit"
        Public Const Grade As String = "Grade"
        Public Const Brand As String = "Brand"
        Public Const ProductSize As String = "Product Size"
        Public Const PackStatusId As String = "PackStatusID"
        Public Const Packrun As String = "Packrun"
        Public Const Supplier As String = "Supplier"
        Public Const UniqueKey As String = "UniqueKey"
        Public Const Produce As String = "Produce"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const HarvestDate As String = "HarvestDate"
        ''' <summary>
        ''' A bare SELECT of every column, separate from the bracketed query that ListAsDataTable
        ''' actually runs.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
        " PalletId, PalletNumber, Pallet Product, PackID, PackNumber, Pack Product, VarietyCode, Handling Unit, Grade, Brand, Product Size, PackStatusID, Packrun, Supplier, UniqueKey, Produce, PackedOnDate, HarvestDate FROM dbo.vw_PalletPackSummary"
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Returns the eighteen column names in the same order as ListAsDataTableColumnIndex and
        ''' the ListAsDataTable SELECT list. Adding a column therefore means updating all three
        ''' together.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PalletId, PalletNumber, PalletProduct, PackId, PackNumber, PackProduct, VarietyCode, FieldNames.HandlingUnit, FieldNames.Grade, Brand, FieldNames.ProductSize, PackStatusId, FieldNames.Packrun, FieldNames.Supplier, UniqueKey, FieldNames.Produce, PackedOnDate, HarvestDate}
        End Function

    End Class


    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable from ListAsDataTable. For example,
    ''' ProductSize is 10 because it is the eleventh column selected. Reordering the SELECT without
    ''' reordering this enum makes index lookups read the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex

        PalletId
        PalletNumber
        PalletProduct
        PackId
        PackNumber
        PackProduct
        VarietyCode
        HandlingUnit
        Grade
        Brand
        ProductSize
        PackStatusId
        Packrun
        Supplier
        UniqueKey
        Produce
        PackedOnDate
        HarvestDate

    End Enum

#Region "vw_PalletPackSummaryListAsDataTableByFilter"

    ''' <summary>
    ''' Lists all records from vw_PalletPackSummary into a datatable, by filtering by one or more FilterCriterias. This function assumes that your table is represented as a view rather than a database table.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Both sort values stay empty, so callers have no way to choose a sort through this
        ' method.
        Dim sortField As String = String.Empty
        Dim sortOrder As String = String.Empty
        ' Columns whose names contain spaces are wrapped in square brackets so that SQL Server
        ' accepts them. The order here defines the indexes in ListAsDataTableColumnIndex.
        Dim sqlSelect As String = "SELECT  dbo.vw_PalletPackSummary.PalletId, dbo.vw_PalletPackSummary.PalletNumber, dbo.vw_PalletPackSummary.[Pallet Product], dbo.vw_PalletPackSummary.PackID, dbo.vw_PalletPackSummary.PackNumber, dbo.vw_PalletPackSummary.[Pack Product], dbo.vw_PalletPackSummary.VarietyCode, dbo.vw_PalletPackSummary.[Handling Unit], dbo.vw_PalletPackSummary.Grade, dbo.vw_PalletPackSummary.Brand, dbo.vw_PalletPackSummary.[Product Size], dbo.vw_PalletPackSummary.PackStatusID, dbo.vw_PalletPackSummary.Packrun, dbo.vw_PalletPackSummary.Supplier, dbo.vw_PalletPackSummary.UniqueKey, dbo.vw_PalletPackSummary.Produce, dbo.vw_PalletPackSummary.PackedOnDate, dbo.vw_PalletPackSummary.HarvestDate FROM dbo.vw_PalletPackSummary"
        ' The WHERE text is built from the filter arguments first, and filterArgs is passed again
        ' to CreateCommand together with that text.
        Dim whereFields As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command as soon as the DataTable has been filled, even
            ' when execution throws.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, whereFields, sortField, sortOrder)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure surfaces as a plain Exception carrying only the original message text,
            ' so callers cannot catch by the original exception type.
            Throw New Exception(ex.Message)
        End Try
    End Function



#End Region

#End Region

    ''' <summary>
    ''' This is the only constructor, so every instance must be given the system arguments and
    ''' transaction that ListAsDataTable later uses.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns nine column names, not property names, starting with PackNumber. The ids, status,
    ''' unique key, produce, pallet fields and both dates are left out.
    ''' </summary>
    Public Shared Function GetVisibleColumns() As String()

        Return New String() {FieldNames.PackNumber, FieldNames.PackProduct, FieldNames.VarietyCode, FieldNames.ProductSize, FieldNames.HandlingUnit, FieldNames.Grade, FieldNames.Brand, FieldNames.Supplier, FieldNames.Packrun}
    End Function

End Class
