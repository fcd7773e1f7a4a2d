' Reads rows of the database view vw_EmptyContainerInwardsReceiptedReport into a DataTable,
' filtered by conditions the caller sets. A caller constructs the class with system arguments and
' an optional transaction, fills a FilterArguments instance through its typed properties, and
' passes it to ListAsDataTable. That method turns the filters into a WHERE clause and runs the
' query through Torvovia.Core.Data. FieldNames holds the column-name strings shared by the filter
' properties, GetPropertysFieldName and the select lists. The arguments and transaction stored by
' the constructor are reused by every query this instance runs.
Imports System.ComponentModel
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

<Runtime.Serialization.DataContract()>
Public Class vw_EmptyContainerInwardsReceiptedReport
    ''' <summary>
    ''' Passed unchanged to both CreateCommand and ExecuteDataTable in ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set only by the constructor and may be Nothing; every query from this instance receives the
    ''' same value.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction
    Public Const TABLE_NAME As String = "vw_EmptyContainerInwardsReceiptedReport"

    ''' <summary>
    ''' Maps a property's member name to its column name for filter expressions. For example, a
    ''' member named "Units" returns FieldNames.Units. Any name not listed throws
    ''' NotSupportedException, so a newly added column must also be added here before it can be used
    ''' in a filter.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "InwardsReceiptId" : Return FieldNames.InwardsReceiptId
            Case "ProduceDescription" : Return FieldNames.ProduceDescription
            Case "InwardsReceiptNumber" : Return FieldNames.InwardsReceiptNumber
            Case "ReceiptedDate" : Return FieldNames.ReceiptedDate
            Case "SupplierDescription" : Return FieldNames.SupplierDescription
            Case "EmptyContainerDescription" : Return FieldNames.EmptyContainerDescription
            Case "Units" : Return FieldNames.Units
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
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

    ''' <summary>
    ''' Each property stores or reads one filter entry keyed by TABLE_NAME and a FieldNames
    ''' constant. The optional arithOperator, which defaults to "=", is handed to SetFilter as the
    ''' comparison to apply.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False"), RadPropertyKey(TABLE_NAME, FieldNames.InwardsReceiptId)> Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The third argument, 0, is the fallback value given to GetFilterValue.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form of the filter on the same InwardsReceiptId column, so one call can
        ''' filter by several ids. It has no getter.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property


        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InwardsReceiptNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback value given to GetFilterValue for this date
                ' column.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ReceiptedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Sets a from/to pair on ReceiptedDate through SetDateRange, instead of the single
        ''' comparison the ReceiptedDate property sets.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
        End Sub

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property EmptyContainerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.EmptyContainerDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.EmptyContainerDescription, DbType.String, value, arithOperator)
            End Set
        End Property


        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Units, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Units, DbType.Int32, value, arithOperator)
            End Set
        End Property


    End Class

    Public Class FieldNames
        ' ReSharper disable MemberHidesStaticFromOuterClass
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const EmptyContainerDescription As String = "EmptyContainerDescription"
        Public Const Units As String = "Units"
        ''' <summary>
        ''' Lists the same seven columns, in the same order, as ToArray and
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, ProduceDescription, InwardsReceiptNumber, ReceiptedDate, SupplierDescription, EmptyContainerDescription, Units FROM dbo.vw_EmptyContainerInwardsReceiptedReport"

        ''' <summary>
        ''' Builds a fresh array on each call, with the columns in the same order as
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim availableFieldNames As New List(Of String)
            availableFieldNames.Add(InwardsReceiptId)
            availableFieldNames.Add(ProduceDescription)
            availableFieldNames.Add(InwardsReceiptNumber)
            availableFieldNames.Add(ReceiptedDate)
            availableFieldNames.Add(SupplierDescription)
            availableFieldNames.Add(EmptyContainerDescription)
            availableFieldNames.Add(Units)
            Return availableFieldNames.ToArray
        End Function

    End Class


    ''' <summary>
    ''' Values run from 0 to 6 and match the column order in ListAsDataTable's select clause. For
    ''' example, Units = 6 is the seventh column. Reordering either the enum or the select clause
    ''' breaks index-based reads of the returned table.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        InwardsReceiptId
        ProduceDescription
        InwardsReceiptNumber
        ReceiptedDate
        SupplierDescription
        EmptyContainerDescription
        Units
    End Enum

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Both the group-by and order-by clauses are passed empty, so ListAsDataTable adds no
        ' grouping and sets no row order of its own.
        Dim groupByClause As String = String.Empty
        Dim orderByClause As String = String.Empty
        Dim selectClause As String = "SELECT  dbo.vw_EmptyContainerInwardsReceiptedReport.InwardsReceiptId, dbo.vw_EmptyContainerInwardsReceiptedReport.ProduceDescription, dbo.vw_EmptyContainerInwardsReceiptedReport.InwardsReceiptNumber, dbo.vw_EmptyContainerInwardsReceiptedReport.ReceiptedDate, dbo.vw_EmptyContainerInwardsReceiptedReport.SupplierDescription, dbo.vw_EmptyContainerInwardsReceiptedReport.EmptyContainerDescription, dbo.vw_EmptyContainerInwardsReceiptedReport.Units FROM dbo.vw_EmptyContainerInwardsReceiptedReport"
        ' The WHERE text is built from every filter set on filterArgs. filterArgs is then passed
        ' to CreateCommand as well, together with this clause.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim rtnTable As DataTable
        Try
            ' The Using block disposes the command once the table has been filled, and the filled
            ' table is returned after that.
            Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, groupByClause, orderByClause)
                rtnTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return rtnTable
        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception carrying only the original
            ' message; the original exception type is not kept.
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' When transaction is omitted, Nothing is stored and then passed on to the Data helpers for
    ''' every query.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByVal transaction As Common.DbTransaction = Nothing)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
