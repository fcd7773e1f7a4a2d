' Builds and reads the filter criteria for the credit note report. Every criterion is stored
' through the inherited FilterArguments helpers under the name held in ViewTableName plus a column
' key. Most columns have a Set method that takes a caller-supplied description for the
' human-readable summary. They also have a property whose setter builds that summary from the
' value itself and whose getter reads the stored value back with a type-specific default. The
' order type and order line filters also have list forms that hold several ids under one "="
' filter and unpack the stored value into a list when read. The two GST flags use the tri-state
' helper instead of a DbType-typed filter.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports DorleZa.DapperObjects
Imports Torvovia.CoolstoreMap
Imports DorleZa.Interfaces
Imports DorleZa.ExceptionLogging
Imports DorleZa.Models

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory
    Partial Public Class CreditNoteReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Passed as the first argument to every filter get and set call in this class, so all
        ''' credit note criteria are keyed by this one name together with a column key. Changing it
        ''' changes where every criterion is stored and looked up.
        ''' </summary>
        Public Const ViewTableName As String = "vw_CreditNoteReport"

        ''' <summary>
        ''' Multi-select form of the order type filter. It reads and writes the same OrderTypeID key
        ''' that SetOrderTypeIds uses.
        ''' </summary>
        Public Property OrderTypeIds As List(Of Object)
            Get
                ' Fetches the raw stored parameter rather than a typed value, because the stored
                ' FieldValue may be either a list of ids or a single value.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "OrderTypeID")
                ' When no order type filter exists, an empty list is returned instead of Nothing,
                ' so callers can test Count without a null check.
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                ' A new list is built on every read, so adding to or removing from the returned
                ' list leaves the stored filter unchanged. Assign the property or call
                ' SetOrderTypeIds to change it.
                Dim items As New List(Of Object)
                ' Any IList counts here, including arrays and the List(Of Object) the setter
                ' passes in. Its elements are copied one by one, so a stored {3, 5} comes back as
                ' a new two-item list {3, 5}.
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each item As Object In CType(filterParameter.FieldValue, IList)
                        items.Add(item)
                    Next
                Else
                    ' A non-list value is wrapped, so a stored 4 reads back as {4}. A stored
                    ' Nothing fails the IList test and becomes a one-item list holding Nothing.
                    items.Add(filterParameter.FieldValue)
                End If
                Return items
            End Get
            Set(value As List(Of Object))
                ' The setter passes the whole list as one value with Int32 type and the "="
                ' operator. It supplies no display text or trailing name, unlike SetOrderTypeIds.
                SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values holds the ids the filter uses, and codes holds the labels used only for the
        ''' display text. The two lists are not checked against each other, so keeping their order
        ''' and count in step is up to the caller.
        ''' </summary>
        Public Sub SetOrderTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim displayValues As String
            If codes IsNot Nothing Then
                ' String.Join calls ToString on each code and separates them with a comma and a
                ' space, so codes {"A1", "B2"} join to "A1, B2".
                displayValues = String.Join(", ", codes)
                ' An empty codes list joins to an empty string. This length check then leaves it
                ' empty instead of producing "Order Type = ()".
                If Len(displayValues) > 0 Then
                    ' Continuing the example, the display becomes "Order Type = (A1, B2)".
                    displayValues = "Order Type = (" & displayValues & ")"
                End If
            Else
                ' With codes set to Nothing, the filter is still set on values, just with an empty
                ' summary.
                displayValues = String.Empty
            End If

            ' Unlike the OrderTypeIds setter, this call also passes the display text and the
            ' trailing name "OrderTypeID".
            SetFilter(ViewTableName, "OrderTypeID", DbType.Int32, values, "=", displayValues, "OrderTypeID")
        End Sub

        ''' <summary>
        ''' The summary here is built from the caller's description, not from value, and the label
        ''' is joined to the operator with no space between them. For example, value 6 with
        ''' description "six" and "&gt;=" gives "Pack Quantity&gt;= six".
        ''' </summary>
        Public Sub SetPackQuantity(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackQuantity", DbType.Int32, value, arithOperator, "Pack Quantity" & arithOperator & " " & description, "PackQuantity")
        End Sub

        ''' <summary>
        ''' The arithOperator argument is used only by the setter, as in PackQuantity("&gt;") = 10.
        ''' The getter ignores it and reads whatever is stored under the PackQuantity key.
        ''' </summary>
        Public Property PackQuantity(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter passes 0 as the default, so a stored 0 and a missing filter look the
                ' same to it.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackQuantity", 0)
            End Get
            Set(value As Integer)
                ' This summary comes from the value itself and has a space on both sides of the
                ' operator, so PackQuantity("<") = 12 displays "Pack Quantity < 12".
                SetFilter(ViewTableName, "PackQuantity", DbType.Int32, value, arithOperator, "Pack Quantity " & arithOperator & " " & Convert.ToString(value), "PackQuantity")
            End Set
        End Property

        ''' <summary>
        ''' Decimal credit rate filter typed as DbType.Decimal. The summary uses the caller's
        ''' description in the same way as SetPackQuantity.
        ''' </summary>
        Public Sub SetCreditRate(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CreditRate", DbType.Decimal, value, arithOperator, "Credit Rate" & arithOperator & " " & description, "CreditRate")
        End Sub

        Public Property CreditRate(Optional arithOperator As String = "=") As Decimal
            Get
                ' The getter passes 0D as the default, so an absent credit rate reads as zero.
                Return GetFilterValue(Of Decimal)(ViewTableName, "CreditRate", 0D)
            End Get
            Set(value As Decimal)
                ' Convert.ToString formats the decimal with the current culture, so 2.5 may
                ' display as "2,5" where the comma is the decimal separator. The value handed to
                ' SetFilter is still the Decimal.
                SetFilter(ViewTableName, "CreditRate", DbType.Decimal, value, arithOperator, "Credit Rate " & arithOperator & " " & Convert.ToString(value), "CreditRate")
            End Set
        End Property

        ''' <summary>
        ''' Integer quantity filter built the same way as SetPackQuantity, but stored under the
        ''' Quantity key with the label "Quantity".
        ''' </summary>
        Public Sub SetQuantity(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
        End Sub

        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "Quantity", 0)
            End Get
            Set(value As Integer)
                ' For example, Quantity(">") = 100 passes 100 with ">" and displays "Quantity >
                ' 100".
                SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property

        ''' <summary>
        ''' Decimal total filter where the description replaces the number in the summary. For
        ''' example, "&lt;=" with description "limit" gives "Total&lt;= limit".
        ''' </summary>
        Public Sub SetTotal(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Total", DbType.Decimal, value, arithOperator, "Total" & arithOperator & " " & description, "Total")
        End Sub

        Public Property Total(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Total", 0D)
            End Get
            Set(value As Decimal)
                ' The summary uses the same culture-dependent Convert.ToString formatting as
                ' CreditRate.
                SetFilter(ViewTableName, "Total", DbType.Decimal, value, arithOperator, "Total " & arithOperator & " " & Convert.ToString(value), "Total")
            End Set
        End Property

        ''' <summary>
        ''' String criteria are typed as DbType.AnsiString, the ADO.NET type for non-Unicode text,
        ''' rather than DbType.String.
        ''' </summary>
        Public Sub SetSourceCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceCode", DbType.AnsiString, value, arithOperator, "Source Code" & arithOperator & " " & description, "SourceCode")
        End Sub

        Public Property SourceCode(Optional arithOperator As String = "=") As String
            Get
                ' The string getters pass String.Empty as the default, so a filter set to ""
                ' cannot be told apart from no filter by reading the property.
                Return GetFilterValue(Of String)(ViewTableName, "SourceCode", String.Empty)
            End Get
            Set(value As String)
                ' If value is Nothing, Convert.ToString returns Nothing and the & operator treats
                ' it as an empty string. That gives "Source Code = " with nothing after the
                ' operator.
                SetFilter(ViewTableName, "SourceCode", DbType.AnsiString, value, arithOperator, "Source Code " & arithOperator & " " & Convert.ToString(value), "SourceCode")
            End Set
        End Property

        Public Sub SetSourceDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceDescription", DbType.AnsiString, value, arithOperator, "Source Description" & arithOperator & " " & description, "SourceDescription")
        End Sub

        Public Property SourceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SourceDescription", DbType.AnsiString, value, arithOperator, "Source Description " & arithOperator & " " & Convert.ToString(value), "SourceDescription")
            End Set
        End Property

        ''' <summary>
        ''' The street number is handled as text, so a value such as "12A" fits. The source address
        ''' columns from here to post code all follow this string pattern, differing only in key and
        ''' label.
        ''' </summary>
        Public Sub SetSourceStreetNo(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceStreetNo", DbType.AnsiString, value, arithOperator, "Source Street No" & arithOperator & " " & description, "SourceStreetNo")
        End Sub

        Public Property SourceStreetNo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceStreetNo", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SourceStreetNo", DbType.AnsiString, value, arithOperator, "Source Street No " & arithOperator & " " & Convert.ToString(value), "SourceStreetNo")
            End Set
        End Property

        Public Sub SetSourceRoad(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceRoad", DbType.AnsiString, value, arithOperator, "Source Road" & arithOperator & " " & description, "SourceRoad")
        End Sub

        Public Property SourceRoad(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceRoad", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SourceRoad", DbType.AnsiString, value, arithOperator, "Source Road " & arithOperator & " " & Convert.ToString(value), "SourceRoad")
            End Set
        End Property

        Public Sub SetSourceSuburb(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceSuburb", DbType.AnsiString, value, arithOperator, "Source Suburb" & arithOperator & " " & description, "SourceSuburb")
        End Sub

        Public Property SourceSuburb(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceSuburb", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SourceSuburb", DbType.AnsiString, value, arithOperator, "Source Suburb " & arithOperator & " " & Convert.ToString(value), "SourceSuburb")
            End Set
        End Property

        Public Sub SetSourceCity(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceCity", DbType.AnsiString, value, arithOperator, "Source City" & arithOperator & " " & description, "SourceCity")
        End Sub

        Public Property SourceCity(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceCity", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SourceCity", DbType.AnsiString, value, arithOperator, "Source City " & arithOperator & " " & Convert.ToString(value), "SourceCity")
            End Set
        End Property

        Public Sub SetSourceCountry(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceCountry", DbType.AnsiString, value, arithOperator, "Source Country" & arithOperator & " " & description, "SourceCountry")
        End Sub

        Public Property SourceCountry(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceCountry", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SourceCountry", DbType.AnsiString, value, arithOperator, "Source Country " & arithOperator & " " & Convert.ToString(value), "SourceCountry")
            End Set
        End Property

        ''' <summary>
        ''' Post codes stay strings throughout, so leading zeros in a value such as "0612" are kept
        ''' in both the filter value and its summary.
        ''' </summary>
        Public Sub SetSourcePostCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourcePostCode", DbType.AnsiString, value, arithOperator, "Source Post Code" & arithOperator & " " & description, "SourcePostCode")
        End Sub

        Public Property SourcePostCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourcePostCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SourcePostCode", DbType.AnsiString, value, arithOperator, "Source Post Code " & arithOperator & " " & Convert.ToString(value), "SourcePostCode")
            End Set
        End Property

        ''' <summary>
        ''' The destination columns mirror the source columns one for one, each under its own
        ''' Destination key. Source and destination criteria can therefore be set independently.
        ''' </summary>
        Public Sub SetDestinationCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationCode", DbType.AnsiString, value, arithOperator, "Destination Code" & arithOperator & " " & description, "DestinationCode")
        End Sub

        Public Property DestinationCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DestinationCode", DbType.AnsiString, value, arithOperator, "Destination Code " & arithOperator & " " & Convert.ToString(value), "DestinationCode")
            End Set
        End Property

        Public Sub SetDestinationDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationDescription", DbType.AnsiString, value, arithOperator, "Destination Description" & arithOperator & " " & description, "DestinationDescription")
        End Sub

        Public Property DestinationDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DestinationDescription", DbType.AnsiString, value, arithOperator, "Destination Description " & arithOperator & " " & Convert.ToString(value), "DestinationDescription")
            End Set
        End Property

        Public Sub SetDestinationStreetNo(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationStreetNo", DbType.AnsiString, value, arithOperator, "Destination Street No" & arithOperator & " " & description, "DestinationStreetNo")
        End Sub

        Public Property DestinationStreetNo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationStreetNo", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DestinationStreetNo", DbType.AnsiString, value, arithOperator, "Destination Street No " & arithOperator & " " & Convert.ToString(value), "DestinationStreetNo")
            End Set
        End Property

        Public Sub SetDestinationRoad(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationRoad", DbType.AnsiString, value, arithOperator, "Destination Road" & arithOperator & " " & description, "DestinationRoad")
        End Sub

        Public Property DestinationRoad(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationRoad", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DestinationRoad", DbType.AnsiString, value, arithOperator, "Destination Road " & arithOperator & " " & Convert.ToString(value), "DestinationRoad")
            End Set
        End Property

        Public Sub SetDestinationSuburb(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationSuburb", DbType.AnsiString, value, arithOperator, "Destination Suburb" & arithOperator & " " & description, "DestinationSuburb")
        End Sub

        Public Property DestinationSuburb(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationSuburb", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DestinationSuburb", DbType.AnsiString, value, arithOperator, "Destination Suburb " & arithOperator & " " & Convert.ToString(value), "DestinationSuburb")
            End Set
        End Property

        Public Sub SetDestinationCity(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationCity", DbType.AnsiString, value, arithOperator, "Destination City" & arithOperator & " " & description, "DestinationCity")
        End Sub

        Public Property DestinationCity(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationCity", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DestinationCity", DbType.AnsiString, value, arithOperator, "Destination City " & arithOperator & " " & Convert.ToString(value), "DestinationCity")
            End Set
        End Property

        Public Sub SetDestinationCountry(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationCountry", DbType.AnsiString, value, arithOperator, "Destination Country" & arithOperator & " " & description, "DestinationCountry")
        End Sub

        Public Property DestinationCountry(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationCountry", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DestinationCountry", DbType.AnsiString, value, arithOperator, "Destination Country " & arithOperator & " " & Convert.ToString(value), "DestinationCountry")
            End Set
        End Property

        ''' <summary>
        ''' The post code is kept as text, as on the source side, with "Destination Post Code" as
        ''' the label.
        ''' </summary>
        Public Sub SetDestinationPostCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationPostCode", DbType.AnsiString, value, arithOperator, "Destination Post Code" & arithOperator & " " & description, "DestinationPostCode")
        End Sub

        Public Property DestinationPostCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationPostCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DestinationPostCode", DbType.AnsiString, value, arithOperator, "Destination Post Code " & arithOperator & " " & Convert.ToString(value), "DestinationPostCode")
            End Set
        End Property

        ''' <summary>
        ''' The transport company can be filtered by code or by description. Each writes under its
        ''' own key, so setting both gives two criteria.
        ''' </summary>
        Public Sub SetTransportCompanyCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyCode", DbType.AnsiString, value, arithOperator, "Transport Company Code" & arithOperator & " " & description, "TransportCompanyCode")
        End Sub

        Public Property TransportCompanyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "TransportCompanyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "TransportCompanyCode", DbType.AnsiString, value, arithOperator, "Transport Company Code " & arithOperator & " " & Convert.ToString(value), "TransportCompanyCode")
            End Set
        End Property

        Public Sub SetTransportCompanyDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator, "Transport Company Description" & arithOperator & " " & description, "TransportCompanyDescription")
        End Sub

        Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "TransportCompanyDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator, "Transport Company Description " & arithOperator & " " & Convert.ToString(value), "TransportCompanyDescription")
            End Set
        End Property

        ''' <summary>
        ''' The product number and product description are separate string criteria, each with its
        ''' own key and label.
        ''' </summary>
        Public Sub SetProductNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductNumber", DbType.AnsiString, value, arithOperator, "Product Number" & arithOperator & " " & description, "ProductNumber")
        End Sub

        Public Property ProductNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductNumber", DbType.AnsiString, value, arithOperator, "Product Number " & arithOperator & " " & Convert.ToString(value), "ProductNumber")
            End Set
        End Property

        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductDescription", DbType.AnsiString, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' The summary label is "Gst Registration No", while the key passed to SetFilter is
        ''' GstRegistrationNo.
        ''' </summary>
        Public Sub SetGstRegistrationNo(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GstRegistrationNo", DbType.AnsiString, value, arithOperator, "Gst Registration No" & arithOperator & " " & description, "GstRegistrationNo")
        End Sub

        Public Property GstRegistrationNo(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GstRegistrationNo", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GstRegistrationNo", DbType.AnsiString, value, arithOperator, "Gst Registration No " & arithOperator & " " & Convert.ToString(value), "GstRegistrationNo")
            End Set
        End Property

        ''' <summary>
        ''' Vendor number is filtered as text under the VendorNumber key, following the same string
        ''' pattern.
        ''' </summary>
        Public Sub SetVendorNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VendorNumber", DbType.AnsiString, value, arithOperator, "Vendor Number" & arithOperator & " " & description, "VendorNumber")
        End Sub

        Public Property VendorNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VendorNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "VendorNumber", DbType.AnsiString, value, arithOperator, "Vendor Number " & arithOperator & " " & Convert.ToString(value), "VendorNumber")
            End Set
        End Property

        ''' <summary>
        ''' Single-value order line filter. It writes the same OrderLineID key that OrderLineIds and
        ''' SetOrderLineIds use, so the scalar and list forms share one stored criterion.
        ''' </summary>
        Public Sub SetOrderLineId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderLineID", DbType.Int32, value, arithOperator, "Order Line" & arithOperator & " " & description, "OrderLineID")
        End Sub

        Public Property OrderLineId(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter passes 0 as the default, so an order line id of 0 reads the same as
                ' no filter.
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderLineID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "OrderLineID", DbType.Int32, value, arithOperator, "Order Line " & arithOperator & " " & Convert.ToString(value), "OrderLineID")
            End Set
        End Property

        ''' <summary>
        ''' List form of the order line filter. Its getter unpacks the value stored under
        ''' OrderLineID in the same way as OrderTypeIds.
        ''' </summary>
        Public Property OrderLineIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "OrderLineID")
                ' When no order line filter exists, an empty list is returned rather than Nothing.
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim items As New List(Of Object)
                ' A list stored by this property or by SetOrderLineIds is copied element by
                ' element into the new list.
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each item As Object In CType(filterParameter.FieldValue, IList)
                        items.Add(item)
                    Next
                Else
                    ' A scalar stored by OrderLineId under the shared key, for example 42, comes
                    ' back here as the one-item list {42}.
                    items.Add(filterParameter.FieldValue)
                End If
                Return items
            End Get
            Set(value As List(Of Object))
                ' As with OrderTypeIds, the setter passes the list with "=" but no display text.
                SetFilter(ViewTableName, "OrderLineID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' codes supplies the labels shown in the summary, and values supplies the ids the filter
        ''' uses. Their counts are not compared.
        ''' </summary>
        Public Sub SetOrderLineIds(values As List(Of Object), codes As List(Of Object))
            Dim displayValues As String
            If codes IsNot Nothing Then
                displayValues = String.Join(", ", codes)
                ' Codes {"1001", "1002"} give "Order Line = (1001, 1002)". An empty list leaves
                ' the text empty, so no "Order Line = ()" appears.
                If Len(displayValues) > 0 Then
                    displayValues = "Order Line = (" & displayValues & ")"
                End If
            Else
                displayValues = String.Empty
            End If

            SetFilter(ViewTableName, "OrderLineID", DbType.Int32, values, "=", displayValues, "OrderLineID")
        End Sub

        ''' <summary>
        ''' Tri-state GST flag whose getter passes Any as the default. The setter goes through
        ''' SetYesNoAnyStateFilter rather than SetFilter, so no DbType is given here.
        ''' </summary>
        Public Property GstApplicable(Optional arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "GSTApplicable", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(value As Torvovia.Core.Data.YesNoAnyState)
                ' The summary shows the enum's underlying integer from CInt rather than its name.
                ' There is no space between the label and the operator.
                SetYesNoAnyStateFilter(ViewTableName, "GSTApplicable", value, arithOperator, "GSTApplicable" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

        ''' <summary>
        ''' Same tri-state pattern as GstApplicable, but under the separate GSTApplicableProduct
        ''' key, so the two flags are independent criteria.
        ''' </summary>
        Public Property GstApplicableProduct(Optional arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Return GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, "GSTApplicableProduct", Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(value As Torvovia.Core.Data.YesNoAnyState)
                ' The label reads "GSTApplicable Product", followed by the operator and the
                ' state's integer value.
                SetYesNoAnyStateFilter(ViewTableName, "GSTApplicableProduct", value, arithOperator, "GSTApplicable Product" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

    End Class

End Class
