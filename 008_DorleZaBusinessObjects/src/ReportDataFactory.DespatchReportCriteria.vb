' Holds the despatch report's filter criteria as typed properties and setter methods. Each member
' forwards to the FilterArguments helpers, passing ViewTableName, a fixed field name, a DbType and
' a readable description. Scalar criteria come in pairs: a Set method takes the value plus a
' caller-supplied description and operator, while the matching property builds its text from
' Convert.ToString and reads back through GetFilterValue with a type fallback. ID fields also get
' a list property and a SetIds method that describes a parallel codes list. The despatch date is a
' from/to pair on one field plus a dynamic-parameter type ID, and the Order and Customer lookups
' return tables only once mSysArgs is set.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Interfaces.Enumerations
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers

Partial Public Class ReportDataFactory
  Implements Torvovia.Core.IReportDataFactory


#Region "DespatchReportCriteriaArguments"

  Partial Public Class DespatchReportCriteriaArguments
    Inherits FilterArguments

#Region "Constants"

    ''' <summary>
    ''' Reads the DynamicParameterTypeID of the dynamic filter registered on DespatchDate. Assigning
    ''' registers that filter on the same DespatchDate field that the from/to bounds below also use.
    ''' </summary>
    Public Property DespatchDateDynamicParameterTypeID As String
      Get
        Dim retval As String = String.Empty

        Dim filter As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "DespatchDate")
        ' GetDynamicFilterParameter can yield Nothing, and this If turns that case into
        ' String.Empty instead of dereferencing it, so callers see an empty ID when no dynamic
        ' filter exists.
        retval = If(filter Is Nothing, String.Empty, filter.DynamicParameterTypeID)

        Return retval
      End Get
      Set(value As String)
        ' The value passed here is the type ID string, not a date, although the field is declared
        ' DbType.DateTime; the last argument reuses the field name DespatchDate.
        SetDynamicFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "DespatchDate")
      End Set
    End Property

    Public Sub SetDespatchDateDateRange(fromDate As Date, toDate As Date)
      ' Sets both bounds in one call. Each description is built with ToShortDateString, which
      ' follows the current culture's short date pattern, so the same range can read differently
      ' on machines with different regional settings.
      SetDateRange(ViewTableName, "DespatchDate", fromDate, toDate, "Despatch Date >= " & fromDate.ToShortDateString, "Despatch Date <= " & toDate.ToShortDateString)
    End Sub
    ''' <summary>
    ''' Lower bound of the despatch range. Both bounds share the field name DespatchDate and are
    ''' told apart only by the parameter names from GetFromParameterName and GetToParameterName, so
    ''' a getter must ask with the same name its setter used.
    ''' </summary>
    Public Property FromDespatchDate() As Date
      Get
        ' EmptyDateValue is the fallback handed to GetFilterValue, so it is the value to compare
        ' against when checking whether a lower bound has been set.
        Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetFromParameterName("DespatchDate"), EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        ' Passes ">=" as the operator together with the from-parameter name; the description is
        ' "Despatch Date >= " followed by the culture-formatted short date.
        SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, ">=", "Despatch Date >= " & value.ToShortDateString, GetFromParameterName("DespatchDate"))
      End Set
    End Property
    Public Property ToDespatchDate() As Date
      Get
        ' Mirrors FromDespatchDate, but asks for the to-parameter name, so the two bounds are read
        ' back separately from the one DespatchDate field.
        Return GetFilterValue(Of Date)(ViewTableName, "DespatchDate", GetToParameterName("DespatchDate"), EmptyDateValue)
      End Get
      Set(ByVal value As Date)
        ' Passes "<=" with the to-parameter name, so this setter and FromDespatchDate write the
        ' two ends of the same range.
        SetFilter(ViewTableName, "DespatchDate", DbType.DateTime, value, "<=", "Despatch Date <= " & value.ToShortDateString, GetToParameterName("DespatchDate"))
      End Set
    End Property
    ''' <summary>
    ''' Unlike the OrderId property, the description comes from the caller rather than the number,
    ''' so a screen can show an order's display text. The operator is appended straight after the
    ''' label, so SetOrderId(42, "SO-42", "&lt;&gt;") builds "Order&lt;&gt; SO-42".
    ''' </summary>
    Public Sub SetOrderId(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" & arithOperator & " " & description, "OrderID")
    End Sub
    ''' <summary>
    ''' Assigning OrderId("&gt;") = 10 stores 10 with operator "&gt;" and the text "Order &gt; 10".
    ''' Reading falls back to 0, so an unset filter and a stored 0 look the same to the caller.
    ''' </summary>
    Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "OrderID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
      End Set
    End Property
    Public ReadOnly Property Order_DataSource() As DataTable
      Get
        ' No table can be built until mSysArgs is available, so callers must handle Nothing here.
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' Passes the OrderID column and the Order display column, so the table pairs each ID
          ' with its label.
          Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "OrderID", "Order")
        End If
      End Get
    End Property
    ''' <summary>
    ''' Reads the OrderID filter back as a new list, so changing the returned list leaves the stored
    ''' filter value as it was.
    ''' </summary>
    Public Property OrderIds() As List(Of Object)
      Get
        Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "OrderID")
        ' With no OrderID filter at all, the result is an empty list rather than Nothing, so
        ' callers can iterate without a null check.
        If filter Is Nothing Then
          Return New List(Of Object)
        End If
        Dim list As New List(Of Object)

        ' A stored IList is copied item by item. Any other value, including Nothing, falls to the
        ' Else, so a Nothing FieldValue comes back as a one-item list holding Nothing rather than
        ' as an empty list.
        If TypeOf filter.FieldValue Is IList Then
          Dim tmpList As IList = filter.FieldValue
          For Each item As Object In tmpList
            list.Add(item)
          Next
        Else
          ' A single stored value such as 7 is wrapped, giving a list with that one value.
          list.Add(filter.FieldValue)
        End If

        Return list
      End Get
      Set(ByVal value As List(Of Object))
        ' Stores the whole list as the value with operator "=", using the five-argument SetFilter
        ' form that passes no display text or parameter name; SetOrderIds is the form that also
        ' supplies a description.
        SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' values and codes are independent lists. values becomes the filter value, codes only feeds
    ''' the description, and nothing here checks that they match in length or order.
    ''' </summary>
    Public Sub SetOrderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        ' Codes {"A1", "B7"} join to "A1, B7" and become "Order = (A1, B7)".
        displayValue = String.Join(", ", codes)
        ' An empty codes list joins to "", and this length check leaves the description empty
        ' instead of producing "Order = ()".
        If Len(displayValue) > 0 Then
          displayValue = "Order = (" & displayValue & ")"
        End If
      Else
        ' A Nothing codes list also leaves the description empty, but the values are still applied
        ' to the filter.
        displayValue = String.Empty
      End If

      SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", displayValue, "OrderID")
    End Sub

    Public Sub SetOrderNumber(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' Order numbers are text, sent as DbType.AnsiString; whatever string arrives in
      ' arithOperator is forwarded to SetFilter as given.
      SetFilter(ViewTableName, "OrderNumber", DbType.AnsiString, value, arithOperator, "Order Number" & arithOperator & " " & description, "OrderNumber")
    End Sub
    Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        ' String.Empty is the fallback, so an unset order number and a stored empty string read
        ' the same.
        Return GetFilterValue(Of String)(ViewTableName, "OrderNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "OrderNumber", DbType.AnsiString, value, arithOperator, "Order Number " & arithOperator & " " & Convert.ToString(value), "OrderNumber")
      End Set
    End Property
    Public Sub SetPoNumber(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' The label is "PONumber" with no space, matching the field name, so SetPoNumber("P100",
      ' "P100") builds "PONumber= P100".
      SetFilter(ViewTableName, "PONumber", DbType.AnsiString, value, arithOperator, "PONumber" & arithOperator & " " & description, "PONumber")
    End Sub
    Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PONumber", String.Empty)
      End Get
      Set(ByVal value As String)
        ' Convert.ToString turns a Nothing value into an empty string, so assigning Nothing still
        ' builds the text "PONumber = " with nothing after it.
        SetFilter(ViewTableName, "PONumber", DbType.AnsiString, value, arithOperator, "PONumber " & arithOperator & " " & Convert.ToString(value), "PONumber")
      End Set
    End Property
    Public Sub SetVersionNo(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      ' Version numbers are whole numbers, sent as DbType.Int32, with the caller's description
      ' after the label "Version No".
      SetFilter(ViewTableName, "VersionNo", DbType.Int32, value, arithOperator, "Version No" & arithOperator & " " & description, "VersionNo")
    End Sub
    Public Property VersionNo(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "VersionNo", 0)
      End Get
      Set(ByVal value As Integer)
        ' Assigning VersionNo = 3 builds "Version No = 3"; reading falls back to 0 when nothing is
        ' stored.
        SetFilter(ViewTableName, "VersionNo", DbType.Int32, value, arithOperator, "Version No " & arithOperator & " " & Convert.ToString(value), "VersionNo")
      End Set
    End Property
    Public Sub SetCustomerId(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      ' Same pattern as SetOrderId: SetCustomerId(15, "Acme", "=") stores 15 and builds "Customer=
      ' Acme".
      SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" & arithOperator & " " & description, "CustomerID")
    End Sub
    Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "CustomerID", 0)
      End Get
      Set(ByVal value As Integer)
        ' Assigning CustomerId = 15 builds "Customer = 15", with the raw number in the text
        ' instead of a name.
        SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), "CustomerID")
      End Set
    End Property
    Public ReadOnly Property Customer_DataSource() As DataTable
      Get
        ' Same lookup as Order_DataSource, returning Nothing while mSysArgs is unset.
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' Pairs the CustomerID column with the Customer display column.
          Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "CustomerID", "Customer")
        End If
      End Get
    End Property
    ''' <summary>
    ''' Same read-back as OrderIds: a copied IList, a one-item list for a scalar, or an empty list
    ''' when there is no CustomerID filter.
    ''' </summary>
    Public Property CustomerIds() As List(Of Object)
      Get
        Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "CustomerID")
        If filter Is Nothing Then
          Return New List(Of Object)
        End If
        Dim list As New List(Of Object)

        If TypeOf filter.FieldValue Is IList Then
          Dim tmpList As IList = filter.FieldValue
          For Each item As Object In tmpList
            list.Add(item)
          Next
        Else
          list.Add(filter.FieldValue)
        End If

        Return list
      End Get
      Set(ByVal value As List(Of Object))
        ' Writes the same CustomerID field as the CustomerId property, so whichever of the two is
        ' set last determines what CustomerIds reads back.
        SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
      End Set
    End Property
    Public Sub SetCustomerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        ' Codes {"C01", "C02"} become "Customer = (C01, C02)"; empty or Nothing codes give an
        ' empty description.
        displayValue = String.Join(", ", codes)
        If Len(displayValue) > 0 Then
          displayValue = "Customer = (" & displayValue & ")"
        End If
      Else
        displayValue = String.Empty
      End If

      SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", displayValue, "CustomerID")
    End Sub

    Public Sub SetCustomerDescription(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' Filters on the CustomerDescription text field, which is kept apart from the numeric
      ' CustomerID field.
      SetFilter(ViewTableName, "CustomerDescription", DbType.AnsiString, value, arithOperator, "Customer Description" & arithOperator & " " & description, "CustomerDescription")
    End Sub
    Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CustomerDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        ' Assigning CustomerDescription("<>") = "Cash" builds "Customer Description <> Cash".
        SetFilter(ViewTableName, "CustomerDescription", DbType.AnsiString, value, arithOperator, "Customer Description " & arithOperator & " " & Convert.ToString(value), "CustomerDescription")
      End Set
    End Property
    Public Sub SetCustomerCode(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' The customer code is text (DbType.AnsiString), so codes with letters or leading zeros pass
      ' through as typed.
      SetFilter(ViewTableName, "CustomerCode", DbType.AnsiString, value, arithOperator, "Customer Code" & arithOperator & " " & description, "CustomerCode")
    End Sub
    Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CustomerCode", String.Empty)
      End Get
      Set(ByVal value As String)
        ' The text puts a space on both sides of the operator, e.g. "Customer Code = C01", unlike
        ' SetCustomerCode.
        SetFilter(ViewTableName, "CustomerCode", DbType.AnsiString, value, arithOperator, "Customer Code " & arithOperator & " " & Convert.ToString(value), "CustomerCode")
      End Set
    End Property
    Public Sub SetDespatchStatusDescription(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' Matches on the status text column, kept apart from the numeric DespatchStatusID field
      ' below.
      SetFilter(ViewTableName, "DespatchStatusDescription", DbType.AnsiString, value, arithOperator, "Despatch Status Description" & arithOperator & " " & description, "DespatchStatusDescription")
    End Sub
    Public Property DespatchStatusDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "DespatchStatusDescription", String.Empty)
      End Get
      Set(ByVal value As String)
        ' Assigning DespatchStatusDescription = "Sent" builds "Despatch Status Description =
        ' Sent".
        SetFilter(ViewTableName, "DespatchStatusDescription", DbType.AnsiString, value, arithOperator, "Despatch Status Description " & arithOperator & " " & Convert.ToString(value), "DespatchStatusDescription")
      End Set
    End Property
    Public Sub SetDespatchStatusId(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      ' SetDespatchStatusId(2, "Sent") stores 2 with "=" and builds "Despatch Status= Sent".
      SetFilter(ViewTableName, "DespatchStatusID", DbType.Int32, value, arithOperator, "Despatch Status" & arithOperator & " " & description, "DespatchStatusID")
    End Sub
    Public Property DespatchStatusId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' The fallback is 0, as for the other integer IDs.
        Return GetFilterValue(Of Integer)(ViewTableName, "DespatchStatusID", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "DespatchStatusID", DbType.Int32, value, arithOperator, "Despatch Status " & arithOperator & " " & Convert.ToString(value), "DespatchStatusID")
      End Set
    End Property
    Public Property DespatchStatusIds() As List(Of Object)
      Get
        ' Same read-back as OrderIds, applied to the DespatchStatusID field.
        Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "DespatchStatusID")
        If filter Is Nothing Then
          Return New List(Of Object)
        End If
        Dim list As New List(Of Object)

        If TypeOf filter.FieldValue Is IList Then
          Dim tmpList As IList = filter.FieldValue
          For Each item As Object In tmpList
            list.Add(item)
          Next
        Else
          list.Add(filter.FieldValue)
        End If

        Return list
      End Get
      Set(ByVal value As List(Of Object))
        ' Writes the same DespatchStatusID field as DespatchStatusId, so the last one assigned
        ' wins.
        SetFilter(ViewTableName, "DespatchStatusID", DbType.Int32, value, "=")
      End Set
    End Property
    Public Sub SetDespatchStatusIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        ' Codes {"OPEN"} become "Despatch Status = (OPEN)"; a single code still gets the
        ' parentheses.
        displayValue = String.Join(", ", codes)
        If Len(displayValue) > 0 Then
          displayValue = "Despatch Status = (" & displayValue & ")"
        End If
      Else
        displayValue = String.Empty
      End If

      SetFilter(ViewTableName, "DespatchStatusID", DbType.Int32, values, "=", displayValue, "DespatchStatusID")
    End Sub

    Public Sub SetConsignmentNo(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' The consignment number is text, separate from the numeric ConsignmentID field handled
      ' below.
      SetFilter(ViewTableName, "ConsignmentNo", DbType.AnsiString, value, arithOperator, "Consignment No" & arithOperator & " " & description, "ConsignmentNo")
    End Sub
    Public Property ConsignmentNo(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ConsignmentNo", String.Empty)
      End Get
      Set(ByVal value As String)
        ' Assigning ConsignmentNo = "CN9" builds "Consignment No = CN9".
        SetFilter(ViewTableName, "ConsignmentNo", DbType.AnsiString, value, arithOperator, "Consignment No " & arithOperator & " " & Convert.ToString(value), "ConsignmentNo")
      End Set
    End Property
    Public Sub SetConsignmentId(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      ' The label is "Consignment", not "Consignment No", so the description text for the ID
      ' differs from the one for the number.
      SetFilter(ViewTableName, "ConsignmentID", DbType.Int32, value, arithOperator, "Consignment" & arithOperator & " " & description, "ConsignmentID")
    End Sub
    Public Property ConsignmentId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "ConsignmentID", 0)
      End Get
      Set(ByVal value As Integer)
        ' Assigning ConsignmentId = 31 builds "Consignment = 31" with the raw ID.
        SetFilter(ViewTableName, "ConsignmentID", DbType.Int32, value, arithOperator, "Consignment " & arithOperator & " " & Convert.ToString(value), "ConsignmentID")
      End Set
    End Property
    Public Property ConsignmentIds() As List(Of Object)
      Get
        ' Same read-back as OrderIds, applied to the ConsignmentID field.
        Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "ConsignmentID")
        If filter Is Nothing Then
          Return New List(Of Object)
        End If
        Dim list As New List(Of Object)

        If TypeOf filter.FieldValue Is IList Then
          Dim tmpList As IList = filter.FieldValue
          For Each item As Object In tmpList
            list.Add(item)
          Next
        Else
          list.Add(filter.FieldValue)
        End If

        Return list
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(ViewTableName, "ConsignmentID", DbType.Int32, value, "=")
      End Set
    End Property
    Public Sub SetConsignmentIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        ' Codes {"CN1", "CN2"} become "Consignment = (CN1, CN2)".
        displayValue = String.Join(", ", codes)
        If Len(displayValue) > 0 Then
          displayValue = "Consignment = (" & displayValue & ")"
        End If
      Else
        displayValue = String.Empty
      End If

      SetFilter(ViewTableName, "ConsignmentID", DbType.Int32, values, "=", displayValue, "ConsignmentID")
    End Sub

    Public Sub SetTruck(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' The truck is filtered as text, with the caller's description after the label "Truck".
      SetFilter(ViewTableName, "Truck", DbType.AnsiString, value, arithOperator, "Truck" & arithOperator & " " & description, "Truck")
    End Sub
    Public Property Truck(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "Truck", String.Empty)
      End Get
      Set(ByVal value As String)
        ' Assigning Truck = "T12" builds "Truck = T12".
        SetFilter(ViewTableName, "Truck", DbType.AnsiString, value, arithOperator, "Truck " & arithOperator & " " & Convert.ToString(value), "Truck")
      End Set
    End Property
    Public Sub SetDriver(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' The driver is filtered as text, with the caller's description after the label "Driver".
      SetFilter(ViewTableName, "Driver", DbType.AnsiString, value, arithOperator, "Driver" & arithOperator & " " & description, "Driver")
    End Sub
    Public Property Driver(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "Driver", String.Empty)
      End Get
      Set(ByVal value As String)
        ' Assigning Driver("<>") = "Sam" builds "Driver <> Sam".
        SetFilter(ViewTableName, "Driver", DbType.AnsiString, value, arithOperator, "Driver " & arithOperator & " " & Convert.ToString(value), "Driver")
      End Set
    End Property
    Public Sub SetEntityAddressId(ByVal value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      ' The field name is spelled EntityAddressId, not EntityAddressID. Every call for this field
      ' in this class uses that spelling, so any new member must copy it exactly.
      SetFilter(ViewTableName, "EntityAddressId", DbType.Int32, value, arithOperator, "Entity Address" & arithOperator & " " & description, "EntityAddressId")
    End Sub
    Public Property EntityAddressId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "EntityAddressId", 0)
      End Get
      Set(ByVal value As Integer)
        ' Assigning EntityAddressId = 8 builds "Entity Address = 8".
        SetFilter(ViewTableName, "EntityAddressId", DbType.Int32, value, arithOperator, "Entity Address " & arithOperator & " " & Convert.ToString(value), "EntityAddressId")
      End Set
    End Property
    Public Property EntityAddressIds() As List(Of Object)
      Get
        ' Same read-back as OrderIds, using the EntityAddressId spelling.
        Dim filter As FilterParameter = GetFilterParameter(ViewTableName, "EntityAddressId")
        If filter Is Nothing Then
          Return New List(Of Object)
        End If
        Dim list As New List(Of Object)

        If TypeOf filter.FieldValue Is IList Then
          Dim tmpList As IList = filter.FieldValue
          For Each item As Object In tmpList
            list.Add(item)
          Next
        Else
          list.Add(filter.FieldValue)
        End If

        Return list
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(ViewTableName, "EntityAddressId", DbType.Int32, value, "=")
      End Set
    End Property
    Public Sub SetEntityAddressIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim displayValue As String
      If codes IsNot Nothing Then
        ' Codes {"HQ", "DEPOT"} become "Entity Address = (HQ, DEPOT)".
        displayValue = String.Join(", ", codes)
        If Len(displayValue) > 0 Then
          displayValue = "Entity Address = (" & displayValue & ")"
        End If
      Else
        displayValue = String.Empty
      End If

      SetFilter(ViewTableName, "EntityAddressId", DbType.Int32, values, "=", displayValue, "EntityAddressId")
    End Sub

    Public Sub SetCareOf(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' The label is "Care Of" with a space, while the field name is CareOf.
      SetFilter(ViewTableName, "CareOf", DbType.AnsiString, value, arithOperator, "Care Of" & arithOperator & " " & description, "CareOf")
    End Sub
    Public Property CareOf(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CareOf", String.Empty)
      End Get
      Set(ByVal value As String)
        ' Assigning CareOf = "Stores" builds "Care Of = Stores".
        SetFilter(ViewTableName, "CareOf", DbType.AnsiString, value, arithOperator, "Care Of " & arithOperator & " " & Convert.ToString(value), "CareOf")
      End Set
    End Property
    Public Sub SetStreetNumber(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' The street number is sent as text, so values such as "12A" are passed through unchanged.
      SetFilter(ViewTableName, "StreetNumber", DbType.AnsiString, value, arithOperator, "Street Number" & arithOperator & " " & description, "StreetNumber")
    End Sub
    Public Property StreetNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "StreetNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        ' Assigning StreetNumber = "12A" builds "Street Number = 12A".
        SetFilter(ViewTableName, "StreetNumber", DbType.AnsiString, value, arithOperator, "Street Number " & arithOperator & " " & Convert.ToString(value), "StreetNumber")
      End Set
    End Property
    Public Sub SetStreetRoad(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' Street and road share one text field, StreetRoad.
      SetFilter(ViewTableName, "StreetRoad", DbType.AnsiString, value, arithOperator, "Street Road" & arithOperator & " " & description, "StreetRoad")
    End Sub
    Public Property StreetRoad(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "StreetRoad", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "StreetRoad", DbType.AnsiString, value, arithOperator, "Street Road " & arithOperator & " " & Convert.ToString(value), "StreetRoad")
      End Set
    End Property
    Public Sub SetSuburb(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' The suburb is filtered as text, with the caller's description after the label "Suburb".
      SetFilter(ViewTableName, "Suburb", DbType.AnsiString, value, arithOperator, "Suburb" & arithOperator & " " & description, "Suburb")
    End Sub
    Public Property Suburb(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "Suburb", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "Suburb", DbType.AnsiString, value, arithOperator, "Suburb " & arithOperator & " " & Convert.ToString(value), "Suburb")
      End Set
    End Property
    Public Sub SetCityTown(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' City and town share one text field, CityTown, labelled "City Town".
      SetFilter(ViewTableName, "CityTown", DbType.AnsiString, value, arithOperator, "City Town" & arithOperator & " " & description, "CityTown")
    End Sub
    Public Property CityTown(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CityTown", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "CityTown", DbType.AnsiString, value, arithOperator, "City Town " & arithOperator & " " & Convert.ToString(value), "CityTown")
      End Set
    End Property
    Public Sub SetCountry(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' The country is filtered as free text on the Country field, not by a numeric ID.
      SetFilter(ViewTableName, "Country", DbType.AnsiString, value, arithOperator, "Country" & arithOperator & " " & description, "Country")
    End Sub
    Public Property Country(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "Country", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "Country", DbType.AnsiString, value, arithOperator, "Country " & arithOperator & " " & Convert.ToString(value), "Country")
      End Set
    End Property
    Public Sub SetPostalCode(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' Postal codes are text, so leading zeros such as in "0182" are kept rather than lost to a
      ' number conversion.
      SetFilter(ViewTableName, "PostalCode", DbType.AnsiString, value, arithOperator, "Postal Code" & arithOperator & " " & description, "PostalCode")
    End Sub
    Public Property PostalCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PostalCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PostalCode", DbType.AnsiString, value, arithOperator, "Postal Code " & arithOperator & " " & Convert.ToString(value), "PostalCode")
      End Set
    End Property
    Public Sub SetPobox(ByVal value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' The field name and the label are both the upper-case "POBOX", while the members are named
      ' Pobox.
      SetFilter(ViewTableName, "POBOX", DbType.AnsiString, value, arithOperator, "POBOX" & arithOperator & " " & description, "POBOX")
    End Sub
    Public Property Pobox(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "POBOX", String.Empty)
      End Get
      Set(ByVal value As String)
        ' Assigning Pobox = "45" builds "POBOX = 45".
        SetFilter(ViewTableName, "POBOX", DbType.AnsiString, value, arithOperator, "POBOX " & arithOperator & " " & Convert.ToString(value), "POBOX")
      End Set
    End Property

#End Region

  End Class

#End Region

End Class
