' Records empty container movements for a pallet or a handling unit.
' ProcessEmptyContainerTransaction looks up the empty container type on a HandlingUnit or
' PalletType record, for the row's current id and optionally for a previous id, then saves one
' EmptyContainerTransaction for each type it found. GetEmptyContainerTypeIdFromBusinessObject
' writes each type into ByRef variables owned by the caller, and CreateEmptyContainerTransaction
' saves the records. The previous type is looked up and saved before the current one, and a
' failure at any step is returned at once.
Imports DorleZa.Models
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Drawing.Printing

Public Class EmptyContainerTransactionHelper

#Region "Methods"

  ''' <summary>
  ''' Create Empty Container Transaction record
  ''' </summary>
  ''' <param name="sysArgs">ISysaArgs</param>
  ''' <param name="row">DataRow from which to process</param>
  ''' <param name="facilityId">Faciilty Id </param>
  ''' <param name="emptyContainerAccountId">EmptyContainerAccountId</param>
  ''' <param name="customerId">Customer Id</param>
  ''' <param name="reference">Reference</param>
  ''' <param name="qty">Quantity to process</param>
  ''' <param name="handlingUnitTrans">flag for processing Handling Unit (default is Pallet Type)</param>
  ''' <param name="isCredit">True for Credit Transaction</param>
  ''' <returns>process result</returns>
  Public Shared Function ProcessEmptyContainerTransaction(sysArgs As ISystemArguments, row As DataRow,
                                                          facilityId As Integer, emptyContainerAccountId As Integer,
                                                          customerId As Integer, reference As String, qty As Integer,
                                                          handlingUnitTrans As Boolean,
                                                          isCredit As Boolean, Optional previousHandlingUnitId As Integer = -1,
                                                          Optional previousPalletTypeId As Integer = -1, Optional previousQty As Integer = 0) As IMethodResult
    ' Any exception is turned into a Failed result rather than thrown, including CInt failing on a
    ' DBNull HandlingUnitId or PalletTypeId in row. A previous id of -1 means there is no previous
    ' record. The current id is read from row by column name, so row must carry the column that
    ' matches handlingUnitTrans.
    Try
      ' get the empty container type Id
      Dim emptyContainerTypeId As Integer = -1
      ' Both type ids start at -1 and keep that value when no record is opened for them. A -1 type
      ' then means no transaction is saved for that side.
      Dim previousEmptyContainerTypeId As Integer = -1

      Dim result As IMethodResult
      If handlingUnitTrans Then
        ' get previous
        If previousHandlingUnitId <> -1 Then
          result = GetEmptyContainerTypeIdFromBusinessObject(New HandlingUnit(sysArgs), previousHandlingUnitId, emptyContainerTypeId, previousEmptyContainerTypeId, True)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
        End If
        result = GetEmptyContainerTypeIdFromBusinessObject(New HandlingUnit(sysArgs), CInt(row("HandlingUnitId")), emptyContainerTypeId, previousEmptyContainerTypeId, False)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
      Else
        ' get previous
        If previousPalletTypeId <> -1 Then
          result = GetEmptyContainerTypeIdFromBusinessObject(New PalletType(sysArgs), previousPalletTypeId, emptyContainerTypeId, previousEmptyContainerTypeId, True)
          If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
        End If
        result = GetEmptyContainerTypeIdFromBusinessObject(New PalletType(sysArgs), CInt(row("PalletTypeId")), emptyContainerTypeId, previousEmptyContainerTypeId, False)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
      End If

      ' Create a Transaction record for the new type
      If previousEmptyContainerTypeId <> -1 Then
        result = CreateEmptyContainerTransaction(sysArgs, isCredit, previousQty, previousEmptyContainerTypeId, facilityId, emptyContainerAccountId, customerId, reference)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
      End If
      If emptyContainerTypeId <> -1 Then
        result = CreateEmptyContainerTransaction(sysArgs, isCredit, qty, emptyContainerTypeId, facilityId, emptyContainerAccountId, customerId, reference)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
      End If


    Catch ex As Exception
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, $"Error processing Empty Container Transaction: {ex.Message}")
    End Try
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function

  ''' <summary>
  ''' bo is called late-bound, so at run time it must expose OpenRecord and EmptyContainerTypeId. A
  ''' boId of zero or less opens nothing and returns Success with both ByRef ids unchanged.
  ''' isPreviousEmptyContainerType decides which ByRef id receives the record's type.
  ''' </summary>
  Private Shared Function GetEmptyContainerTypeIdFromBusinessObject(bo As Object, boId As Integer,
                                                                    ByRef emptyContainerTypeId As Integer, ByRef previousEmptyContainerTypeId As Integer,
                                                                    isPreviousEmptyContainerType As Boolean) As IMethodResult

    Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

    ' Any object that is not a HandlingUnit is called Pallet Type in error messages.
    Dim entityName As String = "Pallet Type"
    If TypeOf bo Is HandlingUnit Then
      entityName = "Handling Unit"
    End If

    ' Open the relevant record
    If boId > 0 Then
      result = bo.OpenRecord(boId)
      If result.Result <> IMethodResult.MethodResultStatus.Success Then
        ' The open result's own message is dropped; only the entity name and id are reported.
        Return New MethodResult(IMethodResult.MethodResultStatus.Failed, $"Unable to open {entityName} from {entityName} Id: {boId}")
      End If
      If isPreviousEmptyContainerType Then
        previousEmptyContainerTypeId = bo.EmptyContainerTypeId
      Else
        emptyContainerTypeId = bo.EmptyContainerTypeId
      End If
    End If

    Return result
  End Function

  Private Shared Function CreateEmptyContainerTransaction(sysArgs As ISystemArguments, isCredit As Boolean, qty As Integer, emptyContainerTypeId As Integer,
                                    facilityId As Integer, emptyContainerAccountId As Integer, customerId As Integer,
                                    reference As String) As IMethodResult
    Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

    Dim transTypeId As Integer

    ' The type id depends on isCredit and the sign of qty. A credit with qty 5 gives 9, and a
    ' credit with 0 or -2 gives 8. A non-credit with -3 gives 7, and a non-credit with 0 or 4
    ' gives 6. Quantity is stored as passed, sign included.
    If isCredit Then
      transTypeId = 8
      If qty > 0 Then
        transTypeId = 9
      End If
    Else
      transTypeId = 6
      If qty < 0 Then
        transTypeId = 7
      End If
    End If

    Dim transaction = New EmptyContainerTransaction(sysArgs)
    transaction.AddNew()
    transaction.EmptyContainerTypeId = emptyContainerTypeId
    transaction.EmptyContainerTransactionTypeId = transTypeId
    transaction.Quantity = qty
    transaction.FacilityId = facilityId
    transaction.EmptyContainerAccountId = emptyContainerAccountId
    transaction.CustomerId = customerId
    transaction.Reference = reference
    result = transaction.SaveRecord()
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failed, $"Error creating record for Empty Container Transaction: {result.ErrorMessage}")
    End If

    Return result

  End Function

#End Region
End Class
