' Converts the subreport's line-level data into one row per pallet just before it prints. The
' constructor reads three display flags from the registry settings for the given system arguments.
' BeforePrint groups rows by pallet and calls BuildProductString for each pallet, which calls
' CalculateWeight for each product group when net weights are enabled. The DataSource must be a
' DataTable when printing starts, because it is cast and then replaced.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class DocPalletCardSubReportDorbeRelk

    Private _sysArgs As ISystemArguments

    Private _includeNetKgs As Boolean
    Private _showHandlingUnits As Boolean
    Private _showProductSizes As Boolean

    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()
        _sysArgs = sysArgs

        With Registry.AppReg(_sysArgs)
            _showHandlingUnits = .ShowHandlingUnitsOnDoc
            _showProductSizes = .ShowProductSizesOnDoC
            _includeNetKgs = .IncludeNetKgsOnDoc


        End With

    End Sub

    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Detail.BeforePrint

    End Sub

    Private Sub DocPalletCardSubReportDorbeRelk_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint

        ' Clone copies only the schema, so the new table starts empty; the original columns remain
        ' but stay unset in the rows added below.
        Dim palletTable As DataTable = CType(Me.DataSource, DataTable).Clone
        Dim counter As Integer = 1

        palletTable.Columns.Add("PalletString")
        palletTable.Columns.Add("Title")

        ' Rows sharing a PalletNumber form one group, in order of first appearance; an empty
        ' source adds no rows, so an empty table is printed.
        For Each palletGroup In CType(Me.DataSource, DataTable).AsEnumerable.GroupBy(Function(p) p("PalletNumber")).Distinct

            Dim palletNumber As String = palletGroup(0).Item("PalletNumber")
            Dim productStrings As List(Of String) = BuildProductString(palletGroup)

            Dim row As DataRow = palletTable.NewRow
            ' Only the first pallet row carries the heading, so the label prints once above the
            ' list.
            If counter = 1 Then
                row("Title") = "Pallet Card Numbers:"
                ' For example, pallet 17 with products "5 x Crate" and "2 x Box" gives "17(5 x
                ' Crate,2 x Box)".
                row("PalletString") = String.Format("{0}({1})", palletNumber, String.Join(",", productStrings.ToArray))
                palletTable.Rows.Add(row)
            Else
                row("Title") = ""
                row("PalletString") = String.Format("{0}({1})", palletNumber, String.Join(",", productStrings.ToArray))
                palletTable.Rows.Add(row)
            End If

            counter += 1

        Next
        ' Replacing the data source inside BeforePrint makes the subreport print the pallet rows
        ' instead of the original lines.
        Me.DataSource = palletTable
    End Sub

    Private Function BuildProductString(ByVal group As IGrouping(Of Object, DataRow)) As List(Of String)
        Dim result As New List(Of String)

        ' Handling units take precedence over product sizes, and both take precedence over the
        ' combined pack type and size grouping; exactly one branch runs.
        If _showHandlingUnits Then
            ' The Key property makes groups compare by value, so rows with the same code merge;
            ' each description comes from the group's first row. Quantities 3 and 2 for "Crate"
            ' give "5 x Crate".
            For Each huGroup In group.GroupBy(Function(g) New With {Key .packtype = g.NzStr("HandlingUnitCode")})
                Const STR_Template As String = "{0} x {1}"
                Dim product As String = String.Format(STR_Template,
                                                                          huGroup.Sum(Function(x) CInt(x("Quantity"))),
                                                                          huGroup(0)("HandlingUnitDescription"))
                ' PackWeight values 1.234 and 2.5 give "5 x Crate (3.73kg)".
                If _includeNetKgs Then
                    product = String.Format("{0} ({1}kg)", product, CalculateWeight(huGroup))
                End If
                result.Add(product)
            Next
        ElseIf _showProductSizes Then
            For Each sizeGroup In group.GroupBy(Function(g) New With {Key .packtype = g.NzStr("ProductSizeDescription")})
                Const STR_Template As String = "{0} x {1}"
                Dim product As String = String.Format(STR_Template,
                                                                          sizeGroup.Sum(Function(x) CInt(x("Quantity"))),
                                                                          sizeGroup(0)("ProductSizeDescription"))
                If _includeNetKgs Then
                    product = String.Format("{0} ({1}kg)", product, CalculateWeight(sizeGroup))
                End If
                result.Add(product)
            Next
        Else
            ' Grouping by both keys means one pack type in two sizes yields two entries.
            For Each typeGroup In group.GroupBy(Function(g) New With {Key .packtype = g.NzStr("PackTypeDescription"), Key .size = g.NzStr("ProductSizeDescription")})
                Const STR_Template As String = "{0} x {1} {2}"
                Dim product As String = String.Format(STR_Template,
                                                                          typeGroup.Sum(Function(x) CInt(x("Quantity"))),
                                                                          typeGroup(0)("PackTypeDescription"),
                                                                          typeGroup(0)("ProductSizeDescription"))
                If _includeNetKgs Then
                    product = String.Format("{0} ({1}kg)", product, CalculateWeight(typeGroup))
                End If
                result.Add(product)
            Next
        End If
        Return result
    End Function

    Private Function CalculateWeight(ByVal group As IGrouping(Of Object, DataRow)) As Decimal
        ' Math.Round defaults to banker's rounding, so a sum of 2.345 becomes 2.34, not 2.35.
        Return Math.Round(group.Sum(Function(row) row.NzDec("PackWeight")), 2)
    End Function
End Class
