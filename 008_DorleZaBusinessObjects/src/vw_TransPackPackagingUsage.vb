' Reads rows of the vw_TransPackPackagingUsage database view into a DataTable, filtered through
' typed properties. A caller fills a FilterArguments object, whose setters record column
' conditions through the inherited SetFilter and SetDateRange. The caller then passes it to
' ListAsDataTable on an instance built with system arguments and a transaction. ListAsDataTable
' turns the recorded filters into a where clause, appends a condition on the view's tracking
' flags, and runs the query through the Data helpers. FieldNames, GetPropertysFieldName and
' ListAsDataTableColumnIndex describe the same fourteen columns in the same order, so a column
' change in the view touches all of them.
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Data
Imports System.Runtime.Serialization
<DataContract>
Public Class vw_TransPackPackagingUsage
    ''' <summary>
    ''' Set once by the constructor and passed, with the transaction below, to both command creation
    ''' and execution in ListAsDataTable.
    ''' </summary>
    Dim mSysArgs As ISystemArguments
    Dim mdbTransaction As DbTransaction
    ''' <summary>
    ''' Every filter setter and getter uses this as its table key, as does RadPropertyKey; the SQL
    ''' text names dbo.vw_TransPackPackagingUsage separately, so renaming the view means changing
    ''' both.
    ''' </summary>
    Public Const TABLE_NAME = "vw_TransPackPackagingUsage"

    ''' <summary>
    ''' Returns only the class name, whatever the instance holds.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' Each scalar property records one condition comparing a column with a value using
    ''' arithOperator, which defaults to "=". Its List counterpart targets the same column with many
    ''' values and is write-only, so a list filter cannot be read back through this class.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Unlike the other scalar properties, this one carries RadPropertyKey on the property
        ''' rather than on its return type and has a DisplayName attribute. Its getter also passes 0
        ''' as an explicit third argument to GetFilterValue.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "TransHeaderId")>
        Property TransHeaderId(Optional arithOperator As String = "=") As Integer
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TransHeaderId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TransHeaderId", 0)
            End Get
        End Property
        <RadPropertyKey(TABLE_NAME, "TransHeaderId")>
        WriteOnly Property TransHeaderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The two trailing strings repeat the plural property name; every list setter
                ' below follows the same pattern with its own name.
                SetFilter(TABLE_NAME, "TransHeaderId", DbType.Int32, value, arithOperator, "TransHeaderIds", "TransHeaderIds")
            End Set
        End Property

        Property TransTypeId(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "TransTypeId")> Integer
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TransTypeId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TransTypeId")
            End Get
        End Property
        <RadPropertyKey(TABLE_NAME, "TransTypeId")>
        WriteOnly Property TransTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "TransTypeId", DbType.Int32, value, arithOperator, "TransTypeIds", "TransTypeIds")
            End Set
        End Property

        Property HandlingUnitId(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "HandlingUnitId")> Integer
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId")
            End Get
        End Property
        <RadPropertyKey(TABLE_NAME, "HandlingUnitId")>
        WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Property HandlingUnitPackagingMaterialId(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "HandlingUnitPackagingMaterialId")> Integer
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitPackagingMaterialId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitPackagingMaterialId")
            End Get
        End Property
        <RadPropertyKey(TABLE_NAME, "HandlingUnitPackagingMaterialId")>
        WriteOnly Property HandlingUnitPackagingMaterialIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitPackagingMaterialId", DbType.Int32, value, arithOperator, "HandlingUnitPackagingMaterialIds", "HandlingUnitPackagingMaterialIds")
            End Set
        End Property

        Property TransactionDate(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "TransactionDate")> Date
            Set(value As Date)
                ' Dates are sent as DbType.DateTime, so the time of day is part of the value given
                ' to SetFilter.
                SetFilter(TABLE_NAME, "TransactionDate", DbType.DateTime, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "TransactionDate")
            End Get
        End Property
        ''' <summary>
        ''' Records a range on TransactionDate through SetDateRange instead of SetFilter. Both dates
        ''' pass through unchanged, so any ordering or inclusive-bound rule is left to SetDateRange.
        ''' </summary>
        Public Sub TransactionDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "TransactionDate", fromDate, toDate)
        End Sub

        Property FacilityId(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "FacilityId")> Integer
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId")
            End Get
        End Property
        <RadPropertyKey(TABLE_NAME, "FacilityId")>
        WriteOnly Property FacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Boolean columns have only a scalar filter with DbType.Boolean and no list form.
        ''' </summary>
        Property FirstPackAdded(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "FirstPackAdded")> Boolean
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "FirstPackAdded", DbType.Boolean, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "FirstPackAdded")
            End Get
        End Property

        Property LastPackRemoved(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "LastPackRemoved")> Boolean
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "LastPackRemoved", DbType.Boolean, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "LastPackRemoved")
            End Get
        End Property

        Property PalletTypeId(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "PalletTypeId")> Integer
            Set(value As Integer)
                ' The attribute key spells the column PalletTypeId, while SetFilter and
                ' GetFilterValue use PalletTypeID, matching FieldNames.PalletTypeId and the select
                ' list. The getter and both setters must keep one spelling so they address the
                ' same stored filter.
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeID")
            End Get
        End Property
        <RadPropertyKey(TABLE_NAME, "PalletTypeId")>
        WriteOnly Property PalletTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Property PalletTypePackagingMaterialId(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "PalletTypePackagingMaterialId")> Integer
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletTypePackagingMaterialId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypePackagingMaterialId")
            End Get
        End Property
        <RadPropertyKey(TABLE_NAME, "PalletTypePackagingMaterialId")>
        WriteOnly Property PalletTypePackagingMaterialIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletTypePackagingMaterialId", DbType.Int32, value, arithOperator, "PalletTypePackagingMaterialIds", "PalletTypePackagingMaterialIds")
            End Set
        End Property

        Property PackrunId(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "PackrunId")> Integer
            Set(value As Integer)
                ' As with PalletTypeID, the column key here is PackrunID while the property and
                ' attribute use PackrunId.
                SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunID")
            End Get
        End Property
        <RadPropertyKey(TABLE_NAME, "PackrunId")>
        WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Property CountUnitsAtPalletLevel(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "CountUnitsAtPalletLevel")> Boolean
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "CountUnitsAtPalletLevel", DbType.Boolean, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "CountUnitsAtPalletLevel")
            End Get
        End Property

        Property PalletId(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "PalletId")> Integer
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId")
            End Get
        End Property
        <RadPropertyKey(TABLE_NAME, "PalletId")>
        WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Property PackagingTransTypeId(Optional arithOperator As String = "=") As <RadPropertyKey(TABLE_NAME, "PackagingTransTypeId")> Integer
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackagingTransTypeId", DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingTransTypeId")
            End Get
        End Property
        <RadPropertyKey(TABLE_NAME, "PackagingTransTypeId")>
        WriteOnly Property PackagingTransTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackagingTransTypeId", DbType.Int32, value, arithOperator, "PackagingTransTypeIds", "PackagingTransTypeIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' The constants hold column names as spelled in the view, which differ from the property names
    ''' for PalletTypeID and PackrunID.
    ''' </summary>
    Public Class FieldNames
        Public Const TransHeaderId = "TransHeaderId"
        Public Const TransTypeId = "TransTypeId"
        Public Const HandlingUnitId = "HandlingUnitId"
        Public Const HandlingUnitPackagingMaterialId = "HandlingUnitPackagingMaterialId"
        Public Const TransactionDate = "TransactionDate"
        Public Const FacilityId = "FacilityId"
        Public Const FirstPackAdded = "FirstPackAdded"
        Public Const LastPackRemoved = "LastPackRemoved"
        Public Const PalletTypeId = "PalletTypeID"
        Public Const PalletTypePackagingMaterialId = "PalletTypePackagingMaterialId"
        Public Const PackrunId = "PackrunID"
        Public Const CountUnitsAtPalletLevel = "CountUnitsAtPalletLevel"
        Public Const PalletId = "PalletId"
        Public Const PackagingTransTypeId = "PackagingTransTypeId"
        ''' <summary>
        ''' Lists the same fourteen columns in the same order as ToArray and
        ''' ListAsDataTableColumnIndex, without the table qualifier used in ListAsDataTable's select
        ''' text.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TransHeaderId, TransTypeId, HandlingUnitId, HandlingUnitPackagingMaterialId, TransactionDate, FacilityId, FirstPackAdded, LastPackRemoved, PalletTypeID, PalletTypePackagingMaterialId, PackrunID, CountUnitsAtPalletLevel, PalletId, PackagingTransTypeId FROM dbo.vw_TransPackPackagingUsage"
        ''' <summary>
        ''' Builds a new array on each call, so a caller may change it freely. Element order matches
        ''' the enum; for example, element 8 is PalletTypeID.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
        {TransHeaderId,
            TransTypeId, HandlingUnitId, HandlingUnitPackagingMaterialId,
            TransactionDate, FacilityId, FirstPackAdded,
            LastPackRemoved, PalletTypeId, PalletTypePackagingMaterialId,
            PackrunId, CountUnitsAtPalletLevel, PalletId, PackagingTransTypeId}
        End Function
    End Class
    ''' <summary>
    ''' Maps a member to a column by its name alone; for example, a member named PackrunId yields
    ''' PackrunID. Any name not listed, including the plural list properties such as PackrunIds,
    ''' throws NotSupportedException naming the member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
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
            Case "CountUnitsAtPalletLevel"
                Return FieldNames.CountUnitsAtPalletLevel
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PackagingTransTypeId"
                Return FieldNames.PackagingTransTypeId
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable returned by ListAsDataTable, matching
    ''' its select list. For example, PackrunId = 10 is the eleventh selected column, PackrunID.
    ''' Adding a column means inserting it in the select text and renumbering from that point.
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
        CountUnitsAtPalletLevel = 11
        PalletId = 12
        PackagingTransTypeId = 13
    End Enum

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds and runs one select against the view, using the arguments and transaction given to
    ''' the constructor. batchLocationTrackedInventory chooses which of two tracking conditions is
    ''' appended to the filter-derived where clause.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments, ByVal batchLocationTrackedInventory As Boolean) As DataTable
        ' Both stay as initialised and are passed unchanged to CreateCommand.
        Dim selectArgs As String = String.Empty
        Dim sortOrder As String = String.Empty
        ' Columns are qualified with the view name, and their order is what
        ' ListAsDataTableColumnIndex relies on.
        Dim selectCmd As String = "SELECT  dbo.vw_TransPackPackagingUsage.TransHeaderId, dbo.vw_TransPackPackagingUsage.TransTypeId, dbo.vw_TransPackPackagingUsage.HandlingUnitId, dbo.vw_TransPackPackagingUsage.HandlingUnitPackagingMaterialId, dbo.vw_TransPackPackagingUsage.TransactionDate, dbo.vw_TransPackPackagingUsage.FacilityId, dbo.vw_TransPackPackagingUsage.FirstPackAdded, dbo.vw_TransPackPackagingUsage.LastPackRemoved, dbo.vw_TransPackPackagingUsage.PalletTypeID, dbo.vw_TransPackPackagingUsage.PalletTypePackagingMaterialId, dbo.vw_TransPackPackagingUsage.PackrunID, dbo.vw_TransPackPackagingUsage.CountUnitsAtPalletLevel, dbo.vw_TransPackPackagingUsage.PalletId, dbo.vw_TransPackPackagingUsage.PackagingTransTypeId FROM dbo.vw_TransPackPackagingUsage"
        ' The where clause is derived from the filters recorded in filterArgs; the tracking
        ' condition below is then appended with a leading AND.
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        ' The true branch keeps rows where any of the four tracking flags equals 1, and the false
        ' branch keeps rows where none does. For example, flags 0, 0, 1, 0 (handling unit batch,
        ' handling unit location, pallet type batch, pallet type location) match only the true
        ' branch. Under SQL rules a NULL flag satisfies neither = 1 nor <> 1, so a row whose flags
        ' are all NULL appears in neither result. These flag columns are filtered on but not
        ' selected.
        If batchLocationTrackedInventory Then
            whereClause = whereClause + " AND ((HandlingUnitBatchTracking = 1 Or HandlingUnitLocationTracking = 1) Or (PalletTypeBatchTracking = 1 Or PalletTypeLocationTracking = 1))"
        Else
            whereClause = whereClause + " AND ((HandlingUnitBatchTracking <> 1 AND HandlingUnitLocationTracking <> 1) AND (PalletTypeBatchTracking <> 1 AND PalletTypeLocationTracking <> 1))"
        End If

        Try
            Dim dt As DataTable
            ' The Using block disposes the command once ExecuteDataTable returns; the filled
            ' DataTable outlives the command and is returned.
            Using selectCommand As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectCmd, whereClause, selectArgs, sortOrder)
                dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, selectCommand)
            End Using
            Return dt
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception carrying only the original message, so
            ' callers see neither the original exception type nor its stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Neither argument is checked here. Both are stored and used by every later ListAsDataTable
    ''' call, so the transaction has to remain usable until those calls are made.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
