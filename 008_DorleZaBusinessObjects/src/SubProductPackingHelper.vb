' Creates a batch of in-store packs for a product on a grader's daily packrun inside one database
' transaction, then optionally records sub-product quantities per pack and moves the packs onto a
' pallet. CreateProduct resolves the daily packrun after validating the grader, then the pack job
' and the user's label printer default. It then creates the packs, reads their ids, writes the sub
' products and moves the pallet. Each helper signals failure by throwing, so any failing step
' stops execution before Commit. The object-event cache is committed only after the transaction
' commits and is dropped on any failure.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SubProductPackingHelper
#Region "Member Variables"
    ''' <summary>
    ''' Supplies the database and object events to every business object this helper creates.
    ''' </summary>
    Private _sysArgs As ISystemArguments
#End Region

#Region "Constructors"
    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' packIds is assigned as soon as the packs exist, even if a later step fails. npackNumbers is
    ''' assigned only after the commit succeeds.
    ''' </summary>
    Public Function CreateProduct(productId As Integer,
                                  graderId As Integer,
                                  unitQty As Integer,
                                  palletNumber As String,
                                  subProductQuantities As DataTable,
                                  appUserId As Integer,
                                  overridePrinterValidation As Boolean,
                                  ByRef packIds As List(Of Integer),
                                  ByRef npackNumbers As List(Of String)) As IMethodResult
        Try
            Using conn = _sysArgs.Db.CreateConnection()
                ' Started before any writes, so events raised inside the transaction are either
                ' committed after it or dropped with it in the catch blocks.
                _sysArgs.ObjectEvents.CacheStart()
                Dim tran As DbTransaction = Nothing

                conn.Open()
                tran = conn.BeginTransaction()

                Dim pack As New Pack(_sysArgs, tran)
                Dim packNumbers As New List(Of String)
                Dim errMsg = ""

                Dim dailyPrId = GetDailyPackrunId(graderId, tran)
                Dim packJob = GetPackjob(dailyPrId, productId, tran)
                Dim palletObj As New Pallet(_sysArgs, tran)

                ' Passing True lets packs be created even when the user has no label printer
                ' default for the pack job's label type.
                If Not overridePrinterValidation Then
                    ValidateLabelPrinterDefault(packJob, appUserId, tran)
                End If

                ' The packs take the product's weight and the Instore status, and their numbers
                ' are written into packNumbers. A False return throws with the message the call
                ' filled in.
                If Not pack.CreatePacks(packJob, unitQty, packNumbers, errMsg, packJob.Product.Weight, -1, PackStatus.PackStatusIndex.Instore, tran) Then
                    Throw New Exception(errMsg)
                End If

                Dim packFilter As New Pack.FilterArguments()
                ' Filtering on the numbers just created makes packIds refer to exactly this batch.
                packFilter.PackNumbers("=") = packNumbers
                packIds = pack.GetPackIds(packFilter)

                ' A Nothing or empty table skips the sub-product step without error.
                If subProductQuantities IsNot Nothing AndAlso subProductQuantities.Rows.Count > 0 Then
                    Dim sprd = CreateSubProductQuantities(packIds, subProductQuantities, tran)
                    If sprd.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception($"Error creating sub products - {sprd.ErrorMessage}")
                    End If
                End If

                ' An empty pallet number skips the move, leaving the packs off any pallet.
                If Not String.IsNullOrEmpty(palletNumber) Then
                    If Not palletObj.MovePacksToPallet(palletNumber, packNumbers, errMsg, tran) Then
                        Throw New Exception($"Error moving packs to pallet - {errMsg}")
                    End If
                End If

                tran.Commit()
                npackNumbers = packNumbers
            End Using

            ' Runs only after the Using block has committed and released the connection.
            _sysArgs.ObjectEvents.CacheObjectTypeCommit()

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch lp As LabelPrinterNotFoundException
            _sysArgs.ObjectEvents.CacheDrop()
            Throw lp
        Catch ex As Exception
            _sysArgs.ObjectEvents.CacheDrop()
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try
    End Function
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Throws when the grader is invalid or when no packrun exists for it today, which Packrun
    ''' reports as id 0.
    ''' </summary>
    Private Function GetDailyPackrunId(graderId As Integer, tran As DbTransaction) As Integer
        ValidateGrader(graderId, tran)

        Dim pr As New Packrun(_sysArgs, tran)
        Dim dailyPackrunId = pr.GetDailyPackrunId(graderId)

        If dailyPackrunId = 0 Then
            Throw New Exception("Daily packrun not found. Please set up a packrun for today")
        End If

        Return dailyPackrunId
    End Function

    Private Sub ValidateGrader(graderId As Integer, tran As DbTransaction)
        Dim gr As New Grader(_sysArgs, tran)
        Dim rtn = gr.OpenRecord(graderId)

        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception($"Error opening grader record - {rtn.ErrorMessage}")
        End If

        ' Only graders set to daily packrun creation are accepted, because the pack job lookup
        ' depends on a daily packrun.
        If gr.PackrunCreationFrequencyId <> DorleZaConstants.PackrunCreationFrequencyIndex.Daily Then
            Throw New Exception($"Grader {gr.GraderCode} is not configured for daily packrun creation.")
        End If
    End Sub

    Private Function GetPackjob(packrunId As Integer, productId As Integer, tran As DbTransaction) As PackJob
        Dim pj As New PackJob(_sysArgs, tran)
        Dim pjId = pj.GetPackJobID(packrunId, productId)

        ' An id of 0 means the product has no pack job on this packrun.
        If pjId = 0 Then
            Throw New Exception($"No packjob set up for selected product.")
        End If

        Dim rtn = pj.OpenRecord(pjId)
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New Exception($"Error opening packjob record - {rtn.ErrorMessage}")
        End If

        Return pj
    End Function

    ''' <summary>
    ''' Every row of the table is applied to every pack, keyed by pack, product and sub customer. A
    ''' zero quantity deletes an existing link or skips a missing one. Any other quantity is treated
    ''' as a total and split evenly across the packs.
    ''' </summary>
    Private Function CreateSubProductQuantities(packIds As List(Of Integer), productQuantities As DataTable, tran As DbTransaction) As IMethodResult
        Try
            For Each packId In packIds
                Dim pack As New Pack(_sysArgs, tran)
                pack.OpenRecord(packId)

                For Each row As DataRow In productQuantities.Rows
                    Dim itemQty = row.NzInt("Quantity")
                    Dim itemProductId = row.NzInt("ProductId")
                    Dim subCustomerId = row.NzInt("SubCustomerId")


                    Dim packToSub As New PackToSubProduct(_sysArgs, tran)
                    Dim f As New PackToSubProduct.FilterArguments()
                    f.PackId("=") = packId
                    f.ProductId("=") = itemProductId
                    f.SubCustomerId("=") = subCustomerId
                    Dim prod As New Product(_sysArgs, tran)
                    ' The pack's own product is opened for its FruitPerPack value.
                    Dim rtn = prod.OpenRecord(pack.ProductId)
                    If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception($"Error saving pack sub products - {rtn.ErrorMessage}")
                    End If

                    With packToSub
                        If .OpenRecordByFilterArguments(f).Result = IMethodResult.MethodResultStatus.Success Then
                            ' A zero quantity on an existing link removes it, with EnforceDelete
                            ' set first, and moves on to the next row.
                            If itemQty = 0 Then
                                .EnforceDelete = True
                                rtn = .DeleteRecord(.ID)
                                If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                                    Throw New Exception($"Error creating pack sub products - {rtn.ErrorMessage}")
                                Else
                                    Continue For
                                End If
                            End If
                        Else
                            If itemQty = 0 Then Continue For

                            .AddNew()
                            .PackId = packId
                            .ProductId = itemProductId
                            .SubCustomerId = subCustomerId
                        End If

                        'Divide by number of packs then check fruit per pack and round as necessary
                        itemQty = Math.Round(itemQty / packIds.Count)
                        ' itemQty now holds the per-pack share, rounded half to even by
                        ' Math.Round: 10 over 4 packs is 2.5 and becomes 2, while 12 over 4
                        ' becomes 3.
                        If (itemQty Mod prod.FruitPerPack) > 0 AndAlso rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception("Error saving pack sub products - Unable to overfill pack")
                        End If

                        'Save
                        .Quantity = itemQty
                        ' This inserts the record prepared by AddNew, or updates the existing link
                        ' that was opened by filter.
                        rtn = .SaveRecord()
                        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                            Throw New Exception($"Error saving pack sub products - {rtn.ErrorMessage}")
                        End If
                    End With
                Next
            Next

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' The caller turns this result into an exception, which aborts the whole transaction.
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Looks for the user's printer default for the pack job's label type, with DeletedDate equal
    ''' to the empty date value. If none is found, it throws LabelPrinterNotFoundException so
    ''' CreateProduct can rethrow it unchanged.
    ''' </summary>
    Private Sub ValidateLabelPrinterDefault(packJob As PackJob, appUserId As Integer, tran As DbTransaction)
        Dim labelTypeId = packJob.LabelTypeId

        Dim lpd As New LabelPrinterDefaults(_sysArgs, tran)
        Dim lpdFilter As New LabelPrinterDefaults.FilterArguments
        lpdFilter.DeletedDate("=") = Constants.EmptyDateValue
        lpdFilter.LabelTypeId("=") = labelTypeId
        lpdFilter.AppUserId("=") = appUserId

        If lpd.OpenRecordByFilterArguments(lpdFilter).Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New LabelPrinterNotFoundException("Label printer default not found for user")
        End If

    End Sub
#End Region
End Class
