' Holds the filter criteria for a despatch sales invoice detail report, with each criterion kept
' in the inherited filter store. Every write goes through SetFilter, keyed by ViewTableName plus a
' field-name string, along with a DbType, a comparison operator and a readable description. Reads
' go back through GetFilterValue or GetFilterParameter using the same key string. Most fields can
' be set two ways. A SetX method takes a caller-supplied description, while the indexed property
' setter builds the description from the value itself. The two integer ID fields can also hold a
' list of values under the same key, so their single-value and list members read and write one
' shared filter.
#Region "Imports"

Imports Torvovia.Core
Imports DorleZa.Models

#End Region

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Dm Classes"
#Region "Criteria Classes"

    ''' <summary>
    ''' Criteria class for filtering Despatch Sales Invoice.
    ''' </summary>
    Partial Public Class DespatchSalesInvoiceCriteriaArguments
        Inherits FilterArguments

#Region "Field Names"

#End Region

#Region "Public Properties and Functions"
        ''' <summary>
        ''' The arithOperator argument is used only by the setter; the getter returns the stored
        ''' value whatever operator is passed. For example, SourceRoad("&gt;=") = "M" stores "M"
        ''' with operator "&gt;=" and the description "Source Road &gt;= M".
        ''' </summary>
        Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is passed as the fallback, so this getter returns the same result
                ' for an unset criterion as for a filter on an empty string.
                Return GetFilterValue(Of String)(ViewTableName, "SourceRoad", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The key "SourceRoad" must match the getter's key exactly, or the value written
                ' here cannot be read back. The last argument repeats the field name.
                SetFilter(ViewTableName, "SourceRoad", DbType.String, value, arithOperator, "Source Road " & arithOperator & " " & Convert.ToString(value), "SourceRoad")
            End Set
        End Property


        ''' <summary>
        ''' Keeps the filtered value separate from the text shown for it. The description is the
        ''' label, then the operator, then a space, then the caller's description rather than the
        ''' value.
        ''' </summary>
        Public Sub SetSourceSuburb(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The value is filtered on, while the description argument only feeds the displayed
            ' text.
            SetFilter(ViewTableName, "SourceSuburb", DbType.String, value, arithOperator, "Source Suburb" & arithOperator & " " & description, "SourceSuburb")
        End Sub
        ''' <summary>
        ''' Reads and writes the same "SourceSuburb" key as SetSourceSuburb, so whichever call runs
        ''' last determines the value returned here.
        ''' </summary>
        Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Same empty-string fallback as the other string criteria.
                Return GetFilterValue(Of String)(ViewTableName, "SourceSuburb", String.Empty)
            End Get
            Set(ByVal value As String)
                ' VB's & treats a Nothing string as empty, so setting Nothing yields a description
                ' ending in "= " instead of throwing.
                SetFilter(ViewTableName, "SourceSuburb", DbType.String, value, arithOperator, "Source Suburb " & arithOperator & " " & Convert.ToString(value), "SourceSuburb")
            End Set
        End Property


        ''' <summary>
        ''' Uses the same pattern as SetSourceSuburb, with the caller's description shown in place
        ''' of the city value.
        ''' </summary>
        Public Sub SetSourceCity(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceCity", DbType.String, value, arithOperator, "Source City" & arithOperator & " " & description, "SourceCity")
        End Sub
        ''' <summary>
        ''' The getter ignores arithOperator, so a city stored with "&lt;&gt;" reads back the same
        ''' as one stored with "=".
        ''' </summary>
        Public Property SourceCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceCity", String.Empty)
            End Get
            Set(ByVal value As String)
                ' For example, SourceCity = "X" produces the description "Source City = X" and
                ' uses the default "=" operator.
                SetFilter(ViewTableName, "SourceCity", DbType.String, value, arithOperator, "Source City " & arithOperator & " " & Convert.ToString(value), "SourceCity")
            End Set
        End Property


        ''' <summary>
        ''' Sets the country criterion with caller-supplied display text.
        ''' </summary>
        Public Sub SetSourceCountry(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceCountry", DbType.String, value, arithOperator, "Source Country" & arithOperator & " " & description, "SourceCountry")
        End Sub
        ''' <summary>
        ''' The property and SetSourceCountry both write the "SourceCountry" key.
        ''' </summary>
        Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourceCountry", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from Convert.ToString of the value being set.
                SetFilter(ViewTableName, "SourceCountry", DbType.String, value, arithOperator, "Source Country " & arithOperator & " " & Convert.ToString(value), "SourceCountry")
            End Set
        End Property


        ''' <summary>
        ''' Post codes are filtered as DbType.String, so leading zeros and letters are kept as
        ''' written.
        ''' </summary>
        Public Sub SetSourcePostCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SourcePostCode", DbType.String, value, arithOperator, "Source Post Code" & arithOperator & " " & description, "SourcePostCode")
        End Sub
        ''' <summary>
        ''' The post code is handled as a string throughout, with an empty-string fallback in the
        ''' getter.
        ''' </summary>
        Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "SourcePostCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The setter builds its description from the post code itself.
                SetFilter(ViewTableName, "SourcePostCode", DbType.String, value, arithOperator, "Source Post Code " & arithOperator & " " & Convert.ToString(value), "SourcePostCode")
            End Set
        End Property


        ''' <summary>
        ''' This and the following destination members repeat the source pattern for the delivery
        ''' end, each under its own key.
        ''' </summary>
        Public Sub SetDestinationCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationCode", DbType.String, value, arithOperator, "Destination Code" & arithOperator & " " & description, "DestinationCode")
        End Sub
        ''' <summary>
        ''' The getter returns String.Empty when there is nothing for "DestinationCode" to return.
        ''' </summary>
        Public Property DestinationCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description follows the form "Destination Code <op> <value>".
                SetFilter(ViewTableName, "DestinationCode", DbType.String, value, arithOperator, "Destination Code " & arithOperator & " " & Convert.ToString(value), "DestinationCode")
            End Set
        End Property


        ''' <summary>
        ''' Lets a description filter show different display text from the value it matches on.
        ''' </summary>
        Public Sub SetDestinationDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationDescription", DbType.String, value, arithOperator, "Destination Description" & arithOperator & " " & description, "DestinationDescription")
        End Sub
        ''' <summary>
        ''' Any operator string accepted by SetFilter can be supplied, such as "&lt;&gt;"; it is
        ''' passed through unchanged.
        ''' </summary>
        Public Property DestinationDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The operator reaches both the filter and its description text.
                SetFilter(ViewTableName, "DestinationDescription", DbType.String, value, arithOperator, "Destination Description " & arithOperator & " " & Convert.ToString(value), "DestinationDescription")
            End Set
        End Property


        ''' <summary>
        ''' The street number is a string criterion, so values such as "12A" are accepted.
        ''' </summary>
        Public Sub SetDestinationStreetNo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationStreetNo", DbType.String, value, arithOperator, "Destination Street No" & arithOperator & " " & description, "DestinationStreetNo")
        End Sub
        ''' <summary>
        ''' The getter returns the number as text, with String.Empty as its fallback.
        ''' </summary>
        Public Property DestinationStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationStreetNo", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the value as given.
                SetFilter(ViewTableName, "DestinationStreetNo", DbType.String, value, arithOperator, "Destination Street No " & arithOperator & " " & Convert.ToString(value), "DestinationStreetNo")
            End Set
        End Property


        ''' <summary>
        ''' Sets the destination road with caller-supplied display text.
        ''' </summary>
        Public Sub SetDestinationRoad(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationRoad", DbType.String, value, arithOperator, "Destination Road" & arithOperator & " " & description, "DestinationRoad")
        End Sub
        ''' <summary>
        ''' Reads and writes the "DestinationRoad" key, separate from "SourceRoad", so the two roads
        ''' never overwrite each other.
        ''' </summary>
        Public Property DestinationRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationRoad", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The setter follows the same pattern as SourceRoad.
                SetFilter(ViewTableName, "DestinationRoad", DbType.String, value, arithOperator, "Destination Road " & arithOperator & " " & Convert.ToString(value), "DestinationRoad")
            End Set
        End Property


        ''' <summary>
        ''' Sets the destination suburb with caller-supplied display text.
        ''' </summary>
        Public Sub SetDestinationSuburb(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationSuburb", DbType.String, value, arithOperator, "Destination Suburb" & arithOperator & " " & description, "DestinationSuburb")
        End Sub
        ''' <summary>
        ''' Shares its key with SetDestinationSuburb.
        ''' </summary>
        Public Property DestinationSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationSuburb", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the suburb value.
                SetFilter(ViewTableName, "DestinationSuburb", DbType.String, value, arithOperator, "Destination Suburb " & arithOperator & " " & Convert.ToString(value), "DestinationSuburb")
            End Set
        End Property


        ''' <summary>
        ''' Sets the destination city with caller-supplied display text.
        ''' </summary>
        Public Sub SetDestinationCity(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationCity", DbType.String, value, arithOperator, "Destination City" & arithOperator & " " & description, "DestinationCity")
        End Sub
        ''' <summary>
        ''' Shares its key with SetDestinationCity.
        ''' </summary>
        Public Property DestinationCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationCity", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the city value.
                SetFilter(ViewTableName, "DestinationCity", DbType.String, value, arithOperator, "Destination City " & arithOperator & " " & Convert.ToString(value), "DestinationCity")
            End Set
        End Property


        ''' <summary>
        ''' Sets the destination country with caller-supplied display text.
        ''' </summary>
        Public Sub SetDestinationCountry(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationCountry", DbType.String, value, arithOperator, "Destination Country" & arithOperator & " " & description, "DestinationCountry")
        End Sub
        ''' <summary>
        ''' Shares its key with SetDestinationCountry.
        ''' </summary>
        Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationCountry", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the country value.
                SetFilter(ViewTableName, "DestinationCountry", DbType.String, value, arithOperator, "Destination Country " & arithOperator & " " & Convert.ToString(value), "DestinationCountry")
            End Set
        End Property


        ''' <summary>
        ''' Sets the destination post code with caller-supplied display text.
        ''' </summary>
        Public Sub SetDestinationPostCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationPostCode", DbType.String, value, arithOperator, "Destination Post Code" & arithOperator & " " & description, "DestinationPostCode")
        End Sub
        ''' <summary>
        ''' Shares its key with SetDestinationPostCode.
        ''' </summary>
        Public Property DestinationPostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DestinationPostCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the post code value.
                SetFilter(ViewTableName, "DestinationPostCode", DbType.String, value, arithOperator, "Destination Post Code " & arithOperator & " " & Convert.ToString(value), "DestinationPostCode")
            End Set
        End Property


        ''' <summary>
        ''' The customer's own product number is filtered as a string.
        ''' </summary>
        Public Sub SetCustomerProductNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerProductNumber", DbType.String, value, arithOperator, "Customer Product Number" & arithOperator & " " & description, "CustomerProductNumber")
        End Sub
        ''' <summary>
        ''' Shares its key with SetCustomerProductNumber.
        ''' </summary>
        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerProductNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the product number.
                SetFilter(ViewTableName, "CustomerProductNumber", DbType.String, value, arithOperator, "Customer Product Number " & arithOperator & " " & Convert.ToString(value), "CustomerProductNumber")
            End Set
        End Property


        ''' <summary>
        ''' Sets the customer product description with caller-supplied display text.
        ''' </summary>
        Public Sub SetCustomerProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerProductDescription", DbType.String, value, arithOperator, "Customer Product Description" & arithOperator & " " & description, "CustomerProductDescription")
        End Sub
        ''' <summary>
        ''' Shares its key with SetCustomerProductDescription.
        ''' </summary>
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the description value itself.
                SetFilter(ViewTableName, "CustomerProductDescription", DbType.String, value, arithOperator, "Customer Product Description " & arithOperator & " " & Convert.ToString(value), "CustomerProductDescription")
            End Set
        End Property


        ''' <summary>
        ''' The first numeric criterion, stored as DbType.Int32. The description shown is the
        ''' caller's text, not the number.
        ''' </summary>
        Public Sub SetPackQuantity(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Passing ">" with 10 filters on pack quantities above 10, with text "Pack Quantity> "
            ' followed by the description.
            SetFilter(ViewTableName, "PackQuantity", DbType.Int32, value, arithOperator, "Pack Quantity" & arithOperator & " " & description, "PackQuantity")
        End Sub
        ''' <summary>
        ''' The Integer type keeps the stored value consistent with DbType.Int32.
        ''' </summary>
        Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 as the fallback, so a filter on a pack quantity of zero reads back the
                ' same as no filter at all.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackQuantity", 0)
            End Get
            Set(ByVal value As Integer)
                ' For example, PackQuantity = 12 gives "Pack Quantity = 12".
                SetFilter(ViewTableName, "PackQuantity", DbType.Int32, value, arithOperator, "Pack Quantity " & arithOperator & " " & Convert.ToString(value), "PackQuantity")
            End Set
        End Property


        ''' <summary>
        ''' The quantity is a Decimal stored as DbType.Decimal, so fractional amounts keep their
        ''' precision in the filter value.
        ''' </summary>
        Public Sub SetQuantity(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
        End Sub
        ''' <summary>
        ''' The getter ignores arithOperator, so a ranged and an exact quantity filter read back
        ''' alike.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The literal 0 widens to Decimal for GetFilterValue(Of Decimal).
                Return GetFilterValue(Of Decimal)(ViewTableName, "Quantity", 0)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString(Decimal) formats with the current culture, so 2.5 may appear as
                ' "2,5" in the description. The stored value stays a Decimal.
                SetFilter(ViewTableName, "Quantity", DbType.Decimal, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property


        ''' <summary>
        ''' Sets the unit price with caller-supplied display text, typed as Decimal.
        ''' </summary>
        Public Sub SetUnitPrice(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "UnitPrice", DbType.Decimal, value, arithOperator, "Unit Price" & arithOperator & " " & description, "UnitPrice")
        End Sub
        ''' <summary>
        ''' Shares its key with SetUnitPrice.
        ''' </summary>
        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Returns 0 as the fallback, the same as for Quantity.
                Return GetFilterValue(Of Decimal)(ViewTableName, "UnitPrice", 0)
            End Get
            Set(ByVal value As Decimal)
                ' The description formats the price with the current culture.
                SetFilter(ViewTableName, "UnitPrice", DbType.Decimal, value, arithOperator, "Unit Price " & arithOperator & " " & Convert.ToString(value), "UnitPrice")
            End Set
        End Property


        ''' <summary>
        ''' The key is "OrderUnitTypeID", with a capital D, while the member names use "Id". All
        ''' four OrderUnitType members use this exact string, so they address one filter.
        ''' </summary>
        Public Sub SetOrderUnitTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "Order Unit Type" & arithOperator & " " & description, "OrderUnitTypeID")
        End Sub
        ''' <summary>
        ''' This is the single-value view of the order unit type filter.
        ''' </summary>
        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 as the fallback. If a list was stored under this key, the result
                ' depends on how GetFilterValue handles a list value.
                Return GetFilterValue(Of Integer)(ViewTableName, "OrderUnitTypeID", 0)
            End Get
            Set(ByVal value As Integer)
                ' The numeric ID appears in the description, for example "Order Unit Type = 4".
                SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "Order Unit Type " & arithOperator & " " & Convert.ToString(value), "OrderUnitTypeID")
            End Set
        End Property
        ''' <summary>
        ''' This is the list view of the same "OrderUnitTypeID" filter written by OrderUnitTypeId
        ''' and SetOrderUnitTypeId.
        ''' </summary>
        Public Property OrderUnitTypeIds As List(Of Object)
            Get
                ' Fetches the whole FilterParameter instead of a typed value, because the stored
                ' FieldValue may be a list or a single value.
                Dim f As FilterParameter = GetFilterParameter(ViewTableName, "OrderUnitTypeID")
                ' Returns a new empty list rather than Nothing when no filter exists, so callers
                ' can loop over the result without a null check.
                If f Is Nothing Then Return New List(Of Object)
                Dim codes As New List(Of Object)
                ' A list stored by the list setter is copied item by item into a new list.
                If TypeOf f.FieldValue Is IList Then
                    For Each item In DirectCast(f.FieldValue, IList)
                        ' Because codes is a new list, adding to or removing from the returned
                        ' list leaves the stored filter's list unchanged.
                        codes.Add(item)
                    Next
                Else
                    ' A single value stored by OrderUnitTypeId is wrapped, so setting
                    ' OrderUnitTypeId = 4 makes this getter return a one-item list {4}.
                    codes.Add(f.FieldValue)
                End If
                Return codes
            End Get
            Set(ByVal values As List(Of Object))
                ' The operator is fixed at "=" and no description argument is passed.
                SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' The values list is what gets filtered on, while codes only builds the description text.
        ''' Nothing ties the two lists together by position or length.
        ''' </summary>
        Public Sub SetOrderUnitTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim s As String
            ' There are three cases: Nothing gives an empty description, an empty list joins to ""
            ' and stays empty, and {"BOX","BIN"} gives "Order Unit Type = (BOX, BIN)".
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                ' The Len check stops an empty codes list from producing "Order Unit Type = ()".
                If Len(s) > 0 Then
                    s = "Order Unit Type = (" & s & ")"
                End If
            Else
                s = String.Empty
            End If
            ' The same key and fixed "=" operator as the list property, but this call also passes
            ' the built description.
            SetFilter(ViewTableName, "OrderUnitTypeID", DbType.Int32, values, "=", s, "OrderUnitTypeID")
        End Sub

        ''' <summary>
        ''' Sets the total price with caller-supplied display text, typed as Decimal.
        ''' </summary>
        Public Sub SetTotalPrice(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TotalPrice", DbType.Decimal, value, arithOperator, "Total Price" & arithOperator & " " & description, "TotalPrice")
        End Sub
        ''' <summary>
        ''' Shares its key with SetTotalPrice.
        ''' </summary>
        Public Property TotalPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Returns 0 as the fallback, so unset and zero are indistinguishable.
                Return GetFilterValue(Of Decimal)(ViewTableName, "TotalPrice", 0)
            End Get
            Set(ByVal value As Decimal)
                ' The description formats the total with the current culture.
                SetFilter(ViewTableName, "TotalPrice", DbType.Decimal, value, arithOperator, "Total Price " & arithOperator & " " & Convert.ToString(value), "TotalPrice")
            End Set
        End Property


        ''' <summary>
        ''' Sets the vendor number as a string criterion.
        ''' </summary>
        Public Sub SetVendorNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VendorNumber", DbType.String, value, arithOperator, "Vendor Number" & arithOperator & " " & description, "VendorNumber")
        End Sub
        ''' <summary>
        ''' Shares its key with SetVendorNumber.
        ''' </summary>
        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VendorNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the vendor number.
                SetFilter(ViewTableName, "VendorNumber", DbType.String, value, arithOperator, "Vendor Number " & arithOperator & " " & Convert.ToString(value), "VendorNumber")
            End Set
        End Property


        ''' <summary>
        ''' Sets the transport company code with caller-supplied display text.
        ''' </summary>
        Public Sub SetTransportCompanyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyCode", DbType.String, value, arithOperator, "Transport Company Code" & arithOperator & " " & description, "TransportCompanyCode")
        End Sub
        ''' <summary>
        ''' Shares its key with SetTransportCompanyCode.
        ''' </summary>
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "TransportCompanyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the company code.
                SetFilter(ViewTableName, "TransportCompanyCode", DbType.String, value, arithOperator, "Transport Company Code " & arithOperator & " " & Convert.ToString(value), "TransportCompanyCode")
            End Set
        End Property


        ''' <summary>
        ''' Sets the transport company description with caller-supplied display text.
        ''' </summary>
        Public Sub SetTransportCompanyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator, "Transport Company Description" & arithOperator & " " & description, "TransportCompanyDescription")
        End Sub
        ''' <summary>
        ''' Shares its key with SetTransportCompanyDescription.
        ''' </summary>
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "TransportCompanyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the value.
                SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator, "Transport Company Description " & arithOperator & " " & Convert.ToString(value), "TransportCompanyDescription")
            End Set
        End Property


        ''' <summary>
        ''' The GST registration number is kept as a string, so punctuation in it is kept as
        ''' written.
        ''' </summary>
        Public Sub SetGstRegistrationNo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "GstRegistrationNo", DbType.String, value, arithOperator, "Gst Registration No" & arithOperator & " " & description, "GstRegistrationNo")
        End Sub
        ''' <summary>
        ''' Shares its key with SetGstRegistrationNo.
        ''' </summary>
        Public Property GstRegistrationNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "GstRegistrationNo", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the registration number.
                SetFilter(ViewTableName, "GstRegistrationNo", DbType.String, value, arithOperator, "Gst Registration No " & arithOperator & " " & Convert.ToString(value), "GstRegistrationNo")
            End Set
        End Property


        ''' <summary>
        ''' Sets the customer group code with caller-supplied display text.
        ''' </summary>
        Public Sub SetCustomerGroupCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerGroupCode", DbType.String, value, arithOperator, "Customer Group Code" & arithOperator & " " & description, "CustomerGroupCode")
        End Sub
        ''' <summary>
        ''' Shares its key with SetCustomerGroupCode.
        ''' </summary>
        Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerGroupCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the group code.
                SetFilter(ViewTableName, "CustomerGroupCode", DbType.String, value, arithOperator, "Customer Group Code " & arithOperator & " " & Convert.ToString(value), "CustomerGroupCode")
            End Set
        End Property


        ''' <summary>
        ''' The key is "SalesInvoiceLineID" with a capital D, shared by all four SalesInvoiceLine
        ''' members.
        ''' </summary>
        Public Sub SetSalesInvoiceLineId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "SalesInvoiceLineID", DbType.Int32, value, arithOperator, "Sales Invoice Line" & arithOperator & " " & description, "SalesInvoiceLineID")
        End Sub
        ''' <summary>
        ''' This is the single-value view of the invoice line filter.
        ''' </summary>
        Public Property SalesInvoiceLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 as the fallback when nothing is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "SalesInvoiceLineID", 0)
            End Get
            Set(ByVal value As Integer)
                ' For example, SalesInvoiceLineId = 7 gives "Sales Invoice Line = 7".
                SetFilter(ViewTableName, "SalesInvoiceLineID", DbType.Int32, value, arithOperator, "Sales Invoice Line " & arithOperator & " " & Convert.ToString(value), "SalesInvoiceLineID")
            End Set
        End Property
        ''' <summary>
        ''' This works like OrderUnitTypeIds: it returns a list whether one ID or many were stored
        ''' under "SalesInvoiceLineID".
        ''' </summary>
        Public Property SalesInvoiceLineIds As List(Of Object)
            Get
                Dim f As FilterParameter = GetFilterParameter(ViewTableName, "SalesInvoiceLineID")
                ' Returns an empty list, never Nothing, when no filter exists.
                If f Is Nothing Then Return New List(Of Object)
                Dim codes As New List(Of Object)
                ' A stored list is copied into a new list, and a stored single value becomes a
                ' one-item list.
                If TypeOf f.FieldValue Is IList Then
                    For Each item In DirectCast(f.FieldValue, IList)
                        codes.Add(item)
                    Next
                Else
                    codes.Add(f.FieldValue)
                End If
                Return codes
            End Get
            Set(ByVal values As List(Of Object))
                ' The operator is fixed at "=", and no description is passed.
                SetFilter(ViewTableName, "SalesInvoiceLineID", DbType.Int32, values, "=")
            End Set
        End Property
        ''' <summary>
        ''' The values list is filtered on, while codes only shapes the description.
        ''' </summary>
        Public Sub SetSalesInvoiceLineIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim s As String
            ' Codes {"1","2"} give "Sales Invoice Line = (1, 2)". Nothing or an empty list gives
            ' an empty description.
            If codes IsNot Nothing Then
                s = String.Join(", ", codes)
                If Len(s) > 0 Then
                    s = "Sales Invoice Line = (" & s & ")"
                End If
            Else
                s = String.Empty
            End If
            ' Writes the same key as SalesInvoiceLineIds, with the fixed "=" operator.
            SetFilter(ViewTableName, "SalesInvoiceLineID", DbType.Int32, values, "=", s, "SalesInvoiceLineID")
        End Sub

        ''' <summary>
        ''' Sets the payment terms as a string criterion.
        ''' </summary>
        Public Sub SetPaymentTerms(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentTerms", DbType.String, value, arithOperator, "Payment Terms" & arithOperator & " " & description, "PaymentTerms")
        End Sub
        ''' <summary>
        ''' Shares its key with SetPaymentTerms.
        ''' </summary>
        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PaymentTerms", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the terms text.
                SetFilter(ViewTableName, "PaymentTerms", DbType.String, value, arithOperator, "Payment Terms " & arithOperator & " " & Convert.ToString(value), "PaymentTerms")
            End Set
        End Property


        ''' <summary>
        ''' Sets the variety code with caller-supplied display text.
        ''' </summary>
        Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub
        ''' <summary>
        ''' Shares its key with SetVarietyCode.
        ''' </summary>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the code.
                SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property


        ''' <summary>
        ''' Sets the variety description with caller-supplied display text.
        ''' </summary>
        Public Sub SetVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
        End Sub
        ''' <summary>
        ''' Shares its key with SetVarietyDescription.
        ''' </summary>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description is built from the value.
                SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property


        ''' <summary>
        ''' Sets the product size code as a string under the "ProductSizeCode" key, with the
        ''' caller's description shown in place of the code.
        ''' </summary>
        Public Sub SetProductSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub

#End Region

    End Class

#End Region
#End Region


End Class
