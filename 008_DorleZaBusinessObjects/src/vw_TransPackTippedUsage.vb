' Reads rows from the database view dbo.vw_TransPackTippedUsage into a DataTable and describes
' that view's columns for callers. A caller builds a FilterArguments object, sets criteria on it,
' and passes it to ListAsDataTable. That method turns the criteria into a WHERE clause and runs
' the query through Torvovia.Core.Data, using the system arguments and transaction fixed at
' construction. FieldNames, the column-index enum and GetPropertysFieldName all list the same
' fourteen columns in one order. Adding or renaming a column means changing each of these lists
' and both SELECT strings together.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data

<DataContract()> Public Class vw_TransPackTippedUsage

#Region " PROPERTY DECLARATIONS "

    ''' <summary>
    ''' Set only by the constructor, and passed unchanged to both Torvovia.Core.Data calls in
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Given by the caller at construction, so every query from this instance runs under the same
    ''' transaction, whatever that value is.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used as the table key in every FilterArguments getter and setter, and returned by TableName,
    ''' so those filters are tied to this view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_TransPackTippedUsage"

    ' Returns DB Field Name and not lowercase name
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        ' Matches on the member's name exactly as written, so "PackrunId" returns "PackrunID" and
        ' "PalletTypeId" returns "PalletTypeID". Those are the only two cases where the result
        ' differs from the input.
        Select Case m.Name
            Case "TransHeaderId"
                Return FieldNames.TransHeaderId
            Case "TransTypeId"
                Return FieldNames.TransTypeId
            Case "HandlingUnitId"
                Return FieldNames.HandlingUnitId
            Case "HandlingUnitPackagingMaterialId"
                Return FieldNames.HandlingUnitPackagingMaterialId
            Case "TransactionDate"
                Return FieldNames.TransactionDate
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "FirstPackAdded"
                Return FieldNames.FirstPackAdded
            Case "LastPackRemoved"
                Return FieldNames.LastPackRemoved
            Case "PalletTypeId"
                Return FieldNames.PalletTypeId
            Case "PalletTypePackagingMaterialId"
                Return FieldNames.PalletTypePackagingMaterialId
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "PackNumber"
                Return FieldNames.PackNumber
            Case "CountUnitsAtPalletLevel"
                Return FieldNames.CountUnitsAtPalletLevel
            Case "PalletId"
                Return FieldNames.PalletId
            ' Any member not listed, such as the TableName property or a plural filter like
            ' PalletIds, ends up here and makes the filter expression fail.
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

    Public Overrides Function ToString() As String
        ' Returns the class name, "vw_TransPackTippedUsage", not any row or filter content.
        Return Me.GetType.Name
    End Function

#Region " TABLE NAME "
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' Neither this value nor joinType is changed below, so every call passes the same ordering
        ' and join values to CreateCommand.
        Dim order As String = String.Empty
        Dim joinType As String = String.Empty


        ' Columns are fully qualified with the view name and listed in the order of
        ' ListAsDataTableColumnIndex. A caller can therefore read PackNumber at index 11 of each
        ' row, and any reordering here must also be made in the enum.
        Dim select_columns As String = "SELECT  dbo.vw_TransPackTippedUsage.TransHeaderId, dbo.vw_TransPackTippedUsage.TransTypeId, dbo.vw_TransPackTippedUsage.HandlingUnitId, dbo.vw_TransPackTippedUsage.HandlingUnitPackagingMaterialId, dbo.vw_TransPackTippedUsage.TransactionDate, dbo.vw_TransPackTippedUsage.FacilityId, dbo.vw_TransPackTippedUsage.FirstPackAdded, dbo.vw_TransPackTippedUsage.LastPackRemoved, dbo.vw_TransPackTippedUsage.PalletTypeID, dbo.vw_TransPackTippedUsage.PalletTypePackagingMaterialId, dbo.vw_TransPackTippedUsage.PackrunID, dbo.vw_TransPackTippedUsage.PackNumber, dbo.vw_TransPackTippedUsage.CountUnitsAtPalletLevel, dbo.vw_TransPackTippedUsage.PalletId FROM dbo.vw_TransPackTippedUsage"

        ' The WHERE text comes only from the criteria already stored in filterArgs.
        ' ListAsDataTable never changes those criteria before building it.
        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The command is built from the same system arguments and transaction it is then run
            ' with, and Using disposes it when the Return leaves the block.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, select_columns, where, order, joinType)
                Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure while building or running the query reaches the caller as a plain
            ' System.Exception with the same message. Callers here cannot catch it by its original
            ' exception type.
            Throw New Exception(ex.Message)
        End Try

    End Function

#Region " CONSTRUCTORS "
    ' New for Filter
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        ' Both values are stored exactly as given, with no checks. ListAsDataTable relies on them
        ' for every query this instance runs.
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub
#End Region

#Region " FILTER ARGUMENTS "
    ''' <summary>
    ''' Collects criteria for ListAsDataTable. Every member forwards to the BaseFilterArguments
    ''' helpers with TABLE_NAME and a FieldNames constant as the key, so each criterion is stored
    ''' against one view column.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
        End Sub

#Region " FILTER PROPERTIES "
        ''' <summary>
        ''' These two attributes appear only on this property in the class; the other filter
        ''' properties carry none.
        ''' </summary>
        <RadPropertyKey("vw_TransPackTippedUsage", "TransHeaderId")>
        <System.ComponentModel.DisplayName("False")>
        Public Property TransHeaderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter reads with the same table-and-field key its setter writes with,
                ' passing 0 as the last argument.
                Return Me.GetFilterValue(Of Integer)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.TransHeaderId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.TransHeaderId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form of the TransHeaderId filter. It targets the same column as the
        ''' single-value property, adds two name strings, and has no getter to read the list back.
        ''' </summary>
        Public WriteOnly Property TransHeaderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.TransHeaderId, DbType.Int32, value, arithOperator, "TransHeaderIds", "TransHeaderIds")
            End Set
        End Property

        ''' <summary>
        ''' Follows the single-value pattern of TransHeaderId, keyed on the TransTypeId column.
        ''' </summary>
        Public Property TransTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.TransTypeId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.TransTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property TransTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.TransTypeId, DbType.Int32, value, arithOperator, "TransTypeIds", "TransTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value filter on HandlingUnitId, typed as DbType.Int32 like the other Id filters.
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value filter on HandlingUnitPackagingMaterialId, followed by its write-only list
        ''' form.
        ''' </summary>
        Public Property HandlingUnitPackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.HandlingUnitPackagingMaterialId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.HandlingUnitPackagingMaterialId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property HandlingUnitPackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.HandlingUnitPackagingMaterialId, DbType.Int32, value, arithOperator, "HandlingUnitPackagingMaterialIds", "HandlingUnitPackagingMaterialIds")
            End Set
        End Property

        ''' <summary>
        ''' Unlike the integer getters, this getter passes Nothing, which as a Date argument is the
        ''' default Date value.
        ''' </summary>
        Public Property TransactionDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.TransactionDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.TransactionDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a TransactionDate range in one call through SetDateRange.
        ''' TransactionDate is the only field in this class with a range helper.
        ''' </summary>
        Public Sub TransactionDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.TransactionDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Single-value filter on FacilityId, paired with a write-only list form.
        ''' </summary>
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.FacilityId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters are passed as DbType.Boolean and read back with False as the last
        ''' argument. Like PackNumber, they have no list form.
        ''' </summary>
        Public Property FirstPackAdded(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.FirstPackAdded, False)
            End Get
            Set(ByVal Value As Boolean)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.FirstPackAdded, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same Boolean pattern as FirstPackAdded, keyed on the LastPackRemoved column.
        ''' </summary>
        Public Property LastPackRemoved(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.LastPackRemoved, False)
            End Get
            Set(ByVal Value As Boolean)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.LastPackRemoved, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The FieldNames constant used here holds "PalletTypeID", so the stored criterion carries
        ''' the column's casing, not this property's name.
        ''' </summary>
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PalletTypeId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value filter on PalletTypePackagingMaterialId, followed by its write-only list
        ''' form.
        ''' </summary>
        Public Property PalletTypePackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PalletTypePackagingMaterialId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PalletTypePackagingMaterialId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletTypePackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PalletTypePackagingMaterialId, DbType.Int32, value, arithOperator, "PalletTypePackagingMaterialIds", "PalletTypePackagingMaterialIds")
            End Set
        End Property

        ''' <summary>
        ''' Keyed on FieldNames.PackrunId, whose value is "PackrunID", matching the column name used
        ''' in the SELECT string.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PackrunId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' The only text filter in this class. It is passed as DbType.String, read back with "" as
        ''' the last argument, and has no list form.
        ''' </summary>
        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PackNumber, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PackNumber, DbType.String, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same Boolean pattern as FirstPackAdded, keyed on the CountUnitsAtPalletLevel column.
        ''' </summary>
        Public Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, False)
            End Get
            Set(ByVal Value As Boolean)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Single-value filter on PalletId; the write-only PalletIds below targets the same column.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_TransPackTippedUsage.TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

#End Region

    End Class
#End Region

#Region " TABLE FIELD DECLARATIONS "

    ''' <summary>
    ''' Holds the view's column names as stored in the database. Two values differ in casing from
    ''' their constant names: PalletTypeId holds "PalletTypeID" and PackrunId holds "PackrunID".
    ''' </summary>
    Public Class FieldNames
        Public Const TransHeaderId As String = "TransHeaderId"
        Public Const TransTypeId As String = "TransTypeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnitPackagingMaterialId As String = "HandlingUnitPackagingMaterialId"
        Public Const TransactionDate As String = "TransactionDate"
        Public Const FacilityId As String = "FacilityId"
        Public Const FirstPackAdded As String = "FirstPackAdded"
        Public Const LastPackRemoved As String = "LastPackRemoved"
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletTypePackagingMaterialId As String = "PalletTypePackagingMaterialId"
        Public Const PackrunId As String = "PackrunID"
        Public Const PackNumber As String = "PackNumber"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const PalletId As String = "PalletId"

        ''' <summary>
        ''' Selects the same fourteen columns in the same order as ListAsDataTable, but without
        ''' qualifying each column with the view name.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TransHeaderId, TransTypeId, HandlingUnitId, HandlingUnitPackagingMaterialId, TransactionDate, FacilityId, FirstPackAdded, LastPackRemoved, PalletTypeID, PalletTypePackagingMaterialId, PackrunID, PackNumber, CountUnitsAtPalletLevel, PalletId FROM dbo.vw_TransPackTippedUsage"

        Public Shared Function ToArray() As String()
            ' Returns the names in the enum's order, so
            ' ToArray()(ListAsDataTableColumnIndex.PackrunId) gives element 10, "PackrunID".
            Return New String() {TransHeaderId, TransTypeId, HandlingUnitId, HandlingUnitPackagingMaterialId, TransactionDate, FacilityId, FirstPackAdded, LastPackRemoved, PalletTypeId, PalletTypePackagingMaterialId, PackrunId, PackNumber, CountUnitsAtPalletLevel, PalletId}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in ListAsDataTable's SELECT list, from TransHeaderId at
    ''' 0 to PalletId at 13. These positions hold only while that SELECT string keeps its order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        TransHeaderId = 0
        TransTypeId = 1
        HandlingUnitId = 2
        HandlingUnitPackagingMaterialId = 3
        TransactionDate = 4
        FacilityId = 5
        FirstPackAdded = 6
        LastPackRemoved = 7
        PalletTypeId = 8
        PalletTypePackagingMaterialId = 9
        PackrunId = 10
        PackNumber = 11
        CountUnitsAtPalletLevel = 12
        PalletId = 13
    End Enum


#End Region

End Class
