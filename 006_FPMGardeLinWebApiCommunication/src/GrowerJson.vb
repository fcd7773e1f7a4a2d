''' <summary>
''' Grower master record that adds contact details, bank account parts and map coordinates to the
''' shared base. It also links to a supplier, an exporter and a growing region by code, and carries
''' two compliance flags. Every member is a simple field-backed property with no validation, so an
''' instance holds exactly what its caller sets. String members start as Nothing and the two
''' Booleans start as False.
''' </summary>
Public Class GrowerJson
    Inherits BaseMasterDataJson

    ''' <summary>
    ''' Sets FairTrade to False explicitly; Boolean fields already default to False, so
    ''' CommitmentToSupply starts the same way without being touched here.
    ''' </summary>
    Public Sub New()
        FairTrade = False
    End Sub

    Public Property PostalAddress() As String
        Get
            Return _PostalAddress
        End Get
        Set(ByVal value As String)
            _PostalAddress = value
        End Set
    End Property
    Private _PostalAddress As String

    Public Property PhysicalAddress() As String
        Get
            Return _PhysicalAddress
        End Get
        Set(ByVal value As String)
            _PhysicalAddress = value
        End Set
    End Property
    Private _PhysicalAddress As String

    ''' <summary>
    ''' Email, Phone and Mobile are stored as given, with no format checks.
    ''' </summary>
    Public Property Email() As String
        Get
            Return _Email
        End Get
        Set(ByVal value As String)
            _Email = value
        End Set
    End Property
    Private _Email As String

    Public Property Phone() As String
        Get
            Return _Phone
        End Get
        Set(ByVal value As String)
            _Phone = value
        End Set
    End Property
    Private _Phone As String

    Public Property Mobile() As String
        Get
            Return _Mobile
        End Get
        Set(ByVal value As String)
            _Mobile = value
        End Set
    End Property
    Private _Mobile As String

    ''' <summary>
    ''' SupplierCode, ExporterCode and GrowingRegionCode hold codes only, not the linked records;
    ''' nothing here checks that a matching supplier, exporter or region exists.
    ''' </summary>
    Public Property SupplierCode() As String
        Get
            Return _SupplierCode
        End Get
        Set(ByVal value As String)
            _SupplierCode = value
        End Set
    End Property
    Private _SupplierCode As String

    ''' <summary>
    ''' Kept as free text, so any punctuation or spacing the caller supplies survives unchanged.
    ''' </summary>
    Public Property GSTNumber() As String
        Get
            Return _GSTNumber
        End Get
        Set(ByVal value As String)
            _GSTNumber = value
        End Set
    End Property
    Private _GSTNumber As String

    Public Property ExporterCode() As String
        Get
            Return _ExporterCode
        End Get
        Set(ByVal value As String)
            _ExporterCode = value
        End Set
    End Property
    Private _ExporterCode As String

    ''' <summary>
    ''' Longitude and Latitude are strings, not numbers; no parsing or range check happens here, so
    ''' a value such as "abc" is stored as readily as "172.6".
    ''' </summary>
    Public Property Longitude() As String
        Get
            Return _Longitude
        End Get
        Set(ByVal value As String)
            _Longitude = value
        End Set
    End Property
    Private _Longitude As String

    Public Property Latitude() As String
        Get
            Return _Latitude
        End Get
        Set(ByVal value As String)
            _Latitude = value
        End Set
    End Property
    Private _Latitude As String

    Public Property GrowingRegionCode() As String
        Get
            Return _GrowingRegionCode
        End Get
        Set(ByVal value As String)
            _GrowingRegionCode = value
        End Set
    End Property
    Private _GrowingRegionCode As String

    ''' <summary>
    ''' The bank details are split across Bank, Branch, AccountNo, Suffix and AccountName as
    ''' separate strings; nothing here joins them or checks that they are all present.
    ''' </summary>
    Public Property Bank() As String
        Get
            Return _Bank
        End Get
        Set(ByVal value As String)
            _Bank = value
        End Set
    End Property
    Private _Bank As String

    Public Property Branch() As String
        Get
            Return _Branch
        End Get
        Set(ByVal value As String)
            _Branch = value
        End Set
    End Property
    Private _Branch As String

    Public Property AccountNo() As String
        Get
            Return _AccountNo
        End Get
        Set(ByVal value As String)
            _AccountNo = value
        End Set
    End Property
    Private _AccountNo As String

    Public Property Suffix() As String
        Get
            Return _Suffix
        End Get
        Set(ByVal value As String)
            _Suffix = value
        End Set
    End Property
    Private _Suffix As String

    Public Property AccountName() As String
        Get
            Return _AccountName
        End Get
        Set(ByVal value As String)
            _AccountName = value
        End Set
    End Property
    Private _AccountName As String

    ''' <summary>
    ''' Defaults to False when not set, since the constructor does not assign it.
    ''' </summary>
    Public Property CommitmentToSupply() As Boolean
        Get
            Return _CommitmentToSupply
        End Get
        Set(ByVal value As Boolean)
            _CommitmentToSupply = value
        End Set
    End Property
    Private _CommitmentToSupply As Boolean

    Public Property FairTrade() As Boolean
        Get
            Return _FairTrade
        End Get
        Set(ByVal value As Boolean)
            _FairTrade = value
        End Set
    End Property
    Private _FairTrade As Boolean

End Class
