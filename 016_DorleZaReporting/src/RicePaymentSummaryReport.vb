' Builds the header and per-supplier figures of a printed payment summary report. The
' organisation's logo, address, phone and email come from the registry settings for the system
' arguments given to the constructor, and each contact row is suppressed when its value is blank.
' A page label numbers pages separately for each SupplierId by keeping the last seen supplier in
' fields across print events. A group cell shows the ratio of summed SalesTotal to summed SoldTce
' for the current group's rows.
Imports Torvovia.Core

Partial Public Class RicePaymentSummaryReport
    Inherits Extensions.XtraReportExtended

    Friend WithEvents XrPictureBox1 As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents lblOrgAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrgAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrgPhone As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblOrgEmail As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents cellNetPerTce As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell22 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell24 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell28 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupFooter3 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrTable4 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell30 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell34 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell36 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell45 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell47 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell48 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell49 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell50 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTable5 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow8 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell51 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell52 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell54 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell56 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell57 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell58 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell59 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell60 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents GroupHeader4 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter4 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents GroupHeader5 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents GroupFooter5 As DevExpress.XtraReports.UI.GroupFooterBand
    Friend WithEvents XrPageBreak1 As DevExpress.XtraReports.UI.XRPageBreak
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents PageHeader As DevExpress.XtraReports.UI.PageHeaderBand
    Friend WithEvents GroupHeader6 As DevExpress.XtraReports.UI.GroupHeaderBand
    Friend WithEvents pnlFirstPageHeader As DevExpress.XtraReports.UI.XRPanel
    Friend WithEvents XrPageInfo2 As DevExpress.XtraReports.UI.XRPageInfo
    Friend WithEvents lblPageNumber As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLine1 As DevExpress.XtraReports.UI.XRLine
    Friend WithEvents XrTableCell17 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents xrLineSupplierHeaderBottom As DevExpress.XtraReports.UI.XRLine

    ''' <summary>
    ''' Set once by the constructor and read by every registry lookup below, so the handlers depend
    ''' on the constructor having run with usable arguments.
    ''' </summary>
    Private Property _sysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Carries state between successive page label prints; the starting 0 means the first supplier
    ''' printed is treated as a change and starts at page 1, unless that supplier's id is itself 0.
    ''' </summary>
    Private _currentSupplierId As Integer = 0
    Private _currentPageNumberBySupplierId As Integer = 1
    ''' <summary>
    ''' InitializeComponent runs first so the controls and event wiring exist before the arguments
    ''' are stored.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Loads the registry's company logo into XrPictureBox1, found by its control name, each time
    ''' the report header prints.
    ''' </summary>
    Private Sub ReportHeader1_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles ReportHeader1.BeforePrint

        With BusinessObjects.Registry.AppReg(_sysArgs)
            ReportHelper.SetPictureBoxImage(Me, XrPictureBox1.Name, .CompanyLogo)
        End With

    End Sub

    ''' <summary>
    ''' Cancelling BeforePrint suppresses the first address row when the setting is blank, so no
    ''' empty line is left in the header.
    ''' </summary>
    Private Sub lblOrgAddress1_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles tblRowOrg1.BeforePrint

        If String.IsNullOrWhiteSpace(BusinessObjects.Registry.AppReg(_sysArgs).OrganisationAddressOne) Then
            e.Cancel = True
        Else
            lblOrgAddress1.Text = BusinessObjects.Registry.AppReg(_sysArgs).OrganisationAddressOne
        End If

    End Sub

    Private Sub lblOrgAddress2_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles tblRowOrg2.BeforePrint

        With BusinessObjects.Registry.AppReg(_sysArgs)

            ' Only non-blank parts are collected, so the separator never appears next to a missing
            ' part: "Unit 4" and a blank third line give just "Unit 4".
            Dim addressList As New List(Of String)
            If Not String.IsNullOrWhiteSpace(.OrganisationAddressTwo) Then
                addressList.Add(.OrganisationAddressTwo)
            End If
            If Not String.IsNullOrWhiteSpace(.OrganisationAddressThree) Then
                addressList.Add(.OrganisationAddressThree)
            End If

            lblOrgAddress2.Text = String.Join(", ", addressList)

            ' With both parts blank the join yields an empty string and the row is cancelled, in
            ' the same way as the first address row.
            If String.IsNullOrWhiteSpace(lblOrgAddress2.Text) Then
                e.Cancel = True
            End If

        End With

    End Sub

    ''' <summary>
    ''' The email row is shown with the registry value or cancelled when that value is blank; the
    ''' phone row below follows the same rule.
    ''' </summary>
    Private Sub tblRowOrg4_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles tblRowOrg4.BeforePrint

        With BusinessObjects.Registry.AppReg(_sysArgs)

            If String.IsNullOrWhiteSpace(.OrganisationEmail) Then
                e.Cancel = True
            Else
                lblOrgEmail.Text = String.Format("{0}", .OrganisationEmail)
            End If

        End With

    End Sub

    Private Sub lblOrgPhone_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles tblRowOrg3.BeforePrint

        With BusinessObjects.Registry.AppReg(_sysArgs)

            If String.IsNullOrWhiteSpace(.OrganisationPhone) Then
                e.Cancel = True
            Else
                lblOrgPhone.Text = String.Format("{0}", .OrganisationPhone)
            End If

        End With

    End Sub

    ''' <summary>
    ''' Numbering works only if this handler runs once per printed page in data order. For example,
    ''' supplier 7 gives "Page 1" with the bottom line shown (7 differs from the stored 0), then
    ''' "Page 2" with the line hidden; a later supplier 9 resets to "Page 1".
    ''' </summary>
    Private Sub lblPageNumber_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles lblPageNumber.BeforePrint
        If _currentSupplierId = GetCurrentColumnValue(Of Integer)("SupplierId") Then
            _currentPageNumberBySupplierId += 1
            xrLineSupplierHeaderBottom.Visible = False
        Else
            _currentPageNumberBySupplierId = 1
            xrLineSupplierHeaderBottom.Visible = True
        End If

        lblPageNumber.Text = String.Format("Page {0}", _currentPageNumberBySupplierId)

        ' The current SupplierId is stored only after the comparison, so the next print compares
        ' against this page's supplier.
        _currentSupplierId = GetCurrentColumnValue(Of Integer)("SupplierId")

    End Sub

    ''' <summary>
    ''' Uses the group rows supplied by the base report class rather than a summary expression.
    ''' </summary>
    Private Sub cellNetPerTce_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles cellNetPerTce.BeforePrint

        Dim groupDataRows = GetCurrentGroupDataRows()
        If groupDataRows.Count > 0 Then

            Dim sumSoldTce As Decimal = groupDataRows.Sum(Function(dr) dr.NzDec("SoldTce"))
            ' A zero total SoldTce skips the division, so no divide-by-zero occurs and the
            ' fallback value below is printed instead.
            If sumSoldTce <> 0 Then

                ' Ratio of totals, not an average of per-row ratios: SalesTotal 1000 and 500 over
                ' SoldTce 10 and 20 gives 1500 / 30 = 50.00.
                cellNetPerTce.Text = Format(groupDataRows.Sum(Function(dr) dr.NzDec("SalesTotal")) / sumSoldTce, "n2")

                Return

            End If

        End If

        ' Reached when the group has no rows or its SoldTce sums to zero, and prints zero in the
        ' same n2 format.
        cellNetPerTce.Text = Format(0D, "n2")

    End Sub

End Class
