''' <summary>
''' Exporter record extending the master-data base with a parent code, a physical address and a
''' parent flag.
''' </summary>
Public Class ExporterJson
    Inherits BaseMasterDataJson

    Public Property ParentCode() As String
        Get
            Return _ParentCode
        End Get
        Set(ByVal value As String)
            _ParentCode = value
        End Set
    End Property
    Private _ParentCode As String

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
    ''' Held as a String rather than a Boolean, so whatever text the caller sets is kept as is;
    ''' nothing here converts or checks it.
    ''' </summary>
    Public Property IsParentExporter() As String
        Get
            Return _IsParentExporter
        End Get
        Set(ByVal value As String)
            _IsParentExporter = value
        End Set
    End Property
    Private _IsParentExporter As String

End Class
