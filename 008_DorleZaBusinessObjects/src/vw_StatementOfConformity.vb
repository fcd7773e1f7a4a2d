' Reads rows of the dbo.vw_StatementOfConformity view and reshapes them into one row per supplier
' code for a report. ListAsDataTable builds a fixed SELECT of six columns, adds a WHERE clause
' built from the filter arguments, and runs it with the system arguments and transaction given to
' the constructor. FetchReportData calls ListAsDataTable, rejects an empty result and groups the
' rows. FilterArguments records column filters, while FieldNames, the column index enum and
' GetPropertysFieldName tie property names to the same six column names.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.ComponentModel.DataAnnotations

<DataContract> Public Class vw_StatementOfConformity

    ''' <summary>
    ''' Set once in the constructor and passed to every command built and run by ListAsDataTable, so
    ''' each query uses the system arguments and transaction the caller supplied.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction

    Public Const TABLE_NAME As String = "vw_StatementOfConformity"

#Region "285A : DAPPER IMPLEMENTATION...."

    '280919: 285A
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        ' Maps a member's name to its view column, so property OrderId yields column "OrderID".
        ' Any other member name raises NotSupportedException, so a new column needs its own case
        ' here as well as in FieldNames.
        Select Case m.Name
            Case "OrderId" : Return FieldNames.OrderId
            Case "OrderNumber" : Return FieldNames.OrderNumber
            Case "MarketerDescription" : Return FieldNames.MarketerDescription
            Case "PalletNumber" : Return FieldNames.PalletNumber
            Case "Weight" : Return FieldNames.Weight
            Case "SupplierCode" : Return FieldNames.SupplierCode
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select

    End Function

    '190819: 262A
    Public Overrides Function ToString() As String

        Return Me.GetType().Name

    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Both stay empty, so CreateCommand receives no ordering or paging text and the rows come
        ' back in whatever order the view returns.
        Dim orderBy As String = String.Empty
        Dim offsetRows As String = String.Empty
        Dim newTable As DataTable
        Dim sSQLSelect As String

        sSQLSelect = "SELECT " &
            " dbo.vw_StatementOfConformity.OrderID" &
            ", dbo.vw_StatementOfConformity.OrderNumber" &
            ", dbo.vw_StatementOfConformity.MarketerDescription" &
            ", dbo.vw_StatementOfConformity.PalletNumber" &
            ", dbo.vw_StatementOfConformity.Weight" &
            ", dbo.vw_StatementOfConformity.SupplierCode" &
            " FROM dbo.vw_StatementOfConformity"


        ' Built before the Try, so an exception raised while building the WHERE clause propagates
        ' unchanged rather than through the Catch below.
        Dim sSQLWhere As String = CreateWhereFromArrayList(filterArgs)

        Try

            Using dbComm As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSQLSelect, sSQLWhere, orderBy, offsetRows)
                newTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbComm)
            End Using

            ListAsDataTable = newTable

        Catch ex As Exception
            ' Only the message is carried into a plain Exception, so callers cannot catch by the
            ' original exception type or read its inner details.
            Throw New Exception(ex.Message)
        End Try

    End Function


    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

#Region "CUSTOM : FetchReportData"
    '------------------- The most important thing to remember here is that reportdatatable should have the same 

    Public Function FetchReportData(ByVal args As FilterArguments) As DataTable

        '2.   Retrieve records from the data
        Dim dt As DataTable = ListAsDataTable(args)

        '3.   Prepare report data table
        Dim reportDt As New DataTable
        ' An empty result is reported as an error rather than returned as an empty report table.
        If dt.Rows.Count = 0 Then
            Throw New Exception("No data found for the selected order.")
        End If
        ' Clone copies the columns and their types but no rows, so each report row has the same
        ' shape as the query result and every assigned value must fit the matching column type.
        reportDt = dt.Clone


        '4.   Process records to be printed to the report (follow design)
        Dim convertDt As DataTable = dt

        '4.1  Group by SupplierCode
        For Each group In convertDt.AsEnumerable().GroupBy(Function(row) row.NzStr("SupplierCode"))

            ' One output row per distinct SupplierCode text. OrderID, OrderNumber and
            ' MarketerDescription come from the group's first row only, so if rows within a group
            ' differ in those columns, the later values are dropped.
            Dim newRow As DataRow = reportDt.NewRow()
            newRow("OrderID") = group(0).NzStr("OrderID")
            newRow("OrderNumber") = group(0).NzStr("OrderNumber")
            newRow("MarketerDescription") = group(0).NzStr("MarketerDescription")
            newRow("SupplierCode") = group(0).NzStr("SupplierCode")
            ' Group weights are summed and then scaled by 0.001; rows weighing 500 and 750 give
            ' 1250 * 0.001 = 1.25.
            newRow("Weight") = (From s In group Select s.NzDec("Weight")).Sum() * 0.001
            ' Pallet numbers are joined in row order with two spaces between them, so "P1" and
            ' "P2" become "P1  P2".
            newRow("PalletNumber") = String.Join("  ", (From s As DataRow In group Select s.NzStr("PalletNumber")).ToArray)
            reportDt.Rows.Add(newRow)

        Next

        Return reportDt

    End Function
#End Region

#End Region

    ''' <summary>
    ''' Each property records a filter on one view column through SetFilter, with a comparison
    ''' operator that defaults to "=". Each getter reads the stored value back, passing 0 or an
    ''' empty string as the fallback.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey(vw_StatementOfConformity.TABLE_NAME, "OrderID")>
        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_StatementOfConformity.FieldNames.OrderID, DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderID, 0)
            End Get
        End Property

        Public WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Sets a whole list of values against the OrderID column and passes two extra
                ' "OrderIds" arguments to SetFilter. There is no getter, so the list cannot be
                ' read back through this property.
                SetFilter(TABLE_NAME, vw_StatementOfConformity.FieldNames.OrderID, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_StatementOfConformity.FieldNames.OrderNumber, DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, "")
            End Get
        End Property

        Public Property MarketerDescription(Optional arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_StatementOfConformity.FieldNames.MarketerDescription, DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketerDescription, "")
            End Get
        End Property

        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_StatementOfConformity.FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
        End Property

        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, vw_StatementOfConformity.FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
        End Property

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_StatementOfConformity.FieldNames.SupplierCode, DbType.String, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Values follow the SELECT column order in ListAsDataTable, from OrderId at 0 to SupplierCode
    ''' at 5, so a change to either order must be made in both places.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        OrderId
        OrderNumber
        MarketerDescription
        PalletNumber
        Weight
        SupplierCode
    End Enum

    Public Class FieldNames

        Public Const OrderId As String = "OrderID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const MarketerDescription As String = "MarketerDescription"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const Weight As String = "Weight"
        Public Const SupplierCode As String = "SupplierCode"

        ''' <summary>
        ''' Lists the same six columns as ListAsDataTable's SELECT, but without the
        ''' dbo.vw_StatementOfConformity prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & _
                                                     OrderId & ", " &
                                                     OrderNumber & ", " &
                                                     MarketerDescription & ", " &
                                                     PalletNumber & ", " &
                                                     Weight & ", " &
                                                     SupplierCode & " FROM dbo.vw_StatementOfConformity"

        Public Shared Function ToArray() As String()

            ' Returns the column names in the same order as ListAsDataTableColumnIndex, so
            ' position 4 is Weight in both.
            Return {OrderId, OrderNumber, MarketerDescription, PalletNumber, Weight, SupplierCode}

        End Function

    End Class

End Class
