' Picks a pallet validator from one registry setting: the orderline despatch validator when it is
' enabled, and the plain order validator otherwise.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces

Public Class OrderPalletValidatorFactory
  Public Shared Function GetOrderPalletValidatorInstance(sysargs As ISystemArguments) As IOrderPalletValidator
    If Registry.AppReg(sysargs).EnableOrderlineDespatching Then
      Return New OrderLineDespatchPalletValidator(sysargs)
    Else
      Return New OrderPalletValidator(sysargs)
    End If
  End Function
End Class
