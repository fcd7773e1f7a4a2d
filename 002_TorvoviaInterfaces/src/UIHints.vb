''' <summary>
''' The UIHint names (System.ComponentModel.DataAnnotations.UIHint) that tell the generic UI which
''' editor a property gets: a check box, a hidden field or the drop-down list of a table.
''' </summary>
Public NotInheritable Class UIHints
  Public Const CheckBox As String = "CheckBox"
  Public Const HiddenInput As String = "HiddenInput"
  Public Const DDLCustomers As String = "DDLCustomers"
  Public Const DDLEntityAddressTypes As String = "DDLEntityAddressTypes"
  Public Const DDLEntitys As String = "DDLEntitys"
  Public Const DDLFacilitys As String = "DDLFacilitys"
  Public Const DDLRegions As String = "DDLRegions"
  Public Const DDLTransportCompanys As String = "DDLTransportCompanys"
End Class
