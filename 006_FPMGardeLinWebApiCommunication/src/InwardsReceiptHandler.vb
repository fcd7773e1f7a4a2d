' Exports inwards receipts that are not yet exported, with their tipped-bin summaries, to a remote
' web API, one configured connection at a time. Export lists the connections and collects the
' receipt and packrun ids still flagged as unexported. It loads the receipt rows and
' tipped-summary rows in batches and posts both as named tables of one JSON DataSet. Tipped
' summaries are rebuilt per packrun and reference by splitting each original pallet's bins across
' its pallet tree by weight. A successful post sets ExportedOverApi on the receipts' pallets, and
' a failed post ends the run.
Imports System.Data.Common
Imports System.Net.Http
Imports DorleZa.BusinessObjects
Imports Newtonsoft.Json
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class InwardsReceiptHandler
    Inherits BaseApiHandler

    ''' <summary>
    ''' Supplies the arguments that every view and command here is built with; it is set once in the
    ''' constructor.
    ''' </summary>
    Private Property _sysArgs As ISystemArguments

    ''' <summary>
    ''' A pallet split off from a root pallet, meaning its row has a positive SourcePalletId.
    ''' BinRatio is meaningful only after CalculateBinRatios has filled it in.
    ''' </summary>
    Private Class PartPallet
        Public Property PalletId As Integer = 0
        Public Property PackrunId As Integer = 0
        Public Property BinRatio As Decimal = 0
        Public Property Weight As Decimal = 0
        Public Property Reference As String = String.Empty
    End Class

    ''' <summary>
    ''' Root of one pallet tree: the pallet whose row has no positive SourcePalletId, plus the part
    ''' pallets read from the same OriginalPalletId group.
    ''' </summary>
    Private Class ParentPallet
        Public Property PalletId As Integer = 0
        Public Property PackrunId As Integer = 0
        Public Property Weight As Decimal = 0
        Public Property Reference As String = String.Empty
        Public Property PartPallets As New List(Of PartPallet)
        ''' <summary>
        ''' Root weight plus all part weights, the denominator for every bin ratio.
        ''' </summary>
        Public ReadOnly Property TotalWeight As Decimal
            Get
                Return Me.Weight + Me.PartPallets.AsEnumerable.Sum(Function(part) part.Weight)
            End Get
        End Property

        ''' <summary>
        ''' Gives each part its share of the tree weight, rounded to four places. A tree whose total
        ''' weight is zero makes this decimal division throw.
        ''' </summary>
        Public Sub CalculateBinRatios()
            For Each part In Me.PartPallets
                part.BinRatio = Math.Round(part.Weight / Me.TotalWeight, 4)
            Next
        End Sub

        ''' <summary>
        ''' Share of the whole tree's bins tipped on one packrun with one reference. Example: a 500
        ''' kg root on packrun 10 and parts of 250 kg on packrun 10 and 250 kg on packrun 11, all
        ''' with reference A, give ratios of 0.25 and 0.25. Packrun 10 then gets 0.25 + (1 - 0.5) =
        ''' 0.75 and packrun 11 gets 0.25.
        ''' </summary>
        Public Function GetPackrunTippedQuantity(packrunId As Integer, reference As String) As Decimal
            ' Recomputed on every call, so the ratios always follow the current parts list.
            Me.CalculateBinRatios()
            Dim total = Me.PartPallets.AsEnumerable.Where(Function(part) part.PackrunId = packrunId AndAlso part.Reference = reference).Sum(Function(part) part.BinRatio)
            ' The root takes 1 minus the sum of the rounded part ratios, so the shares in a
            ' tree always add to exactly 1. With three equal pallets, the parts get 0.3333
            ' each and the root gets 0.3334. The root's Reference is compared as well.
            If Me.PackrunId = packrunId AndAlso Me.Reference = reference Then
                Return total + (1 - Me.PartPallets.AsEnumerable.Sum(Function(part) part.BinRatio))
            Else
                Return total
            End If
        End Function
    End Class
    Public Sub New(sysArgs As ISystemArguments, Optional onMessageReceived As IApiHandler.OnMessageReceivedDelegate = Nothing, Optional onProgressChanged As IApiHandler.OnProgressChangedDelegate = Nothing)
        MyBase.New(onMessageReceived, onProgressChanged)
        Me._sysArgs = sysArgs
    End Sub
    ''' <summary>
    ''' Fills both ByRef lists with the distinct positive receipt and packrun ids from
    ''' tipped-summary rows that are not exported and that match the connection's characteristic
    ''' filter. Lists passed in are replaced, not appended to.
    ''' </summary>
    Public Shared Sub GetUnexportedIds(sysArgs As ISystemArguments, connection As GardeLinApiConnection, ByRef inwardsReceiptIds As List(Of Integer), ByRef packrunids As List(Of Integer))
        Dim oSummary As New vw_TippedSummaryReceiptPackruns(sysArgs, Nothing)
        Dim pSummary As New vw_TippedSummaryReceiptPackruns.FilterArguments
        pSummary.ExportedOverApi("=") = False
        Dim oFilterSimpleExportCharacteristic As New GardeLinApiConnectionInwardReceiptCharacteristic(sysArgs)
        ' Adds the connection's characteristic conditions to the same filter, so only rows for
        ' this connection are listed.
        oFilterSimpleExportCharacteristic.BuildCharacteristicFilterArguments(oSummary.TableName, vw_TippedSummaryReceiptPackruns.FieldNames.ToArray, connection.ID, pSummary)

        Dim dtSummary As DataTable = oSummary.ListAsDataTable(pSummary)

        ' Zero and negative ids are dropped, so a row without a packrun contributes only its
        ' receipt id.
        packrunids = dtSummary.AsEnumerable.Select(Function(dr) dr.NzInt("PackrunId")).Where(Function(i) i > 0).Distinct.ToList
        inwardsReceiptIds = dtSummary.AsEnumerable.Select(Function(dr) dr.NzInt("InwardsReceiptId")).Where(Function(i) i > 0).Distinct.ToList
    End Sub

    Public Shared Function GetInwardsReceiptData(sysArgs As ISystemArguments, connection As GardeLinApiConnection, inwardsReceiptIds As List(Of Integer)) As DataTable
        ' An empty id list returns Nothing without running any query.
        If inwardsReceiptIds.Count = 0 Then Return Nothing

        Dim oInwards As New vw_InwardsReceiptApiExport(sysArgs, Nothing)
        Dim dtCombined As New DataTable
        ' Ids are queried 1000 at a time and each batch is merged into one table; the first merge
        ' supplies the table's columns.
        For Each idBatch In inwardsReceiptIds.InBatches(1000)
            Dim pInwards As New vw_InwardsReceiptApiExport.FilterArguments
            pInwards.InwardsReceiptIds("=") = idBatch.ToList
            dtCombined.Merge(New vw_InwardsReceiptApiExport(sysArgs, Nothing).ListAsDataTable(pInwards))
        Next
        Return dtCombined.AsEnumerable.CopyToDataTableElseClone
    End Function

    ''' <summary>
    ''' Each batch is enriched and reduced to one row per packrun and reference before merging, so a
    ''' group is recalculated only from the pallet rows its own batch loaded. An empty list returns
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetTippedSummaryData(sysArgs As ISystemArguments, connection As GardeLinApiConnection, packrunIds As List(Of Integer)) As DataTable
        If packrunIds.Count = 0 Then Return Nothing

        Dim dtCombined As New DataTable
        For Each idBatch In packrunIds.InBatches(1000)
            Dim pTippedSummary As New vw_TippedSummaryApiExport.FilterArguments
            pTippedSummary.PackrunIds("=") = idBatch.ToList
            Dim dtSingleParent = New vw_TippedSummaryApiExport(sysArgs, Nothing).ListAsDataTable(pTippedSummary)
            dtSingleParent = IncludeExportedTippedSummaryData(sysArgs, dtSingleParent)
            dtSingleParent = CalculateTippedQuantities(sysArgs, dtSingleParent)
            dtCombined.Merge(dtSingleParent)
        Next
        Return dtCombined.AsEnumerable.CopyToDataTableElseClone
    End Function


    ''' <summary>
    ''' Adds rows for source pallets, named by SourcePalletId, that the batch query did not return,
    ''' so each pallet tree can be rebuilt in full, including parts already exported.
    ''' </summary>
    Private Shared Function IncludeExportedTippedSummaryData(sysArgs As ISystemArguments, table As DataTable) As DataTable
        ' Keying on PalletId makes Merge update rows it already holds instead of adding
        ' duplicates.
        table.PrimaryKey = {table.Columns("PalletId")}
        ' Get the value of the original pallet, if not zero, to add to the table later
        Dim exportedOriginalPalletIds = table.AsEnumerable.Select(Function(dr) dr.NzInt("SourcePalletId")).Except({-1}).ToList
        Dim parentPalletIds = table.AsEnumerable.Select(Function(dr) dr.NzInt("PalletId")).ToList
        ' Only sources absent from the table need to be fetched.
        Dim notExportedOriginalPalletIds = exportedOriginalPalletIds.Except(parentPalletIds).Distinct.ToList
        For Each idBatch In notExportedOriginalPalletIds.AsEnumerable.InBatches(1000)
            Dim pTippedSummary As New vw_TippedSummaryApiExport.FilterArguments
            ' Filtering by OriginalPalletIds returns the rows whose original pallet is one of
            ' these sources, not only the source rows themselves.
            pTippedSummary.OriginalPalletIds("=") = idBatch.ToList
            pTippedSummary.OriginalPalletIds("=") = idBatch.ToList
            ' If all the pallets are selected, add the original record exported previously to the summary table
            ' with its associated bins. It will be calculated on the combined table later.
            Dim dtOriginal As DataTable = New vw_TippedSummaryApiExport(sysArgs, Nothing).ListAsDataTable(pTippedSummary)
            table.Merge(dtOriginal)
        Next
        ' The key is cleared because CalculateTippedQuantities clones this table and removes
        ' PalletId, and a DataTable refuses to remove a primary-key column.
        table.PrimaryKey = {}
        Return table
    End Function

    ''' <summary>
    ''' Turns pallet rows into one row per packrun and reference. Its BinsTipped is the sum, over
    ''' each original pallet involved, of that packrun's weight share of the tree.
    ''' </summary>
    Private Shared Function CalculateTippedQuantities(sysArgs As ISystemArguments, summaryTable As DataTable) As DataTable
        ' The target keeps the summary columns minus the per-pallet ones, because each output row
        ' aggregates several pallets.
        Dim targetTable = summaryTable.Clone
        targetTable.Columns.Remove("Weight")
        targetTable.Columns.Remove("PalletId")
        targetTable.Columns.Remove("SourcePalletId")
        targetTable.Columns.Remove("OriginalPalletId")
        targetTable.Columns.Remove("ExportedOverApi")

        Dim palletTrees As New Dictionary(Of Integer, ParentPallet)
        ' One tree is built per OriginalPalletId from the same rows grouped below, so every lookup
        ' key later on is present.
        For Each group In summaryTable.AsEnumerable.GroupBy(Function(dr) dr.NzInt("OriginalPalletId"))
            palletTrees.Add(group.Key, PopulatePalletTree(group.CopyToDataTable))
        Next

        Dim iIndex As Integer = 0

        ' An anonymous type with Key fields makes groups compare by packrun and reference values.
        For Each Group In summaryTable.AsEnumerable.GroupBy(Function(dr) New With {Key .Packrunid = dr.NzInt("PackrunId"), Key .Reference = dr.NzStr("Reference")})
            If Group.Key.Packrunid > 0 Then ' 0 are pallets received directly and not tipped
                ' Check if we have a mix of records exported and not exported.
                ' If so, we need to recalculate the bins for the non exported records as the 
                ' bin ratio will have changed, but the pallet weights will stay the same.
                ' If all the records exported, then return the original records.
                If Not Group.All(Function(dr) dr.Nz(Of Boolean)("ExportedOverApi", False)) Then
                    ' One packrun can tip bins from several trees, and each tree adds its own
                    ' share.
                    Dim parentPallets = Group.Select(Function(dr) dr.NzInt("OriginalPalletId")).Distinct.ToList
                    Dim total = 0D
                    For Each parentPallet In parentPallets
                        total += palletTrees(parentPallet).GetPackrunTippedQuantity(Group.Key.Packrunid, Group.Key.Reference)
                    Next
                    Dim drNew = targetTable.NewRow
                    ' Non-aggregate values come from the group's first row, and only columns that
                    ' still exist in the target are copied.
                    For Each ColumnNameValuePair In DorleZa.BusinessObjects.Util.ZipColumnsAndValues(Group.First)
                        If targetTable.Columns.Contains(ColumnNameValuePair.Item1.ColumnName) Then
                            drNew(ColumnNameValuePair.Item1.ColumnName) = ColumnNameValuePair.Item2
                        End If
                    Next
                    drNew("BinsTipped") = total
                    targetTable.Rows.Add(drNew)
                End If
            End If
        Next
        Return targetTable
    End Function


    ''' <summary>
    ''' Sets ExportedOverApi on pallets linked to the receipts, passing the receipt ids in batches
    ''' of 500 as filter arguments with the update text. It reports success whenever no exception is
    ''' thrown; an exception reaches the handler in Export.
    ''' </summary>
    Private Shared Function SetPalletsExported(sysArgs As ISystemArguments, inwardsReceiptIds As List(Of Integer)) As IMethodResult
        Dim sSql As String = "
            UPDATE
                Pallet
            SET
                ExportedOverApi = 1
            FROM
                Pallet
                INNER JOIN InwardsReceiptPallet ON Pallet.PalletId = InwardsReceiptPallet.PalletId
        "
        For Each inwardsReceiptIdBatch In inwardsReceiptIds.InBatches(500)
            Dim p As New InwardsReceiptPallet.FilterArguments
            p.InwardsReceiptIds("=") = inwardsReceiptIdBatch.ToList
            Using cmd As DbCommand = Data.CreateCommand(sysArgs, Nothing, p, sSql)
                Data.ExecuteNonQuery(sysArgs, Nothing, cmd)
            End Using
        Next

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function


    ''' <summary>
    ''' Builds a tree from one OriginalPalletId group, reading only the first row of each PalletId.
    ''' A row with no positive SourcePalletId becomes the root. If no row qualifies, the root keeps
    ''' zero values, so it matches no positive packrun and the remainder share goes to no one.
    ''' </summary>
    Private Shared Function PopulatePalletTree(table As DataTable) As ParentPallet
        Dim rv As New ParentPallet

        For Each Group As IGrouping(Of Integer, DataRow) In table.AsEnumerable.GroupBy(Function(gr) gr.NzInt("PalletId"))

            Dim dr As DataRow = Group.First
            Dim palletId = dr.NzInt("PalletId")
            If dr.NzInt("SourcePalletId") <= 0 Then
                ' It's the main pallet
                rv.PalletId = palletId
                rv.Weight = dr.NzDec("Weight")
                rv.PackrunId = dr.NzInt("PackrunId")
                rv.Reference = dr.NzStr("Reference")
            Else
                rv.PartPallets.Add(New PartPallet With {.PalletId = palletId,
                                                        .Weight = dr.NzDec("Weight"),
                                                        .PackrunId = dr.NzInt("PackrunId"),
                                                        .Reference = dr.NzStr("Reference")})
            End If
        Next

        Return rv

    End Function


    Private Sub ReportExportProgress(percentage As Decimal, message As String)
        ReportProgress(percentage, message)
    End Sub

    ''' <summary>
    ''' Json.NET writes each table of the DataSet under its TableName, and the result is posted to
    ''' the bin submission operation. Any exception is returned as a failed result rather than
    ''' thrown.
    ''' </summary>
    Public Async Function SendApiRequest(data As DataSet, webApiHelper As WebApiCommunicationHelper) As Task(Of IMethodResult)
        Try
            Dim uriPath As String = webApiHelper.GetUri(WebApiCommunicationHelper.ApiOperations.BinSubmissionImport)
            Dim jsonContent As String = JsonConvert.SerializeObject(data)
            ReportExportProgress(0,
                           $"Sending receipts to {webApiHelper.GardeLinApiConnection.GardeLinApiUrl} ...")
            Dim response = Await webApiHelper.AuthenticatedPostAsync(uriPath, jsonContent)
            Return Me.ProcessApiResult(response)
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Processes connections in listing order, and the first failed post returns at once, so later
    ''' connections are not sent. Receipts are posted even when no tipped summaries remain. If
    ''' nothing is sent, the initial warning result is returned.
    ''' </summary>
    Public Async Function Export() As Task(Of IMethodResult)
        Me.ReportExportProgress(0,
                                      $"Beginning supplier receipts export to GardeLin ...")
        Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.FailedWithWarning, "There are no inward receipts with bins to export.")
        Try
            Dim connection As New GardeLinApiConnection(Me._sysArgs)
            For Each Item As GardeLinApiConnection In connection.ListAsGardeLinApiConnections
                Dim webApiHelper As New WebApiCommunicationHelper(Me._sysArgs, Item.ID)

                Dim upackrunIds As New List(Of Integer)
                Dim uinwardsReceiptIds As New List(Of Integer)
                ' Fresh lists for each connection keep one connection's ids out of the next.
                GetUnexportedIds(Me._sysArgs, Item, uinwardsReceiptIds, upackrunIds)

                Dim data As New DataSet
                ' Get each table of data

                Dim dtInwardsReceipts = GetInwardsReceiptData(_sysArgs, Item, uinwardsReceiptIds)
                ' If a connection has no receipts, it is skipped and later connections are
                ' still exported.
                If dtInwardsReceipts Is Nothing OrElse dtInwardsReceipts.Rows.Count = 0 Then
                    Continue For
                End If
                Dim dtTippedSummaries = GetTippedSummaryData(_sysArgs, Item, upackrunIds)

                dtInwardsReceipts.TableName = "InwardReceipts"
                data.Tables.Add(dtInwardsReceipts)
                If dtTippedSummaries IsNot Nothing AndAlso dtTippedSummaries.Rows.Count > 0 Then
                    dtTippedSummaries.TableName = "TippedSummaries"
                    data.Tables.Add(dtTippedSummaries)
                End If

                ' The result of the last connection sent is what Export returns.
                result = Await Me.SendApiRequest(data, webApiHelper)
                If result.IsSuccessful Then
                    Me.ReportExportProgress(0,
                                          $"Updating pallets ...")
                    ' Only the receipts just sent are marked, and the returned result is not
                    ' checked.
                    SetPalletsExported(Me._sysArgs, uinwardsReceiptIds)
                    Me.ReportExportProgress(0,
                                          $"Supplier receipts successfully sent to GardeLin via connection {Item.GardeLinApiConnectionCode}.")
                Else
                    Return result
                End If
            Next
        Catch ex As Exception
            ' Exceptions, including any raised while marking pallets, become a warning that
            ' carries only the message.
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedWithWarning, ex.Message)
        End Try
        Return result
    End Function
End Class
