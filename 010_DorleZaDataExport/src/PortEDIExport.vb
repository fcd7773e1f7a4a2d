' Builds an XML container message for one despatch and returns it as indented text, drawing on
' application settings and on the despatch's order, container and shipping-company records.
' Control runs GetXml, then CreateFile, then IndentXml. CreateFile rebuilds the XML property from
' scratch and reports any failure as False plus a message; IndentXml only serialises what
' CreateFile left in XML. Every read of Despatch goes through a cached record that is reopened
' whenever DespatchId no longer matches its ID, so changing DespatchId between calls switches the
' data used.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core

Public Class PortEDIExport
    Inherits DorleZa.BusinessObjects.XmlFileWriterBase

    ''' <summary>
    ''' Kept so that the despatch, shipping-company, settings and email-manager objects are all
    ''' built with the same system arguments.
    ''' </summary>
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments

    ''' <summary>
    ''' Only stores the id; no record is loaded until Despatch is first read.
    ''' </summary>
    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal despatchId As Integer)
        MyBase.New(sysargs)
        _sysArgs = sysargs
        Me.DespatchId = despatchId
    End Sub

#Region "Public and Internal Enumerated Types"

    Public Enum Commodity
        APL
        APC
    End Enum
#End Region

#Region "Private and Internal Member Variables"

    ''' <summary>
    ''' Cached record reused by every Despatch read; it stays Nothing until the first read.
    ''' </summary>
    Private _despatch As Despatch
    Private _DespatchId As Integer

#End Region

#Region "Public and Internal Properties"

    Public Property DespatchId As Integer
        Get
            Return _DespatchId
        End Get
        Set(value As Integer)
            _DespatchId = value
        End Set
    End Property

    ''' <summary>
    ''' Produces DespatchRef_ContainerNumber_timestamp.xml with a local-time timestamp to the
    ''' second, so reads in different seconds give different names. Reading it loads the despatch
    ''' and can throw ApplicationException.
    ''' </summary>
    Public ReadOnly Property FileName As String
        Get
            Return String.Format("{0}_{1}_{2}.xml", Despatch.DespatchRef, Despatch.ContainerNumber, Now.ToString("yyyyMMddHHmmss"))
        End Get
    End Property

    Public ReadOnly Property Despatch As Despatch
        Get
            ' On the first read an empty record is created with AddNew, so that its ID can be
            ' compared below.
            If _despatch Is Nothing Then
                _despatch = New Despatch(_sysArgs)
                _despatch.AddNew()
            End If

            ' Reopens only when the ids differ. Example: with DespatchId 42, the first read opens
            ' record 42 and later reads reuse it. After DespatchId is set to 43, the next read
            ' opens 43 on the same object.
            If Not DespatchId = CType(_despatch.ID, Integer) Then
                ' A failed open throws rather than returning a stale or empty record; inside
                ' CreateFile this exception becomes the errMsg text.
                If Not _despatch.OpenRecord(DespatchId).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                    Throw New ApplicationException("Unable to open dispatch record with id: " + DespatchId.ToString)
                End If
            End If

            Return _despatch
        End Get
    End Property

    Public Property XML As System.Xml.XmlDocument

    Public Property XMLHelper As XmlFileWriterBase

#End Region

#Region "Methods"
    ''' <summary>
    ''' On failure returns String.Empty, with errMsg set by CreateFile. SendXml treats an empty
    ''' string as a failure.
    ''' </summary>
    Public Function GetXml(ByRef errMsg As String) As String
        If CreateFile(errMsg) = False Then
            Return String.Empty
        Else
            Return IndentXml()
        End If
    End Function

    ''' <summary>
    ''' XML must already have been filled by CreateFile; otherwise XML is Nothing and WriteTo fails.
    ''' </summary>
    Friend Function IndentXml() As String
        'Friend for testing purposes
        Using stringWriter As New IO.StringWriter()
            Using xmlTextWriter As New Xml.XmlTextWriter(stringWriter)
                xmlTextWriter.Formatting = System.Xml.Formatting.Indented
                Me.XML.WriteTo(xmlTextWriter)
                ' Flush pushes any buffered output into the StringWriter before its text is read.
                xmlTextWriter.Flush()
                Return stringWriter.ToString()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Every exception is caught at the end and turned into False, with errMsg holding only the
    ''' exception message. This covers the missing-setting checks and a failed despatch or
    ''' shipping-company lookup.
    ''' </summary>
    Public Function CreateFile(ByRef errMsg As String) As Boolean
        Try
            Dim SenderOrganisation As String = String.Empty
            Dim PortCode As String = String.Empty
            Dim EDI_Entity As String = String.Empty

            Dim reg = Registry.AppReg(_sysArgs)

            SenderOrganisation = reg.SenderOrganisation
            PortCode = reg.PortOriginCode
            EDI_Entity = reg.EDIEntity

            ' All three settings are required. The first one that is empty or Nothing stops the
            ' build before a new document is created.
            If String.IsNullOrEmpty(SenderOrganisation) Then
                Throw New Exception("Sender Organisation is not set in Settings.")
            End If

            If String.IsNullOrEmpty(PortCode) Then
                Throw New Exception("Port Origin Code is not set in Settings.")
            End If

            If String.IsNullOrEmpty(EDI_Entity) Then
                Throw New Exception("EDI Entity is not set in Settings.")
            End If

            XML = New System.Xml.XmlDocument
            CreateDeclaration("1.0", "utf-8", String.Empty, XML)

            ' The root element is attached to the document only at the end, so a failure part-way
            ' through leaves XML holding just the declaration.
            Dim ContainerMessage_Element As Xml.XmlElement = CreateElement(XML, "ContainerMessage")

            Dim MessageHeader_Element As Xml.XmlElement = CreateElement(XML, "MessageHeader")

            AppendXmlElementWithValue(MessageHeader_Element, "SenderOrgName", SenderOrganisation)
            AppendXmlElementWithValue(MessageHeader_Element, "DocumentFunction", "ORIGINAL")

            ContainerMessage_Element.AppendChild(MessageHeader_Element)

            Dim Container_Element As Xml.XmlElement = CreateElement(XML, "Container")

            AppendXmlElementWithValue(Container_Element, "Number", Despatch.ContainerNumber)
            AppendXmlElementWithValue(Container_Element, "ISO_Code", Despatch.ContainerType.IsoCode)

            Dim grossWeight As Double = CType(Despatch.GrossWeight, Double)

            ' Example: a gross weight of 24000 plus a tare of 3800 is written as "27800.000". "f3"
            ' uses the invariant culture's decimal separator.
            If reg.PortEdiIncludeTareInGrossWeight Then
                grossWeight = grossWeight + CType(Despatch.ContainerTareWeight, Double)
            End If

            Dim ShippingLine = String.Empty

            ' When the order names a feeder shipment company, it takes precedence: it is looked up
            ' by name and its EdiCode is used. Otherwise the order's own shipping company supplies
            ' the code.
            If Not String.IsNullOrEmpty(Despatch.Order.FeederShipmentShippingCompany) Then
                Dim feederSC As New ShippingCompany(_sysArgs)
                If feederSC.OpenRecordByShippingCompanyName(Despatch.Order.FeederShipmentShippingCompany).Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(String.Format("Unable to open Shipping Company record which matches the Feeder Shippment Company of {0}", Despatch.Order.FeederShipmentShippingCompany))
                End If

                ShippingLine = feederSC.EdiCode
            Else
                ShippingLine = Despatch.Order.ShippingCompany.EdiCode
            End If

            AppendXmlElementWithValue(Container_Element, "VerifiedGrossMass", grossWeight.ToString("f3", System.Globalization.CultureInfo.InvariantCulture))
            AppendXmlElementWithValue(Container_Element, "VerifiedEntity", EDI_Entity)
            AppendXmlElementWithValue(Container_Element, "Status", "F")
            AppendXmlElementWithValue(Container_Element, "Category", "E")
            AppendXmlElementWithValue(Container_Element, "LineOperator", ShippingLine)
            AppendXmlElementWithValue(Container_Element, "ArrivalCarrierMode", "TRUCK")
            AppendXmlElementWithValue(Container_Element, "OriginCode", PortCode)

            ContainerMessage_Element.AppendChild(Container_Element)

            Dim Commodity_Element As Xml.XmlElement = CreateElement(XML, "Commodity")
            AppendXmlElementWithValue(Commodity_Element, "Code", Despatch.ContainerType.CommodityCode)
            ContainerMessage_Element.AppendChild(Commodity_Element)

            Dim Consignor_Element As Xml.XmlElement = CreateElement(XML, "Consignor")
            AppendXmlElementWithValue(Consignor_Element, "ConsignorCode", Despatch.Order.Marketer.PortCode)
            ContainerMessage_Element.AppendChild(Consignor_Element)

            Dim ReferenceNumbers_Element As Xml.XmlElement = CreateElement(XML, "ReferenceNumbers")
            ' The booking reference follows the same precedence: the feeder booking number is used
            ' when it is non-empty, otherwise the main booking number.
            AppendXmlElementWithValue(ReferenceNumbers_Element, "ShippingLineBooking", If(String.IsNullOrEmpty(Despatch.Order.FeederShipmentBookingRefNo), Despatch.Order.BookingRefNo, Despatch.Order.FeederShipmentBookingRefNo))
            AppendXmlElementWithValue(ReferenceNumbers_Element, "ShipperCargoReference", Despatch.Order.CustomOrderNumber)
            ContainerMessage_Element.AppendChild(ReferenceNumbers_Element)

            Dim Seal_Element As Xml.XmlElement = CreateElement(XML, "Seal")
            AppendXmlElementWithValue(Seal_Element, "Number", Despatch.SealNumber)
            ContainerMessage_Element.AppendChild(Seal_Element)

            'If any reefer container settings have been set, output them
            If Convert.ToDouble(Despatch.Order.HumiditySetting) > 0 _
                OrElse
                Despatch.Order.VentSetting > 0 Then
                ' Example: humidity 0 and vent 15 give a ReeferInformation element holding only
                ' VentSetting/CubicMetresPerHour with the text 15. With both at zero or below, the
                ' element is left out entirely.
                Dim ReeferInformation_Element As Xml.XmlElement = CreateElement(XML, "ReeferInformation")

                If Convert.ToDouble(Despatch.Order.HumiditySetting) > 0 Then
                    ' Written with the invariant culture, so the decimal separator does not depend
                    ' on the machine's regional settings.
                    AppendXmlElementWithValue(ReeferInformation_Element, "Humidity", Despatch.Order.HumiditySetting.ToString(System.Globalization.CultureInfo.InvariantCulture))
                End If

                If Despatch.Order.VentSetting > 0 Then
                    Dim VentSetting As Xml.XmlElement = CreateElement(XML, "VentSetting")
                    AppendXmlElementWithValue(VentSetting, "CubicMetresPerHour", CStr(Despatch.Order.VentSetting))
                    ReeferInformation_Element.AppendChild(VentSetting)
                End If

                ContainerMessage_Element.AppendChild(ReeferInformation_Element)
            End If

            XML.AppendChild(ContainerMessage_Element)

            Return True
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Always appends the element, but adds text only for a non-empty value. An empty string
    ''' therefore gives an empty element, and so does Nothing, because VB's &lt;&gt; treats Nothing
    ''' as equal to String.Empty. It works only after CreateFile has assigned XML.
    ''' </summary>
    Private Sub AppendXmlElementWithValue(ByVal appendToXmlElement As Xml.XmlElement, ByVal elementName As String,
                                          ByVal elementValue As String)
        Dim elm As Xml.XmlElement = CreateElement(XML, elementName)

        If elementValue <> String.Empty Then
            Dim value As Xml.XmlText = XML.CreateTextNode(elementValue)
            elm.AppendChild(value)
        End If
        appendToXmlElement.AppendChild(elm)
    End Sub

    ''' <summary>
    ''' An empty string returns False without setting szErrorMessage. A Nothing string throws when
    ''' its Length is read, and that is caught and reported through szErrorMessage.
    ''' </summary>
    Public Function SendXml(ByVal xmlString As String, ByRef szErrorMessage As String) As Boolean
        Try
            If xmlString.Length = 0 Then
                Return False
            End If
            Dim encodingX As New System.Text.UTF8Encoding
            ' GetBytes produces the UTF-8 bytes of the text with no byte order mark in front.
            Dim bytes() As Byte = encodingX.GetBytes(xmlString)
            Using aStream As New System.IO.MemoryStream(bytes)
                Dim manager As New EmailManager(_sysArgs)
            End Using
            Return True
        Catch ex As Exception
            ' The message is the outer exception's text, followed on a new line by the inner
            ' exception's text when there is one.
            szErrorMessage = ex.Message & vbNewLine & If(ex.InnerException IsNot Nothing, ex.InnerException.Message, String.Empty)
            Return False
        End Try
    End Function
#End Region
End Class
