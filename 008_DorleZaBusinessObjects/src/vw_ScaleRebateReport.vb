' Reads rows of the dbo.vw_ScaleRebateReport view into a DataTable, narrowed by typed filter
' criteria. Callers fill a FilterArguments object, whose setters record each criterion under the
' view name, a column, a DbType and a comparison operator. They then pass it to ListAsDataTable,
' which turns the criteria into a WHERE clause with Torvovia.Core.Data and runs the query. The
' query uses the system arguments and optional transaction captured by the constructor.
' FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName all list the same fourteen
' columns in the same order, so a change to the view's columns has to be made in each of them and
' in both SELECT strings.
Imports Torvovia.Core
Imports System.Data.Common
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract()> _
Public Class vw_ScaleRebateReport
    ''' <summary>
    ''' Set once in the constructor and handed unchanged to every CreateCommand and ExecuteDataTable
    ''' call, so all queries from one instance share the same settings and, when one was given, the
    ''' caller's transaction.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Serves as the table key for every filter recorded in FilterArguments and matches the view
    ''' named in the SELECT statements, so criteria are tied to this view's columns.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ScaleRebateReport"

    ''' <summary>
    ''' Maps a reflected member name to its view column for filter expressions. Each supported name
    ''' maps to the identical FieldNames constant, for example a member named "SupplierCode" yields
    ''' "SupplierCode". Any other name, such as "TableName", throws NotSupportedException instead of
    ''' returning a guess, so every path either assigns fieldName or leaves by exception.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "PackrunId"
                fieldName = FieldNames.PackrunId

            Case "PackrunCode"
                fieldName = FieldNames.PackrunCode

            Case "PalletId"
                fieldName = FieldNames.PalletId

            Case "PalletNumber"
                fieldName = FieldNames.PalletNumber

            Case "ExternalLoadNumber"
                fieldName = FieldNames.ExternalLoadNumber

            Case "SupplierId"
                fieldName = FieldNames.SupplierId

            Case "SupplierCode"
                fieldName = FieldNames.SupplierCode

            Case "SupplierDescription"
                fieldName = FieldNames.SupplierDescription

            Case "AccountingCode"
                fieldName = FieldNames.AccountingCode

            Case "HarvestEventId"
                fieldName = FieldNames.HarvestEventId

            Case "HarvestEventPickDateId"
                fieldName = FieldNames.HarvestEventPickDateId

            Case "PickDateStart"
                fieldName = FieldNames.PickDateStart

            Case "PickDateEnd"
                fieldName = FieldNames.PickDateEnd

            Case "TotalBinsForRun"
                fieldName = FieldNames.TotalBinsForRun

            ' New columns must be added as a Case here; otherwise filter expressions that use them
            ' end up in this exception.
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName
    End Function

    ''' <summary>
    ''' Each property's getter reads back a stored criterion, returning 0, "" or Nothing when none
    ''' is set. Its setter records the criterion through SetFilter. The optional arithOperator index
    ''' lets a caller choose the comparison, for example filter.SupplierId("&gt;") = 5, and defaults
    ''' to equality.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' PackrunId is the only property in this class that carries these attributes linking it to
        ''' the view and column.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PackrunId")> _
            <System.ComponentModel.DisplayName("False")> _
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only, because a list criterion has no single value to read back. It targets the
        ''' same PackrunId column as the scalar property and passes the extra "PackrunIds" names
        ''' through to SetFilter for its multi-value handling.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns "" rather than Nothing when no PackrunCode filter is set, so callers
                ' cannot tell an unset filter from one set to an empty string by this value alone.
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackrunCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as PackrunIds, recording a multi-value criterion on the PalletId column.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ExternalLoadNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ExternalLoadNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as PackrunIds, recording a multi-value criterion on the SupplierId column.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AccountingCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "AccountingCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HarvestEventId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HarvestEventId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HarvestEventId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as PackrunIds, recording a multi-value criterion on the HarvestEventId
        ''' column.
        ''' </summary>
        Public WriteOnly Property HarvestEventIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "HarvestEventId", DbType.Int32, value, arithOperator, "HarvestEventIds", "HarvestEventIds")
            End Set
        End Property

        Public Property HarvestEventPickDateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HarvestEventPickDateId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HarvestEventPickDateId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as PackrunIds, recording a multi-value criterion on the
        ''' HarvestEventPickDateId column.
        ''' </summary>
        Public WriteOnly Property HarvestEventPickDateIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "HarvestEventPickDateId", DbType.Int32, value, arithOperator, "HarvestEventPickDateIds", "HarvestEventPickDateIds")
            End Set
        End Property

        Public Property PickDateStart(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' In Visual Basic, Nothing as a Date default becomes Date.MinValue, so an unset
                ' filter reads back as that minimum date rather than null.
                Return GetFilterValue(Of Date)(TABLE_NAME, "PickDateStart", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "PickDateStart", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from/to pair on PickDateStart through SetDateRange instead of a single value
        ''' with one operator.
        ''' </summary>
        Public Sub PickDateStartRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PickDateStart", fromDate, toDate)
        End Sub

        Public Property PickDateEnd(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "PickDateEnd", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "PickDateEnd", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from/to pair on PickDateEnd in the same way as PickDateStartRangeSet.
        ''' </summary>
        Public Sub PickDateEndRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PickDateEnd", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' An integer column with no list setter, so it can be filtered only by one value and
        ''' operator at a time.
        ''' </summary>
        Public Property TotalBinsForRun(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TotalBinsForRun", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TotalBinsForRun", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Each constant's text equals its column name, so it can be used directly in SQL or as a
    ''' DataTable column name.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const AccountingCode As String = "AccountingCode"
        Public Const HarvestEventId As String = "HarvestEventId"
        Public Const HarvestEventPickDateId As String = "HarvestEventPickDateId"
        Public Const PickDateStart As String = "PickDateStart"
        Public Const PickDateEnd As String = "PickDateEnd"
        Public Const TotalBinsForRun As String = "TotalBinsForRun"
        ''' <summary>
        ''' Lists the same columns in the same order as ListAsDataTable, but unqualified by the view
        ''' name.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " _
             & "PackrunId, " _
             & "PackrunCode, " _
             & "PalletId, " _
             & "PalletNumber, " _
             & "ExternalLoadNumber, " _
             & "SupplierId, " _
             & "SupplierCode, " _
             & "SupplierDescription, " _
             & "AccountingCode, " _
             & "HarvestEventId, " _
             & "HarvestEventPickDateId, " _
             & "PickDateStart, " _
             & "PickDateEnd, " _
             & "TotalBinsForRun " _
             & "FROM dbo.vw_ScaleRebateReport"

        ''' <summary>
        ''' New String(13) gives upper bound 13, which is fourteen elements, in the order of
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
             Return New String(13) {PackrunId, PackrunCode, PalletId, PalletNumber, ExternalLoadNumber, SupplierId, SupplierCode, SupplierDescription, AccountingCode, HarvestEventId, HarvestEventPickDateId, PickDateStart, PickDateEnd, TotalBinsForRun}
        End Function

    End Class

    ''' <summary>
    ''' Values follow the column order of the SELECT in ListAsDataTable, so
    ''' row(ListAsDataTableColumnIndex.SupplierCode) reads column 6, the SupplierCode value.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackrunId = 0
        PackrunCode = 1
        PalletId = 2
        PalletNumber = 3
        ExternalLoadNumber = 4
        SupplierId = 5
        SupplierCode = 6
        SupplierDescription = 7
        AccountingCode = 8
        HarvestEventId = 9
        HarvestEventPickDateId = 10
        PickDateStart = 11
        PickDateEnd = 12
        TotalBinsForRun = 13
    End Enum


    ''' <summary>
    ''' Returns the class name, vw_ScaleRebateReport, not any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds a fixed SELECT over all fourteen columns and asks Torvovia.Core.Data to turn
    ''' filterArgs into a WHERE clause. CreateCommand then combines the SELECT, the WHERE clause and
    ''' the filter values into a command, and ExecuteDataTable runs it. The sort and group
    ''' expressions are always passed empty, so this method adds no ordering or grouping of its own.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim dataTable As System.Data.DataTable
        Dim sortExpression As String = String.Empty
        Dim groupByExpression As String = String.Empty

        '  Create the Select & From.
        Dim sqlSelect As String = "SELECT  " _
         & "dbo.vw_ScaleRebateReport.PackrunId, " _
         & "dbo.vw_ScaleRebateReport.PackrunCode, " _
         & "dbo.vw_ScaleRebateReport.PalletId, " _
         & "dbo.vw_ScaleRebateReport.PalletNumber, " _
         & "dbo.vw_ScaleRebateReport.ExternalLoadNumber, " _
         & "dbo.vw_ScaleRebateReport.SupplierId, " _
         & "dbo.vw_ScaleRebateReport.SupplierCode, " _
         & "dbo.vw_ScaleRebateReport.SupplierDescription, " _
         & "dbo.vw_ScaleRebateReport.AccountingCode, " _
         & "dbo.vw_ScaleRebateReport.HarvestEventId, " _
         & "dbo.vw_ScaleRebateReport.HarvestEventPickDateId, " _
         & "dbo.vw_ScaleRebateReport.PickDateStart, " _
         & "dbo.vw_ScaleRebateReport.PickDateEnd, " _
         & "dbo.vw_ScaleRebateReport.TotalBinsForRun " _
         & "FROM dbo.vw_ScaleRebateReport"

        '  Create Where clause, add filters from arraylist.
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        '  Open DATA READER for DataTable.
        Try
            ' The command is disposed as soon as the DataTable has been filled. The returned table
            ' lives in memory and does not depend on the command.
            Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, sortExpression, groupByExpression)
                dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
            Return dataTable
        Catch ex As Exception
            ' Rethrows as a plain Exception carrying only the message, so callers see neither the
            ' original exception type nor its stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The transaction defaults to Nothing. Whatever is passed here is used by every
    ''' ListAsDataTable call on this instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, Optional ByVal transaction As System.Data.Common.DbTransaction = Nothing)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
