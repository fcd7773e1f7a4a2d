' Fills the summary cells of a year-to-date packrun report from the report's own data table, which
' holds one row per packed product line with packrun, weight, grade and size columns.
' LoadPackrunSummaryData first opens each distinct packrun to total the bins received and
' kilograms, then groups rows by reporting code to give trays per bin for each grade. For grade 1
' it also calls calculateAverageSize, which averages size ranges weighted by packed weight.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.RadExtensions
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class PackrunSummaryYTDSubVelralin
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents lblTotalTrays As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblClass2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblClass2Tces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblClass1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblClass1Tces As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblAvgKgsPerBin As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblTotalKgsReceived As DevExpress.XtraReports.UI.XRTableCell

    ''' <summary>
    ''' DataSource must already hold a DataTable before this runs, since it is cast directly and
    ''' read for PackrunId, isWaste, ReportingCode, GradeDescription, TCEs, ProductTCEs,
    ''' PackedWeight and the MMCount columns.
    ''' </summary>
    Private Sub LoadPackrunSummaryData()

        Dim ds As DataTable = DataSource
        Dim distinctPackruns = (From row In ds
                                Select row.NzInt("PackrunId")).Distinct()

        Dim packrun As Packrun
        Dim totalUnits As Decimal = 0
        Dim totalKgsReceived As Decimal = 0
        Dim totalPalletUnits As Decimal = 0
        Dim totalTrayNetWeight As Decimal = 0
        Dim ytdFromDate As Date = Constants.EmptyDateValue
        ' Each packrun is opened once, however many rows it has, so its tipped quantity and
        ' in-weight are not counted twice.
        For Each packrunId As Integer In distinctPackruns
            packrun = New Packrun(mSysArgs)
            packrun.OpenRecord(packrunId)
            totalUnits += packrun.TippedQuantity
            totalKgsReceived += packrun.Inweight

            Dim filters As New Pallet.FilterArguments
            filters.TippedPackrunId("=") = packrun.ID
            Dim palletUnits As DataTable = New Pallet(mSysArgs).FetchTippedPalletDisplay(filters, False)
            ' Pallet numbers are made distinct, so a pallet that appears in several rows counts as
            ' one unit.
            Dim packrunPalletUnits As Decimal = palletUnits.AsEnumerable.Select(Function(s) s("Pallet Number")).Distinct.Count
            Dim packrunTrayNetWeight As Decimal = palletUnits.AsEnumerable.Sum(Function(s) s.NzDec("NetWeight"))
            ' For example, packrun A with 3 pallets of 1,200 kg net and packrun B with none, 5
            ' tipped and 2,000 kg in-weight, give 8 units and 3,200 kg, an average of 400 kg per
            ' bin.
            totalPalletUnits += If(packrunPalletUnits > 0, packrunPalletUnits, packrun.TippedQuantity)
            totalTrayNetWeight += If(packrunTrayNetWeight > 0, packrunTrayNetWeight, packrun.Inweight)
        Next

        ' Each packrun contributes its pallet count and net weight when it has tipped pallets,
        ' and its own tipped quantity and in-weight otherwise.
        If totalPalletUnits > 0 Then
            totalUnits = totalPalletUnits
        End If
        If totalTrayNetWeight > 0 Then
            totalKgsReceived = totalTrayNetWeight
        End If

        ' When this setting is on, it overrides every weight found above with the packed weight
        ' summed over all rows.
        If Registry.AppReg(mSysArgs).TippedWeightFromPackedWeight Then
            totalKgsReceived = ds.AsEnumerable.Sum(Function(row) row.NzDec("PackedWeight"))
        End If

        If totalUnits > 0 Then
            lblBinsReceivedUnits.Text = Format(totalUnits, "#,#")
            lblTotalKgsReceived.Text = Format(totalKgsReceived, "#,#")
            lblAvgKgsPerBin.Text = Format(totalKgsReceived / totalUnits, "#,#")
        Else
            lblBinsReceivedUnits.Text = 0
            lblAvgKgsPerBin.Text = 0
        End If

        ' packrun still holds the last packrun opened in the loop, so the date shown is that
        ' packrun's start.
        lblYtdComment.Text = $"YTD includes data for product packed prior to {packrun?.StartDateTime.ToShortDateString}"

        ' Only non-waste rows feed TotalTCEs, which gives the total trays per bin further down.
        Dim classOne = ds.AsEnumerable().Where(Function(x) x("isWaste") = False)
        Dim TCEsClassOne = classOne.Sum(Function(x) x.NzDec("PackedWeight"))
        Dim TotalTCEs = classOne.Sum(Function(y) y.NzDec("TCEs"))
        Dim classWaste = ds.AsEnumerable().Where(Function(x) x("isWaste") = True)
        Dim TCEsClassWaste = classWaste.Sum(Function(x) x.NzDec("PackedWeight"))

        ' Each grade's label takes the GradeDescription of the first matching row, and its TCEs
        ' are divided by the same bin total used for all grades.
        Dim gradeOneData = From x In ds Where CStr(x("ReportingCode")) = "1"
        If gradeOneData.Count > 0 AndAlso totalUnits > 0 Then
            lblClass1.Text = String.Format("{0} Trays per Bin ", gradeOneData.AsEnumerable.Select(Function(s) s("GradeDescription")).First)
            ' The rows' TCEs are summed as decimals before the sum is divided by
            ' the bin count.
            lblClass1Tces.Text = Format(gradeOneData.Sum(Function(y) y.NzDec("TCEs")) / totalUnits, "#0.0")

            ' This summary is the plain total of ProductTCEs, not divided per bin.
            lblSummaryClass1Tces.Text = Format(gradeOneData.Sum(Function(y) y.NzDec("ProductTCEs")), "#,0.0")
            lblSummaryClass1AvgSize.Text = Format(calculateAverageSize(gradeOneData.CopyToDataTable()), "#0.0")
        Else
            lblClass1Tces.Text = 0
            lblSummaryClass1Tces.Text = 0
            lblSummaryClass1AvgSize.Text = 0
        End If

        Dim gradeTwoData = From x In ds Where CStr(x("ReportingCode")) = "2"
        If gradeTwoData.Count > 0 AndAlso totalUnits > 0 Then
            lblClass2.Text = String.Format("{0} Trays per Bin ", gradeTwoData.AsEnumerable.Select(Function(s) s("GradeDescription")).First)
            lblClass2Tces.Text = Format(gradeTwoData.Sum(Function(y) y.NzDec("TCEs")) / totalUnits, "#0.0")
        Else
            lblClass2Tces.Text = 0
        End If

        Dim gradeThreeData = From x In ds Where CStr(x("ReportingCode")) = "3"
        If gradeThreeData.Count > 0 AndAlso totalUnits > 0 Then
            lblClass3.Text = String.Format("{0} Trays per Bin ", gradeThreeData.AsEnumerable.Select(Function(s) s("GradeDescription")).First)
            lblClass3Tces.Text = Format(gradeThreeData.Sum(Function(y) y.NzDec("TCEs")) / totalUnits, "#0.0")
        Else
            lblClass3Tces.Text = 0
        End If

        If totalUnits > 0 Then
            lblTotalTrays.Text = Format(TotalTCEs / totalUnits, "#,0.0")
        Else
            lblTotalTrays.Text = 0
        End If


    End Sub

    ''' <summary>
    ''' Returns the average size weighted by each row's share of packed weight: rows of 61–70 at 300
    ''' kg and 80 with no max at 100 kg give 65.5 × 0.75 + 80 × 0.25 = 69.125.
    ''' </summary>
    Private Function calculateAverageSize(ByVal data As DataTable) As Decimal
        Dim averagesizePerTray As Decimal = 0

        Dim totalWeight = data.AsEnumerable.Sum(Function(row) row.NzDec("PackedWeight"))

        For Each dr As DataRow In data.Rows
            Dim MMCount = dr.NzStr("MMCount")
            Dim MMCountMin = dr.NzInt("MMCountMin")
            Dim MMCountMax = dr.NzInt("MMCountMax")

            ' Held as Decimal, so an odd min+max such as 61 and 70 gives 65.5
            ' exactly.
            Dim AvgSize As Decimal
            ' A zero max marks a single size, so the min alone is used.
            If MMCountMax = 0 Then
                AvgSize = MMCountMin
            Else
                AvgSize = (MMCountMin + MMCountMax) / 2
            End If

            Dim TrayPercentageOfTheWhole As Decimal = 0
            ' With zero total weight every share stays 0 and the function returns 0.
            If totalWeight <> 0 Then
                TrayPercentageOfTheWhole = dr.NzDec("PackedWeight") / totalWeight
            End If

            averagesizePerTray += AvgSize * TrayPercentageOfTheWhole

        Next

        Return averagesizePerTray
    End Function

End Class
