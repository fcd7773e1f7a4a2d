' Holds the criteria for the in-transit report as filter entries on one view, with each setter
' passing through the inherited SetFilter and each getter reading back through GetFilterValue or
' GetFilterParameter, keyed by ViewTableName and the column name. Most columns come in two forms
' that write the same entry: a Set method whose display text is built from a description the
' caller supplies, and a property whose setter builds that text from the value itself.
' ColumnDataType is an alias for System.Data.DbType, so each filter carries Int32, String or
' Decimal as its database type. The id columns also have list forms for selecting several values
' at once, and Customer_DataSource supplies the rows for a customer picker.
Imports System.ServiceModel.Activation
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports ColumnDataType = System.Data.DbType

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class InTransitReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Filters OrderID against several ids. The values and codes lists are passed separately:
        ''' values go to the filter, while codes only feed the display text. Nothing here pairs the
        ''' two lists or checks that their counts match.
        ''' </summary>
        Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim whereCode As String

            ' Nothing for codes gives empty text here. An empty codes list gives the same result,
            ' because Join over no items returns an empty string, Len is then 0, and no label is
            ' added.
            If codes IsNot Nothing Then
                whereCode = String.Join(", ", codes)
                ' Worked example: codes {"A12", "B7"} join to "A12, B7", which becomes "Order =
                ' (A12, B7)".
                If Len(whereCode) > 0 Then whereCode = "Order = (" & whereCode & ")"
            Else
                whereCode = String.Empty
            End If

            ' The operator is fixed at "=" for the whole list. The column name is repeated as the
            ' last argument, as in every seven-argument call in this class.
            SetFilter(ViewTableName, "OrderID", ColumnDataType.Int32, values, "=", whereCode, "OrderID")
        End Sub

        ''' <summary>
        ''' The display text is built from the caller's description rather than the value, with no
        ''' space before the operator. For example, operator "&lt;&gt;" and description "SO100" give
        ''' "Order Number&lt;&gt; SO100".
        ''' </summary>
        Public Sub SetOrderNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderNumber", ColumnDataType.String, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument and returns whatever value is held under
        ''' OrderNumber. The setter uses the operator and writes the value into the text with spaces
        ''' on both sides, so OrderNumber("&gt;=") = "100" yields "Order Number &gt;= 100".
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback, so an unset filter and a stored empty string read
                ' back the same.
                Return GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
            End Get
            Set(value As String)
                ' The & operator treats Nothing as empty text, so assigning Nothing produces
                ' "Order Number = " with nothing after it.
                SetFilter(ViewTableName, "OrderNumber", ColumnDataType.String, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
            End Set
        End Property

        ''' <summary>
        ''' The raw column name is used as the label. Description "P9" with the default operator
        ''' gives "PONumber= P9".
        ''' </summary>
        Public Sub SetPoNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PONumber", ColumnDataType.String, value, arithOperator, "PONumber" & arithOperator & " " & description, "PONumber")
        End Sub

        ''' <summary>
        ''' Follows the OrderNumber pattern on the PONumber column. As there, only the setter uses
        ''' the operator.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PONumber", String.Empty)
            End Get
            Set(value As String)
                ' Assigning "P9" gives "PONumber = P9", with spaces on both sides of the operator.
                SetFilter(ViewTableName, "PONumber", ColumnDataType.String, value, arithOperator, "PONumber " & arithOperator & " " & Convert.ToString(value), "PONumber")
            End Set
        End Property

        ''' <summary>
        ''' The Int32 value is stored with DbType Int32. The description is free text and is not
        ''' checked against the number.
        ''' </summary>
        Public Sub SetVersionNo(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "VersionNo", ColumnDataType.Int32, value, arithOperator, "Version No" & arithOperator & " " & description, "VersionNo")
        End Sub

        ''' <summary>
        ''' Returns 0 when no VersionNo filter is held, which reads the same as a stored version of
        ''' 0.
        ''' </summary>
        Public Property VersionNo(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "VersionNo", 0)
            End Get
            Set(value As Int32)
                ' Assigning 3 with the default operator gives "Version No = 3".
                SetFilter(ViewTableName, "VersionNo", ColumnDataType.Int32, value, arithOperator, "Version No " & arithOperator & " " & Convert.ToString(value), "VersionNo")
            End Set
        End Property

        ''' <summary>
        ''' Writes the same CustomerID entry that CustomerId, CustomerIds and SetCustomerIds use.
        ''' Calling one after another targets that one entry, so they are not separate filters.
        ''' </summary>
        Public Sub SetCustomerId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerID", ColumnDataType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
        End Sub

        ''' <summary>
        ''' Reads back as an Int32 with a default of 0. When the entry was written as a list through
        ''' CustomerIds, read it through CustomerIds instead, which handles both shapes.
        ''' </summary>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "CustomerID", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "CustomerID", ColumnDataType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), "CustomerID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when mSysArgs is not set. Otherwise each read constructs a new Customer
        ''' on mSysArgs and calls FetchListForComboControl again, so every access repeats the fetch.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                ' If() evaluates only the branch it picks, so no Customer is constructed while
                ' mSysArgs is Nothing.
                Return If(
                    mSysArgs Is Nothing,
                    Nothing,
                    New Customer(mSysArgs).FetchListForComboControl
                    )
            End Get
        End Property

        ''' <summary>
        ''' Reads the raw filter parameter rather than a typed value, so a stored list keeps its
        ''' items. The getter builds a new list on each read, so editing the returned list changes
        ''' nothing until it is assigned back.
        ''' </summary>
        Public Property CustomerIds As List(Of Object)
            Get
                Dim updateParam = GetFilterParameter(ViewTableName, "CustomerID")
                ' With no CustomerID entry the result is an empty list, never Nothing, so callers
                ' can loop over it directly.
                If updateParam Is Nothing Then Return New List(Of Object)

                Dim lObjects As New List(Of Object)
                ' A FieldValue that is an IList is copied item by item. Anything else is wrapped
                ' as a single item: a FieldValue of 5 reads back as {5}, and a FieldValue of
                ' Nothing as a one-item list holding Nothing.
                If TypeOf updateParam.FieldValue Is IList Then
                    For Each lObject As Object In DirectCast(updateParam.FieldValue, IList)
                        lObjects.Add(lObject)
                    Next
                Else
                    lObjects.Add(updateParam.FieldValue)
                End If

                Return lObjects
            End Get
            Set(value As List(Of Object))
                ' Passes only the list and "=". Unlike SetCustomerIds, it supplies no display text
                ' and no trailing column argument.
                SetFilter(ViewTableName, "CustomerID", ColumnDataType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same shape as SetOrderIds. Codes {"ACME"} give "Customer = (ACME)", and Nothing or an
        ''' empty list leaves the text empty.
        ''' </summary>
        Public Sub SetCustomerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim whereCode As String

            If codes IsNot Nothing Then
                whereCode = String.Join(", ", codes)
                If Len(whereCode) > 0 Then whereCode = "Customer = (" & whereCode & ")"
            Else
                whereCode = String.Empty
            End If

            ' Uses the same CustomerID entry as the scalar and list properties, so it replaces
            ' whatever they set for this column.
            SetFilter(ViewTableName, "CustomerID", ColumnDataType.Int32, values, "=", whereCode, "CustomerID")
        End Sub

        ''' <summary>
        ''' The label is the spaced name "Customer Description". Description "Fresh" gives "Customer
        ''' Description= Fresh".
        ''' </summary>
        Public Sub SetCustomerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerDescription", ColumnDataType.String, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
        End Sub

        ''' <summary>
        ''' Reads an empty string when unset. The operator argument is used only by the setter.
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CustomerDescription", ColumnDataType.String, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
            End Set
        End Property

        ''' <summary>
        ''' A text match on the customer's code, kept separate from the numeric CustomerID filter.
        ''' </summary>
        Public Sub SetCustomerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerCode", ColumnDataType.String, value, arithOperator, "Customer Code" & arithOperator & " " & description, "CustomerCode")
        End Sub

        ''' <summary>
        ''' Reading this property gives back the stored code, not the display text.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CustomerCode", ColumnDataType.String, value, arithOperator, "Customer Code " & arithOperator & " " & Convert.ToString(value), "CustomerCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the status text. DespatchStatusId filters the numeric column of the same
        ''' status.
        ''' </summary>
        Public Sub SetDespatchStatusDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchStatusDescription", ColumnDataType.String, value, arithOperator, "Despatch Status Description" & arithOperator & " " & description, "DespatchStatusDescription")
        End Sub

        ''' <summary>
        ''' As elsewhere, the getter ignores the operator and returns an empty string when nothing
        ''' is set.
        ''' </summary>
        Public Property DespatchStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "DespatchStatusDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "DespatchStatusDescription", ColumnDataType.String, value, arithOperator, "Despatch Status Description " & arithOperator & " " & Convert.ToString(value), "DespatchStatusDescription")
            End Set
        End Property

        ''' <summary>
        ''' Writes the DespatchStatusID entry that DespatchStatusId, DespatchStatusIds and
        ''' SetDespatchStatusIds also use.
        ''' </summary>
        Public Sub SetDespatchStatusId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchStatusID", ColumnDataType.Int32, value, arithOperator, "Despatch Status" & arithOperator & " " & description, "DespatchStatusID")
        End Sub

        ''' <summary>
        ''' A stored 0 cannot be told apart from no filter when read through this getter.
        ''' </summary>
        Public Property DespatchStatusId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "DespatchStatusID", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "DespatchStatusID", ColumnDataType.Int32, value, arithOperator, "Despatch Status " & arithOperator & " " & Convert.ToString(value), "DespatchStatusID")
            End Set
        End Property

        ''' <summary>
        ''' Reads the DespatchStatusID entry as a list, by the same steps as CustomerIds: no entry
        ''' gives an empty list, and a single value is wrapped as one item.
        ''' </summary>
        Public Property DespatchStatusIds As List(Of Object)
            Get
                Dim updateParam = GetFilterParameter(ViewTableName, "DespatchStatusID")
                If updateParam Is Nothing Then Return New List(Of Object)

                Dim lObjects As New List(Of Object)
                ' An IList FieldValue is copied into a new list; any other FieldValue becomes the
                ' only item.
                If TypeOf updateParam.FieldValue Is IList Then
                    For Each lObject As Object In DirectCast(updateParam.FieldValue, IList)
                        lObjects.Add(lObject)
                    Next
                Else
                    lObjects.Add(updateParam.FieldValue)
                End If

                Return lObjects
            End Get
            Set(value As List(Of Object))
                ' Writes the list with "=" and no display text.
                SetFilter(ViewTableName, "DespatchStatusID", ColumnDataType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"OPEN", "HELD"} give "Despatch Status = (OPEN, HELD)"; Nothing or no codes give
        ''' empty text.
        ''' </summary>
        Public Sub SetDespatchStatusIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim whereCode As String

            If codes IsNot Nothing Then
                whereCode = String.Join(", ", codes)
                If Len(whereCode) > 0 Then whereCode = "Despatch Status = (" & whereCode & ")"
            Else
                whereCode = String.Empty
            End If

            SetFilter(ViewTableName, "DespatchStatusID", ColumnDataType.Int32, values, "=", whereCode, "DespatchStatusID")
        End Sub

        ''' <summary>
        ''' A text filter on the consignment number, separate from the numeric ConsignmentID.
        ''' </summary>
        Public Sub SetConsignmentNo(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ConsignmentNo", ColumnDataType.String, value, arithOperator, "Consignment No" & arithOperator & " " & description, "ConsignmentNo")
        End Sub

        ''' <summary>
        ''' Reads back the stored number text, or an empty string when unset.
        ''' </summary>
        Public Property ConsignmentNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ConsignmentNo", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ConsignmentNo", ColumnDataType.String, value, arithOperator, "Consignment No " & arithOperator & " " & Convert.ToString(value), "ConsignmentNo")
            End Set
        End Property

        ''' <summary>
        ''' Writes the ConsignmentID entry that the scalar property, the list property and
        ''' SetConsignmentIds also use.
        ''' </summary>
        Public Sub SetConsignmentId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ConsignmentID", ColumnDataType.Int32, value, arithOperator, "Consignment" & arithOperator & " " & description, "ConsignmentID")
        End Sub

        ''' <summary>
        ''' Falls back to 0 when no ConsignmentID filter is held.
        ''' </summary>
        Public Property ConsignmentId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "ConsignmentID", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "ConsignmentID", ColumnDataType.Int32, value, arithOperator, "Consignment " & arithOperator & " " & Convert.ToString(value), "ConsignmentID")
            End Set
        End Property

        ''' <summary>
        ''' Follows the CustomerIds pattern on ConsignmentID and always returns a new list.
        ''' </summary>
        Public Property ConsignmentIds As List(Of Object)
            Get
                Dim updateParam = GetFilterParameter(ViewTableName, "ConsignmentID")
                If updateParam Is Nothing Then Return New List(Of Object)

                Dim lObjects As New List(Of Object)
                If TypeOf updateParam.FieldValue Is IList Then
                    For Each lObject As Object In DirectCast(updateParam.FieldValue, IList)
                        lObjects.Add(lObject)
                    Next
                Else
                    lObjects.Add(updateParam.FieldValue)
                End If

                Return lObjects
            End Get
            Set(value As List(Of Object))
                ' Writes the list with "=" and no display text.
                SetFilter(ViewTableName, "ConsignmentID", ColumnDataType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"C1"} give "Consignment = (C1)". The values list goes to the filter unchanged.
        ''' </summary>
        Public Sub SetConsignmentIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim whereCode As String

            If codes IsNot Nothing Then
                whereCode = String.Join(", ", codes)
                If Len(whereCode) > 0 Then whereCode = "Consignment = (" & whereCode & ")"
            Else
                whereCode = String.Empty
            End If

            SetFilter(ViewTableName, "ConsignmentID", ColumnDataType.Int32, values, "=", whereCode, "ConsignmentID")
        End Sub

        ''' <summary>
        ''' The label matches the column name. Description "T4" gives "Truck= T4".
        ''' </summary>
        Public Sub SetTruck(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Truck", ColumnDataType.String, value, arithOperator, "Truck" & arithOperator & " " & description, "Truck")
        End Sub

        ''' <summary>
        ''' Only the setter uses the operator.
        ''' </summary>
        Public Property Truck(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Truck", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "Truck", ColumnDataType.String, value, arithOperator, "Truck " & arithOperator & " " & Convert.ToString(value), "Truck")
            End Set
        End Property

        ''' <summary>
        ''' A string filter on Driver that follows the same Set-method and property pattern as
        ''' Truck.
        ''' </summary>
        Public Sub SetDriver(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Driver", ColumnDataType.String, value, arithOperator, "Driver" & arithOperator & " " & description, "Driver")
        End Sub

        ''' <summary>
        ''' Returns an empty string when no Driver filter is held.
        ''' </summary>
        Public Property Driver(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Driver", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "Driver", ColumnDataType.String, value, arithOperator, "Driver " & arithOperator & " " & Convert.ToString(value), "Driver")
            End Set
        End Property

        ''' <summary>
        ''' This column is spelled EntityAddressId, unlike the ID suffix used elsewhere. Every
        ''' getter and setter for it uses this exact spelling, so a rename must change them all
        ''' together.
        ''' </summary>
        Public Sub SetEntityAddressId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "EntityAddressId", ColumnDataType.Int32, value, arithOperator, "Entity Address" & arithOperator & " " & description, "EntityAddressId")
        End Sub

        ''' <summary>
        ''' Reads 0 when unset.
        ''' </summary>
        Public Property EntityAddressId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "EntityAddressId", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "EntityAddressId", ColumnDataType.Int32, value, arithOperator, "Entity Address " & arithOperator & " " & Convert.ToString(value), "EntityAddressId")
            End Set
        End Property

        ''' <summary>
        ''' Same list read as CustomerIds, keyed on EntityAddressId.
        ''' </summary>
        Public Property EntityAddressIds As List(Of Object)
            Get
                Dim updateParam = GetFilterParameter(ViewTableName, "EntityAddressId")
                If updateParam Is Nothing Then Return New List(Of Object)

                Dim lObjects As New List(Of Object)
                If TypeOf updateParam.FieldValue Is IList Then
                    For Each lObject As Object In DirectCast(updateParam.FieldValue, IList)
                        lObjects.Add(lObject)
                    Next
                Else
                    lObjects.Add(updateParam.FieldValue)
                End If

                Return lObjects
            End Get
            Set(value As List(Of Object))
                ' Writes the list with "=" and no display text.
                SetFilter(ViewTableName, "EntityAddressId", ColumnDataType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"Depot"} give "Entity Address = (Depot)"; Nothing or no codes give empty text.
        ''' </summary>
        Public Sub SetEntityAddressIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim whereCode As String

            If codes IsNot Nothing Then
                whereCode = String.Join(", ", codes)
                If Len(whereCode) > 0 Then whereCode = "Entity Address = (" & whereCode & ")"
            Else
                whereCode = String.Empty
            End If

            SetFilter(ViewTableName, "EntityAddressId", ColumnDataType.Int32, values, "=", whereCode, "EntityAddressId")
        End Sub

        ''' <summary>
        ''' The address text columns from here on share one shape: the value goes in as String, and
        ''' the label is the spaced column name.
        ''' </summary>
        Public Sub SetCareOf(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CareOf", ColumnDataType.String, value, arithOperator, "Care Of" & arithOperator & " " & description, "CareOf")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument.
        ''' </summary>
        Public Property CareOf(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CareOf", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CareOf", ColumnDataType.String, value, arithOperator, "Care Of " & arithOperator & " " & Convert.ToString(value), "CareOf")
            End Set
        End Property

        ''' <summary>
        ''' StreetNumber is typed as String, so it compares as text rather than as a number.
        ''' </summary>
        Public Sub SetStreetNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "StreetNumber", ColumnDataType.String, value, arithOperator, "Street Number" & arithOperator & " " & description, "StreetNumber")
        End Sub

        ''' <summary>
        ''' Returns an empty string when no StreetNumber filter is held.
        ''' </summary>
        Public Property StreetNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "StreetNumber", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "StreetNumber", ColumnDataType.String, value, arithOperator, "Street Number " & arithOperator & " " & Convert.ToString(value), "StreetNumber")
            End Set
        End Property

        ''' <summary>
        ''' Same string filter shape as the other address columns, on StreetRoad.
        ''' </summary>
        Public Sub SetStreetRoad(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "StreetRoad", ColumnDataType.String, value, arithOperator, "Street Road" & arithOperator & " " & description, "StreetRoad")
        End Sub

        Public Property StreetRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "StreetRoad", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "StreetRoad", ColumnDataType.String, value, arithOperator, "Street Road " & arithOperator & " " & Convert.ToString(value), "StreetRoad")
            End Set
        End Property

        ''' <summary>
        ''' Description "Central" gives "Suburb= Central".
        ''' </summary>
        Public Sub SetSuburb(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Suburb", ColumnDataType.String, value, arithOperator, "Suburb" & arithOperator & " " & description, "Suburb")
        End Sub

        ''' <summary>
        ''' Returns the stored suburb text, or an empty string.
        ''' </summary>
        Public Property Suburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Suburb", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "Suburb", ColumnDataType.String, value, arithOperator, "Suburb " & arithOperator & " " & Convert.ToString(value), "Suburb")
            End Set
        End Property

        ''' <summary>
        ''' The label is "City Town", with a space added to the column name.
        ''' </summary>
        Public Sub SetCityTown(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "CityTown", ColumnDataType.String, value, arithOperator, "City Town" & arithOperator & " " & description, "CityTown")
        End Sub

        ''' <summary>
        ''' Returns the stored text, or an empty string.
        ''' </summary>
        Public Property CityTown(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "CityTown", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CityTown", ColumnDataType.String, value, arithOperator, "City Town " & arithOperator & " " & Convert.ToString(value), "CityTown")
            End Set
        End Property

        ''' <summary>
        ''' A string filter on Country.
        ''' </summary>
        Public Sub SetCountry(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Country", ColumnDataType.String, value, arithOperator, "Country" & arithOperator & " " & description, "Country")
        End Sub

        ''' <summary>
        ''' Returns the stored text, or an empty string.
        ''' </summary>
        Public Property Country(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "Country", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "Country", ColumnDataType.String, value, arithOperator, "Country " & arithOperator & " " & Convert.ToString(value), "Country")
            End Set
        End Property

        ''' <summary>
        ''' The postal code is held as text, so leading zeros are kept.
        ''' </summary>
        Public Sub SetPostalCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "PostalCode", ColumnDataType.String, value, arithOperator, "Postal Code" & arithOperator & " " & description, "PostalCode")
        End Sub

        ''' <summary>
        ''' Returns the stored text, or an empty string.
        ''' </summary>
        Public Property PostalCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PostalCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PostalCode", ColumnDataType.String, value, arithOperator, "Postal Code " & arithOperator & " " & Convert.ToString(value), "PostalCode")
            End Set
        End Property

        ''' <summary>
        ''' Both the column name and the label are the upper-case POBOX.
        ''' </summary>
        Public Sub SetPobox(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "POBOX", ColumnDataType.String, value, arithOperator, "POBOX" & arithOperator & " " & description, "POBOX")
        End Sub

        ''' <summary>
        ''' Returns the stored text, or an empty string.
        ''' </summary>
        Public Property Pobox(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "POBOX", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "POBOX", ColumnDataType.String, value, arithOperator, "POBOX " & arithOperator & " " & Convert.ToString(value), "POBOX")
            End Set
        End Property

        ''' <summary>
        ''' A pack count stored as Int32.
        ''' </summary>
        Public Sub SetPacks(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Packs", ColumnDataType.Int32, value, arithOperator, "Packs" & arithOperator & " " & description, "Packs")
        End Sub

        ''' <summary>
        ''' Reads 0 when unset. With an operator such as "&gt;", assigning 5 gives "Packs &gt; 5".
        ''' </summary>
        Public Property Packs(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "Packs", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "Packs", ColumnDataType.Int32, value, arithOperator, "Packs " & arithOperator & " " & Convert.ToString(value), "Packs")
            End Set
        End Property

        ''' <summary>
        ''' A text filter on ProductCode.
        ''' </summary>
        Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductCode", ColumnDataType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, "ProductCode")
        End Sub

        ''' <summary>
        ''' Returns the stored code, or an empty string.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductCode", ColumnDataType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), "ProductCode")
            End Set
        End Property

        ''' <summary>
        ''' The label is "Product Description".
        ''' </summary>
        Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductDescription", ColumnDataType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, "ProductDescription")
        End Sub

        ''' <summary>
        ''' Returns the stored text, or an empty string.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductDescription", ColumnDataType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' Int32 count with the label "Fruit Per Pack".
        ''' </summary>
        Public Sub SetFruitPerPack(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "FruitPerPack", ColumnDataType.Int32, value, arithOperator, "Fruit Per Pack" & arithOperator & " " & description, "FruitPerPack")
        End Sub

        ''' <summary>
        ''' Reads 0 when unset.
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName, "FruitPerPack", 0)
            End Get
            Set(value As Int32)
                SetFilter(ViewTableName, "FruitPerPack", ColumnDataType.Int32, value, arithOperator, "Fruit Per Pack " & arithOperator & " " & Convert.ToString(value), "FruitPerPack")
            End Set
        End Property

        ''' <summary>
        ''' The only Decimal column here. The value is stored with DbType Decimal, so fractional
        ''' weights are kept.
        ''' </summary>
        Public Sub SetWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName, "Weight", ColumnDataType.Decimal, value, arithOperator, "Weight" & arithOperator & " " & description, "Weight")
        End Sub

        ''' <summary>
        ''' The fallback literal 0 widens to Decimal, so an unset weight reads back as 0 rather than
        ''' Nothing.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(ViewTableName, "Weight", 0)
            End Get
            Set(value As Decimal)
                ' Convert.ToString formats the Decimal in the current culture, so the decimal
                ' separator in the display text can vary from one machine to another.
                SetFilter(ViewTableName, "Weight", ColumnDataType.Decimal, value, arithOperator, "Weight " & arithOperator & " " & Convert.ToString(value), "Weight")
            End Set
        End Property

    End Class

End Class
