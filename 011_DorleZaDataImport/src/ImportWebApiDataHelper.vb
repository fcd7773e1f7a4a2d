''' <summary>
''' Looks up business object IDs by code through late binding, and names the master data objects
''' that belong to each of several short group codes. GetBusinessObjectId reads Code and ID by name
''' at run time, so it works on any object type that exposes those members. Each group property
''' builds a new array of names from the MasterDataObjects constants every time it is read. Some
''' names belong to more than one group: Produce, Variety and Exporter are in both PROD and SUPP.
''' </summary>
Public Class WebApiImportHelper

    ''' <summary>
    ''' Returns the ID of the first object whose Code equals code, or defaultValue otherwise. For
    ''' example, with Codes "A" (ID 5) and "B" (ID 7), code "B" gives 7 and code "C" gives 0.
    ''' </summary>
    Public Shared Function GetBusinessObjectId(objectList As IEnumerable(Of Object), code As String, Optional defaultValue As Integer = 0) As Integer
        Try
            ' Where runs lazily, so the late-bound CallByName and ID reads happen inside First,
            ' within the Try. DefaultIfEmpty means First never throws when no object matches; it
            ' returns defaultValue instead.
            Return objectList.Where(Function(x) CallByName(x, "Code", CallType.Get) = code).Select(Function(obj) CInt(obj.ID)).DefaultIfEmpty(defaultValue).First()
        Catch ex As Exception
            ' A null list, a missing Code or ID member, or an ID that can't convert to Integer all
            ' end here. Callers therefore can't tell a failure apart from a missing code.
            Return defaultValue
        End Try
    End Function

End Class

Public Class WebApiImportConstants
    ''' <summary>
    ''' These are the object names used by the group lists below. Each value is the same as its
    ''' constant's name.
    ''' </summary>
    Public Class MasterDataObjects
        Public Const Produce As String = "Produce"
        Public Const Variety As String = "Variety"
        Public Const Exporter As String = "Exporter"
        Public Const ProductGroup As String = "ProductGroup"
        Public Const GrowingMethod As String = "GrowingMethod"
        Public Const GrowingRegion As String = "GrowingRegion"
        Public Const PackType As String = "PackType"
        Public Const ProductClass As String = "ProductClass"
        Public Const PalletType As String = "PalletType"
        Public Const Brand As String = "Brand"
        Public Const Grade As String = "Grade"
        Public Const LabelIndicator As String = "LabelIndicator"
        Public Const Product As String = "Product"
        Public Const ProductSize As String = "ProductSize"
        Public Const ProductToPalletType As String = "ProductToPalletType"
        Public Const Supplier As String = "Supplier"
        Public Const Grower As String = "Grower"
        Public Const ProductionArea As String = "ProductionArea"
        Public Const Port As String = "Port"
        Public Const Carrier As String = "Carrier"
        Public Const CustomerGroup As String = "CustomerGroup"
        Public Const Customer As String = "Customer"
        Public Const ShippingCompany As String = "ShippingCompany"
        Public Const ShipmentType As String = "ShipmentType"
        Public Const ContainerType As String = "ContainerType"
        Public Const Vessel As String = "Vessel"
        Public Const Market As String = "Market"
        Public Const Site As String = "Site"
        Public Const PalletIndicator As String = "PalletIndicator"
        Public Const PalletIndicatorType As String = "PalletIndicatorType"
        Public Const SalesInvoiceFileProductMapping As String = "SalesInvoiceFileProductMapping"
    End Class

    ''' <summary>
    ''' The PROD group holds products and their attributes. It leaves out GrowingRegion, which is in
    ''' SUPP.
    ''' </summary>
    Public Const ProductMasterDataGroup As String = "PROD"
    Public Shared ReadOnly Property ProductMasterDataObjects As IEnumerable(Of String)
        Get
            Return New String() {MasterDataObjects.Produce, MasterDataObjects.Variety, MasterDataObjects.Exporter, MasterDataObjects.ProductGroup, MasterDataObjects.GrowingMethod, MasterDataObjects.PackType, MasterDataObjects.ProductClass, MasterDataObjects.PalletType, MasterDataObjects.Brand, MasterDataObjects.Grade,
                                MasterDataObjects.LabelIndicator, MasterDataObjects.ProductSize, MasterDataObjects.Product, MasterDataObjects.ProductToPalletType, MasterDataObjects.SalesInvoiceFileProductMapping}
        End Get
    End Property

    ''' <summary>
    ''' The SUPP group holds produce sources: supplier, grower, production area and growing region.
    ''' </summary>
    Public Const SupplierMasterDataGroup As String = "SUPP"
    Public Shared ReadOnly Property SupplierMasterDataObjects As IEnumerable(Of String)
        Get
            Return New String() {MasterDataObjects.Produce, MasterDataObjects.Variety, MasterDataObjects.GrowingRegion, MasterDataObjects.Exporter, MasterDataObjects.Supplier, MasterDataObjects.Grower, MasterDataObjects.ProductionArea}
        End Get
    End Property

    ''' <summary>
    ''' The DISP group holds shipping and customer entities. It shares no names with the other
    ''' groups.
    ''' </summary>
    Public Const DispatchMasterDataGroup As String = "DISP"
    Public Shared ReadOnly Property DispatchMasterDataObjects As IEnumerable(Of String)
        Get
            Return New String() {MasterDataObjects.Port, MasterDataObjects.Carrier, MasterDataObjects.CustomerGroup, MasterDataObjects.Customer, MasterDataObjects.ShippingCompany, MasterDataObjects.ShipmentType, MasterDataObjects.Market,
                                 MasterDataObjects.ContainerType, MasterDataObjects.Vessel}
        End Get
    End Property

    ''' <summary>
    ''' The MISC group holds only Site.
    ''' </summary>
    Public Const MiscMasterDataGroup As String = "MISC"
    Public Shared ReadOnly Property MiscMasterDataObjects As IEnumerable(Of String)
        Get
            Return New String() {MasterDataObjects.Site}
        End Get
    End Property

    ''' <summary>
    ''' The PALIND group holds PalletIndicatorType first, then PalletIndicator.
    ''' </summary>
    Public Const PalletIndicatorMasterDataGroup As String = "PALIND"
    Public Shared ReadOnly Property PalletIndicatorMasterDataObjects As IEnumerable(Of String)
        Get
            Return New String() {MasterDataObjects.PalletIndicatorType, MasterDataObjects.PalletIndicator}
        End Get
    End Property
End Class
