''' <summary>
''' Sale Order Header Pallet Json
''' </summary>
Public Class SohPalletJson
    ''' <summary>
    ''' Pallet record identifier
    ''' </summary>
    Public Property Id As Object
    ''' <summary>
    ''' The unique pallet number.
    ''' </summary>
    Public Property PalletNumber As String
    ''' <summary>
    ''' The alternate pallet number for reference between systems
    ''' </summary>
    Public Property AlternatePalletNumber As String
    ''' <summary>
    ''' The pallet type indicates the sizes of the pallet
    ''' </summary>
    Public Property PalletType As PalletTypeJson
    ''' <summary>
    ''' Indicates if this is part of a whole pallet 
    ''' </summary>
    Public Property PartPallet As Boolean
    Public Property Site As SiteJson
    Public Property MixedMaterial As Boolean
    ''' <summary>
    ''' Kept as a single string, apart from the Markets collection below.
    ''' </summary>
    Public Property AvailableMarkets As String
    ''' <summary>
    ''' Palletized,Packed or Empty
    ''' </summary>
    Public Property PalletStatus As String
    ''' <summary>
    ''' Collection of the packs within the palet
    ''' </summary>
    Public Property Packs As IEnumerable(Of SohPackJson)
    Public Property PalletLines As IEnumerable(Of SohPalletLineJson)
    Public Property Markets As IEnumerable(Of SohPalletMarketJson)
    Public Property PalletIndicators As IEnumerable(Of PalletIndicatorJson)

    Public Overrides Function ToString() As String
        ' Both PalletType and Packs must be set before calling, since either being Nothing throws
        ' here. Packs.Count walks the whole sequence, e.g. "##1001 - <type code> - Packs: 3" for
        ' three packs.
        Return $"##{PalletNumber} - {PalletType.Code} - Packs: {Packs.Count}"
    End Function
End Class
