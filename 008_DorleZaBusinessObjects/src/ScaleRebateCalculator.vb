' Builds a scale rebate summary table with one row per harvest event and pick date, using tipped
' bin rows and packout rows. CalculateScaleRebateData groups the tipped rows and loads the
' supplier named in each group's first row. For each packrun in the group, it multiplies the trays
' per bin from GetRebateTraysPerBinQuantity by that packrun's distinct pallet count.
' CalculateRebateForTrays then prices the summed tray quantity against the supplier's rate bands.
' Any exception in the outer loop, or a run in which no group reaches a non-zero tray total,
' returns the bare schema from CreateEmptyRebateData instead of a partial table.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class ScaleRebateCalculator
    Public Shared Function CalculateScaleRebateData(sysArgs As ISystemArguments, packoutData As DataTable, tippedData As DataTable, defaultRebateId As Integer) As DataTable
        ' Set once any group adds a row; if it stays False, the throw below routes to the
        ' empty-table return.
        Dim foundData As Boolean = False
        Try
            Dim dt As DataTable = CreateEmptyRebateData()

            ' The anonymous type uses Key fields, so groups compare on both ids together.
            For Each rebateRunGroup In tippedData.AsEnumerable().GroupBy(Function(row) New With {Key .harvestEventId = row.NzInt("HarvestEventId"),
                                                                                  Key .harvestEventPickDateId = row.NzInt("HarvestEventPickDateId")})
                ' Values from the group's first row stand for the whole group; other rows in the
                ' group are not checked for a different supplier code.
                Dim supplierCode As String = rebateRunGroup.ElementAtOrDefault(0).NzStr("SupplierCode")
                Dim supplier As New Supplier(sysArgs)
                ' A supplier that fails to open throws, which discards every row already built for
                ' earlier groups.
                If supplier.OpenRecordBySupplierCode(supplierCode).Result <> IMethodResult.MethodResultStatus.Success Then
                    Throw New Exception
                End If

                ' A zero or negative id means the supplier has no rebate of its own, so the
                ' caller's default id is used.
                If supplier.ScaleRebateId <= 0 Then
                    supplier.ScaleRebateId = defaultRebateId
                End If

                Dim rebateData As DataRow = dt.NewRow()

                Dim packruns() = (From dr In rebateRunGroup Select dr.NzStr("PackrunCode")).Distinct().ToArray()

                rebateData.Item("HarvestEventId") = rebateRunGroup.ElementAtOrDefault(0).NzInt("HarvestEventId")
                rebateData.Item("HarvestEventPickDateId") = rebateRunGroup.ElementAtOrDefault(0).NzInt("HarvestEventPickDateId")
                rebateData.Item("StartDate") = rebateRunGroup.ElementAtOrDefault(0).NzDate("PickDateStart")
                rebateData.Item("EndDate") = rebateRunGroup.ElementAtOrDefault(0).NzDate("PickDateEnd")
                rebateData.Item("SubmitRefs") = String.Join(", ", (From row In rebateRunGroup Where Not String.IsNullOrEmpty(row.NzStr("ExternalLoadNumber")) Select row.NzStr("ExternalLoadNumber")).Distinct().ToArray())
                ' Bins counts distinct pallet numbers, so several rows for the same pallet count
                ' once.
                rebateData.Item("Bins") = (From dr In rebateRunGroup Select dr.NzStr("PalletNumber")).Distinct().Count()

                rebateData.Item("Packruns") = String.Join(", ", packruns)
                rebateData.Item("SupplierCode") = rebateRunGroup.ElementAtOrDefault(0).NzStr("SupplierCode")
                rebateData.Item("SupplierDescription") = rebateRunGroup.ElementAtOrDefault(0).NzStr("SupplierDescription")
                rebateData.Item("AccountingCode") = rebateRunGroup.ElementAtOrDefault(0).NzStr("AccountingCode")

                Dim rebateTraysPerBin = 0D
                Dim runRebateTrayQty = 0D
                Dim rebateTotal = 0D
                Dim ratePerTe = 0D
                ' Example: packrun A at 2.5 trays per bin with 4 pallets plus packrun B at 3 with
                ' 2 pallets gives 10 + 6 = 16 trays.
                For Each rebateGroup In rebateRunGroup.GroupBy(Function(dr) dr.NzStr("PackrunCode"))
                    rebateTraysPerBin = GetRebateTraysPerBinQuantity(rebateGroup.ElementAtOrDefault(0).NzStr("PackrunCode"), supplier, packoutData, tippedData)
                    runRebateTrayQty += rebateTraysPerBin * (From dr In rebateGroup Select dr.NzStr("PalletNumber")).Distinct().Count()
                Next

                ' Groups whose tray total is zero are left out of the table entirely.
                If runRebateTrayQty <> 0 Then
                    CalculateRebateForTrays(runRebateTrayQty, supplier.ScaleRebate, rebateTotal, ratePerTe)
                    rebateData.Item("ExportTrays") = runRebateTrayQty
                    rebateData.Item("ScaleRebate") = rebateTotal
                    rebateData.Item("RateTe") = ratePerTe
                    dt.Rows.Add(rebateData)
                    foundData = True
                End If
            Next

            If Not foundData Then
                Throw New Exception
            End If

            Return dt

        Catch ex As Exception
            Return CreateEmptyRebateData()
        End Try
    End Function

    ''' <summary>
    ''' Trays per bin for one packrun are the summed TCEs of its packout rows in the supplier's
    ''' rebate grades, divided by TotalBinsForRun from the first tipped row of that run. For
    ''' example, 120 TCEs over 40 bins gives 3. It returns 0 when the run has no tipped row, when no
    ''' packout rows match, or when the bin count is zero.
    ''' </summary>
    Private Shared Function GetRebateTraysPerBinQuantity(runCode As String, supplier As Supplier, packoutData As DataTable, tippedData As DataTable) As Decimal
        Try
            Dim supplierTins = (From dr In tippedData
                                Where dr.NzStr("PackrunCode") = runCode
                                Select dr.NzInt("TotalBinsForRun")).First()
            Dim rebateGradeIds = (From srg In supplier.ScaleRebate.ScaleRebateGradess
                                  Select srg.GradeId).Distinct()

            Dim packoutRows = (From dr In packoutData
                                Where dr.NzStr("PackrunCode") = runCode AndAlso
                                rebateGradeIds.Contains(dr.NzInt("GradeId")))

            If packoutRows.Count = 0 Then
                Throw New Exception
            End If

            Return packoutRows.Sum(Function(row) row.NzDec("TCEs")) / supplierTins
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Also serves as the failure result, so callers always receive the same columns.
    ''' </summary>
    Private Shared Function CreateEmptyRebateData() As DataTable
        Dim dt As New DataTable()
        With dt.Columns
            .Add("HarvestEventId", GetType(Integer)).DefaultValue = 0
            .Add("HarvestEventPickDateId", GetType(Integer)).DefaultValue = 0
            .Add("StartDate", GetType(Date)).DefaultValue = Constants.EmptyDateValue
            .Add("EndDate", GetType(Date)).DefaultValue = Constants.EmptyDateValue
            .Add("SubmitRefs", GetType(String)).DefaultValue = String.Empty
            .Add("Bins", GetType(Integer)).DefaultValue = 0
            .Add("Packruns", GetType(String)).DefaultValue = String.Empty
            .Add("ExportTrays", GetType(Decimal)).DefaultValue = 0
            .Add("ScaleRebate", GetType(Decimal)).DefaultValue = 0
            .Add("RateTe", GetType(Decimal)).DefaultValue = 0
            .Add("SupplierCode", GetType(String)).DefaultValue = String.Empty
            .Add("SupplierDescription", GetType(String)).DefaultValue = String.Empty
            .Add("AccountingCode", GetType(String)).DefaultValue = String.Empty
        End With
        Return dt
    End Function

    ''' <summary>
    ''' The applied rate comes from the band with the highest Trays threshold that does not exceed
    ''' the quantity. Below the smallest threshold, both outputs stay zero. Example: bands of 0
    ''' trays at 0.10 and 100 trays at 0.15 with a quantity of 150 give 22.5, and ratePerTe is 22.5
    ''' / 150 = 0.15.
    ''' </summary>
    Private Shared Sub CalculateRebateForTrays(totalTrayQty As Decimal, rebate As ScaleRebate, ByRef rebateTotal As Decimal, ByRef ratePerTe As Decimal)
        rebateTotal = 0.0D
        ratePerTe = 0.0D

        If rebate.ScaleRebateRatess.Count = 0 Then Exit Sub

        If totalTrayQty >= (From r In rebate.ScaleRebateRatess Select r.Trays).Min() Then
            ' With a single band, its rate applies once the quantity reaches that band's
            ' threshold.
            If rebate.ScaleRebateRatess.Count = 1 Then
                rebateTotal = rebate.ScaleRebateRatess(0).Rate * totalTrayQty
            Else
                Dim rates = (From srr In rebate.ScaleRebateRatess Where srr.Trays <= totalTrayQty)
                ' If several bands share the top threshold, the first one in the list supplies the
                ' rate.
                Dim rate = (From srr In rates Where srr.Trays = (From rr In rates Select rr.Trays).Max()).FirstOrDefault.Rate

                rebateTotal = rate * totalTrayQty
            End If

            If rebateTotal > 0.0D Then
                ratePerTe = rebateTotal / totalTrayQty
            End If
        End If
    End Sub
End Class
