' Collects the filter criteria for a sales summary report. Each filter is stored through SetFilter
' under ViewTableName, a field name and a DbType, together with a readable label, and is read back
' through GetFilterValue or GetFilterParameter with a default of 0 or String.Empty. Integer id
' fields come in up to four forms: a Set method taking a caller-written description, an indexed
' property with an optional operator, a list property and a list Set method for multi-selection,
' and a DataSource property that fills a combo box. The single and list forms of a field use the
' same field name string, so they read the same stored parameter. The DataSource properties return
' Nothing until mSysArgs is assigned.
Option Strict On

Imports DorleZa.Shared
Imports Torvovia.Core
Imports DorleZa.Models
Imports System.Linq
Imports DorleZa.Interfaces

Partial Public Class ReportDataFactory : Implements IReportDataFactory

  Partial Public Class SalesSummaryCriteriaArguments : Inherits Torvovia.Core.FilterArguments

    ''' <summary>
    ''' Builds the label from "Customer", the operator, a space and the caller's description, not
    ''' the number. For example, SetCustomerId(12, "Retail", "&lt;&gt;") stores 12 with the label
    ''' "Customer&lt;&gt; Retail". The last argument repeats the field name "CustomerID".
    ''' </summary>
    Public Sub SetCustomerId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" + arithOperator + " " + description, "CustomerID")
    End Sub

    ''' <summary>
    ''' The optional operator is used only by the setter, so CustomerId("&lt;&gt;") = 12 stores a
    ''' not-equal filter. The getter ignores the argument and returns the stored value whatever
    ''' operator was used.
    ''' </summary>
    Public Property CustomerId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no CustomerID filter is stored, so a stored value of 0 cannot be told
        ' apart from no filter.
        Return GetFilterValue(Of Integer)(ViewTableName, "CustomerID", 0)
      End Get
      Set(value As Integer)
        ' Unlike SetCustomerId, the label shows the number itself. Value 12 with the default
        ' operator gives "Customer= 12".
        SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer" + arithOperator + " " + Convert.ToString(value), "CustomerID")
      End Set
    End Property

    ''' <summary>
    ''' Feeds a customer picker control. Each read builds a new Customer and calls
    ''' FetchListForComboControl again, and this property caches nothing.
    ''' </summary>
    Public ReadOnly Property Customer_DataSource As DataTable
      Get
        ' Without mSysArgs no Customer can be built, so callers must handle a Nothing table until
        ' it is assigned.
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New Customer(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' Reads the same "CustomerID" parameter as CustomerId. After CustomerId = 12, this property
    ''' returns a one-item list containing 12.
    ''' </summary>
    Public Property CustomerIds() As List(Of Object)
      Get
        'We return a list of cutomers object.
        Dim filterParm As FilterParameter = GetFilterParameter(ViewTableName, "CustomerID")
        ' Returns an empty list rather than Nothing when the filter is absent, so callers can loop
        ' over the result without a null check.
        If filterParm Is Nothing Then
          Return New List(Of Object)()
        End If
        Dim resultList As New List(Of Object)

        'There are currently two different ways that the filter value for an "In" SQL filters can
        'be set. After looking this is a bit of a hack but the quickest way to go that covers old and 
        'new filtering.
        'When we have a list of values
        If TypeOf filterParm.FieldValue Is IList Then
          ' Copies the stored items into a new list. Adding to or removing from the returned list
          ' leaves the stored filter value unchanged.
          For Each selectedValue In DirectCast(filterParm.FieldValue, IList)
            resultList.Add(selectedValue)
          Next
        Else
          'When we only have a single value.
          resultList.Add(filterParm.FieldValue)
        End If
        Return resultList
      End Get
      Set(ByVal value As List(Of Object))
        ' Stores the list with operator "=" and no label or display field. Use SetCustomerIds when
        ' the filter needs readable text.
        SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' The codes are used only to build the label, and nothing checks that they match values in
    ''' count or order.
    ''' </summary>
    Public Sub SetCustomerIds(values As List(Of Object), codes As List(Of Object))
      ' A Nothing codes list gives an empty label. Each code is turned into text by String.Join
      ' and separated by ", ".
      Dim codeText = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
      ' An empty label is passed through as it is. Codes {"C01", "C07"} give "Customer = (C01,
      ' C07)", while an empty codes list also joins to "" and skips the wrapping.
      If Len(codeText) > 0 Then
        codeText = "Customer = (" + codeText + ")"
      End If
      ' The values list is passed straight to SetFilter under "CustomerID", the same field name
      ' the CustomerIds getter reads.
      SetFilter(ViewTableName, "CustomerID", DbType.Int32, values, "=", codeText, "CustomerID")
    End Sub

    ''' <summary>
    ''' Follows the customer pattern for the "OrderID" field. SetOrderId(40, "Spring", "=") gives
    ''' the label "Order= Spring".
    ''' </summary>
    Public Sub SetOrderId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" + arithOperator + " " + description, "OrderID")
    End Sub

    Public Property OrderId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no order filter is stored, with the same ambiguity for a real 0 as the
        ' customer getter.
        Return GetFilterValue(Of Integer)(ViewTableName, "OrderID", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order" + arithOperator + " " + Convert.ToString(value), "OrderID")
      End Set
    End Property

    ''' <summary>
    ''' Builds a new Order from mSysArgs on each read to supply the order picker. It returns Nothing
    ''' until mSysArgs is assigned.
    ''' </summary>
    Public ReadOnly Property Order_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New Order(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' Returns the "OrderID" filter as a list: an empty list when unset, a copy of the items when a
    ''' list is stored, or a single wrapped value when set through OrderId.
    ''' </summary>
    Public Property OrderIds() As List(Of Object)
      Get
        Dim filterParm As FilterParameter = GetFilterParameter(ViewTableName, "OrderID")
        If filterParm Is Nothing Then
          Return New List(Of Object)()
        End If
        Dim resultList As New List(Of Object)

        'There are currently two different ways that the filter value for an "In" SQL filters can
        'be set. After looking this is a bit of a hack but the quickest way to go that covers old and 
        'new filtering.
        'When we have a list of values
        If TypeOf filterParm.FieldValue Is IList Then
          For Each selectedValue In DirectCast(filterParm.FieldValue, IList)
            resultList.Add(selectedValue)
          Next
        Else
          'When we only have a single value.
          resultList.Add(filterParm.FieldValue)
        End If
        Return resultList
      End Get
      Set(ByVal value As List(Of Object))
        ' Stores the order list with "=" and no label. SetOrderIds adds one built from codes.
        SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
      End Set
    End Property

    Public Sub SetOrderIds(values As List(Of Object), codes As List(Of Object))
      ' Codes {"P1", "P2"} give the label "Order = (P1, P2)". Nothing or an empty codes list
      ' leaves the label empty.
      Dim codeText = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
      If Len(codeText) > 0 Then
        codeText = "Order = (" + codeText + ")"
      End If
      SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", codeText, "OrderID")
    End Sub

    ''' <summary>
    ''' The field name here is "VarietyId", spelled differently from "CustomerID". Every variety
    ''' member below repeats this exact spelling, so a change must be made in all of them.
    ''' </summary>
    Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" + arithOperator + " " + description, "VarietyId")
    End Sub

    Public Property VarietyId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no variety filter is stored.
        Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" + arithOperator + " " + Convert.ToString(value), "VarietyId")
      End Set
    End Property

    ''' <summary>
    ''' Supplies the variety picker from a new Variety object on each read, or Nothing until
    ''' mSysArgs is assigned.
    ''' </summary>
    Public ReadOnly Property Variety_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New Variety(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' Returns the same "VarietyId" parameter as a list. A scalar stored by VarietyId comes back as
    ''' a one-item list.
    ''' </summary>
    Public Property VarietyIds() As List(Of Object)
      Get
        Dim filterParm As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")
        If filterParm Is Nothing Then
          Return New List(Of Object)()
        End If
        Dim resultList As New List(Of Object)

        'There are currently two different ways that the filter value for an "In" SQL filters can
        'be set. After looking this is a bit of a hack but the quickest way to go that covers old and 
        'new filtering.
        'When we have a list of values
        If TypeOf filterParm.FieldValue Is IList Then
          For Each selectedValue In DirectCast(filterParm.FieldValue, IList)
            resultList.Add(selectedValue)
          Next
        Else
          'When we only have a single value.
          resultList.Add(filterParm.FieldValue)
        End If
        Return resultList
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Builds a label such as "Variety = (V3, V9)" from the codes, then stores values under
    ''' "VarietyId". With no codes the label is empty.
    ''' </summary>
    Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
      Dim codeText = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
      If Len(codeText) > 0 Then
        codeText = "Variety = (" + codeText + ")"
      End If
      SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", codeText, "VarietyId")
    End Sub

    ''' <summary>
    ''' Stores a single product id with a label such as "Product= Bulk" when given description
    ''' "Bulk".
    ''' </summary>
    Public Sub SetProductId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" + arithOperator + " " + description, "ProductId")
    End Sub

    Public Property ProductId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no "ProductId" filter is stored.
        Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" + arithOperator + " " + Convert.ToString(value), "ProductId")
      End Set
    End Property

    ''' <summary>
    ''' Builds a new Product on each read for the product picker, or returns Nothing until mSysArgs
    ''' is assigned.
    ''' </summary>
    Public ReadOnly Property Product_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New Product(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' List view of the "ProductId" filter. Unset gives an empty list, and a single stored value
    ''' gives a one-item list.
    ''' </summary>
    Public Property ProductIds() As List(Of Object)
      Get
        Dim filterParm As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")
        If filterParm Is Nothing Then
          Return New List(Of Object)()
        End If
        Dim resultList As New List(Of Object)

        'There are currently two different ways that the filter value for an "In" SQL filters can
        'be set. After looking this is a bit of a hack but the quickest way to go that covers old and 
        'new filtering.
        'When we have a list of values
        If TypeOf filterParm.FieldValue Is IList Then
          For Each selectedValue In DirectCast(filterParm.FieldValue, IList)
            resultList.Add(selectedValue)
          Next
        Else
          'When we only have a single value.
          resultList.Add(filterParm.FieldValue)
        End If
        Return resultList
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' The codes become the label "Product = (...)". Values are stored unchanged under "ProductId"
    ''' with operator "=".
    ''' </summary>
    Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
      Dim codeText = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
      If Len(codeText) > 0 Then
        codeText = "Product = (" + codeText + ")"
      End If
      SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", codeText, "ProductId")
    End Sub

    ''' <summary>
    ''' Stores a produce id under "ProduceId" with a label such as "Produce= Apples" for description
    ''' "Apples".
    ''' </summary>
    Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" + arithOperator + " " + description, "ProduceId")
    End Sub

    Public Property ProduceId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no "ProduceId" filter is stored.
        Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" + arithOperator + " " + Convert.ToString(value), "ProduceId")
      End Set
    End Property

    ''' <summary>
    ''' Builds a new Produce on each read for the produce picker, or returns Nothing until mSysArgs
    ''' is assigned.
    ''' </summary>
    Public ReadOnly Property Produce_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New Produce(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' List view of the "ProduceId" filter. It uses the same three-way result as the other id
    ''' lists: empty, copied list, or wrapped single value.
    ''' </summary>
    Public Property ProduceIds() As List(Of Object)
      Get
        Dim filterParm As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
        If filterParm Is Nothing Then
          Return New List(Of Object)()
        End If
        Dim resultList As New List(Of Object)

        'There are currently two different ways that the filter value for an "In" SQL filters can
        'be set. After looking this is a bit of a hack but the quickest way to go that covers old and 
        'new filtering.
        'When we have a list of values
        If TypeOf filterParm.FieldValue Is IList Then
          For Each selectedValue In DirectCast(filterParm.FieldValue, IList)
            resultList.Add(selectedValue)
          Next
        Else
          'When we only have a single value.
          resultList.Add(filterParm.FieldValue)
        End If
        Return resultList
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"AP", "PR"} give "Produce = (AP, PR)". The values are then stored under "ProduceId".
    ''' </summary>
    Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
      Dim codeText = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
      If Len(codeText) > 0 Then
        codeText = "Produce = (" + codeText + ")"
      End If
      SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", codeText, "ProduceId")
    End Sub

    ''' <summary>
    ''' Text filters are stored as DbType.AnsiString rather than Int32. Text fields have only the
    ''' single-value forms here, with no list or DataSource property.
    ''' </summary>
    Public Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code" + arithOperator + " " + description, "ProduceCode")
    End Sub

    Public Property ProduceCode(Optional arithOperator As String = "=") As String
      Get
        ' Returns String.Empty when no produce code filter is stored, so an empty stored code
        ' looks the same as no filter.
        Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", String.Empty)
      End Get
      Set(value As String)
        ' The label reuses the code itself. Value "AP" with operator "<>" gives "Produce Code<>
        ' AP".
        SetFilter(ViewTableName, "ProduceCode", DbType.AnsiString, value, arithOperator, "Produce Code" + arithOperator + " " + Convert.ToString(value), "ProduceCode")
      End Set
    End Property

    ''' <summary>
    ''' Stores a produce description filter. Passing an operator such as "LIKE" is left to SetFilter
    ''' to interpret.
    ''' </summary>
    Public Sub SetProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description" + arithOperator + " " + description, "ProduceDescription")
    End Sub

    Public Property ProduceDescription(Optional arithOperator As String = "=") As String
      Get
        ' Returns String.Empty when no "ProduceDescription" filter is stored.
        Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "ProduceDescription", DbType.AnsiString, value, arithOperator, "Produce Description" + arithOperator + " " + Convert.ToString(value), "ProduceDescription")
      End Set
    End Property

    ''' <summary>
    ''' Stores a variety code as AnsiString under "VarietyCode". This key is separate from
    ''' "VarietyId", so the two filters can both be set.
    ''' </summary>
    Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code" + arithOperator + " " + description, "VarietyCode")
    End Sub

    Public Property VarietyCode(Optional arithOperator As String = "=") As String
      Get
        ' Returns String.Empty when no "VarietyCode" filter is stored.
        Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "VarietyCode", DbType.AnsiString, value, arithOperator, "Variety Code" + arithOperator + " " + Convert.ToString(value), "VarietyCode")
      End Set
    End Property

    ''' <summary>
    ''' Stores a variety description filter under "VarietyDescription" with a "Variety Description"
    ''' label.
    ''' </summary>
    Public Sub SetVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description" + arithOperator + " " + description, "VarietyDescription")
    End Sub

    Public Property VarietyDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "VarietyDescription", DbType.AnsiString, value, arithOperator, "Variety Description" + arithOperator + " " + Convert.ToString(value), "VarietyDescription")
      End Set
    End Property

    ''' <summary>
    ''' Stores a handling unit code filter as AnsiString, with a label like "Handling Unit Code= BX"
    ''' for description "BX".
    ''' </summary>
    Public Sub SetHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code" + arithOperator + " " + description, "HandlingUnitCode")
    End Sub

    Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
      Get
        ' Returns String.Empty when no "HandlingUnitCode" filter is stored.
        Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code" + arithOperator + " " + Convert.ToString(value), "HandlingUnitCode")
      End Set
    End Property

    ''' <summary>
    ''' Stores a handling unit description filter under "HandlingUnitDescription".
    ''' </summary>
    Public Sub SetHandlingUnitDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description" + arithOperator + " " + description, "HandlingUnitDescription")
    End Sub

    Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description" + arithOperator + " " + Convert.ToString(value), "HandlingUnitDescription")
      End Set
    End Property

    ''' <summary>
    ''' Stores a grade code filter under "GradeCode". It is separate from the integer "GradeId"
    ''' filter.
    ''' </summary>
    Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code" + arithOperator + " " + description, "GradeCode")
    End Sub

    Public Property GradeCode(Optional arithOperator As String = "=") As String
      Get
        ' Returns String.Empty when no "GradeCode" filter is stored.
        Return GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code" + arithOperator + " " + Convert.ToString(value), "GradeCode")
      End Set
    End Property

    ''' <summary>
    ''' Stores a grade description filter under "GradeDescription".
    ''' </summary>
    Public Sub SetGradeDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description" + arithOperator + " " + description, "GradeDescription")
    End Sub

    Public Property GradeDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description" + arithOperator + " " + Convert.ToString(value), "GradeDescription")
      End Set
    End Property

    ''' <summary>
    ''' Stores a customer group code filter under "CustomerGroupCode" with a "Customer Group Code"
    ''' label.
    ''' </summary>
    Public Sub SetCustomerGroupCode(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "CustomerGroupCode", DbType.AnsiString, value, arithOperator, "Customer Group Code" + arithOperator + " " + description, "CustomerGroupCode")
    End Sub

    Public Property CustomerGroupCode(Optional arithOperator As String = "=") As String
      Get
        ' Returns String.Empty when no "CustomerGroupCode" filter is stored.
        Return GetFilterValue(Of String)(ViewTableName, "CustomerGroupCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "CustomerGroupCode", DbType.AnsiString, value, arithOperator, "Customer Group Code" + arithOperator + " " + Convert.ToString(value), "CustomerGroupCode")
      End Set
    End Property

    ''' <summary>
    ''' Stores a customer group description filter under "CustomerGroupDescription".
    ''' </summary>
    Public Sub SetCustomerGroupDescription(value As String, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "CustomerGroupDescription", DbType.AnsiString, value, arithOperator, "Customer Group Description" + arithOperator + " " + description, "CustomerGroupDescription")
    End Sub

    Public Property CustomerGroupDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "CustomerGroupDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "CustomerGroupDescription", DbType.AnsiString, value, arithOperator, "Customer Group Description" + arithOperator + " " + Convert.ToString(value), "CustomerGroupDescription")
      End Set
    End Property

    ''' <summary>
    ''' Stores a grade id under "GradeId" with a label such as "Grade= Premium" for description
    ''' "Premium".
    ''' </summary>
    Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" + arithOperator + " " + description, "GradeId")
    End Sub

    Public Property GradeId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no "GradeId" filter is stored.
        Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" + arithOperator + " " + Convert.ToString(value), "GradeId")
      End Set
    End Property

    ''' <summary>
    ''' Builds a new Grade on each read for the grade picker, or returns Nothing until mSysArgs is
    ''' assigned.
    ''' </summary>
    Public ReadOnly Property Grade_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New Grade(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' List view of the "GradeId" filter. Unset gives an empty list, and a single value is wrapped
    ''' into a one-item list.
    ''' </summary>
    Public Property GradeIds() As List(Of Object)
      Get
        Dim filterParm As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")
        If filterParm Is Nothing Then
          Return New List(Of Object)()
        End If
        Dim resultList As New List(Of Object)

        'There are currently two different ways that the filter value for an "In" SQL filters can
        'be set. After looking this is a bit of a hack but the quickest way to go that covers old and 
        'new filtering.
        'When we have a list of values
        If TypeOf filterParm.FieldValue Is IList Then
          For Each selectedValue In DirectCast(filterParm.FieldValue, IList)
            resultList.Add(selectedValue)
          Next
        Else
          'When we only have a single value.
          resultList.Add(filterParm.FieldValue)
        End If
        Return resultList
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"A", "B"} give "Grade = (A, B)". The values are stored under "GradeId" with "=".
    ''' </summary>
    Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))
      Dim codeText = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
      If Len(codeText) > 0 Then
        codeText = "Grade = (" + codeText + ")"
      End If
      SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", codeText, "GradeId")
    End Sub

    ''' <summary>
    ''' Stores a handling unit id under "HandlingUnitId". The label prefix "Handling Unit" includes
    ''' a space, for example "Handling Unit= Crate".
    ''' </summary>
    Public Sub SetHandlingUnitId(value As Integer, description As String, Optional arithOperator As String = "=")
      SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" + arithOperator + " " + description, "HandlingUnitId")
    End Sub

    Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no "HandlingUnitId" filter is stored.
        Return GetFilterValue(Of Integer)(ViewTableName, "HandlingUnitId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" + arithOperator + " " + Convert.ToString(value), "HandlingUnitId")
      End Set
    End Property

    ''' <summary>
    ''' Builds a new HandlingUnit on each read for the picker, or returns Nothing until mSysArgs is
    ''' assigned.
    ''' </summary>
    Public ReadOnly Property HandlingUnit_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          Return (New HandlingUnit(mSysArgs)).FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' List view of the "HandlingUnitId" filter. It uses the same empty, copied or wrapped results
    ''' as the other id lists.
    ''' </summary>
    Public Property HandlingUnitIds() As List(Of Object)
      Get
        Dim filterParm As FilterParameter = GetFilterParameter(ViewTableName, "HandlingUnitId")
        If filterParm Is Nothing Then
          Return New List(Of Object)()
        End If
        Dim resultList As New List(Of Object)

        'There are currently two different ways that the filter value for an "In" SQL filters can
        'be set. After looking this is a bit of a hack but the quickest way to go that covers old and 
        'new filtering.
        'When we have a list of values
        If TypeOf filterParm.FieldValue Is IList Then
          For Each selectedValue In DirectCast(filterParm.FieldValue, IList)
            resultList.Add(selectedValue)
          Next
        Else
          'When we only have a single value.
          resultList.Add(filterParm.FieldValue)
        End If
        Return resultList
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"BX", "CR"} give "Handling Unit = (BX, CR)". The values are then stored under
    ''' "HandlingUnitId".
    ''' </summary>
    Public Sub SetHandlingUnitIds(values As List(Of Object), codes As List(Of Object))
      Dim codeText = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
      If Len(codeText) > 0 Then
        codeText = "Handling Unit = (" + codeText + ")"
      End If
      SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", codeText, "HandlingUnitId")
    End Sub

    ''' <summary>
    ''' The key "CustomerGroupID" must match the one CustomerGroupId reads, or the property
    ''' will always return 0.
    ''' </summary>
    Public Sub SetCustomerGroupId(value As Integer, description As String, Optional arithOperator As String = "=")
      ' Uses the label prefix "Customer Group" with no space before the operator, so description
      ' "Retail" gives "Customer Group= Retail".
      SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value, arithOperator, "Customer Group" + arithOperator + " " + description, "CustomerGroupID")
    End Sub

    ''' <summary>
    ''' SetCustomerGroupId also sets the customer group id filter, with a label. Returns 0 when unset.
    ''' </summary>
    Public Property CustomerGroupId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "CustomerGroupID", 0)
      End Get
      Set(ByVal value As Integer)
          ' This setter puts a space on both sides of the operator, so value 7 gives "Customer
          ' Group = 7". The label from SetCustomerGroupId has no space before the operator.
          ' Customer group has no list or DataSource form in this class.
          SetFilter(ViewTableName, "CustomerGroupID", DbType.Int32, value, arithOperator, "Customer Group " & arithOperator & " " & Convert.ToString(value), "CustomerGroupID")
      End Set
    End Property
  End Class

End Class
