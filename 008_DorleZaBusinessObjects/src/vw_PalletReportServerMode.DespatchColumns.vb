' Maps despatch, address, shipping, order, facility, pick and receipt columns onto properties for
' LINQ to SQL, and defines filter properties for the same source in the nested FilterArguments
' class. On load, LINQ to SQL writes each column straight into the private field named by its
' Storage string. Callers then read through the getters, and each setter assigns only when the new
' value differs. Each FilterArguments setter hands TABLE_NAME, a column key, a DbType, the value
' and an operator to the inherited SetFilter, and each getter calls GetFilterValue with the same
' table and key. The single-value and list properties of an Id column pass the same key.
Imports System.Data.Linq.Mapping


Partial Public Class vw_PalletReportServerMode

  ''' <summary>
  ''' Storage names the private field, so LINQ to SQL fills _DespatchRef directly when loading rows
  ''' and the setter does not run then. Renaming a field without also changing its Storage string
  ''' breaks the mapping, and this holds for every column in the class.
  ''' </summary>
  <Column(Storage:="_DespatchRef", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property DespatchRef() As String
    Get
      ' No conversion or trimming happens on read. The getter returns exactly the string LINQ to
      ' SQL put in the field, or whatever a setter last stored.
      Return Me._DespatchRef
    End Get
    Set(ByVal value As String)
      ' The shared String.Equals compares ordinally and case-sensitively. Unlike VB's = operator,
      ' it treats Nothing and "" as different, so "ABC" replacing "abc", or "" replacing Nothing,
      ' is still assigned.
      If (Not String.Equals(Me._DespatchRef, value)) Then
        ' The assignment is the only effect of a change. No event is raised and no other field is
        ' touched, so nothing else in this class learns that the value moved.
        Me._DespatchRef = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' The varchar(20) in DbType is not checked by the property. A 30-character code assigned in code
  ''' is stored in memory without error, and the limit only applies where SQL Server itself sees the
  ''' value.
  ''' </summary>
  <Column(Storage:="_DespatchCustomerCode", DbType:="varchar(20) NOT NULL", CanBeNull:=False)> _
  Public Property DespatchCustomerCode() As String
    Get
      Return Me._DespatchCustomerCode
    End Get
    Set(ByVal value As String)
      ' CanBeNull:=False is not enforced by the setter either. With a code stored,
      ' String.Equals(code, Nothing) is False, so assigning Nothing replaces the code with
      ' Nothing.
      If (Not String.Equals(Me._DespatchCustomerCode, value)) Then
        Me._DespatchCustomerCode = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' The customer code and customer name are separate columns, and nothing in this class keeps them
  ''' in step. Setting one leaves the other exactly as it was loaded.
  ''' </summary>
  <Column(Storage:="_DespatchCustomer", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property DespatchCustomer() As String
    Get
      Return Me._DespatchCustomer
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._DespatchCustomer, value)) Then
        Me._DespatchCustomer = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Date is a value type and cannot hold Nothing, which is why this column has to stay NOT NULL. A
  ''' NULL coming from the view cannot be loaded into this field, and the same applies to the other
  ''' Date, Integer, Decimal and Boolean columns.
  ''' </summary>
  <Column(Storage:="_EstimatedArrivalDate", DbType:="datetime NOT NULL", CanBeNull:=False)> _
  Public Property EstimatedArrivalDate() As Date
    Get
      ' The getter returns the field with whatever Kind it was given on load or by a setter. No
      ' conversion between local and UTC time happens here.
      Return Me._EstimatedArrivalDate
    End Get
    Set(ByVal value As Date)
      ' Date comparison looks only at ticks and ignores Kind. A new value with the same ticks but
      ' a different Kind counts as equal, and the stored Kind is kept.
      If (Me._EstimatedArrivalDate <> value) Then
        ' The whole Date is stored, Kind included. Whenever the ticks differ, the incoming value's
        ' Kind replaces the loaded one.
        Me._EstimatedArrivalDate = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' datetime starts in the year 1753, while a .NET Date can go back to year 1. Date.MinValue, the
  ''' value of an unset Date, therefore has no datetime equivalent.
  ''' </summary>
  <Column(Storage:="_DespatchDate", DbType:="datetime NOT NULL", CanBeNull:=False)> _
  Public Property DespatchDate() As Date
    Get
      ' datetime keeps time only to about a three-hundredth of a second, so a loaded value's
      ' milliseconds end in 0, 3 or 7. A Date built in code with 5 milliseconds compares unequal
      ' to such a value.
      Return Me._DespatchDate
    End Get
    Set(ByVal value As Date)
      If (Me._DespatchDate <> value) Then
        Me._DespatchDate = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' This column allows up to 525 characters, the widest plain varchar in the class.
  ''' FormattedAddress has the same width.
  ''' </summary>
  <Column(Storage:="_AddressSingleLine", DbType:="varchar(525) NOT NULL", CanBeNull:=False)> _
  Public Property AddressSingleLine() As String
    Get
      ' The single-line and formatted addresses are loaded side by side as independent strings.
      ' Nothing here derives one from the other, so changing one in code leaves the other as
      ' loaded.
      Return Me._AddressSingleLine
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._AddressSingleLine, value)) Then
        Me._AddressSingleLine = value
      End If
    End Set
  End Property

  <Column(Storage:="_FormattedAddress", DbType:="varchar(525) NOT NULL", CanBeNull:=False)> _
  Public Property FormattedAddress() As String
    Get
      Return Me._FormattedAddress
    End Get
    Set(ByVal value As String)
      ' The ordinal comparison sees line-break characters. A formatted address whose lines end in
      ' CR LF differs from the same text with plain LF line endings, so it is stored.
      If (Not String.Equals(Me._FormattedAddress, value)) Then
        Me._FormattedAddress = value
      End If
    End Set
  End Property

  <Column(Storage:="_CareOf", DbType:="varchar(100) NOT NULL", CanBeNull:=False)> _
  Public Property CareOf() As String
    Get
      ' At varchar(100), this column is wider than the 50-character name columns and narrower than
      ' the two 525-character address columns.
      Return Me._CareOf
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._CareOf, value)) Then
        Me._CareOf = value
      End If
    End Set
  End Property

  <Column(Storage:="_POBOX", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property POBOX() As String
    Get
      Return Me._POBOX
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._POBOX, value)) Then
        Me._POBOX = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Code columns differ in width. Codes are 10 characters here and for the market, marketer,
  ''' facility, pick type and receipt pick type codes. The customer and pick gang codes take 20, and
  ''' the shipment type, port and vessel codes take 50.
  ''' </summary>
  <Column(Storage:="_TransportCompanyCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)> _
  Public Property TransportCompanyCode() As String
    Get
      Return Me._TransportCompanyCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._TransportCompanyCode, value)) Then
        Me._TransportCompanyCode = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Each code column has a description column beside it. The two are loaded together, and this
  ''' class never checks that a description belongs to its code.
  ''' </summary>
  <Column(Storage:="_TransportCompanyDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property TransportCompanyDescription() As String
    Get
      Return Me._TransportCompanyDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._TransportCompanyDescription, value)) Then
        Me._TransportCompanyDescription = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' The purchase order is held as text, so a value such as 00123 keeps its leading zeros and
  ''' compares unequal to 123.
  ''' </summary>
  <Column(Storage:="_PurchaseOrder", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property PurchaseOrder() As String
    Get
      Return Me._PurchaseOrder
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._PurchaseOrder, value)) Then
        Me._PurchaseOrder = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' OrderDate, DespatchDate, EstimatedArrivalDate and TruckLoadDate are independent fields. No
  ''' ordering between them is checked, so an arrival date earlier than the despatch date loads and
  ''' sets without complaint.
  ''' </summary>
  <Column(Storage:="_OrderDate", DbType:="datetime NOT NULL", CanBeNull:=False)> _
  Public Property OrderDate() As Date
    Get
      Return Me._OrderDate
    End Get
    Set(ByVal value As Date)
      If (Me._OrderDate <> value) Then
        Me._OrderDate = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Order type has only this description column, with no code beside it, so anything keyed on
  ''' order type has to compare this text.
  ''' </summary>
  <Column(Storage:="_OrderTypeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property OrderTypeDescription() As String
    Get
      Return Me._OrderTypeDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._OrderTypeDescription, value)) Then
        Me._OrderTypeDescription = value
      End If
    End Set
  End Property

  <Column(Storage:="_DespatchMarketCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)> _
  Public Property DespatchMarketCode() As String
    Get
      Return Me._DespatchMarketCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._DespatchMarketCode, value)) Then
        Me._DespatchMarketCode = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' This description pairs with DespatchMarketCode, even though the two property names do not
  ''' share a prefix.
  ''' </summary>
  <Column(Storage:="_MarketDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property MarketDescription() As String
    Get
      Return Me._MarketDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._MarketDescription, value)) Then
        Me._MarketDescription = value
      End If
    End Set
  End Property

  <Column(Storage:="_ShipmentTypeCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property ShipmentTypeCode() As String
    Get
      Return Me._ShipmentTypeCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._ShipmentTypeCode, value)) Then
        Me._ShipmentTypeCode = value
      End If
    End Set
  End Property

  <Column(Storage:="_ShipmentTypeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property ShipmentTypeDescription() As String
    Get
      Return Me._ShipmentTypeDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._ShipmentTypeDescription, value)) Then
        Me._ShipmentTypeDescription = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Destination and load ports use the same layout: a 50-character code beside a 50-character
  ''' description. A port code can therefore be as long as its description.
  ''' </summary>
  <Column(Storage:="_DestinationPortCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property DestinationPortCode() As String
    Get
      Return Me._DestinationPortCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._DestinationPortCode, value)) Then
        Me._DestinationPortCode = value
      End If
    End Set
  End Property

  <Column(Storage:="_DestinationPortDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property DestinationPortDescription() As String
    Get
      Return Me._DestinationPortDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._DestinationPortDescription, value)) Then
        Me._DestinationPortDescription = value
      End If
    End Set
  End Property

  <Column(Storage:="_LoadPortCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property LoadPortCode() As String
    Get
      Return Me._LoadPortCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._LoadPortCode, value)) Then
        Me._LoadPortCode = value
      End If
    End Set
  End Property

  <Column(Storage:="_LoadPortDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property LoadPortDescription() As String
    Get
      Return Me._LoadPortDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._LoadPortDescription, value)) Then
        Me._LoadPortDescription = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Unlike the transport company, the shipping company has only this one column and no separate
  ''' code.
  ''' </summary>
  <Column(Storage:="_ShippingCompany", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property ShippingCompany() As String
    Get
      Return Me._ShippingCompany
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._ShippingCompany, value)) Then
        Me._ShippingCompany = value
      End If
    End Set
  End Property

  <Column(Storage:="_VesselCode", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property VesselCode() As String
    Get
      Return Me._VesselCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._VesselCode, value)) Then
        Me._VesselCode = value
      End If
    End Set
  End Property

  <Column(Storage:="_VesselDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property VesselDescription() As String
    Get
      Return Me._VesselDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._VesselDescription, value)) Then
        Me._VesselDescription = value
      End If
    End Set
  End Property

  <Column(Storage:="_Voyage", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property Voyage() As String
    Get
      Return Me._Voyage
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._Voyage, value)) Then
        Me._Voyage = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' ChepDocketNumber, Docket2, Docket3 and CustomerPackagingNumber all use varchar(20).
  ''' </summary>
  <Column(Storage:="_ChepDocketNumber", DbType:="varchar(20) NOT NULL", CanBeNull:=False)> _
  Public Property ChepDocketNumber() As String
    Get
      Return Me._ChepDocketNumber
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._ChepDocketNumber, value)) Then
        Me._ChepDocketNumber = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Docket2 and Docket3 are plain strings with no link to ChepDocketNumber. An empty or repeated
  ''' value in any of them is kept as given.
  ''' </summary>
  <Column(Storage:="_Docket2", DbType:="varchar(20) NOT NULL", CanBeNull:=False)> _
  Public Property Docket2() As String
    Get
      Return Me._Docket2
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._Docket2, value)) Then
        Me._Docket2 = value
      End If
    End Set
  End Property

  <Column(Storage:="_Docket3", DbType:="varchar(20) NOT NULL", CanBeNull:=False)> _
  Public Property Docket3() As String
    Get
      Return Me._Docket3
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._Docket3, value)) Then
        Me._Docket3 = value
      End If
    End Set
  End Property

  <Column(Storage:="_CustomerPackagingNumber", DbType:="varchar(20) NOT NULL", CanBeNull:=False)> _
  Public Property CustomerPackagingNumber() As String
    Get
      Return Me._CustomerPackagingNumber
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._CustomerPackagingNumber, value)) Then
        Me._CustomerPackagingNumber = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Although the name says number, this is a varchar(100) string, so ordering on it is textual:
  ''' "10" sorts before "9".
  ''' </summary>
  <Column(Storage:="_TruckLoadNumber", DbType:="varchar(100) NOT NULL", CanBeNull:=False)> _
  Public Property TruckLoadNumber() As String
    Get
      Return Me._TruckLoadNumber
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._TruckLoadNumber, value)) Then
        Me._TruckLoadNumber = value
      End If
    End Set
  End Property

  <Column(Storage:="_TruckLoadDate", DbType:="datetime NOT NULL", CanBeNull:=False)> _
  Public Property TruckLoadDate() As Date
    Get
      Return Me._TruckLoadDate
    End Get
    Set(ByVal value As Date)
      If (Me._TruckLoadDate <> value) Then
        Me._TruckLoadDate = value
      End If
    End Set
  End Property

  <Column(Storage:="_ContainerDepot", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property ContainerDepot() As String
    Get
      Return Me._ContainerDepot
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._ContainerDepot, value)) Then
        Me._ContainerDepot = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' The marketer code and description follow the same 10 and 50 width pattern as the facility and
  ''' pick type pairs.
  ''' </summary>
  <Column(Storage:="_OrderMarketerCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)> _
  Public Property OrderMarketerCode() As String
    Get
      Return Me._OrderMarketerCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._OrderMarketerCode, value)) Then
        Me._OrderMarketerCode = value
      End If
    End Set
  End Property

  <Column(Storage:="_OrderMarketerDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property OrderMarketerDescription() As String
    Get
      Return Me._OrderMarketerDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._OrderMarketerDescription, value)) Then
        Me._OrderMarketerDescription = value
      End If
    End Set
  End Property

  <Column(Storage:="_CustomOrderNumber", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property CustomOrderNumber() As String
    Get
      Return Me._CustomOrderNumber
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._CustomOrderNumber, value)) Then
        Me._CustomOrderNumber = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Source and destination facilities each have a 10-character code and a 50-character
  ''' description. The two sides are separate columns, so a row can name the same facility on both
  ''' sides.
  ''' </summary>
  <Column(Storage:="_SourceFacilityCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)> _
  Public Property SourceFacilityCode() As String
    Get
      Return Me._SourceFacilityCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._SourceFacilityCode, value)) Then
        Me._SourceFacilityCode = value
      End If
    End Set
  End Property

  <Column(Storage:="_SourceFacilityDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property SourceFacilityDescription() As String
    Get
      Return Me._SourceFacilityDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._SourceFacilityDescription, value)) Then
        Me._SourceFacilityDescription = value
      End If
    End Set
  End Property

  <Column(Storage:="_DestinationFacilityCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)> _
  Public Property DestinationFacilityCode() As String
    Get
      Return Me._DestinationFacilityCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._DestinationFacilityCode, value)) Then
        Me._DestinationFacilityCode = value
      End If
    End Set
  End Property

  <Column(Storage:="_DestinationFacilityDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property DestinationFacilityDescription() As String
    Get
      Return Me._DestinationFacilityDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._DestinationFacilityDescription, value)) Then
        Me._DestinationFacilityDescription = value
      End If
    End Set
  End Property

  <Column(Storage:="_PickGangCode", DbType:="varchar(20) NOT NULL", CanBeNull:=False)> _
  Public Property PickGangCode() As String
    Get
      Return Me._PickGangCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._PickGangCode, value)) Then
        Me._PickGangCode = value
      End If
    End Set
  End Property

  <Column(Storage:="_PickGangDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property PickGangDescription() As String
    Get
      Return Me._PickGangDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._PickGangDescription, value)) Then
        Me._PickGangDescription = value
      End If
    End Set
  End Property

  <Column(Storage:="_PickTypeCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)> _
  Public Property PickTypeCode() As String
    Get
      Return Me._PickTypeCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._PickTypeCode, value)) Then
        Me._PickTypeCode = value
      End If
    End Set
  End Property

  <Column(Storage:="_PickTypeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property PickTypeDescription() As String
    Get
      Return Me._PickTypeDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._PickTypeDescription, value)) Then
        Me._PickTypeDescription = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' In SQL Server, decimal with no precision or scale means decimal(18,0), so the column as
  ''' declared here carries no fractional digits.
  ''' </summary>
  <Column(Storage:="_PackQuantity", DbType:="decimal NOT NULL", CanBeNull:=False)> _
  Public Property PackQuantity() As Decimal
    Get
      Return Me._PackQuantity
    End Get
    Set(ByVal value As Decimal)
      ' Decimal equality ignores scale. With 1.0 stored, assigning 1.00 compares equal and the
      ' field keeps 1.0.
      If (Me._PackQuantity <> value) Then
        Me._PackQuantity = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' bit NOT NULL arrives only as 0 or 1, which reads as False or True.
  ''' </summary>
  <Column(Storage:="_FairTrade", DbType:="bit NOT NULL", CanBeNull:=False)> _
  Public Property FairTrade() As Boolean
    Get
      Return Me._FairTrade
    End Get
    Set(ByVal value As Boolean)
      ' For a Boolean, <> is a plain True or False comparison. Setting the same value a second
      ' time changes nothing.
      If (Me._FairTrade <> value) Then
        Me._FairTrade = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' A length of -1 is how a MAX length is written, so this is nvarchar(max): unbounded and
  ''' Unicode, unlike the varchar columns around it.
  ''' </summary>
  <Column(Storage:="_MarketHolds", DbType:="nvarchar(-1) NOT NULL", CanBeNull:=False)> _
  Public Property MarketHolds() As String
    Get
      Return Me._MarketHolds
    End Get
    Set(ByVal value As String)
      ' nvarchar is Unicode, so characters outside the database code page survive in this column
      ' where the varchar columns could not hold them.
      If (Not String.Equals(Me._MarketHolds, value)) Then
        Me._MarketHolds = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' The setter places no range on the week. A value of 0, 54 or a negative number is stored as
  ''' given.
  ''' </summary>
  <Column(Storage:="_ISOWeek", DbType:="int NOT NULL", CanBeNull:=False)> _
  Public Property ISOWeek() As Integer
    Get
      Return Me._ISOWeek
    End Get
    Set(ByVal value As Integer)
      ' ISOWeek, ISOMonth and ISOYear are three separate integers. Nothing ties them to each other
      ' or to any date column in this class, so ISOMonth need not match OrderDate's month.
      If (Me._ISOWeek <> value) Then
        Me._ISOWeek = value
      End If
    End Set
  End Property

  <Column(Storage:="_ISOMonth", DbType:="int NOT NULL", CanBeNull:=False)> _
  Public Property ISOMonth() As Integer
    Get
      Return Me._ISOMonth
    End Get
    Set(ByVal value As Integer)
      If (Me._ISOMonth <> value) Then
        Me._ISOMonth = value
      End If
    End Set
  End Property

  <Column(Storage:="_ISOYear", DbType:="int NOT NULL", CanBeNull:=False)> _
  Public Property ISOYear() As Integer
    Get
      Return Me._ISOYear
    End Get
    Set(ByVal value As Integer)
      If (Me._ISOYear <> value) Then
        Me._ISOYear = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' This uses the same bare decimal declaration as PackQuantity. Under decimal(18,0), a total of
  ''' 12.50 would round to 13.
  ''' </summary>
  <Column(Storage:="_PurchasePriceTotal", DbType:="decimal NOT NULL", CanBeNull:=False)> _
  Public Property PurchasePriceTotal() As Decimal
    Get
      Return Me._PurchasePriceTotal
    End Get
    Set(ByVal value As Decimal)
      If (Me._PurchasePriceTotal <> value) Then
        Me._PurchasePriceTotal = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' ReceiptPickTypeId sits beside ReceiptPickTypeCode and ReceiptPickTypeDescription. The three
  ''' are loaded together but set independently, and nothing checks that they agree.
  ''' </summary>
  <Column(Storage:="_ReceiptPickTypeId", DbType:="int NOT NULL", CanBeNull:=False)> _
  Public Property ReceiptPickTypeId() As Integer
    Get
      Return Me._ReceiptPickTypeId
    End Get
    Set(ByVal value As Integer)
      If (Me._ReceiptPickTypeId <> value) Then
        Me._ReceiptPickTypeId = value
      End If
    End Set
  End Property

  <Column(Storage:="_ReceiptPickTypeCode", DbType:="varchar(10) NOT NULL", CanBeNull:=False)> _
  Public Property ReceiptPickTypeCode() As String
    Get
      Return Me._ReceiptPickTypeCode
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._ReceiptPickTypeCode, value)) Then
        Me._ReceiptPickTypeCode = value
      End If
    End Set
  End Property

  <Column(Storage:="_ReceiptPickTypeDescription", DbType:="varchar(50) NOT NULL", CanBeNull:=False)> _
  Public Property ReceiptPickTypeDescription() As String
    Get
      Return Me._ReceiptPickTypeDescription
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._ReceiptPickTypeDescription, value)) Then
        Me._ReceiptPickTypeDescription = value
      End If
    End Set
  End Property

  <Column(Storage:="_SupplierModuleId", DbType:="int NOT NULL", CanBeNull:=False)> _
  Public Property SupplierModuleId() As Integer
    Get
      ' The integer SupplierModuleId is paired with the text column OrderSupplierModule, even
      ' though their names differ in prefix.
      Return Me._SupplierModuleId
    End Get
    Set(ByVal value As Integer)
      If (Me._SupplierModuleId <> value) Then
        Me._SupplierModuleId = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' varchar(30) is a width no other column in this class uses.
  ''' </summary>
  <Column(Storage:="_OrderSupplierModule", DbType:="varchar(30) NOT NULL", CanBeNull:=False)> _
  Public Property OrderSupplierModule() As String
    Get
      Return Me._OrderSupplierModule
    End Get
    Set(ByVal value As String)
      If (Not String.Equals(Me._OrderSupplierModule, value)) Then
        Me._OrderSupplierModule = value
      End If
    End Set
  End Property

  Partial Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    ''' <summary>
    ''' FilterArguments holds query conditions for this view. Each property reads or writes one
    ''' filter entry keyed by TABLE_NAME and a column-name string, and that string must match the
    ''' view's column, not the property name. arithOperator defaults to "=" and is handed to
    ''' SetFilter unchanged. The DisplayName given here is the literal text "False", not a Boolean.
    ''' </summary>
    <System.ComponentModel.DisplayName("False")> _
    <Torvovia.Interfaces.RadPropertyKey("vw_PalletReportServerMode", "PalletId")> _
    Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' The getter does not pass arithOperator, so PalletId(">") and PalletId make the identical
        ' GetFilterValue call. The third argument, 0, is Integer's empty value, and the String and
        ' Boolean getters pass "" and False in its place.
        Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "PalletId", 0)
      End Get
      Set(ByVal value As Integer)
        ' Setting args.PalletId(">=") = 100 calls SetFilter with TABLE_NAME, "PalletId",
        ' DbType.Int32, 100 and ">=". DbType.Int32 corresponds to the int column type.
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        ' This uses the same column key, "PalletId", as the single-value property above, but takes
        ' a list. It is write-only, so the list cannot be read back through this class. The two
        ' trailing strings are passed exactly as written.
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
      End Set
    End Property

    ''' <summary>
    ''' As a parameterised property, this is written with the operator in parentheses, as in
    ''' args.PalletNumber("&lt;&gt;") = "A1". String keys such as this one have no list form; only
    ''' the PalletId, PalletStatusId, PalletTypeId and FacilityId keys do.
    ''' </summary>
    Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PalletNumber", "")
      End Get
      Set(ByVal value As String)
        ' DbType.AnsiString is non-Unicode variable-length text, matching the varchar columns.
        ' Characters outside the database code page cannot be represented in it.
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property FullPalletNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "FullPalletNumber", "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "FullPalletNumber", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property AlternatePalletNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "AlternatePalletNumber", "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "AlternatePalletNumber", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' DbType.Boolean corresponds to bit. The operator is still a free string, so "&lt;&gt;"
    ''' together with True is passed through unchanged.
    ''' </summary>
    Public Property AllowMixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(vw_PalletReportServerMode.TABLE_NAME, "AllowMixedMaterial", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "AllowMixedMaterial", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property MixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(vw_PalletReportServerMode.TABLE_NAME, "MixedMaterial", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "MixedMaterial", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' The key here is "PalletStatusID" with a capital D, which differs from the property name.
        ' The getter, the setter and PalletStatusIds all spell it the same way, so a change has to
        ' be made in all three.
        Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "PalletStatusID", 0)
      End Get
      Set(ByVal value As Integer)
        ' The setter writes to the "PalletStatusID" key that the getter reads, so a value set here
        ' is read back under that same key.
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        ' As with PalletIds, the property name is passed twice after the operator, while the
        ' column key keeps its own spelling, PalletStatusID.
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
      End Set
    End Property

    Public Property PalletStatusDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PalletStatusDescription", "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PalletStatusDescription", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' "PalletTypeID" also ends in a capital D. The getter, the setter and PalletTypeIds share
        ' this spelling.
        Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "PalletTypeID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
      End Set
    End Property

    Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PalletTypeCode", "")
      End Get
      Set(ByVal value As String)
        ' Type codes go through as AnsiString, just like the descriptions. Only the key string
        ' distinguishes this filter from PalletTypeDescription.
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "PalletTypeDescription", "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "PalletTypeDescription", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property IsBinPalletType(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        Return GetFilterValue(Of Boolean)(vw_PalletReportServerMode.TABLE_NAME, "IsBinPalletType", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "IsBinPalletType", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' This key ends in "Id", unlike the status and type keys. Copying a neighbouring
        ' property's spelling would change the column being filtered.
        Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "FacilityId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        ' FacilityIds pairs the column key "FacilityId" with the strings "FacilityIds". The list
        ' goes to SetFilter as given, whether it is empty or not.
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
      End Set
    End Property

    Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "FacilityCode", "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_PalletReportServerMode.TABLE_NAME, "FacilityDescription", "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_PalletReportServerMode.TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' ProductId has only a single-value form. Unlike PalletId, PalletStatusId, PalletTypeId and
    ''' FacilityId, it has no write-only list property here.
    ''' </summary>
    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(vw_PalletReportServerMode.TABLE_NAME, "ProductId", 0)
      End Get
      Set(value As Integer)
          SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
      End Set
    End Property

  End Class

End Class
