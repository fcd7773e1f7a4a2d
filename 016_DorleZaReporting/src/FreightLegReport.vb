' Fills the portrait report's header just before it prints, using the logo, organisation name,
' address and GST number read from the application registry.
Imports System.Drawing.Printing
Imports Torvovia.Reporting
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

Public Class FreightLegReport
    Inherits BaseReportPortrait

    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)
        InitializeComponent()
    End Sub

    Private Sub ReportHeader_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint

        Dim obj = DataSource
        ' The registry is read on each header print, so changed organisation details show on the
        ' next print.
        Dim reg = Registry.AppReg(mSysArgs)

        xrPicLogo.Image = reg.CompanyLogo

        xrLblCompanyTitle.Text = reg.OrganisationName
        xrLblCompanyTitleSmall.Text = reg.OrganisationName
        xrLblCompanyAddress.Text = reg.OrganisationAddressOne
        xrLblCompanyAddress2.Text = reg.OrganisationAddressTwo
        xrLblCompanyAddress3.Text = reg.OrganisationAddressThree + " " + reg.OrganisationCode

        xrLblInvoiceDate.Text = Today()
        xrLblBCTINo.Text = "test"
        xrLblGSTNo.Text = reg.OrganisationGstNumber
        ' The payment due date is always 28 days after today, so a report printed on 1 March shows
        ' 29 March.
        xrLblPaymentDue.Text = Today.AddDays(28)

        reg = Nothing

    End Sub

End Class
