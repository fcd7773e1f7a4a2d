''' <summary>
''' Variety record linked to a produce item by ProduceCode, plus an export name and a further code
''' string.
''' </summary>
Public Class VarietyJson
    Inherits BaseMasterDataJson


    ''' <summary>
    ''' Holds only the code; no produce record is loaded or checked here.
    ''' </summary>
    Public Property ProduceCode() As String
        Get
            Return _ProduceCode
        End Get
        Set(ByVal value As String)
            _ProduceCode = value
        End Set
    End Property
    Private _ProduceCode As String

    ''' <summary>
    ''' ExportVarietyName and AlratraCode are plain text, and nothing here requires or checks them.
    ''' </summary>
    Public Property ExportVarietyName() As String
        Get
            Return _ExportVarietyName
        End Get
        Set(ByVal value As String)
            _ExportVarietyName = value
        End Set
    End Property
    Private _ExportVarietyName As String

    Public Property AlratraCode() As String
        Get
            Return _AlratraCode
        End Get
        Set(ByVal value As String)
            _AlratraCode = value
        End Set
    End Property
    Private _AlratraCode As String


End Class
