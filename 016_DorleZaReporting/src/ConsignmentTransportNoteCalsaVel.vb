' Builds a consignment note report from a DataTable data source. When the report prints, it counts
' the distinct pallet numbers across all rows and writes the count into the total pallets cell.
' When the report header prints, it fills in organisation and address details, adds freight
' charges if the current row is chargeable, and loads the order comment for the first row's
' OrderId. Both constructors store the system arguments. The second one also records a despatch id
' and reads a packaging-summary flag from the registry.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core

Partial Public Class ConsignmentTransportNoteCalsaVel
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrTableCell42 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable10 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow28 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell46 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell49 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader1 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter1 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents ConsignmentNoteDataSource1 As DorleZa.Reporting.ConsignmentNoteDataSource
    Friend WithEvents Vw_ConsignmentNoteTableAdapter As DorleZa.Reporting.ConsignmentNoteDataSourceTableAdapters.vw_ConsignmentNoteTableAdapter
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow25 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell23 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalPallets As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents DeliveryDocketDataSource1 As DorleZa.Reporting.DeliveryDocketDataSource
    Friend WithEvents Vw_DeliveryDocketTableAdapter As DorleZa.Reporting.DeliveryDocketDataSourceTableAdapters.vw_DeliveryDocketTableAdapter
    Friend WithEvents subPackType As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents subPalletType As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents srHandlingUnitSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents srPalletSummary As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell31 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents xrtPalletSummary As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow29 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell32 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell33 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow30 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblPalletsOut As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell37 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell47 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow31 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblGarnevikDeliveryDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblGarnevikEstimatedArrivalDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow21 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbl3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow23 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbl4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow24 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lbl5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader2 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents XrTable11 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow10 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell13 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell20 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell30 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell14 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell18 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblSourceAddress4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents lblDestinationAddress4 As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Only the second constructor sets this, so with the first constructor it stays 0.
    ''' </summary>
    Private Property despatchId As Integer
    ''' <summary>
    ''' Only the second constructor reads this from the registry, so with the first constructor it
    ''' stays False.
    ''' </summary>
    Private Property showPackagingSummaryOnStandardConsignmentNote As Boolean

    ''' <summary>
    ''' Stores only the system arguments, so despatchId and the packaging-summary flag keep their
    ''' defaults.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
    End Sub


    ''' <summary>
    ''' _sysArgs must be assigned before the registry lookup below, because AppReg is given
    ''' _sysArgs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal despatchId As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.despatchId = despatchId
        _sysArgs = sysArgs

        ' The flag is read once here, so later registry changes don't affect this report instance.
        showPackagingSummaryOnStandardConsignmentNote = BusinessObjects.Registry.AppReg(_sysArgs).ShowPackagingSummaryOnStandardConsignmentNote
    End Sub

    ''' <summary>
    ''' Duplicate pallet numbers are counted once. For example, rows with PalletNumber 1, 1 and 2
    ''' give a total of 2, and an empty table gives 0.
    ''' </summary>
    Private Sub ConsignmentTransportNote_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint

        ' DataSource is assigned straight to a DataTable, so any other kind of data source fails
        ' the conversion with an InvalidCastException.
        Dim dt As DataTable = Me.DataSource
        Dim pallets = (From row As DataRow In dt _
                Select row.NzInt("PalletNumber")).Distinct.Count()

        ' The cell is found by its control name through ReportHelper rather than by setting
        ' lblTotalPallets.Text directly.
        ReportHelper.SetLabelText(Me, lblTotalPallets.Name, pallets.ToString())
    End Sub

    ''' <summary>
    ''' Switches the layout to the pallet summary table: four labels are hidden, the summary table
    ''' is shown with the given total in lblPalletsOut, and XrTableCell23 is retitled "Total
    ''' Pallets:".
    ''' </summary>
    Private Sub SetGarnevikAusDocs(totalpallets As Integer)
        XrLabel3.Visible = False
        XrLabel4.Visible = False
        XrLabel5.Visible = False
        XrLabel6.Visible = False

        xrtPalletSummary.Visible = True
        lblPalletsOut.Text = totalpallets.ToString()
        XrTableCell23.Text = "Total Pallets:"

    End Sub

    ''' <summary>
    ''' Organisation details are set first, then the destination address, then the source address,
    ''' then freight charges, and finally the order comment.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        SetOrganisationDetails()

        SetDestinationAddressDetails()
        SetSourceAddressDetails()


        'Fetch freight charges and populate controls
        If CBool(GetCurrentColumnValue("ChargeableFreight")) Then
            SetFreightCharges()
        End If

        Dim objData As DataTable
        objData = DataSource

        ' This guard keeps Rows(0) from being read on an empty table; with no rows, txtComment
        ' keeps its designed text.
        If objData.Rows.Count > 0 Then
            Dim objOrderManager As Order
            objOrderManager = New Order
            ' Only the first row's OrderId is used, so the comment shown comes from that single
            ' order.
            Dim rsltGetOrder = objOrderManager.OpenRecord(objData.Rows(0).Item("OrderId"))
            ' If the record fails to open, txtComment is left unchanged and no error is raised
            ' here.
            If rsltGetOrder.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                txtComment.Text = objOrderManager.Comment
            End If
        End If
    End Sub

End Class
