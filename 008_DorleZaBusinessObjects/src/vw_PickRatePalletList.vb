' Reads rows from the database view vw_PickRatePalletList into a DataTable, limited by filters the
' caller supplies. The outer class keeps the system arguments and transaction given to its
' constructor. ListAsDataTable passes them, together with a fixed column list and the result of
' CreateWhereFromArrayList, to CreateCommand and ExecuteDataTable, then adds an unbound "Selected"
' column. The nested FilterArguments class records each column's filter value and operator, keyed
' by view name and column name. FieldNames and ListAsDataTableColumnIndex describe the same
' sixteen columns by name and by position.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

<DataContract>
Public Class vw_PickRatePalletList

    ''' <summary>
    ''' Set only by the constructor and handed to both CreateCommand and ExecuteDataTable on every
    ''' ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Kept as given and passed to both command creation and execution, so the query uses whatever
    ''' transaction the caller supplied. Nothing in this class commits, rolls back or disposes it.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used by TableName and as the first key in every FilterArguments call, so changing it changes
    ''' the key under which filters are stored.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PickRatePalletList"

    ''' <summary>
    ''' Maps a reflected member name to its view column for filter expressions. For the sixteen
    ''' listed names the mapping is one to one with FieldNames. Any other member throws
    ''' NotSupportedException, for example PalletIds, SupplierIds, VarietyIds or the added
    ''' "Selected" column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return "PalletId"
            Case "Number"
                Return "Number"
            Case "Type"
                Return "Type"
            Case "InwardsReceipt"
                Return "InwardsReceipt"
            Case "TippedPackrun"
                Return "TippedPackrun"
            Case "SortOrder"
                Return "SortOrder"
            Case "FullNumber"
                Return "FullNumber"
            Case "Product"
                Return "Product"
            Case "Packs"
                Return "Packs"
            Case "AllowMixedMaterial"
                Return "AllowMixedMaterial"
            Case "MixedMaterial"
                Return "MixedMaterial"
            Case "SupplierId"
                Return "SupplierId"
            Case "VarietyId"
                Return "VarietyId"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "Status"
                Return "Status"
            Case "Location"
                Return "Location"
            Case Else
                ' The message quotes the rejected member name so the caller can see which property
                ' was used.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the type name "vw_PickRatePalletList" rather than any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return vw_PickRatePalletList.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds and runs one SELECT over the whole view, narrowed by filterArgs. It returns the rows
    ''' plus an extra Boolean "Selected" column.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' Both clauses stay empty, so this query asks for no ordering or grouping.
        Dim OrderByClause As String = String.Empty
        Dim GroupByClause As String = String.Empty
        ' The column order here must match ListAsDataTableColumnIndex and FieldNames.ToArray. For
        ' example, HarvestDate is the fourteenth column and is read at index 13.
        Dim sql As String = "SELECT  dbo.vw_PickRatePalletList.PalletId, dbo.vw_PickRatePalletList.Number, dbo.vw_PickRatePalletList.Type, dbo.vw_PickRatePalletList.InwardsReceipt, dbo.vw_PickRatePalletList.TippedPackrun, dbo.vw_PickRatePalletList.SortOrder, dbo.vw_PickRatePalletList.FullNumber, dbo.vw_PickRatePalletList.Product, dbo.vw_PickRatePalletList.Packs, dbo.vw_PickRatePalletList.AllowMixedMaterial, dbo.vw_PickRatePalletList.MixedMaterial, dbo.vw_PickRatePalletList.SupplierId, dbo.vw_PickRatePalletList.VarietyId, dbo.vw_PickRatePalletList.HarvestDate, dbo.vw_PickRatePalletList.Status, dbo.vw_PickRatePalletList.Location FROM dbo.vw_PickRatePalletList"
        ' The filter object is turned into the where text here and is also passed whole to
        ' CreateCommand.
        Dim whereClause = CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable

        Try
            ' Get the database to return data
            Using com As DbCommand = CreateCommand(mSysArgs, Me.mdbTransaction, filterArgs, sql, whereClause, OrderByClause, GroupByClause)
                dt = ExecuteDataTable(mSysArgs, Me.mdbTransaction, com)
            End Using
            ' The column is added after loading, so it is never part of the SQL. It lands at index
            ' 16, after the sixteen enum positions, and has no enum member.
            Dim Selected As New DataColumn("Selected", GetType(Boolean))
            ' With a default of False, existing rows and any rows added later start unselected.
            Selected.DefaultValue = False
            dt.Columns.Add(Selected)
            Return dt
        Catch ex As Exception
            ' Only the message is carried over. The original exception type, stack trace and inner
            ' exception are not kept, so callers see a plain Exception.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Both values are stored for later use by ListAsDataTable. No query runs at construction.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

    ''' <summary>
    ''' Each property stores or reads one filter on a view column through the base class. The
    ''' optional arithOperator parameter selects the comparison and defaults to "=". Getters ignore
    ''' it and pass a fallback value instead.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey("vw_PickRatePalletList", "PalletId")>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                ' Passes 0 as the fallback value for PalletId.
                Return Me.GetFilterValue(Of Integer)(vw_PickRatePalletList.TABLE_NAME, "PalletId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only. It stores a list of values against the same PalletId column and also passes
        ''' "PalletIds" twice as extra names. There is no getter, so a list filter cannot be read
        ''' back through this property.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property Number(Optional arithOperator As String = "=") As String
            Get
                ' Text filters pass an empty string as their fallback value.
                Return Me.GetFilterValue(Of String)(vw_PickRatePalletList.TABLE_NAME, "Number", "")
            End Get
            Set(value As String)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "Number", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Brackets are needed because Type is a Visual Basic keyword. The stored column name is
        ''' still "Type".
        ''' </summary>
        Public Property [Type](Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PickRatePalletList.TABLE_NAME, "Type", "")
            End Get
            Set(value As String)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "Type", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceipt(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PickRatePalletList.TABLE_NAME, "InwardsReceipt", "")
            End Get
            Set(value As String)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "InwardsReceipt", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property TippedPackrun(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PickRatePalletList.TABLE_NAME, "TippedPackrun", "")
            End Get
            Set(value As String)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "TippedPackrun", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SortOrder(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PickRatePalletList.TABLE_NAME, "SortOrder", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "SortOrder", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FullNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PickRatePalletList.TABLE_NAME, "FullNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "FullNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PickRatePalletList.TABLE_NAME, "Product", "")
            End Get
            Set(value As String)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "Product", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Packs(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PickRatePalletList.TABLE_NAME, "Packs", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "Packs", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes False as the fallback value.
        ''' </summary>
        Public Property AllowMixedMaterial(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_PickRatePalletList.TABLE_NAME, "AllowMixedMaterial", False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "AllowMixedMaterial", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property MixedMaterial(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_PickRatePalletList.TABLE_NAME, "MixedMaterial", False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "MixedMaterial", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PickRatePalletList.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like PalletIds, this is write-only. It stores the list against the SupplierId column
        ''' with "SupplierIds" as the extra names.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PickRatePalletList.TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores a list of varieties against the VarietyId column with "VarietyIds" as the extra
        ''' names.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is the fallback value for HarvestDate.
                Return Me.GetFilterValue(Of DateTime)(vw_PickRatePalletList.TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on HarvestDate through SetDateRange, separate from the single-value
        ''' HarvestDate setter with its operator.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_PickRatePalletList.TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        Public Property Status(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PickRatePalletList.TABLE_NAME, "Status", "")
            End Get
            Set(value As String)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "Status", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Location(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PickRatePalletList.TABLE_NAME, "Location", "")
            End Get
            Set(value As String)
                SetFilter(vw_PickRatePalletList.TABLE_NAME, "Location", DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names as constants, so callers can refer to DataTable columns without string
    ''' literals.
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const Number As String = "Number"
        Public Const [Type] As String = "Type"
        Public Const InwardsReceipt As String = "InwardsReceipt"
        Public Const TippedPackrun As String = "TippedPackrun"
        Public Const SortOrder As String = "SortOrder"
        Public Const FullNumber As String = "FullNumber"
        Public Const Product As String = "Product"
        Public Const Packs As String = "Packs"
        Public Const AllowMixedMaterial As String = "AllowMixedMaterial"
        Public Const MixedMaterial As String = "MixedMaterial"
        Public Const SupplierId As String = "SupplierId"
        Public Const VarietyId As String = "VarietyId"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const Status As String = "Status"
        Public Const Location As String = "Location"
        ''' <summary>
        ''' Lists the same sixteen columns in the same order as ListAsDataTable, but without the
        ''' dbo.vw_PickRatePalletList prefix. Nothing in this class reads it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, Number, Type, InwardsReceipt, TippedPackrun, SortOrder, FullNumber, Product, Packs, AllowMixedMaterial, MixedMaterial, SupplierId, VarietyId, HarvestDate, Status, Location FROM dbo.vw_PickRatePalletList"

        Public Shared Function ToArray() As String()
            ' Returns a new array on each call, in the same order as ListAsDataTableColumnIndex,
            ' so an element's array index equals its enum value.
            Return New String() {PalletId, Number, [Type], InwardsReceipt, TippedPackrun, SortOrder, FullNumber, Product, Packs, AllowMixedMaterial, MixedMaterial, SupplierId, VarietyId, HarvestDate, Status, Location}
        End Function
    End Class

    ''' <summary>
    ''' Positions of the columns in the DataTable that ListAsDataTable returns. They follow the
    ''' SELECT order, so reordering that SQL shifts these values.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId = 0
        Number = 1
        [Type] = 2
        InwardsReceipt = 3
        TippedPackrun = 4
        SortOrder = 5
        FullNumber = 6
        Product = 7
        Packs = 8
        AllowMixedMaterial = 9
        MixedMaterial = 10
        SupplierId = 11
        VarietyId = 12
        HarvestDate = 13
        Status = 14
        Location = 15
    End Enum

End Class
