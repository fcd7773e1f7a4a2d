Option Strict Off
Option Explicit On

Partial Public Class DispatchRequestDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class DispatchRequestDataTable
        Inherits Global.System.Data.TypedTableBase(Of DispatchRequestRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AddDispatchRequestRow( _
                    ByVal DispatchRequestNumber As String,  _
                    ByVal RevisionNumber As String,  _
                    ByVal DispatchDate As Date,  _
                    ByVal CustomerRef As String,  _
                    ByVal BookingRefNo As String,  _
                    ByVal ContainerReleaseNo As String,  _
                    ByVal BookingDate As Date,  _
                    ByVal Comments As String,  _
                    ByVal LoadingInstructions As String,  _
                    ByVal ImportPermit As String,  _
                    ByVal parentShipmentRowByShipment_DispatchRequest As ShipmentRow,  _
                    ByVal parentShipmentRowByShipment_DispatchRequest1 As ShipmentRow,  _
                    ByVal DispatchTypeCode As String,  _
                    ByVal CustomerCode As String,  _
                    ByVal ContainerTypeCode As String,  _
                    ByVal DischargePortCode As String,  _
                    ByVal parentMarketRowByMarket_DispatchRequest As MarketRow,  _
                    ByVal ExporterCode As String,  _
                    ByVal CarrierCode As String,  _
                    ByVal SiteCode As String,  _
                    ByVal GardeLinId As Integer,  _
                    ByVal DeletedDate As Date,  _
                    ByVal DeliveryDate As Date,  _
                    ByVal GardeLinCode As String,  _
                    ByVal Cancelled As Boolean,  _
                    ByVal TemperatureSetting As Decimal,  _
                    ByVal VentSetting As Integer,  _
                    ByVal NoOfTempRecorders As Integer,  _
                    ByVal CurrencyCode As String,  _
                    ByVal GardeLinConnectionId As Integer,  _
                    ByVal HumiditySetting As Decimal,  _
                    ByVal FeederShipmentBookingRefNumber As String,  _
                    ByVal FeederShipmentShippingCompany As String,  _
                    ByVal FeederShipmentVesselName As String,  _
                    ByVal FeederShipmentVoyage As String,  _
                    ByVal MarketTypeDescription As String,  _
                    ByVal TradeTermsCode As String,  _
                    ByVal ImportFileName As String,  _
                    ByVal ContainersOnOrder As Integer,  _
                    ByVal PaymentTermsCode As String,  _
                    ByVal SalesMethodCode As String,  _
                    ByVal ContainerDepot As String,  _
                    ByVal FileVersion As Integer,  _
                    ByVal GardeLinSiteAllocationId As Integer) As DispatchRequestRow
            Dim rowDispatchRequestRow As DispatchRequestRow = CType(Me.NewRow,DispatchRequestRow)
            Dim columnValuesArray() As Object = New Object() {DispatchRequestNumber, RevisionNumber, DispatchDate, CustomerRef, BookingRefNo, ContainerReleaseNo, BookingDate, Comments, LoadingInstructions, ImportPermit, Nothing, Nothing, DispatchTypeCode, CustomerCode, ContainerTypeCode, DischargePortCode, Nothing, ExporterCode, CarrierCode, SiteCode, GardeLinId, DeletedDate, DeliveryDate, GardeLinCode, Cancelled, TemperatureSetting, VentSetting, NoOfTempRecorders, CurrencyCode, GardeLinConnectionId, HumiditySetting, FeederShipmentBookingRefNumber, FeederShipmentShippingCompany, FeederShipmentVesselName, FeederShipmentVoyage, MarketTypeDescription, TradeTermsCode, ImportFileName, ContainersOnOrder, PaymentTermsCode, SalesMethodCode, ContainerDepot, FileVersion, GardeLinSiteAllocationId}
            If (Not (parentShipmentRowByShipment_DispatchRequest) Is Nothing) Then
                columnValuesArray(10) = parentShipmentRowByShipment_DispatchRequest(0)
            End If
            If (Not (parentShipmentRowByShipment_DispatchRequest1) Is Nothing) Then
                columnValuesArray(11) = parentShipmentRowByShipment_DispatchRequest1(0)
            End If
            If (Not (parentMarketRowByMarket_DispatchRequest) Is Nothing) Then
                columnValuesArray(16) = parentMarketRowByMarket_DispatchRequest(0)
            End If
            rowDispatchRequestRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowDispatchRequestRow)
            Return rowDispatchRequestRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As DispatchRequestDataTable = CType(MyBase.Clone,DispatchRequestDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New DispatchRequestDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnDispatchRequestNumber = MyBase.Columns("DispatchRequestNumber")
            Me.columnRevisionNumber = MyBase.Columns("RevisionNumber")
            Me.columnDispatchDate = MyBase.Columns("DispatchDate")
            Me.columnCustomerRef = MyBase.Columns("CustomerRef")
            Me.columnBookingRefNo = MyBase.Columns("BookingRefNo")
            Me.columnContainerReleaseNo = MyBase.Columns("ContainerReleaseNo")
            Me.columnBookingDate = MyBase.Columns("BookingDate")
            Me.columnComments = MyBase.Columns("Comments")
            Me.columnLoadingInstructions = MyBase.Columns("LoadingInstructions")
            Me.columnImportPermit = MyBase.Columns("ImportPermit")
            Me.columnShipmentNumber = MyBase.Columns("ShipmentNumber")
            Me.columnFeederShipmentNumber = MyBase.Columns("FeederShipmentNumber")
            Me.columnDispatchTypeCode = MyBase.Columns("DispatchTypeCode")
            Me.columnCustomerCode = MyBase.Columns("CustomerCode")
            Me.columnContainerTypeCode = MyBase.Columns("ContainerTypeCode")
            Me.columnDischargePortCode = MyBase.Columns("DischargePortCode")
            Me.columnMarketCode = MyBase.Columns("MarketCode")
            Me.columnExporterCode = MyBase.Columns("ExporterCode")
            Me.columnCarrierCode = MyBase.Columns("CarrierCode")
            Me.columnSiteCode = MyBase.Columns("SiteCode")
            Me.columnGardeLinId = MyBase.Columns("GardeLinId")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
            Me.columnDeliveryDate = MyBase.Columns("DeliveryDate")
            Me.columnGardeLinCode = MyBase.Columns("GardeLinCode")
            Me.columnCancelled = MyBase.Columns("Cancelled")
            Me.columnTemperatureSetting = MyBase.Columns("TemperatureSetting")
            Me.columnVentSetting = MyBase.Columns("VentSetting")
            Me.columnNoOfTempRecorders = MyBase.Columns("NoOfTempRecorders")
            Me.columnCurrencyCode = MyBase.Columns("CurrencyCode")
            Me.columnGardeLinConnectionId = MyBase.Columns("GardeLinConnectionId")
            Me.columnHumiditySetting = MyBase.Columns("HumiditySetting")
            Me.columnFeederShipmentBookingRefNumber = MyBase.Columns("FeederShipmentBookingRefNumber")
            Me.columnFeederShipmentShippingCompany = MyBase.Columns("FeederShipmentShippingCompany")
            Me.columnFeederShipmentVesselName = MyBase.Columns("FeederShipmentVesselName")
            Me.columnFeederShipmentVoyage = MyBase.Columns("FeederShipmentVoyage")
            Me.columnMarketTypeDescription = MyBase.Columns("MarketTypeDescription")
            Me.columnTradeTermsCode = MyBase.Columns("TradeTermsCode")
            Me.columnImportFileName = MyBase.Columns("ImportFileName")
            Me.columnContainersOnOrder = MyBase.Columns("ContainersOnOrder")
            Me.columnPaymentTermsCode = MyBase.Columns("PaymentTermsCode")
            Me.columnSalesMethodCode = MyBase.Columns("SalesMethodCode")
            Me.columnContainerDepot = MyBase.Columns("ContainerDepot")
            Me.columnFileVersion = MyBase.Columns("FileVersion")
            Me.columnGardeLinSiteAllocationId = MyBase.Columns("GardeLinSiteAllocationId")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnDispatchRequestNumber = New Global.System.Data.DataColumn("DispatchRequestNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDispatchRequestNumber)
            Me.columnRevisionNumber = New Global.System.Data.DataColumn("RevisionNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRevisionNumber)
            Me.columnDispatchDate = New Global.System.Data.DataColumn("DispatchDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDispatchDate)
            Me.columnCustomerRef = New Global.System.Data.DataColumn("CustomerRef", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerRef)
            Me.columnBookingRefNo = New Global.System.Data.DataColumn("BookingRefNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBookingRefNo)
            Me.columnContainerReleaseNo = New Global.System.Data.DataColumn("ContainerReleaseNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContainerReleaseNo)
            Me.columnBookingDate = New Global.System.Data.DataColumn("BookingDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBookingDate)
            Me.columnComments = New Global.System.Data.DataColumn("Comments", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnComments)
            Me.columnLoadingInstructions = New Global.System.Data.DataColumn("LoadingInstructions", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLoadingInstructions)
            Me.columnImportPermit = New Global.System.Data.DataColumn("ImportPermit", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportPermit)
            Me.columnShipmentNumber = New Global.System.Data.DataColumn("ShipmentNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnShipmentNumber)
            Me.columnFeederShipmentNumber = New Global.System.Data.DataColumn("FeederShipmentNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFeederShipmentNumber)
            Me.columnDispatchTypeCode = New Global.System.Data.DataColumn("DispatchTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDispatchTypeCode)
            Me.columnCustomerCode = New Global.System.Data.DataColumn("CustomerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerCode)
            Me.columnContainerTypeCode = New Global.System.Data.DataColumn("ContainerTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContainerTypeCode)
            Me.columnDischargePortCode = New Global.System.Data.DataColumn("DischargePortCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDischargePortCode)
            Me.columnMarketCode = New Global.System.Data.DataColumn("MarketCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketCode)
            Me.columnExporterCode = New Global.System.Data.DataColumn("ExporterCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExporterCode)
            Me.columnCarrierCode = New Global.System.Data.DataColumn("CarrierCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCarrierCode)
            Me.columnSiteCode = New Global.System.Data.DataColumn("SiteCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSiteCode)
            Me.columnGardeLinId = New Global.System.Data.DataColumn("GardeLinId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGardeLinId)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
            Me.columnDeliveryDate = New Global.System.Data.DataColumn("DeliveryDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeliveryDate)
            Me.columnGardeLinCode = New Global.System.Data.DataColumn("GardeLinCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGardeLinCode)
            Me.columnCancelled = New Global.System.Data.DataColumn("Cancelled", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCancelled)
            Me.columnTemperatureSetting = New Global.System.Data.DataColumn("TemperatureSetting", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTemperatureSetting)
            Me.columnVentSetting = New Global.System.Data.DataColumn("VentSetting", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVentSetting)
            Me.columnNoOfTempRecorders = New Global.System.Data.DataColumn("NoOfTempRecorders", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNoOfTempRecorders)
            Me.columnCurrencyCode = New Global.System.Data.DataColumn("CurrencyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCurrencyCode)
            Me.columnGardeLinConnectionId = New Global.System.Data.DataColumn("GardeLinConnectionId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGardeLinConnectionId)
            Me.columnHumiditySetting = New Global.System.Data.DataColumn("HumiditySetting", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHumiditySetting)
            Me.columnFeederShipmentBookingRefNumber = New Global.System.Data.DataColumn("FeederShipmentBookingRefNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFeederShipmentBookingRefNumber)
            Me.columnFeederShipmentShippingCompany = New Global.System.Data.DataColumn("FeederShipmentShippingCompany", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFeederShipmentShippingCompany)
            Me.columnFeederShipmentVesselName = New Global.System.Data.DataColumn("FeederShipmentVesselName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFeederShipmentVesselName)
            Me.columnFeederShipmentVoyage = New Global.System.Data.DataColumn("FeederShipmentVoyage", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFeederShipmentVoyage)
            Me.columnMarketTypeDescription = New Global.System.Data.DataColumn("MarketTypeDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketTypeDescription)
            Me.columnTradeTermsCode = New Global.System.Data.DataColumn("TradeTermsCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTradeTermsCode)
            Me.columnImportFileName = New Global.System.Data.DataColumn("ImportFileName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportFileName)
            Me.columnContainersOnOrder = New Global.System.Data.DataColumn("ContainersOnOrder", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContainersOnOrder)
            Me.columnPaymentTermsCode = New Global.System.Data.DataColumn("PaymentTermsCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPaymentTermsCode)
            Me.columnSalesMethodCode = New Global.System.Data.DataColumn("SalesMethodCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesMethodCode)
            Me.columnContainerDepot = New Global.System.Data.DataColumn("ContainerDepot", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnContainerDepot)
            Me.columnFileVersion = New Global.System.Data.DataColumn("FileVersion", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFileVersion)
            Me.columnGardeLinSiteAllocationId = New Global.System.Data.DataColumn("GardeLinSiteAllocationId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGardeLinSiteAllocationId)
            Me.columnDispatchRequestNumber.AllowDBNull = false
            Me.columnDispatchRequestNumber.DefaultValue = CType("",String)
            Me.columnRevisionNumber.AllowDBNull = false
            Me.columnRevisionNumber.DefaultValue = CType("",String)
            Me.columnDispatchDate.AllowDBNull = false
            Me.columnDispatchDate.DefaultValue = CType(DispatchRequestDataTable.columnDispatchDate_defaultValue,Date)
            Me.columnCustomerRef.AllowDBNull = false
            Me.columnCustomerRef.DefaultValue = CType("",String)
            Me.columnBookingRefNo.AllowDBNull = false
            Me.columnBookingRefNo.DefaultValue = CType("",String)
            Me.columnContainerReleaseNo.AllowDBNull = false
            Me.columnContainerReleaseNo.DefaultValue = CType("",String)
            Me.columnBookingDate.AllowDBNull = false
            Me.columnBookingDate.DefaultValue = CType(DispatchRequestDataTable.columnBookingDate_defaultValue,Date)
            Me.columnComments.AllowDBNull = false
            Me.columnComments.DefaultValue = CType("",String)
            Me.columnLoadingInstructions.AllowDBNull = false
            Me.columnLoadingInstructions.DefaultValue = CType("",String)
            Me.columnImportPermit.AllowDBNull = false
            Me.columnImportPermit.DefaultValue = CType("",String)
            Me.columnShipmentNumber.AllowDBNull = false
            Me.columnShipmentNumber.DefaultValue = CType("",String)
            Me.columnFeederShipmentNumber.AllowDBNull = false
            Me.columnFeederShipmentNumber.DefaultValue = CType("",String)
            Me.columnDispatchTypeCode.AllowDBNull = false
            Me.columnDispatchTypeCode.DefaultValue = CType("",String)
            Me.columnCustomerCode.AllowDBNull = false
            Me.columnCustomerCode.DefaultValue = CType("",String)
            Me.columnContainerTypeCode.AllowDBNull = false
            Me.columnContainerTypeCode.DefaultValue = CType("",String)
            Me.columnDischargePortCode.AllowDBNull = false
            Me.columnDischargePortCode.DefaultValue = CType("",String)
            Me.columnMarketCode.AllowDBNull = false
            Me.columnMarketCode.DefaultValue = CType("",String)
            Me.columnExporterCode.AllowDBNull = false
            Me.columnExporterCode.DefaultValue = CType("",String)
            Me.columnCarrierCode.AllowDBNull = false
            Me.columnCarrierCode.DefaultValue = CType("",String)
            Me.columnSiteCode.AllowDBNull = false
            Me.columnSiteCode.DefaultValue = CType("",String)
            Me.columnGardeLinId.AllowDBNull = false
            Me.columnGardeLinId.DefaultValue = CType(0,Integer)
            Me.columnDeletedDate.AllowDBNull = false
            Me.columnDeletedDate.DefaultValue = CType(DispatchRequestDataTable.columnDeletedDate_defaultValue,Date)
            Me.columnDeliveryDate.AllowDBNull = false
            Me.columnDeliveryDate.DefaultValue = CType(DispatchRequestDataTable.columnDeliveryDate_defaultValue,Date)
            Me.columnGardeLinCode.AllowDBNull = false
            Me.columnGardeLinCode.DefaultValue = CType("",String)
            Me.columnCancelled.AllowDBNull = false
            Me.columnCancelled.DefaultValue = CType(false,Boolean)
            Me.columnTemperatureSetting.AllowDBNull = false
            Me.columnTemperatureSetting.DefaultValue = CType(0.00D,Decimal)
            Me.columnVentSetting.AllowDBNull = false
            Me.columnVentSetting.DefaultValue = CType(0,Integer)
            Me.columnNoOfTempRecorders.AllowDBNull = false
            Me.columnNoOfTempRecorders.DefaultValue = CType(0,Integer)
            Me.columnCurrencyCode.AllowDBNull = false
            Me.columnCurrencyCode.DefaultValue = CType("",String)
            Me.columnGardeLinConnectionId.AllowDBNull = false
            Me.columnGardeLinConnectionId.DefaultValue = CType(-1,Integer)
            Me.columnHumiditySetting.AllowDBNull = false
            Me.columnHumiditySetting.DefaultValue = CType(0,Decimal)
            Me.columnFeederShipmentBookingRefNumber.DefaultValue = CType("",String)
            Me.columnFeederShipmentShippingCompany.DefaultValue = CType("",String)
            Me.columnFeederShipmentVesselName.DefaultValue = CType("",String)
            Me.columnFeederShipmentVoyage.DefaultValue = CType("",String)
            Me.columnMarketTypeDescription.AllowDBNull = false
            Me.columnMarketTypeDescription.DefaultValue = CType("",String)
            Me.columnTradeTermsCode.AllowDBNull = false
            Me.columnTradeTermsCode.DefaultValue = CType("",String)
            Me.columnImportFileName.AllowDBNull = false
            Me.columnImportFileName.DefaultValue = CType("",String)
            Me.columnContainersOnOrder.AllowDBNull = false
            Me.columnContainersOnOrder.DefaultValue = CType(0,Integer)
            Me.columnPaymentTermsCode.DefaultValue = CType("",String)
            Me.columnSalesMethodCode.DefaultValue = CType("",String)
            Me.columnContainerDepot.AllowDBNull = false
            Me.columnContainerDepot.DefaultValue = CType("",String)
            Me.columnFileVersion.AllowDBNull = false
            Me.columnFileVersion.DefaultValue = CType(0,Integer)
            Me.columnGardeLinSiteAllocationId.AllowDBNull = false
            Me.columnGardeLinSiteAllocationId.DefaultValue = CType(-1,Integer)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewDispatchRequestRow() As DispatchRequestRow
            Return CType(Me.NewRow,DispatchRequestRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New DispatchRequestRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(DispatchRequestRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.DispatchRequestRowChangedEvent) Is Nothing) Then
                RaiseEvent DispatchRequestRowChanged(Me, New DispatchRequestRowChangeEvent(CType(e.Row,DispatchRequestRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.DispatchRequestRowChangingEvent) Is Nothing) Then
                RaiseEvent DispatchRequestRowChanging(Me, New DispatchRequestRowChangeEvent(CType(e.Row,DispatchRequestRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.DispatchRequestRowDeletedEvent) Is Nothing) Then
                RaiseEvent DispatchRequestRowDeleted(Me, New DispatchRequestRowChangeEvent(CType(e.Row,DispatchRequestRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.DispatchRequestRowDeletingEvent) Is Nothing) Then
                RaiseEvent DispatchRequestRowDeleting(Me, New DispatchRequestRowChangeEvent(CType(e.Row,DispatchRequestRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemoveDispatchRequestRow(ByVal row As DispatchRequestRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As DispatchRequestDataSet = New DispatchRequestDataSet()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "DispatchRequestDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
        
        Private Sub DispatchRequestDataTable_ColumnChanging(ByVal sender As System.Object, ByVal e As System.Data.DataColumnChangeEventArgs)
            If (e.Column.ColumnName = Me.TemperatureSettingColumn.ColumnName) Then
            End If
        End Sub
    End Class
    
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class DispatchRequestLineDataTable
        Inherits Global.System.Data.TypedTableBase(Of DispatchRequestLineRow)
        
        Private columnDispatchRequestNumber As Global.System.Data.DataColumn
        
        Private columnProductCode As Global.System.Data.DataColumn
        
        Private columnPalletTypeCode As Global.System.Data.DataColumn
        
        Private columnQuantityTypeCode As Global.System.Data.DataColumn
        
        Private columnSiteCode As Global.System.Data.DataColumn
        
        Private columnQuantity As Global.System.Data.DataColumn
        
        Private columnPrice As Global.System.Data.DataColumn
        
        Private columnDeletedDate As Global.System.Data.DataColumn
        
        Private columnCustomerSuitabilityCode As Global.System.Data.DataColumn
        
        Private columnStorageTypeCode As Global.System.Data.DataColumn
        
        Private columnSubmissionProfileCode As Global.System.Data.DataColumn
        
        Private columnUsdaBlockCode As Global.System.Data.DataColumn
        
        Private columnDispatchRequestLineId As Global.System.Data.DataColumn
        
        Private columnGardeLinConnectionId As Global.System.Data.DataColumn
        
        Private columnImportFileName As Global.System.Data.DataColumn
        
        Private columnDispatchDate As Global.System.Data.DataColumn
        
        Private Shared columnDeletedDate_defaultValue As Date = Date.Parse("2099-12-31T00:00:00")
        
        Private Shared columnDispatchDate_defaultValue As Date = Date.Parse("2099-12-31T00:00:00")
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event DispatchRequestLineRowChanging As DispatchRequestLineRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event DispatchRequestLineRowChanged As DispatchRequestLineRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event DispatchRequestLineRowDeleting As DispatchRequestLineRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event DispatchRequestLineRowDeleted As DispatchRequestLineRowChangeEventHandler
        
    End Class
    
End Class
