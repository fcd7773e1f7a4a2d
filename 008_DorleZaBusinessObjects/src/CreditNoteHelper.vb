' Links credit notes to the despatches their credited packs left on, and adds credit lines to a
' sales invoice table. GetRelatedDespatches runs a grouped query over credit notes, their lines,
' credited packs, despatch packs, orders and despatches, filtered by credit note and order ids,
' and returns distinct despatch ids. AddCreditsToSalesInvoiceTable takes despatch ids, fetches
' credit note report rows for them, and appends one negative-quantity row per credit grouping to
' the caller's table. The ids the first method returns match the input the second expects.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class CreditNoteHelper
    Public Shared Function GetRelatedDespatches(sysArgs As ISystemArguments, creditNoteIds As IEnumerable(Of Integer), orderIds As IEnumerable(Of Integer)) As List(Of Integer)
        Try
            ' The Despatch join also requires the despatch to belong to the credit note's order,
            ' so a pack despatched under a different order is not matched.
            Dim sqlSelect As String = "
                SELECT
                    DespatchPack.DespatchId,
                    CreditNote.CreditNoteID,
                    [Order].OrderNumber
                FROM
                    CreditNote
                    INNER JOIN CreditNoteLine ON CreditNote.CreditNoteID = CreditNoteLine.CreditNoteId
                    INNER JOIN CreditPack ON CreditNoteLine.CreditNoteLineId = CreditPack.CreditNoteLineId
                    INNER JOIN DespatchPack ON CreditPack.PackId = DespatchPack.PackId
                    INNER JOIN [Order] ON CreditNote.OrderId = [Order].OrderID
                    AND CreditNote.OrderId = [Order].OrderID
                    INNER JOIN Despatch ON DespatchPack.DespatchId = Despatch.DespatchID
                    AND [Order].OrderID = Despatch.OrderID
            "
            ' Grouping collapses the many pack rows for one credit note and despatch pair into a
            ' single row.
            Dim sqlGroupBy As String = "
                GROUP BY
                    DespatchPack.DespatchId,
                    CreditNote.CreditNoteID,
                    [Order].OrderNumber
                "
            ' Both id lists are materialised once with ToList before being handed to the
            ' where-clause builder.
            Dim filterArgs As New CreditNote.FilterArguments With {
                .Ids = creditNoteIds.ToList(),
                .OrderIds = orderIds.ToList()
            }
            Using command = CreateCommand(sysArgs.Db, Nothing, filterArgs, sqlSelect, CreateWhereFromArrayList(filterArgs), String.Empty, sqlGroupBy)
                Dim table = ExecuteDataTable(sysArgs, Nothing, command)
                ' Non-positive ids are dropped and Distinct removes repeats, since one despatch
                ' can appear under several credit notes; rows (5,1), (5,2), (7,1) give [5, 7].
                Return table.AsEnumerable().Where(Function(dr) dr.NzInt("DespatchId") > 0).Select(Function(dr) dr.NzInt("DespatchId")).Distinct.ToList
            End Using
        Catch ex As Exception
            ' Any failure is passed on to the caller, so it is not taken for finding no despatches.
            Throw
        End Try
    End Function

    Public Shared Function AddCreditsToSalesInvoiceTable(sysArgs As ISystemArguments, salesTable As DataTable, despatchIds As IEnumerable(Of Integer)) As DataTable
        ' If either column is missing, no rows are added and the table comes back unchanged.
        If salesTable.Columns.Contains("DespatchID") AndAlso salesTable.Columns.Contains("CreditNoteId") Then
            Dim reportArgs As New ReportDataFactory.CreditNoteReportCriteriaArguments With {
                .DespatchIds = despatchIds.ToList.ConvertAll(Of Object)(Function(x) x)
            }
            Dim dtCredits = ReportDataFactory.GetCreditNoteReportDataSource(sysArgs, reportArgs)
            ' The key includes rate, credit price and description, so one credit note on one
            ' despatch produces a separate row for each distinct price or description.
            For Each groupOfCredits In
                dtCredits.AsEnumerable().
                GroupBy(Function(dr) New With {Key .CreditNoteId = dr.NzInt("CreditNoteID"), Key .DespatchId = dr.NzInt("DespatchID"), Key .FairTradeRatePerPack = dr.NzDec("FairTradeRatePerPack"), Key .UnitPrice = dr.NzDec("CreditRate"), Key .CustomerProductDescription = dr.NzStr("CustomerProductDescription")})
                Dim drTargetSales As DataRow = salesTable.NewRow
                drTargetSales("CreditNoteId") = groupOfCredits.Key.CreditNoteId
                ' The first row's flags and unit type stand for the whole group.
                Dim countUnitsAtPalletLevel As Boolean = groupOfCredits.First.Nz(Of Boolean)("CountUnitsAtPalletLevel", False)
                Dim total As Decimal = 0D
                ' The order unit type picks which column is summed; any other type leaves the
                ' total at 0.
                Select Case groupOfCredits.First.NzInt("OrderUnitTypeID")
                    Case OrderUnitType.OrderUnitTypeIndex.Count
                        total = groupOfCredits.Sum(Function(dr) dr.NzDec("CountOfFruit"))
                    Case OrderUnitType.OrderUnitTypeIndex.Pack, OrderUnitType.OrderUnitTypeIndex.Pallet
                        ' With pallet-level counting, rows with PalletQuantity 1 and 2 total 3
                        ' instead of their pack counts.
                        If countUnitsAtPalletLevel Then
                            total = groupOfCredits.Sum(Function(dr) dr.NzDec("PalletQuantity"))
                        Else
                            total = groupOfCredits.Sum(Function(dr) dr.NzDec("PackQuantity"))
                        End If
                    Case OrderUnitType.OrderUnitTypeIndex.Kg
                        total = groupOfCredits.Sum(Function(dr) dr.NzDec("PackWeight"))
                End Select
                ' Negated so the credit offsets invoiced quantity: 3 credited packs become -3.
                drTargetSales("Quantity") = -1 * total
                drTargetSales("FairTradeQuantity") = groupOfCredits.Sum(Function(dr) dr.NzDec("FairTradeQuantity"))
                drTargetSales("FairTradeRatePerPack") = groupOfCredits.Key.FairTradeRatePerPack
                drTargetSales("UnitPrice") = groupOfCredits.Key.UnitPrice
                drTargetSales("CustomerProductDescription") = groupOfCredits.Key.CustomerProductDescription
                drTargetSales("GSTApplicable") = groupOfCredits.First.Nz(Of Boolean)("GSTApplicable", False)
                drTargetSales("DespatchID") = groupOfCredits.First.NzInt("DespatchID")
                salesTable.Rows.Add(drTargetSales)
            Next
        End If
        ' The same table instance is returned, with the new rows added to it in place.
        Return salesTable
    End Function
End Class
