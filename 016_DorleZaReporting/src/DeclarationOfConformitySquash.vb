' Fills a declaration-of-conformity report at print time from its bound DataTable and from
' application registry settings. Each handler runs just before its band or label prints, reading
' the report's DataSource and the current row's column values. The footer gives the same table to
' a container subreport and looks up the current row's market to show or collapse its declaration
' text. The label handlers summarize the leading produce and the pallet counts. The system
' arguments stored by the constructor serve every registry and market lookup.
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects
Imports Torvovia.Reporting
Imports System.Drawing.Printing
Imports Torvovia.Interfaces
Public Class DeclarationOfConformitySquash
    Private _sysArgs As ISystemArguments


    Public Sub New(sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub


    Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint
        ReportHelper.SetOrganisationDetails(_sysArgs, Me)
        Dim appReg As AppRegistryWraper = BusinessObjects.Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, appReg.CompanyLogo)
        appReg = Nothing

        ' The format gives a two-digit day, the full month name and a four-digit year, joined by
        ' hyphens.
        lblDate.Text = Now.ToString("dd-MMMM-yyyy")

    End Sub


    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint

        Dim container As New DOCContainerSubReport
        Dim dt As DataTable = Me.DataSource

        ' The subreport gets the same table as this report, with adapter and member cleared before
        ' the table is assigned.
        container.DataAdapter = Nothing
        container.DataMember = ""
        container.DataSource = dt
        xrSubContainers.ReportSource = container

        Dim appReg As AppRegistryWraper = BusinessObjects.Registry.AppReg(_sysArgs)
        lblSigName.Text = appReg.ReportPrintedName
        ReportHelper.SetPictureBoxImage(Me, pbSignature.Name, appReg.ReportSignature)
        appReg = Nothing

        lblMarket.Text = Me.GetCurrentColumnValue("MarketDescription")

        Dim mar As New Market(_sysArgs)
        ' If the market lookup does not succeed, the labels keep their designed text and
        ' positions.
        If (mar.OpenRecordByMarketCode(Me.GetCurrentColumnValue("MarketCode")).Result = IMethodResult.MethodResultStatus.Success) Then
            If Not String.IsNullOrEmpty(mar.Declaration) Then
                lblMarketDeclaration.Text = mar.Declaration
            Else
                ' With no declaration, the labels move up one slot each. lblDorrotia goes to the
                ' statement's old bottom, which is read before the statement moves.
                lblDorrotia.TopF = lblStatement.BottomF
                lblStatement.LocationF = lblProduceInspection.LocationF
                lblProduceInspection.LocationF = lblMarketDeclaration.LocationF
                lblMarketDeclaration.Visible = False
            End If
        End If
        mar = Nothing

        lblProduceInspection.Text = $"The produce within this consignment was inspected on {CDate(Me.GetCurrentColumnValue("InspectionDate")).ToShortDateString}"

    End Sub

    Private Sub lblExportProduct_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblExportProduct.BeforePrint

        Dim dt As DataTable = Me.DataSource

        If dt.Rows.Count > 0 Then
            ' Takes the produce with the largest summed Quantity. For example, rows Apples 10,
            ' Pears 4 and Apples 3 give Apples (13).
            Dim part1 = (From x In dt
                         Group By comm1 = x.Item("ProduceDescription") Into Group
                         Order By Group.Sum(Function(s) CDec(s.Item("Quantity"))) Descending).First

            lblExportProduct.Text = $"EXPORT {CStr(part1.comm1)}   FOR: {Me.GetCurrentColumnValue("VesselDescription")}   PORT OF: {Me.GetCurrentColumnValue("LoadPortDescription")}"
        Else
            lblExportProduct.Text = ""
        End If

    End Sub

    Private Sub lblBins_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblBins.BeforePrint
        Dim dt As DataTable = Me.DataSource
        If dt.Rows.Count > 0 Then
            ' Counts distinct pallet numbers among the current supplier's rows, so a pallet spread
            ' over several rows counts once.
            lblBins.Text = (From w In dt Where w.Item("SupplierCode") = Me.GetCurrentColumnValue("SupplierCode") Select w.Item("PalletNumber")).Distinct.Count
        Else
            lblBins.Text = ""
        End If
    End Sub

    Private Sub lblTotalBins_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblTotalBins.BeforePrint
        Dim dt As DataTable = Me.DataSource
        If dt.Rows.Count > 0 Then
            ' Counts distinct pallets across the whole table, whatever the supplier.
            lblTotalBins.Text = (From s In dt Select s.Item("PalletNumber")).Distinct.Count
        Else
            lblTotalBins.Text = ""
        End If
    End Sub


End Class
