' Gives typed get and set members over the generic filter store inherited from FilterArguments,
' one group of members per column of the view named by ViewTableName. Every setter passes into
' SetFilter, SetDateRange, SetDynamicFilter or SetCustomFilter with the column name, a DbType
' matching the member's .NET type, an operator and a readable description. Every getter reads back
' through GetFilterValue or GetCustomFilterValue, with a typed default for the unset case. Date
' columns can be filtered three ways: a single value with an operator, an inclusive From/To range
' kept under separate parameter names, or a dynamic parameter identified by a type ID. String and
' decimal columns take only the single-value form, transport companies take a list of IDs, and
' ShowDetails is a custom flag not tied to ViewTableName.
Imports DorleZa.BusinessObjects.DataTypes
Imports Torvovia.Core
Imports Torvovia.Interfaces
Partial Public Class ReportDataFactory : Implements IReportDataFactory

    Partial Public Class InwardsReceiptReportCriteriaArguments
        Inherits FilterArguments

#Region "Properties and Methods"
        ''' <summary>
        ''' Sets a single-value filter whose display text comes from the caller. The description is
        ''' the column label, then the operator, a space and that text, so operator "&gt;" with
        ''' description "next week" gives "Estimated Departure Date&gt; next week". It passes the
        ''' same table, column and parameter name as the EstimatedDepartureDate property below.
        ''' </summary>
        Public Sub SetEstimatedDepartureDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "EstimatedDepartureDate", DbType.DateTime, value, arithOperator, "Estimated Departure Date" & arithOperator & " " + description, "EstimatedDepartureDate")
        End Sub
        ''' <summary>
        ''' This is a parameterised property, and only the setter uses the optional operator:
        ''' EstimatedDepartureDate("&lt;") = d stores d with "&lt;". The getter ignores the argument
        ''' and returns the stored value, or Date.MinValue when nothing is set. Reading the value
        ''' back therefore does not reveal which operator was applied.
        ''' </summary>
        Property EstimatedDepartureDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(ViewTableName, "EstimatedDepartureDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' The description is built with Convert.ToString(value), which formats with the
                ' current culture and includes the time of day. The range members below use
                ' ToShortDateString instead.
                SetFilter(ViewTableName, "EstimatedDepartureDate", DbType.DateTime, value, arithOperator, "Estimated Departure Date " & arithOperator & " " + Convert.ToString(value), "EstimatedDepartureDate")
            End Set
        End Property
        ''' <summary>
        ''' Checks by view and column name for a dynamic parameter, such as the one the
        ''' EstimatedDepartureDateDynamicParameterTypeID setter registers.
        ''' </summary>
        Public Function HasDynamicEstimatedDepartureDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "EstimatedDepartureDate")
        End Function
        ''' <summary>
        ''' Reads and writes the type ID of the dynamic filter on this column. The getter returns
        ''' String.Empty when none is registered, so callers test for an empty string, not for
        ''' Nothing. The setter passes only the type ID and the parameter name, with no operator or
        ''' description.
        ''' </summary>
        Public Property EstimatedDepartureDateDynamicParameterTypeID As String
            Get
                Dim dynamicParameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "EstimatedDepartureDate")
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName, "EstimatedDepartureDate", DbType.DateTime, value, "EstimatedDepartureDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call. Each description keeps only the date part via
        ''' ToShortDateString, so a time part in fromDate or toDate does not appear in the text.
        ''' </summary>
        Public Sub SetEstimatedDepartureDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "EstimatedDepartureDate", fromDate, toDate, "Estimated Departure Date >= " & fromDate.ToShortDateString, "Estimated Departure Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' This is the lower bound of the range, on the same column as the single-value filter. It
        ''' is read and written under the parameter name that GetFromParameterName derives from the
        ''' column, not under the bare column name that EstimatedDepartureDate uses. The getter
        ''' falls back to Constants.EmptyDateValue, not Date.MinValue, so a check for "unset" must
        ''' compare against the default of the member it reads.
        ''' </summary>
        Public Property FromEstimatedDepartureDate As Date
            Get
                Return GetFilterValue(ViewTableName, "EstimatedDepartureDate", GetFromParameterName("EstimatedDepartureDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The fixed ">=" makes the lower bound inclusive, and the description shows only
                ' the short date.
                SetFilter(ViewTableName, "EstimatedDepartureDate", DbType.DateTime, value, ">=", "Estimated Departure Date >= " & value.ToShortDateString, GetFromParameterName("EstimatedDepartureDate"))
            End Set
        End Property
        ''' <summary>
        ''' This is the upper bound, mirroring FromEstimatedDepartureDate: its parameter name comes
        ''' from GetToParameterName and its unset default is Constants.EmptyDateValue.
        ''' </summary>
        Public Property ToEstimatedDepartureDate As Date
            Get
                Return GetFilterValue(ViewTableName, "EstimatedDepartureDate", GetToParameterName("EstimatedDepartureDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The fixed "<=" makes the upper bound inclusive.
                SetFilter(ViewTableName, "EstimatedDepartureDate", DbType.DateTime, value, "<=", "Estimated Departure Date <= " & value.ToShortDateString, GetToParameterName("EstimatedDepartureDate"))
            End Set
        End Property
        ''' <summary>
        ''' The EstimatedArrivalDate column repeats the full date pattern of the departure members:
        ''' single value, dynamic parameter, combined range and separate bounds. This setter glues
        ''' the label straight to the operator with no space, while the property setter below puts a
        ''' space before the operator.
        ''' </summary>
        Public Sub SetEstimatedArrivalDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date" & arithOperator & " " + description, "EstimatedArrivalDate")
        End Sub
        ''' <summary>
        ''' Only the setter uses the operator argument. When unset, the getter returns
        ''' Date.MinValue.
        ''' </summary>
        Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(ViewTableName, "EstimatedArrivalDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' With operator ">=", the description reads "Estimated Arrival Date >= " followed
                ' by the culture-formatted date and time.
                SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator, "Estimated Arrival Date " & arithOperator & " " + Convert.ToString(value), "EstimatedArrivalDate")
            End Set
        End Property
        ''' <summary>
        ''' Looks up a dynamic parameter under the arrival column, independently of any single-value
        ''' or range filter on it.
        ''' </summary>
        Public Function HasDynamicEstimatedArrivalDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "EstimatedArrivalDate")
        End Function
        ''' <summary>
        ''' Returns String.Empty when no dynamic parameter exists, otherwise its
        ''' DynamicParameterTypeID.
        ''' </summary>
        Public Property EstimatedArrivalDateDynamicParameterTypeID As String
            Get
                Dim dynamicParameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "EstimatedArrivalDate")
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "EstimatedArrivalDate")
            End Set
        End Property
        ''' <summary>
        ''' Passes both bounds to SetDateRange together with two separate descriptions, one per
        ''' bound, each built from the short date string.
        ''' </summary>
        Public Sub SetEstimatedArrivalDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "EstimatedArrivalDate", fromDate, toDate, "Estimated Arrival Date >= " & fromDate.ToShortDateString, "Estimated Arrival Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The lower bound is addressed by the name from
        ''' GetFromParameterName("EstimatedArrivalDate"). When unset, it reads as
        ''' Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromEstimatedArrivalDate As Date
            Get
                Return GetFilterValue(ViewTableName, "EstimatedArrivalDate", GetFromParameterName("EstimatedArrivalDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, ">=", "Estimated Arrival Date >= " & value.ToShortDateString, GetFromParameterName("EstimatedArrivalDate"))
            End Set
        End Property
        ''' <summary>
        ''' The upper bound is addressed by the name from
        ''' GetToParameterName("EstimatedArrivalDate"), with the same Constants.EmptyDateValue
        ''' default as the lower bound.
        ''' </summary>
        Public Property ToEstimatedArrivalDate As Date
            Get
                Return GetFilterValue(ViewTableName, "EstimatedArrivalDate", GetToParameterName("EstimatedArrivalDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "EstimatedArrivalDate", DbType.DateTime, value, "<=", "Estimated Arrival Date <= " & value.ToShortDateString, GetToParameterName("EstimatedArrivalDate"))
            End Set
        End Property
        ''' <summary>
        ''' AvailableDate is the third date column with the full set of single, dynamic and range
        ''' members. The caller-supplied description replaces the formatted value in the display
        ''' text.
        ''' </summary>
        Public Sub SetAvailableDate(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "AvailableDate", DbType.DateTime, value, arithOperator, "Available Date" & arithOperator & " " + description, "AvailableDate")
        End Sub
        ''' <summary>
        ''' The getter reads by view and column name only and returns Date.MinValue when no filter
        ''' is set.
        ''' </summary>
        Property AvailableDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(ViewTableName, "AvailableDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "AvailableDate", DbType.DateTime, value, arithOperator, "Available Date " & arithOperator & " " + Convert.ToString(value), "AvailableDate")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether the AvailableDate column has a dynamic parameter.
        ''' </summary>
        Public Function HasDynamicAvailableDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "AvailableDate")
        End Function
        ''' <summary>
        ''' The setter registers the type ID with DbType.DateTime under the parameter name
        ''' "AvailableDate". The getter maps a missing parameter to String.Empty.
        ''' </summary>
        Public Property AvailableDateDynamicParameterTypeID As String
            Get
                Dim dynamicParameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "AvailableDate")
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName, "AvailableDate", DbType.DateTime, value, "AvailableDate")
            End Set
        End Property
        ''' <summary>
        ''' Both bounds are stored in one SetDateRange call, and each bound's description shows only
        ''' the date part.
        ''' </summary>
        Public Sub SetAvailableDateDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "AvailableDate", fromDate, toDate, "Available Date >= " & fromDate.ToShortDateString, "Available Date <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' Unlike AvailableDate, this getter uses the four-argument GetFilterValue with the derived
        ''' From parameter name. Its fallback is Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromAvailableDate As Date
            Get
                Return GetFilterValue(ViewTableName, "AvailableDate", GetFromParameterName("AvailableDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "AvailableDate", DbType.DateTime, value, ">=", "Available Date >= " & value.ToShortDateString, GetFromParameterName("AvailableDate"))
            End Set
        End Property
        ''' <summary>
        ''' This is the inclusive upper bound, keyed by GetToParameterName("AvailableDate").
        ''' </summary>
        Public Property ToAvailableDate As Date
            Get
                Return GetFilterValue(ViewTableName, "AvailableDate", GetToParameterName("AvailableDate"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "AvailableDate", DbType.DateTime, value, "<=", "Available Date <= " & value.ToShortDateString, GetToParameterName("AvailableDate"))
            End Set
        End Property
        ''' <summary>
        ''' From here through ContainerNumber, string columns get only the single-value form, with
        ''' no range or dynamic parameter. Values are sent as DbType.String, and the operator is
        ''' whatever the caller passes, defaulting to "=".
        ''' </summary>
        Public Sub SetContainerReleaseNo(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ContainerReleaseNo", DbType.String, value, arithOperator, "Container Release No" & arithOperator & " " + description, "ContainerReleaseNo")
        End Sub
        Property ContainerReleaseNo(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no filter is set, so an empty filter value and a
                ' missing filter read the same.
                Return GetFilterValue(ViewTableName, "ContainerReleaseNo", String.Empty)
            End Get
            Set(ByVal value As String)
                ' ContainerReleaseNo("<>") = "R1" stores R1 with "<>" and the description
                ' "Container Release No <> R1".
                SetFilter(ViewTableName, "ContainerReleaseNo", DbType.String, value, arithOperator, "Container Release No " & arithOperator & " " + Convert.ToString(value), "ContainerReleaseNo")
            End Set
        End Property
        ''' <summary>
        ''' The parameter name equals the column name "WaybillNumber". The caller's description text
        ''' stands in for the value in the display text.
        ''' </summary>
        Public Sub SetWaybillNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "WaybillNumber", DbType.String, value, arithOperator, "Waybill Number" & arithOperator & " " + description, "WaybillNumber")
        End Sub
        ''' <summary>
        ''' The getter ignores the operator argument and returns String.Empty when unset.
        ''' </summary>
        Property WaybillNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "WaybillNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "WaybillNumber", DbType.String, value, arithOperator, "Waybill Number " & arithOperator & " " + Convert.ToString(value), "WaybillNumber")
            End Set
        End Property
        ''' <summary>
        ''' The decimal columns (temperature, vent and humidity) follow the same single-value shape
        ''' with DbType.Decimal. Their getters default to Decimal.Zero, so a filter of exactly 0
        ''' cannot be told apart from no filter by reading the property.
        ''' </summary>
        Public Sub SetTemperatureSetting(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "TemperatureSetting", DbType.Decimal, value, arithOperator, "Temperature Setting" & arithOperator & " " + description, "TemperatureSetting")
        End Sub
        Property TemperatureSetting(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(ViewTableName, "TemperatureSetting", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the decimal with the current culture, so under a
                ' culture that uses a comma separator, 2.5 appears as "2,5" in the description.
                SetFilter(ViewTableName, "TemperatureSetting", DbType.Decimal, value, arithOperator, "Temperature Setting " & arithOperator & " " + Convert.ToString(value), "TemperatureSetting")
            End Set
        End Property
        ''' <summary>
        ''' Stores the vent value under the column and parameter name "VentSetting", with the
        ''' caller's operator and text.
        ''' </summary>
        Public Sub SetVentSetting(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VentSetting", DbType.Decimal, value, arithOperator, "Vent Setting" & arithOperator & " " + description, "VentSetting")
        End Sub
        Property VentSetting(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(ViewTableName, "VentSetting", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "VentSetting", DbType.Decimal, value, arithOperator, "Vent Setting " & arithOperator & " " + Convert.ToString(value), "VentSetting")
            End Set
        End Property
        ''' <summary>
        ''' Stores the humidity value as DbType.Decimal. The description is the label, the operator,
        ''' a space and the caller's text.
        ''' </summary>
        Public Sub SetHumiditySetting(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HumiditySetting", DbType.Decimal, value, arithOperator, "Humidity Setting" & arithOperator & " " + description, "HumiditySetting")
        End Sub
        Property HumiditySetting(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(ViewTableName, "HumiditySetting", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "HumiditySetting", DbType.Decimal, value, arithOperator, "Humidity Setting " & arithOperator & " " + Convert.ToString(value), "HumiditySetting")
            End Set
        End Property
        ''' <summary>
        ''' ContainerTypeCode and ContainerTypeDescription are separate columns, each with its own
        ''' independent filter entry.
        ''' </summary>
        Public Sub SetContainerTypeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ContainerTypeCode", DbType.String, value, arithOperator, "Container Type Code" & arithOperator & " " + description, "ContainerTypeCode")
        End Sub
        Property ContainerTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ContainerTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ContainerTypeCode", DbType.String, value, arithOperator, "Container Type Code " & arithOperator & " " + Convert.ToString(value), "ContainerTypeCode")
            End Set
        End Property
        ''' <summary>
        ''' Filters the ContainerTypeDescription column with the caller's operator, defaulting to
        ''' "=".
        ''' </summary>
        Public Sub SetContainerTypeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ContainerTypeDescription", DbType.String, value, arithOperator, "Container Type Description" & arithOperator & " " + description, "ContainerTypeDescription")
        End Sub
        Property ContainerTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ContainerTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ContainerTypeDescription", DbType.String, value, arithOperator, "Container Type Description " & arithOperator & " " + Convert.ToString(value), "ContainerTypeDescription")
            End Set
        End Property
        ''' <summary>
        ''' The vessel code and description members follow the same string single-value pattern,
        ''' each under its own column name.
        ''' </summary>
        Public Sub SetVesselCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VesselCode", DbType.String, value, arithOperator, "Vessel Code" & arithOperator & " " + description, "VesselCode")
        End Sub
        Property VesselCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "VesselCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "VesselCode", DbType.String, value, arithOperator, "Vessel Code " & arithOperator & " " + Convert.ToString(value), "VesselCode")
            End Set
        End Property
        ''' <summary>
        ''' The display text uses the caller-supplied description, not the filter value.
        ''' </summary>
        Public Sub SetVesselDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VesselDescription", DbType.String, value, arithOperator, "Vessel Description" & arithOperator & " " + description, "VesselDescription")
        End Sub
        Property VesselDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "VesselDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "VesselDescription", DbType.String, value, arithOperator, "Vessel Description " & arithOperator & " " + Convert.ToString(value), "VesselDescription")
            End Set
        End Property
        ''' <summary>
        ''' Filters ShippingCompanyName as a string. The value passes through unchanged, whatever
        ''' operator is given.
        ''' </summary>
        Public Sub SetShippingCompanyName(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ShippingCompanyName", DbType.String, value, arithOperator, "Shipping Company Name" & arithOperator & " " + description, "ShippingCompanyName")
        End Sub
        Property ShippingCompanyName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ShippingCompanyName", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ShippingCompanyName", DbType.String, value, arithOperator, "Shipping Company Name " & arithOperator & " " + Convert.ToString(value), "ShippingCompanyName")
            End Set
        End Property
        ''' <summary>
        ''' Load port and destination port each have a code member and a description member, each
        ''' keyed by its own column.
        ''' </summary>
        Public Sub SetLoadPortCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "LoadPortCode", DbType.String, value, arithOperator, "Load Port Code" & arithOperator & " " + description, "LoadPortCode")
        End Sub
        Property LoadPortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "LoadPortCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "LoadPortCode", DbType.String, value, arithOperator, "Load Port Code " & arithOperator & " " + Convert.ToString(value), "LoadPortCode")
            End Set
        End Property
        ''' <summary>
        ''' Sets a single-value filter on LoadPortDescription, with the caller's operator and
        ''' display text.
        ''' </summary>
        Public Sub SetLoadPortDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "LoadPortDescription", DbType.String, value, arithOperator, "Load Port Description" & arithOperator & " " + description, "LoadPortDescription")
        End Sub
        Property LoadPortDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "LoadPortDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "LoadPortDescription", DbType.String, value, arithOperator, "Load Port Description " & arithOperator & " " + Convert.ToString(value), "LoadPortDescription")
            End Set
        End Property
        ''' <summary>
        ''' Sets a single-value filter on DestinationPortCode, with the parameter name equal to the
        ''' column name.
        ''' </summary>
        Public Sub SetDestinationPortCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationPortCode", DbType.String, value, arithOperator, "Destination Port Code" & arithOperator & " " + description, "DestinationPortCode")
        End Sub
        Property DestinationPortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DestinationPortCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationPortCode", DbType.String, value, arithOperator, "Destination Port Code " & arithOperator & " " + Convert.ToString(value), "DestinationPortCode")
            End Set
        End Property
        ''' <summary>
        ''' Sets a single-value filter on DestinationPortDescription, defaulting to equality.
        ''' </summary>
        Public Sub SetDestinationPortDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DestinationPortDescription", DbType.String, value, arithOperator, "Destination Port Description" & arithOperator & " " + description, "DestinationPortDescription")
        End Sub
        Property DestinationPortDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "DestinationPortDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "DestinationPortDescription", DbType.String, value, arithOperator, "Destination Port Description " & arithOperator & " " + Convert.ToString(value), "DestinationPortDescription")
            End Set
        End Property
        ''' <summary>
        ''' Shipment type is covered by both a description member and a code member, and they do not
        ''' affect each other.
        ''' </summary>
        Public Sub SetShipmentTypeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ShipmentTypeDescription", DbType.String, value, arithOperator, "Shipment Type Description" & arithOperator & " " + description, "ShipmentTypeDescription")
        End Sub
        Property ShipmentTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ShipmentTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ShipmentTypeDescription", DbType.String, value, arithOperator, "Shipment Type Description " & arithOperator & " " + Convert.ToString(value), "ShipmentTypeDescription")
            End Set
        End Property
        ''' <summary>
        ''' Sets a single-value filter on ShipmentTypeCode, sent as DbType.String.
        ''' </summary>
        Public Sub SetShipmentTypeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ShipmentTypeCode", DbType.String, value, arithOperator, "Shipment Type Code" & arithOperator & " " + description, "ShipmentTypeCode")
        End Sub
        Property ShipmentTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ShipmentTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ShipmentTypeCode", DbType.String, value, arithOperator, "Shipment Type Code " & arithOperator & " " + Convert.ToString(value), "ShipmentTypeCode")
            End Set
        End Property
        ''' <summary>
        ''' ContainerNumber is the last string column and takes only the single-value form.
        ''' </summary>
        Public Sub SetContainerNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ContainerNumber", DbType.String, value, arithOperator, "Container Number" & arithOperator & " " + description, "ContainerNumber")
        End Sub
        Property ContainerNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(ViewTableName, "ContainerNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ContainerNumber", DbType.String, value, arithOperator, "Container Number " & arithOperator & " " + Convert.ToString(value), "ContainerNumber")
            End Set
        End Property
        ''' <summary>
        ''' CreatedDateTime has the full date set, like the estimated dates: single value, dynamic
        ''' parameter and inclusive From/To range.
        ''' </summary>
        Public Sub SetCreatedDateTime(value As Date, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, arithOperator, "Created Date Time" & arithOperator & " " + description, "CreatedDateTime")
        End Sub
        ''' <summary>
        ''' When no filter is set, this getter returns Date.MinValue, whatever operator argument is
        ''' passed.
        ''' </summary>
        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(ViewTableName, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, arithOperator, "Created Date Time " & arithOperator & " " + Convert.ToString(value), "CreatedDateTime")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether a dynamic parameter exists for CreatedDateTime.
        ''' </summary>
        Public Function HasDynamicCreatedDateTime() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "CreatedDateTime")
        End Function
        ''' <summary>
        ''' String.Empty means no dynamic parameter. Assigning a type ID registers one with
        ''' DbType.DateTime.
        ''' </summary>
        Public Property CreatedDateTimeDynamicParameterTypeID As String
            Get
                Dim dynamicParameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "CreatedDateTime")
                If dynamicParameter Is Nothing Then
                    Return String.Empty
                Else
                    Return dynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, "CreatedDateTime")
            End Set
        End Property
        ''' <summary>
        ''' The descriptions use ToShortDateString, so although the column name suggests a time,
        ''' only dates appear in the text.
        ''' </summary>
        Public Sub SetCreatedDateTimeDateRange(fromDate As Date, toDate As Date)
            SetDateRange(ViewTableName, "CreatedDateTime", fromDate, toDate, "Created Date Time >= " & fromDate.ToShortDateString, "Created Date Time <= " & toDate.ToShortDateString)
        End Sub

        ''' <summary>
        ''' The lower bound is keyed by GetFromParameterName("CreatedDateTime") and defaults to
        ''' Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromCreatedDateTime As Date
            Get
                Return GetFilterValue(ViewTableName, "CreatedDateTime", GetFromParameterName("CreatedDateTime"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, ">=", "Created Date Time >= " & value.ToShortDateString, GetFromParameterName("CreatedDateTime"))
            End Set
        End Property
        ''' <summary>
        ''' The upper bound is keyed by GetToParameterName("CreatedDateTime") and is inclusive
        ''' through "&lt;=".
        ''' </summary>
        Public Property ToCreatedDateTime As Date
            Get
                Return GetFilterValue(ViewTableName, "CreatedDateTime", GetToParameterName("CreatedDateTime"), Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, "<=", "Created Date Time <= " & value.ToShortDateString, GetToParameterName("CreatedDateTime"))
            End Set
        End Property
        ''' <summary>
        ''' Returns the stored value as a new list. A stored IList is copied element by element, a
        ''' single non-list value becomes a one-item list, and a missing filter gives an empty list.
        ''' Because the list is built fresh on each read, changing the result does not change the
        ''' filter; assign the property or call SetTransportCompanyIds to change it.
        ''' </summary>
        Public Property TransportCompanyIds As List(Of Object)
            Get
                Dim filterParameter As FilterParameter = Me.GetFilterParameter(ViewTableName, "TransportCompanyId")
                If filterParameter Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' This type check lets a stored scalar be returned without a failed cast to IList.
                If TypeOf (filterParameter.FieldValue) Is IList Then
                    For Each value In CType(filterParameter.FieldValue, IList)
                        values.Add(value)
                    Next
                Else
                    values.Add(filterParameter.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' The setter uses the shorter SetFilter form, with no description or parameter
                ' name, and declares the values as Int32 matched with "=". Use
                ' SetTransportCompanyIds when a readable description is wanted.
                Me.SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Stores the ID list and builds the description from the matching display codes, which are
        ''' used only for text and not stored as values. Codes {"A", "B"} give "Transport Company =
        ''' (A, B)", and Nothing gives an empty description.
        ''' </summary>
        Public Overloads Sub SetTransportCompanyIds(values As List(Of Object), codes As List(Of Object))
            Dim strCodes As String
            If codes Is Nothing Then
                strCodes = String.Empty
            Else
                strCodes = String.Join(", ", codes)
                ' An empty codes list joins to a zero-length string, which stays empty instead of
                ' becoming "Transport Company = ()".
                If Len(strCodes) > 0 Then
                    strCodes = "Transport Company = (" & strCodes & ")"
                End If
            End If

            ' Unlike the property setter, this call passes the description and an explicit
            ' parameter name equal to the column name.
            Me.SetFilter(ViewTableName, "TransportCompanyId", DbType.Int32, values, "=", strCodes, "TransportCompanyId")
        End Sub
        Public Property ShowDetails As Boolean
            Get
                ' Reads the custom filter under the key "ShowDetail", singular, unlike the
                ' property name. Both setter branches use this same key.
                Return Me.GetCustomFilterValue(Of Boolean)("ShowDetail", False)
            End Get
            Set(value As Boolean)
                ' Only True is recorded. With no entry, the getter falls back to False, so an
                ' unset option and an explicit False read the same. Assigning False removes a
                ' True that was set earlier.
                If value Then
                    Me.SetCustomFilter("ShowDetail", value, "Show Detail")
                Else
                    ' Removes the entry by the same key. The table argument is String.Empty rather
                    ' than ViewTableName, because the entry was written through SetCustomFilter,
                    ' which takes no table.
                    Me.RemoveFilter(String.Empty, "ShowDetail")
                End If
            End Set
        End Property
#End Region

    End Class


End Class
