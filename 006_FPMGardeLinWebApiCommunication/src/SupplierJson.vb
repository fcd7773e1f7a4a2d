''' <summary>
''' Supplier master record adding postal and physical addresses, contact details, free-text
''' comments, a GST number and a GST applicability flag to the shared base. All properties are plain
''' field-backed values with no validation; strings start as Nothing and the flag as False.
''' </summary>
Public Class SupplierJson
    Inherits BaseMasterDataJson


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
    ''' Email, Phone and Mobile keep whatever text is set, with no format checks.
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
    ''' Comments has no length limit here.
    ''' </summary>
    Public Property Comments() As String
        Get
            Return _Comments
        End Get
        Set(ByVal value As String)
            _Comments = value
        End Set
    End Property
    Private _Comments As String

    ''' <summary>
    ''' GSTNumber and GstApplicable are separate; nothing here requires a number when the flag is
    ''' True or clears it when the flag is False.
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

    ''' <summary>
    ''' Defaults to False when unset.
    ''' </summary>
    Public Property GstApplicable() As Boolean
        Get
            Return _GstApplicable
        End Get
        Set(ByVal value As Boolean)
            _GstApplicable = value
        End Set
    End Property
    Private _GstApplicable As Boolean

End Class
