' Wraps the database view dbo.vw_RolledUpPalletListForMarketStoreSale as a query object. The
' nested FilterArguments class records column conditions, and FieldNames supplies the view's
' column names. ListAsDataTable turns a filter set into a WHERE clause and runs a SELECT against
' the view. An instance has to be built with system arguments and a transaction, because
' ListAsDataTable hands those two fields to the shared command and execution helpers.
' GetPropertysFieldName lets expression-based filtering turn a property name into its view column,
' using the same constants as FieldNames.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

<DataContract()> Partial Public Class vw_RolledUpPalletListForMarketStoreSale

    ''' <summary>
    ''' Set only by the constructor below and passed unchanged to both CreateCommand and
    ''' ExecuteDataTable, so the instance must come from that constructor before ListAsDataTable is
    ''' called.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed unchanged to both helpers alongside mSysArgs, so the caller decides which transaction
    ''' the query is tied to; this class never opens, commits or disposes it.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    'The table name
    Public Const TABLE_NAME As String = "vw_RolledUpPalletListForMarketStoreSale"

    ''' <summary>
    ''' Maps a property's member name to the view column it filters on. Most names match their
    ''' column exactly, but PackId becomes PackID, PalletType becomes the spaced Pallet Type, and
    ''' OrderUnitTypeId becomes OrderUnitTypeID, so column names must come from here rather than
    ''' from m.Name itself. Any other member, for example TableName, throws NotSupportedException,
    ''' so a new view column needs a case here as well as a FieldNames constant.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PackId"
                Return FieldNames.PackId
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "ProductId"
                Return FieldNames.ProductId
            Case "PalletTypeId"
                Return FieldNames.PalletTypeId
            Case "PalletType"
                Return FieldNames.PalletType
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "PalletStatusId"
                Return FieldNames.PalletStatusId
            Case "Units"
                Return FieldNames.Units
            Case "PackedDate"
                Return FieldNames.PackedDate
            Case "PackWeight"
                Return FieldNames.PackWeight
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "ProductWeight"
                Return FieldNames.ProductWeight
            Case "OrderUnitTypeId"
                Return FieldNames.OrderUnitTypeId
            Case "CountUnitsAtPalletLevel"
                Return FieldNames.CountUnitsAtPalletLevel
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns only the bare type name, so every instance prints the same text whatever its system
    ''' arguments or transaction.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to the shared constant, giving the same value for every instance.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Collects filter conditions for this view, each passed to the base class with the table name
    ''' and a view column name. Every property takes an optional operator that defaults to "=", so
    ''' filterArgs.PalletId("&gt;") = 5 hands "&gt;" and 5 to SetFilter for the PalletId column,
    ''' while filterArgs.PalletId = 5 hands "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey("vw_RolledUpPalletListForMarketStoreSale", "PalletId")>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads back the value stored for this column, or 0 when no PalletId filter has
                ' been set; the operator argument plays no part in the read.
                Return Me.GetFilterValue(Of Integer)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PalletId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the PalletId filter: sends the whole list to SetFilter for the same column
        ''' and Int32 type as the single-value property, plus the name PalletIds twice. It has no
        ''' getter, so the list can't be read back through this class.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PackId(Optional arithOperator As String = "=") As Integer
            Get
                ' Uses the column spelling PackID, matching FieldNames.PackId, not the property's
                ' own casing; the getter and setter must keep the same spelling or a set value
                ' won't be found on read.
                Return Me.GetFilterValue(Of Integer)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PackID", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same PackID spelling as the single-value property, so both forms target one
                ' column.
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                ' Falls back to an empty string when no PalletNumber filter exists, so an unset
                ' filter and one set to "" read the same.
                Return Me.GetFilterValue(Of String)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PalletNumber", "")
            End Get
            Set(value As String)
                ' Sent as AnsiString, the non-Unicode string parameter type, as is PalletType.
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property PalletTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PalletTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Property PalletType(Optional arithOperator As String = "=") As String
            Get
                ' The column name contains a space and matches FieldNames.PalletType exactly; the
                ' getter and setter must keep that spelling.
                Return Me.GetFilterValue(Of String)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "Pallet Type", "")
            End Get
            Set(value As String)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "Pallet Type", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Property PalletStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PalletStatusId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PalletStatusId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletStatusIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PalletStatusId", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

        Public Property Units(Optional arithOperator As String = "=") As Integer
            Get
                ' Units has no list form, unlike the id columns, so only single-value conditions
                ' can be set on it here.
                Return Me.GetFilterValue(Of Integer)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "Units", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "Units", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackedDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue stands for no PackedDate filter when read back.
                Return Me.GetFilterValue(Of DateTime)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PackedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PackedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a packed-date window through the base SetDateRange on the PackedDate column,
        ''' passing fromDate and toDate through unchanged, as an alternative to the single-value
        ''' PackedDate property.
        ''' </summary>
        Public Sub PackedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PackedDate", fromDate, toDate)
        End Sub

        Public Property PackWeight(Optional arithOperator As String = "=") As Decimal
            Get
                ' Decimal.Zero is returned when no PackWeight filter is set, so an unset filter
                ' can't be told apart from one set to zero; ProductWeight below works the same
                ' way.
                Return Me.GetFilterValue(Of Decimal)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PackWeight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "PackWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property ProductWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "ProductWeight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "ProductWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property OrderUnitTypeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Uses the spelling OrderUnitTypeID, matching FieldNames.OrderUnitTypeId; the list
                ' setter below uses it too.
                Return Me.GetFilterValue(Of Integer)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "OrderUnitTypeID", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderUnitTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property

        Public Property CountUnitsAtPalletLevel(Optional arithOperator As String = "=") As Boolean
            Get
                ' False is the default read, so an unset filter and one explicitly set to False
                ' look identical to a caller.
                Return Me.GetFilterValue(Of Boolean)(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "CountUnitsAtPalletLevel", False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_RolledUpPalletListForMarketStoreSale.TABLE_NAME, "CountUnitsAtPalletLevel", DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names of the view. The constant values, not the member names, are what the SQL sees,
    ''' so PackId, PalletType and OrderUnitTypeId differ from their columns in spelling or spacing.
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const PackId As String = "PackID"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ProductId As String = "ProductId"
        Public Const PalletTypeId As String = "PalletTypeId"
        Public Const PalletType As String = "Pallet Type"
        Public Const FacilityId As String = "FacilityId"
        Public Const PalletStatusId As String = "PalletStatusId"
        Public Const Units As String = "Units"
        Public Const PackedDate As String = "PackedDate"
        Public Const PackWeight As String = "PackWeight"
        Public Const SupplierId As String = "SupplierId"
        Public Const ProductWeight As String = "ProductWeight"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"

        ''' <summary>
        ''' Lists the same fifteen columns in the same order as ToArray and the
        ''' ListAsDataTableColumnIndex enum.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PackID, PalletNumber, ProductId, PalletTypeId, Pallet Type, FacilityId, PalletStatusId, Units, PackedDate, PackWeight, SupplierId, ProductWeight, OrderUnitTypeID, CountUnitsAtPalletLevel FROM dbo.vw_RolledUpPalletListForMarketStoreSale"

        ''' <summary>
        ''' Builds a new array on each call, so a caller can change the result without affecting
        ''' other callers; its order runs PalletId first through CountUnitsAtPalletLevel last.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PalletId, PackId, PalletNumber, ProductId, PalletTypeId, vw_RolledUpPalletListForMarketStoreSale.FieldNames.PalletType, FacilityId, PalletStatusId, Units, PackedDate, PackWeight, SupplierId, ProductWeight, OrderUnitTypeId, CountUnitsAtPalletLevel}
        End Function
    End Class


End Class

#Region "Constructors"


Partial Public Class vw_RolledUpPalletListForMarketStoreSale

    ''' <summary>
    ''' Ordinals follow the order of FieldNames.ToArray, from PalletId at 0 to
    ''' CountUnitsAtPalletLevel at 14; a column added there needs a matching entry here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PalletId = 0
        PackId = 1
        PalletNumber = 2
        ProductId = 3
        PalletTypeId = 4
        PalletType = 5
        FacilityId = 6
        PalletStatusId = 7
        Units = 8
        PackedDate = 9
        PackWeight = 10
        SupplierId = 11
        ProductWeight = 12
        OrderUnitTypeId = 13
        CountUnitsAtPalletLevel = 14
    End Enum

    ''' <summary>
    ''' Runs the view query with a WHERE clause built by CreateWhereFromArrayList from filterArgs,
    ''' then returns the rows as a DataTable. No ORDER BY is given, so row order is whatever the
    ''' database returns.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Every column is qualified with the view name, and Pallet Type is bracketed because its
        ' name contains a space.
        Dim SelectStatement As String = "SELECT  dbo.vw_RolledUpPalletListForMarketStoreSale.PalletId, dbo.vw_RolledUpPalletListForMarketStoreSale.PalletNumber, dbo.vw_RolledUpPalletListForMarketStoreSale.ProductId, dbo.vw_RolledUpPalletListForMarketStoreSale.PalletTypeId, dbo.vw_RolledUpPalletListForMarketStoreSale.[Pallet Type], dbo.vw_RolledUpPalletListForMarketStoreSale.FacilityId, dbo.vw_RolledUpPalletListForMarketStoreSale.PalletStatusId, dbo.vw_RolledUpPalletListForMarketStoreSale.Units, dbo.vw_RolledUpPalletListForMarketStoreSale.PackedDate, dbo.vw_RolledUpPalletListForMarketStoreSale.PackWeight, dbo.vw_RolledUpPalletListForMarketStoreSale.SupplierId, dbo.vw_RolledUpPalletListForMarketStoreSale.ProductWeight, dbo.vw_RolledUpPalletListForMarketStoreSale.OrderUnitTypeID, dbo.vw_RolledUpPalletListForMarketStoreSale.CountUnitsAtPalletLevel FROM dbo.vw_RolledUpPalletListForMarketStoreSale"
        ' Left empty, so CreateCommand is given no join for this view.
        Dim JoinCriteria As String = String.Empty
        ' Left empty, so CreateCommand is given no ordering.
        Dim OrderBy As String = String.Empty
        ' Built before the Try, so an exception here reaches the caller with its own type instead
        ' of passing through the rewrap below.
        Dim WhereClause As String = CreateWhereFromArrayList(filterArgs)
        'Execute the query
        Try
            Dim dt As DataTable
            ' The command is disposed when the Using block ends, after dt has been assigned from
            ' ExecuteDataTable, so only the DataTable outlives it.
            Using sqlCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SelectStatement, WhereClause, JoinCriteria, OrderBy)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, sqlCmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Any failure from building or running the command reaches the caller as a plain
            ' Exception carrying only the original message, so the caller can't catch it by its
            ' original type or read its inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores both arguments for ListAsDataTable; nothing is checked or opened here.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class

#End Region
