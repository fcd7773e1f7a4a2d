' Reads rows of the database view dbo.vw_EmptyContainerTransactionReport into a DataTable,
' optionally narrowed by filters. A caller builds the outer object from system arguments and an
' optional transaction, fills a nested FilterArguments through its properties, and hands it to
' ListAsDataTable. ListAsDataTable turns the stored filters into a WHERE clause and runs a fixed
' SELECT through the Torvovia.Core.Data helpers, reusing the arguments and transaction saved by
' the constructor. The SELECT text, GetPropertysFieldName, FieldNames, FieldNames.ToArray and
' ListAsDataTableColumnIndex each list the same twenty column names in the same order, so a change
' to the view's columns has to be made in all of them together.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' No member of the class is marked DataMember, so a DataContractSerializer writes none of the
''' instance fields; the query state lives only in the object built by the constructor.
''' </summary>
<DataContract>
Public Class vw_EmptyContainerTransactionReport

    ''' <summary>
    ''' Supplied by the constructor and passed unchanged to both the command factory and the
    ''' executor in ListAsDataTable, so every query made by one instance uses the same system
    ''' arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Nothing unless the caller passed a transaction; whatever is stored here is handed to both
    ''' CreateCommand and ExecuteDataTable, so both the command and its execution see the same
    ''' transaction or the same absence of one.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    Public Const TABLE_NAME As String = "vw_EmptyContainerTransactionReport"

    ''' <summary>
    ''' Maps a member's name to the view column it filters on; every supported name maps to itself,
    ''' for example a member named "Quantity" gives "Quantity". The member's declaring type is never
    ''' checked, only its Name, so a member of any type whose name matches one of the twenty cases
    ''' is accepted.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "EmptyContainerCode"
                Return "EmptyContainerCode"
            Case "EmptyContainerDescription"
                Return "EmptyContainerDescription"
            Case "EmptyContainerTransactionTypeCode"
                Return "EmptyContainerTransactionTypeCode"
            Case "EmptyContainerTransactionTypeDescription"
                Return "EmptyContainerTransactionTypeDescription"
            Case "Quantity"
                Return "Quantity"
            Case "TransactionDate"
                Return "TransactionDate"
            Case "InwardsReceiptNumber"
                Return "InwardsReceiptNumber"
            Case "InwardsReceiptId"
                Return "InwardsReceiptId"
            Case "SupplierId"
                Return "SupplierId"
            Case "EmptyContainerTypeId"
                Return "EmptyContainerTypeId"
            Case "EmptyContainerTransactionTypeId"
                Return "EmptyContainerTransactionTypeId"
            Case "Reference"
                Return "Reference"
            Case "Value"
                Return "Value"
            Case "FacilityCode"
                Return "FacilityCode"
            Case "NumberRef"
                Return "NumberRef"
            Case "EmptyContainerAccountCode"
                Return "EmptyContainerAccountCode"
            Case "EmptyContainerAccountDescription"
                Return "EmptyContainerAccountDescription"
            Case "EmptyContainerAccountId"
                Return "EmptyContainerAccountId"
            Case Else
                ' Any name outside the twenty view columns ends here, for example the TableName
                ' property or a misspelt member, and the caller gets a NotSupportedException
                ' naming the member rather than an empty or wrong column name.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Uses the runtime type, so an instance of this class prints
    ''' "vw_EmptyContainerTransactionReport" and an instance of a derived class prints that class's
    ''' own name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to the TABLE_NAME constant, for callers that hold an object rather than the
    ''' type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the WHERE clause from filterArgs, asks the shared data layer for a command that
    ''' combines the fixed SELECT with that clause, executes it with the stored system arguments and
    ''' transaction, and returns the resulting table. No grouping or ordering is applied, so row
    ''' order is whatever the database returns.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim whereClause As String
        ' Grouping and ordering are passed to CreateCommand as empty strings rather than Nothing,
        ' so the command factory always receives a string for both.
        Dim groupByClause As String = String.Empty
        Dim orderByClause As String = String.Empty
        Dim dt As DataTable
        ' Every column is qualified with dbo.vw_EmptyContainerTransactionReport, and the columns
        ' appear in the same order as ListAsDataTableColumnIndex; adding, removing or reordering a
        ' column here shifts every index in that enum.
        Dim sql As String = "SELECT  dbo.vw_EmptyContainerTransactionReport.SupplierCode, dbo.vw_EmptyContainerTransactionReport.SupplierDescription, dbo.vw_EmptyContainerTransactionReport.EmptyContainerCode, dbo.vw_EmptyContainerTransactionReport.EmptyContainerDescription, dbo.vw_EmptyContainerTransactionReport.EmptyContainerTransactionTypeCode, dbo.vw_EmptyContainerTransactionReport.EmptyContainerTransactionTypeDescription, dbo.vw_EmptyContainerTransactionReport.Quantity, dbo.vw_EmptyContainerTransactionReport.TransactionDate, dbo.vw_EmptyContainerTransactionReport.InwardsReceiptNumber, dbo.vw_EmptyContainerTransactionReport.InwardsReceiptId, dbo.vw_EmptyContainerTransactionReport.SupplierId, dbo.vw_EmptyContainerTransactionReport.EmptyContainerTypeId, dbo.vw_EmptyContainerTransactionReport.EmptyContainerTransactionTypeId, dbo.vw_EmptyContainerTransactionReport.Reference, dbo.vw_EmptyContainerTransactionReport.Value, dbo.vw_EmptyContainerTransactionReport.FacilityCode, dbo.vw_EmptyContainerTransactionReport.NumberRef, dbo.vw_EmptyContainerTransactionReport.EmptyContainerAccountCode, dbo.vw_EmptyContainerTransactionReport.EmptyContainerAccountDescription, dbo.vw_EmptyContainerTransactionReport.EmptyContainerAccountId FROM dbo.vw_EmptyContainerTransactionReport"
        ' The WHERE text is built from filterArgs before the command exists and is handed to
        ' CreateCommand together with the same filterArgs, so both calls read one and the same set
        ' of filters.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command as soon as the table has been filled; dt is
            ' only read after that, so it must not depend on the command staying open.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, groupByClause, orderByClause)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Any failure in building or running the command reaches the caller as a plain
            ' Exception that carries only the original message. The original exception type, its
            ' inner exception and its stack trace are not passed on, so callers cannot catch a
            ' specific database exception type here.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The transaction defaults to Nothing, and both values are simply stored; no query runs until
    ''' ListAsDataTable is called.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, Optional transaction As DbTransaction = Nothing)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Collects the filter conditions for ListAsDataTable. Each setter records the view name, a
    ''' column name, a DbType, the value and a comparison operator through SetFilter, and each
    ''' getter reads the stored value back through GetFilterValue with a type-specific default. The
    ''' operator is an optional property parameter that defaults to "=", so f.Quantity("&gt;") = 5
    ''' records Quantity, Int32, 5 and "&gt;", while f.Quantity = 5 records the same with "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Table Definitions"

        <DisplayName("False")>
        <RadPropertyKey("vw_EmptyContainerTransactionReport", "SupplierCode")>
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                ' Reads back the stored SupplierCode filter, giving an empty string when no value
                ' has been stored for that column; the same pattern and default apply to every
                ' String filter below.
                Return Me.GetFilterValue(Of String)(vw_EmptyContainerTransactionReport.TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey("vw_EmptyContainerTransactionReport", "SupplierDescription")>
        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_EmptyContainerTransactionReport.TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey("vw_EmptyContainerTransactionReport", "EmptyContainerCode")>
        Public Property EmptyContainerCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String columns here and below are all registered as DbType.AnsiString, the same as the
        ''' three properties above.
        ''' </summary>
        Public Property EmptyContainerDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EmptyContainerTransactionTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerTransactionTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerTransactionTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EmptyContainerTransactionTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerTransactionTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerTransactionTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                ' Integer filters fall back to 0, so a getter result of 0 alone does not show
                ' whether a filter of 0 was stored.
                Return Me.GetFilterValue(Of Integer)(vw_EmptyContainerTransactionReport.TABLE_NAME, "Quantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TransactionDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is the fallback when no TransactionDate filter has been
                ' stored.
                Return Me.GetFilterValue(Of DateTime)(vw_EmptyContainerTransactionReport.TABLE_NAME, "TransactionDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "TransactionDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds on the TransactionDate column in one call through SetDateRange;
        ''' fromDate and toDate are passed on exactly as given, with no check that fromDate comes
        ''' first.
        ''' </summary>
        Public Sub TransactionDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_EmptyContainerTransactionReport.TABLE_NAME, "TransactionDate", fromDate, toDate)
        End Sub

        Public Property InwardsReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_EmptyContainerTransactionReport.TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_EmptyContainerTransactionReport.TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores a list of ids against the same InwardsReceiptId column that the single-value
        ''' property uses, with the extra name strings passed to SetFilter. The property is
        ''' write-only, so a list filter can only be set here and never read back through this
        ''' class.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_EmptyContainerTransactionReport.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the SupplierId filter, keyed on the same SupplierId column as the
        ''' single-value property above.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property EmptyContainerTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the EmptyContainerTypeId filter; like the other list setters it has no
        ''' getter.
        ''' </summary>
        Public WriteOnly Property EmptyContainerTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerTypeId", DbType.Int32, value, arithOperator, "EmptyContainerTypeIds", "EmptyContainerTypeIds")
            End Set
        End Property

        Public Property EmptyContainerTransactionTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerTransactionTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerTransactionTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the EmptyContainerTransactionTypeId filter, using the same column and
        ''' DbType.Int32 as the scalar property above.
        ''' </summary>
        Public WriteOnly Property EmptyContainerTransactionTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerTransactionTypeId", DbType.Int32, value, arithOperator, "EmptyContainerTransactionTypeIds", "EmptyContainerTransactionTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Reference is filtered as an Int32 even though the code-like columns around it are
        ''' strings, so a Reference filter must be given as a whole number.
        ''' </summary>
        Public Property Reference(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_EmptyContainerTransactionReport.TABLE_NAME, "Reference", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "Reference", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Visual Basic names are case-insensitive, so inside this setter value refers to the
        ''' setter's parameter and not to the Value property itself; renaming that parameter would
        ''' leave value pointing at the property.
        ''' </summary>
        Public Property Value(Optional arithOperator As String = "=") As Decimal
            Get
                ' Decimal.Zero is the fallback when no Value filter has been stored, so a stored
                ' filter of 0 and no filter both read back as zero.
                Return Me.GetFilterValue(Of Decimal)(vw_EmptyContainerTransactionReport.TABLE_NAME, "Value", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "Value", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_EmptyContainerTransactionReport.TABLE_NAME, "FacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property NumberRef(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_EmptyContainerTransactionReport.TABLE_NAME, "NumberRef", "")
            End Get
            Set(value As String)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "NumberRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EmptyContainerAccountCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerAccountCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerAccountCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EmptyContainerAccountDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerAccountDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerAccountDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the single EmptyContainerAccountId column; the list form follows below.
        ''' </summary>
        Public Property EmptyContainerAccountId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerAccountId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerAccountId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the EmptyContainerAccountId filter, keyed on the same column as the
        ''' single-value property above.
        ''' </summary>
        Public WriteOnly Property EmptyContainerAccountIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_EmptyContainerTransactionReport.TABLE_NAME, "EmptyContainerAccountId", DbType.Int32, value, arithOperator, "EmptyContainerAccountIds", "EmptyContainerAccountIds")
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Starts with no filters; passing a fresh instance to ListAsDataTable passes whatever
        ''' filter state BaseFilterArguments starts with.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Column names as constants, so callers can refer to result columns or filter keys without
    ''' repeating literal strings.
    ''' </summary>
    Public Class FieldNames
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const EmptyContainerCode As String = "EmptyContainerCode"
        Public Const EmptyContainerDescription As String = "EmptyContainerDescription"
        Public Const EmptyContainerTransactionTypeCode As String = "EmptyContainerTransactionTypeCode"
        Public Const EmptyContainerTransactionTypeDescription As String = "EmptyContainerTransactionTypeDescription"
        Public Const Quantity As String = "Quantity"
        Public Const TransactionDate As String = "TransactionDate"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const SupplierId As String = "SupplierId"
        Public Const EmptyContainerTypeId As String = "EmptyContainerTypeId"
        Public Const EmptyContainerTransactionTypeId As String = "EmptyContainerTransactionTypeId"
        Public Const Reference As String = "Reference"
        Public Const Value As String = "Value"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const NumberRef As String = "NumberRef"
        Public Const EmptyContainerAccountCode As String = "EmptyContainerAccountCode"
        Public Const EmptyContainerAccountDescription As String = "EmptyContainerAccountDescription"
        Public Const EmptyContainerAccountId As String = "EmptyContainerAccountId"
        ''' <summary>
        ''' The same column list and order as the SELECT in ListAsDataTable, but with unqualified
        ''' column names; it is not used by ListAsDataTable itself.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SupplierCode, SupplierDescription, EmptyContainerCode, EmptyContainerDescription, EmptyContainerTransactionTypeCode, EmptyContainerTransactionTypeDescription, Quantity, TransactionDate, InwardsReceiptNumber, InwardsReceiptId, SupplierId, EmptyContainerTypeId, EmptyContainerTransactionTypeId, Reference, Value, FacilityCode, NumberRef, EmptyContainerAccountCode, EmptyContainerAccountDescription, EmptyContainerAccountId FROM dbo.vw_EmptyContainerTransactionReport"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns a new array on each call, so callers may change the result freely. The order
        ''' matches ListAsDataTableColumnIndex, so ToArray()(6) is "Quantity", which is the name for
        ''' index 6.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {SupplierCode, SupplierDescription, EmptyContainerCode, EmptyContainerDescription, EmptyContainerTransactionTypeCode, EmptyContainerTransactionTypeDescription, Quantity, TransactionDate, InwardsReceiptNumber, InwardsReceiptId, SupplierId, EmptyContainerTypeId, EmptyContainerTransactionTypeId, Reference, Value, FacilityCode, NumberRef, EmptyContainerAccountCode, EmptyContainerAccountDescription, EmptyContainerAccountId}
        End Function
    End Class

    ''' <summary>
    ''' Values match the column positions in the SELECT text of ListAsDataTable, so a row of the
    ''' returned table can be read by position, for example
    ''' row(ListAsDataTableColumnIndex.TransactionDate) reads position 7, which is TransactionDate.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        SupplierCode = 0
        SupplierDescription = 1
        EmptyContainerCode = 2
        EmptyContainerDescription = 3
        EmptyContainerTransactionTypeCode = 4
        EmptyContainerTransactionTypeDescription = 5
        Quantity = 6
        TransactionDate = 7
        InwardsReceiptNumber = 8
        InwardsReceiptId = 9
        SupplierId = 10
        EmptyContainerTypeId = 11
        EmptyContainerTransactionTypeId = 12
        Reference = 13
        Value = 14
        FacilityCode = 15
        NumberRef = 16
        EmptyContainerAccountCode = 17
        EmptyContainerAccountDescription = 18
        EmptyContainerAccountId = 19
    End Enum

End Class
