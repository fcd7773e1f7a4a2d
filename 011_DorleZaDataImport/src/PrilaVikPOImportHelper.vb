' Turns pipe-delimited purchase order text into a typed purchase order: the first array entry is a
' header line and every later entry is an order line. The constructor first runs
' FetchDataAndReplaceValues. That method swaps vessel, shipping company, port and container type
' codes for database IDs, checks the version date, cleans the reefer settings and appends a market
' ID to the header fields. Only after that are POHeader and POLine built, since they convert those
' fields with CInt. The vessel and container type lookups can save new records as a side effect,
' and ProductComparer is a separate equality comparer for product and number pairs.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces


''' <summary>
''' Two pairs are equal when their product ID and number format to the same text; for example, ID 7
''' with 2.5 gives "7,2.5". The product objects need not be the same instance.
''' </summary>
Public Class ProductComparer


    Implements IEqualityComparer(Of KeyValuePair(Of Product, Double))

    ''' <summary>
    ''' Hashes the same "ID,value" string that Equals1 compares, so pairs that compare equal get
    ''' equal hash codes, which Distinct and dictionaries rely on.
    ''' </summary>
    Public Function GetHashCode(obj As KeyValuePair(Of Product, Double)) As Integer Implements IEqualityComparer(Of KeyValuePair(Of Product, Double)).GetHashCode
        Return String.Format("{0},{1}", obj.Key.ID.ToString, obj.Value).GetHashCode()
    End Function

    Private Function Equals1(x As KeyValuePair(Of Product, Double), y As KeyValuePair(Of Product, Double)) As Boolean Implements IEqualityComparer(Of KeyValuePair(Of Product, Double)).Equals
        Return String.Format("{0},{1}", x.Key.ID.ToString, x.Value) = String.Format("{0},{1}", y.Key.ID.ToString, y.Value)
    End Function
End Class

Public Class PrilaVikPOImportHelper
    Private _purchaseOrder As PurchaseOrder
    Private _sysArgs As ISystemArguments
    Private _orderLineList As New List(Of String)
    Private _headerParts As String() = {}

    ''' <summary>
    ''' The header and lines must be rewritten before POHeader and POLine parse them, because those
    ''' classes expect numeric IDs where the CSV holds codes.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, csvData() As String)
        _sysArgs = sysArgs
        FetchDataAndReplaceValues(csvData)
        Dim hdr As New POHeader(_headerParts, _sysArgs)
        Dim lns As New List(Of POLine)
        For Each line As String In _orderLineList
            Dim ln As New POLine(line, _sysArgs)
            lns.Add(ln)
        Next

        _purchaseOrder = New PurchaseOrder(hdr, lns)
    End Sub

    ''' <summary>
    ''' Returns the rewritten header fields, with the market ID appended as the last element, not
    ''' the raw CSV values.
    ''' </summary>
    Public ReadOnly Property HeaderParts As String()
        Get
            Return _headerParts
        End Get
    End Property

    Public ReadOnly Property OrderLineList As List(Of String)
        Get
            Return _orderLineList
        End Get
    End Property

    Public ReadOnly Property PurchaseOrderNumber As String
        Get
            Return _purchaseOrder.Header.PONumber
        End Get
    End Property

    Public ReadOnly Property PurchaseOrderVersionDate As Date
        Get
            Return _purchaseOrder.Header.VersionDate
        End Get
    End Property

    Public ReadOnly Property DateOfShipment As Date
        Get
            Return _purchaseOrder.Header.DateOfShipment
        End Get
    End Property

    Public ReadOnly Property CustomerId As Integer
        Get
            Return _purchaseOrder.Header.CustomerId
        End Get
    End Property

    ''' <summary>
    ''' Header indexes used: 1 vessel, 3 port, 4 shipping company and 12 version date. Order line
    ''' indexes used: 9 container type, 12 port, and 23 to 25 for temperature, vent and humidity. An
    ''' empty csvData throws at csvData(0).
    ''' </summary>
    Private Sub FetchDataAndReplaceValues(csvData() As String)
        ' The vessel lookup runs before every check below, so a new vessel record can be saved
        ' even when a later check throws.
        Dim hParts = csvData(0).Split("|"c)
        'Vessel - second part (within Header) after separating'
        hParts(1) = GetVesselIdFromVesselCode(hParts(1))
        'ShippingCompany - fifth part (within Header) after separating'
        hParts(4) = New ShippingCompany().GetShippingCompanyIdfromEDICode(_sysArgs, hParts(4))
        ' An empty result is taken as no match and stops the import.
        If hParts(4) = String.Empty Then
            Throw New Exception("Error parsing CSV data: No match for Shipping Company could be found")
        End If

        Dim ePorts As New List(Of String) From {hParts(3)}
        Dim d As DataTable = New Port().CreateLookupDataTableFromExternalCodes(_sysArgs, ePorts)
        ' The header port is looked up on its own, before the order lines are processed.
        If d.Rows.Count = 0 Then
            Throw New Exception($"Error parsing CSV data: No match for port with ExternalPortCode ({hParts(3)}) could be found")
        End If
        'Ports - fourth part (within Header) after separating'
        hParts(3) = d.Rows(0)("PortId").ToString

        'VersionDate - (within Header) after separating'
        Dim dt As Date
        ' This only validates the date and discards the parsed value; POHeader converts the same
        ' text again with CDate.
        Dim isValid As Boolean = Date.TryParse(hParts(12), dt)
        If hParts(12) = String.Empty OrElse Not isValid Then
            Throw New Exception("Error parsing CSV data: Purchase Order must contain Version Date and be in the correct format")
        End If


        Dim newLines As New List(Of String)
        ' srcArray holds every entry after the header. With header-only input its upper bound is
        ' -1, which gives an empty array, so the loop never runs and the market check below
        ' throws.
        Dim srcArray(csvData.Length - 2) As String
        Array.Copy(csvData, 1, srcArray, 0, csvData.Length - 1)
        ' Collecting the distinct port codes lets one lookup table serve all lines instead of one
        ' query per line.
        Dim distinctPorts As List(Of String) = (From line As String In srcArray Select line.Split("|"c)(12)).Distinct.ToList

        d = New Port().CreateLookupDataTableFromExternalCodes(_sysArgs, distinctPorts)
        Dim marketSet As Boolean = False
        Dim externalMarketId As Integer = -1
        For Each line As String In srcArray
            Dim l = line.Split("|"c)
            ' If several rows share an external code, the first row found is used.
            Dim r As DataRow = d.AsEnumerable.FirstOrDefault(Function(e) e.Field(Of String)("ExternalPortCode") = l(12))

            If r IsNot Nothing Then
                'Ports 'ExternalPortCode' - 13th part (within ORDER LINES) after separating'
                l(12) = r("PortId").ToString
                ' The first port whose MarketId is not -1 sets the market. Ports with -1 are
                ' passed over and the search continues on later lines, so the market comes from
                ' the earliest line whose port has one.
                If Not marketSet Then
                    'Retrieve External MarketId'
                    Dim port As New Port
                    port.OpenRecord(r("PortId"))
                    If port.MarketId <> -1 Then
                        externalMarketId = port.MarketId
                        marketSet = True
                    End If
                    port = Nothing
                End If
            Else
                Throw New Exception($"Error parsing CSV data: No match for port with ExternalPortCode ({l(12)}) could be found")
            End If

            'ContainerType = 10th part (within ORDER LINES) after separating'
            l(9) = GetContainerTypeIdFromContainerTypeCode(l(9))

            'Format TemperatureSettings, VentSet & Humidity To numeric before Inserting into db
            Dim pattern As String = "[^0-9.]"
            ' Replace pattern on string
            Dim temp = System.Text.RegularExpressions.Regex.Replace(l(23), pattern, "")
            ' Only a leading minus sign is kept, so a frozen setpoint such as "-18C" stays -18,
            ' while "-" alone still gives 0.
            If temp <> "" AndAlso l(23).TrimStart().StartsWith("-") Then temp = "-" & temp
            ' Vent and humidity lose every character that is not a digit or dot, minus signs
            ' included; for example, "25%" becomes 25. An empty result becomes 0 below, so the
            ' numeric conversions in POLine receive a number.
            Dim vent = System.Text.RegularExpressions.Regex.Replace(l(24), pattern, "")
            Dim hum = System.Text.RegularExpressions.Regex.Replace(l(25), pattern, "")
            l(23) = If(temp = "", "0", temp)
            l(24) = If(vent = "", "0", vent)
            l(25) = If(hum = "", "0", hum)


            ' The fields are rejoined with the same pipe separator, so POLine can split them by
            ' the original indexes.
            line = String.Join("|", l)
            newLines.Add(line)

        Next

        ' This is reached when no line's port has a market, including when there are no order
        ' lines at all.
        If externalMarketId = -1 Then
            Throw New Exception("Error parsing CSV data: could not find a Market based on Ports supplied")
        End If

        ' POHeader reads MarketId from index 13, which is this appended value when the header line
        ' has 13 fields.
        Array.Resize(hParts, hParts.Length + 1)
        hParts(hParts.Length - 1) = CStr(externalMarketId)

        'Set the Values and return to calling function'
        _headerParts = hParts
        _orderLineList = newLines
    End Sub

    ''' <summary>
    ''' A result of 0 from GetIdByCode counts as not found. A new vessel is then saved with the code
    ''' as both code and description and looked up again for its ID. The ID is returned as text
    ''' because it is written back into the string field array.
    ''' </summary>
    Public Function GetVesselIdFromVesselCode(vesselCode As String) As String

        Dim id As Integer = New Vessel().GetIdByCode(vesselCode)
        If id = 0 Then
            'Create a new Vessel record
            Dim v As New Vessel()
            v.AddNew()
            v.VesselCode = vesselCode
            v.VesselDescription = vesselCode
            Dim result As IMethodResult = v.SaveRecord
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception($"Error creating new vessel: {result.ErrorMessage}")
            End If
            id = New Vessel().GetIdByCode(vesselCode)
        End If

        Return id.ToString

    End Function

    ''' <summary>
    ''' Uses the same lookup, create and re-read steps as GetVesselIdFromVesselCode, here for
    ''' container type codes from order line field 9.
    ''' </summary>
    Public Function GetContainerTypeIdFromContainerTypeCode(containerCode As String) As String

        Dim id As Integer = New ContainerType().GetIdByCode(containerCode)
        If id = 0 Then
            'Create a new Container Record
            Dim c As New ContainerType()
            c.AddNew()
            c.ContainerTypeCode = containerCode
            c.ContainerTypeDescription = containerCode
            Dim result As IMethodResult = c.SaveRecord
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception($"Error creating new ContainerType: {result.ErrorMessage}")
            End If
            id = New ContainerType().GetIdByCode(containerCode)
        End If

        Return id.ToString

    End Function

    Public Class PurchaseOrder
        Public Property Header As POHeader
        Public Property POLines As List(Of POLine)

        Public Property _sysArgs As ISystemArguments

        Sub New(header As POHeader, poLines As List(Of POLine))
            Me.Header = header
            Me.POLines = poLines
        End Sub

    End Class

    ''' <summary>
    ''' Built from the rewritten header fields; indexes 0, 6 and 10 are not read.
    ''' </summary>
    Public Class POHeader
        Public Property PONumber As String
        Public Property VesselId As Integer
        Public Property Voyage As String
        Public Property PortId As Integer
        Public Property ShippingCompanyId As Integer
        Public Property DateOfShipment As Date
        Public Property ContainerReleaseNo As String
        Public Property Comment As String
        Public Property ExportPermitNumber As String
        ' ReSharper disable once InconsistentNaming
        Public Property VersionDate As Date
        Public Property CustomerId As Integer
        Public Property MarketId As Integer

        Public Sub New(parts As String(), sysArgs As ISystemArguments)
            Me.PONumber = parts(9)
            Me.VesselId = CInt(parts(1))
            Me.Voyage = parts(2)
            Me.PortId = CInt(parts(3))
            Me.ShippingCompanyId = CInt(parts(4))
            ' The shipment date is not checked in FetchDataAndReplaceValues, so an unparseable
            ' value fails here as a conversion error during construction.
            Me.DateOfShipment = CDate(parts(5))
            Me.ContainerReleaseNo = parts(7)
            Me.Comment = parts(8)
            Me.ExportPermitNumber = parts(11)
            Me.VersionDate = CDate(parts(12))
            ' CustomerId comes from the registry default for the given system arguments, not from
            ' the CSV.
            Me.CustomerId = Registry.AppReg(sysArgs).DefaultCustomerId
            Me.MarketId = CInt(parts(13))
        End Sub

    End Class

    ''' <summary>
    ''' Built from one rewritten order line; indexes that are not read below are ignored.
    ''' </summary>
    Public Class POLine

        Public Property LineNumber As Integer
        Public Property BookingReference As String
        Public Property OrderLineQuantity As Integer
        Public Property ContainerType As Integer
        Public Property ContainerNumber As String
        Public Property PortOfDischarge As Integer
        Public Property LineComment As String
        Public Property ExternalLineId As Integer
        Public Property USDASealNumber As String
        Public Property TemperatureSetting As Decimal
        Public Property VentSetting As Integer
        Public Property HumiditySetting As Decimal
        Public Property ProductCode As String
        Public Property CustomerId As Integer

        Public Property ShippingType As String

        Public Sub New(line As String, sysArgs As ISystemArguments)

            Dim parts = line.Split("|"c)
            Me.LineNumber = CInt(parts(1))
            Me.BookingReference = parts(2)
            Me.OrderLineQuantity = CInt(parts(8))
            Me.ContainerType = CInt(parts(9))
            Me.ContainerNumber = parts(11)
            Me.PortOfDischarge = CInt(parts(12))
            Me.LineComment = parts(1) + ", " + parts(14)
            Me.ExternalLineId = CInt(parts(15))
            Me.USDASealNumber = parts(17)
            ' Decimal.Parse can read a value such as -18 because the field was reduced to digits,
            ' dots and an optional leading minus.
            Me.TemperatureSetting = Decimal.Parse(parts(23))
            ' CInt rounds a fractional vent value to the nearest whole number, with halves going
            ' to the even number, so 12.5 gives 12.
            Me.VentSetting = CInt(parts(24))
            Me.HumiditySetting = Decimal.Parse(parts(25))
            Me.ProductCode = parts(26)
            Me.CustomerId = Registry.AppReg(sysArgs).DefaultCustomerId
            Me.ShippingType = CStr(Registry.AppReg(sysArgs).DefaultShipmentTypeId)
        End Sub
    End Class


End Class
