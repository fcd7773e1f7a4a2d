' Reads payment-invoice lines from a database view into a DataTable, then adds to them before
' returning. ListAsDataTable builds its WHERE clause from a FilterArguments object and runs the
' view query with the stored system arguments and transaction. AddCostData then appends negative
' cost rows for the same invoices, and AddGstData, when GST applies, recomputes Gst and
' TotalIncGst on every row, cost rows included. The cost step must run first so its rows are
' covered by the GST pass. FilterArguments, FieldNames and ListAsDataTableColumnIndex describe the
' same view columns for building filters, naming columns and indexing results.
Imports System.Data.Common
Imports Torvovia.Core
Imports System.Runtime.Serialization

<DataContract> _
Partial Public Class vw_DalrovelPaymentInvoice
  ''' <summary>
  ''' Lists invoice lines from vw_DalrovelPaymentInvoice, adds the invoice's cost deductions as
  ''' negative rows, and then applies GST when it is enabled. All queries run with these system
  ''' arguments and, when one is supplied, inside this transaction.
  ''' </summary>
  Private mSysArgs As Torvovia.Interfaces.ISystemArguments
  Private mdbTransaction As DbTransaction

  ''' <summary>
  ''' Used as the table key in every FilterArguments condition and returned by TableName.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_DalrovelPaymentInvoice"
  ''' <summary>
  ''' Maps a property name to the view column used in filter expressions. Each of the nineteen names
  ''' maps to itself except GstApplicable, which becomes GSTApplicable, and any other name throws
  ''' NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
    Select Case m.Name
      Case "PaymentInvoiceId"
        Return "PaymentInvoiceId"
      Case "InvoiceNumber"
        Return "InvoiceNumber"
      Case "InvoiceDate"
        Return "InvoiceDate"
      Case "SupplierCode"
        Return "SupplierCode"
      Case "ProductCode"
        Return "ProductCode"
      Case "ProductDescription"
        Return "ProductDescription"
      Case "Quantity"
        Return "Quantity"
      Case "Rate"
        Return "Rate"
      Case "ReceiptedDate"
        Return "ReceiptedDate"
      Case "Total"
        Return "Total"
      Case "SupplierId"
        Return "SupplierId"
      Case "PaymentTermsText"
        Return "PaymentTermsText"
      Case "AdditionalNote"
        Return "AdditionalNote"
      Case "FacilityId"
        Return "FacilityId"
      Case "PackrunDate"
        Return "PackrunDate"
      Case "GstApplicable"
        Return "GSTApplicable"
      Case "Gst"
        Return "Gst"
      Case "TotalIncGst"
        Return "TotalIncGst"
      Case "Description"
        Return "Description"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function
  ''' <summary>
  ''' Returns the runtime type name, so a derived type reports its own name.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType.Name
  End Function
  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Returns the view rows matching filterArgs followed by the merged cost rows. When the view
  ''' query returns no rows, the cost and GST steps change nothing, because each helper exits on an
  ''' empty table.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
    Dim sortExpression As String = String.Empty
    Dim sqlWhere As String
    Dim groupBy As String = String.Empty
    Dim dt As DataTable
    ' The select also returns UOM, which has no entry in FieldNames, ListAsDataTableColumnIndex or
    ' GetPropertysFieldName. It comes after Description, so the enum's ordinals 0 to 18 still
    ' match the first nineteen columns.
    Const SQL_SELECT As String = "SELECT  dbo.vw_DalrovelPaymentInvoice.PaymentInvoiceId, dbo.vw_DalrovelPaymentInvoice.InvoiceNumber, dbo.vw_DalrovelPaymentInvoice.InvoiceDate, dbo.vw_DalrovelPaymentInvoice.SupplierCode, dbo.vw_DalrovelPaymentInvoice.ProductCode, dbo.vw_DalrovelPaymentInvoice.ProductDescription, dbo.vw_DalrovelPaymentInvoice.Quantity, dbo.vw_DalrovelPaymentInvoice.Rate, dbo.vw_DalrovelPaymentInvoice.ReceiptedDate, dbo.vw_DalrovelPaymentInvoice.Total, dbo.vw_DalrovelPaymentInvoice.SupplierId, dbo.vw_DalrovelPaymentInvoice.PaymentTermsText, dbo.vw_DalrovelPaymentInvoice.AdditionalNote, dbo.vw_DalrovelPaymentInvoice.FacilityId, dbo.vw_DalrovelPaymentInvoice.PackrunDate, dbo.vw_DalrovelPaymentInvoice.GSTApplicable, dbo.vw_DalrovelPaymentInvoice.Gst, dbo.vw_DalrovelPaymentInvoice.TotalIncGst, dbo.vw_DalrovelPaymentInvoice.Description, dbo.vw_DalrovelPaymentInvoice.UOM FROM dbo.vw_DalrovelPaymentInvoice"

    ' The WHERE text is built from the caller's filters and passed with the same filterArgs to
    ' CreateCommand. Sort and group expressions stay empty.
    sqlWhere = CreateWhereFromArrayList(filterArgs)
    Try
      Using readCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SQL_SELECT, sqlWhere, sortExpression, groupBy)
        dt = ExecuteDataTable(mSysArgs, mdbTransaction, readCommand)
      End Using

      ' Cost rows are merged before the GST pass so that their Gst and TotalIncGst are recomputed
      ' with the same rate as the product lines.
      AddCostData(dt)

      AddGstData(dt)

      Return dt

    Catch ex As Exception
      ' Any failure, including one from the helpers, reaches the caller as a plain Exception
      ' carrying only the original message, so callers can't catch it by its original type.
      Throw New Exception(ex.Message)
    End Try
  End Function
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  ''' <summary>
  ''' Applies GST to every row using only the first row's GstApplicable flag and InvoiceDate, so the
  ''' whole table is treated as one invoice. Nothing changes when the table is empty, the first row
  ''' is not GST applicable, or the registry setting is off.
  ''' </summary>
  Private Sub AddGstData(ByRef dt As System.Data.DataTable)
    If dt.Rows.Count = 0 Then Exit Sub

    If dt.Rows(0)("GstApplicable") Then

      If Not Registry.AppReg(mSysArgs).EnableGSTApplicable Then
        Exit Sub
      End If

      ' The first row must carry an InvoiceDate. If NzDate yields no value, the .Value below
      ' throws InvalidOperationException.
      Dim ivDate As DateTime? = dt.Rows(0).NzDate("InvoiceDate")
      ' The returned rate is divided by 100, so a rate of 15 becomes 0.15.
      Dim gstRate As Decimal = DorleZa.BusinessObjects.GSTRate.GetGSTRate(ivDate.Value, mSysArgs) / 100

      ' Overwrites Gst and TotalIncGst on every row, including cost rows whose Gst the cost query
      ' already set. With 0.15, a Total of 200 gives Gst 30 and TotalIncGst 230, and a cost row
      ' with Total -50 gives -7.5 and -57.5.
      For Each r As DataRow In dt.Rows
        Dim total As Decimal = r.NzDec("Total")
        Dim gstValue As Decimal = total * gstRate
        r("Gst") = gstValue
        r("TotalIncGst") = total + gstValue
      Next
    End If
  End Sub

  ''' <summary>
  ''' Appends cost-line deductions for each distinct PaymentInvoiceId already in the table. Their
  ''' Rate, Total, TotalIncGst and Gst are negated so they reduce the invoice sums.
  ''' </summary>
  Private Sub AddCostData(ByRef dt As DataTable)
    If dt.AsEnumerable.Count = 0 Then Exit Sub

    Dim filterArgs As New PaymentInvoice.FilterArguments
    ' Distinct stops an invoice with many view lines from repeating its id in the filter list.
    filterArgs.Ids("=") = (From x As DataRow In dt.AsEnumerable Select x.NzInt("PaymentInvoiceId") Distinct).ToList
    ' Cost lines are summed per invoice, cost type description, GST flag and rate, so one cost
    ' type at two rates yields two rows. Description is aliased to fill the view's Description
    ' column. Example: lines at rate 2 with quantities 10 and 5 and totals 23 and 11.5 give
    ' Quantity 15, Rate -2, Total -30, TotalIncGst -34.5, and Gst -4.5 when GST applies, else 0.
    Const SQL_Select = "
            SELECT
                PaymentInvoice.PaymentInvoiceId,
                PaymentInvoice.InvoiceNumber,
                PaymentInvoice.InvoiceDate,
                SundryCostType.SundryCostTypeDescription AS Description,
                SUM(PaymentInvoiceCostLine.Quantity) AS Quantity,
                PaymentInvoiceCostLine.Rate * -1 AS Rate,
                SUM(
                    PaymentInvoiceCostLine.Rate * PaymentInvoiceCostLine.Quantity
                ) * -1 AS Total,
                SUM(PaymentInvoiceCostLine.Total) * -1 AS TotalIncGst,
                (CASE WHEN PaymentInvoiceCostLine.GstApplicable = 1
                    THEN 
                        -1 * SUM(
                            PaymentInvoiceCostLine.Total - PaymentInvoiceCostLine.Quantity * PaymentInvoiceCostLine.Rate
                        )
                    ELSE
                        0
                END)
                AS Gst,
                PaymentInvoiceCostLine.GSTApplicable
            FROM
                PaymentInvoiceCostLine
                INNER JOIN SundryCostType ON PaymentInvoiceCostLine.SundryCostTypeId = SundryCostType.SundryCostTypeId
                INNER JOIN PaymentInvoice ON PaymentInvoiceCostLine.PaymentInvoiceId = PaymentInvoice.PaymentInvoiceId"

    ' Three conditions are added to the same filterArgs as the Ids filter before the WHERE text is
    ' built. They keep only lines with a positive cost type id, a DeletedDate equal to the
    ' framework's empty-date value and a non-zero rate.
    filterArgs.AddParameter("[dbo].[SundryCostType]", "SundryCostTypeId", 0, ">")
    filterArgs.AddParameter("[dbo].[PaymentInvoiceCostLine]", "DeletedDate", Torvovia.Interfaces.Constants.EmptyDateValue, "=")
    filterArgs.AddParameter("[dbo].[PaymentInvoiceCostLine]", "Rate", 0, "<>")
    Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)
    ' Every non-aggregated column in the select appears here, including Rate, which is why each
    ' row carries a single negated rate.
    Const GROUP_BY As String = "GROUP BY PaymentInvoice.PaymentInvoiceId, PaymentInvoice.InvoiceNumber, PaymentInvoice.InvoiceDate, SundryCostType.SundryCostTypeDescription, PaymentInvoiceCostLine.GSTApplicable, PaymentInvoiceCostLine.Rate"
    Using readCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SQL_Select, sqlWhere, "", GROUP_BY)
      Dim dt2 As DataTable = ExecuteDataTable(mSysArgs, mdbTransaction, readCommand)
      ' Merge matches columns by name, and every column the cost query returns already exists in
      ' the view result. Cost rows therefore add no columns and leave fields such as ProductCode,
      ' SupplierId and ReceiptedDate null.
      dt.Merge(dt2)
    End Using
  End Sub

  Partial Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Each property reads or stores one condition keyed by the view name and column, with a DbType
    ''' and a comparison operator that defaults to "=". Only this property carries the
    ''' RadPropertyKey and DisplayName attributes.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PaymentInvoiceId")>
    <ComponentModel.DisplayName("False")>
    Public Property PaymentInvoiceId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, "PaymentInvoiceId", Nothing)
      End Get
      Set(value As Int32)
        SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Set-only, with no getter for the list. It applies a list of ids to the same PaymentInvoiceId
    ''' column and passes SetFilter two extra names.
    ''' </summary>
    Public WriteOnly Property PaymentInvoiceIds(Optional arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
      End Set
    End Property

    Public Property InvoiceNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "InvoiceNumber", Nothing)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "InvoiceNumber", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property InvoiceDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "InvoiceDate", Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Sets a from-to condition on InvoiceDate through SetDateRange instead of a single comparison.
    ''' </summary>
    Public Sub InvoiceDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
    End Sub

    Public Property SupplierCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", Nothing)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ProductCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", Nothing)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ProductDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", Nothing)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property Quantity(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property Rate(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property ReceiptedDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "ReceiptedDate", Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub ReceiptedDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
    End Sub

    Public Property Total(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, "Total", Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
      End Set
    End Property
    Public Property SupplierId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, "SupplierId", Nothing)
      End Get
      Set(value As Int32)
        SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Like PaymentInvoiceIds, this puts a list condition on the single SupplierId column.
    ''' </summary>
    Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
      End Set
    End Property

    Public Property PaymentTermsText(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "PaymentTermsText", Nothing)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "PaymentTermsText", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property AdditionalNote(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "AdditionalNote", Nothing)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "AdditionalNote", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property FacilityId(Optional arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(TABLE_NAME, "FacilityId", Nothing)
      End Get
      Set(value As Int32)
        SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
      End Set
    End Property
    Public WriteOnly Property FacilityIds(Optional arithOperator As String = "=") As List(Of Int32)
      Set(value As List(Of Int32))
        SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
      End Set
    End Property

    Public Property PackrunDate(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "PackrunDate", Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "PackrunDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub PackrunDateRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, "PackrunDate", fromDate, toDate)
    End Sub

    ''' <summary>
    ''' The filter column is spelled GSTApplicable, matching GetPropertysFieldName and FieldNames.
    ''' </summary>
    Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicable", Nothing)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Gst is filtered as a Double with DbType.Double, while the other amounts use Decimal.
    ''' </summary>
    Public Property Gst(Optional arithOperator As String = "=") As Double
      Get
        Return GetFilterValue(Of Double)(TABLE_NAME, "Gst", Nothing)
      End Get
      Set(value As Double)
        SetFilter(TABLE_NAME, "Gst", DbType.Double, value, arithOperator)
      End Set
    End Property

    Public Property TotalIncGst(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, "TotalIncGst", Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, "TotalIncGst", DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property Description(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Description", Nothing)
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "Description", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Sub New()

    End Sub
  End Class
  Partial Class FieldNames

    Public Const PaymentInvoiceId As String = "PaymentInvoiceId"

    Public Const InvoiceNumber As String = "InvoiceNumber"

    Public Const InvoiceDate As String = "InvoiceDate"

    Public Const SupplierCode As String = "SupplierCode"

    Public Const ProductCode As String = "ProductCode"

    Public Const ProductDescription As String = "ProductDescription"

    Public Const Quantity As String = "Quantity"

    Public Const Rate As String = "Rate"

    Public Const ReceiptedDate As String = "ReceiptedDate"

    Public Const Total As String = "Total"

    Public Const SupplierId As String = "SupplierId"

    Public Const PaymentTermsText As String = "PaymentTermsText"

    Public Const AdditionalNote As String = "AdditionalNote"

    Public Const FacilityId As String = "FacilityId"

    Public Const PackrunDate As String = "PackrunDate"

    Public Const GstApplicable As String = "GSTApplicable"

    Public Const Gst As String = "Gst"

    Public Const TotalIncGst As String = "TotalIncGst"

    Public Const Description As String = "Description"


    ''' <summary>
    ''' Selects the same nineteen columns in the same order as ToArray and
    ''' ListAsDataTableColumnIndex. It omits the schema-qualified names and the UOM column used by
    ''' ListAsDataTable.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  PaymentInvoiceId, InvoiceNumber, InvoiceDate, SupplierCode, ProductCode, ProductDescription, Quantity, Rate, ReceiptedDate, Total, SupplierId, PaymentTermsText, AdditionalNote, FacilityId, PackrunDate, GSTApplicable, Gst, TotalIncGst, Description FROM dbo.vw_DalrovelPaymentInvoice"

    ''' <summary>
    ''' Builds a new array on each call, so a caller changing it doesn't affect other callers.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {PaymentInvoiceId, InvoiceNumber, InvoiceDate, SupplierCode, ProductCode, ProductDescription, Quantity, Rate, ReceiptedDate, Total, SupplierId, PaymentTermsText, AdditionalNote, FacilityId, PackrunDate, GstApplicable, Gst, TotalIncGst, Description}
    End Function
  End Class
  ''' <summary>
  ''' Ordinals run from 0 for PaymentInvoiceId to 18 for Description. They match the column
  ''' positions of the table ListAsDataTable returns, because merged cost rows add no columns.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex As Int32

    PaymentInvoiceId

    InvoiceNumber

    InvoiceDate

    SupplierCode

    ProductCode

    ProductDescription

    Quantity

    Rate

    ReceiptedDate

    Total

    SupplierId

    PaymentTermsText

    AdditionalNote

    FacilityId

    PackrunDate

    GstApplicable

    Gst

    TotalIncGst

    Description
  End Enum
End Class
