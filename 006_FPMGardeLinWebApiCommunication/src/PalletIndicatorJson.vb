''' <summary>
''' Pallet indicator record that nests a full pallet indicator type object rather than a code; the
''' type is itself a master-data record carrying a SendToPackhouse flag.
''' </summary>
Public Class PalletIndicatorJson
    Inherits BaseMasterDataJson


    ''' <summary>
    ''' Reads Nothing until assigned, so callers reaching SendToPackhouse through it must allow for
    ''' that.
    ''' </summary>
    Public Property PalletIndicatorType() As PalletIndicatorTypeJson
        Get
            Return _PalletIndicatorType
        End Get
        Set(ByVal value As PalletIndicatorTypeJson)
            _PalletIndicatorType = value
        End Set
    End Property
    Private _PalletIndicatorType As PalletIndicatorTypeJson
End Class
Public Class PalletIndicatorTypeJson
    Inherits BaseMasterDataJson

    Public Property SendToPackhouse() As Boolean
        Get
            Return _SendToPackhouse
        End Get
        Set(ByVal value As Boolean)
            _SendToPackhouse = value
        End Set
    End Property
    Private _SendToPackhouse As Boolean
End Class
