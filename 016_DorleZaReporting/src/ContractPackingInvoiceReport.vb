' Builds a contract packing invoice for one packrun. The constructor fetches a four-table data set
' once. Table 0 drives the main report and supplies the address id, and tables 1 to 3 are kept in
' properties and handed to three subreports when the report's BeforePrint fires. Each detail band
' totals the deductions table for the GST and payment boxes.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.ReportDataFactory
Imports Torvovia.Interfaces
Imports Torvovia.Core

Public Class ContractPackingInvoiceReport
  Private mInwardsBins As DataTable
  Private mPackedProduct As DataTable
  Private mGrowerPaymentDeductions As DataTable
  Private mEntityAddress As EntityAddress
  Private mSysargs As ISystemArguments
  ''' <summary>
  ''' Reads the report's own DataSource back as a DataTable, which holds table 0 once the
  ''' constructor has run.
  ''' </summary>
  Private ReadOnly Property mDataSource() As DataTable
    Get
      Return DataSource
    End Get
  End Property
  Public Property InwardsBins() As DataTable
    Get
      Return mInwardsBins
    End Get
    Set(ByVal Value As DataTable)
      mInwardsBins = Value
    End Set
  End Property
  Public Property PackedProduct() As DataTable
    Get
      Return mPackedProduct
    End Get
    Set(ByVal Value As DataTable)
      mPackedProduct = Value
    End Set
  End Property
  Public Property GrowerPaymentDeductions() As DataTable
    Get
      Return mGrowerPaymentDeductions
    End Get
    Set(ByVal Value As DataTable)
      mGrowerPaymentDeductions = Value
    End Set
  End Property
  Public Sub New(ByVal sysArgs As Torvovia.Core.SystemArguments, ByVal nPackrunId As Integer)
    InitializeComponent()
    mEntityAddress = New EntityAddress(sysArgs)
    mSysargs = sysArgs
    Dim args As New ContractPackingInvoiceReportCriteriaArguments()
    args.PackrunId = nPackrunId
    ' The data set must hold at least four tables in this order, or the indexing below throws.
    Dim ds As DataSet = GetContractPackingInvoiceReportDataSource(sysArgs, Nothing, args)
    Me.DataSource = ds.Tables(0)
    InwardsBins = ds.Tables(1)
    PackedProduct = ds.Tables(2)
    GrowerPaymentDeductions = ds.Tables(3)
  End Sub
  ''' <summary>
  ''' Swallows any failure, such as a row index past the end or an unknown column, and returns
  ''' Nothing.
  ''' </summary>
  Private Function FieldValue(ByVal nRow As Integer, ByVal cFieldName As String) As Object
    Try
      Return mDataSource.Rows(nRow)(cFieldName)
    Catch ex As Exception
      Return Nothing
    End Try
  End Function
  Private Sub InvoiceReport_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles Me.BeforePrint
    ' New subreport instances are built on every print pass, each bound directly to its table with
    ' an empty DataMember.
    Dim inwardsBinsSubReportSource As New InwardsBinSubReport(mSysargs)
    inwardsBinsSubReportSource.DataSource = InwardsBins
    inwardsBinsSubReportSource.DataMember = ""
    Me.InwardsBinsSubReport.ReportSource = inwardsBinsSubReportSource

    Dim packedProductSubReportSource As New PackoutPackedProductSub()
    packedProductSubReportSource.DataSource = PackedProduct
    packedProductSubReportSource.DataMember = ""
    Me.PackedProductSubreport.ReportSource = packedProductSubReportSource

    Dim growerPaymentDeductionsSubReportSource As New GrowerPaymentDeductions()
    growerPaymentDeductionsSubReportSource.DataSource = Me.GrowerPaymentDeductions
    growerPaymentDeductionsSubReportSource.DataMember = ""
    Me.GrowerPaymentDeductionsSubReport.ReportSource = growerPaymentDeductionsSubReportSource
  End Sub

  Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles Detail.BeforePrint
    Try
      ' A missing or non-summable GST column throws, which leaves the box blank.
      txtGST.Text = String.Format("{0:c2}", Me.GrowerPaymentDeductions.Compute("SUM(GST)", ""))
    Catch ex As Exception
      txtGST.Text = ""
    End Try
    Try
      ' With GST values 10 and 5 and Total values 100 and 50, this gives 15 + 150 = 165, shown as
      ' currency with two decimals.
      txtPaymentAmount.Text = String.Format("{0:c2}", Me.GrowerPaymentDeductions.Compute("SUM(GST) + SUM(Total)", ""))
    Catch ex As Exception
      txtPaymentAmount.Text = ""
    End Try
  End Sub
  Private Sub lblAddress_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles lblAddress.BeforePrint
    ' Only the first main row is used, so an empty main table throws here.
    lblAddress.Text = FormattedAddress(mDataSource.Rows(0).NzInt("EntityAddressId"))

  End Sub
  Private Function FormattedAddress(ByVal nEntityAddressId As Integer) As String
    ' Any result other than Success yields an empty address.
    If mEntityAddress.OpenRecord(nEntityAddressId).Result <> IMethodResult.MethodResultStatus.Success Then
      Return String.Empty
    End If
    Return mEntityAddress.UniqueDescription
  End Function
End Class
