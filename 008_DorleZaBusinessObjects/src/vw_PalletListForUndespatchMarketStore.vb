' Reads rows from the database view vw_PalletListForUndespatchMarketStore into a DataTable. A
' caller first fills a FilterArguments object, whose single-value, list and date-range properties
' each record a condition in the base class, tagged with this view's TABLE_NAME, a FieldNames
' column, a DbType and an operator. ListAsDataTable then turns those conditions into WHERE text,
' builds a command around a fixed SELECT, and runs it with the system arguments and transaction
' captured by the constructor. FieldNames holds the SQL column spellings, and
' GetPropertysFieldName maps member names onto them. ListAsDataTableColumnIndex gives the position
' of each column in the returned table.
#Region "Imports statements"

Imports Torvovia.Interfaces

#End Region

''' <summary>
''' Each instance is bound to one ISystemArguments and one DbTransaction for its lifetime; the
''' fields have no setters, so a different transaction needs a new instance.
''' </summary>
<Global.System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_PalletListForUndespatchMarketStore

#Region "Attributes"

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Every FilterArguments property passes this constant to SetFilter or GetFilterValue, so each
    ''' stored condition is tagged with this view's name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletListForUndespatchMarketStore"

    ''' <summary>
    ''' Translates a member's name to the column string used in SQL: a member named PackId gives
    ''' "PackID" and OrderUnitTypeId gives "OrderUnitTypeID", matching the casing in the SELECT. Any
    ''' other name throws NotSupportedException instead of returning Nothing, including
    ''' DispatchedOrderLineId, which the query does return.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim pr As String
        Select Case m.Name
            Case "PalletId"
                pr = FieldNames.PalletId
            Case "PalletNumber"
                pr = FieldNames.PalletNumber
            Case "PackId"
                pr = FieldNames.PackId
            Case "PackedDate"
                pr = FieldNames.PackedDate
            Case "ProductId"
                pr = FieldNames.ProductId
            Case "SupplierId"
                pr = FieldNames.SupplierId
            Case "OrderUnitTypeId"
                pr = FieldNames.OrderUnitTypeId
            Case "DespatchId"
                pr = FieldNames.DespatchId
            Case "PackNumber"
                pr = FieldNames.PackNumber
            Case "CountUnitsAtPalletLevel"
                pr = FieldNames.CountUnitsAtPalletLevel
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return pr
    End Function

#End Region

    ''' <summary>
    ''' Returns the runtime type's name, not any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function


    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property


#Region "Class methods"

    ''' <summary>
    ''' Runs one query per call and returns every row that matches the conditions held by
    ''' filterArgs, with columns in SELECT order.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sWhere As String

        ' This method supplies no ORDER BY or GROUP BY text, so it imposes no row order of its
        ' own.
        Dim sOrderBy As String = String.Empty
        Dim sGroupBy As String = String.Empty

        ' Selects eleven columns. The first ten follow FieldNames in the same order, matching
        ' indexes 0 to 9 of ListAsDataTableColumnIndex. DispatchedOrderLineId comes last at index
        ' 10 and has no FieldNames constant, enum member or filter property.
        Dim selSql As String = "SELECT  " _
& "dbo.vw_PalletListForUndespatchMarketStore.PalletId, " _
& "dbo.vw_PalletListForUndespatchMarketStore.PalletNumber, " _
& "dbo.vw_PalletListForUndespatchMarketStore.PackID, " _
& "dbo.vw_PalletListForUndespatchMarketStore.PackedDate, " _
& "dbo.vw_PalletListForUndespatchMarketStore.ProductId, " _
& "dbo.vw_PalletListForUndespatchMarketStore.SupplierId, " _
& "dbo.vw_PalletListForUndespatchMarketStore.OrderUnitTypeID, " _
& "dbo.vw_PalletListForUndespatchMarketStore.DespatchId, " _
& "dbo.vw_PalletListForUndespatchMarketStore.PackNumber, " _
& "dbo.vw_PalletListForUndespatchMarketStore.CountUnitsAtPalletLevel, " _
& "dbo.vw_PalletListForUndespatchMarketStore.DispatchedOrderLineId " _
& "FROM dbo.vw_PalletListForUndespatchMarketStore"

        ' Built before the Try, so an exception while turning filterArgs into WHERE text reaches
        ' the caller with its own type, while failures inside the Try are rewrapped.
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            Dim dt As DataTable
            ' The command is disposed when the Using block ends. ExecuteDataTable has already
            ' filled the DataTable by then, and a DataTable holds its rows in memory, so it stays
            ' usable after return.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, _
                                                                                          mdbTransaction, _
                                                                                          filterArgs, _
                                                                                          selSql, _
                                                                                          sWhere, _
                                                                                          sOrderBy, _
                                                                                          sGroupBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the message; the original exception
            ' type, inner exception and stack trace are not passed on.
            Throw New Exception(ex.Message)
        End Try


    End Function


#End Region

#Region "Structures"

    ''' <summary>
    ''' The optional arithOperator on each property defaults to "=". Getters ignore it and read back
    ''' only the stored value for this table and column.
    ''' </summary>
    Public Class FilterArguments

        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' The same filter as PackDates, under the name callers use.
        ''' </summary>
        Public WriteOnly Property PackDate(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of System.DateTime)
            Set(ByVal value As System.Collections.Generic.List(Of System.DateTime))
                PackDates(arithOperator) = value
            End Set
        End Property

        ''' <summary>
        ''' Sends a list of dates for the PackedDate column through the list overload of SetFilter,
        ''' which also receives the property name twice. Being write-only, the list can't be read
        ''' back through this class.
        ''' </summary>
        Public WriteOnly Property PackDates(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of System.DateTime)

            Set(ByVal Value As System.Collections.Generic.List(Of System.DateTime))

                MyBase.SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PackedDate, Data.DbType.DateTime, Value, arithOperator, "PackDates", "PackDates")


            End Set
        End Property

        ''' <summary>
        ''' 0 is the fallback value handed to GetFilterValue for PalletId.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32

            Get
                Return MyBase.GetFilterValue(Of System.Int32)(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PalletId, 0)

            End Get

            Set(ByVal Value As Int32)
                MyBase.SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PalletId, Data.DbType.Int32, Value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' List form of PalletId; it writes to the same PalletId column as the scalar property
        ''' above.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)

            Set(ByVal Value As System.Collections.Generic.List(Of Int32))
                SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PalletId, Data.DbType.Int32, Value, arithOperator, "PalletIds", "PalletIds")

            End Set
        End Property


        ''' <summary>
        ''' PalletNumber is filtered as DbType.AnsiString with "" as the getter's fallback;
        ''' PackNumber further down follows the same pattern.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String

            Get
                Return MyBase.GetFilterValue(Of String)(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PalletNumber, "")

            End Get

            Set(ByVal Value As String)
                MyBase.SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PalletNumber, Data.DbType.AnsiString, Value, arithOperator)

            End Set
        End Property


        Public Property PackId(Optional ByVal arithOperator As String = "=") As Int32

            Get
                Return MyBase.GetFilterValue(Of System.Int32)(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PackId, 0)


            End Get


            Set(ByVal Value As Int32)
                MyBase.SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PackId, Data.DbType.Int32, Value, arithOperator)


            End Set

        End Property

        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)

            Set(ByVal Value As System.Collections.Generic.List(Of Int32))
                SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PackId, Data.DbType.Int32, Value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property


        ''' <summary>
        ''' Scalar date filter with Date.MinValue as the getter's fallback. PackDate, PackDates and
        ''' PackedDateRangeSet all target this same PackedDate column.
        ''' </summary>
        Public Property PackedDate(Optional ByVal arithOperator As String = "=") As System.DateTime

            Get
                Return MyBase.GetFilterValue(Of System.DateTime)(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PackedDate, Date.MinValue)

            End Get

            Set(ByVal Value As System.DateTime)
                MyBase.SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PackedDate, Data.DbType.DateTime, Value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Hands both dates to SetDateRange for PackedDate. Nothing here checks their order, so a
        ''' fromDate later than toDate reaches the base class as given.
        ''' </summary>
        Public Sub PackedDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PackedDate, fromDate, toDate)
        End Sub

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32

            Get
                Return MyBase.GetFilterValue(Of System.Int32)(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.ProductId, 0)

            End Get

            Set(ByVal Value As Int32)
                MyBase.SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.ProductId, Data.DbType.Int32, Value, arithOperator)

            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)

            Set(ByVal Value As System.Collections.Generic.List(Of Int32))
                SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.ProductId, Data.DbType.Int32, Value, arithOperator, "ProductIds", "ProductIds")

            End Set
        End Property


        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32

            Get
                Return MyBase.GetFilterValue(Of System.Int32)(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.SupplierId, 0)

            End Get

            Set(ByVal Value As Int32)
                MyBase.SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.SupplierId, Data.DbType.Int32, Value, arithOperator)

            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)

            Set(ByVal Value As System.Collections.Generic.List(Of Int32))
                SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.SupplierId, Data.DbType.Int32, Value, arithOperator, "SupplierIds", "SupplierIds")

            End Set
        End Property


        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Int32

            Get
                Return MyBase.GetFilterValue(Of System.Int32)(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.OrderUnitTypeId, 0)

            End Get

            Set(ByVal Value As Int32)
                MyBase.SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.OrderUnitTypeId, Data.DbType.Int32, Value, arithOperator)

            End Set
        End Property

        Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)

            Set(ByVal Value As System.Collections.Generic.List(Of Int32))
                SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.OrderUnitTypeId, Data.DbType.Int32, Value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")

            End Set
        End Property


        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32

            Get
                Return MyBase.GetFilterValue(Of System.Int32)(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.DespatchId, 0)

            End Get

            Set(ByVal Value As Int32)
                MyBase.SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.DespatchId, Data.DbType.Int32, Value, arithOperator)

            End Set
        End Property

        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)

            Set(ByVal Value As System.Collections.Generic.List(Of Int32))
                SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.DespatchId, Data.DbType.Int32, Value, arithOperator, "DespatchIds", "DespatchIds")

            End Set
        End Property


        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String

            Get
                Return MyBase.GetFilterValue(Of String)(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PackNumber, "")

            End Get

            Set(ByVal Value As String)
                MyBase.SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.PackNumber, Data.DbType.AnsiString, Value, arithOperator)

            End Set
        End Property


        ''' <summary>
        ''' Boolean filter sent as DbType.Boolean, with False as the getter's fallback; unlike the
        ''' Int32 columns, it has no list form.
        ''' </summary>
        Public Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Boolean

            Get
                Return MyBase.GetFilterValue(Of System.Boolean)(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, False)

            End Get

            Set(ByVal Value As Boolean)
                MyBase.SetFilter(vw_PalletListForUndespatchMarketStore.TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, Data.DbType.Boolean, Value, arithOperator)

            End Set
        End Property

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' The sql column names in the table/view: vw_PalletListForUndespatchMarketStore
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        ''' <summary>
        ''' PackID and OrderUnitTypeID end in upper-case ID, unlike the property names. These
        ''' strings are what the filters store and what GetPropertysFieldName returns.
        ''' </summary>
        Public Const PackId As String = "PackID"
        Public Const PackedDate As String = "PackedDate"
        Public Const ProductId As String = "ProductId"
        Public Const SupplierId As String = "SupplierId"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const DespatchId As String = "DespatchId"
        Public Const PackNumber As String = "PackNumber"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        ''' <summary>
        ''' Returns the ten filterable columns in the same order as ListAsDataTableColumnIndex;
        ''' DispatchedOrderLineId is not among them.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PalletId, PalletNumber, PackId, PackedDate, ProductId, SupplierId, _
                OrderUnitTypeId, DespatchId, PackNumber, CountUnitsAtPalletLevel}
        End Function


        ''' <summary>
        ''' Lists the ten FieldNames columns without schema qualification and without
        ''' DispatchedOrderLineId, so its result has one column fewer than ListAsDataTable's.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, PackID, PackedDate, ProductId, SupplierId, OrderUnitTypeID, DespatchId, PackNumber, CountUnitsAtPalletLevel FROM dbo.vw_PalletListForUndespatchMarketStore"
    End Class

    'The index of columns in the dataTable returned from 'ListAsDataTable'
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId = 0
        PalletNumber = 1
        PackId = 2
        PackedDate = 3
        ProductId = 4
        SupplierId = 5
        OrderUnitTypeId = 6
        DespatchId = 7
        PackNumber = 8
        CountUnitsAtPalletLevel = 9

    End Enum


#End Region


    ''' <summary>
    ''' Stores both arguments for ListAsDataTable, which passes them to CreateCommand and
    ''' ExecuteDataTable on every call.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
