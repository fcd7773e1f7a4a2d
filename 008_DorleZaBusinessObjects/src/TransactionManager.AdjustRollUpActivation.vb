' Processes several stock transaction types for a transaction header: pack weight adjustment, pack
' planting changes, pallet type rework, pallet activation, packaging stock adjustment and pallet
' despatch allocation, followed by a pallet roll-up that recalculates pallets. Most entry points
' follow the same order: check that the relevant detail collection is not empty, save the
' TransHeader so it has an ID, copy that ID onto each detail row, then update the linked master
' record and save the detail row. Entry points report failure by returning False with a message in
' errMsg, while the per-row helpers throw exceptions instead. Only Process_PackAdjustPlanting
' catches those exceptions and turns them into errmsg. All work shares mSysArgs and
' mDbTransaction, and the per-row helpers reuse the single Pack, Pallet or
' PackagingMaterialInventory instance held in processObjects for every row.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Models
Imports System.Data.SqlClient
Imports DorleZa.DapperObjects
Imports System.Reflection
Imports System.Data.Common
Imports Torvovia.WcfProxy.Library
Imports System.Linq.Expressions
Imports System.Data
Imports Microsoft.VisualBasic.Logging
Imports Z.BulkOperations

Partial Public Class TransactionManager

#Region "Member Variables..."

    ''' <summary>
    ''' Caches the assembly chosen by ParentAssembly. It is filled on the first call and is never
    ''' cleared afterwards, so later calls return the same assembly.
    ''' </summary>
    Private _objParentAssembly As Assembly

#End Region


#Region "Properties and Methods..."

#Region "Pack Adjust - bulk implementation"
    ''' <summary>
    ''' Does not save the TransHeader, so processObjects.TransHeader.ID must already be set before
    ''' the TransPack rows are inserted. The weight is taken from the first TransPack only and
    ''' applied to every pack matched by PackNumber, so all packs in the header end up with one
    ''' shared weight. First throws if TransPack is empty.
    ''' </summary>
    Private Function Process_BulkPackAdjust(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
        'load pack data
        Dim result As New MethodResult
        Dim transHeader As TransHeader = processObjects.TransHeader
        Dim bulkObjectsToInsert As IEnumerable(Of IBulkTransactionClass) = New List(Of IBulkTransactionClass)
        Dim updateUniqueColumns As New Dictionary(Of String, Integer)
        ' Keys are column names and values are the values to write. Convert.ToInt32 turns the
        ' first pack's weight into an Integer before it is stored here.
        updateUniqueColumns.Add("Weight", Convert.ToInt32(transHeader.TransPack.First.Weight))
        ' make sure that we bring the objects over and set the look up id as needed
        bulkObjectsToInsert = (New Pack(mSysArgs, mDbTransaction)).GetPacksForBulkUpdate(transHeader.TransPack, updateUniqueColumns, {"PackNumber"})

        'load up a dictionary of packnum to bulk pack
        Dim dictBulkObjs = bulkObjectsToInsert.ToLookup(Function(p) p.LookupField)

        Dim btm As New BulkTransactionManager(mSysArgs, mDbTransaction)
        ' This update has to finish before the loop below runs, because that loop reads ID from
        ' these same bulk objects to link each TransPack to its pack.
        result = btm.Process(bulkObjectsToInsert, BulkTransactionManager.BulkTransactionType.Update, True)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = result.ErrorMessage
            Return False
        End If
        ' the ids will automatically get set for us as needed
        ' due to minimal models, we need to update pack id in transpack
        For Each tranpack In processObjects.TransHeader.TransPack
            ' A Lookup returns an empty sequence for a key it does not hold rather than throwing.
            ' In that case FirstOrDefault on the next line gives Nothing, and reading ID from it
            ' throws.
            Dim matchingBulkObjects As IEnumerable(Of IBulkTransactionClass) = dictBulkObjs.Item(tranpack.LookupField)
            tranpack.PackId = CInt(matchingBulkObjects.FirstOrDefault.ID)
            tranpack.TransHeaderId = CInt(processObjects.TransHeader.ID) ' not sure if needed but set it anyway
        Next

        ' then insert the pack adjustments
        result = btm.Process(processObjects.TransHeader.TransPack, BulkTransactionManager.BulkTransactionType.Insert, True)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = result.ErrorMessage
            Return False
        End If

        btm = Nothing

        transHeader = Nothing
        Return True

    End Function
#End Region


#Region "Pack Adjustment Planting"

    ''' <summary>
    ''' Saves the header first, then moves each pack to a new planting and batch using either the
    ''' bulk path or the per-pack path. It then rolls up every pallet that holds one of the packs.
    ''' The per-pack helper throws on failure; the Catch below turns any exception into errmsg and a
    ''' False result.
    ''' </summary>
    Private Function Process_PackAdjustPlanting(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean

        Try
            'Get the TransHeader from ProcessObjects
            Dim transHeader As TransHeader = processObjects.TransHeader

            ' Check that there are transPack recodds to Process
            If transHeader.TransPack.Count = 0 Then
                errmsg = "No Trans Pack records with trans header record."
                Return False
            End If

            'Save the Transheader as getting a transheaderID
            Dim myMethodResult = transHeader.SaveRecord()
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errmsg = myMethodResult.ErrorMessage
                errmsg = String.Format("Trans Pack Save err: {0}", errmsg)
                Return False
            End If

            ' The bulk path reports failure through errmsg. The per-pack path reports failure by
            ' throwing.
            If UseBulkMethods Then
                If Process_BulkPackAdjustPlanting(processObjects, errmsg) = False Then
                    Return False
                End If
            Else
                For Each transPack As TransPack In transHeader.TransPack
                    ' The header was saved above, so its ID is known here and is copied onto each
                    ' row before that row is saved.
                    transPack.TransHeaderId = CInt(processObjects.TransHeader.ID)
                    If Process_TransPack_PackAdjustPlanting(processObjects, transPack) = False Then
                        Return False
                    End If
                Next
            End If

            transHeader = Nothing

            ' roll up the pallets after processing the transpacks
            If RollUpPallet(errmsg, processObjects) = False Then
                Return False
            End If
            Return True
        Catch ex As Exception
            ' Exceptions thrown by the per-pack path end up here. Their message is passed back in
            ' errmsg so the caller can report the cause.
            errmsg = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes PlantingID and BatchId onto every pack matched by PackNumber. Both values come from
    ''' the first TransPack, so all packs in the header receive the same planting and batch. Unlike
    ''' Process_BulkPackAdjust, the pack IDs are found with a linear search instead of a lookup.
    ''' </summary>
    Private Function Process_BulkPackAdjustPlanting(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
        'load pack data
        Dim result As New MethodResult
        Dim transHeader As TransHeader = processObjects.TransHeader
        Dim bulkObjectsToInsert As IEnumerable(Of IBulkTransactionClass) = New List(Of IBulkTransactionClass)
        Dim updateUniqueColumns As New Dictionary(Of String, Integer)
        updateUniqueColumns.Add("PlantingID", transHeader.TransPack.First.NewPlantingId)
        updateUniqueColumns.Add("BatchId", transHeader.TransPack.First.NewBatchId)
        ' make sure that we bring the objects over and set the look up id as needed
        bulkObjectsToInsert = (New Pack(mSysArgs, mDbTransaction)).GetPacksForBulkUpdate(transHeader.TransPack, updateUniqueColumns, {"PackNumber"})

        Dim btm As New BulkTransactionManager(mSysArgs, mDbTransaction)
        ' Wrapping the sequence in an array makes a list with exactly one element, so this loop
        ' runs once and passes the whole pack sequence to Process in a single call.
        For Each packList In {bulkObjectsToInsert}.ToList
            result = btm.Process(packList, BulkTransactionManager.BulkTransactionType.Update, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                errMsg = result.ErrorMessage
                Return False
            End If
        Next
        ' update the pack id in trans pack
        For Each transPack In processObjects.TransHeader.TransPack
            ' The match is on LookupField against PackNumber and scans the whole list for each
            ' TransPack. If no pack matches, FirstOrDefault is Nothing and reading ID throws.
            transPack.PackId = CInt(bulkObjectsToInsert.Where(Function(p) p.LookupField = transPack.LookupField).FirstOrDefault.ID)
            transPack.TransHeaderId = CInt(processObjects.TransHeader.ID)
        Next

        ' then insert the pack adjustments
        result = btm.Process(processObjects.TransHeader.TransPack, BulkTransactionManager.BulkTransactionType.Insert, True)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = result.ErrorMessage
            Return False
        End If
        btm = Nothing

        transHeader = Nothing
        Return True
    End Function

    ''' <summary>
    ''' AddNew resets the shared processObject.Pack before OpenRecord loads the pack by PackId. The
    ''' pack is saved before the TransPack, so a failed pack save leaves the TransPack unsaved.
    ''' Failures are thrown with the method name as a prefix. Process_PackAdjustPlanting catches
    ''' them and passes the message back to its caller.
    ''' </summary>
    Private Function Process_TransPack_PackAdjustPlanting(ByVal processObject As TransactionManagerProcessObjects, ByVal MyTransPack As TransPack) As Boolean
        Dim myMethodResult As IMethodResult
        Dim errmsg As String = String.Empty

        processObject.Pack.AddNew()
        Dim myPack = processObject.Pack

        ' get the existing pack record
        myMethodResult = myPack.OpenRecord(MyTransPack.PackId)

        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = myMethodResult.ErrorMessage
            Throw New Exception("Process_TransPack_PackAdjustPlanting: " & errmsg)
        End If

        ' change the planing id to the planting id from Pack Adjust Planting Class
        myPack.PlantingId = MyTransPack.NewPlantingId
        myPack.BatchId = MyTransPack.NewBatchId

        myMethodResult = myPack.SaveRecord()

        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = myMethodResult.ErrorMessage
            Throw New Exception("Process_TransPack_PackAdjustPlanting: " & errmsg)
        End If

        'save the transPack
        myMethodResult = MyTransPack.SaveRecord()
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = myMethodResult.ErrorMessage
            Throw New Exception("Process_TransPack_PackAdjustPlanting: " & errmsg)
        End If
        Return True
    End Function

#End Region

#Region "Pallet Type Rework"

    ''' <summary>
    ''' Only TransPallet rows are handled here. There is no Try block, so an exception thrown by the
    ''' per-pallet helper reaches this method's caller instead of being stored in errmsg. Processing
    ''' stops at the first pallet that fails.
    ''' </summary>
    Private Function Process_PalletTypeRework(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
        Dim transHeader As TransHeader = processObjects.TransHeader

        ' Check that there are transPallet recodds to Process
        If transHeader.TransPallet.Count = 0 Then
            errmsg = "No Trans Pallet records with trans header record."
            Return False
        End If

        'Save the Transheader as getting a transheaderID
        Dim myMethodResult = transHeader.SaveRecord()

        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = myMethodResult.ErrorMessage
            errmsg = String.Format("Trans Pallet Save error: {0}", errmsg)
            Return False
        End If
        myMethodResult = Nothing

        For Each transPallet As TransPallet In transHeader.TransPallet
            transPallet.TransHeaderId = processObjects.TransHeader.ID
            If Process_TransPallet_PalletTypeRework(processObjects, transPallet) = False Then
                Return False
            End If
        Next

        transHeader = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Reuses processObject.Pallet for every row: AddNew resets it, OpenRecord loads it by
    ''' PalletId, and then only PalletTypeId is copied from the transaction row. The pallet is saved
    ''' before the TransPallet, so the transaction row is written only after its pallet change has
    ''' been saved.
    ''' </summary>
    Private Function Process_TransPallet_PalletTypeRework(ByVal processObject As TransactionManagerProcessObjects, ByVal tranPal As TransPallet) As Boolean
        Dim myServerResponse As IMethodResult
        Dim MyPallet = processObject.Pallet

        MyPallet.AddNew()

        myServerResponse = MyPallet.OpenRecord(tranPal.PalletId)

        If myServerResponse.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPallet_PalletTypeRework: " & myServerResponse.ErrorMessage)
        End If
        myServerResponse = Nothing

        MyPallet.PalletTypeId = tranPal.PalletTypeId

        myServerResponse = MyPallet.SaveRecord()

        If myServerResponse.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPallet_PalletTypeRework: " & myServerResponse.ErrorMessage)
        End If
        myServerResponse = Nothing

        myServerResponse = tranPal.SaveRecord()

        If myServerResponse.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception("Process_TransPack_PackAdjust: " & myServerResponse.ErrorMessage)
        End If
        myServerResponse = Nothing

        Return True

    End Function

#End Region

#Region "Pallet Roll Up"

    ''' <summary>
    ''' Skips pallets whose ID is zero or negative. For each remaining pallet it recalculates the
    ''' derived fields and the pallet lines, saves the pallet, and optionally works out its markets.
    ''' It stops at the first failure. Pallets already handled stay saved within mDbTransaction.
    ''' </summary>
    Private Function RollUpPallet(ByRef errMsg As String, ByVal pallets As IEnumerable(Of Pallet)) As Boolean
        For Each pallet As Pallet In pallets
            Dim result As IMethodResult
            If pallet.ID <= 0 Then Continue For

            ' These four calls only change the pallet in memory; the values are stored by the
            ' SaveRecord call below.
            pallet.ProductId = pallet.CalculateProduct()
            pallet.MixedMaterial = pallet.SetMixedMaterial()
            pallet.PartPallet = pallet.SetPartPalletIndicator()
            pallet.CalculateLocation()

            result = pallet.RecalculatePalletLines()
            If Not result.IsSuccessful Then
                errMsg = String.Format("Error calculating pallet lines: {0}", result.ErrorMessage)
                Return False
            End If

            result = pallet.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                errMsg = "Pallet Save error:" & result.ErrorMessage
                Return False
            End If

            ' The registry setting is read again for every pallet. Markets are worked out after
            ' the pallet has been saved, so a failure here returns False with that pallet already
            ' saved.
            If Registry.AppReg(mSysArgs, mDbTransaction).UseMarketRequirements Then
                result = pallet.CalculatePalletMarkets(mSysArgs, mDbTransaction)
                If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                    errMsg = result.ErrorMessage
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Builds the pallet list from the PalletId values on the header's TransPack rows.
    ''' </summary>
    Private Function RollUpPallet(ByRef errMsg As String, ByVal processObjects As TransactionManagerProcessObjects) As Boolean
        Return RollUpPallet(errMsg, DistinctPallets(processObjects.TransHeader.TransPack))
    End Function

    ''' <summary>
    ''' Duplicate PalletId values are removed, so several packs on the same pallet produce one
    ''' roll-up. For example, packs on pallets 5, 5 and 7 give the ID list [5, 7] and one query. An
    ''' empty TransPack list returns an empty list without running any query.
    ''' </summary>
    Private Function DistinctPallets(ByVal transPacks As List(Of TransPack)) As List(Of Pallet)
        Dim palletIds As List(Of Integer) = transPacks.Select(Function(pack) pack.PalletId).Distinct.ToList
        If palletIds.Count = 0 Then
            Return New List(Of Pallet)
        End If
        Dim pallet As New Pallet(mSysArgs, mDbTransaction)
        Return pallet.ListAsPalletsByPalletIDs(palletIds)
    End Function

    ''' <summary>
    ''' Returns 0 when the nullable value is Nothing and the stored Integer otherwise. For example,
    ''' Nothing gives 0 and 12 gives 12.
    ''' </summary>
    Private Function NullToZero(ByVal value As Integer?) As Integer
        If Not value.HasValue Then
            Return 0
        End If
        Return value.Value
    End Function

    ''' <summary>
    ''' Prefers the entry assembly. GetEntryAssembly returns Nothing when the process was not
    ''' started from a managed executable, and in that case GetCallingAssembly gives the assembly of
    ''' the method that called ParentAssembly. Whichever assembly is chosen on the first call is
    ''' cached.
    ''' </summary>
    Private Function ParentAssembly() As Assembly
        If _objParentAssembly Is Nothing Then
            If Assembly.GetEntryAssembly() Is Nothing Then
                _objParentAssembly = Assembly.GetCallingAssembly()
            Else
                _objParentAssembly = Assembly.GetEntryAssembly()
            End If
        End If
        Return _objParentAssembly
    End Function

    Private Function CurrentApplicationVersion() As String
        Try
            Return ParentAssembly().GetName().Version.ToString()
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Function CurrentWindowsIdentity() As String
        Try
            Return System.Security.Principal.WindowsIdentity.GetCurrent().Name
        Catch ex As Exception
            Return ""
        End Try
    End Function

#End Region

#Region "Pallet Activation"

    ''' <summary>
    ''' Requires at least one TransPallet, but the TransPack list may be empty, in which case the
    ''' second loop does nothing. All pallets are processed before any pack. The helpers throw on
    ''' failure and nothing here catches the exception, so it reaches this method's caller.
    ''' </summary>
    Private Function Process_PalletActivation(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
        Dim transHeader As TransHeader = processObjects.TransHeader

        If transHeader.TransPallet.Count = 0 Then
            errMsg = "No Trans Pallet Records with trans header record."
            Return False
        End If

        Dim result = transHeader.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = String.Format("Trans Pallet Save error: {0}", result.ErrorMessage)
            Return False
        End If

        For Each transPallet In transHeader.TransPallet
            ' The TransHeaderId on TransPallet is a nullable Integer here, so the header ID is
            ' wrapped in Integer? before it is assigned.
            transPallet.TransHeaderId = New Integer?(CInt(processObjects.TransHeader.ID))
            If Process_TransPallet_ActivatePallet(processObjects, transPallet) = False Then
                Return False
            End If
        Next

        'Need to update the trans Pack with previous data
        For Each transPack In transHeader.TransPack
            transPack.TransHeaderId = CInt(processObjects.TransHeader.ID)
            If Process_TransPack_ActivatePallet(processObjects, transPack) = False Then
                Return False
            End If
        Next

        transHeader = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Uses processObjects.Pallet without calling AddNew first and copies only PalletStatusId from
    ''' the transaction row. The pallet is saved before the TransPallet.
    ''' </summary>
    Private Function Process_TransPallet_ActivatePallet(ByVal processObjects As TransactionManagerProcessObjects, ByVal tranPallet As TransPallet) As Boolean
        Dim pallet = processObjects.Pallet
        Dim result = pallet.OpenRecord(tranPallet.PalletId)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Process_TransPallet_ActivatePallet: {0}", result.ErrorMessage))
        End If
        pallet.PalletStatusId = tranPallet.PalletStatusId

        result = pallet.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Process_TransPallet_ActivatePallet: {0}", result.ErrorMessage))
        End If
        result = tranPallet.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Process_TransPallet_ActivatePallet: {0}", result.ErrorMessage))
        End If

        Return True

    End Function

    ''' <summary>
    ''' Copies only PackStatusId onto the shared processObjects.Pack and saves the pack before the
    ''' TransPack. Its error messages use the same Process_TransPallet_ActivatePallet prefix as the
    ''' pallet helper, so the message text alone does not show whether a pack or a pallet failed.
    ''' </summary>
    Private Function Process_TransPack_ActivatePallet(ByVal processObjects As TransactionManagerProcessObjects, ByVal tranPack As TransPack) As Boolean
        Dim pack = processObjects.Pack
        Dim result = pack.OpenRecord(tranPack.PackId)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Process_TransPallet_ActivatePallet: {0}", result.ErrorMessage))
        End If
        pack.PackStatusId = tranPack.PackStatusId

        result = pack.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Process_TransPallet_ActivatePallet: {0}", result.ErrorMessage))
        End If
        result = tranPack.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Process_TransPallet_ActivatePallet: {0}", result.ErrorMessage))
        End If

        Return True

    End Function

#End Region

#Region "Packaging Stock Adjustment"

    ''' <summary>
    ''' Requires at least one packaging inventory row. It saves the header, then applies each row to
    ''' its inventory record in turn, stopping at the first failure. Exceptions from the helper are
    ''' not caught here.
    ''' </summary>
    Private Function Process_PackagingStockAdjustment(ByVal processObjects As TransactionManagerProcessObjects, ByRef errMsg As String) As Boolean
        Dim transHeader As TransHeader = processObjects.TransHeader

        If transHeader.TransPackagingMaterialInventory.Count = 0 Then
            errMsg = "No Trans Packaging Material Inventory with trans header record."
            Return False
        End If

        Dim result = transHeader.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            errMsg = String.Format("Trans Packaging Material Inventory save error: {0}", result.ErrorMessage)
            Return False
        End If

        For Each transPackagingMaterialInventory In transHeader.TransPackagingMaterialInventory
            transPackagingMaterialInventory.TransHeaderId = CInt(transHeader.ID)
            If Not Process_TransPackagingMaterialInventory_AdjustStock(processObjects, transPackagingMaterialInventory) Then
                Return False
            End If
        Next

        transHeader = Nothing
        Return True

    End Function

    ''' <summary>
    ''' The transaction row holds changes, not final values. AvailableStock and InUse are added to
    ''' the stored totals, so a negative amount lowers them. For example, AvailableStock 100 with a
    ''' row value of -20 is saved as 80.
    ''' </summary>
    Private Function Process_TransPackagingMaterialInventory_AdjustStock(processObjects As TransactionManagerProcessObjects, ByVal transPackagingMaterialInventory As TransPackagingMaterialInventory)

        Dim pMI = processObjects.PackagingMaterialInventory
        Dim result = pMI.OpenRecord(transPackagingMaterialInventory.PackagingMaterialInventoryId)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Process_TransPackagingMaterialInventory_AdjustStock: {0}", result.ErrorMessage))
        End If
        pMI.AvailableStock += transPackagingMaterialInventory.AvailableStock

        pMI.InUse += transPackagingMaterialInventory.InUse

        result = pMI.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Process_TransPackagingMaterialInventory_AdjustStock: {0}", result.ErrorMessage))
        End If
        result = transPackagingMaterialInventory.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New Exception(String.Format("Process_TransPackagingMaterialInventory_AdjustStock: {0}", result.ErrorMessage))
        End If
        Return True

    End Function

#End Region

#Region "Pallet Despatch Allocate"

    ''' <summary>
    ''' The empty check counts TransPack rows, not TransPallet rows. A header with packs but no
    ''' pallets passes the check and the pallet loop then does nothing, while a header with pallets
    ''' but no packs is rejected with a message about pallet records. All pallets are processed
    ''' before any pack.
    ''' </summary>
    Private Function Process_PalletDespatchAllocate(ByVal processObjects As TransactionManagerProcessObjects, ByRef errmsg As String) As Boolean
        Dim transHeader As TransHeader = processObjects.TransHeader

        ' Check that there are transPack recodds to Process
        If transHeader.TransPack.Count = 0 Then
            errmsg = "No Trans Pallet Records with trans header record."
            Return False
        End If

        'Save the Transheader as getting a transheaderID
        Dim myMethodResult = transHeader.SaveRecord()

        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            errmsg = myMethodResult.ErrorMessage
            errmsg = "Trans Pallet Save error:" & errmsg
            Return False
        End If

        For Each transPallet As TransPallet In transHeader.TransPallet
            transPallet.TransHeaderId = processObjects.TransHeader.ID
            If Process_TransPallet_PalletDespatchAllocate(processObjects, transPallet) = False Then
                Return False
            End If
        Next

        For Each transPack As TransPack In transHeader.TransPack
            transPack.TransHeaderId = CInt(processObjects.TransHeader.ID)
            If Process_TransPack_PackDespatchAllocate(processObjects, transPack) = False Then
                Return False
            End If
        Next

        transHeader = Nothing
        Return True
    End Function

#End Region

#End Region
End Class
