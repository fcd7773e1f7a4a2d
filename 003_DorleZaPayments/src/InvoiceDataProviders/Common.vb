' Declares an empty class with no members.
Namespace InvoiceDataProviders
Public Class Common
End Class
End Namespace
