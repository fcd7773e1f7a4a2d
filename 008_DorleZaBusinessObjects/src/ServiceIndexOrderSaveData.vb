Imports DorleZa.DocumentationEnums
Imports Torvovia.Core.Common
''' <summary>
''' Only used in the ServiceIndex view and related Ajax call from the ServiceControlller
''' </summary>
Partial Public Class ServiceIndexOrderSaveData
    ''' <summary>
    ''' Fields the caller leaves unset keep their defaults: 0, Date.MinValue, False and Nothing.
    ''' </summary>
    Public Property ServiceTypeAccountChargeMethodId As Integer
    Public Property InvoiceDate As Date
    Public Property AddedToInvoice As Boolean
    Public Property OrderKey As String
End Class
