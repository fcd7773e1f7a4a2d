' Reads dbo.vw_PalletPackagingMaterialQuantities and returns handling-unit quantities totalled per
' packrun, packaging material and facility. A caller fills the nested FilterArguments object and
' passes it to ListAsDataTable. ListAsDataTable turns the filters into WHERE text, adds a fixed
' GROUP BY, and runs the query through the Torvovia.Core.Data helpers. The query uses the settings
' and transaction held from construction. FieldNames supplies the column names that the filter
' properties, GetPropertysFieldName and OpenRecordSelect all share.
Imports System.Data.Common

<System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_PalletPackagingMaterialQuantities

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to CreateCommand and ExecuteDataTable on
    ''' every query.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Every query on this instance runs inside the transaction given at construction.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' SQL Server table name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletPackagingMaterialQuantities"

    ''' <summary>
    ''' Maps a reflected member to its filter column by matching the member's name. For example,
    ''' "PackrunId" returns FieldNames.PackrunId, whose value is spelled "PackrunID". The list
    ''' setters, such as "PackrunIds", are not listed and reach the exception.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId
            Case "EmptyPallet"
                Return FieldNames.EmptyPallet
            Case "PalletPackagingMaterialId"
                Return FieldNames.PalletPackagingMaterialId
            Case "PalletFacilityId"
                Return FieldNames.PalletFacilityId
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "HandlingUnitPackagingMaterialId"
                Return FieldNames.HandlingUnitPackagingMaterialId
            Case "HandlingUnitFacilityId"
                Return FieldNames.HandlingUnitFacilityId
            Case "HandlingUnitQuantity"
                Return FieldNames.HandlingUnitQuantity
            Case Else
                ' Raised for any member name not listed above, so an unsupported property fails
                ' loudly instead of producing an empty column.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select
    End Function

#Region " Auto Generated (Don't modify) "

    ''' <summary>
    ''' Returns the class name, not any row contents.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Returns the SQL Server table name (for use in SQL statements).
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns only the columns in the filter as a datatable object.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' Builds a grouped, summed query: it gets the WHERE text from filterArgs, sets a fixed
        ' GROUP BY, and passes everything to CreateCommand. It then executes the command with
        ' ExecuteDataTable under the stored transaction.
        Dim cmdSelect As String
        Dim cmdWhere As String
        ' No ORDER BY is ever set, so the order of the grouped rows is left to the database.
        Dim cmdOrderBy As String = String.Empty
        Dim cmdGroupBy As String = String.Empty

        ' Only four columns come back: the three grouping keys plus the summed quantity, aliased
        ' back to the name HandlingUnitQuantity. For example, two view rows for packrun 7,
        ' material 3 and facility 1 with quantities 10 and 5 become a single row with
        ' HandlingUnitQuantity 15.
        cmdSelect = "SELECT " & _
            " dbo.vw_PalletPackagingMaterialQuantities.PackrunID, dbo.vw_PalletPackagingMaterialQuantities.HandlingUnitPackagingMaterialId, dbo.vw_PalletPackagingMaterialQuantities.HandlingUnitFacilityId, SUM(dbo.vw_PalletPackagingMaterialQuantities.HandlingUnitQuantity) AS HandlingUnitQuantity FROM dbo.vw_PalletPackagingMaterialQuantities"

        ' Filters may name columns that are not selected, such as PalletId or EmptyPallet. In SQL,
        ' a WHERE clause restricts the view's rows before GROUP BY runs, so such filters change
        ' which rows are summed.
        cmdWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Replaces the empty default set above. Every selected column that is not summed must
        ' appear in this list, so a column added to the SELECT needs a matching entry here or the
        ' database will reject the query. The leading space keeps the clause separate from the
        ' text it follows.
        cmdGroupBy = " GROUP BY PackrunId,HandlingUnitPackagingMaterialId,HandlingUnitFacilityId"

        Try
            ' The Using block disposes the command after ExecuteDataTable returns the table, and
            ' also when it throws.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, cmdSelect, cmdWhere, cmdOrderBy, cmdGroupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Only the original message is kept; callers always see a plain Exception whatever the
            ' underlying error type was.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Keeps the settings and transaction for later queries; no database access happens here.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Used to specify the filter fields and their values.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' PalletId : Gets/Sets a value to filter the list by.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PalletId)>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback value passed to GetFilterValue for this integer filter.
                Return Me.GetFilterValue(Of Integer)(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal Value As Integer)
                ' The optional index argument sets the comparison. For example,
                ' args.PalletId("<>") = 12 stores a PalletId filter with operator "<>" and value
                ' 12, while omitting it uses "=".
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' Filters the same PalletId column as the single-value property, but with a list
                ' of values stored under the key "PalletIds". The property is write-only, so the
                ' list cannot be read back here.
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' EmptyPallet : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property EmptyPallet(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.EmptyPallet, 0)
            End Get
            Set(ByVal Value As Integer)
                ' EmptyPallet is filtered as an Int32, the same as the id columns, so callers pass
                ' an integer value.
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.EmptyPallet, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletPackagingMaterialId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property PalletPackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PalletPackagingMaterialId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PalletPackagingMaterialId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletPackagingMaterialId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public WriteOnly Property PalletPackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PalletPackagingMaterialId, DbType.Int32, Value, arithOperator, "PalletPackagingMaterialIds", "PalletPackagingMaterialIds")
            End Set
        End Property

        ''' <summary>
        ''' PalletFacilityId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property PalletFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PalletFacilityId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PalletFacilityId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletFacilityId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public WriteOnly Property PalletFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PalletFacilityId, DbType.Int32, Value, arithOperator, "PalletFacilityIds", "PalletFacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' PackrunId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PackrunId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackrunId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' Takes a list of packrun ids on the PackrunID column. Because WHERE runs before
                ' grouping, it restricts the result to the grouped rows of the listed packruns.
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.PackrunId, DbType.Int32, Value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' HandlingUnitPackagingMaterialId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property HandlingUnitPackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.HandlingUnitPackagingMaterialId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.HandlingUnitPackagingMaterialId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HandlingUnitPackagingMaterialId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public WriteOnly Property HandlingUnitPackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.HandlingUnitPackagingMaterialId, DbType.Int32, Value, arithOperator, "HandlingUnitPackagingMaterialIds", "HandlingUnitPackagingMaterialIds")
            End Set
        End Property

        ''' <summary>
        ''' HandlingUnitFacilityId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property HandlingUnitFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.HandlingUnitFacilityId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.HandlingUnitFacilityId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HandlingUnitFacilityId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public WriteOnly Property HandlingUnitFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.HandlingUnitFacilityId, DbType.Int32, Value, arithOperator, "HandlingUnitFacilityIds", "HandlingUnitFacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' HandlingUnitQuantity : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property HandlingUnitQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back the stored quantity filter, with 0 as the fallback.
                Return Me.GetFilterValue(Of Integer)(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.HandlingUnitQuantity, 0)
            End Get
            Set(ByVal Value As Integer)
                ' This filter goes through the same WHERE path as the others. In SQL a WHERE
                ' condition compares each view row's own quantity before summing, not the summed
                ' total that ListAsDataTable returns.
                Me.SetFilter(vw_PalletPackagingMaterialQuantities.TABLE_NAME, FieldNames.HandlingUnitQuantity, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Constructor.
        ''' </summary>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants for the view, shared by the filter properties, GetPropertysFieldName
    ''' and OpenRecordSelect.
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const EmptyPallet As String = "EmptyPallet"
        Public Const PalletPackagingMaterialId As String = "PalletPackagingMaterialId"
        Public Const PalletFacilityId As String = "PalletFacilityId"
        ''' <summary>
        ''' The value is spelled "PackrunID" to match the column name used in the SELECT list of
        ''' ListAsDataTable, while the constant itself is named PackrunId.
        ''' </summary>
        Public Const PackrunId As String = "PackrunID"
        Public Const HandlingUnitPackagingMaterialId As String = "HandlingUnitPackagingMaterialId"
        Public Const HandlingUnitFacilityId As String = "HandlingUnitFacilityId"
        Public Const HandlingUnitQuantity As String = "HandlingUnitQuantity"
        ''' <summary>
        ''' Selects every view column without grouping or summing, in the same order as ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, EmptyPallet, PalletPackagingMaterialId, PalletFacilityId, PackrunID, HandlingUnitPackagingMaterialId, HandlingUnitFacilityId, HandlingUnitQuantity FROM dbo.vw_PalletPackagingMaterialQuantities"
        Public Shared Function ToArray() As String()
            ' Returns the eight column names in view order, which is the order
            ' ListAsDataTableColumnIndex numbers them.
            Return New String() {PalletId, EmptyPallet, PalletPackagingMaterialId, PalletFacilityId, PackrunId, HandlingUnitPackagingMaterialId, HandlingUnitFacilityId, HandlingUnitQuantity}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions that follow the column order of FieldNames.ToArray and
    ''' OpenRecordSelect, from PalletId at 0 to HandlingUnitQuantity at 7.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId = 0
        EmptyPallet = 1
        PalletPackagingMaterialId = 2
        PalletFacilityId = 3
        PackrunId = 4
        HandlingUnitPackagingMaterialId = 5
        HandlingUnitFacilityId = 6
        HandlingUnitQuantity = 7
    End Enum

#End Region 'Auto Generated (Don't modify)

End Class
