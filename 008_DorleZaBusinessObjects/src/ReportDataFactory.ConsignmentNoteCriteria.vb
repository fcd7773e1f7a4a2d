' Defines typed report filter arguments for delivery-docket and consignment-note data, nested
' inside ReportDataFactory. Both classes inherit FilterArguments and keep no state of their own:
' each accessor stores or reads a filter parameter in the base class through SetFilter and
' GetFilterValue. Each parameter is keyed by a view name and a column name. Most columns have two
' write paths. A Set<Column> method takes a caller-supplied label. A parameterized property builds
' its label from the value. The consignment-note class adds a multi-select despatch list, from/to
' date ranges and dynamic date parameters that all share their column's key.
Option Strict On
Option Explicit On
Option Infer Off

Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

Partial Public Class DeliveryDocketCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Column names as they reach the filter; the accessors below write these same strings as
    ''' literals rather than using the constants, so a renamed column must be changed in both
    ''' places.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const PalletSpaces As String = "PalletSpaces"
        Public Const ChepDocketNumber As String = "ChepDocketNumber"
        ''' <summary>
        ''' Note the value casing "OrderID"/"DespatchID" differs from the constant names; only the
        ''' string value is ever passed on.
        ''' </summary>
        Public Const OrderId As String = "OrderID"
        Public Const OrderTypeId As String = "OrderTypeID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const SourceFacilityCode As String = "SourceFacilityCode"
        Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
        Public Const DestinationCode As String = "DestinationCode"
        Public Const DestinationDescription As String = "DestinationDescription"
        Public Const DestinationStreetNo As String = "DestinationStreetNo"
        Public Const DestinationRoad As String = "DestinationRoad"
        Public Const DestinationSuburb As String = "DestinationSuburb"
        Public Const DestinationTown As String = "DestinationTown"
        Public Const DestinationPostCode As String = "DestinationPostCode"
        Public Const DestinationCountry As String = "DestinationCountry"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        Public Const Quantity As String = "Quantity"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const SourceStreetNo As String = "SourceStreetNo"
        Public Const SourceRoad As String = "SourceRoad"
        Public Const SourceSuburb As String = "SourceSuburb"
        Public Const SourceTown As String = "SourceTown"
        Public Const SourcePostCode As String = "SourcePostCode"
        Public Const SourceCountry As String = "SourceCountry"
    End Class

    ''' <summary>
    ''' Caller supplies the label text; the label is name, operator, a space, then the description,
    ''' so "AU" with description "Australia" and the default "=" gives "Destination Country=
    ''' Australia".
    ''' </summary>
    Public Sub SetDestinationCountry(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "DestinationCountry", DbType.String, value, arithOperator, "Destination Country" & arithOperator & " " & description, "DestinationCountry")
    End Sub

    ''' <summary>
    ''' Being a parameterized property, it can be assigned with an operator, as in
    ''' DestinationCountry("&lt;&gt;") = "NZ"; a plain assignment uses "=". The getter returns
    ''' String.Empty when no filter is stored.
    ''' </summary>
    Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "DestinationCountry", String.Empty)
        End Get
        Set(ByVal value As String)
            ' Here the label comes from the value itself; Convert.ToString turns Nothing into an
            ' empty string, so "NZ" gives "Destination Country = NZ" and Nothing gives
            ' "Destination Country = ".
            Me.SetFilter(ViewTableName, "DestinationCountry", DbType.String, value, arithOperator, "Destination Country " & arithOperator & " " & Convert.ToString(value), "DestinationCountry")
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as the destination fields: string column, label taken from the caller's
    ''' description.
    ''' </summary>
    Public Sub SetPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
    End Sub

    Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            ' An empty string is returned both when no pallet filter exists and when one was set
            ' to "", so callers cannot tell those apart from this getter.
            Return Me.GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
        End Set
    End Property

    ''' <summary>
    ''' Customer product number and description are separate string filters on the same view;
    ''' setting one leaves the other untouched.
    ''' </summary>
    Public Sub SetCustomerProductNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "CustomerProductNumber", DbType.String, value, arithOperator, "Customer Product Number" & arithOperator & " " & description, "CustomerProductNumber")
    End Sub

    Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "CustomerProductNumber", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "CustomerProductNumber", DbType.String, value, arithOperator, "Customer Product Number " & arithOperator & " " & Convert.ToString(value), "CustomerProductNumber")
        End Set
    End Property

    Public Sub SetCustomerProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "CustomerProductDescription", DbType.String, value, arithOperator, "Customer Product Description" & arithOperator & " " & description, "CustomerProductDescription")
    End Sub

    Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "CustomerProductDescription", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "CustomerProductDescription", DbType.String, value, arithOperator, "Customer Product Description " & arithOperator & " " & Convert.ToString(value), "CustomerProductDescription")
        End Set
    End Property

    ''' <summary>
    ''' The value goes in as DbType.Int32, while the label is still free text from the caller.
    ''' </summary>
    Public Sub SetQuantity(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
    End Sub

    Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
        Get
            ' Returns 0 when no quantity filter is stored, so a filter of Quantity = 0 reads the
            ' same as no filter.
            Return Me.GetFilterValue(Of Integer)(ViewTableName, "Quantity", 0)
        End Get
        Set(ByVal value As Integer)
            ' Convert.ToString of an Integer uses the current culture; 12 with ">=" gives
            ' "Quantity >= 12".
            Me.SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
        End Set
    End Property

    ''' <summary>
    ''' Transport company code and description follow the same string pattern, each under its own
    ''' column key.
    ''' </summary>
    Public Sub SetTransportCompanyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "TransportCompanyCode", DbType.String, value, arithOperator, "Transport Company Code" & arithOperator & " " & description, "TransportCompanyCode")
    End Sub

    Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "TransportCompanyCode", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "TransportCompanyCode", DbType.String, value, arithOperator, "Transport Company Code " & arithOperator & " " & Convert.ToString(value), "TransportCompanyCode")
        End Set
    End Property

    Public Sub SetTransportCompanyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator, "Transport Company Description" & arithOperator & " " & description, "TransportCompanyDescription")
    End Sub

    Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "TransportCompanyDescription", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "TransportCompanyDescription", DbType.String, value, arithOperator, "Transport Company Description " & arithOperator & " " & Convert.ToString(value), "TransportCompanyDescription")
        End Set
    End Property

    ''' <summary>
    ''' Vendor number is held as a string, so numeric comparison operators compare text rather than
    ''' numbers in whatever evaluates the filter.
    ''' </summary>
    Public Sub SetVendorNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "VendorNumber", DbType.String, value, arithOperator, "Vendor Number" & arithOperator & " " & description, "VendorNumber")
    End Sub

    Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "VendorNumber", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "VendorNumber", DbType.String, value, arithOperator, "Vendor Number " & arithOperator & " " & Convert.ToString(value), "VendorNumber")
        End Set
    End Property

    ''' <summary>
    ''' Variety code and description, string filters keyed by the class's ViewTableName.
    ''' </summary>
    Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
    End Sub

    Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
        End Set
    End Property

    Public Sub SetVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
    End Sub

    Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
        End Set
    End Property

    ''' <summary>
    ''' Pallet type description and code are independent filters; neither setter writes the other.
    ''' </summary>
    Public Sub SetPalletTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator, "Pallet Type Description" & arithOperator & " " & description, "PalletTypeDescription")
    End Sub

    Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "PalletTypeDescription", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator, "Pallet Type Description " & arithOperator & " " & Convert.ToString(value), "PalletTypeDescription")
        End Set
    End Property

    Public Sub SetPalletTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, "Pallet Type Code" & arithOperator & " " & description, "PalletTypeCode")
    End Sub

    Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "PalletTypeCode", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, "Pallet Type Code " & arithOperator & " " & Convert.ToString(value), "PalletTypeCode")
        End Set
    End Property

    ''' <summary>
    ''' The source address columns (street number, road, suburb, town, post code, country) repeat
    ''' the string pattern used for the destination fields.
    ''' </summary>
    Public Sub SetSourceStreetNo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "SourceStreetNo", DbType.String, value, arithOperator, "Source Street No" & arithOperator & " " & description, "SourceStreetNo")
    End Sub

    Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "SourceStreetNo", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "SourceStreetNo", DbType.String, value, arithOperator, "Source Street No " & arithOperator & " " & Convert.ToString(value), "SourceStreetNo")
        End Set
    End Property

    ''' <summary>
    ''' Road filter on the source address; the label is "Source Road" joined to the operator and the
    ''' caller's description.
    ''' </summary>
    Public Sub SetSourceRoad(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "SourceRoad", DbType.String, value, arithOperator, "Source Road" & arithOperator & " " & description, "SourceRoad")
    End Sub

    Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "SourceRoad", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "SourceRoad", DbType.String, value, arithOperator, "Source Road " & arithOperator & " " & Convert.ToString(value), "SourceRoad")
        End Set
    End Property

    Public Sub SetSourceSuburb(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "SourceSuburb", DbType.String, value, arithOperator, "Source Suburb" & arithOperator & " " & description, "SourceSuburb")
    End Sub

    Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "SourceSuburb", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "SourceSuburb", DbType.String, value, arithOperator, "Source Suburb " & arithOperator & " " & Convert.ToString(value), "SourceSuburb")
        End Set
    End Property

    ''' <summary>
    ''' Town filter; an empty getter result means either no filter or an empty stored value.
    ''' </summary>
    Public Sub SetSourceTown(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "SourceTown", DbType.String, value, arithOperator, "Source Town" & arithOperator & " " & description, "SourceTown")
    End Sub

    Public Property SourceTown(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "SourceTown", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "SourceTown", DbType.String, value, arithOperator, "Source Town " & arithOperator & " " & Convert.ToString(value), "SourceTown")
        End Set
    End Property

    ''' <summary>
    ''' Post code is held as text, so leading zeros survive and comparisons are string comparisons.
    ''' </summary>
    Public Sub SetSourcePostCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "SourcePostCode", DbType.String, value, arithOperator, "Source Post Code" & arithOperator & " " & description, "SourcePostCode")
    End Sub

    Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "SourcePostCode", String.Empty)
        End Get
        Set(ByVal value As String)
            Me.SetFilter(ViewTableName, "SourcePostCode", DbType.String, value, arithOperator, "Source Post Code " & arithOperator & " " & Convert.ToString(value), "SourcePostCode")
        End Set
    End Property

    ''' <summary>
    ''' The last source address field; the column, the parameter name and the label prefix all say
    ''' "SourceCountry"/"Source Country".
    ''' </summary>
    Public Sub SetSourceCountry(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "SourceCountry", DbType.String, value, arithOperator, "Source Country" & arithOperator & " " & description, "SourceCountry")
    End Sub

    Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "SourceCountry", String.Empty)
        End Get
        Set(ByVal value As String)
            ' Label example: "DE" gives "Source Country = DE".
            Me.SetFilter(ViewTableName, "SourceCountry", DbType.String, value, arithOperator, "Source Country " & arithOperator & " " & Convert.ToString(value), "SourceCountry")
        End Set
    End Property

End Class

<DefaultMember("DespatchId")>
Partial Public Class ConsignmentNoteCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Every accessor in this class passes this view name as the table part of the parameter key;
    ''' Despatch_DataSource passes it on to the lookup too.
    ''' </summary>
    Public Const ViewTableName As String = "vw_ConsignmentNote"

    ''' <summary>
    ''' Relies only on the base constructor; no filters are added here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Wraps an existing generic FilterArguments so its parameters can be read through the typed
    ''' accessors below; LoadFromBaseArgs runs only after the base constructor has finished.
    ''' </summary>
    Public Sub New(ByVal args As FilterArguments)

        MyBase.New()

        LoadFromBaseArgs(args)

    End Sub

    ''' <summary>
    ''' Single-despatch filter; the label text is "Despatch" plus operator plus the caller's
    ''' description.
    ''' </summary>
    Public Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch" & arithOperator & " " & description, "DespatchID")
    End Sub

    ''' <summary>
    ''' RadPropertyKey ties the property to the view and the "DespatchID" column, UIHint names the
    ''' "MultiSelectDespatchIds" editor template and DisplayName supplies the "Despatch" caption.
    ''' </summary>
    <RadListFilter(True, 0)>
    <RadPropertyKey(ViewTableName, "DespatchID")>
    <UIHint("MultiSelectDespatchIds")>
    <DisplayName("Despatch")>
    Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            ' Returns 0 when no despatch filter is stored.
            Return Me.GetFilterValue(Of Integer)(ViewTableName, "DespatchID", 0)
        End Get
        Set(value As Integer)
            Me.SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchID")
        End Set
    End Property

    ''' <summary>
    ''' Supplies the rows for the despatch picker; returns Nothing until mSysArgs is set, so bind
    ''' only after that.
    ''' </summary>
    Public ReadOnly Property Despatch_DataSource As DataTable
        Get

            If mSysArgs Is Nothing Then
                Return Nothing
            End If

            ' Hands mSysArgs, this view, the DespatchID column and the "Despatch" label to the
            ' core data helper and returns its table unchanged.
            Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "DespatchID", "Despatch")

        End Get
    End Property

    ''' <summary>
    ''' Shares the "DespatchID" key with DespatchId and SetDespatchIds, so all three read and write
    ''' the same stored parameter.
    ''' </summary>
    Public Property DespatchIds As List(Of Object)
        Get

            ' The lookup uses the view and column only, with no separate parameter name.
            Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "DespatchID")

            If fp Is Nothing Then
                ' Never returns Nothing; an absent filter becomes an empty list.
                Return New List(Of Object)
            End If

            Dim dbl As New List(Of Object)

            ' A multi-select value stored as a list is copied element by element into a new list,
            ' so editing the result does not change the stored value. A scalar, such as 7 set
            ' through DespatchId, becomes the one-item list {7}. A String is not an IList and is
            ' wrapped whole, and a Nothing value becomes a list holding a single Nothing.
            If TypeOf fp.FieldValue Is IList Then
                For Each value As Object In CType(fp.FieldValue, IList)
                    dbl.Add(value)
                Next

            Else
                dbl.Add(fp.FieldValue)
            End If

            Return dbl

        End Get
        Set(ByVal value As List(Of Object))
            ' Uses the short SetFilter overload with a fixed "=" and passes no label, unlike
            ' SetDespatchIds.
            Me.SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, "=")
        End Set
    End Property

    ''' <summary>
    ''' Only values are filtered on; codes serve only to build the human-readable label.
    ''' </summary>
    Public Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))

        Dim display As String

        ' Nothing for codes, or an empty list (which joins to an empty string and fails the Len
        ' check), leaves the label empty. Codes {"D1", "D2"} give "Despatch = (D1, D2)".
        If Not (codes Is Nothing) Then

            display = String.Join(", ", codes)

            If Len(display) > 0 Then
                display = "Despatch = (" & display & ")"
            End If

        Else
            display = String.Empty
        End If

        ' Values are passed as given, Nothing included, and are stored under the DespatchID column
        ' and parameter name.
        Me.SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=", display, "DespatchID")

    End Sub

    ''' <summary>
    ''' Free-text despatch reference filter with the usual label pattern.
    ''' </summary>
    Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref" & arithOperator & " " & description, "DespatchRef")
    End Sub

    Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "DespatchRef", String.Empty)
        End Get
        Set(value As String)
            Me.SetFilter(ViewTableName, "DespatchRef", DbType.String, value, arithOperator, "Despatch Ref " & arithOperator & " " & Convert.ToString(value), "DespatchRef")
        End Set
    End Property

    ''' <summary>
    ''' Single-date filter on DespatchDate with the caller's operator; for ranges use the From/To
    ''' properties or SetDespatchDateDateRange.
    ''' </summary>
    Public Sub SetDespatchDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date" & arithOperator & " " & description, "DespatchDate")
    End Sub

    Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
        Get
            ' Defaults to Date.MinValue, while FromDespatchDate and ToDespatchDate default to
            ' Constants.EmptyDateValue, so test each against its own sentinel.
            Return Me.GetFilterValue(Of Date)(ViewTableName, "DespatchDate", Date.MinValue)
        End Get
        Set(value As Date)
            Me.SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, arithOperator, "Despatch Date " & arithOperator & " " & Convert.ToString(value), "DespatchDate")
        End Set
    End Property

    ''' <summary>
    ''' Asks the base class whether a dynamic parameter is recorded for DespatchDate on this view.
    ''' </summary>
    Public Function HasDynamicDespatchDate() As Boolean
        Return MyBase.HasDynamicParameter(ViewTableName, "DespatchDate")
    End Function

    ''' <summary>
    ''' Exposes the type ID of the dynamic DespatchDate parameter as a string.
    ''' </summary>
    Public Property DespatchDateDynamicParameterTypeID As String
        Get
            Dim dparam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")

            If dparam Is Nothing Then
                ' No dynamic parameter gives an empty string rather than Nothing.
                Return String.Empty
            End If

            Return dparam.DynamicParameterTypeID

        End Get
        Set(value As String)
            ' The assigned value is the dynamic parameter type ID, not a date; it is stored with
            ' DbType.DateTime under the DespatchDate name.
            Me.SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
        End Set
    End Property

    Public Sub SetDespatchDateDateRange(fromDate As Date, toDate As Date)

        ' Sets both bounds in one call with ">=" and "<=" labels; ToShortDateString follows the
        ' current culture, so the label format varies by culture.
        MyBase.SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString(), "Despatch Date <= " & toDate.ToShortDateString())

    End Sub

    ''' <summary>
    ''' Lower bound of the range, kept under the name from GetFromParameterName so it sits apart
    ''' from the plain DespatchDate filter and the upper bound on the same column.
    ''' </summary>
    Public Property FromDespatchDate As Date
        Get
            Return Me.GetFilterValue(Of Date)(ViewTableName, "DespatchDate", MyBase.GetFromParameterName("DespatchDate"), Constants.EmptyDateValue)
        End Get
        Set(value As Date)
            ' The operator is always ">=" here, whatever operator the plain property used.
            Me.SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString(), MyBase.GetFromParameterName("DespatchDate"))
        End Set
    End Property

    ''' <summary>
    ''' Upper bound, stored under the name from GetToParameterName; it reads back
    ''' Constants.EmptyDateValue when unset.
    ''' </summary>
    Public Property ToDespatchDate As Date
        Get
            Return Me.GetFilterValue(Of Date)(ViewTableName, "DespatchDate", MyBase.GetToParameterName("DespatchDate"), Constants.EmptyDateValue)
        End Get
        Set(value As Date)
            ' The operator is always "<="; together with FromDespatchDate this gives an inclusive
            ' range.
            Me.SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString(), MyBase.GetToParameterName("DespatchDate"))
        End Set
    End Property

    ''' <summary>
    ''' Estimated arrival date repeats the despatch-date scheme: a single-date filter, a dynamic
    ''' parameter and from/to bounds on one column.
    ''' </summary>
    Public Sub SetEstimatedArrivalDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date" & arithOperator & " " & description, "EstimatedArrivalDate")
    End Sub

    Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
        Get
            ' Date.MinValue means no single-date filter, separate from the range bounds.
            Return Me.GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", Date.MinValue)
        End Get
        Set(value As Date)
            Me.SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date " & arithOperator & " " & Convert.ToString(value), "EstimatedArrivalDate")
        End Set
    End Property

    Public Function HasDynamicEstimatedArrivalDate() As Boolean
        Return MyBase.HasDynamicParameter(ViewTableName, "EstimatedArrivalDate")
    End Function

    ''' <summary>
    ''' An empty string means no dynamic estimated-arrival parameter is stored.
    ''' </summary>
    Public Property EstimatedArrivalDateDynamicParameterTypeID As String
        Get
            Dim dparam As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "EstimatedArrivalDate")

            If dparam Is Nothing Then
                Return String.Empty
            End If

            Return dparam.DynamicParameterTypeID

        End Get
        Set(value As String)
            ' The value is a dynamic parameter type ID string, stored under the
            ' EstimatedArrivalDate name.
            Me.SetDynamicFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "EstimatedArrivalDate")
        End Set
    End Property

    Public Sub SetEstimatedArrivalDateDateRange(fromDate As Date, toDate As Date)

        ' Writes both range bounds with culture-formatted short-date labels.
        MyBase.SetDateRange(ViewTableName, "EstimatedArrivalDate", fromDate, toDate, "Estimated Arrival Date >= " & fromDate.ToShortDateString(), "Estimated Arrival Date <= " & toDate.ToShortDateString())

    End Sub

    Public Property FromEstimatedArrivalDate As Date
        Get
            ' Reads the lower bound under its derived parameter name, defaulting to
            ' Constants.EmptyDateValue.
            Return Me.GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", MyBase.GetFromParameterName("EstimatedArrivalDate"), Constants.EmptyDateValue)
        End Get
        Set(value As Date)
            ' The operator is always ">=", with a label such as "Estimated Arrival Date >= "
            ' followed by the short date.
            Me.SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, ">=", "Estimated Arrival Date >= " & value.ToShortDateString(), MyBase.GetFromParameterName("EstimatedArrivalDate"))
        End Set
    End Property

    Public Property ToEstimatedArrivalDate As Date
        Get
            ' Reads the upper bound under the name from GetToParameterName.
            Return Me.GetFilterValue(Of Date)(ViewTableName, "EstimatedArrivalDate", MyBase.GetToParameterName("EstimatedArrivalDate"), Constants.EmptyDateValue)
        End Get
        Set(value As Date)
            ' The operator is always "<="; the bound is stored apart from the lower bound on the
            ' same column.
            Me.SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "<=", "Estimated Arrival Date <= " & value.ToShortDateString(), MyBase.GetToParameterName("EstimatedArrivalDate"))
        End Set
    End Property

    ''' <summary>
    ''' CHEP docket number, filtered as a string.
    ''' </summary>
    Public Sub SetChepDocketNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "ChepDocketNumber", DbType.String, value, arithOperator, "Chep Docket Number" & arithOperator & " " & description, "ChepDocketNumber")
    End Sub

    Public Property ChepDocketNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(ViewTableName, "ChepDocketNumber", String.Empty)
        End Get
        Set(value As String)
            Me.SetFilter(ViewTableName, "ChepDocketNumber", DbType.String, value, arithOperator, "Chep Docket Number " & arithOperator & " " & Convert.ToString(value), "ChepDocketNumber")
        End Set
    End Property

    ''' <summary>
    ''' Transport cost goes in as DbType.Decimal, so the value keeps its exact decimal scale.
    ''' </summary>
    Public Sub SetTransportCost(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
        Me.SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator, "Transport Cost" & arithOperator & " " & description, "TransportCost")
    End Sub

    Public Property TransportCost(Optional ByVal arithOperator As String = "=") As Decimal
        Get
            ' Returns Decimal.Zero when unset, so a zero-cost filter reads the same as no filter.
            Return Me.GetFilterValue(Of Decimal)(ViewTableName, "TransportCost", Decimal.Zero)
        End Get
        Set(value As Decimal)
            ' Convert.ToString of a Decimal follows the current culture, so 12.5 may appear as
            ' "12,5" in the label.
            Me.SetFilter(ViewTableName, "TransportCost", DbType.Decimal, value, arithOperator, "Transport Cost " & arithOperator & " " & Convert.ToString(value), "TransportCost")
        End Set
    End Property

End Class

End Class
