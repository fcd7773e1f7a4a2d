' Defines the filtering, column-name and query layer for the dbo.vw_PaymentAccountInvoices view,
' reading rows through a system-arguments object and a database transaction supplied by the
' caller. A caller builds a FilterArguments instance, sets filters through its properties, and
' passes it to ListAsDataTable. ListAsDataTable turns those filters into a where clause, selects
' every view column except Amount, sums Amount, and groups by all the other columns. FieldNames
' holds the column-name strings that the filter properties, the plain select text and ToArray
' share. ListAsDataTableColumnIndex gives the position of each column in the returned DataTable.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports DorleZa.Models

''' <summary>
''' An instance only carries the system arguments and transaction given to its constructor, and
''' ListAsDataTable uses both. The nested classes and the enum need no instance.
''' </summary>
<DataContract>
Public Class vw_PaymentAccountInvoices

    ''' <summary>
    ''' Set only by the constructor and handed unchanged to CreateCommand and ExecuteDataTable on
    ''' every ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set only by the constructor and passed to both CreateCommand and ExecuteDataTable, so the
    ''' command and its execution receive the same caller-owned transaction.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' This is the table key in every GetFilterValue, SetFilter and SetDateRange call and in the
    ''' RadPropertyKey attribute, so filter entries made here are all filed under this one name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PaymentAccountInvoices"

    ''' <summary>
    ''' Translates a property name into the column name used in filter expressions by matching
    ''' m.Name against a fixed list of twenty names. Only the name is read, so any MemberInfo with a
    ''' listed name resolves, whatever type declares it.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim v As String
        Select Case m.Name
            Case "PaymentAccountId" : v = "PaymentAccountId"
            Case "PaymentAccountCode" : v = "PaymentAccountCode"
            Case "PaymentAccountDescription" : v = "PaymentAccountDescription"
            ' This is the one entry whose result differs from its input. The property is
            ' PaymentRunId, but the column is spelled PaymentRunID, matching
            ' FieldNames.PaymentRunId and the SQL text.
            Case "PaymentRunId" : v = "PaymentRunID"
            Case "PaymentRunNumber" : v = "PaymentRunNumber"
            Case "InvoiceDate" : v = "InvoiceDate"
            Case "Exported" : v = "Exported"
            Case "Emailed" : v = "Emailed"
            Case "PaymentTypeId" : v = "PaymentTypeId"
            Case "PaymentTypeCode" : v = "PaymentTypeCode"
            Case "PaymentTypeDescription" : v = "PaymentTypeDescription"
            Case "PaymentInvoiceId" : v = "PaymentInvoiceId"
            Case "PaymentAccountPaymentId" : v = "PaymentAccountPaymentId"
            Case "Selected" : v = "Selected"
            Case "PaymentGroupId" : v = "PaymentGroupId"
            Case "PaymentGroupCode" : v = "PaymentGroupCode"
            Case "PaymentGroupDescription" : v = "PaymentGroupDescription"
            Case "InvoiceNumber" : v = "InvoiceNumber"
            Case "IsZeroPriced" : v = "IsZeroPriced"
            Case "Amount" : v = "Amount"
            ' Any name outside the twenty view columns throws, including this class's own members
            ' such as TableName or ToString, so a new view column must be added here as well as to
            ' FieldNames.
            Case Else : Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select

        Return v
    End Function

    ''' <summary>
    ''' Always returns the type name, "vw_PaymentAccountInvoices", whatever the instance holds.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Each property reads or writes one filter entry keyed by TABLE_NAME and a FieldNames
    ''' constant, with the optional arithOperator index choosing the comparison, which defaults to
    ''' "=". For example, args.Amount("&gt;") = 100D passes "&gt;" and 100 with DbType.Decimal to
    ''' SetFilter for the Amount column.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' An empty constructor. Filters exist only once properties are set.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' PaymentAccountId is the only property carrying DisplayName and RadPropertyKey. The key
        ''' attribute ties it to this view's PaymentAccountId column.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentAccountId)>
        Property PaymentAccountId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The third argument, 0, is the fallback value handed to GetFilterValue for
                ' integer filters.
                Return GetFilterValue(Of Integer)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentAccountId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list properties are write-only, so a list filter cannot be read back through this
        ''' class. The setter passes the list together with the extra name "PaymentAccountIds" twice
        ''' to the SetFilter overload that takes a list.
        ''' </summary>
        WriteOnly Property PaymentAccountIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator, "PaymentAccountIds", "PaymentAccountIds")
            End Set
        End Property
        ''' <summary>
        ''' Text filters are sent as DbType.AnsiString, and "" is the fallback value given to
        ''' GetFilterValue.
        ''' </summary>
        Property PaymentAccountCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentAccountCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentAccountCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property PaymentAccountDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentAccountDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentAccountDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' FieldNames.PaymentRunId holds "PaymentRunID", so this filter targets the column by its
        ''' SQL spelling even though the property name differs in case.
        ''' </summary>
        Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentRunId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentRunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list counterpart of PaymentRunId. It writes to the same PaymentRunID column under
        ''' the extra name "PaymentRunIds".
        ''' </summary>
        WriteOnly Property PaymentRunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentRunId, DbType.Int32, value, arithOperator, "PaymentRunIds", "PaymentRunIds")
            End Set
        End Property
        Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentRunNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentRunNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date filters use DbType.DateTime, and Date.MinValue is the fallback handed to
        ''' GetFilterValue.
        ''' </summary>
        Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.InvoiceDate, Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds to SetDateRange on the InvoiceDate column in one call, instead of two
        ''' InvoiceDate assignments. A single indexed property holds one operator and value per
        ''' call.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.InvoiceDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Boolean filters use DbType.Boolean, and False is the fallback handed to GetFilterValue.
        ''' </summary>
        Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.Exported, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.Exported, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Property Emailed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.Emailed, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.Emailed, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Property PaymentTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the PaymentTypeId column with a list, under the extra name "PaymentTypeIds".
        ''' </summary>
        WriteOnly Property PaymentTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentTypeId, DbType.Int32, value, arithOperator, "PaymentTypeIds", "PaymentTypeIds")
            End Set
        End Property
        Property PaymentTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentTypeCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property PaymentTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentTypeDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentInvoiceId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentInvoiceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the PaymentInvoiceId column with a list, under the extra name
        ''' "PaymentInvoiceIds".
        ''' </summary>
        WriteOnly Property PaymentInvoiceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentInvoiceId, DbType.Int32, value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
            End Set
        End Property
        Property PaymentAccountPaymentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentAccountPaymentId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentAccountPaymentId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the PaymentAccountPaymentId column with a list, under the extra name
        ''' "PaymentAccountPaymentIds".
        ''' </summary>
        WriteOnly Property PaymentAccountPaymentIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentAccountPaymentId, DbType.Int32, value, arithOperator, "PaymentAccountPaymentIds", "PaymentAccountPaymentIds")
            End Set
        End Property
        Property Selected(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.Selected, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.Selected, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Property PaymentGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentGroupId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the PaymentGroupId column with a list, under the extra name "PaymentGroupIds".
        ''' </summary>
        WriteOnly Property PaymentGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentGroupId, DbType.Int32, value, arithOperator, "PaymentGroupIds", "PaymentGroupIds")
            End Set
        End Property
        Property PaymentGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentGroupCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property PaymentGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentGroupDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.PaymentGroupDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.InvoiceNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' IsZeroPriced can be filtered on, and ListAsDataTable both selects it and groups by it.
        ''' </summary>
        Property IsZeroPriced(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.IsZeroPriced, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.IsZeroPriced, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Amount is filtered per view row. SQL applies WHERE before GROUP BY, so a condition built
        ''' here selects individual rows before ListAsDataTable sums them and does not test the
        ''' summed totals.
        ''' </summary>
        Property Amount(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.Amount, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_PaymentAccountInvoices.TABLE_NAME, vw_PaymentAccountInvoices.FieldNames.Amount, DbType.Decimal, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants shared by the filter properties, GetPropertysFieldName and ToArray.
    ''' Each value must match the view's column spelling, as in PaymentRunID.
    ''' </summary>
    Public Class FieldNames
        Public Const PaymentAccountId As String = "PaymentAccountId"
        Public Const PaymentAccountCode As String = "PaymentAccountCode"
        Public Const PaymentAccountDescription As String = "PaymentAccountDescription"
        Public Const PaymentRunId As String = "PaymentRunID"
        Public Const PaymentRunNumber As String = "PaymentRunNumber"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Exported As String = "Exported"
        Public Const Emailed As String = "Emailed"
        Public Const PaymentTypeId As String = "PaymentTypeId"
        Public Const PaymentTypeCode As String = "PaymentTypeCode"
        Public Const PaymentTypeDescription As String = "PaymentTypeDescription"
        Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
        Public Const PaymentAccountPaymentId As String = "PaymentAccountPaymentId"
        Public Const Selected As String = "Selected"
        Public Const PaymentGroupId As String = "PaymentGroupId"
        Public Const PaymentGroupCode As String = "PaymentGroupCode"
        Public Const PaymentGroupDescription As String = "PaymentGroupDescription"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const IsZeroPriced As String = "IsZeroPriced"
        Public Const Amount As String = "Amount"
        ''' <summary>
        ''' A plain select of all twenty columns with no SUM or GROUP BY, so unlike ListAsDataTable
        ''' it returns one result row per view row.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentAccountId, PaymentAccountCode, PaymentAccountDescription, PaymentRunID, PaymentRunNumber, InvoiceDate, Exported, Emailed, PaymentTypeId, PaymentTypeCode, PaymentTypeDescription, PaymentInvoiceId, PaymentAccountPaymentId, Selected, PaymentGroupId, PaymentGroupCode, PaymentGroupDescription, InvoiceNumber, IsZeroPriced, Amount FROM dbo.vw_PaymentAccountInvoices"

        ''' <summary>
        ''' Builds a new array on each call, in the same order as ListAsDataTableColumnIndex, so
        ''' element 19 is "Amount" and element 3 is "PaymentRunID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PaymentAccountId, PaymentAccountCode, PaymentAccountDescription, PaymentRunId, PaymentRunNumber, InvoiceDate, Exported, Emailed, PaymentTypeId, PaymentTypeCode, PaymentTypeDescription, PaymentInvoiceId, PaymentAccountPaymentId, Selected, PaymentGroupId, PaymentGroupCode, PaymentGroupDescription, InvoiceNumber, IsZeroPriced, Amount}
        End Function
    End Class

    ''' <summary>
    ''' Returns one row for each distinct combination of the nineteen non-Amount columns, with
    ''' Amount summed across the matching view rows. For example, two view rows that agree on all
    ''' nineteen columns, with amounts 10.00 and 5.50, come back as one row with Amount 15.50.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim whereClause As String
        ' Left empty, so this method asks CreateCommand for no ordering, and callers must not rely
        ' on row order.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        'Create the Where clause and Select statement
        whereClause = CreateWhereFromArrayList(filterArgs)

        ' The SELECT is built in the same column order as ListAsDataTableColumnIndex. Inserting or
        ' moving a column here shifts every later index.
        Dim sqlSelect As String = String.Empty
        sqlSelect = "SELECT "
        ' Each column is qualified with dbo.vw_PaymentAccountInvoices, so the text matches the
        ' qualified names in the GROUP BY.
        sqlSelect = sqlSelect & " dbo.vw_PaymentAccountInvoices.PaymentAccountId, dbo.vw_PaymentAccountInvoices.PaymentAccountCode, dbo.vw_PaymentAccountInvoices.PaymentAccountDescription"
        sqlSelect = sqlSelect & ", dbo.vw_PaymentAccountInvoices.PaymentRunID, dbo.vw_PaymentAccountInvoices.PaymentRunNumber, dbo.vw_PaymentAccountInvoices.InvoiceDate"
        sqlSelect = sqlSelect & ", dbo.vw_PaymentAccountInvoices.Exported, dbo.vw_PaymentAccountInvoices.Emailed, dbo.vw_PaymentAccountInvoices.PaymentTypeId"
        sqlSelect = sqlSelect & ", dbo.vw_PaymentAccountInvoices.PaymentTypeCode, dbo.vw_PaymentAccountInvoices.PaymentTypeDescription, dbo.vw_PaymentAccountInvoices.PaymentInvoiceId"
        sqlSelect = sqlSelect & ", dbo.vw_PaymentAccountInvoices.PaymentAccountPaymentId, dbo.vw_PaymentAccountInvoices.Selected, dbo.vw_PaymentAccountInvoices.PaymentGroupId"
        sqlSelect = sqlSelect & ", dbo.vw_PaymentAccountInvoices.PaymentGroupCode, dbo.vw_PaymentAccountInvoices.PaymentGroupDescription, dbo.vw_PaymentAccountInvoices.InvoiceNumber"
        sqlSelect = sqlSelect & ", dbo.vw_PaymentAccountInvoices.IsZeroPriced"
        ' Amount is the only aggregated column. IsZeroPriced is in both the SELECT and the
        ' GROUP BY, so the columns follow the order of ListAsDataTableColumnIndex.
        sqlSelect = sqlSelect & ", SUM(dbo.vw_PaymentAccountInvoices.Amount) AS Amount FROM dbo.vw_PaymentAccountInvoices"
        Dim dt As DataTable
        ' SQL requires every non-aggregated SELECT column to appear in the GROUP BY. A column
        ' added to sqlSelect but not here makes the query fail when it runs.
        groupBy = " GROUP BY dbo.vw_PaymentAccountInvoices.PaymentAccountId, dbo.vw_PaymentAccountInvoices.PaymentAccountCode, dbo.vw_PaymentAccountInvoices.PaymentAccountDescription"
        groupBy = groupBy & ", dbo.vw_PaymentAccountInvoices.PaymentRunID, dbo.vw_PaymentAccountInvoices.PaymentRunNumber, dbo.vw_PaymentAccountInvoices.InvoiceDate"
        groupBy = groupBy & ", dbo.vw_PaymentAccountInvoices.Exported, dbo.vw_PaymentAccountInvoices.Emailed, dbo.vw_PaymentAccountInvoices.PaymentTypeId"
        groupBy = groupBy & ", dbo.vw_PaymentAccountInvoices.PaymentTypeCode, dbo.vw_PaymentAccountInvoices.PaymentTypeDescription, dbo.vw_PaymentAccountInvoices.PaymentInvoiceId"
        groupBy = groupBy & ", dbo.vw_PaymentAccountInvoices.PaymentAccountPaymentId, dbo.vw_PaymentAccountInvoices.Selected, dbo.vw_PaymentAccountInvoices.PaymentGroupId"
        groupBy = groupBy & ", dbo.vw_PaymentAccountInvoices.PaymentGroupCode, dbo.vw_PaymentAccountInvoices.PaymentGroupDescription, dbo.vw_PaymentAccountInvoices.InvoiceNumber"
        groupBy = groupBy & ", dbo.vw_PaymentAccountInvoices.IsZeroPriced"
        Try
            'Get the data
            Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, whereClause, orderBy, groupBy)
                ' The command is executed under the same system arguments and transaction used to
                ' create it.
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
            Return dt
        Catch ex As Exception
            ' Any failure is raised again as a plain Exception that carries only the original
            ' message, so callers can catch only Exception here, not a provider-specific type.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Positions of the columns in the DataTable from ListAsDataTable. For example,
    ''' row(ListAsDataTableColumnIndex.Amount) reads column 19, the summed amount. The values must
    ''' track the SELECT order above.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PaymentAccountId = 0
        PaymentAccountCode = 1
        PaymentAccountDescription = 2
        PaymentRunId = 3
        PaymentRunNumber = 4
        InvoiceDate = 5
        Exported = 6
        Emailed = 7
        PaymentTypeId = 8
        PaymentTypeCode = 9
        PaymentTypeDescription = 10
        PaymentInvoiceId = 11
        PaymentAccountPaymentId = 12
        Selected = 13
        PaymentGroupId = 14
        PaymentGroupCode = 15
        PaymentGroupDescription = 16
        InvoiceNumber = 17
        IsZeroPriced = 18
        Amount = 19
    End Enum

    ''' <summary>
    ''' Stores the arguments without checking them. ListAsDataTable passes both on to CreateCommand
    ''' and ExecuteDataTable on every call.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
