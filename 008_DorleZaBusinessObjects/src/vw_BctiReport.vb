' Reads rows from the database view dbo.vw_BctiReport into a DataTable and offers typed filter
' properties that narrow that read. A caller builds the class with system arguments and a
' transaction, fills a FilterArguments object with column conditions, and passes it to
' ListAsDataTable. ListAsDataTable turns the filters into a where-clause string, builds a command
' with it, and runs that command. FieldNames holds the column-name strings used by the filter
' properties and by GetPropertysFieldName. ListAsDataTableColumnIndex gives each column's ordinal
' in the SELECT order, and the only instance state is the two constructor arguments, which every
' query reuses.
Imports Torvovia.Core
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel

<DataContract()>
Public Class vw_BctiReport


  ''' <summary>
  ''' System arguments from the constructor, handed unchanged to both CreateCommand and
  ''' ExecuteDataTable on every ListAsDataTable call.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Transaction from the constructor, passed to the command builder and the executor. Nothing in
  ''' this class commits, rolls back or disposes it, so its lifetime stays with the caller.
  ''' </summary>
  Private mdbTransaction As DbTransaction
  ''' <summary>
  ''' Used as the table key for every filter entry and returned by TableName. The SQL text spells
  ''' the view name on its own, so renaming the view means changing both places.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_BctiReport"

  ''' <summary>
  ''' Maps a member name, taken from a filter expression, to its column-name constant through a
  ''' fixed Select Case with 26 cases, one per view column. The plural list setters such as
  ''' PaymentPoolIds and the method InvoiceDateRangeSet have no case, so passing them throws.
  ''' Example: a member named "MmCount" returns "MMCount", the casing the SQL uses.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Select Case m.Name
      Case "PaymentPoolId" : Return FieldNames.PaymentPoolId
      Case "PaymentPoolDescription" : Return FieldNames.PaymentPoolDescription
      Case "PaymentInvoiceId" : Return FieldNames.PaymentInvoiceId
      Case "Quantity" : Return FieldNames.Quantity
      Case "Trays" : Return FieldNames.Trays
      Case "Rate" : Return FieldNames.Rate
      Case "GrossTrayRate" : Return FieldNames.GrossTrayRate
      Case "TotalGross" : Return FieldNames.TotalGross
      Case "TotalCost" : Return FieldNames.TotalCost
      Case "NetTrayRate" : Return FieldNames.NetTrayRate
      Case "TotalNett" : Return FieldNames.TotalNett
      Case "GradeCode" : Return FieldNames.GradeCode
      Case "ProductSizeCode" : Return FieldNames.ProductSizeCode
      Case "VarietyCode" : Return FieldNames.VarietyCode
      Case "ProduceDescription" : Return FieldNames.ProduceDescription
      Case "GradeId" : Return FieldNames.GradeId
      Case "ProductSizeId" : Return FieldNames.ProductSizeId
      Case "VarietyId" : Return FieldNames.VarietyId
      Case "SupplierId" : Return FieldNames.SupplierId
      Case "SupplierCode" : Return FieldNames.SupplierCode
      Case "SupplierDescription" : Return FieldNames.SupplierDescription
      Case "Weight" : Return FieldNames.Weight
      Case "MmCount" : Return FieldNames.MmCount
      Case "VarietyDescription" : Return FieldNames.VarietyDescription
      Case "InvoiceNumber" : Return FieldNames.InvoiceNumber
      Case "InvoiceDate" : Return FieldNames.InvoiceDate
      ' Unknown member names raise NotSupportedException instead of falling back to a default, so
      ' a filter can never point at a column this view does not list.
      Case Else : Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
    End Select
  End Function

  ''' <summary>
  ''' Returns the runtime type name, so a derived class reports its own name rather than
  ''' "vw_BctiReport".
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType().Name
  End Function

  ''' <summary>
  ''' Instance access to TABLE_NAME. It matches the first argument every FilterArguments property
  ''' passes.
  ''' </summary>
  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Builds a fixed SELECT over all 26 view columns and returns the result as a DataTable. The
  ''' column list has the same order as ListAsDataTableColumnIndex, so Weight is at index 21 and
  ''' InvoiceDate at 25. The filter object supplies both the where clause and the filter values
  ''' handed to CreateCommand.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim whereClause As String
    ' Order-by and group-by are passed to CreateCommand as empty strings, so this method asks for
    ' no sorting or grouping. Any row order must be imposed by the caller on the returned table.
    Dim orderBy As String = String.Empty
    Dim groupBy As String = String.Empty
    Dim dt As DataTable
    ' Each column fragment begins with a space, and the last one ends with a space before "FROM".
    ' The concatenation adds no separators of its own, so dropping a space would merge two tokens
    ' into one.
    Dim sql As String =
"SELECT " &
" dbo.vw_BctiReport.PaymentPoolId," &
" dbo.vw_BctiReport.PaymentPoolDescription," &
" dbo.vw_BctiReport.PaymentInvoiceId," &
" dbo.vw_BctiReport.Quantity," &
" dbo.vw_BctiReport.Trays," &
" dbo.vw_BctiReport.Rate," &
" dbo.vw_BctiReport.GrossTrayRate," &
" dbo.vw_BctiReport.TotalGross," &
" dbo.vw_BctiReport.TotalCost," &
" dbo.vw_BctiReport.NetTrayRate," &
" dbo.vw_BctiReport.TotalNett," &
" dbo.vw_BctiReport.GradeCode," &
" dbo.vw_BctiReport.ProductSizeCode," &
" dbo.vw_BctiReport.VarietyCode," &
" dbo.vw_BctiReport.ProduceDescription," &
" dbo.vw_BctiReport.GradeId," &
" dbo.vw_BctiReport.ProductSizeId," &
" dbo.vw_BctiReport.VarietyId," &
" dbo.vw_BctiReport.SupplierId," &
" dbo.vw_BctiReport.SupplierCode," &
" dbo.vw_BctiReport.SupplierDescription," &
" dbo.vw_BctiReport.Weight," &
" dbo.vw_BctiReport.MMCount," &
" dbo.vw_BctiReport.VarietyDescription," &
" dbo.vw_BctiReport.InvoiceNumber," &
" dbo.vw_BctiReport.InvoiceDate " &
"FROM dbo.vw_BctiReport"
    ' Runs outside the Try block, so an exception while building the where clause reaches the
    ' caller with its original type. Exceptions thrown inside the Try are replaced below.
    whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Try
      ' Using disposes the command once the DataTable is filled, even if execution throws. The
      ' same sysArgs and transaction go to both helper calls, so the command and its execution
      ' share one transaction context.
      Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderBy, groupBy)
        dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
      ' dt is only assigned inside the Using block. Returning here, after the block, means the
      ' command is already disposed before the table goes back to the caller.
      Return dt
    Catch ex As Exception
      ' Callers receive a plain Exception that carries only the message text. A handler therefore
      ' has to catch Exception; catching DbException or SqlException will not match, and the
      ' original stack trace is not attached.
      Throw New Exception(ex.Message)
    End Try
  End Function

  ''' <summary>
  ''' Only stores the two arguments, with no checks and no database access. The first query happens
  ''' in ListAsDataTable.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  ''' <summary>
  ''' Typed filter entries for the view, each keyed by TABLE_NAME plus a FieldNames column. The
  ''' optional arithOperator index argument, "=" by default, picks the comparison; for example,
  ''' setting f.Quantity("&gt;=") = 10D records Quantity &gt;= 10. Getters pass GetFilterValue a
  ''' per-type default of 0, "", Decimal.Zero or Date.MinValue.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Only PaymentPoolId carries these attributes. The display name is the literal text "False",
    ''' and the key pairs the view name with the column name.
    ''' </summary>
    <DisplayName("False")>
    <RadPropertyKey("vw_BctiReport", "PaymentPoolId")>
    Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_BctiReport.TABLE_NAME, FieldNames.PaymentPoolId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.PaymentPoolId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Write-only list form that targets the same PaymentPoolId column as the singular property. It
    ''' passes a List(Of Integer) and the label "PaymentPoolIds" twice to the multi-value SetFilter
    ''' overload, and has no getter.
    ''' </summary>
    Public WriteOnly Property PaymentPoolIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.PaymentPoolId, DbType.Int32, value, arithOperator, "PaymentPoolIds", "PaymentPoolIds")
      End Set
    End Property

    Public Property PaymentPoolDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_BctiReport.TABLE_NAME, FieldNames.PaymentPoolDescription, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.PaymentPoolDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_BctiReport.TABLE_NAME, FieldNames.PaymentInvoiceId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.PaymentInvoiceId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Same list pattern as PaymentPoolIds, applied to the PaymentInvoiceId column.
    ''' </summary>
    Public WriteOnly Property PaymentInvoiceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.PaymentInvoiceId, DbType.Int32, value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
      End Set
    End Property

    ''' <summary>
    ''' The numeric amount columns from Quantity through TotalNett, plus Weight, all filter as
    ''' DbType.Decimal, and their getters pass Decimal.Zero as the default.
    ''' </summary>
    Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(vw_BctiReport.TABLE_NAME, FieldNames.Quantity, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property Trays(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(vw_BctiReport.TABLE_NAME, FieldNames.Trays, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.Trays, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(vw_BctiReport.TABLE_NAME, FieldNames.Rate, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property GrossTrayRate(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(vw_BctiReport.TABLE_NAME, FieldNames.GrossTrayRate, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.GrossTrayRate, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property TotalGross(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(vw_BctiReport.TABLE_NAME, FieldNames.TotalGross, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.TotalGross, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property TotalCost(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(vw_BctiReport.TABLE_NAME, FieldNames.TotalCost, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.TotalCost, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property NetTrayRate(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(vw_BctiReport.TABLE_NAME, FieldNames.NetTrayRate, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.NetTrayRate, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The property and constant are spelled TotalNett, which matches the column name in the SQL. A
    ''' rename has to keep this spelling in every place.
    ''' </summary>
    Public Property TotalNett(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(vw_BctiReport.TABLE_NAME, FieldNames.TotalNett, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.TotalNett, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' String filters use DbType.String, and their getters pass an empty string as the default.
    ''' </summary>
    Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_BctiReport.TABLE_NAME, FieldNames.GradeCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_BctiReport.TABLE_NAME, FieldNames.ProductSizeCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_BctiReport.TABLE_NAME, FieldNames.VarietyCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.VarietyCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_BctiReport.TABLE_NAME, FieldNames.ProduceDescription, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.ProduceDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The Id columns (GradeId, ProductSizeId, VarietyId, SupplierId) each have a singular Int32
    ''' property and a write-only plural list property on the same column.
    ''' </summary>
    Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_BctiReport.TABLE_NAME, FieldNames.GradeId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
      End Set
    End Property

    Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_BctiReport.TABLE_NAME, FieldNames.ProductSizeId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
      End Set
    End Property

    Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_BctiReport.TABLE_NAME, FieldNames.VarietyId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
      End Set
    End Property

    ''' <summary>
    ''' The singular setter records one comparison on SupplierId. SupplierIds, just below, records a
    ''' list against that same column.
    ''' </summary>
    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_BctiReport.TABLE_NAME, FieldNames.SupplierId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
      End Set
    End Property

    Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_BctiReport.TABLE_NAME, FieldNames.SupplierCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.SupplierCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_BctiReport.TABLE_NAME, FieldNames.SupplierDescription, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.SupplierDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return Me.GetFilterValue(Of Decimal)(vw_BctiReport.TABLE_NAME, FieldNames.Weight, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' MmCount is typed as String, not a number, so comparisons use DbType.String. The column name
    ''' it writes is FieldNames.MmCount, whose value is "MMCount".
    ''' </summary>
    Public Property MmCount(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_BctiReport.TABLE_NAME, FieldNames.MmCount, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.MmCount, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_BctiReport.TABLE_NAME, FieldNames.VarietyDescription, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.VarietyDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_BctiReport.TABLE_NAME, FieldNames.InvoiceNumber, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.InvoiceNumber, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Filters the InvoiceDate column as DbType.DateTime. The getter passes Date.MinValue as its
    ''' default.
    ''' </summary>
    Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(vw_BctiReport.TABLE_NAME, FieldNames.InvoiceDate, Date.MinValue)
      End Get
      Set(ByVal value As Date)
        SetFilter(vw_BctiReport.TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sets both ends of an InvoiceDate range in one call through SetDateRange. It uses the same
    ''' table and column key as the InvoiceDate property.
    ''' </summary>
    Public Overloads Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(vw_BctiReport.TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
    End Sub


  End Class

  ''' <summary>
  ''' Column-name constants shared by FilterArguments, GetPropertysFieldName and ToArray. Member
  ''' names match their values except MmCount, whose value is "MMCount". Lookups compare against
  ''' these strings, so editing a value changes the name sent to the database.
  ''' </summary>
  Public Class FieldNames
    Public Const PaymentPoolId As String = "PaymentPoolId"
    Public Const PaymentPoolDescription As String = "PaymentPoolDescription"
    Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
    Public Const Quantity As String = "Quantity"
    Public Const Trays As String = "Trays"
    Public Const Rate As String = "Rate"
    Public Const GrossTrayRate As String = "GrossTrayRate"
    Public Const TotalGross As String = "TotalGross"
    Public Const TotalCost As String = "TotalCost"
    Public Const NetTrayRate As String = "NetTrayRate"
    Public Const TotalNett As String = "TotalNett"
    Public Const GradeCode As String = "GradeCode"
    Public Const ProductSizeCode As String = "ProductSizeCode"
    Public Const VarietyCode As String = "VarietyCode"
    Public Const ProduceDescription As String = "ProduceDescription"
    Public Const GradeId As String = "GradeId"
    Public Const ProductSizeId As String = "ProductSizeId"
    Public Const VarietyId As String = "VarietyId"
    Public Const SupplierId As String = "SupplierId"
    Public Const SupplierCode As String = "SupplierCode"
    Public Const SupplierDescription As String = "SupplierDescription"
    Public Const Weight As String = "Weight"
    Public Const MmCount As String = "MMCount"
    Public Const VarietyDescription As String = "VarietyDescription"
    Public Const InvoiceNumber As String = "InvoiceNumber"
    Public Const InvoiceDate As String = "InvoiceDate"

    ''' <summary>
    ''' The same 26 columns, in the same order as ListAsDataTable, but without the dbo.vw_BctiReport
    ''' prefix on each column. Adding a column to the view means updating both SQL strings.
    ''' </summary>
    Public Const OpenRecordSelect As String =
"SELECT " &
" PaymentPoolId," &
" PaymentPoolDescription," &
" PaymentInvoiceId," &
" Quantity," &
" Trays," &
" Rate," &
" GrossTrayRate," &
" TotalGross," &
" TotalCost," &
" NetTrayRate," &
" TotalNett," &
" GradeCode," &
" ProductSizeCode," &
" VarietyCode," &
" ProduceDescription," &
" GradeId," &
" ProductSizeId," &
" VarietyId," &
" SupplierId," &
" SupplierCode," &
" SupplierDescription," &
" Weight," &
" MMCount," &
" VarietyDescription," &
" InvoiceNumber," &
" InvoiceDate " &
"FROM dbo.vw_BctiReport"

    ''' <summary>
    ''' Builds a new array on every call, in declaration order. That order matches
    ''' ListAsDataTableColumnIndex, so ToArray()(CInt(ListAsDataTableColumnIndex.MmCount)), which is
    ''' index 22, returns "MMCount".
    ''' </summary>
    Public Shared Function ToArray() As String()
      Dim list As New List(Of String) From {
        PaymentPoolId,
        PaymentPoolDescription,
        PaymentInvoiceId,
        Quantity,
        Trays,
        Rate,
        GrossTrayRate,
        TotalGross,
        TotalCost,
        NetTrayRate,
        TotalNett,
        GradeCode,
        ProductSizeCode,
        VarietyCode,
        ProduceDescription,
        GradeId,
        ProductSizeId,
        VarietyId,
        SupplierId,
        SupplierCode,
        SupplierDescription,
        Weight,
        MmCount,
        VarietyDescription,
        InvoiceNumber,
        InvoiceDate
        }
      Return list.ToArray
    End Function
  End Class

  ''' <summary>
  ''' Zero-based ordinals from PaymentPoolId = 0 to InvoiceDate = 25, matching the SELECT order. A
  ''' new column must go in the same position in the SQL text, OpenRecordSelect, ToArray and this
  ''' enum, or index-based reads will pick the wrong column.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    PaymentPoolId
    PaymentPoolDescription
    PaymentInvoiceId
    Quantity
    Trays
    Rate
    GrossTrayRate
    TotalGross
    TotalCost
    NetTrayRate
    TotalNett
    GradeCode
    ProductSizeCode
    VarietyCode
    ProduceDescription
    GradeId
    ProductSizeId
    VarietyId
    SupplierId
    SupplierCode
    SupplierDescription
    Weight
    MmCount
    VarietyDescription
    InvoiceNumber
    ''' <summary>
    ''' Last member, value 25, which is the last column in both SELECT lists.
    ''' </summary>
    InvoiceDate
  End Enum

End Class
