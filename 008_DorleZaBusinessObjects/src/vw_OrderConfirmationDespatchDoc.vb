' Reads rows of one database view into a DataTable, narrowed by typed filter arguments. A caller
' fills a FilterArguments object through its setters, and each setter hands SetFilter the view
' name, a column name from FieldNames, a DbType, the value and an operator. The caller then passes
' that object to ListAsDataTable on an instance built with system arguments and a transaction.
' ListAsDataTable turns the filters into where text, joins that text to a fixed column list, and
' runs the command inside the caller's transaction. Result columns are read by position through
' ListAsDataTableColumnIndex, while GetPropertysFieldName turns member names found in filter
' expressions into the same column names. The only state the instance keeps is the system
' arguments and transaction given to the constructor, so it must be constructed with them before
' any query runs.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization

''' <summary>
''' DataContract is applied and no member is marked DataMember, so DataContractSerializer writes
''' none of this class's fields, and a serialized instance carries neither the system arguments nor
''' the transaction.
''' </summary>
<DataContract()>
Public Class vw_OrderConfirmationDespatchDoc

    ''' <summary>
    ''' Every filter in FilterArguments is stored under this key. It is also the view name in both
    ''' SELECT statements, where it carries the dbo. prefix.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OrderConfirmationDespatchDoc"

#Region " public members "

    ''' <summary>
    ''' Maps a property name, as used in a filter expression, to its view column. The result is not
    ''' always the property name: PoNumber gives "PONumber", DespatchId gives "DespatchID" and
    ''' OrderId gives "OrderID". A new column needs a case here as well as a FieldNames constant, or
    ''' filter expressions that use it throw.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Matching uses only the member's name and never checks its declaring type, so a member
        ' named Weight on any type yields "Weight" here. For example, a member named DespatchId
        ' returns "DespatchID", the spelling both SELECT lists use.
        Select Case m.Name
            Case "ShipStreetNum"
                Return FieldNames.ShipStreetNum
            Case "ShipRoad"
                Return FieldNames.ShipRoad
            Case "ShipSuburb"
                Return FieldNames.ShipSuburb
            Case "ShipTown"
                Return FieldNames.ShipTown
            Case "ShipCountry"
                Return FieldNames.ShipCountry
            Case "ShipPostalCode"
                Return FieldNames.ShipPostalCode
            Case "OrderNumber"
                Return FieldNames.OrderNumber
            Case "ShipDate"
                Return FieldNames.ShipDate
            Case "PoNumber"
                Return FieldNames.PoNumber
            Case "TraderCode"
                Return FieldNames.TraderCode
            Case "TraderDescription"
                Return FieldNames.TraderDescription
            Case "DeliveryDate"
                Return FieldNames.DeliveryDate
            Case "CarrierCode"
                Return FieldNames.CarrierCode
            Case "CarrierDescription"
                Return FieldNames.CarrierDescription
            Case "ShipperCode"
                Return FieldNames.ShipperCode
            Case "ShipperDescription"
                Return FieldNames.ShipperDescription
            Case "WhrseCode"
                Return FieldNames.WhrseCode
            Case "WhrseDescription"
                Return FieldNames.WhrseDescription
            Case "Phone"
                Return FieldNames.Phone
            Case "TransportTemp"
                Return FieldNames.TransportTemp
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "BrandCode"
                Return FieldNames.BrandCode
            Case "ProductOf"
                Return FieldNames.ProductOf
            Case "CarrierConfirmationComments"
                Return FieldNames.CarrierConfirmationComments
            Case "WhrseStreetNum"
                Return FieldNames.WhrseStreetNum
            Case "WhrseRoad"
                Return FieldNames.WhrseRoad
            Case "WhrseSuburb"
                Return FieldNames.WhrseSuburb
            Case "WhrseCity"
                Return FieldNames.WhrseCity
            Case "WhrseCountry"
                Return FieldNames.WhrseCountry
            Case "WhrsePostalCode"
                Return FieldNames.WhrsePostalCode
            Case "CustomerCode"
                Return FieldNames.CustomerCode
            Case "CustomerDescription"
                Return FieldNames.CustomerDescription
            Case "DespatchRef"
                Return FieldNames.DespatchRef
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case "PricePerUnit"
                Return FieldNames.PricePerUnit
            Case "DeliveryDocketNumber"
                Return FieldNames.DeliveryDocketNumber
            Case "PaymentTerms"
                Return FieldNames.PaymentTerms
            Case "Quantity"
                Return FieldNames.Quantity
            Case "OrderDate"
                Return FieldNames.OrderDate
            Case "PickTicketComments"
                Return FieldNames.PickTicketComments
            Case "PaymentMethodDescription"
                Return FieldNames.PaymentMethodDescription
            Case "OrderId"
                Return FieldNames.OrderId
            Case "Weight"
                ' Weight is the last of the 43 mapped names. The cases run in the same order as
                ' ToArray and the FieldNames constants, which makes a missing case easier to spot
                ' when a column is added.
                Return FieldNames.Weight
            ' Any member not listed above ends here, including DespatchIds, OrderIds and
            ' TableName, so none of them can appear in a filter expression.
            Case Else
                ' The exception type here is NotSupportedException, not the plain Exception that
                ' ListAsDataTable rethrows. A caller can therefore catch this type to tell an
                ' unmapped member apart from a failed query.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name, which for this class equals TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType returns the runtime type, so on a subclass this gives the subclass's name, not
        ' TABLE_NAME. The class is not NotInheritable, so that case is possible.
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' This is the bare view name without the dbo. prefix, the same string the filter
            ' setters use as their key.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Typed filter builder for this view. Each setter records a value under TABLE_NAME and the
    ''' column named in FieldNames, with arithOperator defaulting to "=". Each getter passes
    ''' GetFilterValue a fallback of the property's own type: "", DateTime.MinValue, 0 or
    ''' Decimal.Zero.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Only the base constructor runs, and this class adds no starting filters of its own,
            ' so a new instance carries only what the base sets up.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The view name in RadPropertyKey is a literal string rather than TABLE_NAME, so renaming
        ''' the view means changing this literal as well. Among the filter properties, only
        ''' ShipStreetNum carries this attribute pair.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey("vw_OrderConfirmationDespatchDoc", "ShipStreetNum")>
        Public Overloads Property ShipStreetNum(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter ignores arithOperator, so reading a filter back returns only the
                ' value and not the operator it was set with.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipStreetNum, "")
            End Get
            Set(ByVal Value As String)
                ' String filters are sent as DbType.AnsiString, a non-Unicode parameter type.
                ' Every other string property in this class uses the same type.
                Me.SetFilter(TABLE_NAME, FieldNames.ShipStreetNum, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The operator is an optional parameter. For example, args.ShipRoad = "X" filters with
        ''' "=", while args.ShipRoad("&lt;&gt;") = "X" hands "&lt;&gt;" to SetFilter as written.
        ''' Nothing in this class checks the operator text.
        ''' </summary>
        Public Overloads Property ShipRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipRoad, "")
            End Get
            Set(ByVal Value As String)
                ' A Nothing string is passed to SetFilter as is, because this class does no
                ' trimming, empty check or null check on the value.
                Me.SetFilter(TABLE_NAME, FieldNames.ShipRoad, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property ShipSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipSuburb, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ShipSuburb, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ShipTown is the shipping side's town column. The warehouse side names its matching
        ''' column WhrseCity, so the two address groups do not share names one for one.
        ''' </summary>
        Public Overloads Property ShipTown(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipTown, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ShipTown, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property ShipCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipCountry, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ShipCountry, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Postal codes are typed String and sent as AnsiString, so a value such as "0123" keeps
        ''' its leading zero instead of becoming the number 123.
        ''' </summary>
        Public Overloads Property ShipPostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipPostalCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ShipPostalCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' OrderNumber is a text filter on its own column, separate from the integer OrderId filter
        ''' on OrderID. Setting one leaves the other untouched.
        ''' </summary>
        Public Overloads Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property ShipDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime is a value type, so this getter returns DateTime.MinValue rather than
                ' Nothing when it falls back, and a caller checks for that value rather than for
                ' Nothing.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ShipDate, DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                ' This setter and ShipDateRangeSet both key on TABLE_NAME and FieldNames.ShipDate.
                ' This class does nothing to keep the two apart on one instance, so using both
                ' depends on how the base class stores them.
                Me.SetFilter(TABLE_NAME, FieldNames.ShipDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a range on the ShipDate column, the same column the ShipDate property filters. It
        ''' goes through SetDateRange rather than SetFilter and takes no operator.
        ''' </summary>
        Public Overloads Sub ShipDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' fromDate and toDate are passed in that order with no check here that fromDate comes
            ' first. The same holds for DeliveryDateRangeSet and OrderDateRangeSet.
            Me.SetDateRange(TABLE_NAME, FieldNames.ShipDate, fromDate, toDate)
        End Sub

        Public Overloads Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(ByVal Value As String)
                ' FieldNames.PoNumber holds "PONumber", so the filter is keyed by the column's
                ' spelling and not by this property's name.
                Me.SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property TraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TraderCode, "")
            End Get
            Set(ByVal Value As String)
                ' TraderCode and TraderDescription go to SetFilter as two separate entries on two
                ' columns. This class does not tie one to the other.
                Me.SetFilter(TABLE_NAME, FieldNames.TraderCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property TraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TraderDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.TraderDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeliveryDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeliveryDate, DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                ' Date filters, namely ShipDate, DeliveryDate and OrderDate, all use
                ' DbType.DateTime, so the time part of Value goes to SetFilter along with the
                ' date.
                Me.SetFilter(TABLE_NAME, FieldNames.DeliveryDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range counterpart of DeliveryDate, on the same DeliveryDate column.
        ''' </summary>
        Public Overloads Sub DeliveryDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(TABLE_NAME, FieldNames.DeliveryDate, fromDate, toDate)
        End Sub

        Public Overloads Property CarrierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CarrierCode, "")
            End Get
            Set(ByVal Value As String)
                ' CarrierCode and ShipperCode are different columns, so a filter set on the
                ' carrier code does not touch the shipper code, and the same holds for the two
                ' description columns.
                Me.SetFilter(TABLE_NAME, FieldNames.CarrierCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property CarrierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CarrierDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.CarrierDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property ShipperCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipperCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ShipperCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property ShipperDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ShipperDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ShipperDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property WhrseCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseCode, "")
            End Get
            Set(ByVal Value As String)
                ' Warehouse code and description filter the warehouse columns directly. The
                ' warehouse address filters that follow are separate entries on their own columns.
                Me.SetFilter(TABLE_NAME, FieldNames.WhrseCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property WhrseDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.WhrseDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property Phone(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Phone, "")
            End Get
            Set(ByVal Value As String)
                ' Phone is typed String, so any spaces, dashes or brackets in Value are part of
                ' the text passed to SetFilter.
                Me.SetFilter(TABLE_NAME, FieldNames.Phone, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property TransportTemp(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TransportTemp, "")
            End Get
            Set(ByVal Value As String)
                ' TransportTemp is typed String and sent as AnsiString, so a reading such as "4"
                ' goes to SetFilter as text, not as a number.
                Me.SetFilter(TABLE_NAME, FieldNames.TransportTemp, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandCode, "")
            End Get
            Set(ByVal Value As String)
                ' BrandCode filters only the brand column, and ProductOf and ProductDescription
                ' are separate text columns with their own filters.
                Me.SetFilter(TABLE_NAME, FieldNames.BrandCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProductOf(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductOf, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ProductOf, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property CarrierConfirmationComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CarrierConfirmationComments, "")
            End Get
            Set(ByVal Value As String)
                ' The comment columns hold free text and are filtered as AnsiString like the other
                ' strings, with the operator passed through unchanged.
                Me.SetFilter(TABLE_NAME, FieldNames.CarrierConfirmationComments, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property WhrseStreetNum(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseStreetNum, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.WhrseStreetNum, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property WhrseRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseRoad, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.WhrseRoad, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property WhrseSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseSuburb, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.WhrseSuburb, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The warehouse city column is WhrseCity, while the shipping side calls its matching
        ''' column ShipTown, so code that copies one address group onto the other has to map these
        ''' two by hand.
        ''' </summary>
        Public Overloads Property WhrseCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseCity, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.WhrseCity, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property WhrseCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrseCountry, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.WhrseCountry, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property WhrsePostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WhrsePostalCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.WhrsePostalCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(ByVal Value As String)
                ' The customer code and description are separate filter entries on the
                ' CustomerCode and CustomerDescription columns.
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, "")
            End Get
            Set(ByVal Value As String)
                ' DespatchRef is a text column and is separate from the integer DespatchId on
                ' DespatchID, so a reference string cannot be used to filter by the numeric key.
                Me.SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter falls back to 0, so reading 0 back does not show whether a DespatchId
                ' filter was ever set to 0 or left unset, if GetFilterValue returns the fallback
                ' for a missing entry.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal Value As Integer)
                ' Integer filters are sent as DbType.Int32. The getter falls back to 0.
                Me.SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a filter on the same DespatchID column as DespatchId, taking a list of values
        ''' instead of one. There is no getter, so the list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' Unlike DespatchId, this call passes the list itself as the value plus two
                ' trailing arguments, both the literal "DespatchIds". Renaming this property does
                ' not change those literals. An empty list or Nothing is passed on unchecked.
                Me.SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, Value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Overloads Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' A Decimal fallback of zero is returned when the getter falls back. A
                ' PricePerUnit filter really set to 0 reads back the same way.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PricePerUnit, Decimal.Zero)
            End Get
            Set(ByVal Value As Decimal)
                ' Decimal filters (PricePerUnit, Quantity, Weight) are sent as DbType.Decimal. The
                ' getters fall back to Decimal.Zero.
                Me.SetFilter(TABLE_NAME, FieldNames.PricePerUnit, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DeliveryDocketNumber is typed String, not Integer, so docket numbers are compared as
        ''' text by whatever builds the where clause from this entry.
        ''' </summary>
        Public Overloads Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DeliveryDocketNumber, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.DeliveryDocketNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PaymentTerms is free text sent as AnsiString, and PaymentMethodDescription is a separate
        ''' column with its own filter.
        ''' </summary>
        Public Overloads Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentTerms, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.PaymentTerms, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, Decimal.Zero)
            End Get
            Set(ByVal Value As Decimal)
                ' Quantity is Decimal, so a fractional value such as 2.5 can be set. It is sent as
                ' DbType.Decimal with the given operator.
                Me.SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.OrderDate, DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                ' OrderDate takes a single value and operator. OrderDateRangeSet sets a from and
                ' to pair on the same column instead.
                Me.SetFilter(TABLE_NAME, FieldNames.OrderDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range counterpart of OrderDate, on the same OrderDate column.
        ''' </summary>
        Public Overloads Sub OrderDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' The range goes through SetDateRange on FieldNames.OrderDate, the same key as the
            ' OrderDate property setter.
            Me.SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
        End Sub

        Public Overloads Property PickTicketComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickTicketComments, "")
            End Get
            Set(ByVal Value As String)
                ' PickTicketComments is a free text column filtered as AnsiString. It is separate
                ' from CarrierConfirmationComments.
                Me.SetFilter(TABLE_NAME, FieldNames.PickTicketComments, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property PaymentMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PaymentMethodDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.PaymentMethodDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Overloads Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The fallback is 0, as for DespatchId. The getter returns an Integer, never
                ' Nothing.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(ByVal Value As Integer)
                ' OrderId keys on FieldNames.OrderId, whose value is "OrderID", so the filter uses
                ' the column's casing.
                Me.SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the OrderId filter, on the same OrderID column. It is write-only, so the
        ''' list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' This call passes the list as the value with two trailing "OrderIds" literals, on
                ' the same key as the single-value OrderId setter. The list is not copied or
                ' checked here.
                Me.SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, Value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Overloads Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, Decimal.Zero)
            End Get
            Set(ByVal Value As Decimal)
                ' Weight is the last filter property and the last column before
                ' EstimatedArrivalDate in the ListAsDataTable query.
                Me.SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names of the view as written in the SQL. A constant's value may differ in casing from
    ''' its own name, as with PoNumber, DespatchId and OrderId.
    ''' </summary>
    Public Class FieldNames


        ''' <summary>
        ''' Both SELECT strings spell their column names out literally and are not built from these
        ''' constants. Renaming a column therefore means editing these constants, the SELECT strings
        ''' and GetPropertysFieldName.
        ''' </summary>
        Public Const ShipStreetNum As String = "ShipStreetNum"
        Public Const ShipRoad As String = "ShipRoad"
        Public Const ShipSuburb As String = "ShipSuburb"
        Public Const ShipTown As String = "ShipTown"
        Public Const ShipCountry As String = "ShipCountry"
        Public Const ShipPostalCode As String = "ShipPostalCode"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const ShipDate As String = "ShipDate"
        Public Const PoNumber As String = "PONumber"
        Public Const TraderCode As String = "TraderCode"
        Public Const TraderDescription As String = "TraderDescription"
        Public Const DeliveryDate As String = "DeliveryDate"
        Public Const CarrierCode As String = "CarrierCode"
        Public Const CarrierDescription As String = "CarrierDescription"
        Public Const ShipperCode As String = "ShipperCode"
        Public Const ShipperDescription As String = "ShipperDescription"
        Public Const WhrseCode As String = "WhrseCode"
        Public Const WhrseDescription As String = "WhrseDescription"
        Public Const Phone As String = "Phone"
        Public Const TransportTemp As String = "TransportTemp"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const BrandCode As String = "BrandCode"
        Public Const ProductOf As String = "ProductOf"
        Public Const CarrierConfirmationComments As String = "CarrierConfirmationComments"
        Public Const WhrseStreetNum As String = "WhrseStreetNum"
        Public Const WhrseRoad As String = "WhrseRoad"
        Public Const WhrseSuburb As String = "WhrseSuburb"
        ''' <summary>
        ''' The city-level column is WhrseCity here but ShipTown on the shipping side. Code that
        ''' pairs the two address groups cannot rely on matching names.
        ''' </summary>
        Public Const WhrseCity As String = "WhrseCity"
        Public Const WhrseCountry As String = "WhrseCountry"
        Public Const WhrsePostalCode As String = "WhrsePostalCode"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchId As String = "DespatchID"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const Quantity As String = "Quantity"
        Public Const OrderDate As String = "OrderDate"
        Public Const PickTicketComments As String = "PickTicketComments"
        Public Const PaymentMethodDescription As String = "PaymentMethodDescription"
        Public Const OrderId As String = "OrderID"
        Public Const Weight As String = "Weight"

        ''' <summary>
        ''' The array literal creates a new array on each call, so changes a caller makes to the
        ''' returned array do not affect later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Holds the same 43 names in the same order as OpenRecordSelect and
            ' ListAsDataTableColumnIndex. EstimatedArrivalDate is not included.
            Return {ShipStreetNum, ShipRoad, ShipSuburb, ShipTown, ShipCountry, ShipPostalCode, OrderNumber, ShipDate, PoNumber, TraderCode, TraderDescription, DeliveryDate, CarrierCode, CarrierDescription, ShipperCode, ShipperDescription, WhrseCode, WhrseDescription, Phone, TransportTemp, ProductDescription, BrandCode, ProductOf, CarrierConfirmationComments, WhrseStreetNum, WhrseRoad, WhrseSuburb, WhrseCity, WhrseCountry, WhrsePostalCode, CustomerCode, CustomerDescription, DespatchRef, DespatchId, PricePerUnit, DeliveryDocketNumber, PaymentTerms, Quantity, OrderDate, PickTicketComments, PaymentMethodDescription, OrderId, Weight}
        End Function

        ''' <summary>
        ''' Unqualified column list in the same order as ToArray. Unlike the query in
        ''' ListAsDataTable, it leaves out EstimatedArrivalDate, so it yields 43 columns rather than
        ''' 44.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ShipStreetNum, ShipRoad, ShipSuburb, ShipTown, ShipCountry, ShipPostalCode, OrderNumber, ShipDate, PONumber, TraderCode, TraderDescription, DeliveryDate, CarrierCode, CarrierDescription, ShipperCode, ShipperDescription, WhrseCode, WhrseDescription, Phone, TransportTemp, ProductDescription, BrandCode, ProductOf, CarrierConfirmationComments, WhrseStreetNum, WhrseRoad, WhrseSuburb, WhrseCity, WhrseCountry, WhrsePostalCode, CustomerCode, CustomerDescription, DespatchRef, DespatchID, PricePerUnit, DeliveryDocketNumber, PaymentTerms, Quantity, OrderDate, PickTicketComments, PaymentMethodDescription, OrderID, Weight FROM dbo.vw_OrderConfirmationDespatchDoc"

    End Class

    ''' <summary>
    ''' The values are column positions in the DataTable returned by ListAsDataTable. Each member
    ''' must equal its column's position in that SELECT list. For example, Weight = 42 because it is
    ''' the 43rd column selected. Reorder this enum, ToArray and both SELECT lists together.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Each value is written out explicitly, so moving a member's line does not change its
        ''' number. Only editing the number does, and it must then still match the column's place in
        ''' the SELECT list.
        ''' </summary>
        ShipStreetNum = 0
        ShipRoad = 1
        ShipSuburb = 2
        ShipTown = 3
        ShipCountry = 4
        ShipPostalCode = 5
        OrderNumber = 6
        ShipDate = 7
        PoNumber = 8
        TraderCode = 9
        TraderDescription = 10
        DeliveryDate = 11
        CarrierCode = 12
        CarrierDescription = 13
        ShipperCode = 14
        ShipperDescription = 15
        WhrseCode = 16
        WhrseDescription = 17
        Phone = 18
        TransportTemp = 19
        ProductDescription = 20
        BrandCode = 21
        ProductOf = 22
        CarrierConfirmationComments = 23
        WhrseStreetNum = 24
        WhrseRoad = 25
        WhrseSuburb = 26
        WhrseCity = 27
        WhrseCountry = 28
        WhrsePostalCode = 29
        CustomerCode = 30
        CustomerDescription = 31
        DespatchRef = 32
        ''' <summary>
        ''' For example, row(ListAsDataTableColumnIndex.DespatchId) reads index 33, which in the
        ''' ListAsDataTable query is the DespatchID column, the 34th selected.
        ''' </summary>
        DespatchId = 33
        PricePerUnit = 34
        DeliveryDocketNumber = 35
        PaymentTerms = 36
        Quantity = 37
        OrderDate = 38
        PickTicketComments = 39
        PaymentMethodDescription = 40
        OrderId = 41
        ''' <summary>
        ''' A member for EstimatedArrivalDate would take 43, its current place in the
        ''' ListAsDataTable query. No such member exists, so that column can only be read by name or
        ''' by the number itself.
        ''' </summary>
        Weight = 42
    End Enum

#End Region


#Region " Overrides to support the ListAsDataTable "

    ''' <summary>
    ''' Returns the rows of the view that match filterArgs, with the 44 columns listed in selectSql.
    ''' Any failure reaches the caller as a plain Exception.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' filterCriteria and sortExpression stay empty in this method, so CreateCommand gets no
        ' extra criteria or sort from here; all filtering comes through filterArgs and the where
        ' text built from it.
        Dim filterCriteria, sortExpression, whereClause As String
        filterCriteria = String.Empty
        sortExpression = String.Empty

        ' The columns follow the order of ListAsDataTableColumnIndex, so positions 0 to 42 match
        ' the enum. EstimatedArrivalDate is selected last, at index 43. It has no enum member, no
        ' FieldNames constant, no filter property and no case in GetPropertysFieldName, so through
        ' this class it can be read from the result but not filtered on. Inserting a column
        ' anywhere before Weight shifts every later index and breaks lookups by the enum.
        Dim selectSql As String = "SELECT  dbo.vw_OrderConfirmationDespatchDoc.ShipStreetNum, dbo.vw_OrderConfirmationDespatchDoc.ShipRoad, dbo.vw_OrderConfirmationDespatchDoc.ShipSuburb, dbo.vw_OrderConfirmationDespatchDoc.ShipTown, dbo.vw_OrderConfirmationDespatchDoc.ShipCountry, dbo.vw_OrderConfirmationDespatchDoc.ShipPostalCode, dbo.vw_OrderConfirmationDespatchDoc.OrderNumber, dbo.vw_OrderConfirmationDespatchDoc.ShipDate, dbo.vw_OrderConfirmationDespatchDoc.PONumber, dbo.vw_OrderConfirmationDespatchDoc.TraderCode, dbo.vw_OrderConfirmationDespatchDoc.TraderDescription, dbo.vw_OrderConfirmationDespatchDoc.DeliveryDate, dbo.vw_OrderConfirmationDespatchDoc.CarrierCode, dbo.vw_OrderConfirmationDespatchDoc.CarrierDescription, dbo.vw_OrderConfirmationDespatchDoc.ShipperCode, dbo.vw_OrderConfirmationDespatchDoc.ShipperDescription, dbo.vw_OrderConfirmationDespatchDoc.WhrseCode, dbo.vw_OrderConfirmationDespatchDoc.WhrseDescription, dbo.vw_OrderConfirmationDespatchDoc.Phone, dbo.vw_OrderConfirmationDespatchDoc.TransportTemp, dbo.vw_OrderConfirmationDespatchDoc.ProductDescription, dbo.vw_OrderConfirmationDespatchDoc.BrandCode, dbo.vw_OrderConfirmationDespatchDoc.ProductOf, dbo.vw_OrderConfirmationDespatchDoc.CarrierConfirmationComments, dbo.vw_OrderConfirmationDespatchDoc.WhrseStreetNum, dbo.vw_OrderConfirmationDespatchDoc.WhrseRoad, dbo.vw_OrderConfirmationDespatchDoc.WhrseSuburb, dbo.vw_OrderConfirmationDespatchDoc.WhrseCity, dbo.vw_OrderConfirmationDespatchDoc.WhrseCountry, dbo.vw_OrderConfirmationDespatchDoc.WhrsePostalCode, dbo.vw_OrderConfirmationDespatchDoc.CustomerCode, dbo.vw_OrderConfirmationDespatchDoc.CustomerDescription, dbo.vw_OrderConfirmationDespatchDoc.DespatchRef, dbo.vw_OrderConfirmationDespatchDoc.DespatchID, dbo.vw_OrderConfirmationDespatchDoc.PricePerUnit, dbo.vw_OrderConfirmationDespatchDoc.DeliveryDocketNumber, dbo.vw_OrderConfirmationDespatchDoc.PaymentTerms, dbo.vw_OrderConfirmationDespatchDoc.Quantity, dbo.vw_OrderConfirmationDespatchDoc.OrderDate, dbo.vw_OrderConfirmationDespatchDoc.PickTicketComments, dbo.vw_OrderConfirmationDespatchDoc.PaymentMethodDescription, dbo.vw_OrderConfirmationDespatchDoc.OrderID, dbo.vw_OrderConfirmationDespatchDoc.Weight, dbo.vw_OrderConfirmationDespatchDoc.EstimatedArrivalDate FROM dbo.vw_OrderConfirmationDespatchDoc"

        ' The where text is built before the Try, so an exception raised while building it is not
        ' rewrapped by the Catch below. It reaches the caller with its own type and stack trace.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The Try covers both creating the command and running it. A failure in either step is
        ' rethrown as a plain Exception with only the message kept.
        Try
            ' dt is declared outside the Using block so the table it holds is still there to
            ' return after the command is disposed.
            Dim dt As DataTable
            ' The command is disposed when the Using block ends, before dt is returned. Every
            ' query runs with the ISystemArguments and DbTransaction given to the constructor.
            Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSql, whereClause, filterCriteria, sortExpression)
                ' ExecuteDataTable runs the command under the stored transaction. If the
                ' constructor was given Nothing for the transaction, Nothing is what is passed
                ' here.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using

            ' The table is returned only after the command has been disposed, and it holds up to
            ' 44 columns in the order of selectSql.
            Return dt
        Catch ex As Exception
            ' Callers only receive a plain Exception carrying the message text. The original
            ' exception type and stack trace are not passed on, so a catch block cannot tell a
            ' database error from other failures by type.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' The transaction is kept and passed to every command this instance creates. Nothing in this
    ''' class commits, rolls back or disposes it.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' Neither argument is checked for Nothing here. A Nothing value shows up only later, when
        ' ListAsDataTable passes it on.
        mSysArgs = sysArgs
        ' The stored transaction is shared by every query this instance runs, so all of them join
        ' whatever the caller commits or rolls back.
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' These fields are assigned only in the constructor within this class, but they are not
    ''' ReadOnly, so the compiler does not stop them being reassigned later.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

End Class
