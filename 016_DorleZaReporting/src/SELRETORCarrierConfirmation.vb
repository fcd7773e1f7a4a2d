' Fills the address and phone labels of a carrier confirmation report from the bound data and from
' customer records loaded through the business objects. Shipping lines always come from the first
' row of the report's DataTable, while the sold-to lines and phone come from the customer whose
' code is in the current row. When no invoice address can be found, the sold-to lines copy the
' shipping lines. This means SetShippingDetails must fill the shipping labels first. Before each
' sale group header prints, the warehouse lines are refreshed and the comments footer is shown or
' hidden.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

Partial Public Class SELRETORCarrierConfirmation
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents gfSale As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents lblShipLn2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShipLn3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblShipLn4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSoldLn3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblWhrseAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblWhrseAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblWhrseAddress3 As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' Passed to every business object this report creates, so records are opened with the same
    ''' system context.
    ''' </summary>
    Private _sysArgs As ISystemArguments

    Public Sub New(ByVal sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Expects DataSource to be a DataTable; the cast fails for any other kind of source.
    ''' </summary>
    Private Sub SetShippingDetails()
        Dim dt As DataTable = DataSource
        Dim deAddress As EntityAddress = New EntityAddress(_sysArgs)
        ' With no rows, the shipping labels keep their existing text, and the sold-to fallback
        ' copies that text.
        If dt.Rows.Count > 0 Then
            ' Parts are joined with single spaces, so a street number of "12" and a road of "Main
            ' Rd" give "12 Main Rd".
            lblShipLn2.Text = dt.Rows(0)("ShipStreetNum") + " " + dt.Rows(0)("ShipRoad")
            lblShipLn3.Text = dt.Rows(0)("ShipSuburb") + " " + dt.Rows(0)("ShipTown") + " " + dt.Rows(0)("ShipPostalCode")
            lblShipLn4.Text = dt.Rows(0)("ShipCountry")
        End If

        ' Sold
        Dim cust As Customer = New Customer(_sysArgs)
        ' Only a successful lookup touches the phone label; on failure the phone keeps its
        ' previous text and the sold-to lines fall back to shipping.
        If cust.OpenRecordByCustomerCode(GetCurrentColumnValue("CustomerCode")).Result = IMethodResult.MethodResultStatus.MethodResultOk Then
            lblPhone.Text = String.Empty
            Dim comms As List(Of EntityCommunication) = cust.Entity.EntityCommunications
            If Not comms Is Nothing AndAlso comms.Count > 0 Then
                ' Takes the first phone-type entry in list order and ignores any others.
                Dim comm As EntityCommunication = (From d In comms Where d.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone).FirstOrDefault
                If Not comm Is Nothing Then
                    lblPhone.Text = comm.Detail
                End If
            End If
            Dim addresses As List(Of EntityAddress) = cust.Entity.EntityAddresss
            ' Yields Nothing when the customer has no invoice address, which leads to the fallback
            ' below.
            deAddress = (From d In addresses Where d.IsInvoiceAddress).FirstOrDefault()
        Else
            deAddress = Nothing
        End If
        cust = Nothing

        If Not deAddress Is Nothing Then
            lblSoldLn2.Text = deAddress.StreetNumber + " " + deAddress.StreetRoad
            lblSoldLn3.Text = deAddress.Suburb + " " + deAddress.CityTown + " " + deAddress.PostalCode
            lblSoldLn4.Text = deAddress.Country
        Else
            lblSoldLn2.Text = lblShipLn2.Text
            lblSoldLn3.Text = lblShipLn3.Text
            lblSoldLn4.Text = lblShipLn4.Text
        End If
    End Sub


    Private Sub ghSale_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles ghSale.BeforePrint
        ' Convert.ToString turns a null or DBNull value into an empty string, so a missing comment
        ' also hides the footer.
        If String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("CarrierConfirmationComments"))) Then
            gfSale.Visible = False
        Else
            gfSale.Visible = True
        End If

        ' The warehouse lines use the group's current row, unlike the shipping lines, which use
        ' the table's first row.
        lblWhrseAddress1.Text = GetCurrentColumnValue("WhrseStreetNum") + " " + GetCurrentColumnValue("WhrseRoad")
        lblWhrseAddress2.Text = GetCurrentColumnValue("WhrseSuburb") + " " + GetCurrentColumnValue("WhrseCity") + " " + GetCurrentColumnValue("WhrsePostalCode")
        lblWhrseAddress3.Text = GetCurrentColumnValue("WhrseCountry")

    End Sub
End Class
