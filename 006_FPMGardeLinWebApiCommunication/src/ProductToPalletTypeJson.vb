''' <summary>
''' Link record pairing a product code with a pallet type code and carrying per-pallet figures:
''' units, gross weight and pallet spaces, all Decimal and 0 until set.
''' </summary>
Public Class ProductToPalletTypeJson
    Inherits BaseMasterDataJson


    Public Property ProductCode() As String
        Get
            Return _ProductCode
        End Get
        Set(ByVal value As String)
            _ProductCode = value
        End Set
    End Property
    Private _ProductCode As String


    Public Property PalletTypeCode() As String
        Get
            Return _PalletTypeCode
        End Get
        Set(ByVal value As String)
            _PalletTypeCode = value
        End Set
    End Property
    Private _PalletTypeCode As String


    ''' <summary>
    ''' Decimal rather than Integer, so fractional counts such as 0.5 are kept; nothing here rejects
    ''' zero or negatives.
    ''' </summary>
    Public Property UnitsPerPallet() As Decimal
        Get
            Return _UnitsPerPallet
        End Get
        Set(ByVal value As Decimal)
            _UnitsPerPallet = value
        End Set
    End Property
    Private _UnitsPerPallet As Decimal

    Public Property GrossWeight() As Decimal
        Get
            Return _GrossWeight
        End Get
        Set(ByVal value As Decimal)
            _GrossWeight = value
        End Set
    End Property
    Private _GrossWeight As Decimal

    ''' <summary>
    ''' Also Decimal, so a fractional value such as 0.25 is stored exactly.
    ''' </summary>
    Public Property PalletSpaces() As Decimal
        Get
            Return _PalletSpaces
        End Get
        Set(ByVal value As Decimal)
            _PalletSpaces = value
        End Set
    End Property
    Private _PalletSpaces As Decimal
End Class
