' Builds filter conditions over the vw_CustomPalletCardData TABLE_NAME through one parameterised
' property per column, held in the nested FilterArguments class that inherits BaseFilterArguments.
' Each setter passes SetFilter the table name, a column-name literal, a DbType matching the
' property type and an operator that defaults to "=". Each getter reads back through
' GetFilterValue using the same table and column pair, plus a fallback for its type. The four Date
' columns also get a RangeSet method that sends a from date and a to date to SetDateRange. Getters
' and setters share state only through the inherited store, keyed by that column literal.
Imports Torvovia.Core

Partial Public Class vw_CustomPalletCardData
  Partial Public Class FilterArguments
    Inherits BaseFilterArguments

#Region " Property Filters "

#Region " WeightOrQuantity Filters "

    ''' <summary>
    ''' Usage is args.WeightOrQuantity("&gt;") = 5D, which stores a Decimal condition with "&gt;" on
    ''' this column. Writing args.WeightOrQuantity = 5D with no index falls back to "=".
    ''' </summary>
    Public Property WeightOrQuantity(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' No fallback argument is passed here, unlike SpecWeight and ActualPackWeight, which pass
        ' 0D. The value returned for an unset filter therefore comes from the two-argument
        ' GetFilterValue overload. The arithOperator index is not forwarded, so reads with ">" and
        ' "=" return the same thing.
        Return GetFilterValue(Of Decimal)(vw_CustomPalletCardData.TABLE_NAME, 
                                          "WeightOrQuantity")
      End Get
      Set(value As Decimal)
        ' DbType.Decimal pairs with the Decimal property type, the same pairing SpecWeight and
        ' ActualPackWeight use. The operator text is handed to SetFilter exactly as the caller
        ' indexed it.
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "WeightOrQuantity", 
                  DbType.Decimal, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " FormattedAddress Filters "

    ''' <summary>
    ''' FormattedAddress is read with "" as its fallback. A read that returns "" can therefore mean
    ''' either no filter or an explicit empty-string filter.
    ''' </summary>
    Public Property FormattedAddress(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Like every getter in this class, this read passes no operator. It cannot tell apart
        ' conditions that were written with different operators on the same column.
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "FormattedAddress", 
                                         "")
      End Get
      Set(value As String)
        ' DbType.AnsiString types the value as non-Unicode text. Every String property in this
        ' class uses that pairing, so a copied block for a new text column would carry it along.
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "FormattedAddress", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " AllocatedOrder Filters "

    ''' <summary>
    ''' AllocatedOrder is a String, so an order value that looks numeric is still filtered as text.
    ''' For example, args.AllocatedOrder = "42" stores an "=" condition on the literal text 42.
    ''' </summary>
    Public Property AllocatedOrder(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "AllocatedOrder", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "AllocatedOrder", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " AllocatedCustomerDescription Filters "

    ''' <summary>
    ''' The operator text reaches SetFilter unchecked by this class. Writing
    ''' args.AllocatedCustomerDescription("&lt;&gt;") = "X" forwards "&lt;&gt;" exactly as given.
    ''' </summary>
    Public Property AllocatedCustomerDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "AllocatedCustomerDescription", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "AllocatedCustomerDescription", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " AllocatedTransportCode Filters "

    ''' <summary>
    ''' AllocatedTransportCode and TransportCompanyCode address two different column literals.
    ''' Setting one adds no condition on the other.
    ''' </summary>
    Public Property AllocatedTransportCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "AllocatedTransportCode", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "AllocatedTransportCode", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " AllocatedTransportCompany Filters "

    ''' <summary>
    ''' AllocatedTransportCompany is a separate column from TransportCompanyDescription. Both are
    ''' String with an AnsiString type and a "" fallback.
    ''' </summary>
    Public Property AllocatedTransportCompany(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "AllocatedTransportCompany", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "AllocatedTransportCompany", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " SpecWeight Filters "

    ''' <summary>
    ''' The setter does not treat zero specially. args.SpecWeight("&gt;") = 0D still stores a
    ''' condition, even though 0D is also the getter's fallback.
    ''' </summary>
    Public Property SpecWeight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' Because 0D is the fallback, a read of 0 can mean either an unset filter or an explicit
        ' zero.
        Return GetFilterValue(Of Decimal)(vw_CustomPalletCardData.TABLE_NAME, 
                                          "SpecWeight", 
                                          0D)
      End Get
      Set(value As Decimal)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "SpecWeight", 
                  DbType.Decimal, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " ActualPackWeight Filters "

    ''' <summary>
    ''' Setting ActualPackWeight("&gt;=") = 10D and SpecWeight("&lt;") = 12D stores two separate
    ''' conditions, each against a constant. Neither property compares one column with the other.
    ''' </summary>
    Public Property ActualPackWeight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(vw_CustomPalletCardData.TABLE_NAME, 
                                          "ActualPackWeight", 
                                          0D)
      End Get
      Set(value As Decimal)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "ActualPackWeight", 
                  DbType.Decimal, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " ReportingUnitId Filters "

    ''' <summary>
    ''' The property is spelled ReportingUnitId, but the column literal is "ReportingUnitID". The
    ''' getter, the setter and ReportingUnitIds must all keep that exact text, because it is the key
    ''' the condition is stored and read under.
    ''' </summary>
    Public Property ReportingUnitId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' An Integer read falls back to 0, so a result of 0 does not prove that no ReportingUnitID
        ' filter was set.
        Return GetFilterValue(Of Integer)(vw_CustomPalletCardData.TABLE_NAME, 
                                          "ReportingUnitID", 
                                          0)
      End Get
      Set(value As Integer)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "ReportingUnitID", 
                  DbType.Int32, 
                  value, 
                  arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' This property is write-only and has no list-typed read. It targets the same ReportingUnitID
    ''' column as the scalar property, but sends a whole List(Of Integer) in one call. For example,
    ''' New List(Of Integer) From {3, 7} passes both ids in a single SetFilter call.
    ''' </summary>
    Public WriteOnly Property ReportingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        ' This is the only call in the class that uses the longer SetFilter overload, adding two
        ' trailing "ReportingUnitIds" strings. DbType.Int32 stays the same as the scalar
        ' property's, even though the value passed is a list.
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "ReportingUnitID", 
                  DbType.Int32, 
                  value, 
                  arithOperator, 
                  "ReportingUnitIds", 
                  "ReportingUnitIds")
      End Set
    End Property

#End Region

#Region " TransportCompanyCode Filters "

    ''' <summary>
    ''' TransportCompanyCode is filtered as AnsiString text with a "" fallback, independently of
    ''' AllocatedTransportCode.
    ''' </summary>
    Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "TransportCompanyCode", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "TransportCompanyCode", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " TransportCompanyDescription Filters "

    ''' <summary>
    ''' TransportCompanyDescription uses its own column literal. Conditions set here and on
    ''' AllocatedTransportCompany are stored separately.
    ''' </summary>
    Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "TransportCompanyDescription", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "TransportCompanyDescription", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " Column Filters "

    ''' <summary>
    ''' Column is Integer and Int32, while Row below is String and AnsiString. A location filter
    ''' therefore combines a numeric column condition with a text row condition.
    ''' </summary>
    Public Property [Column](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(vw_CustomPalletCardData.TABLE_NAME, 
                                          "Column", 
                                          0)
      End Get
      Set(value As Integer)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "Column", 
                  DbType.Int32, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " Row Filters "

    ''' <summary>
    ''' Row is typed String, so a value such as "B" or "12" is handed to SetFilter as text rather
    ''' than as a number.
    ''' </summary>
    Public Property Row(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "Row", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "Row", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " Room Filters "

    ''' <summary>
    ''' Room follows the same String pattern; the operator defaults to "=" when no index is given.
    ''' </summary>
    Public Property Room(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "Room", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "Room", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " CareOf Filters "

    ''' <summary>
    ''' CareOf is read with a "" fallback and written as AnsiString under the literal "CareOf".
    ''' </summary>
    Public Property CareOf(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "CareOf", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "CareOf", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " CustomLabelText Filters "

    ''' <summary>
    ''' CustomLabelText is stored under its own column literal with the caller's operator, for
    ''' example args.CustomLabelText("&lt;&gt;") = "".
    ''' </summary>
    Public Property CustomLabelText(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "CustomLabelText", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "CustomLabelText", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " GardeLinAddress Filters "

    ''' <summary>
    ''' The column literal "GardeLinAddress" matches the property name exactly. Renaming the
    ''' property leaves the literal, and therefore the column, unchanged.
    ''' </summary>
    Public Property GardeLinAddress(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "GardeLinAddress", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "GardeLinAddress", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " CityTown Filters "

    ''' <summary>
    ''' CityTown is a plain String filter with an AnsiString type and a "" fallback.
    ''' </summary>
    Public Property CityTown(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "CityTown", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "CityTown", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " GrowingMethodCode Filters "

    ''' <summary>
    ''' GrowingMethodCode and GrowingMethodDescription are independent columns. Filtering on one
    ''' does not constrain the other.
    ''' </summary>
    Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "GrowingMethodCode", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "GrowingMethodCode", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " GrowingMethodDescription Filters "

    ''' <summary>
    ''' GrowingMethodDescription follows the same String pattern as its code column above.
    ''' </summary>
    Public Property GrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "GrowingMethodDescription", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "GrowingMethodDescription", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " PackHarvestDate Filters "

    ''' <summary>
    ''' The value is a Date, time part included, typed as DbType.DateTime. A single "=" condition
    ''' therefore names one exact instant; PackHarvestDateRangeSet instead takes separate bounds.
    ''' </summary>
    Public Property PackHarvestDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' Date.MinValue is the fallback for this read, so a returned Date.MinValue can mean that
        ' no PackHarvestDate filter was set.
        Return GetFilterValue(Of Date)(vw_CustomPalletCardData.TABLE_NAME, 
                                       "PackHarvestDate", 
                                       Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "PackHarvestDate", 
                  DbType.DateTime, 
                  value, 
                  arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Both bounds go to SetDateRange under the same column literal as the property, and no
    ''' operator is passed. fromDate and toDate are forwarded as given, without being compared or
    ''' reordered.
    ''' </summary>
    Public Sub PackHarvestDateRangeSet(ByVal fromDate As Date, 
                                       ByVal toDate As Date)
      Call SetDateRange(vw_CustomPalletCardData.TABLE_NAME, 
                        "PackHarvestDate", 
                        fromDate, 
                        toDate)
    End Sub

#End Region

#Region " EarliestHarvestDate Filters "

    ''' <summary>
    ''' EarliestHarvestDate mirrors PackHarvestDate: a DateTime-typed condition with a Date.MinValue
    ''' fallback.
    ''' </summary>
    Public Property EarliestHarvestDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(vw_CustomPalletCardData.TABLE_NAME, 
                                       "EarliestHarvestDate", 
                                       Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "EarliestHarvestDate", 
                  DbType.DateTime, 
                  value, 
                  arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Passes the pair straight to SetDateRange on "EarliestHarvestDate". Swapped bounds are
    ''' forwarded unchanged.
    ''' </summary>
    Public Sub EarliestHarvestDateRangeSet(ByVal fromDate As Date, 
                                           ByVal toDate As Date)
      Call SetDateRange(vw_CustomPalletCardData.TABLE_NAME, 
                        "EarliestHarvestDate", 
                        fromDate, 
                        toDate)
    End Sub

#End Region

#Region " HarvestEventCode Filters "

    ''' <summary>
    ''' HarvestEventCode is an Integer typed as Int32 despite its name. A value such as 5 is
    ''' filtered numerically, not as text, and the getter falls back to 0.
    ''' </summary>
    Public Property HarvestEventCode(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(vw_CustomPalletCardData.TABLE_NAME, 
                                          "HarvestEventCode", 
                                          0)
      End Get
      Set(value As Integer)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "HarvestEventCode", 
                  DbType.Int32, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " BinCardComment Filters "

    ''' <summary>
    ''' BinCardComment is a separate column from Comment further down; each has its own literal and
    ''' stored condition.
    ''' </summary>
    Public Property BinCardComment(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "BinCardComment", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "BinCardComment", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " SeedBatchCode Filters "

    ''' <summary>
    ''' SeedBatchCode is a String filter with an AnsiString type and a "" fallback.
    ''' </summary>
    Public Property SeedBatchCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "SeedBatchCode", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "SeedBatchCode", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " SubVarietyCode Filters "

    ''' <summary>
    ''' SubVarietyCode follows the same String pattern, with the operator defaulting to "=".
    ''' </summary>
    Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "SubVarietyCode", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "SubVarietyCode", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " PlantingTableCode Filters "

    ''' <summary>
    ''' PlantingTableCode is stored under its own literal. Its read passes "" as the fallback.
    ''' </summary>
    Public Property PlantingTableCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "PlantingTableCode", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "PlantingTableCode", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " PackjobMarketCode Filters "

    ''' <summary>
    ''' PackjobMarketCode and PackjobMarketDescription are separate columns, each with its own
    ''' String filter.
    ''' </summary>
    Public Property PackjobMarketCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "PackjobMarketCode", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "PackjobMarketCode", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " PackjobMarketDescription Filters "

    ''' <summary>
    ''' PackjobMarketDescription follows the String pattern of its code column above.
    ''' </summary>
    Public Property PackjobMarketDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "PackjobMarketDescription", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "PackjobMarketDescription", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " CertifiedSmutFree Filters "

    ''' <summary>
    ''' CertifiedSmutFree is held as a String with an AnsiString type, not a Boolean. Conditions
    ''' compare it against text values.
    ''' </summary>
    Public Property CertifiedSmutFree(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "CertifiedSmutFree", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "CertifiedSmutFree", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " SmutCertNumber Filters "

    ''' <summary>
    ''' The property is spelled SmutCertNumber, but its column literal is "SMUTCertNumber". The
    ''' getter and setter both use that casing, and must keep matching.
    ''' </summary>
    Public Property SmutCertNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "SMUTCertNumber", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "SMUTCertNumber", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " PickerCode Filters "

    ''' <summary>
    ''' PickerCode is a String filter with an AnsiString type and a "" fallback.
    ''' </summary>
    Public Property PickerCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "PickerCode", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "PickerCode", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " PickerFirstName Filters "

    ''' <summary>
    ''' PickerFirstName and PickerLastName are separate columns. A filter on the full name needs
    ''' both properties set.
    ''' </summary>
    Public Property PickerFirstName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "PickerFirstName", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "PickerFirstName", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " PickerLastName Filters "

    ''' <summary>
    ''' PickerLastName follows the same String pattern, using its own literal.
    ''' </summary>
    Public Property PickerLastName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "PickerLastName", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "PickerLastName", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " NzGapNumber Filters "

    ''' <summary>
    ''' NzGapNumber is typed String, so a value that looks numeric is compared as text.
    ''' </summary>
    Public Property NzGapNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "NzGapNumber", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "NzGapNumber", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " NzGapExpiryDate Filters "

    ''' <summary>
    ''' NzGapExpiryDate is a DateTime condition with a Date.MinValue fallback, just like the other
    ''' Date properties.
    ''' </summary>
    Public Property NzGapExpiryDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(vw_CustomPalletCardData.TABLE_NAME, 
                                       "NzGapExpiryDate", 
                                       Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "NzGapExpiryDate", 
                  DbType.DateTime, 
                  value, 
                  arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sends fromDate and toDate to SetDateRange on "NzGapExpiryDate" without checking their order.
    ''' </summary>
    Public Sub NzGapExpiryDateRangeSet(ByVal fromDate As Date, 
                                       ByVal toDate As Date)
      Call SetDateRange(vw_CustomPalletCardData.TABLE_NAME, 
                        "NzGapExpiryDate", 
                        fromDate, 
                        toDate)
    End Sub

#End Region

#Region " StorageTypeCode Filters "

    ''' <summary>
    ''' StorageTypeCode and StorageTypeDescription are independent String columns.
    ''' </summary>
    Public Property StorageTypeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "StorageTypeCode", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "StorageTypeCode", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " StorageTypeDescription Filters "

    ''' <summary>
    ''' StorageTypeDescription follows the String pattern of its code column.
    ''' </summary>
    Public Property StorageTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "StorageTypeDescription", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "StorageTypeDescription", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " PickTypeCode Filters "

    ''' <summary>
    ''' PickTypeCode is a String filter with an AnsiString type and a "" fallback.
    ''' </summary>
    Public Property PickTypeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "PickTypeCode", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "PickTypeCode", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " PickTypeDescription Filters "

    ''' <summary>
    ''' PickTypeDescription is stored under its own literal, separately from PickTypeCode.
    ''' </summary>
    Public Property PickTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "PickTypeDescription", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "PickTypeDescription", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " Comment Filters "

    ''' <summary>
    ''' Comment uses the literal "Comment", distinct from BinCardComment. It is read with a ""
    ''' fallback.
    ''' </summary>
    Public Property [Comment](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "Comment", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "Comment", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " LatestReceiptedDate Filters "

    ''' <summary>
    ''' LatestReceiptedDate is a DateTime condition with a Date.MinValue fallback, like the other
    ''' Date filters.
    ''' </summary>
    Public Property LatestReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(vw_CustomPalletCardData.TABLE_NAME, 
                                       "LatestReceiptedDate", 
                                       Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "LatestReceiptedDate", 
                  DbType.DateTime, 
                  value, 
                  arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sends both bounds to SetDateRange on "LatestReceiptedDate", with no operator and no check on
    ''' their order.
    ''' </summary>
    Public Sub LatestReceiptedDateRangeSet(ByVal fromDate As Date, 
                                           ByVal toDate As Date)
      Call SetDateRange(vw_CustomPalletCardData.TABLE_NAME, 
                        "LatestReceiptedDate", 
                        fromDate, 
                        toDate)
    End Sub

#End Region

#Region " AlternatePalletNumber Filters "

    ''' <summary>
    ''' AlternatePalletNumber is treated as text, so a value that looks numeric is matched as a
    ''' String.
    ''' </summary>
    Public Property AlternatePalletNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "AlternatePalletNumber", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "AlternatePalletNumber", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " FruitLabelCode Filters "

    ''' <summary>
    ''' FruitLabelCode and FruitLabelDescription are separate String columns.
    ''' </summary>
    Public Property FruitLabelCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "FruitLabelCode", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "FruitLabelCode", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " FruitLabelDescription Filters "

    ''' <summary>
    ''' FruitLabelDescription follows the String pattern of its code column.
    ''' </summary>
    Public Property FruitLabelDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "FruitLabelDescription", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "FruitLabelDescription", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " FruitLabelPlu Filters "

    ''' <summary>
    ''' The property is spelled FruitLabelPlu, but its column literal is "FruitLabelPLU". The getter
    ''' and setter must keep the same casing.
    ''' </summary>
    Public Property FruitLabelPlu(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "FruitLabelPLU", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "FruitLabelPLU", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " FruitLabelDatabar Filters "

    ''' <summary>
    ''' FruitLabelDatabar is a String filter with an AnsiString type and a "" fallback.
    ''' </summary>
    Public Property FruitLabelDatabar(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_CustomPalletCardData.TABLE_NAME, 
                                         "FruitLabelDatabar", 
                                         "")
      End Get
      Set(value As String)
        SetFilter(vw_CustomPalletCardData.TABLE_NAME, 
                  "FruitLabelDatabar", 
                  DbType.AnsiString, 
                  value, 
                  arithOperator)
      End Set
    End Property

#End Region

#Region " GtinRawPackrun Filters "

#End Region

#End Region

  End Class

End Class
