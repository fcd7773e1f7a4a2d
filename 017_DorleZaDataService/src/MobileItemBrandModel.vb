''' <summary>
''' Carries an item brand's code and description with the inherited Id; the three-argument
''' constructor sets all three, while the empty one leaves them for callers to assign.
''' </summary>
Public Class MobileItemBrandModel
    Inherits BaseMobileModel
#Region "Properties"

    Public Property ItemBrandCode As String
    Public Property ItemBrandDescription As String

#End Region

#Region "Construction"
    Public Sub New()
    End Sub

    Public Sub New(itemBrandId As Integer, itemBrandCode As String, itemBrandDescription As String)

        Id = itemBrandId
        Me.ItemBrandCode = itemBrandCode
        Me.ItemBrandDescription = itemBrandDescription
    End Sub

#End Region

End Class
