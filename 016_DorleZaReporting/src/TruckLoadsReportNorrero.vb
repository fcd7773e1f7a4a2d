' Fills the report's header and footer labels just before each band prints, using the constructor
' arguments, the application registry and the DataTable assigned as DataSource. The page header
' shows organisation details, the logo and the destination. The group header shows the two dates
' and the pallet count for the current DespatchRef. The lblfznchl cell summarises that despatch's
' varieties, and the second group footer shows the pallet total. Each handler reads DataSource as
' a DataTable, so it must be one before printing.
Imports System.Drawing.Printing
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers

Partial Public Class TruckLoadsReportNorrero
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents lblAddress As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblOrganisation As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblPickupDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDeliveryDate As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPalletQty As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblfznchl As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalPallets As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell82 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell84 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell85 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow19 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell86 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell89 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell90 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow20 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell92 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblLocation As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel

    Private _sysArgs As ISystemArguments
    Private _pickupDate As String
    Private _deliveryDate As String
    Private _destination As String

    ''' <summary>
    ''' The dates stay as strings and are only parsed with CDate when the group header prints, so a
    ''' value CDate cannot convert raises an error at print time rather than here.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, pickupDate As String, deliveryDate As String, destination As String)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _pickupDate = pickupDate
        _deliveryDate = deliveryDate
        _destination = destination
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader1.BeforePrint
        ' A date equal to Constants.EmptyDateValue means no date and prints blank; any other date
        ' prints as two-digit day, month and year.
        If CDate(_pickupDate) = Constants.EmptyDateValue Then
            lblPickupDate.Text = ""
        Else
            lblPickupDate.Text = CDate(_pickupDate).ToString("dd/MM/yy")
        End If

        If CDate(_deliveryDate) = Constants.EmptyDateValue Then
            lblDeliveryDate.Text = ""
        Else
            lblDeliveryDate.Text = CDate(_deliveryDate).ToString("dd/MM/yy")
        End If

        Dim sprocReturnTable As DataTable = Me.DataSource
        ' With no rows the label keeps whatever text it already had.
        If sprocReturnTable.Rows.Count > 0 Then

            ' The whole table is scanned for rows whose DespatchRef matches the current group's,
            ' and distinct PalletNumber values are counted, so three rows for pallet 7 count as
            ' one pallet.
            Dim count = (From desp In sprocReturnTable.AsEnumerable
                         Where (desp.Item("DespatchRef") = GetCurrentColumnValue("DespatchRef")) _
                         Select desp.Item("PalletNumber")).Distinct.Count()

            lblPalletQty.Text = count

        End If

    End Sub

    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader.BeforePrint
        ' The registry values are read again each time a page header prints.
        Dim oAppRegistry As AppRegistryWraper = Registry.AppReg(_sysArgs)
        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, oAppRegistry.CompanyLogo)

        lblOrganisation.Text = oAppRegistry.OrganisationName

        Dim listAddresses = New List(Of String)
        listAddresses.Add(oAppRegistry.OrganisationAddressOne)
        listAddresses.Add(oAppRegistry.OrganisationAddressTwo)
        listAddresses.Add(oAppRegistry.OrganisationAddressThree)

        ' All three address lines are joined with ", ", so an empty middle line still leaves its
        ' separator, as in "A, , C".
        lblAddress.Text = String.Join(", ", listAddresses)

        oAppRegistry = Nothing

        lblLocation.Text = _destination

    End Sub


    Private Sub GroupFooter2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter2.BeforePrint

        Dim sprocReturnTable As DataTable = Me.DataSource
        If sprocReturnTable.Rows.Count > 0 Then

            ' Unlike the group header count, this count has no DespatchRef filter, so it counts
            ' distinct pallets across the entire data source.
            Dim count = (From desp In sprocReturnTable.AsEnumerable
                         Select desp.Item("PalletNumber")).Distinct.Count()

            lblTotalPallets.Text = count

        End If

    End Sub

    Private Sub lblfznchl_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblfznchl.BeforePrint
        Dim sprocReturnTable As DataTable = Me.DataSource
        If sprocReturnTable.Rows.Count > 0 Then

            ' Only rows of the current despatch are kept, grouped by VarietyCode and ordered by
            ' the code of each group's first row.
            Dim filteredTable = sprocReturnTable.AsEnumerable() _
                                .Where(Function(row) row.Item("DespatchRef") = GetCurrentColumnValue("DespatchRef")) _
                                .GroupBy(Function(row) row.Item("VarietyCode")) _
                                .OrderBy(Function(g) g.ElementAtOrDefault(0).Item("VarietyCode"))

            Dim table As String = String.Empty

            For Each varietyGroup In filteredTable

                ' With several varieties, each group adds its row count followed by its code,
                ' joined by "/", so groups of 4 rows of A and 2 of B give "4A/2B". This counts
                ' rows, not distinct pallets. With a single variety, its VarietyDescription is
                ' shown instead.
                If (filteredTable.Count() > 1) Then
                    If String.IsNullOrEmpty(table) Then
                        table = String.Format("{0}{1}", varietyGroup.Count(), varietyGroup.ElementAtOrDefault(0).Item("VarietyCode"))
                    Else
                        table += String.Format("/{0}{1}", varietyGroup.Count(), varietyGroup.ElementAtOrDefault(0).Item("VarietyCode"))
                    End If
                Else
                    table = varietyGroup.ElementAtOrDefault(0).Item("VarietyDescription")
                End If

            Next

            lblfznchl.Text = table

        End If
    End Sub

End Class
