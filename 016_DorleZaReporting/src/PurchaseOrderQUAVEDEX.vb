' Prints purchase orders grouped by supplier, with each group closed by totals that combine the
' order lines with sundry charges passed in at construction. The report header is filled from the
' application registry, and each supplier group header loads the supplier and its entity to show
' code, name, address and ABN. The group header sets _supplierID and resets _invoiceDate. Detail
' rows and the group footer then read these fields, so they depend on the header printing first
' for each group. The footer filters the sundry rows by supplier into a subreport and adds their
' GST to the order totals.
Imports System.Drawing.Printing
Imports DorleZa
Imports DorleZa.ApplicationLogic
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data
Imports System.Linq
Imports Constants = Torvovia.Interfaces.Constants

Partial Public Class PurchaseOrderQUAVEDEX
    Inherits DevExpress.XtraReports.UI.XtraReport

   Private _sysArgs As ISystemArguments
   ''' <summary>
   ''' Holds the last receipted date shown in the current group. It is reset in the group header so
   ''' the first row of each group always prints its date, and CalculateSundryGst uses it as the
   ''' date for the GST rate.
   ''' </summary>
   Private _invoiceDate As Date
   Private _purchaseOrderGroupInvoiceDate As Date
   Private _sundryData As DataTable
   ''' <summary>
   ''' Set from the supplier opened in the group header and used to pick this group's sundry rows.
   ''' </summary>
   Private _supplierID As Integer

   Sub New(byval sysArgs as ISystemArguments, byval pogInvoiceDate as Date,byval sundryData as DataTable)
      InitializeComponent()
      _sysArgs = sysArgs
      _purchaseOrderGroupInvoiceDate = pogInvoiceDate
      _sundryData = sundryData
   End Sub

   Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint
      Dim appRegWrapper as AppRegistryWraper=DorleZa.BusinessObjects.Registry.AppReg(_sysArgs)

      pbLogo.Image =appRegWrapper.CompanyLogo
      Me.lblOrganisation.Text = appRegWrapper.OrganisationName
      lblOrgAbn.Text = String.Format("ABN {0}", appRegWrapper.OrganisationAbnNumber)
      lblOrgAcn.Text = String.Format("ACN {0}", appRegWrapper.OrganisationAcnNumber)

      Me.lblOrgPhone.Text = appRegWrapper.OrganisationPhone
      Me.lblOrgFax.Text = appRegWrapper.OrganisationFax

      Me.lblOrgAddress1.Text = appRegWrapper.OrganisationAddressOne
      Me.lblOrgAddress2.Text = String.Format("{0}, {1}", appRegWrapper.OrganisationAddressTwo, appRegWrapper.OrganisationAddressThree)

      lblAdminAddress.Text = appRegWrapper.AdministrationContactDetails

      appRegWrapper = Nothing
   End Sub
   Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint

   End Sub
   ''' <summary>
   ''' Returns 0 when there are no sundry rows or the GST mode is Inclusive. Otherwise it writes a
   ''' Gst value into every qualifying row of the shared table, for all suppliers, and then sums
   ''' only the current supplier's GST-applicable rows.
   ''' </summary>
   Private Function CalculateSundryGst() As Decimal
      If _sundryData Is Nothing OrElse _sundryData.Rows.Count = 0 Then Return 0.00
      ' Adding the column with default 0 means rows that are skipped below still sum as zero.
      If Not _sundryData.Columns.Contains("Gst") Then _sundryData.Columns.Add(New DataColumn("Gst", GetType(Double)) With {.DefaultValue = 0.0R})
      Dim gstMode = GSTModeHelper.GetGstMode(_sysArgs, Nothing)
      If gstMode = GSTModeHelper.GSTMode.Inclusive Then Return 0.0D
      For Each sd In _sundryData.Rows
         ' A row is skipped only when the mode is not AllChargesGstFree and the row's
         ' GSTApplicable is false.
         If Not (gstMode <> GSTModeHelper.GSTMode.AllChargesGstFree AndAlso Not sd("GSTApplicable")) Then
            ' Looks up the rate for the last receipted date printed in this group.
            Dim gstRate As Decimal = BusinessObjects.GSTRate.GetGSTRate(_invoiceDate, _sysArgs)
            Dim gstVal As Decimal
            If gstRate > 0 Then
               ' For example, a Total of 200 at a rate of 10 gives a Gst of 20.
               gstVal = sd("Total") * (gstRate / 100)
               sd("Gst") = gstVal
            End If
         End If
      Next

      Dim sundryGst As Decimal = (From w In _sundryData Where w("GSTApplicable") AndAlso w("SupplierId") = _supplierID).Sum(Function(s) s.NzDec("Gst"))
      Return sundryGst
   End Function
   ''' <summary>
   ''' Shows the receipted date only when it differs from the previous row's date, so a run of rows
   ''' with the same date prints it once.
   ''' </summary>
   Private Sub lblInvoiceDate_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblInvoiceDate.BeforePrint
      Dim receiptedDate As Date = CType(Me.GetCurrentColumnValue("ReceiptedDate"), DateTime).Date
      If _invoiceDate <> receiptedDate Then
         lblInvoiceDate.Text = receiptedDate.ToShortDateString
         _invoiceDate = receiptedDate.Date
      Else
         lblInvoiceDate.Text = String.Empty
      End If
   End Sub
   Private Sub GroupFooter2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter2.BeforePrint

      Dim sundryReportData As DataTable = Nothing
      Dim sundryReport = New PurchaseOrderQUAVEDEXSundrySubreport(_sysArgs)
      ' Runs before the supplier's rows are copied below, so the subreport's copy already carries
      ' the computed Gst values.
      Dim sundrygstTotal = CalculateSundryGst()
      Dim sundryTotal As Decimal = 0.00
      If _sundryData Is Nothing OrElse _sundryData.Rows.Count = 0 Then
         xrSubSundry.Visible = False
      Else
         If _sundryData.AsEnumerable.Any(Function(w) w("SupplierId") = _supplierID) Then
            sundryReportData = _sundryData.AsEnumerable.Where(Function(w) w("SupplierId") = _supplierID).CopyToDataTable
            sundryReport.DataSource = sundryReportData
            sundryReport.DataMember = ""
            sundryReport.DataAdapter = Nothing
            xrSubSundry.ReportSource = sundryReport
            xrSubSundry.Visible = True
         Else
            xrSubSundry.Visible = False
         End If
      End If

      ' Collects every data-source row with the current SupplierCode, not just the row being
      ' printed.
      Dim suppInvoice As DataTable = CType(DataSource, DataTable).AsEnumerable.Where(Function(w) w("SupplierCode") = Me.GetCurrentColumnValue("SupplierCode")).CopyToDataTable()

      Dim subTotalPurchaseOrder As Decimal = suppInvoice.AsEnumerable.Sum(Function(s) s.NzDec("Total Price"))
      Dim gstTotal As Decimal = (From w In suppInvoice Where w("GSTApplicable")).Sum(Function(s) s.NzDec("Gst"))

      lblPOGst.Text = Format(gstTotal, "$#,0.00")
      lblTotalInclGST.Text = Format(gstTotal + subTotalPurchaseOrder, "$#,#.00")


      If sundryReportData IsNot Nothing Then
         sundryTotal = sundryReportData.AsEnumerable.Sum(Function(s) s.NzDec("Total"))
      End If

      ' For example, a subtotal of 1000, order GST of 100, sundries of 50 and sundry GST of 5 give
      ' a total payment of 1155 and combined GST of 105.
      Dim grossGstCharges = sundrygstTotal + gstTotal
      Dim grossTotalPayment = subTotalPurchaseOrder + gstTotal + sundryTotal + sundrygstTotal
      lblSundryTotal.Text = Format(sundryTotal, "$#,0.00")
      lblGstTotal.Text = Format(grossGstCharges, "$#,0.00")

      lblTotalPayment.Text = Format(grossTotalPayment, "$#,0.00")

   End Sub
   Private Sub GroupHeader2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader2.BeforePrint
      Dim supplierEntity As New EntityAddress(_sysArgs)

      Dim supplier As New Supplier(_sysArgs)
      Dim entityId As Integer
      Dim supplierAbn As String = ""
      ' Resets the date so the first detail row of this supplier always shows its receipted date.
      _invoiceDate = Constants.EmptyDateValue
      ' _supplierID changes only when the supplier opens successfully.
      If supplier.OpenRecordBySupplierCode(CStr(Me.GetCurrentColumnValue("SupplierCode"))).Result = IMethodResult.MethodResultStatus.Success Then
         Me.lblSupplierCode.Text = String.Format("SUPPLIER CODE: {0}", supplier.SupplierCode)
         Me.lblSupplier.Text = supplier.SupplierDescription
         _supplierID = supplier.ID
      End If
      entityId = supplier.EntityId
      supplier = Nothing

      Dim supplierEntityFund As New Entity(_sysArgs)

      ' If the entity has no address, the blank EntityAddress created above supplies the address
      ' labels.
      If (supplierEntityFund.OpenRecord(entityId).Result = IMethodResult.MethodResultStatus.Success) Then
         If supplierEntityFund.EntityAddresss.Count > 0 Then
            supplierEntity = supplierEntityFund.EntityAddresss.First()
         End If
         ' The entity's GST registration number is what is printed as the supplier ABN.
         supplierAbn = supplierEntityFund.GstRegistrationNo
      End If
      supplierEntityFund = Nothing

      Me.lblSupplierAddress1.Text = String.Format("{0} {1}", supplierEntity.StreetNumber, supplierEntity.StreetRoad)
      Me.lblSupplierAddress2.Text = String.Format("{0}, {1}, {2}", supplierEntity.Suburb, supplierEntity.CityTown, supplierEntity.Region)
      Me.lblSupplierABN.Text = String.Format("Supplier ABN {0}", supplierAbn)
      lblPogDate.Text = _purchaseOrderGroupInvoiceDate.ToShortDateString()
   End Sub
End Class
