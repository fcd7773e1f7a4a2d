' Defines typed filter criteria for consignment notes on top of the FilterArguments base, which
' holds all state. Every setter passes SetFilter a column name of the view named by ViewTableName,
' a DbType, a value, a comparison operator and a display text. Every getter reads back through
' GetFilterValue or GetFilterParameter, keyed by table and column only. Most columns come as a
' pair: a SetX method that takes caller-written display text, and a property X whose setter builds
' that text from the value. The order and produce columns also have list-valued members that read
' and write under the same column key as their single-value pair.
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.Data

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class ConsignmentNoteCriteriaArguments
        Inherits FilterArguments


        ''' <summary>
        ''' Stores an Int32 filter on PalletSpaces with caller-written display text. Here the label
        ''' is joined to the operator with no space, so SetPalletSpaces(4, "four", "&gt;=") yields
        ''' the text "Pallet Spaces&gt;= four".
        ''' </summary>
        Public Sub SetPalletSpaces(ByVal value As Integer, ByVal description As String, _
                                       Optional ByVal arithOperator As String = "=")
            ' The last argument repeats the column name, as in every single-value SetFilter call
            ' in this class.
            SetFilter(ViewTableName, "PalletSpaces", DbType.Int32, value, arithOperator, _
                  "Pallet Spaces" & arithOperator & " " & description, "PalletSpaces")
        End Sub

        ''' <summary>
        ''' The operator argument is only used when writing. The getter looks up the column by table
        ''' and name alone, so PalletSpaces("&gt;") and PalletSpaces() read the same stored value.
        ''' </summary>
        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Falls back to 0 when no PalletSpaces filter is stored, so reading gives 0 both
                ' with no filter and with a filter on zero.
                Return GetFilterValue(ViewTableName, "PalletSpaces", 0)
            End Get
            Set(ByVal value As Integer)
                ' Builds the display text from the value with spaces on both sides of the
                ' operator, e.g. PalletSpaces(">") = 4 gives "Pallet Spaces > 4".
                SetFilter(ViewTableName, "PalletSpaces", DbType.Int32, value, arithOperator, _
                      "Pallet Spaces " & arithOperator & " " & Convert.ToString(value), "PalletSpaces")
            End Set
        End Property

        ''' <summary>
        ''' Same shape as SetPalletSpaces, but the value goes in as DbType.String. The description
        ''' appears unchanged after the operator and a space.
        ''' </summary>
        Public Sub SetSpecialInstructions(ByVal value As String, ByVal description As String, _
                                       Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SpecialInstructions", DbType.String, value, arithOperator, _
                  "Special Instructions" & arithOperator & " " & description, "SpecialInstructions")
        End Sub

        ''' <summary>
        ''' Reading falls back to String.Empty, so an empty-string filter and no filter read the
        ''' same through this property.
        ''' </summary>
        Public Property SpecialInstructions(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "SpecialInstructions", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString leaves a string unchanged, giving e.g. "Special Instructions =
                ' fragile". A Nothing value concatenates as empty text, giving "Special
                ' Instructions = ".
                SetFilter(ViewTableName, "SpecialInstructions", DbType.String, value, arithOperator, _
                      "Special Instructions " & arithOperator & " " & Convert.ToString(value), "SpecialInstructions")
            End Set
        End Property

        ''' <summary>
        ''' String filter on the Truck column, with the caller's description placed after the
        ''' operator, e.g. "Truck= T-04" for description "T-04" and the default operator.
        ''' </summary>
        Public Sub SetTruck(ByVal value As String, ByVal description As String, _
                                       Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Truck", DbType.String, value, arithOperator, _
                  "Truck" & arithOperator & " " & description, "Truck")
        End Sub

        ''' <summary>
        ''' Getter ignores the operator argument and returns String.Empty when no Truck filter is
        ''' stored. The setter's text reads "Truck = value".
        ''' </summary>
        Public Property Truck(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "Truck", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Truck", DbType.String, value, arithOperator, _
                      "Truck " & arithOperator & " " & Convert.ToString(value), "Truck")
            End Set
        End Property

        ''' <summary>
        ''' String filter on the Driver column. It follows the same text pattern as SetTruck, label
        ''' then operator with no space between.
        ''' </summary>
        Public Sub SetDriver(ByVal value As String, ByVal description As String, _
                                       Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Driver", DbType.String, value, arithOperator, _
                  "Driver" & arithOperator & " " & description, "Driver")
        End Sub

        ''' <summary>
        ''' Reads the Driver filter by table and column only. The setter writes with the given
        ''' operator and a spaced text such as "Driver &lt;&gt; value".
        ''' </summary>
        Public Property Driver(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "Driver", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "Driver", DbType.String, value, arithOperator, _
                      "Driver " & arithOperator & " " & Convert.ToString(value), "Driver")
            End Set
        End Property

        ''' <summary>
        ''' Tri-state filter. Its setter calls SetYesNoAnyStateFilter rather than SetFilter, so no
        ''' DbType or column key argument is passed here, and the base method decides what each
        ''' state means for the query.
        ''' </summary>
        Public Property ChargeableFreight(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                ' Returns YesNoAnyState.Any when no ChargeableFreight filter exists, instead of a
                ' numeric or empty default.
                Return GetFilterValue(ViewTableName, "ChargeableFreight", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' The display text shows the enum's integer value, not its name, and has no space
                ' before the operator. A member whose value is 2 with the default operator gives
                ' "Chargeable Freight= 2".
                SetYesNoAnyStateFilter(ViewTableName, "ChargeableFreight", value, arithOperator, _
                      "Chargeable Freight" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

        ''' <summary>
        ''' String filter on TransportCompanyCode with caller-written text, e.g. "Transport Company
        ''' Code= TC1" for description "TC1".
        ''' </summary>
        Public Sub SetTransportCompanyCode(ByVal value As String, ByVal description As String, _
                                        Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyCode", DbType.String, value, arithOperator, _
                  "Transport Company Code" & arithOperator & " " & description, "TransportCompanyCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no TransportCompanyCode filter exists. The setter builds
        ''' "Transport Company Code = value" from the value itself.
        ''' </summary>
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "TransportCompanyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "TransportCompanyCode", DbType.String, value, arithOperator, _
                      "Transport Company Code " & arithOperator & " " & Convert.ToString(value), "TransportCompanyCode")
            End Set
        End Property

        ''' <summary>
        ''' String filter on TransportCompanyDescription. The operator is passed through to
        ''' SetFilter unchanged, so a pattern operator, if the base accepts one, goes straight
        ''' through.
        ''' </summary>
        Public Sub SetTransportCompanyDescription(ByVal value As String, ByVal description As String, _
                                               Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator, _
                  "Transport Company Description" & arithOperator & " " & description, "TransportCompanyDescription")
        End Sub

        ''' <summary>
        ''' Reads and writes the same TransportCompanyDescription entry as
        ''' SetTransportCompanyDescription. Only the display text differs: the label and operator
        ''' are spaced here.
        ''' </summary>
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "TransportCompanyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator, _
                      "Transport Company Description " & arithOperator & " " & Convert.ToString(value), "TransportCompanyDescription")
            End Set
        End Property

        ''' <summary>
        ''' The column string is "OrderID", with a capital D, and the same string is used by
        ''' OrderId, OrderIds and SetOrderIds. All four therefore address one filter entry, and a
        ''' change to the column name must be made in all of them.
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, _
                                     Optional ByVal arithOperator As String = "=")
            ' Stored as Int32 with display text such as "Order= 1001" for description "1001".
            SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, _
                  "Order" & arithOperator & " " & description, "OrderID")
        End Sub

        ''' <summary>
        ''' Getter returns 0 when the OrderID entry is absent. If the entry holds a list written
        ''' through OrderIds, what GetFilterValue returns for it is decided in the base class.
        ''' </summary>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "OrderID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, _
                      "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
            End Set
        End Property

        ''' <summary>
        ''' Exposes the OrderID filter as a list whatever form it was stored in, so callers needing
        ''' several orders work with OrderIds or SetOrderIds instead of OrderId.
        ''' </summary>
        Public Property OrderIds() As List(Of Object)
            Get
                ' GetFilterParameter returns the stored parameter object rather than just its
                ' value, which lets the getter test whether FieldValue holds a list.
                Dim filterParameter = GetFilterParameter(ViewTableName, "OrderID")
                ' With no OrderID filter stored, a new empty list is returned, so callers can
                ' iterate without a Nothing check.
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    ' Elements are copied into a fresh list. Adding to or removing from the
                    ' returned list leaves the stored filter unchanged; write back through the
                    ' setter or SetOrderIds.
                    Dim lketListItem = New List(Of Object)
                    ' A list stored by OrderIds or SetOrderIds is copied element by element, so a
                    ' stored {3, 7} comes back as {3, 7} in the same order.
                    If TypeOf filterParameter.FieldValue Is IList Then
                        For Each o In DirectCast(filterParameter.FieldValue, IList)
                            lketListItem.Add(o)
                        Next
                    Else
                        ' A single value stored through OrderId or SetOrderId is wrapped as one
                        ' element, so after OrderId = 5 this getter returns {5}.
                        lketListItem.Add(filterParameter.FieldValue)
                    End If

                    Return lketListItem
                End If
            End Get
            Set(value As List(Of Object))
                ' Uses the shorter SetFilter overload with a fixed "=" and no display text or key
                ' argument. SetOrderIds is the member that attaches a readable description to a
                ' list.
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The values go into the filter; the codes are used only to build the display text.
        ''' Nothing here checks that the two lists match in length or order.
        ''' </summary>
        Public Sub SetOrderIds(ByVal values As List(Of Object),
                          codes As List(Of Object))

            ' Nothing codes give empty text; otherwise the codes are joined with ", ", so {"A12",
            ' "B7"} becomes "A12, B7".
            Dim desc = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' An empty codes list joins to an empty string with Len 0, so the description stays
            ' empty instead of becoming "Order = ()". Codes {"", ""} join to ", " and become
            ' "Order = (, )".
            If Len(desc) > 0 Then
                desc = "Order = (" & desc & ")"
            End If

            ' The operator is always "=" for a list. The example above stores values with the text
            ' "Order = (A12, B7)".
            SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=" _
                 , desc, "OrderID")
        End Sub

        ''' <summary>
        ''' String filter on OrderNumber, separate from the integer OrderID entry, so setting one
        ''' leaves the other unread by the other's accessors.
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, _
                                       Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, _
                  "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when absent. The setter's text reads e.g. "Order Number = SO-9" for
        ''' value "SO-9".
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "OrderNumber", DbType.String, value, arithOperator, _
                      "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
            End Set
        End Property

        ''' <summary>
        ''' The label here is the bare column name "PONumber" rather than spaced words, so
        ''' description "4471" gives "PONumber= 4471".
        ''' </summary>
        Public Sub SetPoNumber(ByVal value As String, ByVal description As String, _
                                      Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, _
                 "PONumber" & arithOperator & " " & description, "PONumber")
        End Sub

        ''' <summary>
        ''' Member is spelled PoNumber but the column key is "PONumber"; getter and setter both use
        ''' that key string.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "PONumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PONumber", DbType.String, value, arithOperator, _
                     "PONumber " & arithOperator & " " & Convert.ToString(value), "PONumber")
            End Set
        End Property

        ''' <summary>
        ''' String filter on SourceFacilityCode with caller-written text such as "Source Facility
        ''' Code= F01".
        ''' </summary>
        Public Sub SetSourceFacilityCode(ByVal value As String, ByVal description As String, _
                                        Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceFacilityCode", DbType.String, value, arithOperator, _
                  "Source Facility Code" & arithOperator & " " & description, "SourceFacilityCode")
        End Sub

        ''' <summary>
        ''' Getter falls back to String.Empty and ignores the operator argument. The setter's text
        ''' spaces the operator, "Source Facility Code = F01".
        ''' </summary>
        Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "SourceFacilityCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SourceFacilityCode", DbType.String, value, arithOperator, _
                      "Source Facility Code " & arithOperator & " " & Convert.ToString(value), "SourceFacilityCode")
            End Set
        End Property

        ''' <summary>
        ''' String filter on SourceFacilityDescription with the description text shown after the
        ''' operator.
        ''' </summary>
        Public Sub SetSourceFacilityDescription(ByVal value As String, ByVal description As String, _
                                               Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceFacilityDescription", DbType.String, value, arithOperator, _
                  "Source Facility Description" & arithOperator & " " & description, "SourceFacilityDescription")
        End Sub

        ''' <summary>
        ''' Reads and writes the SourceFacilityDescription entry, with String.Empty as the absent
        ''' value.
        ''' </summary>
        Public Property SourceFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "SourceFacilityDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SourceFacilityDescription", DbType.String, value, arithOperator, _
                      "Source Facility Description " & arithOperator & " " & Convert.ToString(value), "SourceFacilityDescription")
            End Set
        End Property

        ''' <summary>
        ''' Street number is filtered as DbType.String, not Int32, so values such as "12A" are
        ''' accepted and comparisons follow string rules.
        ''' </summary>
        Public Sub SetSourceStreetNo(ByVal value As String, ByVal description As String, _
                                    Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceStreetNo", DbType.String, value, arithOperator, _
                  "Source Street No" & arithOperator & " " & description, "SourceStreetNo")
        End Sub

        ''' <summary>
        ''' Same SourceStreetNo entry as SetSourceStreetNo, read back as String.Empty when no filter
        ''' exists.
        ''' </summary>
        Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "SourceStreetNo", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SourceStreetNo", DbType.String, value, arithOperator, _
                      "Source Street No " & arithOperator & " " & Convert.ToString(value), "SourceStreetNo")
            End Set
        End Property

        ''' <summary>
        ''' String filter on SourceRoad; the label and operator have no space, e.g. "Source Road=
        ''' Main".
        ''' </summary>
        Public Sub SetSourceRoad(ByVal value As String, ByVal description As String, _
                               Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceRoad", DbType.String, value, arithOperator, _
                  "Source Road" & arithOperator & " " & description, "SourceRoad")
        End Sub

        ''' <summary>
        ''' Getter returns String.Empty when absent. The setter writes "Source Road = value" with
        ''' the given operator.
        ''' </summary>
        Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "SourceRoad", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SourceRoad", DbType.String, value, arithOperator, _
                      "Source Road " & arithOperator & " " & Convert.ToString(value), "SourceRoad")
            End Set
        End Property

        ''' <summary>
        ''' String filter on SourceSuburb with the caller's description after the operator.
        ''' </summary>
        Public Sub SetSourceSuburb(ByVal value As String, ByVal description As String, _
                                 Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceSuburb", DbType.String, value, arithOperator, _
                  "Source Suburb" & arithOperator & " " & description, "SourceSuburb")
        End Sub

        ''' <summary>
        ''' Reads the SourceSuburb entry by table and column only, so the operator argument has no
        ''' effect on the value returned.
        ''' </summary>
        Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "SourceSuburb", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SourceSuburb", DbType.String, value, arithOperator, _
                      "Source Suburb " & arithOperator & " " & Convert.ToString(value), "SourceSuburb")
            End Set
        End Property

        ''' <summary>
        ''' String filter on SourceCity, with text like "Source City= Leeds" for description
        ''' "Leeds".
        ''' </summary>
        Public Sub SetSourceCity(ByVal value As String, ByVal description As String, _
                               Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceCity", DbType.String, value, arithOperator, _
                  "Source City" & arithOperator & " " & description, "SourceCity")
        End Sub

        ''' <summary>
        ''' String.Empty when no SourceCity filter is stored. The setter text is built from the
        ''' value.
        ''' </summary>
        Public Property SourceCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "SourceCity", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SourceCity", DbType.String, value, arithOperator, _
                      "Source City " & arithOperator & " " & Convert.ToString(value), "SourceCity")
            End Set
        End Property

        ''' <summary>
        ''' String filter on SourceCountry with caller-written display text.
        ''' </summary>
        Public Sub SetSourceCountry(ByVal value As String, ByVal description As String, _
                                  Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceCountry", DbType.String, value, arithOperator, _
                  "Source Country" & arithOperator & " " & description, "SourceCountry")
        End Sub

        ''' <summary>
        ''' Getter and setter share the SourceCountry key with SetSourceCountry; the absent value is
        ''' String.Empty.
        ''' </summary>
        Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "SourceCountry", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SourceCountry", DbType.String, value, arithOperator, _
                      "Source Country " & arithOperator & " " & Convert.ToString(value), "SourceCountry")
            End Set
        End Property

        ''' <summary>
        ''' Post code is filtered as DbType.String, so leading zeros in a value like "0123" are
        ''' kept.
        ''' </summary>
        Public Sub SetSourcePostCode(ByVal value As String, ByVal description As String, _
                                   Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourcePostCode", DbType.String, value, arithOperator, _
                  "Source Post Code" & arithOperator & " " & description, "SourcePostCode")
        End Sub

        ''' <summary>
        ''' Reads SourcePostCode, falling back to String.Empty. The setter builds "Source Post Code
        ''' = value".
        ''' </summary>
        Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "SourcePostCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SourcePostCode", DbType.String, value, arithOperator, _
                      "Source Post Code " & arithOperator & " " & Convert.ToString(value), "SourcePostCode")
            End Set
        End Property

        ''' <summary>
        ''' Destination fields mirror the Source ones column for column. This one is a string filter
        ''' on DestinationCode, e.g. "Destination Code= D7".
        ''' </summary>
        Public Sub SetDestinationCode(ByVal value As String, ByVal description As String, _
                                                              Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationCode", DbType.String, value, arithOperator, _
                  "Destination Code" & arithOperator & " " & description, "DestinationCode")
        End Sub

        ''' <summary>
        ''' String.Empty when no DestinationCode filter exists. The setter uses a spaced operator in
        ''' its text.
        ''' </summary>
        Public Property DestinationCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DestinationCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationCode", DbType.String, value, arithOperator, _
                      "Destination Code " & arithOperator & " " & Convert.ToString(value), "DestinationCode")
            End Set
        End Property

        ''' <summary>
        ''' String filter on DestinationDescription with the caller's description after the
        ''' operator.
        ''' </summary>
        Public Sub SetDestinationDescription(ByVal value As String, ByVal description As String, _
                                                              Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationDescription", DbType.String, value, arithOperator, _
                  "Destination Description" & arithOperator & " " & description, "DestinationDescription")
        End Sub

        ''' <summary>
        ''' Reads and writes the DestinationDescription entry. The operator argument is only used
        ''' when writing.
        ''' </summary>
        Public Property DestinationDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DestinationDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationDescription", DbType.String, value, arithOperator, _
                      "Destination Description " & arithOperator & " " & Convert.ToString(value), "DestinationDescription")
            End Set
        End Property

        ''' <summary>
        ''' DestinationStreetNo is a DbType.String filter, like SourceStreetNo, so non-numeric
        ''' street numbers are accepted.
        ''' </summary>
        Public Sub SetDestinationStreetNo(ByVal value As String, ByVal description As String, _
                                        Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationStreetNo", DbType.String, value, arithOperator, _
                  "Destination Street No" & arithOperator & " " & description, "DestinationStreetNo")
        End Sub

        ''' <summary>
        ''' Same DestinationStreetNo entry as SetDestinationStreetNo, with String.Empty as the
        ''' absent value.
        ''' </summary>
        Public Property DestinationStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DestinationStreetNo", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationStreetNo", DbType.String, value, arithOperator, _
                      "Destination Street No " & arithOperator & " " & Convert.ToString(value), "DestinationStreetNo")
            End Set
        End Property

        ''' <summary>
        ''' String filter on DestinationRoad, with text "Destination Road" joined directly to the
        ''' operator.
        ''' </summary>
        Public Sub SetDestinationRoad(ByVal value As String, ByVal description As String, _
                                        Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationRoad", DbType.String, value, arithOperator, _
                  "Destination Road" & arithOperator & " " & description, "DestinationRoad")
        End Sub

        ''' <summary>
        ''' Getter falls back to String.Empty. The setter writes "Destination Road = value" for the
        ''' default operator.
        ''' </summary>
        Public Property DestinationRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DestinationRoad", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationRoad", DbType.String, value, arithOperator, _
                      "Destination Road " & arithOperator & " " & Convert.ToString(value), "DestinationRoad")
            End Set
        End Property

        ''' <summary>
        ''' String filter on DestinationSuburb with caller-written display text.
        ''' </summary>
        Public Sub SetDestinationSuburb(ByVal value As String, ByVal description As String, _
                                        Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationSuburb", DbType.String, value, arithOperator, _
                  "Destination Suburb" & arithOperator & " " & description, "DestinationSuburb")
        End Sub

        ''' <summary>
        ''' Reads DestinationSuburb by table and column only; the absent value is String.Empty.
        ''' </summary>
        Public Property DestinationSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DestinationSuburb", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationSuburb", DbType.String, value, arithOperator, _
                      "Destination Suburb " & arithOperator & " " & Convert.ToString(value), "DestinationSuburb")
            End Set
        End Property

        ''' <summary>
        ''' String filter on DestinationCity, e.g. "Destination City= York" for description "York".
        ''' </summary>
        Public Sub SetDestinationCity(ByVal value As String, ByVal description As String, _
                                        Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationCity", DbType.String, value, arithOperator, _
                  "Destination City" & arithOperator & " " & description, "DestinationCity")
        End Sub

        ''' <summary>
        ''' String.Empty when absent. The setter's text spaces the operator on both sides.
        ''' </summary>
        Public Property DestinationCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DestinationCity", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationCity", DbType.String, value, arithOperator, _
                      "Destination City " & arithOperator & " " & Convert.ToString(value), "DestinationCity")
            End Set
        End Property

        ''' <summary>
        ''' String filter on DestinationCountry with the caller's description after the operator.
        ''' </summary>
        Public Sub SetDestinationCountry(ByVal value As String, ByVal description As String, _
                                        Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationCountry", DbType.String, value, arithOperator, _
                  "Destination Country" & arithOperator & " " & description, "DestinationCountry")
        End Sub

        ''' <summary>
        ''' Shares the DestinationCountry key with SetDestinationCountry; the getter ignores the
        ''' operator argument.
        ''' </summary>
        Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DestinationCountry", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationCountry", DbType.String, value, arithOperator, _
                      "Destination Country " & arithOperator & " " & Convert.ToString(value), "DestinationCountry")
            End Set
        End Property

        ''' <summary>
        ''' DestinationPostCode is a DbType.String filter, so leading zeros and letters in post
        ''' codes are kept as entered.
        ''' </summary>
        Public Sub SetDestinationPostCode(ByVal value As String, ByVal description As String, _
                                        Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationPostCode", DbType.String, value, arithOperator, _
                  "Destination Post Code" & arithOperator & " " & description, "DestinationPostCode")
        End Sub

        ''' <summary>
        ''' Reads DestinationPostCode with String.Empty as the fallback. The setter builds
        ''' "Destination Post Code = value".
        ''' </summary>
        Public Property DestinationPostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DestinationPostCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationPostCode", DbType.String, value, arithOperator, _
                      "Destination Post Code " & arithOperator & " " & Convert.ToString(value), "DestinationPostCode")
            End Set
        End Property

        ''' <summary>
        ''' The column string "ProduceId" is shared by ProduceId, ProduceIds and SetProduceIds,
        ''' which therefore all address one filter entry. The text reads e.g. "Produce= 42".
        ''' </summary>
        Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, _
                                      Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, _
                  "Produce" & arithOperator & " " & description, "ProduceId")
        End Sub

        ''' <summary>
        ''' Returns 0 when no ProduceId filter is stored. The setter writes an Int32 filter with
        ''' text "Produce = value".
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(ViewTableName, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, _
                      "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' List view of the ProduceId filter; it works the same way as OrderIds, over the ProduceId
        ''' key.
        ''' </summary>
        Public Property ProduceIds() As List(Of Object)
            Get
                ' Fetches the parameter object so its FieldValue can be tested for a list.
                Dim filterParameter = GetFilterParameter(ViewTableName, "ProduceId")
                If filterParameter Is Nothing Then
                    ' An absent filter yields a new empty list, not Nothing.
                    Return New List(Of Object)
                Else
                    Dim lketListItem = New List(Of Object)
                    ' A stored list, e.g. {4, 9}, is copied element by element into the fresh
                    ' list. Changes to the returned list don't reach the stored filter.
                    If TypeOf filterParameter.FieldValue Is IList Then
                        For Each o In DirectCast(filterParameter.FieldValue, IList)
                            lketListItem.Add(o)
                        Next
                    Else
                        ' A single value stored through ProduceId or SetProduceId comes back
                        ' wrapped, so ProduceId = 42 makes this return {42}.
                        lketListItem.Add(filterParameter.FieldValue)
                    End If

                    Return lketListItem
                End If
            End Get
            Set(value As List(Of Object))
                ' Fixed "=" and no display text or key argument; use SetProduceIds to attach a
                ' readable description.
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The values go into the filter, while the codes only shape the display text; their
        ''' lengths aren't compared.
        ''' </summary>
        Public Sub SetProduceIds(ByVal values As List(Of Object),
                         codes As List(Of Object))

            ' Nothing codes give empty text; otherwise the codes are joined with ", ", so {"APL",
            ' "PEAR"} becomes "APL, PEAR".
            Dim desc = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' An empty result keeps the description empty. Any non-empty join, including ", " from
            ' two empty codes, is wrapped as "Produce = (...)".
            If Len(desc) > 0 Then
                desc = "Produce = (" & desc & ")"
            End If

            ' The list is stored as Int32 values under ProduceId with a fixed "=" operator.
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=" _
                 , desc, "ProduceId")
        End Sub

        ''' <summary>
        ''' String filter on ProduceDescription, separate from the integer ProduceId entry.
        ''' </summary>
        Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, _
                                      Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, _
                  "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub

        ''' <summary>
        ''' Reads ProduceDescription, falling back to String.Empty, and ignores the operator
        ''' argument.
        ''' </summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, _
                      "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property


        ''' <summary>
        ''' String filter on HandlingUnitTypeDescription, e.g. "Handling Unit Type Description= Bin"
        ''' for description "Bin".
        ''' </summary>
        Public Sub SetHandlingUnitTypeDescription(ByVal value As String, ByVal description As String, _
                                     Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitTypeDescription", DbType.String, value, arithOperator, _
                  "Handling Unit Type Description" & arithOperator & " " & description, "HandlingUnitTypeDescription")
        End Sub

        ''' <summary>
        ''' String.Empty when absent. The setter builds its text from the value with a spaced
        ''' operator.
        ''' </summary>
        Public Property HandlingUnitTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "HandlingUnitTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "HandlingUnitTypeDescription", DbType.String, value, arithOperator, _
                      "Handling Unit Type Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' String filter on PalletTypeCode with the caller's description placed after the operator.
        ''' </summary>
        Public Sub SetPalletTypeCode(ByVal value As String, ByVal description As String, _
                                     Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, _
                  "Pallet Type Code" & arithOperator & " " & description, "PalletTypeCode")
        End Sub

        ''' <summary>
        ''' Shares the PalletTypeCode key with SetPalletTypeCode; reading falls back to
        ''' String.Empty.
        ''' </summary>
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "PalletTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, _
                      "Pallet Type Code " & arithOperator & " " & Convert.ToString(value), "PalletTypeCode")
            End Set
        End Property

    End Class

End Class
