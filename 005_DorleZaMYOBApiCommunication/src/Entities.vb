''' <summary>
''' Plain JSON data classes for MYOB Advanced records, with no behaviour of their own. Field values
''' are held in the wrapper types from MyobAdvancedJson_Primitives, and the records nest: a customer
''' holds a contact, which holds an address, and a grower payment holds lists of detail lines and
''' tax lines. ErrorResponseJson instead uses plain strings and chains to itself through
''' InnerException.
''' </summary>
Public Class MyobAdvancedJson_Address
#Region "Properties"
    Public Property AddressLine1 As MyobAdvancedJson_Primitives.StringValue
    Public Property AddressLine2 As MyobAdvancedJson_Primitives.StringValue
    Public Property City As MyobAdvancedJson_Primitives.StringValue
    Public Property Country As MyobAdvancedJson_Primitives.StringValue
    Public Property PostalCode As MyobAdvancedJson_Primitives.StringValue
    Public Property State As MyobAdvancedJson_Primitives.StringValue

#End Region


End Class

Public Class MyobAdvancedJson_Contact

#Region "Properties"

    Public Property Email As MyobAdvancedJson_Primitives.StringValue

    ''' <summary>
    ''' CreateUpdateSupplier passes this same instance on as the business account's MainAddress.
    ''' </summary>
    Public Property Address As MyobAdvancedJson_Address
    Public Property Phone1 As MyobAdvancedJson_Primitives.StringValue
    Public Property Phone2 As MyobAdvancedJson_Primitives.StringValue
    Public Property Phone3 As MyobAdvancedJson_Primitives.StringValue
    Public Property Fax As MyobAdvancedJson_Primitives.StringValue
    Public Property JobTitle As MyobAdvancedJson_Primitives.StringValue

#End Region

End Class


Public Class MyobAdvancedJson_Customer
#Region "Properties"
    Public Property CustomerClass As MyobAdvancedJson_Primitives.StringValue
    Public Property CustomerID As MyobAdvancedJson_Primitives.StringValue
    Public Property CustomerName As MyobAdvancedJson_Primitives.StringValue
    Public Property MainContact As MyobAdvancedJson_Contact
#End Region

End Class

''' <summary>
''' Shape of an error body; unlike the entity classes, its members are plain strings rather than
''' wrapped values.
''' </summary>
Public Class ErrorResponseJson

#Region "Properties"

    Public Property Message As String
    Public Property ExceptionMessage As String
    Public Property ExceptionType As String
    Public Property StackTrace As String
    ''' <summary>
    ''' A public field rather than a property, which Json.NET still fills by default; each level may
    ''' hold another one, ending in Nothing.
    ''' </summary>
    Public InnerException As ErrorResponseJson

#End Region

End Class

Public Class MyobAdvancedJson_GrowerPaymentDetail
#Region "Properties"

    Public Property Branch As MyobAdvancedJson_Primitives.StringValue
    Public Property TransactionDescription As MyobAdvancedJson_Primitives.StringValue
    Public Property Qty As MyobAdvancedJson_Primitives.DecimalValue
    Public Property UnitCost As MyobAdvancedJson_Primitives.DecimalValue
    Public Property Account As MyobAdvancedJson_Primitives.StringValue
    Public Property Subaccount As MyobAdvancedJson_Primitives.StringValue
    Public Property TaxCategory As MyobAdvancedJson_Primitives.StringValue

#End Region

End Class

Public Class MyobAdvancedJson_GrowerPayment

#Region "Properties"

    ''' <summary>
    ''' Brackets escape the Visual Basic keyword Date; the property's name, and so its default JSON
    ''' name, stays Date.
    ''' </summary>
    Public Property [Date] As MyobAdvancedJson_Primitives.DateValue
    Public Property VendorRef As MyobAdvancedJson_Primitives.StringValue
    Public Property Vendor As MyobAdvancedJson_Primitives.StringValue
    Public Property Details As IEnumerable(Of MyobAdvancedJson_GrowerPaymentDetail)
    ''' <summary>
    ''' Reuses the sales invoice tax detail type for the payment's tax lines.
    ''' </summary>
    Public Property TaxDetails As IEnumerable(Of MyobAdvancedJson_SalesInvoiceTaxDetail)
    Public Property Description As MyobAdvancedJson_Primitives.StringValue

#End Region

End Class
