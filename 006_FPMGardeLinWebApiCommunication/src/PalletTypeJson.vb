''' <summary>
''' Pallet type record holding its product group code, a payment rate, a nett weight and a flag for
''' bin submission use; the numeric members are Decimal and read 0 until set.
''' </summary>
Public Class PalletTypeJson
    Inherits BaseMasterDataJson


    Public Property ProductGroupCode() As String
        Get
            Return _ProductGroupCode
        End Get
        Set(ByVal value As String)
            _ProductGroupCode = value
        End Set
    End Property
    Private _ProductGroupCode As String


    Public Property PaymentRate() As Decimal
        Get
            Return _PaymentRate
        End Get
        Set(ByVal value As Decimal)
            _PaymentRate = value
        End Set
    End Property
    Private _PaymentRate As Decimal


    ''' <summary>
    ''' Decimal keeps fractional weights such as 12.5 exact, with no units or range enforced here.
    ''' </summary>
    Public Property NettWeight() As Decimal
        Get
            Return _NettWeight
        End Get
        Set(ByVal value As Decimal)
            _NettWeight = value
        End Set
    End Property
    Private _NettWeight As Decimal


    ''' <summary>
    ''' Defaults to False, so a pallet type counts as not used for bin submission unless set.
    ''' </summary>
    Public Property UsedForBinSubmission() As Boolean
        Get
            Return _UsedForBinSubmission
        End Get
        Set(ByVal value As Boolean)
            _UsedForBinSubmission = value
        End Set
    End Property
    Private _UsedForBinSubmission As Boolean
End Class
