' Reconciles the pallets allocated to each dispatch request's despatch at the given facility
' against the pallets listed in the import, but only when the "UsePalletAllocation" import setting
' is true. ProcessImport first calls Init, which builds shared record objects on the caller's
' transaction; _order, _despatch and _pallet are then reopened for each row, and
' RemoveObsoletePallets relies on _pallet being set. For each request, new pallets are validated,
' allocated in one batch and given their pallet indicators, and pallets no longer listed are then
' cancelled off the despatch. Errors from every request are gathered, and any error turns the
' whole result into FailWithRollBack.
Imports GardeLin.MasterData
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Public Class DispatchRequestPalletImport
    Implements IDataImport

    Private _orders As List(Of Order)
    ''' <summary>
    ''' Reused for every pallet row: each OpenRecordByPalletNumber call replaces the previous
    ''' record, and RemoveObsoletePallets also calls AllocatePallets through it.
    ''' </summary>
    Private _pallet As Pallet
    Private _order As Order
    Private _orderLine As OrderLine
    Private _product As Product
    Private _despatch As Despatch

    ''' <summary>
    ''' Must run before any other member is used, because every record object here is bound to this
    ''' sysArgs and dbtrans.
    ''' </summary>
    Private Sub Init(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal dbtrans As System.Data.Common.DbTransaction)
        _orders = New Order(sysargs, dbtrans).ListAsOrders
        _pallet = New Pallet(sysargs, dbtrans)
        _order = New Order(sysargs, dbtrans)
        _orderLine = New OrderLine(sysargs, dbtrans)
        _product = New Product(sysargs, dbtrans)
        _despatch = New Despatch(sysargs, dbtrans)
    End Sub

    Public Property CancelImport As Boolean Implements IDataImport.CancelImport

    Public Function ProcessImport(sysArgs As Torvovia.Interfaces.ISystemArguments, dataSource As DispatchRequestDataSet, facility As Facility, dbTrans As System.Data.Common.DbTransaction) As Torvovia.Interfaces.IMethodResult Implements IDataImport.ProcessImport
        Dim result As Torvovia.Interfaces.IMethodResult
        Dim errMsg As String = String.Empty
        Dim error_list As List(Of String)
        Init(sysArgs, dbTrans)

        'Set settings required for validation and allocation.
        If Not CBool(DataImportHelper.GetImportSetting(dataSource.ImportSettings, "UsePalletAllocation", False)) Then
            'Only do pallet allocation if instructed to.
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        End If

        ' With no pallet rows, RemoveObsoletePallets finds none of the despatch's pallets in the
        ' empty import list, so every pallet allocated to each request's despatch is cancelled.
        If dataSource.DispatchRequestPallet.Rows.Count = 0 Then
            'If no allocations have been provided in the import, remove any allocated pallets that are no longer present.
            For Each requestRow As DispatchRequestDataSet.DispatchRequestRow In dataSource.DispatchRequest
                _order.OpenRecordByGardeLinRequestIdAndGardeLinConnectionId(requestRow.GardeLinId, requestRow.GardeLinConnectionId)
                _despatch = DataImportHelper.FacilityDespatch(_order, facility)
                ' In this branch, unknown orders or orders without a despatch at this facility are
                ' skipped without adding an error.
                If _order.ID = 0 OrElse _despatch Is Nothing Then
                    Continue For
                End If

                ' No validator exists on this path, so Nothing is passed through to
                ' AllocatePallets.
                If Not RemoveObsoletePallets(errMsg, _despatch.GetPalletsOnDespatchIncludingAllocated, dataSource, Nothing, dbTrans) Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailWithRollBack, errMsg)
                End If
            Next
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        End If

        result = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        error_list = New List(Of String)
        Dim filterParams As New OrderLine.FilterArguments
        Dim orderPalletValidator As New OrderPalletValidator(sysargs)
        ' The anonymous type uses Key fields, so groups compare by both values: rows for request
        ' "A" from connections 1 and 2 form two separate groups.
        For Each palletGroup In dataSource.DispatchRequestPallet.GroupBy(Function(d) New With {Key .number = d.DispatchRequestNumber, Key .conn = d.GardeLinConnectionId})
            ' Groups whose request header row is missing from the import are skipped without an
            ' error.
            Dim orderRow As DispatchRequestDataSet.DispatchRequestRow = dataSource.DispatchRequest.Where(Function(x) x.DispatchRequestNumber = palletGroup.Key.number AndAlso x.GardeLinConnectionId = palletGroup.Key.conn).FirstOrDefault
            If orderRow Is Nothing Then
                Continue For
            End If
            Dim validPallets As New List(Of Integer)
            _order.OpenRecordByGardeLinRequestIdAndGardeLinConnectionId(orderRow.GardeLinId, orderRow.GardeLinConnectionId)
            _despatch = DataImportHelper.FacilityDespatch(_order, facility)
            Dim orderId As Integer = _order.ID
            If orderId = 0 Then
                error_list.Add(String.Format("Error saving Allocated Pallet record, could not find order : {0}", palletGroup.Key.number))
                Continue For
            End If
            If _despatch Is Nothing Then
                error_list.Add(String.Format("Error saving Allocated Pallet record, could not find despatch for order : {0}. If this is a new despatch make sure the allocation quantity is greater than 0. If this is an old despatch, make sure they the pallets line up between the two programs.", palletGroup.Key.number))
                Continue For
            End If
            Dim despatchId As Integer = _despatch.ID
            'Remove any pallets that are no longer on the allocation list.
            Dim despatchedPallets As DataTable = _despatch.GetPalletsOnDespatchIncludingAllocated
            ' The validator is reset for this order and despatch before any AllocatePallet call
            ' for the group.
            orderPalletValidator.Init(New OrderAllocationOptions(sysargs, dbTrans, orderId, despatchId, Interfaces.OrderAllocationMode.AddEditDeleteDetail))
            ' Pallet rows for other sites are ignored here, so only this facility's allocations
            ' are processed.
            For Each thisAllocation As DispatchRequestDataSet.DispatchRequestPalletRow In palletGroup.Where(Function(gr) gr.SiteCode = facility.FacilityCode)
                If _pallet.OpenRecordByPalletNumber(thisAllocation.PalletNumber).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                    error_list.Add(String.Format("Error allocating pallet {0} to despatch, could not find pallet.", thisAllocation.PalletNumber))
                    Continue For
                End If
                Dim palletId As Integer = _pallet.ID
                'Check if the pallet is already allocated
                If (From dr As DataRow In despatchedPallets.AsEnumerable() Select CInt(dr("PalletID"))).Contains(palletId) Then
                    Continue For
                End If
                'Check if the site code is in the source facility, if not creat an error.
                If _pallet.Facility.FacilityCode <> thisAllocation.SiteCode Then
                    error_list.Add(String.Format(String.Format("Error allocating pallet {0} to despatch, pallet is from a different facility.", thisAllocation.PalletNumber)))
                    Continue For
                End If
                'Save pallets into allocation list
                If Not orderPalletValidator.AllocatePallet(palletId) Then
                    error_list.Add(String.Format("Error allocating pallet {0} to despatch, validation failed: {1}", thisAllocation.PalletNumber, orderPalletValidator.GetAllocationErrors()))
                    Continue For
                Else
                    validPallets.Add(palletId)
                    If CreatePalletIndicators(sysArgs, errMsg, _pallet, dataSource, dbTrans) = False Then
                        error_list.Add(String.Format("Error creating pallet indicators for pallet : {0}", errMsg))
                    End If
                End If
            Next
            ' Allocation runs even when validPallets is empty. Obsolete pallets are removed only
            ' if this allocation succeeds, and the group's loop moves on either way.
            If Not _pallet.AllocatePallets(errMsg, validPallets, despatchId, DorleZaConstants.TransTypeIndex.ProduceDespatch, 0, orderPalletValidator, dbTrans, True) Then
                error_list.Add(String.Format("Error allocating pallets to despatch : {0}", errMsg))
                Continue For
            ElseIf Not RemoveObsoletePallets(errMsg, despatchedPallets, dataSource, orderPalletValidator, dbTrans) Then
                error_list.Add(String.Format("Error removing allocated pallets from despatch : {0}", errMsg))
                Continue For
            End If
        Next

        ' The error lines are joined with newlines, so one failure anywhere marks the whole import
        ' for rollback, including groups that succeeded.
        If error_list.Count > 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailWithRollBack, String.Join(vbNewLine, error_list))
        Else
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        End If
    End Function

    ''' <summary>
    ''' Links the pallet to every indicator code listed for its pallet number in the import,
    ''' skipping links that already exist. It returns False at the first unknown code or failed
    ''' save, with errMsg set, and then recalculates the reporting indicators even when no rows
    ''' matched.
    ''' </summary>
    Private Function CreatePalletIndicators(sysargs As Torvovia.Interfaces.ISystemArguments, ByRef errMsg As String, pallet As Pallet, dataSource As DispatchRequestDataSet, dbtrans As System.Data.Common.DbTransaction) As Boolean
        Dim pallToPalletIndicator As New PalletToPalletIndicator(sysargs, dbtrans)
        Dim pallIndicator As New PalletIndicator(sysargs, dbtrans)

        ' AddNew runs before the existence check, so a skipped duplicate leaves an unsaved new
        ' record that the next iteration's AddNew replaces.
        For Each thisPalletIndicator In dataSource.PalletToPalletIndicator.AsEnumerable().Where(Function(w) w("PalletNumber") = pallet.PalletNumber)
            pallToPalletIndicator.AddNew()
            pallToPalletIndicator.PalletId = pallet.ID

            If pallIndicator.OpenRecordByPalletIndicatorCode(thisPalletIndicator.PalletIndicatorCode).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                pallToPalletIndicator.PalletIndicatorId = pallIndicator.ID
            Else
                errMsg = String.Format("Could not find Pallet Indicator: {0}", thisPalletIndicator.PalletIndicatorCode)
                Return False
            End If

            If pallToPalletIndicator.RecordExistsForPalletIdPalletIndicatorId(pallet.ID, pallIndicator.ID) Then Continue For

            Dim result = pallToPalletIndicator.SaveRecord()
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                errMsg = String.Format("Failed to create Pallet to Pallet Indicator: {0}", result.ErrorMessage)
                Return False
            End If
        Next

        ' A fresh object is used for the recalculation, separate from the one used for the saves
        ' in the loop.
        Dim reportResult As Torvovia.Interfaces.IMethodResult = New PalletToPalletIndicator(sysargs, dbtrans).CalculatePalletIndicatorsForReporting()
        If Not reportResult.IsSuccessful Then
            errMsg = reportResult.ErrorMessage
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Collects the PalletID of each despatch row whose PalletNumber appears nowhere in the
    ''' imported pallet table, across all requests and sites, and cancels them in one call. For
    ''' example, with P1, P2 and P3 on the despatch and P1 and P3 imported, only P2 is cancelled.
    ''' Uses the _pallet field, so Init must already have run.
    ''' </summary>
    Private Function RemoveObsoletePallets(ByRef errMsg As String, despatchedPallets As DataTable, dataSource As DispatchRequestDataSet, validator As Interfaces.IOrderPalletValidator, dbtrans As System.Data.Common.DbTransaction) As Boolean
        'Remove any pallets that are no longer on the allocation list.
        Dim pallets As New List(Of Integer)
        For Each dr As DataRow In despatchedPallets.Rows
            If dataSource.DispatchRequestPallet.Any(Function(d) d.PalletNumber = dr("PalletNumber")) Then
                Continue For
            End If
            pallets.Add(dr("PalletID"))
        Next

        If pallets.Count > 0 Then
            ' Reading row 0 is valid because a non-empty list implies the table has rows. The
            ' cancel transaction type and the final False differ from the allocation call in
            ' ProcessImport.
            Return _pallet.AllocatePallets(errMsg, pallets, despatchedPallets.Rows(0)("DespatchID"), DorleZaConstants.TransTypeIndex.ProduceDespatchCancel, 0, validator, dbtrans, False)
        End If

        Return True
    End Function
End Class
