' Builds report filter criteria for the despatch view. Each member turns a typed value into a call
' on the inherited FilterArguments store, keyed by ViewTableName and a column name, and adds a
' readable description of the condition. Getters read the same store back and fall back to an
' empty value when nothing is set: an empty string, zero, Date.MinValue or EmptyDateValue.
' Single-value members take an optional comparison operator that only their setters use. Date
' columns also get range setters, separate From/To bound properties, and dynamic-parameter members
' that record a type ID through SetDynamicFilter instead of a fixed date. This part of the nested
' class declares no fields, so all filter state lives in the base class.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
Implements Torvovia.Core.IReportDataFactory

#Region "DespatchReportCriteriaArguments"
    Partial Public Class DespatchReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

#Region "View: Despatch"

#Region "Cut Off"
        ''' <summary>
        ''' Sets the filter - The returned despatched stuff greater than or equal to this cut off time... and less than or equal to this cut off time
        ''' </summary>
        Public Sub SetCutOffDateRange(fromDate As Date, toDate As Date)
            ' Sets both bounds in one call, with a separate description for each.
            ' ToShortDateString keeps only the date in the text, so a bound of 14:30 on some day
            ' is described by its date alone, while the full Date value, time included, is still
            ' passed as the filter value.
            Me.SetDateRange(ViewTableName, "CutOff", fromDate, toDate, "Cut Off >= " & fromDate.ToShortDateString, "Cut Off <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Exposes the dynamic form of the CutOff filter, where a type ID is stored in place of a
        ''' concrete date; an empty string means no dynamic parameter is registered.
        ''' </summary>
        Public Property CutOffDynamicParameterTypeID As String
            Get
                ' The lookup is keyed by the same table and column pair that SetCutOffDateRange
                ' and the From/To properties use.
                Dim dynamicParameter = GetDynamicFilterParameter(ViewTableName, "CutOff")
                ' With no dynamic parameter registered, the getter returns an empty string rather
                ' than Nothing, so callers can test the result with String.IsNullOrEmpty.
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                End If
                Return dynamicParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' DbType.DateTime types whatever value the type ID later stands for as a date; the
                ' final argument reuses the column name as the parameter name.
                SetDynamicFilter(ViewTableName, "CutOff", DbType.DateTime, value, "CutOff")
            End Set
        End Property

        ''' <summary>
        ''' The returned despatched transfer... greater than or equal to this cut off time
        ''' </summary>
        Public Property FromCutOff As Date
            Get
                ' The four-argument overload adds a parameter name, so this getter reads the lower
                ' bound under the from-side name rather than the plain column. It returns
                ' EmptyDateValue when unset, whereas the single-value date getters fall back to
                ' Date.MinValue.
                Return GetFilterValue(ViewTableName, "CutOff", GetFromParameterName("CutOff"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The operator is fixed at >= here, whatever a caller may pass elsewhere, and the
                ' description shows only the date part of the bound.
                SetFilter(ViewTableName, "CutOff", DbType.DateTime, value, ">=", "Cut Off >= " & value.ToShortDateString, GetFromParameterName("CutOff"))
            End Set
        End Property

        ''' <summary>
        ''' The returned despatched transfer... less than or equal to this cut off time
        ''' </summary>
        Public Property ToCutOff As Date
            Get
                ' This mirrors FromCutOff, but under the to-side parameter name, so reading one
                ' bound does not return the other.
                Return GetFilterValue(ViewTableName, "CutOff", GetToParameterName("CutOff"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The upper bound is inclusive (<=). With a value at midnight, rows later on that
                ' same day would compare greater under a normal DateTime comparison.
                SetFilter(ViewTableName, "CutOff", DbType.DateTime, value, "<=", "Cut Off <= " & value.ToShortDateString, GetToParameterName("CutOff"))
            End Set
        End Property
#End Region

#Region "DocumentCutOff"
        ''' <summary>
        ''' The caller supplies the description text instead of having it built from the value.
        ''' Because no space goes before the operator, an operator of &gt; and a description of
        ''' "start" produce "Document Cut Off&gt; start".
        ''' </summary>
        Public Sub SetDocumentCutOff(value As Date, description As String, Optional arithOperator As String = "=")
            ' The operator string is forwarded to SetFilter unchanged; any checking of it is left
            ' to the base class.
            SetFilter(ViewTableName, "DocumentCutOff", DbType.DateTime, value, arithOperator, "Document Cut Off" & arithOperator & " " & description, "DocumentCutOff")
        End Sub

        ''' <summary>
        ''' The returned DocumentCutOff matching this value
        ''' </summary>

        Public Property DocumentCutOff(Optional arithOperator As String = "=") As Date
            Get
                ' The arithOperator argument plays no part in reading. The three-argument overload
                ' looks up by table and column only, with no parameter name, and yields
                ' Date.MinValue when no value is stored.
                Return GetFilterValue(ViewTableName, "DocumentCutOff", Date.MinValue)
            End Get
            Set(value As Date)
                ' Unlike SetDocumentCutOff, this builds the description from the value itself.
                ' Convert.ToString on a Date gives the current culture's full date and time, with
                ' spaces around the operator, as in "Document Cut Off = " followed by that text.
                SetFilter(ViewTableName, "DocumentCutOff", DbType.DateTime, value, arithOperator, "Document Cut Off " & arithOperator & " " & Convert.ToString(value), "DocumentCutOff")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether DocumentCutOff is driven by a dynamic parameter, without fetching the
        ''' parameter itself.
        ''' </summary>
        Public Function HasDynamicDocumentCutOff() As Boolean
            ' The check uses the same table and column key that
            ' DocumentCutOffDynamicParameterTypeID reads and writes.
            Return HasDynamicParameter(ViewTableName, "DocumentCutOff")
        End Function
        ''' <summary>
        ''' Gets or sets the dynamic type ID for DocumentCutOff; an empty string on read means no
        ''' dynamic parameter exists for this column.
        ''' </summary>
        Public Property DocumentCutOffDynamicParameterTypeID As String
            Get
                ' Unlike HasDynamicDocumentCutOff, this returns the parameter object so that its
                ' type ID can be read.
                Dim dynamicParameter = GetDynamicFilterParameter(ViewTableName, "DocumentCutOff")
                ' The Nothing check keeps a missing parameter from raising an error on the member
                ' access below.
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                End If
                Return dynamicParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' This registers the dynamic form under the same column name that the fixed
                ' setters use, with the column name again as the parameter name.
                SetDynamicFilter(ViewTableName, "DocumentCutOff", DbType.DateTime, value, "DocumentCutOff")
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter - The returned despatched stuff greater than or equal to this cut off time... and less than or equal to this cut off time
        ''' </summary>
        Public Sub SetDocumentCutOffDateRange(fromDate As Date, toDate As Date)
            Me.SetDateRange(ViewTableName, "DocumentCutOff", fromDate, toDate, "Document Cut Off >= " & fromDate.ToShortDateString, "Document Cut Off <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The returned despatched transfer... greater than or equal to this cut off time
        ''' </summary>
        Public Property FromDocumentCutOff As Date
            Get
                ' Reads only the from-side bound of DocumentCutOff and returns EmptyDateValue
                ' until that bound is set.
                Return GetFilterValue(ViewTableName, "DocumentCutOff", GetFromParameterName("DocumentCutOff"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Records an inclusive lower bound. The text uses ToShortDateString, so its format
                ' follows the current culture.
                SetFilter(ViewTableName, "DocumentCutOff", DbType.DateTime, value, ">=", "Document Cut Off >= " & value.ToShortDateString, GetFromParameterName("DocumentCutOff"))
            End Set
        End Property

        ''' <summary>
        ''' The returned despatched transfer... less than or equal to this cut off time
        ''' </summary>
        Public Property ToDocumentCutOff As Date
            Get
                Return GetFilterValue(ViewTableName, "DocumentCutOff", GetToParameterName("DocumentCutOff"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Records an inclusive upper bound under the to-side parameter name, so it does
                ' not replace the lower bound on the same column.
                SetFilter(ViewTableName, "DocumentCutOff", DbType.DateTime, value, "<=", "Document Cut Off <= " & value.ToShortDateString, GetToParameterName("DocumentCutOff"))
            End Set
        End Property
#End Region

        ''' <summary>
        ''' DbType.AnsiString sends the value as non-Unicode text. Ordering operators therefore
        ''' compare text, not numbers, wherever the filter is applied.
        ''' </summary>
        Public Sub SetWaybillNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "WaybillNumber", DbType.AnsiString, value, arithOperator, "Waybill Number" & arithOperator & " " & description, "WaybillNumber")
        End Sub

        ''' <summary>
        ''' The returned WaybillNumber matching this value
        ''' </summary>

        Public Property WaybillNumber(Optional arithOperator As String = "=") As String
            Get
                ' An empty string is returned both when the filter is unset and when it was set to
                ' an empty string; this getter cannot tell the two apart.
                Return GetFilterValue(ViewTableName, "WaybillNumber", String.Empty)
            End Get
            Set(value As String)
                ' Setting Nothing is possible for a String, and Convert.ToString turns it into an
                ' empty string, so the description becomes "Waybill Number = ".
                SetFilter(ViewTableName, "WaybillNumber", DbType.AnsiString, value, arithOperator, "Waybill Number " & arithOperator & " " & Convert.ToString(value), "WaybillNumber")
            End Set
        End Property

        ''' <summary>
        ''' The value is sent as DbType.Decimal, so fractional settings keep their precision in the
        ''' filter value, whatever the description text shows.
        ''' </summary>
        Public Sub SetOrderTemperatureSetting(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderTemperatureSetting", DbType.Decimal, value, arithOperator, "Order Temperature Setting" & arithOperator & " " & description, "OrderTemperatureSetting")
        End Sub

        ''' <summary>
        ''' The returned OrderTemperatureSetting matching this value
        ''' </summary>

        Public Property OrderTemperatureSetting(Optional arithOperator As String = "=") As Decimal
            Get
                ' Decimal.Zero doubles as the not-set marker, so a filter for exactly zero reads
                ' back the same as no filter.
                Return GetFilterValue(ViewTableName, "OrderTemperatureSetting", Decimal.Zero)
            End Get
            Set(value As Decimal)
                ' Convert.ToString on a Decimal follows the current culture, so 2.5 appears as
                ' "2,5" under a comma-decimal culture.
                SetFilter(ViewTableName, "OrderTemperatureSetting", DbType.Decimal, value, arithOperator, "Order Temperature Setting " & arithOperator & " " & Convert.ToString(value), "OrderTemperatureSetting")
            End Set
        End Property

        ''' <summary>
        ''' An Integer value is sent as DbType.Int32; the caller's description text is used as
        ''' given.
        ''' </summary>
        Public Sub SetOrderVentSetting(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderVentSetting", DbType.Int32, value, arithOperator, "Order Vent Setting" & arithOperator & " " & description, "OrderVentSetting")
        End Sub

        ''' <summary>
        ''' The returned OrderVentSetting matching this value
        ''' </summary>

        Public Property OrderVentSetting(Optional arithOperator As String = "=") As Integer
            Get
                ' A missing filter reads as 0, the same as a filter set to 0.
                Return GetFilterValue(ViewTableName, "OrderVentSetting", 0)
            End Get
            Set(value As Integer)
                ' The description uses the integer's plain culture text, for example "Order Vent
                ' Setting = 3".
                SetFilter(ViewTableName, "OrderVentSetting", DbType.Int32, value, arithOperator, "Order Vent Setting " & arithOperator & " " & Convert.ToString(value), "OrderVentSetting")
            End Set
        End Property

        ''' <summary>
        ''' Follows the same decimal pattern as SetOrderTemperatureSetting, under the
        ''' OrderHumiditySetting column.
        ''' </summary>
        Public Sub SetOrderHumiditySetting(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderHumiditySetting", DbType.Decimal, value, arithOperator, "Order Humidity Setting" & arithOperator & " " & description, "OrderHumiditySetting")
        End Sub

        ''' <summary>
        ''' The returned OrderHumiditySetting matching this value
        ''' </summary>

        Public Property OrderHumiditySetting(Optional arithOperator As String = "=") As Decimal
            Get
                ' Zero means either an unset filter or a filter explicitly set to zero.
                Return GetFilterValue(ViewTableName, "OrderHumiditySetting", Decimal.Zero)
            End Get
            Set(value As Decimal)
                ' The arithOperator index argument chooses the comparison, so setting with ">"
                ' records a greater-than condition instead of equality.
                SetFilter(ViewTableName, "OrderHumiditySetting", DbType.Decimal, value, arithOperator, "Order Humidity Setting " & arithOperator & " " & Convert.ToString(value), "OrderHumiditySetting")
            End Set
        End Property

        ''' <summary>
        ''' This filters on the transport company code column. The caller's description, perhaps a
        ''' display name, is shown after the operator.
        ''' </summary>
        Public Sub SetTransportCompanyCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyCode", DbType.AnsiString, value, arithOperator, "Transport Company Code" & arithOperator & " " & description, "TransportCompanyCode")
        End Sub

        ''' <summary>
        ''' The returned TransportCompanyCode matching this value
        ''' </summary>

        Public Property TransportCompanyCode(Optional arithOperator As String = "=") As String
            Get
                ' Returns the stored code text, or an empty string when no code filter is set.
                Return GetFilterValue(ViewTableName, "TransportCompanyCode", String.Empty)
            End Get
            Set(value As String)
                ' The property setter can only describe the filter with the raw code; use
                ' SetTransportCompanyCode for friendlier text.
                SetFilter(ViewTableName, "TransportCompanyCode", DbType.AnsiString, value, arithOperator, "Transport Company Code " & arithOperator & " " & Convert.ToString(value), "TransportCompanyCode")
            End Set
        End Property

        ''' <summary>
        ''' This filters on the description column itself, not the code, as non-Unicode text.
        ''' </summary>
        Public Sub SetTransportCompanyDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator, "Transport Company Description" & arithOperator & " " & description, "TransportCompanyDescription")
        End Sub

        ''' <summary>
        ''' The returned TransportCompanyDescription matching this value
        ''' </summary>

        Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
            Get
                ' The empty-string default is returned for an unset filter.
                Return GetFilterValue(ViewTableName, "TransportCompanyDescription", String.Empty)
            End Get
            Set(value As String)
                ' The description repeats the raw value after the operator.
                SetFilter(ViewTableName, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator, "Transport Company Description " & arithOperator & " " & Convert.ToString(value), "TransportCompanyDescription")
            End Set
        End Property

        ''' <summary>
        ''' Adds a text condition on ChepDocketNumber, using the caller's operator and description.
        ''' </summary>
        Public Sub SetChepDocketNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ChepDocketNumber", DbType.AnsiString, value, arithOperator, "Chep Docket Number" & arithOperator & " " & description, "ChepDocketNumber")
        End Sub

        ''' <summary>
        ''' The returned ChepDocketNumber matching this value
        ''' </summary>

        Public Property ChepDocketNumber(Optional arithOperator As String = "=") As String
            Get
                ' Returns an empty string when no docket filter has been recorded.
                Return GetFilterValue(ViewTableName, "ChepDocketNumber", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString(value) gives an empty string for Nothing, so the description
                ' never fails on a missing value.
                SetFilter(ViewTableName, "ChepDocketNumber", DbType.AnsiString, value, arithOperator, "Chep Docket Number " & arithOperator & " " & Convert.ToString(value), "ChepDocketNumber")
            End Set
        End Property

        ''' <summary>
        ''' A text filter on CustomerPackingNumber; the description label reads "Customer Packing
        ''' Number".
        ''' </summary>
        Public Sub SetCustomerPackingNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerPackingNumber", DbType.AnsiString, value, arithOperator, "Customer Packing Number" & arithOperator & " " & description, "CustomerPackingNumber")
        End Sub

        ''' <summary>
        ''' The returned CustomerPackingNumber matching this value
        ''' </summary>

        Public Property CustomerPackingNumber(Optional arithOperator As String = "=") As String
            Get
                ' The default is String.Empty, the same as for every other text column here.
                Return GetFilterValue(ViewTableName, "CustomerPackingNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CustomerPackingNumber", DbType.AnsiString, value, arithOperator, "Customer Packing Number " & arithOperator & " " & Convert.ToString(value), "CustomerPackingNumber")
            End Set
        End Property

        ''' <summary>
        ''' ChargeableFreight is typed as text (DbType.AnsiString), not as a number, so any
        ''' comparison on it is textual.
        ''' </summary>
        Public Sub SetChargeableFreight(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ChargeableFreight", DbType.AnsiString, value, arithOperator, "Chargeable Freight" & arithOperator & " " & description, "ChargeableFreight")
        End Sub

        ''' <summary>
        ''' The returned ChargeableFreight matching this value
        ''' </summary>

        Public Property ChargeableFreight(Optional arithOperator As String = "=") As String
            Get
                ' Returns the stored text, or an empty string when none is set.
                Return GetFilterValue(ViewTableName, "ChargeableFreight", String.Empty)
            End Get
            Set(value As String)
                ' The value is used in the description unchanged, including its case and any
                ' spaces.
                SetFilter(ViewTableName, "ChargeableFreight", DbType.AnsiString, value, arithOperator, "Chargeable Freight " & arithOperator & " " & Convert.ToString(value), "ChargeableFreight")
            End Set
        End Property

        ''' <summary>
        ''' Adds a text condition on ContainerNumber under the view table.
        ''' </summary>
        Public Sub SetContainerNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ContainerNumber", DbType.AnsiString, value, arithOperator, "Container Number" & arithOperator & " " & description, "ContainerNumber")
        End Sub

        ''' <summary>
        ''' The returned ContainerNumber matching this value
        ''' </summary>

        Public Property ContainerNumber(Optional arithOperator As String = "=") As String
            Get
                ' Returns an empty string when no container filter exists.
                Return GetFilterValue(ViewTableName, "ContainerNumber", String.Empty)
            End Get
            Set(value As String)
                ' Setting the property again with the same operator goes through the same
                ' SetFilter key; how a repeat is merged is up to the base class.
                SetFilter(ViewTableName, "ContainerNumber", DbType.AnsiString, value, arithOperator, "Container Number " & arithOperator & " " & Convert.ToString(value), "ContainerNumber")
            End Set
        End Property

        ''' <summary>
        ''' A text filter on SealNumber, with caller-supplied description text.
        ''' </summary>
        Public Sub SetSealNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SealNumber", DbType.AnsiString, value, arithOperator, "Seal Number" & arithOperator & " " & description, "SealNumber")
        End Sub

        ''' <summary>
        ''' The returned SealNumber matching this value
        ''' </summary>

        Public Property SealNumber(Optional arithOperator As String = "=") As String
            Get
                ' Gives an empty string for an unset seal filter.
                Return GetFilterValue(ViewTableName, "SealNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SealNumber", DbType.AnsiString, value, arithOperator, "Seal Number " & arithOperator & " " & Convert.ToString(value), "SealNumber")
            End Set
        End Property

        ''' <summary>
        ''' TempRecorder1 and TempRecorder2 are separate columns, each with its own filter entry.
        ''' </summary>
        Public Sub SetTempRecorder1(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TempRecorder1", DbType.AnsiString, value, arithOperator, "Temp Recorder 1" & arithOperator & " " & description, "TempRecorder1")
        End Sub

        ''' <summary>
        ''' The returned TempRecorder1 matching this value
        ''' </summary>

        Public Property TempRecorder1(Optional arithOperator As String = "=") As String
            Get
                ' Reads only the first recorder's filter.
                Return GetFilterValue(ViewTableName, "TempRecorder1", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "TempRecorder1", DbType.AnsiString, value, arithOperator, "Temp Recorder 1 " & arithOperator & " " & Convert.ToString(value), "TempRecorder1")
            End Set
        End Property

        ''' <summary>
        ''' Filters the second recorder column independently of TempRecorder1.
        ''' </summary>
        Public Sub SetTempRecorder2(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TempRecorder2", DbType.AnsiString, value, arithOperator, "Temp Recorder 2" & arithOperator & " " & description, "TempRecorder2")
        End Sub

        ''' <summary>
        ''' The returned TempRecorder2 matching this value
        ''' </summary>

        Public Property TempRecorder2(Optional arithOperator As String = "=") As String
            Get
                ' Reads only the second recorder's filter, with an empty string as the default.
                Return GetFilterValue(ViewTableName, "TempRecorder2", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "TempRecorder2", DbType.AnsiString, value, arithOperator, "Temp Recorder 2 " & arithOperator & " " & Convert.ToString(value), "TempRecorder2")
            End Set
        End Property

        ''' <summary>
        ''' Sets a single-date condition with any operator; the range and bound members below use
        ''' the same column, so they act on the same filter key.
        ''' </summary>
        Public Sub SetEstDepartureDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "EstDepartureDate", DbType.DateTime, value, arithOperator, "Est Departure Date" & arithOperator & " " & description, "EstDepartureDate")
        End Sub

        ''' <summary>
        ''' The returned EstDepartureDate matching this value
        ''' </summary>

        Public Property EstDepartureDate(Optional arithOperator As String = "=") As Date
            Get
                ' Falls back to Date.MinValue, not EmptyDateValue, when no single-value filter is
                ' stored.
                Return GetFilterValue(ViewTableName, "EstDepartureDate", Date.MinValue)
            End Get
            Set(value As Date)
                ' The description carries the full culture-formatted date and time, unlike the
                ' range members, which show only the date.
                SetFilter(ViewTableName, "EstDepartureDate", DbType.DateTime, value, arithOperator, "Est Departure Date " & arithOperator & " " & Convert.ToString(value), "EstDepartureDate")
            End Set
        End Property
        ''' <summary>
        ''' True only when EstDepartureDate was set through its dynamic type ID.
        ''' </summary>
        Public Function HasDynamicEstDepartureDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "EstDepartureDate")
        End Function
        ''' <summary>
        ''' An empty string on read means the filter, if any, holds a fixed date rather than a
        ''' dynamic one.
        ''' </summary>
        Public Property EstDepartureDateDynamicParameterTypeID As String
            Get
                ' The lookup returns Nothing when no dynamic parameter exists for this column.
                Dim dynamicParameter = GetDynamicFilterParameter(ViewTableName, "EstDepartureDate")
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                End If
                Return dynamicParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Records the dynamic form as DbType.DateTime under the EstDepartureDate parameter
                ' name.
                SetDynamicFilter(ViewTableName, "EstDepartureDate", DbType.DateTime, value, "EstDepartureDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter - The returned despatched stuff greater than or equal to this Est Departure Date... and less than or equal to this Est Departure Date
        ''' </summary>
        Public Sub SetEstDepartureDateDateRange(fromDate As Date, toDate As Date)
            ' Sets both inclusive bounds on EstDepartureDate, each described by its short date
            ' string.
            Me.SetDateRange(ViewTableName, "EstDepartureDate", fromDate, toDate, "Est Departure Date >= " & fromDate.ToShortDateString, "Est Departure Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The returned despatched transfer... greater than or equal to this Est Departure Date
        ''' </summary>
        Public Property FromEstDepartureDate As Date
            Get
                ' Reads only the lower bound under the from-side parameter name, defaulting to
                ' EmptyDateValue.
                Return GetFilterValue(ViewTableName, "EstDepartureDate", GetFromParameterName("EstDepartureDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stores the lower bound with a fixed >= operator, independent of the upper bound.
                SetFilter(ViewTableName, "EstDepartureDate", DbType.DateTime, value, ">=", "Est Departure Date >= " & value.ToShortDateString, GetFromParameterName("EstDepartureDate"))
            End Set
        End Property

        ''' <summary>
        ''' The returned despatched transfer... less than or equal to this Est Departure Date
        ''' </summary>
        Public Property ToEstDepartureDate As Date
            Get
                ' Reads only the upper bound, defaulting to EmptyDateValue.
                Return GetFilterValue(ViewTableName, "EstDepartureDate", GetToParameterName("EstDepartureDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Stores an inclusive upper bound with a fixed <= operator.
                SetFilter(ViewTableName, "EstDepartureDate", DbType.DateTime, value, "<=", "Est Departure Date <= " & value.ToShortDateString, GetToParameterName("EstDepartureDate"))
            End Set
        End Property

        ''' <summary>
        ''' GrossWeight is sent as DbType.Decimal, so operators such as &gt; compare numerically.
        ''' </summary>
        Public Sub SetGrossWeight(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GrossWeight", DbType.Decimal, value, arithOperator, "Gross Weight" & arithOperator & " " & description, "GrossWeight")
        End Sub

        ''' <summary>
        ''' The returned GrossWeight matching this value
        ''' </summary>

        Public Property GrossWeight(Optional arithOperator As String = "=") As Decimal
            Get
                ' A missing weight filter reads as zero.
                Return GetFilterValue(ViewTableName, "GrossWeight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                ' The culture-dependent Decimal text goes into the description, while the filter
                ' value keeps the exact Decimal.
                SetFilter(ViewTableName, "GrossWeight", DbType.Decimal, value, arithOperator, "Gross Weight " & arithOperator & " " & Convert.ToString(value), "GrossWeight")
            End Set
        End Property

        ''' <summary>
        ''' Follows the decimal pattern of GrossWeight, under the ContainerTareWeight column.
        ''' </summary>
        Public Sub SetContainerTareWeight(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ContainerTareWeight", DbType.Decimal, value, arithOperator, "Container Tare Weight" & arithOperator & " " & description, "ContainerTareWeight")
        End Sub

        ''' <summary>
        ''' The returned ContainerTareWeight matching this value
        ''' </summary>

        Public Property ContainerTareWeight(Optional arithOperator As String = "=") As Decimal
            Get
                ' Zero is returned for an unset tare-weight filter.
                Return GetFilterValue(ViewTableName, "ContainerTareWeight", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "ContainerTareWeight", DbType.Decimal, value, arithOperator, "Container Tare Weight " & arithOperator & " " & Convert.ToString(value), "ContainerTareWeight")
            End Set
        End Property

        ''' <summary>
        ''' A single-date condition on LoadInspectionDate, with caller-supplied description text.
        ''' </summary>
        Public Sub SetLoadInspectionDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "LoadInspectionDate", DbType.DateTime, value, arithOperator, "Load Inspection Date" & arithOperator & " " & description, "LoadInspectionDate")
        End Sub

        ''' <summary>
        ''' The returned LoadInspectionDate matching this value
        ''' </summary>

        Public Property LoadInspectionDate(Optional arithOperator As String = "=") As Date
            Get
                ' Returns Date.MinValue when no single-value inspection date filter exists.
                Return GetFilterValue(ViewTableName, "LoadInspectionDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "LoadInspectionDate", DbType.DateTime, value, arithOperator, "Load Inspection Date " & arithOperator & " " & Convert.ToString(value), "LoadInspectionDate")
            End Set
        End Property
        ''' <summary>
        ''' Tests for a dynamic LoadInspectionDate parameter only; a fixed date filter still returns
        ''' False.
        ''' </summary>
        Public Function HasDynamicLoadInspectionDate() As Boolean
            Return HasDynamicParameter(ViewTableName, "LoadInspectionDate")
        End Function
        ''' <summary>
        ''' Gets or sets the dynamic type ID for LoadInspectionDate; an empty string means there is
        ''' none.
        ''' </summary>
        Public Property LoadInspectionDateDynamicParameterTypeID As String
            Get
                Dim dynamicParameter = GetDynamicFilterParameter(ViewTableName, "LoadInspectionDate")
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                End If
                Return dynamicParameter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' Stores the dynamic form as a DateTime under the LoadInspectionDate parameter
                ' name.
                SetDynamicFilter(ViewTableName, "LoadInspectionDate", DbType.DateTime, value, "LoadInspectionDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter - The returned despatched stuff greater than or equal to this Load Inspection Date... and less than or equal to this Load Inspection Date
        ''' </summary>
        Public Sub SetLoadInspectionDateDateRange(fromDate As Date, toDate As Date)
            ' Records both inclusive bounds on LoadInspectionDate in a single call.
            Me.SetDateRange(ViewTableName, "LoadInspectionDate", fromDate, toDate, "Load Inspection Date >= " & fromDate.ToShortDateString, "Load Inspection Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The returned despatched transfer... greater than or equal to this Load Inspection Date
        ''' </summary>
        Public Property FromLoadInspectionDate As Date
            Get
                ' Reads the lower bound under the from-side parameter name.
                Return GetFilterValue(ViewTableName, "LoadInspectionDate", GetFromParameterName("LoadInspectionDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Uses a fixed >= operator, with the short-date text in the description.
                SetFilter(ViewTableName, "LoadInspectionDate", DbType.DateTime, value, ">=", "Load Inspection Date >= " & value.ToShortDateString, GetFromParameterName("LoadInspectionDate"))
            End Set
        End Property

        ''' <summary>
        ''' The returned despatched transfer... less than or equal to this Load Inspection Date
        ''' </summary>
        Public Property ToLoadInspectionDate As Date
            Get
                ' Reads the upper bound, or EmptyDateValue when it is unset.
                Return GetFilterValue(ViewTableName, "LoadInspectionDate", GetToParameterName("LoadInspectionDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' Uses a fixed <= operator under the to-side parameter name.
                SetFilter(ViewTableName, "LoadInspectionDate", DbType.DateTime, value, "<=", "Load Inspection Date <= " & value.ToShortDateString, GetToParameterName("LoadInspectionDate"))
            End Set
        End Property

        ''' <summary>
        ''' A text condition on FreightForwarderCode, described by the caller's text.
        ''' </summary>
        Public Sub SetFreightForwarderCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "FreightForwarderCode", DbType.AnsiString, value, arithOperator, "Freight Forwarder Code" & arithOperator & " " & description, "FreightForwarderCode")
        End Sub

        ''' <summary>
        ''' The returned FreightForwarderCode matching this value
        ''' </summary>

        Public Property FreightForwarderCode(Optional arithOperator As String = "=") As String
            Get
                ' Returns an empty string when no forwarder code filter is set.
                Return GetFilterValue(ViewTableName, "FreightForwarderCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "FreightForwarderCode", DbType.AnsiString, value, arithOperator, "Freight Forwarder Code " & arithOperator & " " & Convert.ToString(value), "FreightForwarderCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters the forwarder's description column as text, separately from its code.
        ''' </summary>
        Public Sub SetFreightForwarderDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "FreightForwarderDescription", DbType.AnsiString, value, arithOperator, "Freight Forwarder Description" & arithOperator & " " & description, "FreightForwarderDescription")
        End Sub

        ''' <summary>
        ''' The returned FreightForwarderDescription matching this value
        ''' </summary>

        Public Property FreightForwarderDescription(Optional arithOperator As String = "=") As String
            Get
                ' An empty string means no filter has been recorded.
                Return GetFilterValue(ViewTableName, "FreightForwarderDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "FreightForwarderDescription", DbType.AnsiString, value, arithOperator, "Freight Forwarder Description " & arithOperator & " " & Convert.ToString(value), "FreightForwarderDescription")
            End Set
        End Property

        ''' <summary>
        ''' DocumentCutOffTime is a text column, so ordering operators compare characters, not clock
        ''' times; for example, "9:00" sorts after "10:00" in plain text order.
        ''' </summary>
        Public Sub SetDocumentCutOffTime(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DocumentCutOffTime", DbType.AnsiString, value, arithOperator, "Document Cut Off Time" & arithOperator & " " & description, "DocumentCutOffTime")
        End Sub

        ''' <summary>
        ''' The returned DocumentCutOffTime matching this value
        ''' </summary>

        Public Property DocumentCutOffTime(Optional arithOperator As String = "=") As String
            Get
                ' Returns the stored time text as it was set.
                Return GetFilterValue(ViewTableName, "DocumentCutOffTime", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DocumentCutOffTime", DbType.AnsiString, value, arithOperator, "Document Cut Off Time " & arithOperator & " " & Convert.ToString(value), "DocumentCutOffTime")
            End Set
        End Property

        ''' <summary>
        ''' CutOffTime is text too, so a value is matched as written, with no parsing into a time.
        ''' </summary>
        Public Sub SetCutOffTime(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CutOffTime", DbType.AnsiString, value, arithOperator, "Cut Off Time" & arithOperator & " " & description, "CutOffTime")
        End Sub

        ''' <summary>
        ''' The returned CutOffTime matching this value
        ''' </summary>

        Public Property CutOffTime(Optional arithOperator As String = "=") As String
            Get
                ' Returns an empty string when no cut-off time filter exists.
                Return GetFilterValue(ViewTableName, "CutOffTime", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CutOffTime", DbType.AnsiString, value, arithOperator, "Cut Off Time " & arithOperator & " " & Convert.ToString(value), "CutOffTime")
            End Set
        End Property

        ''' <summary>
        ''' The description label is "Marketer", not the column name, followed by the caller's text,
        ''' for example "Marketer= " and a name.
        ''' </summary>
        Public Sub SetMarketerId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, "Marketer" & arithOperator & " " & description, "MarketerId")
        End Sub

        ''' <summary>
        ''' The returned MarketerId matching this value
        ''' </summary>

        Public Property MarketerId(Optional arithOperator As String = "=") As Integer
            Get
                ' A marketer ID of 0 reads the same as no filter.
                Return GetFilterValue(ViewTableName, "MarketerId", 0)
            End Get
            Set(value As Integer)
                ' The description shows the raw numeric ID rather than a name, for example
                ' "Marketer = 12".
                SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, "Marketer " & arithOperator & " " & Convert.ToString(value), "MarketerId")
            End Set
        End Property
#End Region

    End Class
#End Region


End Class
