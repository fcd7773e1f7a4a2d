' Reads rows from the database view named in TABLE_NAME into a DataTable, returning four columns:
' pack run id, pack run code, the exported flag and market code. A caller constructs the class
' with system arguments and a transaction, fills a nested FilterArguments object, and passes it to
' ListAsDataTable. That method turns the filters into a WHERE clause and runs the query through
' the shared Core.Data helpers. The column index enum and the FieldNames constants follow the
' SELECT column order, so all three must change together with the query.
Imports System.Data.Common
Imports Torvovia
Imports Torvovia.Core
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract>
Public Class vw_GardeLinPackrunSummaryMarketData

    Public Const TABLE_NAME As String = "vw_GardeLinPackrunSummaryMarketData"
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Maps a reflected member to its view column name for filter expressions; any member other
    ''' than the four listed columns throws NotSupportedException rather than returning a default.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackRunId"
                Return "PackRunId"
            Case "PackrunCode"
                Return "PackrunCode"
            Case "ExportedToGardeLin"
                Return "ExportedToGardeLin"
            Case "MarketCode"
                Return "MarketCode"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' Both sort strings go to CreateCommand empty, so this method adds no ordering of its own.
        Dim extraSort As String = String.Empty
        Dim lastSort As String = String.Empty

        Dim sql As String = "SELECT  dbo.vw_GardeLinPackrunSummaryMarketData.PackRunId, dbo.vw_GardeLinPackrunSummaryMarketData.PackrunCode, dbo.vw_GardeLinPackrunSummaryMarketData.ExportedToGardeLin, dbo.vw_GardeLinPackrunSummaryMarketData.MarketCode FROM dbo.vw_GardeLinPackrunSummaryMarketData"

        ' The WHERE text is built from the filter arguments first, then passed to CreateCommand
        ' together with the same filter arguments.
        Dim whereClause As String = Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' Using disposes the command once the table has been returned from inside the block.
            Using dbComm = Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, extraSort, lastSort)
                Return Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbComm)
            End Using
        Catch ex As Exception
            ' Rethrowing as a plain Exception keeps only the message; the original exception type
            ' and stack trace are not passed on.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Both values are kept for the life of the instance and reused by every ListAsDataTable call,
    ''' so all its queries run with the same transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub
    ''' <summary>
    ''' Positions match the column order of the SELECT in ListAsDataTable, e.g. MarketCode = 3 is
    ''' the fourth column; reordering one means reordering the other.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackRunId = 0
        PackrunCode = 1
        ExportedToGardeLin = 2
        MarketCode = 3
    End Enum

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filters the PackrunCode column by a list of codes, and passes "ProductionRunCodes" as
        ''' the two extra name arguments that the single-value setters omit.
        ''' </summary>
        Public WriteOnly Property ProductionRunCodes(Optional arithOperator As String = "=") As List(Of String)
            Set(value As List(Of String))
                SetFilter(TABLE_NAME, "PackrunCode", DbType.String, value, arithOperator, "ProductionRunCodes", "ProductionRunCodes")
            End Set
        End Property

        Public Property PackRunId(Optional arithOperator As String = "=") As Int32
            Get
                ' GetFilterValue is given 0 as its fallback, so a stored filter of 0 looks the
                ' same as an unset one.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PackRunId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "PackRunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Targets the same PackRunId column as the single-value property, but takes a list and
        ''' passes "PackRunIds" as extra names to SetFilter.
        ''' </summary>
        Public WriteOnly Property PackRunIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "PackRunId", DbType.Int32, value, arithOperator, "PackRunIds", "PackRunIds")
            End Set
        End Property
        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackrunCode", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ExportedToGardeLin(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "ExportedToGardeLin", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "ExportedToGardeLin", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property MarketCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "MarketCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "MarketCode", DbType.String, value, arithOperator)
            End Set
        End Property

    End Class
    Public Class FieldNames


        Public Const PackRunId As String = "PackRunId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const ExportedToGardeLin As String = "ExportedToGardeLin"
        Public Const MarketCode As String = "MarketCode"

        ''' <summary>
        ''' Unlike the query in ListAsDataTable, this SELECT uses unqualified column names.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackRunId, PackrunCode, ExportedToGardeLin, MarketCode FROM dbo.vw_GardeLinPackrunSummaryMarketData"
        Public Shared Function ToArray() As String()
            Return New String() {PackRunId,
                        PackrunCode,
                        ExportedToGardeLin,
                        MarketCode}
        End Function
    End Class
End Class
