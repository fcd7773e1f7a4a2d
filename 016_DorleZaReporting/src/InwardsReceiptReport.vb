' Prints inwards receipt lines from a DataTable as a portrait report, with groups for receipt,
' batch and detail. The BeforePrint handlers run as each band is about to print. The detail bands
' are cancelled unless ShowDetails is True, so it must be set before the report is generated.
' Pallet totals are worked out by counting distinct PalletNumber values across the whole
' DataSource, filtered to the current group's key values.
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Public Class InwardsReceiptReport
    Inherits Torvovia.Reporting.BaseReportPortrait

    ''' <summary>
    ''' Kept after construction so GroupHeader1 can read the company logo from the registry.
    ''' </summary>
    Private _sysArgs As ISystemArguments

    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        _sysArgs = sysargs
        xrlblTitle.Text = szReportTitle
    End Sub


    ''' <summary>
    ''' Read at print time by the three detail handlers. When it is False, the default, the detail
    ''' header, detail rows and detail footer are all cancelled.
    ''' </summary>
    Public Property ShowDetails As Boolean

    Private Sub GroupHeaderDetail_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeaderDetail.BeforePrint
        If ShowDetails = False Then
            e.Cancel = True
            Exit Sub
        End If

        ' When this setting is off, the temp header and detail cells are removed from their
        ' tables. The Parent checks skip the delete once a cell is gone, so this band can print
        ' again for later groups.
        If Registry.AppReg(mSysArgs).UseDorbeRelDocs = False Then
            If xrCellTempHeader.Parent IsNot Nothing Then
                XrTable5.DeleteColumn(xrCellTempHeader, False)
            End If
            If xrCellTempDetail.Parent IsNot Nothing Then    'Is the column deleted
                XrTable4.DeleteColumn(xrCellTempDetail, False)
            End If
        End If
    End Sub


    Private Sub Detail_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles Detail.BeforePrint 'http://www.devexpress.com/Support/Center/Question/Details/K18450
        If ShowDetails = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub GroupFooterReceipt_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooterReceipt.BeforePrint
        ' A DBNull pallet on the current row cancels the whole receipt footer.
        Dim rowNumber = Me.GetCurrentColumnValue("PalletNumber")
        If IsDBNull(rowNumber) Then
            e.Cancel = True
            Exit Sub
        End If

        ' DataSource is cast to a DataTable, so this requires a DataTable binding. The count scans
        ' every row, not just this group. For example, receipt R1 with pallets P1, P1 and P2 gives
        ' 2. No matching rows leaves 0.
        Dim mRcptLines As DataTable = DataSource
        Dim LoadNumber As String = Me.GetCurrentColumnValue("InwardsReceiptNumber")
        Dim PalletCount As Integer = 0

        Dim results = From row In mRcptLines
                      Where row.NzStr("InwardsReceiptNumber") = LoadNumber
                      Select row.NzStr("PalletNumber")

        Dim list = results.Distinct

        If list.Count > 0 Then
            PalletCount = list.Count
        End If

        lblPalletReceiptTotal.Text = PalletCount.ToString

    End Sub

    Private Sub ReportFooter_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        Dim rowNumber = Me.GetCurrentColumnValue("PalletNumber")
        If IsDBNull(rowNumber) Then
            e.Cancel = True
            Exit Sub
        End If

        Dim mRcptLines As DataTable = DataSource
        Dim PalletCount As Integer = 0

        ' No filter is applied, so this counts distinct pallets over the whole report. A pallet
        ' number shared by two receipts counts once here but once in each receipt's footer.
        Dim results = From row In mRcptLines
                      Select row.NzStr("PalletNumber")

        Dim list = results.Distinct

        If list.Count > 0 Then
            PalletCount = list.Count
        End If

        lblPalletReportTotal.Text = PalletCount.ToString
    End Sub

    Private Sub GroupHeaderBatch_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeaderBatch.BeforePrint
        Dim rowNumber = Me.GetCurrentColumnValue("BatchCode")

        If IsDBNull(rowNumber) Then
            e.Cancel = True
            Exit Sub
        End If

        Dim mRcptLines As DataTable = DataSource
        Dim BatchCode As String = Me.GetCurrentColumnValue("BatchCode")
        Dim LoadNumber As String = Me.GetCurrentColumnValue("InwardsReceiptNumber")
        Dim PalletCount As Integer = 0

        ' Filtering on both batch and receipt keeps the same batch code in different receipts
        ' counted separately.
        Dim results = From row In mRcptLines _
                      Where row.NzStr("BatchCode") = BatchCode And row.NzStr("InwardsReceiptNumber") = LoadNumber _
                      Select row.NzStr("PalletNumber")

        Dim list = results.Distinct

        If list.Count > 0 Then
            PalletCount = list.Count
        End If

        lblPallets.Text = PalletCount.ToString
    End Sub

    Private Sub GroupFooterDetail_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooterDetail.BeforePrint
        If ShowDetails = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        ' The logo is fetched from the registry each time this header prints.
        xrLogo.Image = Registry.AppReg(_sysArgs).CompanyLogo
    End Sub

End Class
