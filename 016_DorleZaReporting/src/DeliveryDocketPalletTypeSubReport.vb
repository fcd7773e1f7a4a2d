' Before printing, the sub-report replaces its DataTable source with a summary holding one row per
' pallet type code and grade, with a distinct pallet count and a "type - grade" label.
Imports System.Data.DataTableExtensions
Imports System.Drawing.Printing
Imports Torvovia.Core

Public Class DeliveryDocketPalletTypeSubReport

	Public Sub New()
		InitializeComponent()
	End Sub

	Private Sub DeliveryDocketPalletTypeSubReport_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles Me.BeforePrint
		Dim dt = CType(DataSource, DataTable)
		' Clone copies the columns but no rows, so the summary starts empty.
		Dim final = dt.Clone()
		' Sorting before grouping puts the summary rows in description order.
		For Each g In (From dr In dt.AsEnumerable() Order By dr("PalletTypeDescription")).GroupBy(Function(row) New With {Key .PalletType = row.NzStr("PalletTypeCode"), Key .Grade = row.NzInt("GradeId")})
			Dim palletType As String = g(0)("PalletTypeDescription")
			Dim gpt As String = g(0)("PalletTypeCode")
			Dim gradeDesc = g(0)("GradeDescription")
			' Counts distinct pallet numbers, so rows for pallets A, A and B give Quantity 2.
			Dim cnt As Integer = (From row In g Select row.NzStr("PalletNumber") Distinct).Count()
			Dim r = final.NewRow()
			r("Quantity") = cnt
			r("PalletTypeDescription") = palletType & " - " & gradeDesc
			final.Rows.Add(r)
		Next
		DataSource = final
	End Sub

End Class
