' Enumerates the credit type codes as integers, with zero kept for Undefined.
Partial Public Class CreditType

#Region "Feature Area: CREDIT TYPE CODE"

#Region "CreditTypeIndex"

#Region "CreditTypeIndex Enumeration"
    Public Enum CreditTypeIndex
        Undefined = 0
        StockReturn = 1
        PriceNegotiation = 2
        WriteOff = 3
    End Enum
#End Region

#End Region

#End Region

End Class
