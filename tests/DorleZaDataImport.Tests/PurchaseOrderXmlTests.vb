' Checks that both trading-partner purchase order layouts are read into typed values: the B2bE
' layout with nested POHeader and POLines elements, and the TrueCom layout with flat HeaderRow and
' ItemRow elements. One XmlDocument is passed to a helper's constructor and then to its nested
' PurchaseOrder parser, so both read the same tree. The document is then reloaded with a field
' removed to show the constructor rejecting the file. Empty or missing optional values read as
' defaults, not errors.
Imports System.Xml
Imports DorleZa.DataImport
Imports Xunit

''' <summary>
''' Downloaded purchase order files: PurchaseOrderImportHelper reads the order number, version and
''' dates through the XML helpers, and the importers read the order lines from the same layouts.
''' </summary>
Public Class PurchaseOrderXmlTests

    <Fact>
    Public Sub PurchaseOrderXmlIsReadPerTradingPartnerLayoutWithDefaultsForMissingValues()
        Dim b2be As New XmlDocument
        b2be.LoadXml("<PurchaseOrder><POHeader><PONumber>PO-77</PONumber><POVersion>2</POVersion><OrderDate>2024-03-05</OrderDate>" &
                     "<CustomerCode>ST01</CustomerCode><FXRate></FXRate></POHeader><POLines>" &
                     "<POLine><ProductCode>EXT1</ProductCode><Quantity>12</Quantity><UnitPrice>3.5</UnitPrice><GSTApplicable>true</GSTApplicable></POLine>" &
                     "<POLine><ProductCode>EXT2</ProductCode><Quantity>4</Quantity><UnitPrice/></POLine></POLines></PurchaseOrder>")
        Dim helper As New B2bePurchaseOrderXmlHelper(Nothing, b2be)
        Assert.Equal("PO-77", helper.PurchaseOrderNumber)
        Assert.Equal(2, helper.PurchaseOrderVersion)
        Assert.Equal(#3/5/2024#, helper.PurchaseOrderOrderDate)
        ' This header has no required-by element, so the helper answers the empty-date constant
        ' instead of throwing.
        Assert.Equal(Torvovia.Interfaces.Constants.EmptyDateValue, helper.PurchaseOrderRequiredByDate)
        Dim order As New B2bePurchaseOrderXmlHelper.PurchaseOrder(b2be)
        ' The empty FXRate element reads as 0.0.
        Assert.Equal(0.0, order.Header.FXRate)
        Assert.Equal({"EXT1", "EXT2"}, order.POLines.Select(Function(l) l.ProductCode))
        Assert.Equal({12, 4}, order.POLines.Select(Function(l) l.Quantity))
        ' The second line's self-closing UnitPrice gives 0.0, and its missing GSTApplicable reads
        ' as False at the next assert.
        Assert.Equal({3.5, 0.0}, order.POLines.Select(Function(l) l.UnitPrice))
        Assert.Equal({True, False}, order.POLines.Select(Function(l) l.GSTApplicable))

        ' A line without a quantity rejects the whole file.
        b2be.LoadXml(b2be.OuterXml.Replace("<Quantity>4</Quantity>", ""))
        ' ThrowsAny accepts any exception type, so only the failure is pinned, not which exception
        ' is raised.
        Assert.ThrowsAny(Of Exception)(Function() New B2bePurchaseOrderXmlHelper(Nothing, b2be))

        Dim trueCom As New XmlDocument
        trueCom.LoadXml("<Order><HeaderRow><PurchaseOrderNumber>TC-9</PurchaseOrderNumber><Store>S5</Store><PODate>2024-03-05</PODate></HeaderRow>" &
                        "<ItemRow><Line>1</Line><VendorPart>V1</VendorPart><Quantity>6</Quantity><UnitPrice>2.25</UnitPrice></ItemRow></Order>")
        Dim tc As New TrueComPurchaseOrderXmlHelper(Nothing, trueCom)
        Assert.Equal("TC-9", tc.PurchaseOrderNumber)
        ' The TrueCom sample has no version element, yet the version reads as 1, and the
        ' required-by date comes from PODate.
        Assert.Equal(1, tc.PurchaseOrderVersion)
        Assert.Equal(#3/5/2024#, tc.PurchaseOrderRequiredByDate)
        ' The header is taken from the node itself by CType, not through the helper, and its Store
        ' element surfaces as CustomerCode.
        Dim header = CType(trueCom.GetElementsByTagName("HeaderRow")(0), TrueComPurchaseOrderXmlHelper.POHeader)
        Assert.Equal("S5", header.CustomerCode)
        Dim line = CType(trueCom.GetElementsByTagName("ItemRow")(0), TrueComPurchaseOrderXmlHelper.POLine)
        ' CStr turns the typed quantity and price into text, so one string array can hold all
        ' three fields.
        Assert.Equal({"V1", "6", "2.25"}, {line.ProductCode, CStr(line.Quantity), CStr(line.UnitPrice)})
    End Sub

End Class
