' Holds one product as a serializable object graph for mobile clients. It carries its own code and
' description, a nested model for each classifying attribute, an optional default ordering
' facility and the customer links for the product. Its shared members come from BaseMobileModel.
Imports System.Collections.Generic

<Serializable>
Public Class MobileProductModel
    Inherits BaseMobileModel

    Public Property ProductCode As String
    Public Property ProductDescription As String
    ''' <summary>
    ''' Each nested attribute model starts as an empty instance, so a new product can be read or
    ''' filled in without Nothing checks on these.
    ''' </summary>
    Public Property Produce As MobileProduceModel = New MobileProduceModel
    Public Property Variety As MobileVarietyModel = New MobileVarietyModel
    Public Property ProductColour As MobileProductColourModel = New MobileProductColourModel
    Public Property Grade As MobileGradeModel = New MobileGradeModel
    Public Property ProductSize As MobileProductSizeModel = New MobileProductSizeModel
    Public Property HandlingUnit As MobileHandlingUnitModel = New MobileHandlingUnitModel
    Public Property PackType As MobilePackTypeModel = New MobilePackTypeModel
    Public Property Brand As MobileBrandModel = New MobileBrandModel
    Public Property ItemBrand As MobileItemBrandModel = New MobileItemBrandModel
    Public Property FruitLabel As MobileFruitLabelModel = New MobileFruitLabelModel

    ''' <summary>
    ''' Unlike the attribute models, this starts as Nothing, so callers must check it before use.
    ''' </summary>
    Public Property DefaultOrderFacility As MobileFacilityModel
    ''' <summary>
    ''' Starts as an empty list rather than Nothing.
    ''' </summary>
    Public Property Customers As List(Of MobileCustomerProductModel) = New List(Of MobileCustomerProductModel)

End Class
