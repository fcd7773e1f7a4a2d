''' <summary>
''' Pack type record adding a Decimal PaymentRate, which reads 0 until set.
''' </summary>
Public Class PackTypeJson
    Inherits BaseMasterDataJson


    Public Property PaymentRate() As Decimal
        Get
            Return _PaymentRate
        End Get
        Set(ByVal value As Decimal)
            _PaymentRate = value
        End Set
    End Property
    Private _PaymentRate As Decimal

End Class
