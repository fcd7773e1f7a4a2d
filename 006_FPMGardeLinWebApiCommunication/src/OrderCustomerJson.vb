''' <summary>
''' Order customer record with no members.
''' </summary>
Public Class OrderCustomerJson



End Class
