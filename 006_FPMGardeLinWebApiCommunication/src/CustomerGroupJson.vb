''' <summary>
''' Customer group record that adds a vendor number and an address, both plain strings, to the
''' shared master-data base; both stay Nothing until set.
''' </summary>
Public Class CustomerGroupJson
    Inherits BaseMasterDataJson


    Public Property VendorNumber() As String
        Get
            Return _VendorNumber
        End Get
        Set(ByVal value As String)
            _VendorNumber = value
        End Set
    End Property
    Private _VendorNumber As String

    Public Property Address() As String
        Get
            Return _Address
        End Get
        Set(ByVal value As String)
            _Address = value
        End Set
    End Property
    Private _Address As String

End Class
