' Reads rows of the dbo.vw_EmptyContainerDetailedTransactionReport view into a DataTable, filtered
' by conditions the caller sets on the nested FilterArguments class. A caller constructs the class
' with system arguments and a transaction, fills a FilterArguments instance, then calls
' ListAsDataTable, which turns those filters into a where clause and runs one fixed select.
' FieldNames holds the column names as the view spells them, several with spaces, and
' GetPropertysFieldName maps property names onto them. The select list, FieldNames.ToArray,
' OpenRecordSelect and ListAsDataTableColumnIndex all give the same 22 columns in the same order,
' so a column added or moved must be changed in all of them together.
<System.Runtime.Serialization.DataContract()> Partial Public Class vw_EmptyContainerDetailedTransactionReport

    ''' <summary>
    ''' Unqualified view name. FilterArguments uses it as the first key of every filter it stores,
    ''' and TableName returns it; the SQL text spells the name with its dbo schema instead.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_EmptyContainerDetailedTransactionReport"
#Region "Properties"
    ''' <summary>
    ''' System arguments from the constructor, passed unchanged to every command this instance
    ''' builds and runs.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction from the constructor, handed with each query to Torvovia.Core.Data along with
    ''' mSysArgs.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Maps a member's name to the view column it stands for, so a property such as ReturnedEmpty
    ''' becomes "Returned Empty" and TransactionDate stays "TransactionDate". Only m.Name is read,
    ''' so any member whose name matches one of the 22 cases maps, whatever type declares it. A name
    ''' outside the list, including a difference only in letter case, throws NotSupportedException
    ''' instead of returning an empty or default name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "TransactionDate"
                Return FieldNames.TransactionDate
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "EmptyContainerTypeId"
                Return FieldNames.EmptyContainerTypeId
            Case "EmptyContainerCode"
                Return FieldNames.EmptyContainerCode
            Case "EmptyContainerDescription"
                Return FieldNames.EmptyContainerDescription
            Case "Issued"
                Return FieldNames.Issued
            Case "ReturnedEmpty"
                Return FieldNames.ReturnedEmpty
            Case "ProductIn"
                Return FieldNames.ProductIn
            Case "Adjustments"
                Return FieldNames.Adjustments
            Case "ContainerDespatched"
                Return FieldNames.ContainerDespatched
            Case "ContainerUndespatched"
                Return FieldNames.ContainerUndespatched
            Case "ContainerCredit"
                Return FieldNames.ContainerCredit
            Case "ContainerCreditRemoved"
                Return FieldNames.ContainerCreditRemoved
            Case "ReceiptNumber"
                Return FieldNames.ReceiptNumber
            Case "EmptyContainerTransactionTypeId"
                Return FieldNames.EmptyContainerTransactionTypeId
            Case "EmptyContainerTransactionNumber"
                Return FieldNames.EmptyContainerTransactionNumber
            Case "Reference"
                Return FieldNames.Reference
            Case "EmptyContainerAccountId"
                Return FieldNames.EmptyContainerAccountId
            Case "EmptyContainerAccountCode"
                Return FieldNames.EmptyContainerAccountCode
            Case "EmptyContainerAccountDescription"
                Return FieldNames.EmptyContainerAccountDescription

            Case Else
                ' Callers building filter expressions get this exception for any property without
                ' a column; adding a column means adding a case here as well as to FieldNames.
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Uses the runtime type name, so an instance of a derived class reports its own name rather
    ''' than this class's.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "List As DataTable"
    ''' <summary>
    ''' Builds a where clause from filterArgs, combines it with the fixed select below, and returns
    ''' the resulting DataTable. The extra-arguments and sort strings stay empty, so nothing but the
    ''' select, the where clause and the filter arguments shapes the command. Each call creates and
    ''' disposes its own command; the instance keeps no state between calls apart from its two
    ''' fields.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim additionalArguments As String = String.Empty
        Dim sortArguments As String = String.Empty
        ' Every column is qualified with the full view name, and names holding spaces are
        ' bracketed. Column order here fixes the column positions in the returned table, which
        ' ListAsDataTableColumnIndex depends on: TransactionDate is column 0 and
        ' EmptyContainerAccountDescription is column 21.
        Const selectStatement As String = "SELECT  " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.TransactionDate, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.SupplierId, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.SupplierCode, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.SupplierDescription, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.EmptyContainerTypeId, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.EmptyContainerCode, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.EmptyContainerDescription, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.Issued, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.[Returned Empty], " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.[Product In], " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.Adjustments, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.[Container Despatched], " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.[Container Undespatched], " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.[Container Credit], " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.[Container Credit Removed], " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.[Receipt Number], " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.EmptyContainerTransactionTypeId, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.[Empty Container Transaction Number], " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.Reference, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.EmptyContainerAccountId, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.EmptyContainerAccountCode, " &
                    "dbo.vw_EmptyContainerDetailedTransactionReport.EmptyContainerAccountDescription " &
                    "FROM dbo.vw_EmptyContainerDetailedTransactionReport"


        ' Built outside the Try, so an exception raised while turning filterArgs into a where
        ' clause reaches the caller unchanged rather than being rewrapped below.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try

            ' The same filterArgs goes in with the where clause, along with this instance's system
            ' arguments and transaction. The Using block disposes the command once Return leaves
            ' it, while the DataTable it produced goes back to the caller.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereClause, additionalArguments, sortArguments)
                Dim result As System.Data.DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
                Return result

            End Using

        Catch ex As System.Exception
            ' Any failure in building or running the command reaches the caller as a plain
            ' System.Exception carrying only the original message text. The original exception
            ' type and inner exception are not attached, so callers cannot catch a more specific
            ' type from here.
            Throw New System.Exception(ex.Message)
        End Try


    End Function


#End Region

#Region "Constructors"
    ''' <summary>
    ''' Only stores the two arguments; nothing is opened or checked until ListAsDataTable runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region

#Region "FilterArguments Class"
    ''' <summary>
    ''' Filter settings for ListAsDataTable, one property per view column, stored through the base
    ''' class's GetFilterValue, SetFilter and SetDateRange. Each one is keyed by TABLE_NAME and the
    ''' column name as the view spells it. Each property takes an optional comparison operator,
    ''' defaulting to "=", which a VB caller passes as an index, for example args.Issued("&gt;") =
    ''' 5. Getters ignore that operator argument, because it is never passed to GetFilterValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Of all the properties, only TransactionDate carries these two attributes; the second one
        ''' repeats the view name and the column name.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey("vw_EmptyContainerDetailedTransactionReport", "TransactionDate")>
        Public Property TransactionDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is passed as the fallback value for reading this filter back.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "TransactionDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                ' Sent as DbType.DateTime with the caller's operator, so TransactionDate(">=") =
                ' someDate asks for rows on or after that value.
                SetFilter(TABLE_NAME, "TransactionDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from and to range on the same TransactionDate column through the base class, as
        ''' the other way to filter this column next to the single-operator property.
        ''' </summary>
        Public Sub TransactionDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "TransactionDate", fromDate, toDate)

        End Sub

        Public Property SupplierId(Optional arithOperator As String = "=") As Integer
            Get
                ' Nothing is the fallback, and Nothing as an Integer is 0, so when the fallback is
                ' used the getter returns 0, exactly as it would for a filter set to 0. The other
                ' Integer getters below behave the same way.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form for the SupplierId column, sharing its column key with SupplierId
        ''' and also passing "SupplierIds" twice to SetFilter. No getter exists, so a list set here
        ''' cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                ' For string columns the fallback Nothing stays Nothing, unlike the Integer
                ' getters.
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", Nothing)
            End Get
            Set(value As String)
                ' String filters go out as DbType.AnsiString, the non-Unicode parameter type;
                ' every string property below uses the same type.
                SetFilter(TABLE_NAME, "SupplierCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property EmptyContainerTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EmptyContainerTypeId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "EmptyContainerTypeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for EmptyContainerTypeId, built the same way as SupplierIds: same column key,
        ''' extra names passed to SetFilter, no getter.
        ''' </summary>
        Public WriteOnly Property EmptyContainerTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "EmptyContainerTypeId", System.Data.DbType.Int32, value, arithOperator, "EmptyContainerTypeIds", "EmptyContainerTypeIds")
            End Set
        End Property
        Public Property EmptyContainerCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EmptyContainerCode", Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "EmptyContainerCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property EmptyContainerDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EmptyContainerDescription", Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "EmptyContainerDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property Issued(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Issued", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Issued", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ReturnedEmpty(Optional arithOperator As String = "=") As Integer
            Get
                ' The filter key has a space, matching FieldNames.ReturnedEmpty and the bracketed
                ' column, while the property name has none; the keys for ProductIn, the Container
                ' columns, ReceiptNumber and EmptyContainerTransactionNumber follow the same
                ' pattern.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Returned Empty", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Returned Empty", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ProductIn(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Product In", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Product In", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Adjustments(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Adjustments", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Adjustments", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ContainerDespatched(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Container Despatched", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Container Despatched", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ContainerUndespatched(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Container Undespatched", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Container Undespatched", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ContainerCredit(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Container Credit", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Container Credit", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ContainerCreditRemoved(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Container Credit Removed", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Container Credit Removed", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ReceiptNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Receipt Number", Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Receipt Number", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property EmptyContainerTransactionTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EmptyContainerTransactionTypeId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "EmptyContainerTransactionTypeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for EmptyContainerTransactionTypeId, with the same column key, extra names and
        ''' lack of a getter as the other list setters.
        ''' </summary>
        Public WriteOnly Property EmptyContainerTransactionTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "EmptyContainerTransactionTypeId", System.Data.DbType.Int32, value, arithOperator, "EmptyContainerTransactionTypeIds", "EmptyContainerTransactionTypeIds")
            End Set
        End Property
        Public Property EmptyContainerTransactionNumber(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Empty Container Transaction Number", Nothing)
            End Get
            Set(value As Integer)
                ' Although the column is called a number, like ReceiptNumber, this filter is typed
                ' Int32, while ReceiptNumber is filtered as a string.
                SetFilter(TABLE_NAME, "Empty Container Transaction Number", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Reference(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Reference", Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Reference", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property EmptyContainerAccountId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EmptyContainerAccountId", Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "EmptyContainerAccountId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for EmptyContainerAccountId, built like the other three list setters.
        ''' </summary>
        Public WriteOnly Property EmptyContainerAccountIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "EmptyContainerAccountId", System.Data.DbType.Int32, value, arithOperator, "EmptyContainerAccountIds", "EmptyContainerAccountIds")
            End Set
        End Property
        Public Property EmptyContainerAccountCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EmptyContainerAccountCode", Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "EmptyContainerAccountCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property EmptyContainerAccountDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EmptyContainerAccountDescription", Nothing)
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "EmptyContainerAccountDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class
#End Region

#Region "FieldNames Class"
    ''' <summary>
    ''' Column names exactly as the view spells them, without brackets, so names with spaces appear
    ''' with the spaces. GetPropertysFieldName returns these constants, and the FilterArguments keys
    ''' use the same strings written out literally.
    ''' </summary>
    Public Class FieldNames
        Public Const TransactionDate As String = "TransactionDate"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const EmptyContainerTypeId As String = "EmptyContainerTypeId"
        Public Const EmptyContainerCode As String = "EmptyContainerCode"
        Public Const EmptyContainerDescription As String = "EmptyContainerDescription"
        Public Const Issued As String = "Issued"
        Public Const ReturnedEmpty As String = "Returned Empty"
        Public Const ProductIn As String = "Product In"
        Public Const Adjustments As String = "Adjustments"
        Public Const ContainerDespatched As String = "Container Despatched"
        Public Const ContainerUndespatched As String = "Container Undespatched"
        Public Const ContainerCredit As String = "Container Credit"
        Public Const ContainerCreditRemoved As String = "Container Credit Removed"
        Public Const ReceiptNumber As String = "Receipt Number"
        Public Const EmptyContainerTransactionTypeId As String = "EmptyContainerTransactionTypeId"
        Public Const EmptyContainerTransactionNumber As String = "Empty Container Transaction Number"
        Public Const Reference As String = "Reference"
        Public Const EmptyContainerAccountId As String = "EmptyContainerAccountId"
        Public Const EmptyContainerAccountCode As String = "EmptyContainerAccountCode"
        Public Const EmptyContainerAccountDescription As String = "EmptyContainerAccountDescription"

        ''' <summary>
        ''' The same 22 columns as ListAsDataTable's select and in the same order, but unqualified
        ''' and reading from dbo.vw_EmptyContainerDetailedTransactionReport.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TransactionDate, SupplierId, SupplierCode, SupplierDescription, EmptyContainerTypeId, EmptyContainerCode, EmptyContainerDescription, Issued, [Returned Empty], [Product In], Adjustments, [Container Despatched], [Container Undespatched], [Container Credit], [Container Credit Removed], [Receipt Number], EmptyContainerTransactionTypeId, [Empty Container Transaction Number], Reference, EmptyContainerAccountId, EmptyContainerAccountCode, EmptyContainerAccountDescription FROM dbo.vw_EmptyContainerDetailedTransactionReport"
        ''' <summary>
        ''' Column names in the order of ListAsDataTableColumnIndex, so
        ''' result(ListAsDataTableColumnIndex.ReturnedEmpty), index 8, is "Returned Empty". The
        ''' array literal is built anew on every call, so a caller that changes the array it
        ''' receives does not affect later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim result() As String = {"TransactionDate", "SupplierId", "SupplierCode", "SupplierDescription", "EmptyContainerTypeId", "EmptyContainerCode", "EmptyContainerDescription", "Issued", "Returned Empty", "Product In", "Adjustments", "Container Despatched", "Container Undespatched", "Container Credit", "Container Credit Removed", "Receipt Number", "EmptyContainerTransactionTypeId", "Empty Container Transaction Number", "Reference", "EmptyContainerAccountId", "EmptyContainerAccountCode", "EmptyContainerAccountDescription"}
            Return result
        End Function
    End Class

#End Region

#Region "ListAsDataTable Column Index"
    ''' <summary>
    ''' Zero-based positions of the columns in the table ListAsDataTable returns, following the
    ''' order of its select list. For example, Issued is 7 and ReturnedEmpty is 8, the ninth
    ''' selected column, [Returned Empty]. Reordering the select without reordering this enum would
    ''' make index-based reads return the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        TransactionDate
        SupplierId
        SupplierCode
        SupplierDescription
        EmptyContainerTypeId
        EmptyContainerCode
        EmptyContainerDescription
        Issued
        ReturnedEmpty
        ProductIn
        Adjustments
        ContainerDespatched
        ContainerUndespatched
        ContainerCredit
        ContainerCreditRemoved
        ReceiptNumber
        EmptyContainerTransactionTypeId
        EmptyContainerTransactionNumber
        Reference
        EmptyContainerAccountId
        EmptyContainerAccountCode
        ''' <summary>
        ''' Last member, value 21, matching the 22nd and final column of the select.
        ''' </summary>
        EmptyContainerAccountDescription

    End Enum
#End Region

End Class
