' Client-side data and message types for calls to a SOAP service. ShiftAnalysisArgs is a
' serializable set of query inputs and result slots. Each of its setters stores the value and then
' fires PropertyChanged through a shared helper, so bound views follow every change. The request
' and response classes carry the arguments and the result of one operation. Their body members are
' written inside a wrapper element in the sequence set by their Order values. TimeZone is an
' abstract base with no properties; it only supplies the change-notification event and helper.
Option Strict On
Option Explicit On


Namespace FreshPackKiwiService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Public MustInherit Partial Class TimeZone
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Declaring the event makes VB create a hidden PropertyChangedEvent delegate field, which
        ''' RaisePropertyChanged reads directly.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so only this type and types derived from it can fire PropertyChanged.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The delegate is copied into a local before the Nothing check, so a handler removed
            ' on another thread between the check and the call cannot leave a null delegate to
            ' invoke.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the call is skipped and setting a property has no further
            ' effect.
            If (Not (propertyChanged) Is Nothing) Then
                ' The sender is this instance and the arguments carry only the property name, so
                ' listeners must read the new value back themselves.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.6.1586.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class ShiftAnalysisArgs
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The XML serializer reads and writes these backing fields through the public properties.
        ''' Until set, strings and DataTables are Nothing, Booleans are False, Integers are 0 and
        ''' Dates are Date.MinValue.
        ''' </summary>
        Private productionAreaCodeField As String
        
        Private varietyCodeField As String
        
        Private growingMethodCodeField As String
        
        Private fruitClassCodeField As String
        
        Private kiwiConnectionStringField As String
        
        Private isCCKField As Boolean
        
        ''' <summary>
        ''' StartDate and EndDate are non-nullable value types, so XmlSerializer always writes them,
        ''' even when they still hold Date.MinValue.
        ''' </summary>
        Private startDateField As Date
        
        Private endDateField As Date
        
        Private returnInwardsQtyField As Boolean
        
        Private returnProductionQtyField As Boolean
        
        Private returnRejectQtyField As Boolean
        
        Private isoDateField As String
        
        Private includeNonFenlariaPacksField As Boolean
        
        ''' <summary>
        ''' The quantity and DataTable members are plain storage. Nothing in this class ties them to
        ''' the ReturnInwardsQty, ReturnProductionQty or ReturnRejectQty flags.
        ''' </summary>
        Private inwardsQuantityField As Integer
        
        Private rejectQuantityField As Integer
        
        Private productionQuantityField As Integer
        
        ''' <summary>
        ''' DataTable implements IXmlSerializable, so these members are written with their schema
        ''' and rows together rather than as simple elements.
        ''' </summary>
        Private productionDsField As System.Data.DataTable
        
        Private inwardDsField As System.Data.DataTable
        
        Private rejectDsField As System.Data.DataTable
        
        Private errMsgField As String
        
        ''' <summary>
        ''' ShiftAnalysisArgs declares its own event and helper and does not inherit from TimeZone,
        ''' so the two notification paths are separate.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ProductionAreaCode() As String
            Get
                Return Me.productionAreaCodeField
            End Get
            Set
                ' Every setter stores first and raises second. It raises even when the new value
                ' equals the old one, so a handler reading ProductionAreaCode during the event
                ' sees the new value.
                Me.productionAreaCodeField = value
                ' The string must match the property name exactly, or listeners bound by name will
                ' not refresh.
                Me.RaisePropertyChanged("ProductionAreaCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property VarietyCode() As String
            Get
                Return Me.varietyCodeField
            End Get
            Set
                Me.varietyCodeField = value
                Me.RaisePropertyChanged("VarietyCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property GrowingMethodCode() As String
            Get
                Return Me.growingMethodCodeField
            End Get
            Set
                Me.growingMethodCodeField = value
                Me.RaisePropertyChanged("GrowingMethodCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property FruitClassCode() As String
            Get
                Return Me.fruitClassCodeField
            End Get
            Set
                Me.fruitClassCodeField = value
                Me.RaisePropertyChanged("FruitClassCode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property KiwiConnectionString() As String
            Get
                Return Me.kiwiConnectionStringField
            End Get
            Set
                Me.kiwiConnectionStringField = value
                Me.RaisePropertyChanged("KiwiConnectionString")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property IsCCK() As Boolean
            Get
                Return Me.isCCKField
            End Get
            Set
                Me.isCCKField = value
                Me.RaisePropertyChanged("IsCCK")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=6)>  _
        Public Property StartDate() As Date
            Get
                Return Me.startDateField
            End Get
            Set
                ' No check ties StartDate to EndDate; a start later than the end is stored as
                ' given.
                Me.startDateField = value
                Me.RaisePropertyChanged("StartDate")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=7)>  _
        Public Property EndDate() As Date
            Get
                Return Me.endDateField
            End Get
            Set
                Me.endDateField = value
                Me.RaisePropertyChanged("EndDate")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=8)>  _
        Public Property ReturnInwardsQty() As Boolean
            Get
                Return Me.returnInwardsQtyField
            End Get
            Set
                Me.returnInwardsQtyField = value
                Me.RaisePropertyChanged("ReturnInwardsQty")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=9)>  _
        Public Property ReturnProductionQty() As Boolean
            Get
                Return Me.returnProductionQtyField
            End Get
            Set
                Me.returnProductionQtyField = value
                Me.RaisePropertyChanged("ReturnProductionQty")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=10)>  _
        Public Property ReturnRejectQty() As Boolean
            Get
                Return Me.returnRejectQtyField
            End Get
            Set
                Me.returnRejectQtyField = value
                Me.RaisePropertyChanged("ReturnRejectQty")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=11)>  _
        Public Property IsoDate() As String
            Get
                Return Me.isoDateField
            End Get
            Set
                ' IsoDate is a free string kept apart from StartDate and EndDate; setting one
                ' never updates the others.
                Me.isoDateField = value
                Me.RaisePropertyChanged("IsoDate")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=12)>  _
        Public Property IncludeNonFenlariaPacks() As Boolean
            Get
                Return Me.includeNonFenlariaPacksField
            End Get
            Set
                Me.includeNonFenlariaPacksField = value
                Me.RaisePropertyChanged("IncludeNonFenlariaPacks")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=13)>  _
        Public Property InwardsQuantity() As Integer
            Get
                ' The Integer quantities have no range check, so negative values are stored and
                ' serialized as given.
                Return Me.inwardsQuantityField
            End Get
            Set
                Me.inwardsQuantityField = value
                Me.RaisePropertyChanged("InwardsQuantity")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=14)>  _
        Public Property RejectQuantity() As Integer
            Get
                Return Me.rejectQuantityField
            End Get
            Set
                Me.rejectQuantityField = value
                Me.RaisePropertyChanged("RejectQuantity")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=15)>  _
        Public Property ProductionQuantity() As Integer
            Get
                Return Me.productionQuantityField
            End Get
            Set
                Me.productionQuantityField = value
                Me.RaisePropertyChanged("ProductionQuantity")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=16)>  _
        Public Property ProductionDs() As System.Data.DataTable
            Get
                Return Me.productionDsField
            End Get
            Set
                ' The setter keeps the caller's DataTable reference, not a copy. Later edits to
                ' that table show through this property without raising PropertyChanged.
                Me.productionDsField = value
                Me.RaisePropertyChanged("ProductionDs")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=17)>  _
        Public Property InwardDs() As System.Data.DataTable
            Get
                Return Me.inwardDsField
            End Get
            Set
                Me.inwardDsField = value
                Me.RaisePropertyChanged("InwardDs")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=18)>  _
        Public Property RejectDs() As System.Data.DataTable
            Get
                Return Me.rejectDsField
            End Get
            Set
                Me.rejectDsField = value
                Me.RaisePropertyChanged("RejectDs")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=19)>  _
        Public Property ErrMsg() As String
            Get
                Return Me.errMsgField
            End Get
            Set
                ' ErrMsg is plain storage like the other members; nothing in this class fills it.
                Me.errMsgField = value
                Me.RaisePropertyChanged("ErrMsg")
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Same local-copy guard as in TimeZone, applied to this class's own event.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="RecieveMasterDataFromFreshPackHeadOffice", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class RecieveMasterDataFromFreshPackHeadOfficeRequest
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public xmlData() As Byte
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public errmsg As String
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=2)>  _
        Public saveForImportLater As Boolean
        
        ''' <summary>
        ''' The parameterless constructor lets the message serializer create an empty instance and
        ''' fill the public fields afterwards. xmlData is sent as base64 text, and errmsg appears in
        ''' both the request and the response.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fills all three body members in one step. xmlData keeps the caller's array itself, so
        ''' changes to that array remain visible through this message.
        ''' </summary>
        Public Sub New(ByVal xmlData() As Byte, ByVal errmsg As String, ByVal saveForImportLater As Boolean)
            MyBase.New
            Me.xmlData = xmlData
            Me.errmsg = errmsg
            Me.saveForImportLater = saveForImportLater
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="RecieveMasterDataFromFreshPackHeadOfficeResponse", WrapperNamespace:="http://tempuri.org/", IsWrapped:=true)>  _
    Partial Public Class RecieveMasterDataFromFreshPackHeadOfficeResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=0)>  _
        Public RecieveMasterDataFromFreshPackHeadOfficeResult As Boolean
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://tempuri.org/", Order:=1)>  _
        Public errmsg As String
        
        ''' <summary>
        ''' Needed so the response can be built empty and then filled field by field during
        ''' deserialization.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Pairs the operation's Boolean result with its errmsg text, so a caller gets both from
        ''' one response object.
        ''' </summary>
        Public Sub New(ByVal RecieveMasterDataFromFreshPackHeadOfficeResult As Boolean, ByVal errmsg As String)
            MyBase.New
            Me.RecieveMasterDataFromFreshPackHeadOfficeResult = RecieveMasterDataFromFreshPackHeadOfficeResult
            Me.errmsg = errmsg
        End Sub
    End Class
End Namespace
