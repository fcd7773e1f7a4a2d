Imports System.ComponentModel
Imports System.Reflection
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization

<DataContract()> _
Public Class vw_DespatchAllocatedPartPallets

    ''' <summary>
    ''' System arguments handed to every Data helper call; set only in the constructor and not
    ''' changed afterwards.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction passed, along with mSysArgs, to CreateCommand and ExecuteDataTable in both query
    ''' methods; it is whatever the constructor received, including Nothing if the caller passed
    ''' none.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' View name used as the table key of every filter set in FilterArguments, and returned by
    ''' TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DespatchAllocatedPartPallets"

    ''' <summary>
    ''' Maps a member's name to the view column used in filter expressions. Most names map to
    ''' themselves; only DespatchId and OrderId change, to "DespatchID" and "OrderID", matching the
    ''' FieldNames constants. For example, a MemberInfo named "OrderId" yields "OrderID", while a
    ''' name outside the listed cases, such as "TableName", throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            ' The column keeps an upper-case "ID", so the member name cannot be passed through
            ' unchanged.
            Case "DespatchId"
                fieldName = "DespatchID"
            Case "PalletId"
                fieldName = "PalletId"
            Case "SupplierId"
                fieldName = "SupplierId"
            Case "ProductId"
                fieldName = "ProductId"
            Case "Pallet"
                fieldName = "Pallet"
            Case "PalletTypeDescription"
                fieldName = "PalletTypeDescription"
            Case "ProductCode"
                fieldName = "ProductCode"
            Case "ProductDescription"
                fieldName = "ProductDescription"
            Case "Grade"
                fieldName = "Grade"
            Case "Variety"
                fieldName = "Variety"
            Case "ProductSize"
                fieldName = "ProductSize"
            Case "HandlingUnit"
                fieldName = "HandlingUnit"
            Case "Supplier"
                fieldName = "Supplier"
            Case "PackedOnDate"
                fieldName = "PackedOnDate"
            Case "HarvestDate"
                fieldName = "HarvestDate"
            Case "Quantity"
                fieldName = "Quantity"
            Case "AllocateQuantity"
                fieldName = "AllocateQuantity"
            Case "Weight"
                fieldName = "Weight"
            Case "Despatched"
                fieldName = "Despatched"
            Case "NewPalletNumber"
                fieldName = "NewPalletNumber"
            Case "NewPalletId"
                fieldName = "NewPalletId"
            ' Same case change as DespatchId: the column is spelled "OrderID".
            Case "OrderId"
                fieldName = "OrderID"
            ' Any unlisted member is rejected here with its name in the message, instead of being
            ' passed on as a column name.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fieldName
    End Function

    ''' <summary>
    ''' Returns the bare class name "vw_DespatchAllocatedPartPallets" with no field values, so every
    ''' instance prints the same text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME, giving the same string for every instance.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return vw_DespatchAllocatedPartPallets.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns every row of the view that matches filterArgs as a DataTable. Its first 22 columns
    ''' follow the order of ListAsDataTableColumnIndex. Filters come only from filterArgs; no other
    ''' condition is added here.
    ''' </summary>
    Public Shadows Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim whereClause As String
        ' Left empty, so no row limit is passed to CreateCommand and all matching rows are
        ' returned.
        Dim rowLimiterClause As String = String.Empty
        ' Left empty, so no union text is passed; FetchSummaryForOrderLines uses this same
        ' argument slot for its GROUP BY text.
        Dim unionWhereClauseList As String = String.Empty

        ' Columns are listed explicitly in the order the column-index enum expects.
        ' AlternatePalletNumber is appended after OrderID as a 23rd column, at position 22, and
        ' has no enum entry or FieldNames constant.
        Dim selectClause As String = "SELECT  dbo.vw_DespatchAllocatedPartPallets.DespatchID, dbo.vw_DespatchAllocatedPartPallets.PalletId, dbo.vw_DespatchAllocatedPartPallets.SupplierId, dbo.vw_DespatchAllocatedPartPallets.ProductId, dbo.vw_DespatchAllocatedPartPallets.Pallet, dbo.vw_DespatchAllocatedPartPallets.PalletTypeDescription, dbo.vw_DespatchAllocatedPartPallets.ProductCode, dbo.vw_DespatchAllocatedPartPallets.ProductDescription, dbo.vw_DespatchAllocatedPartPallets.Grade, dbo.vw_DespatchAllocatedPartPallets.Variety, dbo.vw_DespatchAllocatedPartPallets.ProductSize, dbo.vw_DespatchAllocatedPartPallets.HandlingUnit, dbo.vw_DespatchAllocatedPartPallets.Supplier, dbo.vw_DespatchAllocatedPartPallets.PackedOnDate, dbo.vw_DespatchAllocatedPartPallets.HarvestDate, dbo.vw_DespatchAllocatedPartPallets.Quantity, dbo.vw_DespatchAllocatedPartPallets.AllocateQuantity, dbo.vw_DespatchAllocatedPartPallets.Weight, dbo.vw_DespatchAllocatedPartPallets.Despatched, dbo.vw_DespatchAllocatedPartPallets.NewPalletNumber, dbo.vw_DespatchAllocatedPartPallets.NewPalletId, dbo.vw_DespatchAllocatedPartPallets.OrderID, dbo.vw_DespatchAllocatedPartPallets.AlternatePalletNumber FROM dbo.vw_DespatchAllocatedPartPallets"
        ' The filter list is converted to WHERE text here; CreateCommand then receives both this
        ' text and the same filterArgs.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim dt As System.Data.DataTable
        Try
            ' The Using block disposes the command once ExecuteDataTable has filled the table, so
            ' the returned DataTable does not depend on the command.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, rowLimiterClause, unionWhereClauseList)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As System.Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Collects typed filters on the view's columns for the query methods. Each scalar property's
    ''' setter records a filter on one column, with its DbType and a comparison operator that
    ''' defaults to "=". Its getter reads the stored value back and falls back to a type default
    ''' when none is set. The write-only plural properties pass a whole list for one column, and the
    ''' RangeSet methods set a from-to range on a date column. For example,
    ''' filters.Quantity("&gt;=") = 5D asks for rows whose Quantity is at least 5.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Only DespatchId carries these display and key attributes; no other filter property has
        ''' any.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.DespatchId)> _
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns 0 when no DespatchId filter is set, so through this getter an unset
                ' filter and a filter on 0 read the same.
                Return MyBase.GetFilterValue(Of Int32)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.DespatchId, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets one filter on the DespatchID column from a whole list of IDs, passing the two extra
        ''' "DespatchIds" arguments to SetFilter as given. Being write-only, the list cannot be read
        ''' back through this property.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as DespatchId: it reads back with default 0 and writes an Int32 filter on
        ''' the PalletId column.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(Of Int32)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.PalletId, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of PalletId, writing one filter on the PalletId column; it cannot be read
        ''' back.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(Of Int32)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.SupplierId, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(Of Int32)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.ProductId, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' String filters read back as "" when unset, so through the getter an empty-string filter
        ''' cannot be told apart from no filter.
        ''' </summary>
        Public Property Pallet(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Pallet, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Pallet, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.PalletTypeDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.PalletTypeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.ProductCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.ProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Grade(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Grade, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Grade, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Variety(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Variety, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Variety, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductSize(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.ProductSize, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.ProductSize, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnit(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.HandlingUnit, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.HandlingUnit, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Supplier, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Supplier, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date filters use Nothing as their default, which for DateTime is DateTime.MinValue, so
        ''' an unset PackedOnDate reads back as that value.
        ''' </summary>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return MyBase.GetFilterValue(Of System.DateTime)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.PackedOnDate, Nothing)
            End Get
            Set(value As System.DateTime)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on PackedOnDate through SetDateRange, as an alternative to a
        ''' single-operator filter set through the PackedOnDate property.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(fromDate As DateTime, toDate As DateTime)
            MyBase.SetDateRange(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return MyBase.GetFilterValue(Of System.DateTime)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.HarvestDate, Nothing)
            End Get
            Set(value As System.DateTime)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper as PackedOnDateRangeSet, applied to the HarvestDate column.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            MyBase.SetDateRange(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Decimal filters default to 0D when unset; pass an operator to compare, for example
        ''' Quantity("&lt;") = 10D for rows below 10.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As System.Decimal
            Get
                Return MyBase.GetFilterValue(Of System.Decimal)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Quantity, 0D)
            End Get
            Set(value As System.Decimal)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property AllocateQuantity(Optional ByVal arithOperator As String = "=") As System.Decimal
            Get
                Return MyBase.GetFilterValue(Of System.Decimal)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.AllocateQuantity, 0D)
            End Get
            Set(value As System.Decimal)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.AllocateQuantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Weight(Optional ByVal arithOperator As String = "=") As System.Decimal
            Get
                Return MyBase.GetFilterValue(Of System.Decimal)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Weight, 0D)
            End Get
            Set(value As System.Decimal)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A Boolean default of Nothing is False in Visual Basic, so an unset Despatched filter
        ''' reads back as False, the same as a filter on False.
        ''' </summary>
        Public Property Despatched(Optional ByVal arithOperator As String = "=") As System.Boolean
            Get
                Return MyBase.GetFilterValue(Of System.Boolean)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Despatched, Nothing)
            End Get
            Set(value As System.Boolean)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.Despatched, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property NewPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.NewPalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.NewPalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property NewPalletId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(Of Int32)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.NewPalletId, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.NewPalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property NewPalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.NewPalletId, DbType.Int32, value, arithOperator, "NewPalletIds", "NewPalletIds")
            End Set
        End Property

        ''' <summary>
        ''' Keys on FieldNames.OrderId, whose value is "OrderID", the column spelling the view uses.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(Of Int32)(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.OrderId, 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of OrderId, writing one filter on the OrderID column from the given list of
        ''' IDs.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(vw_DespatchAllocatedPartPallets.TABLE_NAME, vw_DespatchAllocatedPartPallets.FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names as constants, used as filter keys by FilterArguments. DespatchId and OrderId
    ''' hold the upper-case "ID" spelling of the view's columns, the same values
    ''' GetPropertysFieldName returns.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const PalletId As String = "PalletId"
        Public Const SupplierId As String = "SupplierId"
        Public Const ProductId As String = "ProductId"
        Public Const Pallet As String = "Pallet"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const Grade As String = "Grade"
        Public Const Variety As String = "Variety"
        Public Const ProductSize As String = "ProductSize"
        Public Const HandlingUnit As String = "HandlingUnit"
        Public Const Supplier As String = "Supplier"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const Quantity As String = "Quantity"
        Public Const AllocateQuantity As String = "AllocateQuantity"
        Public Const Weight As String = "Weight"
        Public Const Despatched As String = "Despatched"
        Public Const NewPalletNumber As String = "NewPalletNumber"
        Public Const NewPalletId As String = "NewPalletId"
        Public Const OrderId As String = "OrderID"
        ''' <summary>
        ''' A select over the same 22 columns as ToArray. Unlike the select in ListAsDataTable, its
        ''' column names are not prefixed with the view name and AlternatePalletNumber is not
        ''' included.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, PalletId, SupplierId, ProductId, Pallet, PalletTypeDescription, ProductCode, ProductDescription, Grade, Variety, ProductSize, HandlingUnit, Supplier, PackedOnDate, HarvestDate, Quantity, AllocateQuantity, Weight, Despatched, NewPalletNumber, NewPalletId, OrderID FROM dbo.vw_DespatchAllocatedPartPallets"
        ''' <summary>
        ''' Builds a new array of the 22 column names on each call, in the same order as
        ''' ListAsDataTableColumnIndex, so index 21 is "OrderID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchId, PalletId, SupplierId, ProductId, FieldNames.Pallet, PalletTypeDescription, ProductCode, ProductDescription, FieldNames.Grade, FieldNames.Variety, FieldNames.ProductSize, FieldNames.HandlingUnit, FieldNames.Supplier, PackedOnDate, HarvestDate, Quantity, AllocateQuantity, Weight, Despatched, NewPalletNumber, NewPalletId, OrderId}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of columns in the DataTable from ListAsDataTable, in the order of its
    ''' select list; for example, row(ListAsDataTableColumnIndex.Quantity) reads the 16th column.
    ''' These positions do not apply to FetchSummaryForOrderLines, whose result has only OrderID,
    ''' ProductId and Quantity.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId = 0
        PalletId = 1
        SupplierId = 2
        ProductId = 3
        Pallet = 4
        PalletTypeDescription = 5
        ProductCode = 6
        ProductDescription = 7
        Grade = 8
        Variety = 9
        ProductSize = 10
        HandlingUnit = 11
        Supplier = 12
        PackedOnDate = 13
        HarvestDate = 14
        Quantity = 15
        AllocateQuantity = 16
        Weight = 17
        Despatched = 18
        NewPalletNumber = 19
        NewPalletId = 20
        OrderId = 21
    End Enum

    ''' <summary>
    ''' Totals Quantity per order and product over the rows that match filterArgs, returning one row
    ''' for each distinct OrderID and ProductId pair. For example, two matching rows for order 5 and
    ''' product 9 with quantities 3 and 4.5 give a single row of 5, 9, 7.5. Unlike ListAsDataTable,
    ''' this method does not catch exceptions from the Data helpers, so they reach the caller
    ''' unchanged.
    ''' </summary>
    Public Function FetchSummaryForOrderLines(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' Column and view names are unqualified here, unlike ListAsDataTable, and the summed
        ' column keeps the name Quantity through its alias.
        Dim selectClause As String = "SELECT OrderID, ProductId, SUM(Quantity) AS Quantity FROM vw_DespatchAllocatedPartPallets"
        Dim whereClause As String
        ' The query groups on exactly the two non-aggregated columns in the select list, because
        ' SQL requires every selected column to be either grouped or aggregated.
        Dim groupby As String = "GROUP BY OrderID, ProductId"
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim dt As System.Data.DataTable
        ' The GROUP BY text goes in the last argument, the slot ListAsDataTable fills with its
        ' empty union text, and an empty string is passed so that no row limit is applied.
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, String.Empty, groupby)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Stores the system arguments and transaction that both query methods pass to the Data
    ''' helpers; neither value is checked here.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
