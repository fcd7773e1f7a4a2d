' Typed filter criteria for report queries. Each Set method or parameterised property turns one
' typed value into a SetFilter call against ViewTableName, passing the column, a DbType, a
' comparison operator, a readable summary line and a parameter name. Getters read the same view
' and column back through GetFilterValue, with a fallback that depends on the type. ID fields also
' offer list forms that copy or wrap the stored value. Date fields add inclusive from/to bounds
' under separate parameter names, plus dynamic-date parameters. FieldNames keeps the column names
' as constants so that attributes such as RadPropertyKey can refer to them at compile time.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports RC = DorleZa.RegistryWrappers

Imports System.ServiceModel
Imports System.Web
Imports System.Windows.Forms
Imports DorleZa.Interfaces
Imports System.Data
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class ReportDataFactory
    Implements IReportDataFactory


	Partial Public Class ConsignmentNoteCriteriaArguments
		Inherits FilterArguments


        ''' <summary>
        ''' The description is joined straight onto the operator with no space before it. With
        ''' "&lt;&gt;" and "Chep" the summary reads "Pallet Type Description&lt;&gt; Chep", unlike
        ''' the property setter below, which puts a space on each side of the operator.
        ''' </summary>
        Public Sub SetPalletTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' The last argument is the parameter name. Using the column name here means this call
            ' and the PalletTypeDescription property address the same parameter, so whichever runs
            ' last decides the filter.
            SetFilter(ViewTableName, _
             FieldNames.PalletTypeDescription, _
             DbType.String, _
             value,  _
             arithOperator,  _
               "Pallet Type Description" & arithOperator & " " & description, _
               FieldNames.PalletTypeDescription)

        End Sub

        ''' <summary>
        ''' VB parameterised property. The operator is chosen per assignment, as in
        ''' x.PalletTypeDescription("&gt;") = "A". The getter ignores the operator and only reads
        ''' the stored value.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.PalletTypeDescription)> _
        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback handed to GetFilterValue, so a caller reading an
                ' empty string cannot tell an empty filter value apart from the fallback.
                Return GetFilterValue(Of String)(ViewTableName, _
                    FieldNames.PalletTypeDescription, _
                    String.Empty)

            End Get

            Set(ByVal value As String)
                ' The summary is built from the value itself, with no separate description. A
                ' Nothing string concatenates as empty, which gives "Pallet Type Description = ".
                SetFilter(ViewTableName, _
                    FieldNames.PalletTypeDescription, _
                    DbType.String, _
                    value, _
                    arithOperator, _
                    "Pallet Type Description " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.PalletTypeDescription)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as SetPalletTypeDescription. The value goes to the filter and the
        ''' description goes only to the summary text, so the two can differ, such as a key value
        ''' with a friendly label.
        ''' </summary>
        Public Sub SetPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.PalletNumber, _
             DbType.String, _
             value,  _
             arithOperator,  _
               "Pallet Number" & arithOperator & " " & description, _
               FieldNames.PalletNumber)

        End Sub

        ''' <summary>
        ''' Reads and writes the same view/column slot as SetPalletNumber, using DbType.String
        ''' whatever the content of the number.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.PalletNumber)> _
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, _
                    FieldNames.PalletNumber, _
                    String.Empty)

            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, _
                    FieldNames.PalletNumber, _
                    DbType.String, _
                    value, _
                    arithOperator, _
                    "Pallet Number " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.PalletNumber)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter sent as DbType.Decimal. Only the free-text description appears in the
        ''' summary, so callers control how the weight is formatted there.
        ''' </summary>
        Public Sub SetNettWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.NettWeight, _
             DbType.Decimal, _
             value,  _
             arithOperator,  _
               "Nett Weight" & arithOperator & " " & description, _
               FieldNames.NettWeight)

        End Sub

        ''' <summary>
        ''' The setter formats the value with Convert.ToString, which uses the current culture. The
        ''' decimal separator in the summary therefore follows the thread's culture settings.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.NettWeight)> _
        Public Property NettWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' 0 is the fallback given to GetFilterValue. Where a weight of 0 is a real filter
                ' value, the returned number alone does not show whether a filter was set.
                Return GetFilterValue(Of Decimal)(ViewTableName, _
                    FieldNames.NettWeight, _
                    0)

            End Get

            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, _
                    FieldNames.NettWeight, _
                    DbType.Decimal, _
                    value, _
                    arithOperator, _
                    "Nett Weight " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.NettWeight)
            End Set
        End Property

        ''' <summary>
        ''' Integer filters are passed as DbType.Int32. Any operator text the base class accepts,
        ''' such as "&gt;=", is passed through unchanged.
        ''' </summary>
        Public Sub SetQuantity(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.Quantity, _
             DbType.Int32, _
             value,  _
             arithOperator,  _
               "Quantity" & arithOperator & " " & description, _
               FieldNames.Quantity)

        End Sub

        ''' <summary>
        ''' Setting Quantity("&gt;") = 5 produces the summary "Quantity &gt; 5". The getter returns
        ''' the stored value regardless of the operator argument.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.Quantity)> _
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, _
                    FieldNames.Quantity, _
                    0)

            End Get

            Set(ByVal value As Integer)
                SetFilter(ViewTableName, _
                    FieldNames.Quantity, _
                    DbType.Int32, _
                    value, _
                    arithOperator, _
                    "Quantity " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.Quantity)
            End Set
        End Property

        ''' <summary>
        ''' Same shape as SetNettWeight, but for the TotalWeight column of the view.
        ''' </summary>
        Public Sub SetTotalWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.TotalWeight, _
             DbType.Decimal, _
             value,  _
             arithOperator,  _
               "Total Weight" & arithOperator & " " & description, _
               FieldNames.TotalWeight)

        End Sub

        ''' <summary>
        ''' Reads TotalWeight with the fallback 0. The setter writes through the same parameter name
        ''' used by SetTotalWeight.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.TotalWeight)> _
        Public Property TotalWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, _
                    FieldNames.TotalWeight, _
                    0)

            End Get

            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, _
                    FieldNames.TotalWeight, _
                    DbType.Decimal, _
                    value, _
                    arithOperator, _
                    "Total Weight " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.TotalWeight)
            End Set
        End Property

        ''' <summary>
        ''' Integer count filter. The description, not the number, is what the summary shows.
        ''' </summary>
        Public Sub SetTotalPallets(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.TotalPallets, _
             DbType.Int32, _
             value,  _
             arithOperator,  _
               "Total Pallets" & arithOperator & " " & description, _
               FieldNames.TotalPallets)

        End Sub

        ''' <summary>
        ''' Setting TotalPallets("&lt;=") = 20 stores 20 with "&lt;=" and records the summary "Total
        ''' Pallets &lt;= 20".
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.TotalPallets)> _
        Public Property TotalPallets(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, _
                    FieldNames.TotalPallets, _
                    0)

            End Get

            Set(ByVal value As Integer)
                SetFilter(ViewTableName, _
                    FieldNames.TotalPallets, _
                    DbType.Int32, _
                    value, _
                    arithOperator, _
                    "Total Pallets " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.TotalPallets)
            End Set
        End Property

        ''' <summary>
        ''' Weight uses its own column, separate from NettWeight and TotalWeight. Filtering on one
        ''' leaves the other two unchanged.
        ''' </summary>
        Public Sub SetWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.Weight, _
             DbType.Decimal, _
             value,  _
             arithOperator,  _
               "Weight" & arithOperator & " " & description, _
               FieldNames.Weight)

        End Sub

        ''' <summary>
        ''' Decimal round trip through GetFilterValue(Of Decimal). The fallback 0 is converted to
        ''' Decimal on the way out.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.Weight)> _
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, _
                    FieldNames.Weight, _
                    0)

            End Get

            Set(ByVal value As Decimal)
                ' The parameter name equals the column name, just as in SetWeight, so both entry
                ' points share one parameter.
                SetFilter(ViewTableName, _
                    FieldNames.Weight, _
                    DbType.Decimal, _
                    value, _
                    arithOperator, _
                    "Weight " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.Weight)
            End Set
        End Property


        ''' <summary>
        ''' Column names in the view, as constants. They must be Const, not ReadOnly fields, because
        ''' RadPropertyKey attributes take them as compile-time arguments. The string values, not
        ''' the member names, must match the view's columns exactly.
        ''' </summary>
        Public Class FieldNames

            ''' <summary>
            ''' The member name and the column text differ in case: DespatchId maps to "DespatchID".
            ''' Queries and attributes use the string value.
            ''' </summary>
            Public Const DespatchId As String = "DespatchID"

            Public Const DespatchRef As String = "DespatchRef"

            Public Const DespatchDate As String = "DespatchDate"

            Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"

            Public Const ChepDocketNumber As String = "ChepDocketNumber"

            Public Const TransportCost As String = "TransportCost"

            Public Const PalletSpaces As String = "PalletSpaces"

            Public Const SpecialInstructions As String = "SpecialInstructions"

            Public Const Truck As String = "Truck"

            Public Const Driver As String = "Driver"

            Public Const ChargeableFreight As String = "ChargeableFreight"

            Public Const TransportCompanyCode As String = "TransportCompanyCode"

            Public Const TransportCompanyDescription As String = "TransportCompanyDescription"

            ''' <summary>
            ''' Like DespatchId, the column text uses the upper-case "ID" form.
            ''' </summary>
            Public Const OrderId As String = "OrderID"

            Public Const OrderNumber As String = "OrderNumber"

            ''' <summary>
            ''' Maps to "PONumber". The summary text in SetPoNumber uses this same spelling as its
            ''' label.
            ''' </summary>
            Public Const PoNumber As String = "PONumber"

            Public Const SourceFacilityCode As String = "SourceFacilityCode"

            Public Const SourceFacilityDescription As String = "SourceFacilityDescription"

            Public Const SourceStreetNo As String = "SourceStreetNo"

            Public Const SourceRoad As String = "SourceRoad"

            Public Const SourceSuburb As String = "SourceSuburb"

            Public Const SourceCity As String = "SourceCity"

            Public Const SourceCountry As String = "SourceCountry"

            Public Const SourcePostCode As String = "SourcePostCode"

            Public Const DestinationCode As String = "DestinationCode"

            Public Const DestinationDescription As String = "DestinationDescription"

            Public Const DestinationStreetNo As String = "DestinationStreetNo"

            Public Const DestinationRoad As String = "DestinationRoad"

            Public Const DestinationSuburb As String = "DestinationSuburb"

            Public Const DestinationCity As String = "DestinationCity"

            Public Const DestinationCountry As String = "DestinationCountry"

            Public Const DestinationPostCode As String = "DestinationPostCode"

            ''' <summary>
            ''' Here the column text keeps "Id" in mixed case, unlike DespatchID and OrderID.
            ''' </summary>
            Public Const ProduceId As String = "ProduceId"

            Public Const ProduceDescription As String = "ProduceDescription"

            Public Const HandlingUnitTypeDescription As String = "HandlingUnitTypeDescription"

            Public Const PalletTypeCode As String = "PalletTypeCode"

            Public Const PalletTypeDescription As String = "PalletTypeDescription"

            ''' <summary>
            ''' PalletNumber is a string column, so the PalletNumber filters use DbType.String
            ''' rather than an integer type.
            ''' </summary>
            Public Const PalletNumber As String = "PalletNumber"

            Public Const NettWeight As String = "NettWeight"

            Public Const Quantity As String = "Quantity"

            Public Const TotalWeight As String = "TotalWeight"

            Public Const TotalPallets As String = "TotalPallets"

            Public Const Weight As String = "Weight"

        End Class 'FieldNames

	End Class 'ConsignmentNoteCriteriaArguments

	Partial Public Class DespatchSalesInvoiceCriteriaArguments
		Inherits FilterArguments


        ''' <summary>
        ''' Every filter in this class names this view as its table. It is Const so that the
        ''' RadPropertyKey attributes can take it as an argument.
        ''' </summary>
        Public Const ViewTableName As String = "vw_DespatchSalesInvoice"


        ''' <summary>
        ''' Empty criteria. Filters are added afterwards through the Set methods and properties.
        ''' </summary>
        Public Sub New()
            MyBase.New

        End Sub 

        ''' <summary>
        ''' Wraps an existing generic FilterArguments in this typed class. The base is constructed
        ''' first, then LoadFromBaseArgs copies the caller's filters in, so the typed properties can
        ''' read them.
        ''' </summary>
        Public Sub New(ByVal args As FilterArguments)
            MyBase.New()
            ' Must run after MyBase.New(). Until then this instance holds none of the incoming
            ' filters, and the getters would return their fallbacks.
            LoadFromBaseArgs(args)
        End Sub

        ''' <summary>
        ''' Single-value despatch filter. It shares the DespatchId column and parameter name with
        ''' the DespatchId property, DespatchIds and SetDespatchIds.
        ''' </summary>
        Public Sub SetDespatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.DespatchId, _
             DbType.Int32, _
             value,  _
             arithOperator,  _
               "Despatch" & arithOperator & " " & description, _
               FieldNames.DespatchId)

        End Sub

        ''' <summary>
        ''' Marked as a list filter using the MultiSelectDespatchIds UI hint and the display name
        ''' "Despatch". The list is usually edited through DespatchIds or SetDespatchIds rather than
        ''' this single-value property.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.DespatchId)> _
        <RadListFilter(True, 0)> _
        <UIHint("MultiSelectDespatchIds")> _
        <DisplayName("Despatch")> _
        <Runtime.CompilerServices.IndexerName("DespatchId")> _
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' When the stored value is a list from DespatchIds, this typed read asks
                ' GetFilterValue for one Integer from that slot. Use DespatchIds to read multiple
                ' selections.
                Return GetFilterValue(Of Integer)(ViewTableName, _
                    FieldNames.DespatchId, _
                    0)

            End Get

            Set(ByVal value As Integer)
                ' The summary shows the raw ID, such as "Despatch = 17". SetDespatchIds instead
                ' shows the caller's display codes.
                SetFilter(ViewTableName, _
                    FieldNames.DespatchId, _
                    DbType.Int32, _
                    value, _
                    arithOperator, _
                     "Despatch " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.DespatchId)
            End Set
        End Property


        ''' <summary>
        ''' Feeds despatch choices to a selector. It returns Nothing until mSysArgs is available, so
        ''' consumers must handle a missing source instead of an empty table.
        ''' </summary>
        Public ReadOnly Property Despatch_DataSource() As DataTable
            Get
                ' Without mSysArgs there is nothing to pass to the data lookup, so the property
                ' returns Nothing instead of calling it.
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    ' Asks the Data helper for rows of the view grouped by DespatchID, with
                    ' "Despatch" as the label argument.
                    Return Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, FieldNames.DespatchId, "Despatch")
                End If
            End Get
        End Property

        ''' <summary>
        ''' List view of the despatch filter. The getter always returns a new list, so changing that
        ''' list does not alter the stored filter until it is assigned back.
        ''' </summary>
        Public Property DespatchIds() As List(Of Object)
            Get
                ' Looks up the parameter by view and column, the same pair the single-value
                ' DespatchId setter writes.
                Dim kField As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.DespatchId)

                ' No despatch filter yet, so the result is an empty list, not Nothing.
                If kField Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    ' A stored list is copied element by element. For a stored {3, 8} the result
                    ' is a new list [3, 8].
                    If TypeOf kField.FieldValue Is IList Then
                        For Each o As Object In CType(kField.FieldValue, IList)
                            result.Add(o)
                        Next
                    Else
                        ' A single stored value is wrapped. After DespatchId = 17 the result is
                        ' [17]. A stored Nothing would come back as a one-element list holding
                        ' Nothing.
                        result.Add(kField.FieldValue)
                    End If

                    Return result
                End If
            End Get

            Set(ByVal value As List(Of Object))
                ' Writes the whole list with "=" and no summary text. Use SetDespatchIds when the
                ' summary should list readable codes.
                SetFilter(ViewTableName, FieldNames.DespatchId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values are the despatch IDs that are filtered on. codes are the matching display labels,
        ''' used only in the summary, so the two lists are expected to line up by position.
        ''' </summary>
        Public Overloads Sub SetDespatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strSummary As String
            ' For codes {"D12", "D40"}, the join gives "D12, D40" and the summary becomes
            ' "Despatch = (D12, D40)".
            If codes IsNot Nothing Then
                strSummary = String.Join(", ", codes)
                ' An empty codes list joins to "", which fails this length check. The summary then
                ' stays empty instead of reading "Despatch = ()".
                If Len(strSummary) > 0 Then
                    strSummary = "Despatch" & " = (" & strSummary & ")"
                End If
            Else
                ' No codes at all also gives an empty summary, while the ID filter itself is still
                ' applied.
                strSummary = String.Empty
            End If


            ' Uses the column name as the parameter name, like the single-value setter, so list
            ' and single-value writes address the same parameter.
            SetFilter(ViewTableName, FieldNames.DespatchId, DbType.Int32, _
             values, "=", strSummary, FieldNames.DespatchId)
        End Sub


        ''' <summary>
        ''' String reference filter. Both the description summary and the property summary are
        ''' labelled "Despatch Ref".
        ''' </summary>
        Public Sub SetDespatchRef(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.DespatchRef, _
             DbType.String, _
             value,  _
             arithOperator,  _
               "Despatch Ref" & arithOperator & " " & description, _
               FieldNames.DespatchRef)

        End Sub

        ''' <summary>
        ''' Getter fallback is String.Empty. The setter builds "Despatch Ref = R-100" from the value
        ''' when R-100 is assigned.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.DespatchRef)> _
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, _
                    FieldNames.DespatchRef, _
                    String.Empty)

            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, _
                    FieldNames.DespatchRef, _
                    DbType.String, _
                    value, _
                    arithOperator, _
                    "Despatch Ref " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.DespatchRef)
            End Set
        End Property

        ''' <summary>
        ''' Single-date filter using the column name as its parameter name. It is separate from the
        ''' from/to bounds, which use names from GetFromParameterName and GetToParameterName.
        ''' </summary>
        Public Sub SetDespatchDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.DespatchDate, _
             DbType.DateTime, _
             value,  _
             arithOperator,  _
               "Despatch Date" & arithOperator & " " & description, _
               FieldNames.DespatchDate)

        End Sub

        ''' <summary>
        ''' RadChoiceFilter marks this column for date-range choice. The range itself is held by
        ''' FromDespatchDate, ToDespatchDate and SetDespatchDateDateRange.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.DespatchDate)> _
        <RadChoiceFilter(RadChoiceFilter.ChoiceDateTypes.DateRange, "")> _
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' The fallback here is DateTime.MinValue, whereas the From and To properties fall
                ' back to Constants.EmptyDateValue.
                Return GetFilterValue(Of DateTime)(ViewTableName, _
                    FieldNames.DespatchDate, _
                    DateTime.MinValue)

            End Get

            Set(ByVal value As DateTime)
                ' The summary uses Convert.ToString, so it includes the time part and follows the
                ' current culture. The range setters use ToShortDateString instead.
                SetFilter(ViewTableName, _
                    FieldNames.DespatchDate, _
                    DbType.DateTime, _
                    value, _
                    arithOperator, _
                     "Despatch Date " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.DespatchDate)
            End Set
        End Property


        ''' <summary>
        ''' True when a dynamic parameter exists for this view and column. Check this before
        ''' trusting the fixed DespatchDate values.
        ''' </summary>
        Public Function HasDynamicDespatchDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.DespatchDate)
        End Function



        ''' <summary>
        ''' Gets or sets the dynamic-date type for DespatchDate. An empty string means no dynamic
        ''' parameter is present.
        ''' </summary>
        Public Property DespatchDateDynamicParameterTypeID() As String

            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.DespatchDate)
                ' With no dynamic parameter, the getter returns String.Empty rather than Nothing,
                ' so callers can compare text without a null check.
                If param Is Nothing Then
                    Return String.Empty
                Else
                    Return param.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                ' The type ID string itself is the value passed to SetDynamicFilter, together with
                ' DbType.DateTime and the column name as parameter name.
                SetDynamicFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, FieldNames.DespatchDate)
            End Set
        End Property


        ''' <summary>
        ''' Sets both bounds in one call. The summaries use ToShortDateString, so only the date part
        ''' is shown, such as "Despatch Date &gt;= " followed by the short date of fromDate.
        ''' </summary>
        Public Overloads Sub SetDespatchDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)

            ' Passes separate from and to summaries, so each bound keeps its own readable line.
            SetDateRange(ViewTableName, FieldNames.DespatchDate, fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
        End Sub


        ''' <summary>
        ''' Lower bound. It sets the same column as DespatchDate but under the parameter name from
        ''' GetFromParameterName, so it can sit beside the upper bound.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.DespatchDate, True)> _
    Public Property FromDespatchDate() As Date
            Get
                ' Reads the bound by view, column and from-parameter name.
                ' Constants.EmptyDateValue is the fallback when nothing is stored under that name.
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DespatchDate, GetFromParameterName(FieldNames.DespatchDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Inclusive lower bound: ">=" with the value as given. A Date assigned with no
                ' time part starts at midnight.
                SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.DespatchDate))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound, kept under the parameter name from GetToParameterName so that it does not
        ''' replace the lower bound.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.DespatchDate, True)> _
        Public Property ToDespatchDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DespatchDate, GetToParameterName(FieldNames.DespatchDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Inclusive "<=". If the value is a bare date (midnight) and the column holds
                ' times, rows later on that day fall outside the bound.
                SetFilter(ViewTableName, FieldNames.DespatchDate, DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.DespatchDate))
            End Set
        End Property

        ''' <summary>
        ''' Estimated arrival uses the same single-value, range and dynamic pattern as the despatch
        ''' date, on its own column.
        ''' </summary>
        Public Sub SetEstimatedArrivalDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.EstimatedArrivalDate, _
             DbType.DateTime, _
             value,  _
             arithOperator,  _
               "Estimated Arrival Date" & arithOperator & " " & description, _
               FieldNames.EstimatedArrivalDate)

        End Sub

        ''' <summary>
        ''' Marked for date-range choice. The getter's DateTime.MinValue fallback differs from the
        ''' EmptyDateValue fallback used by the range properties.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.EstimatedArrivalDate)> _
        <RadChoiceFilter(RadChoiceFilter.ChoiceDateTypes.DateRange, "")> _
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(ViewTableName, _
                    FieldNames.EstimatedArrivalDate, _
                    DateTime.MinValue)

            End Get

            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, _
                    FieldNames.EstimatedArrivalDate, _
                    DbType.DateTime, _
                    value, _
                    arithOperator, _
                     "Estimated Arrival Date " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.EstimatedArrivalDate)
            End Set
        End Property


        ''' <summary>
        ''' Reports whether a dynamic parameter is held for EstimatedArrivalDate, independent of any
        ''' dynamic setting on DespatchDate.
        ''' </summary>
        Public Function HasDynamicEstimatedArrivalDate() As Boolean
            Return HasDynamicParameter(ViewTableName, FieldNames.EstimatedArrivalDate)
        End Function



        ''' <summary>
        ''' Empty string when no dynamic parameter exists. Assigning a type ID stores it as a
        ''' DateTime dynamic filter on this column.
        ''' </summary>
        Public Property EstimatedArrivalDateDynamicParameterTypeID() As String

            Get
                Dim param As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.EstimatedArrivalDate)
                If param Is Nothing Then
                    Return String.Empty
                Else
                    Return param.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                SetDynamicFilter(ViewTableName, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, FieldNames.EstimatedArrivalDate)
            End Set
        End Property


        ''' <summary>
        ''' Both bounds in one call. The summaries show short dates, such as "Estimated Arrival Date
        ''' &lt;= " followed by the short date of toDate.
        ''' </summary>
        Public Overloads Sub SetEstimatedArrivalDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(ViewTableName, FieldNames.EstimatedArrivalDate, fromDate, toDate, "Estimated Arrival Date >= " & fromDate.ToShortDateString, "Estimated Arrival Date <= " & toDate.ToShortDateString)
        End Sub


        ''' <summary>
        ''' Lower bound under the from-parameter name, stored with "&gt;=" and summarised with
        ''' ToShortDateString.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.EstimatedArrivalDate, True)> _
    Public Property FromEstimatedArrivalDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.EstimatedArrivalDate, GetFromParameterName(FieldNames.EstimatedArrivalDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, ">=", "Estimated Arrival Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.EstimatedArrivalDate))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound under the to-parameter name, stored with "&lt;=", which is inclusive of the
        ''' given instant.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.EstimatedArrivalDate, True)> _
        Public Property ToEstimatedArrivalDate() As Date
            Get
                Return GetFilterValue(Of Date)(ViewTableName, FieldNames.EstimatedArrivalDate, GetToParameterName(FieldNames.EstimatedArrivalDate), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, "<=", "Estimated Arrival Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.EstimatedArrivalDate))
            End Set
        End Property

        ''' <summary>
        ''' Pallet spaces are a Decimal here, sent as DbType.Decimal, so fractional values such as
        ''' 1.5 can be filtered on.
        ''' </summary>
        Public Sub SetPalletSpaces(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.PalletSpaces, _
             DbType.Decimal, _
             value,  _
             arithOperator,  _
               "Pallet Spaces" & arithOperator & " " & description, _
               FieldNames.PalletSpaces)

        End Sub

        ''' <summary>
        ''' Setting PalletSpaces("&gt;=") = 10.5 gives the summary "Pallet Spaces &gt;= " followed
        ''' by 10.5 formatted in the current culture.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.PalletSpaces)> _
        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, _
                    FieldNames.PalletSpaces, _
                    0)

            End Get

            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, _
                    FieldNames.PalletSpaces, _
                    DbType.Decimal, _
                    value, _
                    arithOperator, _
                    "Pallet Spaces " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.PalletSpaces)
            End Set
        End Property

        ''' <summary>
        ''' Single order filter. It shares the OrderID column and parameter name with OrderIds and
        ''' SetOrderIds.
        ''' </summary>
        Public Sub SetOrderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.OrderId, _
             DbType.Int32, _
             value,  _
             arithOperator,  _
               "Order" & arithOperator & " " & description, _
               FieldNames.OrderId)

        End Sub

        ''' <summary>
        ''' The summary shows the raw ID, such as "Order = 5". The getter falls back to 0.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.OrderId)> _
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, _
                    FieldNames.OrderId, _
                    0)

            End Get

            Set(ByVal value As Integer)
                SetFilter(ViewTableName, _
                    FieldNames.OrderId, _
                    DbType.Int32, _
                    value, _
                    arithOperator, _
                    "Order " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.OrderId)
            End Set
        End Property


        ''' <summary>
        ''' Works like DespatchIds. A stored list is copied, a single value is wrapped, and a
        ''' missing filter gives an empty list.
        ''' </summary>
        Public Property OrderIds() As List(Of Object)
            Get
                Dim kField As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.OrderId)

                If kField Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    If TypeOf kField.FieldValue Is IList Then
                        For Each o As Object In CType(kField.FieldValue, IList)
                            result.Add(o)
                        Next
                    Else
                        result.Add(kField.FieldValue)
                    End If

                    Return result
                End If
            End Get

            Set(ByVal value As List(Of Object))
                ' Assigns the list with "=" and no summary text.
                SetFilter(ViewTableName, FieldNames.OrderId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Summary built from codes as "Order = (...)". Empty or missing codes leave the summary
        ''' empty, while the values are still filtered.
        ''' </summary>
        Public Overloads Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strSummary As String
            If codes IsNot Nothing Then
                strSummary = String.Join(", ", codes)
                If Len(strSummary) > 0 Then
                    strSummary = "Order" & " = (" & strSummary & ")"
                End If
            Else
                strSummary = String.Empty
            End If


            SetFilter(ViewTableName, FieldNames.OrderId, DbType.Int32, _
             values, "=", strSummary, FieldNames.OrderId)
        End Sub

        ''' <summary>
        ''' Order type filter, using the same single-value pattern with DbType.Int32 and the label
        ''' "Order Type".
        ''' </summary>
        Public Sub SetOrderTypeId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.OrderTypeId, _
             DbType.Int32, _
             value,  _
             arithOperator,  _
               "Order Type" & arithOperator & " " & description, _
               FieldNames.OrderTypeId)

        End Sub

        ''' <summary>
        ''' Single-value read and write of the order type. OrderTypeIds addresses the same
        ''' view/column slot.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.OrderTypeId)> _
        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, _
                    FieldNames.OrderTypeId, _
                    0)

            End Get

            Set(ByVal value As Integer)
                SetFilter(ViewTableName, _
                    FieldNames.OrderTypeId, _
                    DbType.Int32, _
                    value, _
                    arithOperator, _
                    "Order Type " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.OrderTypeId)
            End Set
        End Property


        ''' <summary>
        ''' List form of the order type filter. A new list is returned on each read.
        ''' </summary>
        Public Property OrderTypeIds() As List(Of Object)
            Get
                Dim kField As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.OrderTypeId)

                If kField Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim result As New List(Of Object)
                    If TypeOf kField.FieldValue Is IList Then
                        For Each o As Object In CType(kField.FieldValue, IList)
                            result.Add(o)
                        Next
                    Else
                        result.Add(kField.FieldValue)
                    End If

                    Return result
                End If
            End Get

            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, FieldNames.OrderTypeId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' For codes {"Retail"} the summary is "Order Type = (Retail)". The values list carries the
        ''' IDs that are filtered on.
        ''' </summary>
        Public Overloads Sub SetOrderTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim strSummary As String
            If codes IsNot Nothing Then
                strSummary = String.Join(", ", codes)
                If Len(strSummary) > 0 Then
                    strSummary = "Order Type" & " = (" & strSummary & ")"
                End If
            Else
                strSummary = String.Empty
            End If


            SetFilter(ViewTableName, FieldNames.OrderTypeId, DbType.Int32, _
             values, "=", strSummary, FieldNames.OrderTypeId)
        End Sub

        ''' <summary>
        ''' String order number. The description text is shown only in the summary.
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.OrderNumber, _
             DbType.String, _
             value,  _
             arithOperator,  _
               "Order Number" & arithOperator & " " & description, _
               FieldNames.OrderNumber)

        End Sub

        ''' <summary>
        ''' Fallback String.Empty. Assigning "SO-1" gives the summary "Order Number = SO-1".
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.OrderNumber)> _
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, _
                    FieldNames.OrderNumber, _
                    String.Empty)

            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, _
                    FieldNames.OrderNumber, _
                    DbType.String, _
                    value, _
                    arithOperator, _
                    "Order Number " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.OrderNumber)
            End Set
        End Property

        ''' <summary>
        ''' The summary label is "PONumber" with no spaces, matching the column text rather than
        ''' spaced words.
        ''' </summary>
        Public Sub SetPoNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.PoNumber, _
             DbType.String, _
             value,  _
             arithOperator,  _
               "PONumber" & arithOperator & " " & description, _
               FieldNames.PoNumber)

        End Sub

        ''' <summary>
        ''' Reads and writes the PONumber column. The operator argument only affects the setter.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.PoNumber)> _
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, _
                    FieldNames.PoNumber, _
                    String.Empty)

            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, _
                    FieldNames.PoNumber, _
                    DbType.String, _
                    value, _
                    arithOperator, _
                    "PONumber " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.PoNumber)
            End Set
        End Property

        ''' <summary>
        ''' Source facility code filter on the view, stored as DbType.String.
        ''' </summary>
        Public Sub SetSourceFacilityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.SourceFacilityCode, _
             DbType.String, _
             value,  _
             arithOperator,  _
               "Source Facility Code" & arithOperator & " " & description, _
               FieldNames.SourceFacilityCode)

        End Sub

        ''' <summary>
        ''' Getter fallback is String.Empty. The setter summary begins "Source Facility Code".
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.SourceFacilityCode)> _
        Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, _
                    FieldNames.SourceFacilityCode, _
                    String.Empty)

            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, _
                    FieldNames.SourceFacilityCode, _
                    DbType.String, _
                    value, _
                    arithOperator, _
                    "Source Facility Code " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.SourceFacilityCode)
            End Set
        End Property

        ''' <summary>
        ''' String filter on FieldNames.SourceFacilityDestination, labelled "Source Facility
        ''' Destination" in the summary.
        ''' </summary>
        Public Sub SetSourceFacilityDestination(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.SourceFacilityDestination, _
             DbType.String, _
             value,  _
             arithOperator,  _
               "Source Facility Destination" & arithOperator & " " & description, _
               FieldNames.SourceFacilityDestination)

        End Sub

        ''' <summary>
        ''' Round trip for SourceFacilityDestination with String.Empty as the fallback.
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.SourceFacilityDestination)> _
        Public Property SourceFacilityDestination(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, _
                    FieldNames.SourceFacilityDestination, _
                    String.Empty)

            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, _
                    FieldNames.SourceFacilityDestination, _
                    DbType.String, _
                    value, _
                    arithOperator, _
                    "Source Facility Destination " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.SourceFacilityDestination)
            End Set
        End Property

        ''' <summary>
        ''' The street number is treated as text, so values such as "12A" are accepted and compared
        ''' as strings.
        ''' </summary>
        Public Sub SetSourceStreetNo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, _
             FieldNames.SourceStreetNo, _
             DbType.String, _
             value,  _
             arithOperator,  _
               "Source Street No" & arithOperator & " " & description, _
               FieldNames.SourceStreetNo)

        End Sub

        ''' <summary>
        ''' Fallback String.Empty. The setter summary starts "Source Street No".
        ''' </summary>
        <RadPropertyKey(ViewTableName, FieldNames.SourceStreetNo)> _
        Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, _
                    FieldNames.SourceStreetNo, _
                    String.Empty)

            End Get

            Set(ByVal value As String)
                SetFilter(ViewTableName, _
                    FieldNames.SourceStreetNo, _
                    DbType.String, _
                    value, _
                    arithOperator, _
                    "Source Street No " & arithOperator & " " & Convert.ToString(value), _
                    FieldNames.SourceStreetNo)
            End Set
        End Property

        ''' <summary>
        ''' Sets SourceRoad with a description.
        ''' </summary>
        Public Sub SetSourceRoad(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            ' Summary format is "Source Road" directly followed by the operator, then a space and
            ' the description, such as "Source Road= Main".
            SetFilter(ViewTableName, _
             FieldNames.SourceRoad, _
             DbType.String, _
             value,  _
             arithOperator,  _
               "Source Road" & arithOperator & " " & description, _
               FieldNames.SourceRoad)

        End Sub


    End Class 'DespatchSalesInvoiceCriteriaArguments

End Class 'ReportDataFactory
