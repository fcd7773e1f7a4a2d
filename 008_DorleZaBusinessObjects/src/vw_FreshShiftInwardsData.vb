' Reads rows of the dbo.vw_FreshShiftInwardsData view into DataTables. A caller fills a nested
' FilterArguments object, whose properties record criteria under TABLE_NAME and a column name,
' then passes it to ListAsDataTable or ListAsExportDataTable. Each turns it into WHERE text,
' builds a command with the arguments and transaction given to the constructor, and returns the
' filled table. FieldNames, GetPropertysFieldName and ListAsDataTableColumnIndex repeat the column
' names and positions that the SELECT lists use, so adding or moving a column means changing all
' of them together.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces

<Runtime.Serialization.DataContract()>
Public Class vw_FreshShiftInwardsData

#Region "Generated code"
    ''' <summary>
    ''' Set only by the constructor and passed to every command build and execution, so all queries
    ''' from one instance run with the same arguments and the same transaction object.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    Public Const TABLE_NAME As String = "vw_FreshShiftInwardsData"

#Region "Generated Utility Methods"
    ''' <summary>
    ''' Maps a member to the view column used in filter expressions; here each of the four names
    ''' maps to itself, and any other name, a misspelled one for example, throws
    ''' NotSupportedException instead of returning a guess.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "TippedDate"
                Return "TippedDate"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "BinCount"
                Return "BinCount"
            Case "GraderCode"
                Return "GraderCode"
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
    ''' The four columns come back in the order that ListAsDataTableColumnIndex numbers, so
    ''' GraderCode is column 3 of the result.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sqlWhere As String
        ' Both stay empty, so no ordering or paging text is ever passed to CreateCommand from this
        ' method.
        Dim orderByFields As String = String.Empty
        Dim paging As String = String.Empty

        Dim sqlSelect As String = "SELECT  dbo.vw_FreshShiftInwardsData.TippedDate, dbo.vw_FreshShiftInwardsData.VarietyCode, dbo.vw_FreshShiftInwardsData.BinCount, dbo.vw_FreshShiftInwardsData.GraderCode" &
         " FROM dbo.vw_FreshShiftInwardsData"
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
    ''' Same query as ListAsDataTable without GraderCode, so the result has three columns and
    ''' ListAsDataTableColumnIndex.GraderCode (3) does not exist in it.
    ''' </summary>
    Public Function ListAsExportDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sqlWhere As String
        Dim orderByFields As String = String.Empty
        Dim paging As String = String.Empty

        Dim sqlSelect As String = "SELECT  dbo.vw_FreshShiftInwardsData.TippedDate, dbo.vw_FreshShiftInwardsData.VarietyCode, dbo.vw_FreshShiftInwardsData.BinCount" &
         " FROM dbo.vw_FreshShiftInwardsData"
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


    <DefaultMember("TippedDate")>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        <DisplayName("False")>
        <RadPropertyKey("vw_FreshShiftInwardsData", "TippedDate")>
        Public Property TippedDate(Optional arithOperator As String = "=") As System.DateTime
            Get
                ' Passes New DateTime(), the minimum DateTime, as the fallback value; the other
                ' getters pass "" for strings and 0 for integers.
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "TippedDate", New System.DateTime())
            End Get
            Set(value As System.DateTime)
                ' Called without an argument the operator is "=", while TippedDate(">=") =
                ' someDate records the same column with ">=" instead.
                SetFilter(TABLE_NAME, "TippedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub TippedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "TippedDate", fromDate, toDate)
        End Sub

        Public Property VarietyCode(Optional arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As System.String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BinCount(Optional arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, "BinCount", 0)
            End Get
            Set(value As System.Int32)
                SetFilter(TABLE_NAME, "BinCount", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GraderCode(Optional arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "GraderCode", "")
            End Get
            Set(value As System.String)
                SetFilter(TABLE_NAME, "GraderCode", DbType.String, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

#Region " FieldNames "
    Public Class FieldNames


        Public Const TippedDate As String = "TippedDate"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const BinCount As String = "BinCount"
        Public Const GraderCode As String = "GraderCode"

        ''' <summary>
        ''' Same four columns in the same order as ListAsDataTable, but unqualified by the view
        ''' name.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TippedDate, VarietyCode, BinCount, GraderCode" &
         " FROM dbo.vw_FreshShiftInwardsData"

        Public Shared Function ToArray() As String()
            Return New String() {TippedDate, VarietyCode, BinCount, GraderCode}
        End Function

    End Class
#End Region


#Region " ListAsDataTableColumnIndex "
    ''' <summary>
    ''' Column positions in the table ListAsDataTable returns; reordering its SELECT list means
    ''' renumbering these.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        TippedDate = 0
        VarietyCode = 1
        BinCount = 2
        GraderCode = 3
    End Enum
#End Region

End Class
