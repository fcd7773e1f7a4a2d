''' <summary>
''' This class is simpy used as class to hold the properities, its is not a class to run any functions or do inlining.
''' The properites of each value type need to be an object to hold each value, everything inside is used either as an object to hold a value or 
''' a list of objects.
''' </summary>
Public Class MyobAdvancedJson_Primitives 

#Region "Values"
    ''' <summary>
    ''' String values 
    ''' </summary>
    Public Structure StringValue
        ''' <summary>
        ''' Holds the wrapped text; a default StringValue, such as an unassigned property of that
        ''' type on the classes below, has Nothing here.
        ''' </summary>
        Public Property value As String

        Public Sub New(x As String)
            value = x
        End Sub

        ''' <summary>
        ''' The widening conversion lets a StringValue be used wherever a String is expected without
        ''' a cast, and gives Nothing for a default instance.
        ''' </summary>
        Public Shared Widening Operator CType(d As StringValue) As String
            Return d.value
        End Operator

        ''' <summary>
        ''' The narrowing conversion from String needs an explicit CType where Option Strict is On,
        ''' so assignments such as invoice.Customer = "C01" rely on the file's conversion setting.
        ''' </summary>
        Public Shared Narrowing Operator CType(b As String) As StringValue
            Return New StringValue(b)
        End Operator
    End Structure
    ''' <summary>
    ''' Integer values 
    ''' </summary>
    Public Structure IntegerValue
        ''' <summary>
        ''' A default IntegerValue holds 0, so an unassigned LineNbr or LocationID reads as 0 rather
        ''' than as missing.
        ''' </summary>
        Public Property value As Integer
        Public Sub New(x As Integer)
            value = x
        End Sub

        Public Shared Widening Operator CType(d As IntegerValue) As Integer
            Return d.value
        End Operator

        Public Shared Narrowing Operator CType(b As Integer) As IntegerValue
            Return New IntegerValue(b)
        End Operator

        ''' <summary>
        ''' Each arithmetic operator unwraps both operands, computes on plain Integers and wraps the
        ''' result; with VB's default overflow checking a sum past Integer.MaxValue throws
        ''' OverflowException.
        ''' </summary>
        Public Shared Operator +(h1 As IntegerValue, h2 As IntegerValue) As IntegerValue
            Return New IntegerValue(h1.value + h2.value)
        End Operator

        Public Shared Operator -(h1 As IntegerValue, h2 As IntegerValue) As IntegerValue
            Return New IntegerValue(h1.value - h2.value)
        End Operator

        Public Shared Operator *(h1 As IntegerValue, h2 As IntegerValue) As IntegerValue
            Return New IntegerValue(h1.value * h2.value)
        End Operator

        Public Shared Operator /(h1 As IntegerValue, h2 As IntegerValue) As IntegerValue
            ' VB's / on Integers yields a Double that is converted back to Integer with banker's
            ' rounding: 7 / 2 = 3.5 becomes 4, and 5 / 2 = 2.5 becomes 2. A zero divisor gives
            ' Infinity, whose conversion throws OverflowException.
            Return New IntegerValue(h1.value / h2.value)
        End Operator

        ''' <summary>
        ''' The comparison result is a Boolean converted to Integer, so 5 &gt; 3 wraps -1 and 3 &gt;
        ''' 5 wraps 0; callers test the wrapped value against 0 rather than getting a Boolean.
        ''' </summary>
        Public Shared Operator >(h1 As IntegerValue, h2 As IntegerValue) As IntegerValue
            Return New IntegerValue(h1.value > h2.value)
        End Operator

        Public Shared Operator <(h1 As IntegerValue, h2 As IntegerValue) As IntegerValue
            Return New IntegerValue(h1.value < h2.value)
        End Operator
    End Structure
    ''' <summary>
    ''' decimal
    ''' </summary>
    Public Structure DecimalValue
        Public Property value As Decimal
        Public Sub New(x As Decimal)
            value = x
        End Sub

        Public Shared Widening Operator CType(d As DecimalValue) As Decimal
            Return d.value
        End Operator

        Public Shared Narrowing Operator CType(b As Decimal) As DecimalValue
            Return New DecimalValue(b)
        End Operator

        ''' <summary>
        ''' Decimal arithmetic is exact to 28 digits and throws OverflowException when a result
        ''' exceeds the Decimal range.
        ''' </summary>
        Public Shared Operator +(h1 As DecimalValue, h2 As DecimalValue) As DecimalValue
            Return New DecimalValue(h1.value + h2.value)
        End Operator

        Public Shared Operator -(h1 As DecimalValue, h2 As DecimalValue) As DecimalValue
            Return New DecimalValue(h1.value - h2.value)
        End Operator

        Public Shared Operator *(h1 As DecimalValue, h2 As DecimalValue) As DecimalValue
            Return New DecimalValue(h1.value * h2.value)
        End Operator

        ''' <summary>
        ''' Decimal division by a zero DecimalValue throws DivideByZeroException rather than
        ''' producing an infinity.
        ''' </summary>
        Public Shared Operator /(h1 As DecimalValue, h2 As DecimalValue) As DecimalValue
            Return New DecimalValue(h1.value / h2.value)
        End Operator

        Public Shared Operator >(h1 As DecimalValue, h2 As DecimalValue) As DecimalValue
            ' True converts to Decimal -1 and False to 0, so comparing an Amount of 10 with 4
            ' wraps -1.
            Return New DecimalValue(h1.value > h2.value)
        End Operator

        Public Shared Operator <(h1 As DecimalValue, h2 As DecimalValue) As DecimalValue
            Return New DecimalValue(h1.value < h2.value)
        End Operator
    End Structure
    ''' <summary>
    ''' Double value type
    ''' </summary>
    Public Structure DoubleValue
        Public Property value As Double
        Public Sub New(x As Double)
            value = x
        End Sub

        Public Shared Widening Operator CType(d As DoubleValue) As Double
            Return d.value
        End Operator

        Public Shared Narrowing Operator CType(b As Double) As DoubleValue
            Return New DoubleValue(b)
        End Operator

        ''' <summary>
        ''' Double arithmetic never throws: overflow yields PositiveInfinity or NegativeInfinity.
        ''' </summary>
        Public Shared Operator +(h1 As DoubleValue, h2 As DoubleValue) As DoubleValue
            Return New DoubleValue(h1.value + h2.value)
        End Operator

        Public Shared Operator -(h1 As DoubleValue, h2 As DoubleValue) As DoubleValue
            Return New DoubleValue(h1.value - h2.value)
        End Operator

        Public Shared Operator *(h1 As DoubleValue, h2 As DoubleValue) As DoubleValue
            Return New DoubleValue(h1.value * h2.value)
        End Operator

        Public Shared Operator /(h1 As DoubleValue, h2 As DoubleValue) As DoubleValue
            ' Dividing by a zero DoubleValue gives Infinity, or NaN when both values are 0, with
            ' no exception.
            Return New DoubleValue(h1.value / h2.value)
        End Operator

        Public Shared Operator >(h1 As DoubleValue, h2 As DoubleValue) As DoubleValue
            ' The Boolean result converts to -1.0 for True and 0.0 for False.
            Return New DoubleValue(h1.value > h2.value)
        End Operator

        Public Shared Operator <(h1 As DoubleValue, h2 As DoubleValue) As DoubleValue
            Return New DoubleValue(h1.value < h2.value)
        End Operator
    End Structure
    ''' <summary>
    ''' Boolean value
    ''' </summary>
    Public Structure BoolValue
        ''' <summary>
        ''' BoolValue offers only conversions, with no operators, so logic must run on the unwrapped
        ''' Boolean.
        ''' </summary>
        Public Property value As Boolean
        Public Sub New(x As Boolean)
            value = x
        End Sub

        Public Shared Widening Operator CType(d As BoolValue) As Boolean
            Return d.value
        End Operator

        Public Shared Narrowing Operator CType(b As Boolean) As BoolValue
            Return New BoolValue(b)
        End Operator
    End Structure
    ''' <summary>
    '''  DAte Value 
    ''' </summary>
    Public Structure DateValue
        ''' <summary>
        ''' A default DateValue holds Date.MinValue, which cannot be told apart from an unset date.
        ''' </summary>
        Public Property value As Date
        Public Sub New(x As Date)
            value = x
        End Sub

        Public Shared Widening Operator CType(d As DateValue) As Date
            Return d.value
        End Operator

        Public Shared Narrowing Operator CType(b As Date) As DateValue
            Return New DateValue(b)
        End Operator
    End Structure

#End Region


End Class
''' <summary>
''' Each class will inherit all code from http://json2csharp.com/ that must be placed in
''' </summary>
Public Class MyobAdvancedJson_User
    ''' <summary>
    ''' The user's credentials and company are plain Strings, unlike the entity properties below, so
    ''' a serializer that writes public properties emits them as bare values rather than wrapped
    ''' objects.
    ''' </summary>
    Public Property name As String
    Public Property password As String
    Public Property company As String
    Public Property branch As String
End Class

''' <summary>
''' Each class will inherit all code from http://json2csharp.com/ that must be placed in
''' </summary>
Public Class MyobAdvancedJson_SalesInvoice
    ''' <summary>
    ''' Because the wrappers are structures, the property getter returns a copy, so
    ''' invoice.Customer.value = "x" does not compile; a whole new StringValue must be assigned
    ''' instead.
    ''' </summary>
    Public Property Customer As MyobAdvancedJson_Primitives.StringValue
    Public Property CustomerOrder As MyobAdvancedJson_Primitives.StringValue
    ''' <summary>
    ''' The brackets let the property use the keyword Date as its name.
    ''' </summary>
    Public Property [Date] As MyobAdvancedJson_Primitives.DateValue
    Public Property Description As MyobAdvancedJson_Primitives.StringValue
    Public Property ReferenceNbr As MyobAdvancedJson_Primitives.StringValue
    Public Property Type As MyobAdvancedJson_Primitives.StringValue
    ''' <summary>
    ''' No constructor creates these collections, so Details and TaxDetails stay Nothing until a
    ''' caller assigns a list or array of line or tax objects.
    ''' </summary>
    Public Property Details As IEnumerable(Of MyobAdvancedJson_SalesInvoiceDetail)
    Public Property TaxDetails As IEnumerable(Of MyobAdvancedJson_SalesInvoiceTaxDetail)
End Class

Public Class MyobAdvancedJson_SalesInvoiceDetail
    Public Property Account As MyobAdvancedJson_Primitives.StringValue
    Public Property Amount As MyobAdvancedJson_Primitives.DecimalValue
    Public Property Branch As MyobAdvancedJson_Primitives.StringValue
    Public Property Description As MyobAdvancedJson_Primitives.StringValue
    ''' <summary>
    ''' LineNbr is the only integer field of a line; the quantity and money fields are DecimalValue,
    ''' so they keep fractional amounts exactly.
    ''' </summary>
    Public Property LineNbr As MyobAdvancedJson_Primitives.IntegerValue
    Public Property Qty As MyobAdvancedJson_Primitives.DecimalValue
    Public Property Subaccount As MyobAdvancedJson_Primitives.StringValue
    Public Property UnitPrice As MyobAdvancedJson_Primitives.DecimalValue
    Public Property UOM As MyobAdvancedJson_Primitives.StringValue
End Class

Public Class MyobAdvancedJson_SalesInvoiceTaxDetail
    ''' <summary>
    ''' Tax rows pair an identifier with three DecimalValue figures; nothing here checks that
    ''' TaxAmount matches TaxableAmount times TaxRate.
    ''' </summary>
    Public Property TaxID As MyobAdvancedJson_Primitives.StringValue
    Public Property TaxableAmount As MyobAdvancedJson_Primitives.DecimalValue
    Public Property TaxAmount As MyobAdvancedJson_Primitives.DecimalValue
    Public Property TaxRate As MyobAdvancedJson_Primitives.DecimalValue
End Class

''' <summary>
'''  http://json2csharp.com/ As always 
'''  supplier class relates to Myob contacts 
''' </summary>
Public Class MyobAdvancedJson_Supplier
    ' PaymentSettings Not required
    Public Property VendorClass As MyobAdvancedJson_Primitives.StringValue ' Required
    ''' <summary>
    ''' The Required notes are not enforced in code: all three properties start as default
    ''' StringValue instances holding Nothing.
    ''' </summary>
    Public Property VendorID As MyobAdvancedJson_Primitives.StringValue '= Required
    Public Property VendorName As MyobAdvancedJson_Primitives.StringValue '= Required
    Public Property PaymentInstructions As IEnumerable(Of MyobAdvancedJson_SupplierPaymentInstructions)

End Class

Public Class MyobAdvancedJson_SupplierPaymentInstructions
    ''' <summary>
    ''' The id property alone in this class is an unwrapped String, while every other property uses
    ''' a wrapper structure.
    ''' </summary>
    Public Property id As String
    Public Property PaymentInstructionsID As MyobAdvancedJson_Primitives.StringValue
    Public Property Description As MyobAdvancedJson_Primitives.StringValue
    Public Property Value As MyobAdvancedJson_Primitives.StringValue
    ''' <summary>
    ''' LocationID defaults to 0 when not set, because IntegerValue is a value type.
    ''' </summary>
    Public Property LocationID As MyobAdvancedJson_Primitives.IntegerValue
    Public Property PaymentMethod As MyobAdvancedJson_Primitives.StringValue
End Class
