''' <summary>
''' Credit limit record linking a customer and currency to limit, current credit and warning
''' percentage amounts.
''' </summary>
Public Class CreditLimitJson
    Inherits BaseMasterDataJson
    Public Property CustomerId As Integer
    Public Property CurrencyId As Integer
    Public Property CreditLimitAmount As Decimal
    Public Property CurrentCreditAmount As Decimal
    Public Property WarningLevelPercentage As Decimal
End Class
