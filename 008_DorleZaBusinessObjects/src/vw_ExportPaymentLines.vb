' Builds and runs a query against the database view dbo.vw_ExportPaymentLines, returning its 36
' columns as a DataTable. A caller constructs the class with system arguments and a transaction,
' fills a nested FilterArguments object by setting column properties, and passes it to
' ListAsDataTable. ListAsDataTable turns those filters into a WHERE clause through
' CreateWhereFromArrayList and executes the command on the stored transaction.
' GetPropertysFieldName, FieldNames, ToArray and the column-index enum list the same columns in
' the same order as the SELECT list, so all of them must change together when the view's columns
' change.
Imports System.Data.Common
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

''' <summary>
''' Each instance is bound to the one ISystemArguments and DbTransaction given to its constructor.
''' The 36 column names appear seven times in the same order: in the Select Case of
''' GetPropertysFieldName, the FilterArguments properties, the FieldNames constants, ToArray, the
''' enum, OpenRecordSelect and the SELECT in ListAsDataTable. A column added, removed or renamed in
''' the view needs the same edit in every one of these places.
''' </summary>
<System.Runtime.Serialization.DataContract> _
Public Class vw_ExportPaymentLines

    ''' <summary>
    ''' Table key passed as the first argument to every GetFilterValue, SetFilter and SetDateRange
    ''' call in FilterArguments, and returned by TableName. It carries no schema prefix, while both
    ''' SELECT strings name the view as dbo.vw_ExportPaymentLines.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ExportPaymentLines"

    ''' <summary>
    ''' Maps a member to the column name it filters on, matching on m.Name alone, so the member's
    ''' declaring type and kind are not checked. Every supported name maps to itself, so a member
    ''' named Total returns "Total". A name outside the 36 listed, such as Foo, reaches Case Else
    ''' and throws. The comparison is a case-sensitive string match, so "total" also throws.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PaymentInvoiceId"
                Return "PaymentInvoiceId"
            Case "InvoiceDate"
                Return "InvoiceDate"
            Case "Quantity"
                Return "Quantity"
            Case "Rate"
                Return "Rate"
            Case "SupplierId"
                Return "SupplierId"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "BankingCode"
                Return "BankingCode"
            Case "OnlineBankingDescription"
                Return "OnlineBankingDescription"
            Case "OriginatorName"
                Return "OriginatorName"
            Case "OriginatorPartyParticulars"
                Return "OriginatorPartyParticulars"
            Case "OriginatorPartyCode"
                Return "OriginatorPartyCode"
            Case "OriginatorPartyReference"
                Return "OriginatorPartyReference"
            Case "OtherPartyParticulars"
                Return "OtherPartyParticulars"
            Case "OtherPartyCode"
                Return "OtherPartyCode"
            Case "OtherPartyReference"
                Return "OtherPartyReference"
            Case "OriginatorPartyParticularsEnumId"
                Return "OriginatorPartyParticularsEnumId"
            Case "OriginatorPartyCodeEnumId"
                Return "OriginatorPartyCodeEnumId"
            Case "OriginatorPartyReferenceEnumId"
                Return "OriginatorPartyReferenceEnumId"
            Case "OtherPartyParticularsEnumId"
                Return "OtherPartyParticularsEnumId"
            Case "OtherPartyCodeEnumId"
                Return "OtherPartyCodeEnumId"
            Case "OtherPartyReferenceEnumId"
                Return "OtherPartyReferenceEnumId"
            Case "Bank"
                Return "Bank"
            Case "Branch"
                Return "Branch"
            Case "AccountNo"
                Return "AccountNo"
            Case "Suffix"
                Return "Suffix"
            Case "BankAccountName"
                Return "BankAccountName"
            Case "PaymentPoolCode"
                Return "PaymentPoolCode"
            Case "PaymentPoolDescription"
                Return "PaymentPoolDescription"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "EntityBank"
                Return "EntityBank"
            Case "EntityBranch"
                Return "EntityBranch"
            Case "EntityAccountNo"
                Return "EntityAccountNo"
            Case "EntitySuffix"
                Return "EntitySuffix"
            Case "AccountName"
                Return "AccountName"
            Case "Total"
                Return "Total"
            Case "ProductId"
                Return "ProductId"
            ' Any unlisted member name ends here, so a column added to the view cannot be used in
            ' filter expressions until a matching Case is added above.
            Case Else
                ' The exception text includes the rejected member name, so a failing filter
                ' expression reports which property it could not map.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name, so a derived class reports its own name rather than
    ''' vw_ExportPaymentLines.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME, the schema-less key used for filtering, not the dbo-qualified
    ''' name used in the queries.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Holds filter values keyed by TABLE_NAME and a column name, through the GetFilterValue,
    ''' SetFilter and SetDateRange members it inherits from BaseFilterArguments. The DefaultMember
    ''' attribute names PaymentInvoiceId as the default member that reflection reports for this
    ''' type. Each scalar property takes an optional comparison operator, defaulting to "=", so a
    ''' caller writes args.Total("&gt;=") = 100D to compare with &gt;= and args.Total = 100D to
    ''' compare with =.
    ''' </summary>
    <DefaultMember("PaymentInvoiceId")> _
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only this property carries the DisplayName and RadPropertyKey attributes; both are keyed
        ''' to this view and its PaymentInvoiceId column.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, "PaymentInvoiceId")> _
        Public Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator, so PaymentInvoiceId(">") and
                ' PaymentInvoiceId() make the same call and read the same stored value. The third
                ' argument is 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentInvoiceId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Passes DbType.Int32 together with the operator, so the column, the parameter
                ' type and the comparison are stored as one filter entry under TABLE_NAME.
                SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only, because a list of ids cannot be read back through the scalar getter. Both
        ''' this property and the scalar PaymentInvoiceId target the same column, PaymentInvoiceId.
        ''' </summary>
        Public WriteOnly Property PaymentInvoiceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Passes the whole list plus the plural name PaymentInvoiceIds twice, while the
                ' column stays PaymentInvoiceId. The scalar setter passes neither extra argument.
                SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
            End Set
        End Property

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is passed as the third argument, the DateTime counterpart of
                ' the 0 and "" passed by the other getters.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "InvoiceDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' DbType.DateTime is passed for this column; the column's time part takes part in
                ' any comparison made with the chosen operator.
                SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Set filter for daterange from fromDate until toDate
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both dates go to SetDateRange in one call under the InvoiceDate column. No operator
            ' is taken, so the kind of comparison for each end of the range is left to
            ' SetDateRange. The order of fromDate and toDate is not checked here.
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The Integer literal 0 is widened by VB to Decimal 0D to match the Decimal type
                ' argument.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Decimal)
                ' Quantity, Rate and Total are the only columns filtered as DbType.Decimal.
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierId has both a scalar property and the list property SupplierIds below, both
        ''' keyed to column SupplierId.
        ''' </summary>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Same pattern as PaymentInvoiceIds: the column name is singular and the plural
                ' property name is passed twice.
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String getters pass "" as the third argument, while the string setters below use
                ' DbType.AnsiString.
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                ' DbType.AnsiString is the non-Unicode variable-length string type of System.Data,
                ' so the value is sent as an Ansi string rather than DbType.String.
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BankingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BankingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BankingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OnlineBankingDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OnlineBankingDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OnlineBankingDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OriginatorName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OriginatorName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OriginatorName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The Originator and OtherParty text columns below follow the SupplierCode pattern
        ''' exactly. Only the column name changes, so a new text column is added by copying one of
        ''' these properties and changing the name in both calls.
        ''' </summary>
        Public Property OriginatorPartyParticulars(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OriginatorPartyParticulars", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OriginatorPartyParticulars", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OriginatorPartyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OriginatorPartyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OriginatorPartyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OriginatorPartyReference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OriginatorPartyReference", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OriginatorPartyReference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OtherPartyParticulars(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OtherPartyParticulars", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OtherPartyParticulars", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OtherPartyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OtherPartyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OtherPartyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OtherPartyReference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OtherPartyReference", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OtherPartyReference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The six ...EnumId columns are Int32 columns. Each has a scalar property and a write-only
        ''' plural property, just as the PaymentInvoiceId pair does.
        ''' </summary>
        Public Property OriginatorPartyParticularsEnumId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OriginatorPartyParticularsEnumId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OriginatorPartyParticularsEnumId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OriginatorPartyParticularsEnumIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Plural form passes OriginatorPartyParticularsEnumIds twice and column
                ' OriginatorPartyParticularsEnumId once, matching the other list setters.
                SetFilter(TABLE_NAME, "OriginatorPartyParticularsEnumId", DbType.Int32, value, arithOperator, "OriginatorPartyParticularsEnumIds", "OriginatorPartyParticularsEnumIds")
            End Set
        End Property

        Public Property OriginatorPartyCodeEnumId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OriginatorPartyCodeEnumId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OriginatorPartyCodeEnumId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OriginatorPartyCodeEnumIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The column name and the plural name must stay in step with the scalar property
                ' above; a typo here would target a different key than OriginatorPartyCodeEnumId.
                SetFilter(TABLE_NAME, "OriginatorPartyCodeEnumId", DbType.Int32, value, arithOperator, "OriginatorPartyCodeEnumIds", "OriginatorPartyCodeEnumIds")
            End Set
        End Property

        Public Property OriginatorPartyReferenceEnumId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OriginatorPartyReferenceEnumId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OriginatorPartyReferenceEnumId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OriginatorPartyReferenceEnumIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Same shape as the other list setters, keyed to column
                ' OriginatorPartyReferenceEnumId.
                SetFilter(TABLE_NAME, "OriginatorPartyReferenceEnumId", DbType.Int32, value, arithOperator, "OriginatorPartyReferenceEnumIds", "OriginatorPartyReferenceEnumIds")
            End Set
        End Property

        Public Property OtherPartyParticularsEnumId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OtherPartyParticularsEnumId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OtherPartyParticularsEnumId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OtherPartyParticularsEnumIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Same shape as the other list setters, keyed to column
                ' OtherPartyParticularsEnumId.
                SetFilter(TABLE_NAME, "OtherPartyParticularsEnumId", DbType.Int32, value, arithOperator, "OtherPartyParticularsEnumIds", "OtherPartyParticularsEnumIds")
            End Set
        End Property

        Public Property OtherPartyCodeEnumId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OtherPartyCodeEnumId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OtherPartyCodeEnumId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OtherPartyCodeEnumIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Same shape as the other list setters, keyed to column OtherPartyCodeEnumId.
                SetFilter(TABLE_NAME, "OtherPartyCodeEnumId", DbType.Int32, value, arithOperator, "OtherPartyCodeEnumIds", "OtherPartyCodeEnumIds")
            End Set
        End Property

        Public Property OtherPartyReferenceEnumId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OtherPartyReferenceEnumId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OtherPartyReferenceEnumId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OtherPartyReferenceEnumIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Same shape as the other list setters, keyed to column OtherPartyReferenceEnumId.
                SetFilter(TABLE_NAME, "OtherPartyReferenceEnumId", DbType.Int32, value, arithOperator, "OtherPartyReferenceEnumIds", "OtherPartyReferenceEnumIds")
            End Set
        End Property

        ''' <summary>
        ''' Bank, Branch, AccountNo and Suffix are separate columns from EntityBank, EntityBranch,
        ''' EntityAccountNo and EntitySuffix further down. A filter on one set does not constrain
        ''' the other.
        ''' </summary>
        Public Property Bank(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Bank", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Bank", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Branch(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Branch", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Branch", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AccountNo is a string column filtered as AnsiString, so any comparison operator passed
        ''' here applies to the text value, not a number.
        ''' </summary>
        Public Property AccountNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AccountNo", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AccountNo", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Suffix(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Suffix", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Suffix", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BankAccountName and AccountName, further down, are distinct columns; each has its own
        ''' filter key.
        ''' </summary>
        Public Property BankAccountName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BankAccountName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BankAccountName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PaymentPoolCode and PaymentPoolDescription are plain text filters, with no list form.
        ''' </summary>
        Public Property PaymentPoolCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentPoolCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PaymentPoolCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PaymentPoolDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PaymentPoolDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PaymentPoolDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The Entity-prefixed bank columns use the same AnsiString pattern as Bank through Suffix,
        ''' each with its own key.
        ''' </summary>
        Public Property EntityBank(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EntityBank", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "EntityBank", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EntityBranch(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EntityBranch", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "EntityBranch", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EntityAccountNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EntityAccountNo", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "EntityAccountNo", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EntitySuffix(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EntitySuffix", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "EntitySuffix", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AccountName uses the same AnsiString pattern, keyed to its own column, separate from
        ''' BankAccountName.
        ''' </summary>
        Public Property AccountName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AccountName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "AccountName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Total is read with the Integer literal 0 widened to Decimal. Set it with an operator,
        ''' such as Total("&gt;") = 0D, to filter by amount.
        ''' </summary>
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Total", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductId is the last column; it pairs with ProductIds below, as the other integer id
        ''' columns do.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Last of the list setters. Like the others, it passes the plural name twice and
                ' the singular column once.
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

    End Class


    ''' <summary>
    ''' String constants for the view's column names, in SELECT order, so callers can refer to
    ''' columns without literal strings. Each constant's value equals its own name.
    ''' </summary>
    Public Class FieldNames

        Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const BankingCode As String = "BankingCode"
        Public Const OnlineBankingDescription As String = "OnlineBankingDescription"
        Public Const OriginatorName As String = "OriginatorName"
        Public Const OriginatorPartyParticulars As String = "OriginatorPartyParticulars"
        Public Const OriginatorPartyCode As String = "OriginatorPartyCode"
        Public Const OriginatorPartyReference As String = "OriginatorPartyReference"
        Public Const OtherPartyParticulars As String = "OtherPartyParticulars"
        Public Const OtherPartyCode As String = "OtherPartyCode"
        Public Const OtherPartyReference As String = "OtherPartyReference"
        Public Const OriginatorPartyParticularsEnumId As String = "OriginatorPartyParticularsEnumId"
        Public Const OriginatorPartyCodeEnumId As String = "OriginatorPartyCodeEnumId"
        Public Const OriginatorPartyReferenceEnumId As String = "OriginatorPartyReferenceEnumId"
        Public Const OtherPartyParticularsEnumId As String = "OtherPartyParticularsEnumId"
        Public Const OtherPartyCodeEnumId As String = "OtherPartyCodeEnumId"
        Public Const OtherPartyReferenceEnumId As String = "OtherPartyReferenceEnumId"
        Public Const Bank As String = "Bank"
        Public Const Branch As String = "Branch"
        Public Const AccountNo As String = "AccountNo"
        Public Const Suffix As String = "Suffix"
        Public Const BankAccountName As String = "BankAccountName"
        Public Const PaymentPoolCode As String = "PaymentPoolCode"
        Public Const PaymentPoolDescription As String = "PaymentPoolDescription"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const EntityBank As String = "EntityBank"
        Public Const EntityBranch As String = "EntityBranch"
        Public Const EntityAccountNo As String = "EntityAccountNo"
        Public Const EntitySuffix As String = "EntitySuffix"
        Public Const AccountName As String = "AccountName"
        Public Const Total As String = "Total"
        Public Const ProductId As String = "ProductId"

        ''' <summary>
        ''' Lists the same 36 columns in the same order as the SELECT in ListAsDataTable, but with
        ''' unqualified column names and no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentInvoiceId, InvoiceDate, Quantity, Rate, SupplierId, SupplierCode, BankingCode, OnlineBankingDescription, OriginatorName, OriginatorPartyParticulars, OriginatorPartyCode, OriginatorPartyReference, OtherPartyParticulars, OtherPartyCode, OtherPartyReference, OriginatorPartyParticularsEnumId, OriginatorPartyCodeEnumId, OriginatorPartyReferenceEnumId, OtherPartyParticularsEnumId, OtherPartyCodeEnumId, OtherPartyReferenceEnumId, Bank, Branch, AccountNo, Suffix, BankAccountName, PaymentPoolCode, PaymentPoolDescription, SupplierDescription, EntityBank, EntityBranch, EntityAccountNo, EntitySuffix, AccountName, Total, ProductId FROM dbo.vw_ExportPaymentLines"

        ''' <summary>
        ''' Builds a new array from the constants on every call, so a caller that changes an element
        ''' does not affect the constants or other callers. It has 36 entries in SELECT order, so
        ''' returnArray(34) is "Total".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim returnArray As String() = { _
                 PaymentInvoiceId _
                , InvoiceDate _
                , Quantity _
                , Rate _
                , SupplierId _
                , SupplierCode _
                , BankingCode _
                , OnlineBankingDescription _
                , OriginatorName _
                , OriginatorPartyParticulars _
                , OriginatorPartyCode _
                , OriginatorPartyReference _
                , OtherPartyParticulars _
                , OtherPartyCode _
                , OtherPartyReference _
                , OriginatorPartyParticularsEnumId _
                , OriginatorPartyCodeEnumId _
                , OriginatorPartyReferenceEnumId _
                , OtherPartyParticularsEnumId _
                , OtherPartyCodeEnumId _
                , OtherPartyReferenceEnumId _
                , Bank _
                , Branch _
                , AccountNo _
                , Suffix _
                , BankAccountName _
                , PaymentPoolCode _
                , PaymentPoolDescription _
                , SupplierDescription _
                , EntityBank _
                , EntityBranch _
                , EntityAccountNo _
                , EntitySuffix _
                , AccountName _
                , Total _
                , ProductId _
              }
            ' The array is created inside the function, so returning it hands ownership to the
            ' caller.
            Return returnArray
        End Function

    End Class

    ''' <summary>
    ''' Members count up from 0 in the same order as the SELECT list in ListAsDataTable, so
    ''' PaymentInvoiceId is 0, Total is 34 and ProductId is 35. Inserting a column anywhere but the
    ''' end shifts every later value, so any code indexing by these values must change with it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PaymentInvoiceId
        InvoiceDate
        Quantity
        Rate
        SupplierId
        SupplierCode
        BankingCode
        OnlineBankingDescription
        OriginatorName
        OriginatorPartyParticulars
        OriginatorPartyCode
        OriginatorPartyReference
        OtherPartyParticulars
        OtherPartyCode
        OtherPartyReference
        OriginatorPartyParticularsEnumId
        OriginatorPartyCodeEnumId
        OriginatorPartyReferenceEnumId
        OtherPartyParticularsEnumId
        OtherPartyCodeEnumId
        OtherPartyReferenceEnumId
        Bank
        Branch
        AccountNo
        Suffix
        BankAccountName
        PaymentPoolCode
        PaymentPoolDescription
        SupplierDescription
        EntityBank
        EntityBranch
        EntityAccountNo
        EntitySuffix
        AccountName
        Total
        ProductId
    End Enum

#Region " Class Member Declarations "

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to CreateCommand and ExecuteDataTable on
    ''' every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The transaction given to the constructor. Every query from this instance is built and
    ''' executed with it, so the queries share its connection and isolation.
    ''' </summary>
    Private mdbTransaction As DbTransaction

#End Region

    ''' <summary>
    ''' Builds a fixed SELECT of all view columns, adds a WHERE clause derived from filterArgs, runs
    ''' it on the stored system arguments and transaction, and returns the resulting DataTable. The
    ''' order-by and the last CreateCommand argument are passed as empty strings, so the query text
    ''' itself sets no row order.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Starts as Nothing and is assigned only after ExecuteDataTable returns, so a failed call
        ' never reaches the Return below.
        Dim functionReturnValue As DataTable = Nothing
        Dim sSelect As String = ""
        Dim sWhere As String = ""
        Dim sOrderBy As String = String.Empty
        Dim sWithNoLock As String = String.Empty

        ' Columns are qualified with dbo.vw_ExportPaymentLines, and their order fixes the
        ' positions described by ListAsDataTableColumnIndex.
        sSelect = "SELECT  dbo.vw_ExportPaymentLines.PaymentInvoiceId, dbo.vw_ExportPaymentLines.InvoiceDate, dbo.vw_ExportPaymentLines.Quantity, dbo.vw_ExportPaymentLines.Rate, dbo.vw_ExportPaymentLines.SupplierId, dbo.vw_ExportPaymentLines.SupplierCode, dbo.vw_ExportPaymentLines.BankingCode, dbo.vw_ExportPaymentLines.OnlineBankingDescription, dbo.vw_ExportPaymentLines.OriginatorName, dbo.vw_ExportPaymentLines.OriginatorPartyParticulars, dbo.vw_ExportPaymentLines.OriginatorPartyCode, dbo.vw_ExportPaymentLines.OriginatorPartyReference, dbo.vw_ExportPaymentLines.OtherPartyParticulars, dbo.vw_ExportPaymentLines.OtherPartyCode, dbo.vw_ExportPaymentLines.OtherPartyReference, dbo.vw_ExportPaymentLines.OriginatorPartyParticularsEnumId, dbo.vw_ExportPaymentLines.OriginatorPartyCodeEnumId, dbo.vw_ExportPaymentLines.OriginatorPartyReferenceEnumId, dbo.vw_ExportPaymentLines.OtherPartyParticularsEnumId, dbo.vw_ExportPaymentLines.OtherPartyCodeEnumId, dbo.vw_ExportPaymentLines.OtherPartyReferenceEnumId, dbo.vw_ExportPaymentLines.Bank, dbo.vw_ExportPaymentLines.Branch, dbo.vw_ExportPaymentLines.AccountNo, dbo.vw_ExportPaymentLines.Suffix, dbo.vw_ExportPaymentLines.BankAccountName, dbo.vw_ExportPaymentLines.PaymentPoolCode, dbo.vw_ExportPaymentLines.PaymentPoolDescription, dbo.vw_ExportPaymentLines.SupplierDescription, dbo.vw_ExportPaymentLines.EntityBank, dbo.vw_ExportPaymentLines.EntityBranch, dbo.vw_ExportPaymentLines.EntityAccountNo, dbo.vw_ExportPaymentLines.EntitySuffix, dbo.vw_ExportPaymentLines.AccountName, dbo.vw_ExportPaymentLines.Total, dbo.vw_ExportPaymentLines.ProductId FROM dbo.vw_ExportPaymentLines"
        ' The WHERE text is built before the Try, so an exception from CreateWhereFromArrayList
        ' reaches the caller with its original type rather than through the wrapper below.
        sWhere = CreateWhereFromArrayList(filterArgs)

        Try
            ' CreateCommand takes filterArgs as well as the WHERE text. The Using block disposes
            ' the command once ExecuteDataTable has returned its table.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sWithNoLock)
                functionReturnValue = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' Returned inside the Try after the Using block ends, so the command is already
            ' disposed while the returned DataTable remains usable.
            Return functionReturnValue
        Catch ex As Exception
            ' Any exception from building or running the command is rethrown as a plain Exception
            ' carrying only the original message. Callers see neither the original exception type
            ' nor its stack, and must catch Exception.
            Throw New Exception(ex.Message)
        End Try

    End Function

#Region " Constructor "

    ''' <summary>
    ''' Define the system arguments to use when generating the data requests
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' Both values are stored as given, with no null check. Each later ListAsDataTable call
        ' uses this same pair.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

End Class
