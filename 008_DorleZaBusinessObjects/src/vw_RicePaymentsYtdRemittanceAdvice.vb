' Reads year-to-date payment totals from a database view and merges them into a caller's
' DataTable. FilterArguments records column filters, each with a comparison operator.
' ListAsDataTable turns those filters into a WHERE clause, sums AmountPaid per PaymentAccountId
' and PlantingId pair, and runs the command with the system arguments and transaction stored by
' the constructor. AddPaymentsYtdToDataTable is the outside entry point: it adds two decimal
' columns to the source table, has FetchPaymentsYtd build filters from a PaymentInvoice and key
' the summed result, then copies matching totals into the source rows whose Type is empty.
#Region " Imports "

Imports System.Data.Common
Imports DorleZa.BusinessObjects.FilterArgumentsExtensions
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data

#End Region


<Runtime.Serialization.DataContract()>
Public Class vw_RicePaymentsYtdRemittanceAdvice


#Region " Editable Properties "



#End Region

#Region " Constants "

    Public Const TABLE_NAME As String = "vw_RicePaymentsYtdRemittanceAdvice"

#End Region

#Region " GetPropertysFieldName "

    ''' <summary>
    ''' Maps a member to the column name used in filter expressions; for the six supported members
    ''' the column name equals the member name, and any other name throws NotSupportedException, so
    ''' a new filterable column needs its own Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "AmountPaid"
                Return "AmountPaid"
            Case "PaymentAccountId"
                Return "PaymentAccountId"
            Case "PlantingId"
                Return "PlantingId"
            Case "InvoiceDate"
                Return "InvoiceDate"
            Case "PaymentInvoiceId"
                Return "PaymentInvoiceId"
            Case "FreightChargeTypeId"
                Return "FreightChargeTypeId"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

#Region " Private Members "

    ''' <summary>
    ''' Kept from the constructor and passed to both CreateCommand and ExecuteDataTable on every
    ''' query.
    ''' </summary>
    Private mSysArgs As ISystemArguments

    ' this is a trick to flag the objcect as using transaction
    Private mdbTransaction As DbTransaction

#End Region

#Region " ToString "

    Public Overrides Function ToString() As String
        Return Me.GetType.Name

    End Function

#End Region

#Region " TableName "

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get

    End Property


#End Region

#Region " Constructors "


    ''' <summary>
    ''' The transaction may be Nothing, as FetchPaymentsYtd passes; either way it is stored and
    ''' handed unchanged to CreateCommand and ExecuteDataTable.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New()

        mSysArgs = sysArgs

        ' used in save method.
        ' (keeps stored procedures  in one transaction) when called from others
        mdbTransaction = transaction

    End Sub

#End Region

#Region " List (used in local programming) "

    ''' <summary>
    ''' Returns one row per PaymentAccountId and PlantingId pair, holding the sum of AmountPaid over
    ''' the view rows that pass the filters. The three columns come in the order AmountPaid,
    ''' PaymentAccountId, PlantingId. Filters may name columns that are not selected, such as
    ''' InvoiceDate, because WHERE is applied before grouping. Example: view rows (account 7,
    ''' planting 3, 100), (7, 3, 50) and (7, 4, 20) give two rows, 150 for (7, 3) and 20 for (7, 4).
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim selectStr As String = String.Empty
        Dim whereStr As String = String.Empty
        Dim orderByStr As String = String.Empty
        selectStr = "SELECT  " _
                  & "SUM(dbo.vw_RicePaymentsYtdRemittanceAdvice.AmountPaid) AS AmountPaid, " _
                  & "dbo.vw_RicePaymentsYtdRemittanceAdvice.PaymentAccountId, " _
                  & "dbo.vw_RicePaymentsYtdRemittanceAdvice.PlantingId" _
                  & " FROM dbo.vw_RicePaymentsYtdRemittanceAdvice"

        whereStr = CreateWhereFromArrayList(filterArgs)
        ' The GROUP BY text is passed in the last argument of CreateCommand, after an empty string
        ' for another clause. Under standard SQL grouping rules, both non-aggregated selected
        ' columns must appear here, or the query is rejected.
        orderByStr = "GROUP BY PaymentAccountId, PlantingId"
        Try

            Dim resultTable As System.Data.DataTable
            Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStr, whereStr, String.Empty, orderByStr)
                ' Allows the grouped query up to 60 seconds before the command times out.
                dbCommand.CommandTimeout = 60
                resultTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
            Return resultTable

        Catch ex As System.Exception
            ' Rethrows as a plain Exception that carries only the message. The original exception
            ' type, stack trace and inner exception are not kept, so callers can only catch
            ' System.Exception.
            Throw New System.Exception(ex.Message)

        End Try

    End Function


#End Region

#Region " FilterArguments "
    ''' <summary>
    ''' Each property setter records a filter on one view column through SetFilter, using the given
    ''' DbType and an operator that defaults to "=". Each getter reads back through GetFilterValue
    ''' with a fallback of Decimal.Zero, 0 or DateTime.MinValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
        End Sub


        ''' <summary>
        ''' Operator =, &lt;, &lt;>, 
        ''' &lt;=, >,>=,
        ''' IS, IS NOT, LIKE, 'IN'
        ''' </summary>
        ''' <value>The search value - type: decimal</value>
        <ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "AmountPaid")>
        Public Overloads Property AmountPaid(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "AmountPaid", Decimal.Zero)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "AmountPaid", System.Data.DbType.Decimal, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Operator =, &lt;, &lt;>, 
        ''' &lt;=, >,>=,
        ''' IS, IS NOT, LIKE, 'IN'
        ''' </summary>
        ''' <value>The search value - type: integer</value>
        <RadPropertyKey(TABLE_NAME, "PaymentAccountId")>
        Public Overloads Property PaymentAccountId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PaymentAccountId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PaymentAccountId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Search selected columns or fields
        ''' </summary>
        ''' <value>The array of search columns</value>
        ''' <remarks></remarks>
        Public Overloads WriteOnly Property PaymentAccountIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' The list setters target the same column as their singular property. They pass
                ' the list together with an extra name, given twice, to SetFilter, and have no
                ' getter.
                SetFilter(TABLE_NAME, "PaymentAccountId", System.Data.DbType.Int32, Value, arithOperator, "PaymentAccountIds", "PaymentAccountIds")
            End Set
        End Property


        ''' <summary>
        ''' Operator =, &lt;, &lt;>, 
        ''' &lt;=, >,>=,
        ''' IS, IS NOT, LIKE, 'IN'
        ''' </summary>
        ''' <value>The search value - type: integer</value>
        <RadPropertyKey(TABLE_NAME, "PlantingId")>
        Public Overloads Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Search selected columns or fields
        ''' </summary>
        ''' <value>The array of search columns</value>
        ''' <remarks></remarks>
        Public Overloads WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingId", System.Data.DbType.Int32, Value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        ''' <summary>
        ''' Operator =, &lt;, &lt;>, 
        ''' &lt;=, >,>=,
        ''' IS, IS NOT, LIKE, 'IN'
        ''' </summary>
        ''' <value>The search value - type: System.DateTime</value>
        <RadPropertyKey(TABLE_NAME, "InvoiceDate")>
        Public Overloads Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, "InvoiceDate", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "InvoiceDate", System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds for InvoiceDate to SetDateRange in one call, rather than setting two
        ''' operator filters by hand.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Operator =, &lt;, &lt;>, 
        ''' &lt;=, >,>=,
        ''' IS, IS NOT, LIKE, 'IN'
        ''' </summary>
        ''' <value>The search value - type: integer</value>
        <RadPropertyKey(TABLE_NAME, "PaymentInvoiceId")>
        Public Overloads Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PaymentInvoiceId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PaymentInvoiceId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Search selected columns or fields
        ''' </summary>
        ''' <value>The array of search columns</value>
        ''' <remarks></remarks>
        Public Overloads WriteOnly Property PaymentInvoiceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "PaymentInvoiceId", System.Data.DbType.Int32, Value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
            End Set
        End Property


        ''' <summary>
        ''' Operator =, &lt;, &lt;>, 
        ''' &lt;=, >,>=,
        ''' IS, IS NOT, LIKE, 'IN'
        ''' </summary>
        ''' <value>The search value - type: integer</value>
        <RadPropertyKey(TABLE_NAME, "FreightChargeTypeId")>
        Public Overloads Property FreightChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "FreightChargeTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "FreightChargeTypeId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Search selected columns or fields
        ''' </summary>
        ''' <value>The array of search columns</value>
        ''' <remarks></remarks>
        Public Overloads WriteOnly Property FreightChargeTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "FreightChargeTypeId", System.Data.DbType.Int32, Value, arithOperator, "FreightChargeTypeIds", "FreightChargeTypeIds")
            End Set
        End Property


    End Class
#End Region

#Region " Field Names "

    ''' <summary>
    ''' The constants equal the view's column names. OpenRecordSelect reads all six columns without
    ''' aggregation, unlike ListAsDataTable. ToArray returns them in the same order as
    ''' ListAsDataTableColumnIndex.
    ''' </summary>
    Public Class FieldNames

        Public Const AmountPaid As String = "AmountPaid"
        Public Const PaymentAccountId As String = "PaymentAccountId"
        Public Const PlantingId As String = "PlantingId"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
        Public Const FreightChargeTypeId As String = "FreightChargeTypeId"

        Public Const OpenRecordSelect As String = "SELECT  " _
                  & "AmountPaid, " _
                  & "PaymentAccountId, " _
                  & "PlantingId, " _
                  & "InvoiceDate, " _
                  & "PaymentInvoiceId, " _
                  & "FreightChargeTypeId" _
                  & " FROM dbo.vw_RicePaymentsYtdRemittanceAdvice"

        Public Shared Function ToArray() As String()
            Return New String() {AmountPaid,
                                 PaymentAccountId,
                                 PlantingId,
                                 InvoiceDate,
                                 PaymentInvoiceId,
                                 FreightChargeTypeId}
        End Function
    End Class
#End Region

#Region " columnNames "

    ''' <summary>
    ''' Indexes follow the order of FieldNames.ToArray, from 0 to 5. ListAsDataTable itself returns
    ''' only three columns.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        'list as datatable column Index
        AmountPaid = 0
        PaymentAccountId = 1
        PlantingId = 2
        InvoiceDate = 3
        PaymentInvoiceId = 4
        FreightChargeTypeId = 5
    End Enum
#End Region


#Region " Extension to DataTable "

    ''' <summary>
    ''' Returns an empty table with no columns when the invoice date is at or after
    ''' Constants.EmptyDateValue; the caller's Rows.Count check then returns early. Otherwise it
    ''' totals payments for the same account dated on or before this invoice, leaving out the
    ''' invoice itself. Example: for invoice 42 dated D on account 7, it sums all other invoices of
    ''' account 7 dated up to D, per planting.
    ''' </summary>
    Private Shared Function FetchPaymentsYtd(ByVal sysArgs As ISystemArguments, ByVal paymentInvoice As PaymentInvoice) As DataTable
        If paymentInvoice.InvoiceDate >= Constants.EmptyDateValue Then
            Return New DataTable
        End If
        Dim vwfilterArgs = New vw_RicePaymentsYtdRemittanceAdvice.FilterArguments
        vwfilterArgs.PaymentAccountId = paymentInvoice.PaymentAccountId
        vwfilterArgs.InvoiceDate("<=") = paymentInvoice.InvoiceDate
        ' Excludes this invoice's own payments so they are not counted as paid earlier. The ID is
        ' converted with CInt to match the Int32 filter.
        vwfilterArgs.PaymentInvoiceId("<>") = CInt(paymentInvoice.ID)
        ' Passes Nothing as the transaction, so this read is not given the caller's transaction
        ' object.
        Dim vwPymtYtd = New vw_RicePaymentsYtdRemittanceAdvice(sysArgs, Nothing)
        Dim pymtYtdTable = vwPymtYtd.ListAsDataTable(vwfilterArgs)
        ' A two-column key is what allows Rows.Find with an array of two values. GROUP BY gives
        ' each account and planting pair a single row. The key order (account, then planting) must
        ' match the order of the values passed to Find.
        pymtYtdTable.PrimaryKey = New DataColumn() {
            pymtYtdTable.Columns("PaymentAccountId"),
            pymtYtdTable.Columns("PlantingId")
        }
        Return pymtYtdTable
    End Function

    Public Shared Function AddPaymentsYtdToDataTable(ByVal sysArgs As ISystemArguments,
                                                     ByVal paymentInvoice As PaymentInvoice,
                                                     ByVal sourceTable As DataTable) As DataTable
        Dim pymtYtdTable As DataTable = Nothing
        ' Both columns are added, with a Decimal.Zero default argument, before any lookup. This
        ' way the returned table carries them even on the early return below.
        sourceTable.AddColumn(Of Decimal)("TotalAdvanced", Decimal.Zero)
        sourceTable.AddColumn(Of Decimal)("PaidYtd", Decimal.Zero)
        pymtYtdTable = FetchPaymentsYtd(sysArgs, paymentInvoice)
        If pymtYtdTable.Rows.Count = 0 Then
            Return sourceTable
        End If
        ' Only rows whose Type reads as null or empty through NzStr are updated; other rows keep
        ' their added defaults.
        For Each sourceRow As DataRow In sourceTable.AsEnumerable().Where(Function(dr) String.IsNullOrEmpty(dr.NzStr("Type")))
            ' The values go in the same order as the primary key set in FetchPaymentsYtd. When no
            ' grouped row exists for the pair, Find returns Nothing and the row is skipped.
            Dim foundRow = pymtYtdTable.Rows.Find({sourceRow.NzInt("PaymentAccountId"), sourceRow.NzInt("PlantingId")})
            If foundRow IsNot Nothing Then
                sourceRow("PaidYtd") = foundRow.NzDec("AmountPaid")
                ' TotalAdvanced is the earlier paid total plus this row's TotalToPay. Example:
                ' AmountPaid 150 and TotalToPay 40 give PaidYtd 150 and TotalAdvanced 190.
                sourceRow("TotalAdvanced") = foundRow.NzDec("AmountPaid") + sourceRow.NzDec("TotalToPay")
            End If
        Next
        Return sourceTable
    End Function

#End Region

End Class
