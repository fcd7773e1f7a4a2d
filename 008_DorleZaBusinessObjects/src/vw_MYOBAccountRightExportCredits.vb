' Reads credit rows from the database view dbo.vw_MYOBAccountRightExportCredits into a DataTable.
' A caller constructs the class with system arguments and a transaction, fills a FilterArguments
' instance whose properties record per-column conditions, and passes it to ListAsDataTable. That
' method turns the conditions into a WHERE clause, runs the query ordered by invoice and sort
' order, and then post-processes the rows. GetPropertysFieldName, FieldNames,
' ListAsDataTableColumnIndex and the SELECT list all describe the same 26 view columns, so adding
' or renaming a column means updating each of them together.
Imports System.Xml.Serialization
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

''' <summary>
''' Holds no row data itself; each instance carries the system arguments and transaction that
''' ListAsDataTable hands to its database and registry calls.
''' </summary>
<DataContract()> Public Class vw_MYOBAccountRightExportCredits
#Region "Private Variables"
    ''' <summary>
    ''' Shared by CreateCommand, ExecuteDataTable, the registry lookup and every Facility opened
    ''' while Job Number is filled in.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed to CreateCommand and ExecuteDataTable alongside mSysArgs; the Facility objects in
    ''' ListAsDataTable receive only mSysArgs, not this transaction.
    ''' </summary>
    Private mdbTransaction As DbTransaction
#End Region

#Region "Constants"
    ''' <summary>
    ''' Used as the table key for every SetFilter, GetFilterValue, SetDateRange and RadPropertyKey
    ''' in FilterArguments, and returned by TableName; the SELECT in ListAsDataTable spells the view
    ''' name out separately, so the two must be kept in step.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_MYOBAccountRightExportCredits"
#End Region

#Region "Field Name Properties"
    ''' <summary>
    ''' Translates a FilterArguments property, by its member name, to the view column it filters on,
    ''' e.g. NameonCard gives "Name on Card". Any member not listed, including the list setters Ids
    ''' and SourceFacilityIds, throws NotSupportedException, so a new filter property needs a case
    ''' here before it can be used in a filter expression.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "Id" : Return "Id"
            Case "AccountName" : Return "Account Name"
            Case "AccountNumber" : Return "Account Number"
            Case "NameonCard" : Return "Name on Card"
            Case "RawTaxAmount" : Return "RawTaxAmount"
            Case "TaxAmount" : Return "TaxAmount"
            Case "InvoiceNo" : Return "Invoice No"
            Case "TermsPaymentisdue" : Return "Terms Payment is due"
            Case "CustomerPo" : Return "Customer PO"
            Case "TaxCode" : Return "Tax Code"
            Case "AccountNo" : Return "Account No"
            Case "RawAmount" : Return "RawAmount"
            Case "Amount" : Return "Amount"
            Case "Description" : Return "Description"
            Case "Inclusive" : Return "Inclusive"
            Case "RawJournalMemo" : Return "RawJournalMemo"
            Case "JournalMemo" : Return "JournalMemo"
            Case "JobNumber" : Return "Job Number"
            Case "SortOrder" : Return "SortOrder"
            ' Here the property name and the column name share no words: the view column is plain
            ' Date.
            Case "SundryCostTypeDate" : Return "Date"
            Case "SourceFacilityId" : Return "SourceFacilityId"
            Case "RawQuantity" : Return "RawQuantity"
            Case "Quantity" : Return "Quantity"
            Case "ProductCode" : Return "ProductCode"
            Case "RawUnitPrice" : Return "RawUnitPrice"
            Case "UnitPrice" : Return "UnitPrice"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "ToString Override"
    ''' <summary>
    ''' Returns only the class name, never row content or filter state.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
#End Region

#Region "Properties"
    ''' <summary>
    ''' Always returns TABLE_NAME; the value does not vary per instance.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region "List As DataTable"
    ''' <summary>
    ''' Builds the full query, lets the filter decide the WHERE clause, and returns the rows with
    ''' SortOrder dropped and, when the registry setting calls for it, Job Number replaced per row.
    ''' The returned table keeps the SELECT columns minus SortOrder, so 25 columns remain.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSql As String
        Dim sWhere As String
        Dim sOrderBy As String = String.Empty
        ' Stays empty because this query is never grouped, but CreateCommand still takes a
        ' group-by argument.
        Dim sGroupBy As String = String.Empty

        Dim dt As DataTable
        ' Every column is listed explicitly, in the same order as FieldNames.ToArray and
        ' ListAsDataTableColumnIndex; names containing spaces are wrapped in square brackets.
        sSql = "SELECT  dbo.vw_MYOBAccountRightExportCredits.Id, " &
            "dbo.vw_MYOBAccountRightExportCredits.[Account Name], " &
               "dbo.vw_MYOBAccountRightExportCredits.[Account Number], " &
               "dbo.vw_MYOBAccountRightExportCredits.[Name on Card], " &
               "dbo.vw_MYOBAccountRightExportCredits.RawTaxAmount, " &
               "dbo.vw_MYOBAccountRightExportCredits.TaxAmount, " &
               "dbo.vw_MYOBAccountRightExportCredits.[Invoice No], " &
               "dbo.vw_MYOBAccountRightExportCredits.[Terms Payment is due], " &
               "dbo.vw_MYOBAccountRightExportCredits.[Customer PO], " &
               "dbo.vw_MYOBAccountRightExportCredits.[Tax Code], " &
               "dbo.vw_MYOBAccountRightExportCredits.[Account No], " &
               "dbo.vw_MYOBAccountRightExportCredits.RawAmount, " &
               "dbo.vw_MYOBAccountRightExportCredits.Amount, " &
               "dbo.vw_MYOBAccountRightExportCredits.Description, " &
               "dbo.vw_MYOBAccountRightExportCredits.Inclusive, " &
               "dbo.vw_MYOBAccountRightExportCredits.RawJournalMemo, " &
               "dbo.vw_MYOBAccountRightExportCredits.JournalMemo, " &
               "dbo.vw_MYOBAccountRightExportCredits.[Job Number], " &
               "dbo.vw_MYOBAccountRightExportCredits.SortOrder, " &
               "dbo.vw_MYOBAccountRightExportCredits.Date, " &
               "dbo.vw_MYOBAccountRightExportCredits.SourceFacilityId, " &
               "dbo.vw_MYOBAccountRightExportCredits.RawQuantity, " &
               "dbo.vw_MYOBAccountRightExportCredits.Quantity, " &
               "dbo.vw_MYOBAccountRightExportCredits.ProductCode, " &
               "dbo.vw_MYOBAccountRightExportCredits.RawUnitPrice, " &
               "dbo.vw_MYOBAccountRightExportCredits.UnitPrice " &
           "FROM dbo.vw_MYOBAccountRightExportCredits"

        ' The WHERE text comes from the conditions set on filterArgs; the same filterArgs is also
        ' passed to CreateCommand below.
        sWhere = CreateWhereFromArrayList(filterArgs)
        ' Rows for one invoice come out together, with sortorder fixing line order inside each
        ' invoice; the ordering happens in SQL, before the SortOrder column is removed below.
        sOrderBy = "ORDER BY dbo.vw_MYOBAccountRightExportCredits.[Invoice No] ASC, sortorder ASC"

        Try
            ' The Using block disposes the command as soon as the table is filled; the DataTable
            ' outlives it.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs _
                                                              , sSql, sWhere, sOrderBy, sGroupBy)

                ' Runs with the same system arguments and transaction that were used to build the
                ' command.
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' SortOrder is needed only for the ORDER BY, so it is dropped from the output; the
            ' Contains check keeps Remove from throwing if the column is absent, and removing a
            ' column leaves the row order unchanged.
            If dt.Columns.Contains("SortOrder") Then dt.Columns.Remove("SortOrder")

            ' The registry is read once per call, not once per row.
            Dim reg = Registry.AppReg(mSysArgs)
            ' Only a DefaultJobNumberId of exactly 2 turns on the per-row replacement; any other
            ' value leaves Job Number as the view returned it.
            Dim UsingJobNumbers As Boolean = reg.DefaultJobNumberId = 2
            ' When UsingJobNumbers is False the loop passes over the rows without changing
            ' anything; with an empty result it does not run at all.
            For Each rowx As DataRow In dt.Rows
                If UsingJobNumbers Then
                    ' A new Facility is created and opened for every row, so a 50-row result makes
                    ' 50 OpenRecord calls even when several rows share the same SourceFacilityId.
                    With New Facility(mSysArgs)
                        .OpenRecord(rowx("SourceFacilityId"))
                        ' Overwrites the view's Job Number with the facility's IpNumber;
                        ' SourceFacilityId is still present at this point because only SortOrder
                        ' was removed.
                        rowx("Job Number") = .IpNumber
                    End With
                End If
            Next

            Return dt
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message; the original
            ' exception type, inner exception and stack trace are not passed on.
            Throw New Exception(ex.Message)
        End Try
    End Function
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Both arguments are stored as given and used by every later ListAsDataTable call on this
    ''' instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region

#Region "FilterArguments Class"
    ''' <summary>
    ''' Collects column conditions for ListAsDataTable. Each property stores or reads one condition
    ''' keyed by TABLE_NAME and the view column name, with a DbType and an operator that defaults to
    ''' "="; e.g. setting AccountName("&lt;&gt;") = "X" records a not-equal condition on Account
    ''' Name.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Filters on the integer Id column; the operator matters only to the setter, and the
        ''' getter ignores it.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "Id")>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Id")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only: hands a whole list to SetFilter against the same Id column, with "Ids"
        ''' passed as both extra name arguments; with no getter, the list cannot be read back
        ''' through this property.
        ''' </summary>
        Public WriteOnly Property Ids(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator, "Ids", "Ids")
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Account Name")>
        Public Property AccountName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Account Name")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Account Name", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Account Number")>
        Public Property AccountNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Account Number")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Account Number", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Name on Card")>
        Public Property NameonCard(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Name on Card")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Name on Card", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The Raw properties filter on numeric columns (Decimal here), while their plain
        ''' counterparts such as TaxAmount are filtered as AnsiString text.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "RawTaxAmount")>
        Public Property RawTaxAmount(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "RawTaxAmount")
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "RawTaxAmount", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' TaxAmount is compared as text, so range operators follow string order, in which "10.00"
        ''' sorts before "9.00"; RawTaxAmount compares numerically instead.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "TaxAmount")>
        Public Property TaxAmount(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TaxAmount")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TaxAmount", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Invoice No")>
        Public Property InvoiceNo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Invoice No")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Invoice No", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Terms Payment is due")>
        Public Property TermsPaymentisdue(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Terms Payment is due")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Terms Payment is due", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Customer PO")>
        Public Property CustomerPo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Customer PO")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Customer PO", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Tax Code")>
        Public Property TaxCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Tax Code")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Tax Code", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Account No")>
        Public Property AccountNo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Account No")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Account No", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "RawAmount")>
        Public Property RawAmount(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "RawAmount")
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "RawAmount", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Like TaxAmount, Amount filters as AnsiString text, so "&gt;" and "&lt;" compare
        ''' character by character rather than by value.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Amount")>
        Public Property Amount(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Amount")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Amount", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Description")>
        Public Property Description(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Description")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Description", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Inclusive")>
        Public Property Inclusive(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Inclusive")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Inclusive", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "RawJournalMemo")>
        Public Property RawJournalMemo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "RawJournalMemo")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "RawJournalMemo", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "JournalMemo")>
        Public Property JournalMemo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "JournalMemo")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "JournalMemo", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Job Number")>
        Public Property JobNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Job Number")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Job Number", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' SortOrder can still be filtered on even though ListAsDataTable drops the column from its
        ''' result.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "SortOrder")>
        Public Property SortOrder(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SortOrder")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SortOrder", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The property name differs from the column: it filters the view's Date column as
        ''' DbType.DateTime.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Date")>
        Public Property SundryCostTypeDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "Date")
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "Date", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on the Date column through SetDateRange instead of a
        ''' single-operator condition.
        ''' </summary>
        Public Sub SundryCostTypeDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "Date", fromDate, toDate)
        End Sub
        <RadPropertyKey(TABLE_NAME, "SourceFacilityId")>
        Public Property SourceFacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SourceFacilityId")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Like Ids, writes a list condition, here on SourceFacilityId, with "SourceFacilityIds" as
        ''' both extra name arguments.
        ''' </summary>
        Public WriteOnly Property SourceFacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' RawQuantity filters as Int32, so only whole-number quantities can be compared here;
        ''' Quantity below is the text filter.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "RawQuantity")>
        Public Property RawQuantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "RawQuantity")
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "RawQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "Quantity")>
        Public Property Quantity(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Quantity")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Quantity", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "ProductCode")>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' RawUnitPrice is the Decimal filter; UnitPrice below compares as text.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "RawUnitPrice")>
        Public Property RawUnitPrice(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "RawUnitPrice")
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "RawUnitPrice", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(TABLE_NAME, "UnitPrice")>
        Public Property UnitPrice(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "UnitPrice")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "UnitPrice", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
    End Class
#End Region


#Region "FieldNames Class"
    ''' <summary>
    ''' Column-name constants usable as DataTable column keys; each value equals the one
    ''' GetPropertysFieldName returns for the member of the same name.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "Id"
        Public Const AccountName As String = "Account Name"
        Public Const AccountNumber As String = "Account Number"
        Public Const NameonCard As String = "Name on Card"
        Public Const RawTaxAmount As String = "RawTaxAmount"
        Public Const TaxAmount As String = "TaxAmount"
        Public Const InvoiceNo As String = "Invoice No"
        Public Const TermsPaymentisdue As String = "Terms Payment is due"
        Public Const CustomerPo As String = "Customer PO"
        Public Const TaxCode As String = "Tax Code"
        Public Const AccountNo As String = "Account No"
        Public Const RawAmount As String = "RawAmount"
        Public Const Amount As String = "Amount"
        Public Const Description As String = "Description"
        Public Const Inclusive As String = "Inclusive"
        Public Const RawJournalMemo As String = "RawJournalMemo"
        Public Const JournalMemo As String = "JournalMemo"
        Public Const JobNumber As String = "Job Number"
        Public Const SortOrder As String = "SortOrder"
        ''' <summary>
        ''' Named after the property, not the column: the value is plain Date.
        ''' </summary>
        Public Const SundryCostTypeDate As String = "Date"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const RawQuantity As String = "RawQuantity"
        Public Const Quantity As String = "Quantity"
        Public Const ProductCode As String = "ProductCode"
        Public Const RawUnitPrice As String = "RawUnitPrice"
        Public Const UnitPrice As String = "UnitPrice"
        ''' <summary>
        ''' Names the same 26 columns in the same order as the ListAsDataTable query.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Id, Account Name, Account Number, Name on Card, RawTaxAmount, TaxAmount, Invoice No, Terms Payment is due, Customer PO, Tax Code, Account No, RawAmount, Amount, Description, Inclusive, RawJournalMemo, JournalMemo, Job Number, SortOrder, Date, SourceFacilityId, RawQuantity, Quantity, ProductCode, RawUnitPrice, UnitPrice FROM dbo.vw_MYOBAccountRightExportCredits"
        ''' <summary>
        ''' Returns the 26 names in SELECT order, SortOrder included, even though ListAsDataTable's
        ''' result no longer has that column.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {Id, AccountName, AccountNumber, NameonCard, RawTaxAmount, TaxAmount, InvoiceNo, TermsPaymentisdue, CustomerPo, TaxCode, AccountNo, RawAmount, Amount, Description, Inclusive, RawJournalMemo, JournalMemo, JobNumber, SortOrder, SundryCostTypeDate, SourceFacilityId, RawQuantity, Quantity, ProductCode, RawUnitPrice, UnitPrice}
        End Function
    End Class
#End Region

#Region "Enumerations"
    ''' <summary>
    ''' Zero-based positions of the columns in the ListAsDataTable SELECT list, from Id = 0 to
    ''' UnitPrice = 25.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        Id = 0
        AccountName = 1
        AccountNumber = 2
        NameonCard = 3
        RawTaxAmount = 4
        TaxAmount = 5
        InvoiceNo = 6
        TermsPaymentisdue = 7
        CustomerPo = 8
        TaxCode = 9
        AccountNo = 10
        RawAmount = 11
        Amount = 12
        Description = 13
        Inclusive = 14
        RawJournalMemo = 15
        JournalMemo = 16
        JobNumber = 17
        SortOrder = 18
        SundryCostTypeDate = 19
        SourceFacilityId = 20
        RawQuantity = 21
        Quantity = 22
        ProductCode = 23
        RawUnitPrice = 24
        UnitPrice = 25
    End Enum
#End Region

End Class
