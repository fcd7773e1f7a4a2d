''' <summary>
''' Production area record tying a grower and a variety to the area, each both by code and as an
''' optional nested object, plus a default flag and two location strings.
''' </summary>
Public Class ProductionAreaJson
    Inherits BaseMasterDataJson


    ''' <summary>
    ''' GrowerCode and Grower are independent fields; setting one does not update the other, so they
    ''' can disagree, and callers choose which one to read.
    ''' </summary>
    Public Property GrowerCode() As String
        Get
            Return _GrowerCode
        End Get
        Set(ByVal value As String)
            _GrowerCode = value
        End Set
    End Property
    Private _GrowerCode As String


    Public Property Grower() As GrowerJson
        Get
            Return _Grower
        End Get
        Set(ByVal value As GrowerJson)
            _Grower = value
        End Set
    End Property
    Private _Grower As GrowerJson


    Public Property VarietyCode() As String
        Get
            Return _VarietyCode
        End Get
        Set(ByVal value As String)
            _VarietyCode = value
        End Set
    End Property
    Private _VarietyCode As String


    ''' <summary>
    ''' Nothing until assigned, so a record may carry only VarietyCode.
    ''' </summary>
    Public Property Variety() As VarietyJson
        Get
            Return _Variety
        End Get
        Set(ByVal value As VarietyJson)
            _Variety = value
        End Set
    End Property
    Private _Variety As VarietyJson


    ''' <summary>
    ''' False unless set; nothing here ensures that only one area per grower is marked default.
    ''' </summary>
    Public Property IsDefault() As Boolean
        Get
            Return _IsDefault
        End Get
        Set(ByVal value As Boolean)
            _IsDefault = value
        End Set
    End Property
    Private _IsDefault As Boolean


    Public Property SubDivision() As String
        Get
            Return _SubDivision
        End Get
        Set(ByVal value As String)
            _SubDivision = value
        End Set
    End Property
    Private _SubDivision As String

    Public Property ManagementArea() As String
        Get
            Return _ManagementArea
        End Get
        Set(ByVal value As String)
            _ManagementArea = value
        End Set
    End Property
    Private _ManagementArea As String

End Class
