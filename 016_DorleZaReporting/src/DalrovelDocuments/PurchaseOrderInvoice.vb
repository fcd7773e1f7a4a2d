' A DevExpress report that prints a purchase order invoice for one purchase order. The constructor
' loads the data table for the given id and keeps the system arguments, which every BeforePrint
' handler later needs for registry and record lookups. Two handlers share the GroupHeader2 print
' event: one fills the logo and organisation details, the other loads the supplier and destination
' facility named in the first data row. The GroupFooter2 handler sums line totals over all rows
' and derives GST from them.
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.Constants
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting

Namespace DalrovelDocuments
Partial Public Class PurchaseOrderInvoice
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents XrTableCell32 As XRTableCell
    Friend WithEvents XrPanel4 As XRPanel
    Friend WithEvents XrLabel5 As XRLabel
    Friend WithEvents XrPanel3 As XRPanel
    Friend WithEvents XrLabel4 As XRLabel
    Friend WithEvents XrPanel2 As XRPanel
    Friend WithEvents XrPanel6 As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow25 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell53 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow26 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellFacilityDescription As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow27 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellFacilityAddressLine1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow28 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellFacilityAddressLine2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow30 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents cellFacilityPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrPanel5 As XRPanel
    Friend WithEvents XrTable4 As XRTable
    Friend WithEvents XrTableRow14 As XRTableRow
    Friend WithEvents XrTableCell46 As XRTableCell
    Friend WithEvents XrTableRow16 As XRTableRow
    Friend WithEvents cellSupplierDescription As XRTableCell
    Friend WithEvents XrTableRow17 As XRTableRow
    Friend WithEvents cellSupplierAddressLine1 As XRTableCell
    Friend WithEvents XrTableRow18 As XRTableRow
    Friend WithEvents cellSupplierAddressLine2 As XRTableCell
    Friend WithEvents XrTableRow21 As XRTableRow
    Friend WithEvents cellSupplierABN As XRTableCell
    Friend WithEvents XrPanel7 As XRPanel
    Friend WithEvents XrTableRow19 As XRTableRow
    Friend WithEvents cellSupplierPhone As XRTableCell
    Friend WithEvents XrTable6 As XRTable
    Friend WithEvents XrTableRow7 As XRTableRow
    Friend WithEvents XrTableCell8 As XRTableCell
    Friend WithEvents XrTableRow8 As XRTableRow
    Friend WithEvents lblComments As XRTableCell
    Friend WithEvents XrPanel1 As XRPanel
    Friend WithEvents XrTableRow6 As XRTableRow
    Friend WithEvents XrTableCell3 As XRTableCell
    Friend WithEvents XrTableCell6 As XRTableCell
    Friend WithEvents XrTableCell7 As XRTableCell
    Friend WithEvents XrTableCell1 As XRTableCell
    Friend WithEvents XrTableCell10 As XRTableCell

    ''' <summary>
    ''' Held for the life of the report because the print handlers read it at print time, long after
    ''' the constructor returns.
    ''' </summary>
    Private _sysArgs As ISystemArguments

    Public Sub New(sysArgs As ISystemArguments, purchaseOrderId As Integer)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        _sysArgs = sysArgs

        ' The fetched source is read back through ReportDataSource, so it must be a DataTable for
        ' the LINQ queries in the handlers to work.
        Me.DataSource = (New ReportDataProvider(_sysArgs)).FetchPurchaseOrderInvoiceDataSource(purchaseOrderId)
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Exposes the bound source as a DataTable; this relies on the source set in the constructor
    ''' being a DataTable.
    ''' </summary>
    Protected ReadOnly Property ReportDataSource() As DataTable
        Get
            Return DataSource
        End Get
    End Property

    ''' <summary>
    ''' Despite its name this handles GroupHeader2.BeforePrint, the same event as
    ''' GroupHeader2_BeforePrint below.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader2.BeforePrint

        Dim args As AppRegistryWraper = Registry.AppReg(_sysArgs)

        'set company logo both gui and pdf
        ReportHelper.SetPictureBoxImage(Me, XrPictureBox1.Name, args.CompanyLogo)

        args = Nothing

        ReportHelper.SetOrganisationDetails(_sysArgs, Me)
        ' The prefixes are added after SetOrganisationDetails writes the label values, so these
        ' lines must stay after that call or the prefix would be lost.
        lblOrganisationPhone.Text = "Ph: " & lblOrganisationPhone.Text
        lblOrganisationAbnNumber.Text = "ABN: " & lblOrganisationAbnNumber.Text
    End Sub

    ''' <summary>
    ''' Despite its name this handles GroupFooter2.BeforePrint and totals every row in the data
    ''' table, not just one group.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter2.BeforePrint

        Dim subTotal As Decimal = ReportDataSource.AsEnumerable().Sum(Function(dr) dr.NzDec("Total"))
        Dim totalInclGst As Decimal = ReportDataSource.AsEnumerable().Sum(Function(dr) dr.NzDec("TotalInclGst"))
        ' GST is not read from the data but taken as the difference of the two sums, e.g. Total
        ' rows 100 and 50 with TotalInclGst rows 110 and 55 give 150, 165 and GST 15.
        Dim gstTotal As Decimal = totalInclGst - subTotal

        ' FormatCurrency formats with the current culture's currency settings.
        cellTotal.Text = FormatCurrency(subTotal)
        cellGst.Text = FormatCurrency(gstTotal)
        cellTotalInclGst.Text = FormatCurrency(totalInclGst)

    End Sub

    Private Sub GroupHeader2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader2.BeforePrint

        ' Read once here and used only to pick the facility's physical address further down.
        Dim physAddressTypeId As Integer = Registry.AppReg(_sysArgs).PhysicalAddressTypeId

        Dim supplier As New Supplier(_sysArgs)
        ' Only the first row's SupplierId is used; an empty table yields 0, which the next test
        ' treats as no supplier and skips the lookup.
        Dim supplierId As Integer = ReportDataSource.AsEnumerable().Select(Function(dr) dr.NzInt("SupplierId")).FirstOrDefault()
        If supplierId > 0 AndAlso supplier.OpenRecord(supplierId).IsSuccessful Then

            cellSupplierDescription.Text = supplier.SupplierDescription

            ' Each phone entry overwrites the cell, so with several phone entries the last one is
            ' shown.
            For Each ec As EntityCommunication In supplier.Entity.EntityCommunications

                Select Case ec.EntityCommunicationTypeId

                    Case EntityCommunicationType.EntityCommunicationTypeIndex.Phone
                        cellSupplierPhone.Text = "Phone: " & ec.Detail
                End Select
            Next

            cellSupplierABN.Text = "ABN: " & supplier.Entity.GstRegistrationNo

            ' The supplier takes its first address of any type, unlike the facility below, which
            ' is filtered to the physical address type.
            Dim ea As EntityAddress = supplier.Entity.EntityAddresss.FirstOrDefault
            If ea IsNot Nothing Then
                cellSupplierAddressLine1.Text = ea.StreetNumber
                ' Fields are joined with single spaces, so "Perth", "Australia" and "6000" print
                ' as "Perth Australia 6000"; empty fields leave extra spaces.
                cellSupplierAddressLine2.Text = String.Format("{0} {1} {2}", ea.CityTown, ea.Country, ea.PostalCode)
            End If
        End If


        ' Load the Facility Address Section using the first facility found..
        Dim facility As New Facility(_sysArgs)
        ' Like the supplier, the facility comes from the first row only, and 0 for an empty table
        ' skips the lookup.
        Dim facilityId As Integer = ReportDataSource.AsEnumerable().Select(Function(dr) dr.NzInt("DestinationFacilityId")).FirstOrDefault()
        If facilityId > 0 Then
            With facility
                If .OpenRecord(facilityId).IsSuccessful Then
                    cellFacilityDescription.Text = .FacilityDescription

                    ' Unlike the supplier loop, this keeps the first phone entry; if there is none
                    ' the null-conditional gives Nothing and the cell shows just "Phone: ".
                    Dim phone As String = .Entity.EntityCommunications.Where(Function(ec) ec.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone).FirstOrDefault()?.Detail
                    cellFacilityPhone.Text = "Phone: " & phone

                    ' If no address has the physical type, the two address cells keep their
                    ' design-time text.
                    Dim ea As EntityAddress = .Entity.EntityAddresss.Where(Function(c) c.EntityAddressTypeId = physAddressTypeId).FirstOrDefault
                    If ea IsNot Nothing Then
                        cellFacilityAddressLine1.Text = ea.StreetNumber
                        cellFacilityAddressLine2.Text = String.Format("{0} {1} {2}", ea.CityTown, ea.Country, ea.PostalCode)
                    End If

                End If
            End With

        End If

    End Sub

End Class
End Namespace
