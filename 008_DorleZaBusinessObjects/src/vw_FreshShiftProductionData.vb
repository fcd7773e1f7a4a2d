' Reads rows of the dbo.vw_FreshShiftProductionData view into DataTables, either as the full
' thirteen-column list or as a narrower export layout. A caller fills the nested FilterArguments
' object, whose properties record criteria under TABLE_NAME and a column name, and passes it to
' ListAsDataTable or ListAsExportDataTable. Each method turns the criteria into WHERE text, builds
' a command with the arguments and transaction given to the constructor, executes it, and returns
' the table. GetPropertysFieldName, FieldNames and ListAsDataTableColumnIndex repeat the full
' column list, so any change to the view's columns must be made in all of them and in both SELECT
' strings.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces

<Runtime.Serialization.DataContract()>
Public Class vw_FreshShiftProductionData

#Region "Generated code"
    ''' <summary>
    ''' Set only by the constructor and passed to every command build and execution, so both list
    ''' methods on one instance use the same arguments and transaction object.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    Public Const TABLE_NAME As String = "vw_FreshShiftProductionData"

#Region "Generated Utility Methods"
    ''' <summary>
    ''' Maps a member to the view column used in filter expressions. Most names map to themselves,
    ''' but the casing differs for two: a property named TeCount yields "TECount" and BulkTeCount
    ''' yields "BulkTECount". Any name not listed throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ProductionAreaCode"
                Return "ProductionAreaCode"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "FruitClassCode"
                Return "FruitClassCode"
            Case "GrowingMethodCode"
                Return "GrowingMethodCode"
            Case "ProductionReference"
                Return "ProductionReference"
            Case "StartDateTime"
                Return "StartDateTime"
            Case "EndDateTime"
                Return "EndDateTime"
            Case "PackDate"
                Return "PackDate"
            Case "PackCount"
                Return "PackCount"
            Case "TeCount"
                Return "TECount"
            Case "ProducerCode"
                Return "ProducerCode"
            Case "HarvestAreaCode"
                Return "HarvestAreaCode"
            Case "BulkTeCount"
                Return "BulkTECount"
            Case Else
                Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Uses the runtime type, so a derived type reports its own name rather than this one.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return [GetType]().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Returns all thirteen columns in the order that ListAsDataTableColumnIndex numbers, for
    ''' example TECount at 9 and BulkTECount at 12.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sqlWhere As String
        ' Both stay empty, so no ordering or paging text is ever passed to CreateCommand from this
        ' method.
        Dim orderByFields As String = String.Empty
        Dim paging As String = String.Empty

        Dim sqlSelect As String = "SELECT  dbo.vw_FreshShiftProductionData.ProductionAreaCode, dbo.vw_FreshShiftProductionData.VarietyCode, dbo.vw_FreshShiftProductionData.FruitClassCode, dbo.vw_FreshShiftProductionData.GrowingMethodCode, dbo.vw_FreshShiftProductionData.ProductionReference, dbo.vw_FreshShiftProductionData.StartDateTime, dbo.vw_FreshShiftProductionData.EndDateTime, dbo.vw_FreshShiftProductionData.PackDate, dbo.vw_FreshShiftProductionData.PackCount, dbo.vw_FreshShiftProductionData.TECount, dbo.vw_FreshShiftProductionData.ProducerCode, dbo.vw_FreshShiftProductionData.HarvestAreaCode, dbo.vw_FreshShiftProductionData.BulkTECount" &
         " FROM dbo.vw_FreshShiftProductionData"
        ' Built outside the Try, so a failure here reaches the caller as its original exception
        ' rather than being rewrapped below.
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            Dim dataTable As DataTable
            ' The Using block disposes the command once the table is filled; the DataTable is
            ' returned after that and outlives it.
            Using command = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, orderByFields, paging)
                dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
            Return dataTable

        Catch e As Exception
            ' Anything failing while the command is built or run reaches the caller as a plain
            ' Exception carrying only the original message.
            Throw New Exception(e.Message)
        End Try

    End Function

#End Region

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Export layout: nine columns in a different order from ListAsDataTable, leaving out
    ''' ProductionAreaCode, StartDateTime, EndDateTime and PackCount, so ListAsDataTableColumnIndex
    ''' does not apply to this table; for instance column 0 here is ProductionReference, not
    ''' ProductionAreaCode.
    ''' </summary>
    Public Function ListAsExportDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sqlWhere As String
        Dim orderByFields As String = String.Empty
        Dim paging As String = String.Empty

        ' The CASE collapses FruitClassCode to two values under the new name FruitClass: '1' stays
        ' '1', and anything else becomes '2', including NULL, because NULL = '1' is not true and
        ' falls to the ELSE branch. So 'A', '3' and NULL all export as '2'.
        Dim sqlSelect As String = "SELECT  dbo.vw_FreshShiftProductionData.ProductionReference, dbo.vw_FreshShiftProductionData.ProducerCode, dbo.vw_FreshShiftProductionData.HarvestAreaCode, dbo.vw_FreshShiftProductionData.PackDate, dbo.vw_FreshShiftProductionData.VarietyCode, dbo.vw_FreshShiftProductionData.GrowingMethodCode, CASE WHEN dbo.vw_FreshShiftProductionData.FruitClassCode = '1' THEN '1' ELSE '2' END AS FruitClass, dbo.vw_FreshShiftProductionData.TECount, dbo.vw_FreshShiftProductionData.BulkTECount" &
         " FROM dbo.vw_FreshShiftProductionData"
        ' Filters apply to the view's own columns, so a FruitClassCode filter still compares the
        ' raw code, not the collapsed FruitClass value.
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            Dim dataTable As DataTable
            Using command = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, orderByFields, paging)
                dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
            Return dataTable

        Catch e As Exception
            Throw New Exception(e.Message)
        End Try

    End Function
#End Region

#Region "FilterArguments"

    <DefaultMember("ProductionAreaCode")>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        <DisplayName("False")>
        <RadPropertyKey("vw_FreshShiftProductionData", "ProductionAreaCode")>
        Public Property ProductionAreaCode(Optional arithOperator As String = "=") As System.String
            Get
                ' Passes "" as the fallback value for this string column; DateTime getters pass
                ' New DateTime() and numeric getters pass 0.
                Return GetFilterValue(Of System.String)(TABLE_NAME, "ProductionAreaCode", "")
            End Get
            Set(value As System.String)
                ' Called without an argument the operator is "=", while ProductionAreaCode("<>") =
                ' code records the same column with "<>" instead.
                SetFilter(TABLE_NAME, "ProductionAreaCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As System.String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FruitClassCode(Optional arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "FruitClassCode", "")
            End Get
            Set(value As System.String)
                SetFilter(TABLE_NAME, "FruitClassCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodCode(Optional arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "GrowingMethodCode", "")
            End Get
            Set(value As System.String)
                SetFilter(TABLE_NAME, "GrowingMethodCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductionReference(Optional arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "ProductionReference", "")
            End Get
            Set(value As System.String)
                SetFilter(TABLE_NAME, "ProductionReference", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property StartDateTime(Optional arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "StartDateTime", New System.DateTime())
            End Get
            Set(value As System.DateTime)
                SetFilter(TABLE_NAME, "StartDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Hands both ends of a StartDateTime range to SetDateRange in one call, keyed by the same
        ''' table and column as the StartDateTime property.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

        Public Property EndDateTime(Optional arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "EndDateTime", New System.DateTime())
            End Get
            Set(value As System.DateTime)
                SetFilter(TABLE_NAME, "EndDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EndDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
        End Sub

        Public Property PackDate(Optional arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "PackDate", New System.DateTime())
            End Get
            Set(value As System.DateTime)
                SetFilter(TABLE_NAME, "PackDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub PackDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "PackDate", fromDate, toDate)
        End Sub

        Public Property PackCount(Optional arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, "PackCount", 0)
            End Get
            Set(value As System.Int32)
                SetFilter(TABLE_NAME, "PackCount", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is spelled TeCount but the key passed to GetFilterValue and SetFilter is
        ''' the column name "TECount", matching GetPropertysFieldName and FieldNames.TeCount.
        ''' </summary>
        Public Property TeCount(Optional arithOperator As String = "=") As System.Decimal
            Get
                ' The literal 0 is an Integer widened to Decimal for the fallback argument.
                Return GetFilterValue(Of System.Decimal)(TABLE_NAME, "TECount", 0)
            End Get
            Set(value As System.Decimal)
                SetFilter(TABLE_NAME, "TECount", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ProducerCode(Optional arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "ProducerCode", "")
            End Get
            Set(value As System.String)
                SetFilter(TABLE_NAME, "ProducerCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HarvestAreaCode(Optional arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "HarvestAreaCode", "")
            End Get
            Set(value As System.String)
                SetFilter(TABLE_NAME, "HarvestAreaCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' As with TeCount, the property BulkTeCount reads and writes the column key "BulkTECount".
        ''' </summary>
        Public Property BulkTeCount(Optional arithOperator As String = "=") As System.Decimal
            Get
                Return GetFilterValue(Of System.Decimal)(TABLE_NAME, "BulkTECount", 0)
            End Get
            Set(value As System.Decimal)
                SetFilter(TABLE_NAME, "BulkTECount", DbType.Decimal, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

#Region " FieldNames "
    Public Class FieldNames


        Public Const ProductionAreaCode As String = "ProductionAreaCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const FruitClassCode As String = "FruitClassCode"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const ProductionReference As String = "ProductionReference"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const PackDate As String = "PackDate"
        Public Const PackCount As String = "PackCount"
        ''' <summary>
        ''' The constant is named TeCount but holds the column's actual spelling, "TECount";
        ''' BulkTeCount below follows the same rule.
        ''' </summary>
        Public Const TeCount As String = "TECount"
        Public Const ProducerCode As String = "ProducerCode"
        Public Const HarvestAreaCode As String = "HarvestAreaCode"
        Public Const BulkTeCount As String = "BulkTECount"

        ''' <summary>
        ''' Same thirteen columns in the same order as ListAsDataTable, but unqualified by the view
        ''' name, so its result lines up with ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductionAreaCode, VarietyCode, FruitClassCode, GrowingMethodCode, ProductionReference, StartDateTime, EndDateTime, PackDate, PackCount, TECount, ProducerCode, HarvestAreaCode, BulkTECount" &
         " FROM dbo.vw_FreshShiftProductionData"

        ''' <summary>
        ''' Returns the column names in the same order as the enum below, so
        ''' ToArray()(ListAsDataTableColumnIndex.PackDate) gives "PackDate".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ProductionAreaCode, VarietyCode, FruitClassCode, GrowingMethodCode, ProductionReference, StartDateTime, EndDateTime, PackDate, PackCount, TeCount, ProducerCode, HarvestAreaCode, BulkTeCount}
        End Function

    End Class
#End Region


#Region " ListAsDataTableColumnIndex "
    ''' <summary>
    ''' Column positions in the table ListAsDataTable returns; reordering its SELECT list means
    ''' renumbering these, and they do not describe the export table.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ProductionAreaCode = 0
        VarietyCode = 1
        FruitClassCode = 2
        GrowingMethodCode = 3
        ProductionReference = 4
        StartDateTime = 5
        EndDateTime = 6
        PackDate = 7
        PackCount = 8
        TeCount = 9
        ProducerCode = 10
        HarvestAreaCode = 11
        BulkTeCount = 12
    End Enum
#End Region

End Class
