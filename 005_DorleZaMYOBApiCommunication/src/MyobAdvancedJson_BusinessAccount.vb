''' <summary>
''' Request body for a business account; CreateUpdateSupplier fills it from a supplier's VendorID,
''' VendorName and contact, and uses the contact's Address as MainAddress.
''' </summary>
Public Class MyobAdvancedJson_BusinessAccount

#Region "Properties"

    Public Property ClassID As MyobAdvancedJson_Primitives.StringValue
    Public Property BusinessAccountID As MyobAdvancedJson_Primitives.StringValue
    Public Property Name As MyobAdvancedJson_Primitives.StringValue

    Public Property MainAddress As MyobAdvancedJson_Address
    Public Property MainContact As MyobAdvancedJson_Contact

#End Region


End Class
