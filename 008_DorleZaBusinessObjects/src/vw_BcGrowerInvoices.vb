' Read-only access to the vw_BcGrowerInvoices view, compiled only when the PocketPC symbol is not
' defined. The constructor stores the system arguments and transaction, and ListAsDataTable passes
' them to every Torvovia.Core.Data call it makes. Callers fill a nested FilterArguments object.
' ListAsDataTable hands that object to CreateWhereFromArrayList to build the WHERE text, then to
' CreateCommand, and returns the resulting DataTable sorted by InvoiceNumber.
' GetPropertysFieldName, FieldNames and ListAsDataTableColumnIndex describe the same 18 columns,
' so a column added to or removed from the SELECT must be changed in all of them.
#If Not PocketPC Then

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Reflection

''' <summary>
''' Marks the class for data-contract serialization; none of the members shown carry a DataMember
''' attribute.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class  vw_BcGrowerInvoices 
    ''' <summary>
    ''' Set only by the constructor and passed unchanged to CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set only by the constructor and passed with mSysArgs to both data calls, so the query uses
    ''' whatever transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used as the table key in every FilterArguments getter and setter and returned by TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_BcGrowerInvoices"
    ''' <summary>
    ''' Returns the Fields name from the object's property.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(byVal m as MemberInfo) As String

    	' Maps a property name to its column name. Most names map to themselves, but Uom, GlCode
    	' and GlDescription map to the upper-case columns UOM, GLCode and GLDescription; for
    	' example, a MemberInfo for Uom returns "UOM".
    	Select Case m.Name
            Case "PaymentInvoiceId"
                Return "PaymentInvoiceId"
            Case "InvoiceNumber"
                Return "InvoiceNumber"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "InvoiceDate"
                Return "InvoiceDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "FacilityCode"
                Return "FacilityCode"
            Case "Rate"
                Return "Rate"
            Case "Quantity"
                Return "Quantity"
            Case "SubVarietyCode"
                Return "SubVarietyCode"
            Case "SubVarietyDescription"
                Return "SubVarietyDescription"
            Case "AccountingBranchCode"
                Return "AccountingBranchCode"
            Case "SupplierModuleCode"
                Return "SupplierModuleCode"
            Case "GradeDescription"
                Return "GradeDescription"
            Case "ProductSizeDescription"
                Return "ProductSizeDescription"
            Case "Uom"
                Return "UOM"
            Case "GlCode"
                Return "GLCode"
            Case "GlDescription"
                Return "GLDescription"
        	' Any name not listed, such as TableName, raises NotSupportedException, so the
        	' property cannot be used in a filter expression.
        	Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    	End Select

    End Function

    ''' <summary>
    ''' Returns this instance object classname.
    ''' </summary>
    Overrides Function ToString() As String
        ' GetType returns the runtime type, so an instance of this class yields
        ' "vw_BcGrowerInvoices", the same text as TABLE_NAME.
        Return MyClass.GetType().Name
    End Function

    ''' <summary>
    ''' Returns the table name.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#Region "CUSTOM METHODS"
#Region "Additional list functions"

    ''' <summary>
    ''' List all records in a dataTable and return it.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' The 18 columns are listed in the same order as ListAsDataTableColumnIndex, so the enum
        ' values are valid column positions in the returned DataTable.
        Dim sqlSelect As String = "SELECT " &
                                  " dbo.vw_BcGrowerInvoices.PaymentInvoiceId, dbo.vw_BcGrowerInvoices.InvoiceNumber, dbo.vw_BcGrowerInvoices.SupplierCode, dbo.vw_BcGrowerInvoices.SupplierDescription, dbo.vw_BcGrowerInvoices.InvoiceDate, dbo.vw_BcGrowerInvoices.CreatedDateTime, dbo.vw_BcGrowerInvoices.FacilityCode, dbo.vw_BcGrowerInvoices.Rate, dbo.vw_BcGrowerInvoices.Quantity, dbo.vw_BcGrowerInvoices.SubVarietyCode, dbo.vw_BcGrowerInvoices.SubVarietyDescription, dbo.vw_BcGrowerInvoices.AccountingBranchCode, dbo.vw_BcGrowerInvoices.SupplierModuleCode, dbo.vw_BcGrowerInvoices.GradeDescription, dbo.vw_BcGrowerInvoices.ProductSizeDescription, dbo.vw_BcGrowerInvoices.UOM, dbo.vw_BcGrowerInvoices.GLCode, dbo.vw_BcGrowerInvoices.GLDescription" &
                                  " FROM dbo.vw_BcGrowerInvoices"
        ' All three clauses start empty. Only sqlWhere and sqlOrderBy are reassigned, and
        ' sqlAndWhere reaches CreateCommand as an empty string.
        Dim sqlWhere As String = ""
        Dim sqlOrderBy As String = ""
        Dim sqlAndWhere As String = ""
        Dim dt As DataTable

        ' The WHERE text comes only from the filters already set on filterArgs.
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' A fixed ascending sort on InvoiceNumber; callers cannot choose a different order through
        ' this method.
        sqlOrderBy = "ORDER BY dbo.vw_BcGrowerInvoices.InvoiceNumber ASC"

        Try

            ' filterArgs goes to CreateCommand as well as to the WHERE builder. The Using block
            ' disposes the command once the table is filled, including when execution throws.
            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, _
                                      sqlAndWhere)

                ' Runs the command through the same system arguments and transaction that built
                ' it.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)

            End Using

            ' Returned after the command has been disposed; a DataTable holds its rows in memory,
            ' so it stays usable.
            Return dt

        Catch ex As Exception
            ' Only the message is carried over, so the original exception type, stack trace and
            ' inner exception do not reach the caller, who can catch only Exception.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region
#End Region

#Region "Fields collection class - Useful for GUI programmers"
    ''' <summary>
    ''' Positions of the columns in the ListAsDataTable result; for example, Rate = 7 reads the
    ''' eighth column, "Rate". The order must match sqlSelect and FieldNames.ToArray.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PaymentInvoiceId = 0
        InvoiceNumber = 1
        SupplierCode = 2
        SupplierDescription = 3
        InvoiceDate = 4
        CreatedDateTime = 5
        FacilityCode = 6
        Rate = 7
        Quantity = 8
        SubVarietyCode = 9
        SubVarietyDescription = 10
        AccountingBranchCode = 11
        SupplierModuleCode = 12
        GradeDescription = 13
        ProductSizeDescription = 14
        Uom = 15
        GlCode = 16
        GlDescription = 17
    End Enum
#End Region
    ''' <summary>
    ''' The only place mSysArgs and mdbTransaction are assigned; both are kept for later
    ''' ListAsDataTable calls.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#Region "FilterArguments Class"
    ''' <summary>
    ''' Arguments class for use with the List, ListAll and Count functions.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Each setter records a condition through SetFilter with the column name, a DbType and an
        ''' operator that defaults to "=". Each getter reads the stored value back through
        ''' GetFilterValue, which is given a default for when nothing was set. For example, setting
        ''' Rate("&gt;") = 2.5D passes "&gt;" as the operator for the Rate column.
        ''' </summary>
        Public Sub New()
            'Constructor
        End Sub
        <ComponentModel.DisplayName("False")> _
        <RadPropertyKey("vw_BcGrowerInvoices", "PaymentInvoiceId")> _
        Public Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The 0 passed here is the default returned when no PaymentInvoiceId filter has
                ' been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentInvoiceId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only. It passes a whole list of ids for the PaymentInvoiceId column, with two
        ''' extra name arguments, to a different SetFilter overload; there is no getter to read the
        ''' list back.
        ''' </summary>
        Public WriteOnly Property PaymentInvoiceIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(ByVal Value As Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, Value, arithOperator, "PaymentInvoiceIds", _
                  "PaymentInvoiceIds")
            End Set
        End Property
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InvoiceNumber", "")
            End Get
            Set(ByVal Value As String)
                ' String filters are typed DbType.AnsiString, as are all the other string columns
                ' in this class.
                SetFilter(TABLE_NAME, "InvoiceNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is the default returned when no InvoiceDate filter is set.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "InvoiceDate", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Hands both bounds to SetDateRange for the InvoiceDate column; this method does not check
        ''' that fromDate is earlier than toDate.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Like InvoiceDateRangeSet, but for CreatedDateTime; the bounds are passed through without
        ''' any check.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters are typed DbType.Decimal, and the default returned when unset is 0.
        ''' </summary>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property AccountingBranchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AccountingBranchCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "AccountingBranchCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "GradeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property Uom(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The property is named Uom, but the filter key is the column name "UOM", matching
                ' GetPropertysFieldName.
                Return GetFilterValue(Of String)(TABLE_NAME, "UOM", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "UOM", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Uses the column name "GLCode", not the property's casing.
                Return GetFilterValue(Of String)(TABLE_NAME, "GLCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "GLCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property GlDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GLDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "GLDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
    End Class
#End Region

#Region "Field Names"
    ''' <summary>
    ''' A series of Constants with the Field Name of vw_BcGrowerInvoices table.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Constants hold the real column names, so Uom, GlCode and GlDescription carry the
        ''' upper-case "UOM", "GLCode" and "GLDescription".
        ''' </summary>
        Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const Rate As String = "Rate"
        Public Const Quantity As String = "Quantity"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const AccountingBranchCode As String = "AccountingBranchCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const Uom As String = "UOM"
        Public Const GlCode As String = "GLCode"
        Public Const GlDescription As String = "GLDescription"

        ''' <summary>
        ''' Same column list as ListAsDataTable, but without table qualifiers, a WHERE clause or an
        ''' ORDER BY; nothing in this class uses it.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
                        "SELECT " & _
                        " PaymentInvoiceId, InvoiceNumber, SupplierCode, SupplierDescription, InvoiceDate, CreatedDateTime, FacilityCode, Rate, Quantity, SubVarietyCode, SubVarietyDescription, AccountingBranchCode, SupplierModuleCode, GradeDescription, ProductSizeDescription, UOM, GLCode, GLDescription" & _
                        " FROM dbo.vw_BcGrowerInvoices"
        ''' <summary>
        ''' A utility Function that will return an array of strings containing all the Fields name of the table.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Builds a new array on each call with the 18 names in enum order, so element i names
            ' the column at ListAsDataTableColumnIndex value i.
            Return New String() { _
                PaymentInvoiceId, InvoiceNumber, SupplierCode, SupplierDescription, InvoiceDate, CreatedDateTime, FacilityCode, Rate, Quantity, SubVarietyCode, SubVarietyDescription, AccountingBranchCode, SupplierModuleCode, GradeDescription, ProductSizeDescription, Uom, GlCode, GlDescription _
                }
        End Function
    End Class
#End Region

End Class
#End If
