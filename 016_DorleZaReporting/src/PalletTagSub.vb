' Fills the pallet tag's group header and footer labels just before each prints, by querying the
' DataTable bound as the report's data source. Both handlers filter its rows by the current row's
' PalletNumber or DespatchID and total the Quantity column, so the data source must be a DataTable
' with those columns.
Imports System.Drawing.Printing
Imports Torvovia.Interfaces

Public Class PalletTagSub : Inherits DevExpress.XtraReports.UI.XtraReport
    Private _sysArgs As ISystemArguments

    Public Sub New(sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub 'New

    Private Sub Detail_BeforePrint(sender As Object, e As PrintEventArgs) Handles Detail.BeforePrint

    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim dtTags As DataTable = CType(Me.DataSource, DataTable)
        ' Sums Quantity over every row sharing the current pallet number, e.g. rows of 10 and 5 on
        ' one pallet give 15.
        Dim iProductTotal = dtTags.AsEnumerable.Where(Function(w) w("PalletNumber") = GetCurrentColumnValue("PalletNumber")).Sum(Function(s) CType(s("Quantity"), Int32))

        ' Takes the description of the pallet's largest-quantity row, or Nothing if no row
        ' matches.
        Dim dtProductDescription As String = dtTags.AsEnumerable.Where(Function(w) w("PalletNumber") = GetCurrentColumnValue("PalletNumber")).OrderByDescending(Function(o) o("Quantity")).Select(Function(s) s("CustomerProductDescription")).FirstOrDefault

        Dim dtUnits = dtTags.AsEnumerable.Where(Function(w) w("DespatchID") = GetCurrentColumnValue("DespatchId")).Sum(Function(s) CType(s("Quantity"), Int32))

        Dim iCases = dtTags.AsEnumerable.Select(Function(s) s("PalletNumber")).Distinct.Count
        lblCustPalletTag.Text = $"{GetCurrentColumnValue("CustomerDescription")} PALLET TAG"
        lblBuyerPO.Text = $"BUYER'S PO# {GetCurrentColumnValue("PONumber")}"
        lblOrder.Text = $"DORROTIA ORDER# {GetCurrentColumnValue("OrderNumber")}"
        lblQtyProduct.Text = $"{iProductTotal} {dtProductDescription}"
    End Sub

    Private Sub GroupFooter1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim dtTags As DataTable = CType(Me.DataSource, DataTable)
        Dim iProductTotal = dtTags.AsEnumerable.Where(Function(w) w("PalletNumber") = GetCurrentColumnValue("PalletNumber")).Sum(Function(s) CType(s("Quantity"), Int32))
        ' Totals the whole despatch, so the footer reads like "15 OF 40 CASES".
        Dim iUnitCount = dtTags.AsEnumerable.Where(Function(w) w("DespatchID") = GetCurrentColumnValue("DespatchID")).Sum(Function(s) CType(s("Quantity"), Int32))
        ' Counts distinct pallet numbers across the entire table, not only the current despatch.
        Dim iPalletCount = dtTags.AsEnumerable.Select(Function(s) s("PalletNumber")).Distinct.Count

        lblunits.Text = $"{iProductTotal} OF {iUnitCount} CASES"
        lblcustomer.Text = GetCurrentColumnValue("CustomerDescription")
        ' A count of one or zero takes the singular "PALLET".
        lblPallet.Text = If(iPalletCount > 1, $"{iPalletCount} PALLETS ON PO", $"{iPalletCount} PALLET ON PO")
        lblCustPalletTag2.Text = $"{GetCurrentColumnValue("CustomerDescription")} PALLET TAG"
    End Sub

End Class
