Imports DorleZa.Interfaces.Logistics
Imports DorleZa.Models.Logistics

Partial Public Class SupplierAddress
End Class
