' Fills the report's header and address group just before each prints. The address group handler
' hides or blanks the PO fields when they are empty. It then looks up the entity's invoice
' address, falling back to the ship-to column, and formats the required date. The report header
' handler copies organisation details and the logo from the registry. It also hides the address
' footer when there is no delivery note and removes three table columns when HasKgLine is nonzero.
Imports DorleZa.Interfaces
Imports System.Drawing.Printing
Imports DorleZa.BusinessObjects
Imports Torvovia.Core

Partial Public Class RicePassingNotice
    Inherits DevExpress.XtraReports.UI.XtraReport

    Private Sub ghAddress_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ghAddress.BeforePrint
        Dim blnPoEmpty = String.IsNullOrWhiteSpace(GetCurrentColumnValue("PONumber"))
        Dim blnCuPoEmpty = String.IsNullOrWhiteSpace(GetCurrentColumnValue("CustomOrderNumber"))

        ' When both are empty the whole row goes and the band shrinks to match; otherwise only the
        ' empty heading is blanked so the other value still shows.
        If blnPoEmpty = True AndAlso blnCuPoEmpty = True Then
            'delete the Ship/PO row
            xrTblShip.DeleteRow(xrRowShipPO)

            'remove the height allocated to the band that contained the removed row
            ghAddress.HeightF -= 20F 'Height of a row
        Else
            If blnPoEmpty = True Then
                XrCellPoHead.Text = ""
            End If
            If blnCuPoEmpty = True Then
                XrCellCustomPoHead.Text = ""
            End If
        End If


        Dim bill As New EntityAddress(_sysArgs)
        Dim de As New Entity(_sysArgs)
        ' If the record fails to open, or no address is marked as the invoice address, bill ends
        ' as Nothing and the ship-to column is used instead.
        If de.OpenRecord(GetCurrentColumnValue("EntityId")).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SUCCESS Then
            bill = (From a As EntityAddress In de.EntityAddresss
                    Where a.IsInvoiceAddress).
                        FirstOrDefault
        Else
            bill = Nothing
        End If
        de = Nothing

        ' The required date always comes from the first data row, not the current group row.
        Dim dtRequired = CDate(DirectCast(DataSource, DataTable).Rows(0).Item("RequiredDate"))
        ' The empty-date constant prints blank; a value at exactly midnight prints the date only;
        ' any other time adds hh:mm and AM/PM.
        Dim sRequired = If(dtRequired = Torvovia.Interfaces.Constants.EmptyDateValue,
                           "",
                           If(dtRequired.TimeOfDay.TotalSeconds = 0,
                              dtRequired.ToString("MM/dd/yyyy"),
                              dtRequired.ToString("MM/dd/yyyy hh:mm tt")))

        lblRequired.Text = sRequired
        If bill Is Nothing Then
            lblBillToAddress.Text = GetCurrentColumnValue("ShipToAddress")
        Else
            lblBillToAddress.Text = bill.GardeLinAddress
        End If
        ' The heading is blanked only when StringIsNaOrNothing accepts the docket number.
        If StringIsNaOrNothing(GetCurrentColumnValue("DeliveryDocketNumber")) Then
            lblConfirmationNumberHeader.Text = ""
        End If
    End Sub

    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        Dim reg = Registry.AppReg(_sysArgs)

        lblOrgPhone.Text = reg.OrganisationPhone
        lblOrgEmail.Text = reg.OrganisationEmail
        lblOrgAddress1.Text = reg.OrganisationAddressOne
        ' Lines two and three are joined with ", " and blank ones are skipped, so if only line
        ' three is set it shows alone with no stray comma.
        Dim addr As New List(Of String)
        If Not String.IsNullOrWhiteSpace(reg.OrganisationAddressTwo) Then addr.Add(reg.OrganisationAddressTwo)
        If Not String.IsNullOrWhiteSpace(reg.OrganisationAddressThree) Then addr.Add(reg.OrganisationAddressThree)
        lblOrgAddress2.Text = String.Join(", ", addr)

        ReportHelper.SetPictureBoxImage(Me, XrPictureBox1.Name, reg.CompanyLogo)

        ' An empty table skips this check, which leaves the footer visible.
        If DirectCast(DataSource, DataTable).Rows.Count > 0 Then
            If String.IsNullOrEmpty(DirectCast(DataSource, DataTable).Rows(0).NzStr("DeliveryNote")) Then
                gfAddress.Visible = False
            End If
        End If
        reg = Nothing

        ' A nonzero flag removes one column from each of the three tables.
        If CInt(GetCurrentColumnValue("HasKgLine")) <> 0 Then
            XrTable1.DeleteColumn(XrTableCell45, False)
            XrTable2.DeleteColumn(XrTableCell49, False)
            XrTable10.DeleteColumn(XrTableCell23, False)
        End If

    End Sub

End Class
