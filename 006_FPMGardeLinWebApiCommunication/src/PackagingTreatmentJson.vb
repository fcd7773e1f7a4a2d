''' <summary>
''' Packaging treatment record linked to a product hierarchy by code, with an integer Version.
''' </summary>
Public Class PackagingTreatmentJson
    Inherits BaseMasterDataJson


    Public Property ProductHierarchyCode() As String
        Get
            Return _ProductHierarchyCode
        End Get
        Set(ByVal value As String)
            _ProductHierarchyCode = value
        End Set
    End Property
    Private _ProductHierarchyCode As String


    ''' <summary>
    ''' Integer field, so an unset Version reads as 0 rather than Nothing.
    ''' </summary>
    Public Property Version() As Integer
        Get
            Return _Version
        End Get
        Set(ByVal value As Integer)
            _Version = value
        End Set
    End Property
    Private _Version As Integer

End Class
