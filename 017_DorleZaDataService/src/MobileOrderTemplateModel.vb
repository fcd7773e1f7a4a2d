''' <summary>
''' Describes an order template as a header holding the customer, code, description and comment,
''' plus a list of lines that each name a product, facility, quantity, unit price and comment; both
''' classes are marked serializable.
''' </summary>
<Serializable>
Public Class MobileOrderTemplateLineModel
    Inherits BaseMobileModel

#Region "Properties"
    Public Property ProductId As Integer
    Public Property Quantity As Decimal
    Public Property UnitPrice As Decimal
    Public Property FacilityId As Integer
    Public Property Comment As String
#End Region

#Region "Construction"
    Public Sub New()
    End Sub

#End Region

End Class

<Serializable>
Public Class MobileOrderTemplateModel
    Inherits BaseMobileModel
#Region "Properties"

    Public Property OrderTemplateCode As String
    Public Property OrderTemplateDescription As String
    Public Property CustomerId As Integer
    Public Property Comment As String
    ''' <summary>
    ''' The parameterless constructor leaves this list Nothing, so callers must create it before
    ''' adding lines.
    ''' </summary>
    Public Property OrderTemplateLines As List(Of MobileOrderTemplateLineModel)

#End Region

#Region "Construction"
    Public Sub New()
    End Sub

#End Region

End Class
