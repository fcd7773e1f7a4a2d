' Traces a packrun back through the packruns whose packs were tipped into it, until it reaches the
' inwards receipts the fruit first arrived on. Locate validates the id and seeds the recursion
' with a list holding that id. Each level queries the packrun's tipped pallet detail and groups
' the rows by the packrun that packed them. Groups with no packing packrun become receipt and
' planting structures. Other groups are traced again one level down. The list of packruns on the
' current chain is passed down so that a packrun feeding back into itself is logged and skipped
' instead of recursing without end.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Class PackrunOriginalReceiptLocator
    Private _sysArgs As ISystemArguments
    Private _dbTrans As DbTransaction

    Public Sub New(sysArgs As ISystemArguments, dbTrans As DbTransaction)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
    End Sub

    ''' <summary>
    ''' Throws for ids of zero or below. The starting id is already in the chain list, so a packrun
    ''' that tipped its own output is caught on the first level.
    ''' </summary>
    Public Function Locate(packrunId As Integer) As List(Of Subsidies.Structures.PackrunOriginalReceipt)
        If packrunId <= 0 Then Throw New ArgumentException("Invalid packrun")

        Return LocateUsingRecursion(packrunId, New List(Of Integer) From {packrunId})
    End Function

    ''' <summary>
    ''' Example: packrun 10 has pallets packed by packrun 7 and pallets with no packing packrun from
    ''' receipt 3. Group 0 yields receipt 3's plantings, and group 7 recurses with the chain {10,
    ''' 7}.
    ''' </summary>
    Private Function LocateUsingRecursion(packedPackrunId As Integer,
                                          Optional processedRunIds As List(Of Integer) = Nothing
                                         ) As List(Of Subsidies.Structures.PackrunOriginalReceipt)
        Dim receipts As New List(Of Subsidies.Structures.PackrunOriginalReceipt)

        If processedRunIds Is Nothing Then processedRunIds = New List(Of Integer)
        ' Each row is one combination of packing packrun, receipt, planting and payment account,
        ' with the summed pack weight for that combination.
        Dim detailTable = FetchTippedPackrunDetail(packedPackrunId)

        For Each packedPackrunGroup In detailTable.AsEnumerable().GroupBy(Function(dr) dr.NzInt("PackedPackrunId"))
            ' If pallet has no tipped packrun... then we've traced back to the original receipt
            If packedPackrunGroup.Key <= 0 Then
                ' Rows with the same InwardsReceiptId become one receipt. Each row in that receipt
                ' adds one planting entry carrying its tipped weight.
                For Each receiptGroup In packedPackrunGroup.CopyToDataTable().AsEnumerable().GroupBy(Function(gr) gr.NzInt("InwardsReceiptId"))
                    Dim receipt As New Subsidies.Structures.PackrunOriginalReceipt(receiptGroup.Key)
                    For Each row As DataRow In receiptGroup
                        Dim planting As New Subsidies.Structures.PackrunOriginalPlanting() With {
                            .PlantingId = row.NzInt("PlantingId"),
                            .PaymentAccountId = row.NzInt("PaymentAccountId"),
                            .SupplierModuleId = row.NzInt("SupplierModuleId"),
                            .SupplierId = row.NzInt("SupplierId"),
                            .WeightTipped = row.NzDec("TippedWeight")
                        }

                        receipt.Plantings.Add(planting)
                    Next

                    receipts.Add(receipt)
                Next
            Else
                ' Otherwise, keep tracing back, passing along our list of previously processed calls to avoid
                '  unintended infinite loops
                If processedRunIds IsNot Nothing AndAlso processedRunIds.Contains(packedPackrunGroup.Key) Then
                    _sysArgs.LogError($"Infinite loop detected when locating original receipt detail when processing packrun {packedPackrunGroup.Key}")
                    Continue For
                End If

                ' The child call receives a copy of the chain, so its additions never leak back
                ' into this level. Only the current path of ancestors is tracked.
                processedRunIds.Add(packedPackrunGroup.Key)
                receipts.AddRange(LocateUsingRecursion(packedPackrunGroup.Key, processedRunIds.AsEnumerable().ToList()))
            End If
            ' Dropping the key after its branch lets a sibling branch reach the same packrun
            ' again. A packrun fed from two separate branches is traced once per branch.
            processedRunIds?.Remove(packedPackrunGroup.Key)
        Next

        Return receipts
    End Function

    ''' <summary>
    ''' The query sums Pack.Weight per packing packrun, tipped packrun, receipt, planting, payment
    ''' account, supplier module and supplier. The filter arguments carry the given packrun id into
    ''' the WHERE clause built by CreateWhereFromArrayList.
    ''' </summary>
    Private Function FetchTippedPackrunDetail(tippedPackrunId As Integer) As DataTable
        Dim sql As String = "
            SELECT
                PackedPackrun.PackrunId AS PackedPackrunId,
                Packrun.PackrunId AS TippedPackrunId,
                SUM(Pack.Weight) AS TippedWeight,
                Pallet.InwardsReceiptId,
                Packrun.PlantingId,
                Pack.PaymentAccountId,
                Planting.SupplierModuleId,
                SupplierModule.SupplierId
            FROM
                Pallet
                INNER JOIN Packrun ON Pallet.TippedPackrunId = Packrun.PackrunId
                INNER JOIN Pack ON Pallet.PalletId = Pack.PalletID
                INNER JOIN PackJob ON Pack.PackJobID = PackJob.PackJobID
                INNER JOIN Packrun AS PackedPackrun ON PackJob.PackrunID = PackedPackrun.PackrunId
                INNER JOIN Planting ON Planting.PlantingId = Pack.PlantingId
                INNER JOIN SupplierModule ON SupplierModule.SupplierModuleId = Planting.SupplierModuleId
        "
        ' Despite its name, this holds the GROUP BY clause that SUM(Pack.Weight) needs alongside
        ' the non-aggregated columns. It is passed to CreateCommand after the empty string
        ' argument.
        Dim orderBy As String = "
            GROUP BY
                PackedPackrun.PackrunId,
                Packrun.PackrunId,
                Pallet.InwardsReceiptId,
                Packrun.PlantingId,
                Pack.PaymentAccountId,
                Planting.SupplierModuleId,
                SupplierModule.SupplierId
        "
        Dim fa As New Packrun.FilterArguments() With {.Id = tippedPackrunId}

        Using command As DbCommand = Torvovia.Core.Data.CreateCommand(_sysArgs, _dbTrans, fa, sql, Torvovia.Core.Data.CreateWhereFromArrayList(fa), String.Empty, orderBy)
            Return Torvovia.Core.Data.ExecuteDataTable(_sysArgs, _dbTrans, command)
        End Using
    End Function
End Class
