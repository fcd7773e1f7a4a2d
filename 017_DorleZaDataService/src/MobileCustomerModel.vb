''' <summary>
''' Mobile transfer model adding a customer's code and description.
''' </summary>
<Serializable()>
Public Class MobileCustomerModel
    Inherits BaseMobileModel

    Public Property CustomerCode As String
    Public Property CustomerDescription As String

End Class
