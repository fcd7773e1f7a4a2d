' Stores and reads back the filter criteria for the packrun summary pivot report, one group of
' members per field of the report view: packrun, packrun type, batch, planting, supplier module,
' supplier, payment run, packrun charge type, product, product size, produce and variety. Every
' write goes through the inherited SetFilter and every read through GetFilterValue or
' GetFilterParameter, always keyed by ViewTableName plus the field name string. The single-value
' property, the Set… method and the …Ids members of a field share one key, so they work on the
' same stored filter. The key strings are the only link between the members of a group, so their
' exact spelling must match within each group.
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.MYOBApiCommunication
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

#Region "Properties"

  Partial Public Class PackrunSummaryPivotReportCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Single-id form of the packrun filter. The optional arithOperator is passed to SetFilter as
    ''' the comparison and is also written into the human-readable text, so PackrunId("&gt;") = 10
    ''' stores a filter described as "Packrun &gt; 10".
    ''' </summary>
    Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' Reads the stored value for the "PackrunId" key of the view table as an Int32, passing 0
        ' as the final argument of GetFilterValue.
        Return GetFilterValue(Of Int32)(ViewTableName, "PackrunId", 0)
      End Get
      Set(value As Int32)
        ' The description is built from the raw number, not a name, so it shows the id itself; for
        ' example, a value of 42 with the default operator gives "Packrun = 42". The last argument
        ' repeats the field name.
        SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun " + arithOperator + " " + Convert.ToString(value), "PackrunId")
      End Set
    End Property

    ''' <summary>
    ''' Multi-id view of the same "PackrunId" filter that the PackrunId property writes, so a value
    ''' set through either one is seen by this getter.
    ''' </summary>
    Public Property PackrunIds As List(Of Object)
      Get
        Dim Result As List(Of Object)
        ' Fetches the whole FilterParameter rather than a typed value, because the stored
        ' FieldValue may be either one id or a list of ids.
        Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "PackrunId")
        ' No filter set for this field yields an empty list, never Nothing, so callers can loop or
        ' check Count without a null test.
        If Parameter Is Nothing Then
          Result = New List(Of Object)
        Else
          Dim Values As New List(Of Object)
          ' A list-valued parameter is copied item by item. A single scalar, such as 5 left by the
          ' single-id setter, becomes the one-item list {5}. Both shapes therefore read back as a
          ' list.
          If TypeOf Parameter.FieldValue Is IList Then
            For Each Item As Object In CType(Parameter.FieldValue, IList)
              Values.Add(Item)
            Next
          Else
            Values.Add(Parameter.FieldValue)
          End If
          ' Result is always a new list built here, so adding to or removing from the returned
          ' list does not change the stored filter; changes must go back through the setter.
          Result = Values
        End If
        Return Result
      End Get
      Set(value As List(Of Object))
        ' Stores the list under the same key with "=" but, unlike SetPackrunIds, passes no
        ' description text or label, only the five leading arguments.
        SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Multi-id setter that also builds the readable description. The values list holds the ids
    ''' that are filtered on and the codes list only supplies display text. The two lists are not
    ''' compared, so their counts and order are the caller's responsibility.
    ''' </summary>
    Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
      Dim FilterUsages As String = String.Empty
      If codes IsNot Nothing Then
        ' String.Join turns each code into text with ", " between them; codes {"P1", "P2"} give
        ' "P1, P2", which the next line wraps as "Packrun = (P1, P2)".
        FilterUsages = String.Join(", ", codes)
        ' An empty codes list joins to an empty string, and the Len check then leaves the
        ' description empty instead of producing "Packrun = ()". A Nothing codes list also leaves
        ' it empty.
        If Len(FilterUsages) > 0 Then FilterUsages = "Packrun = (" + FilterUsages + ")"
      End If
      ' Ids are always stored with "=", whatever operator was used before on this key, and the
      ' field name is passed again as the final argument.
      SetFilter(ViewTableName, "PackrunId", DbType.Int32, values, "=", FilterUsages, "PackrunId")
    End Sub

    ''' <summary>
    ''' Single-id setter for callers that have a display name. The description argument is written
    ''' into the text in place of the numeric id, while value is the id that is stored.
    ''' </summary>
    Public Sub SetPackrunTypeId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, value, arithOperator, "Packrun Type" + arithOperator + " " + description, "PackrunTypeID")
    End Sub

    ''' <summary>
    ''' Shares the "PackrunTypeID" key with SetPackrunTypeId and the PackrunTypeIds members, so all
    ''' of them act on one filter.
    ''' </summary>
    Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, "PackrunTypeID", 0)
      End Get
      Set(value As Int32)
        ' Builds the description from the number, for example "Packrun Type = 3", in contrast to
        ' SetPackrunTypeId, which shows the caller's description.
        SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, value, arithOperator, "Packrun Type " + arithOperator + " " + Convert.ToString(value), "PackrunTypeID")
      End Set
    End Property

    Public Property PackrunTypeIds As List(Of Object)
      Get
        Dim Result As List(Of Object)
        ' The key here is spelt "PackrunTypeID", with a capital D. It must match the setters
        ' exactly, or this getter would find no parameter and return an empty list.
        Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "PackrunTypeID")
        If Parameter Is Nothing Then
          Result = New List(Of Object)
        Else
          Dim Values As New List(Of Object)
          If TypeOf Parameter.FieldValue Is IList Then
            For Each Item As Object In CType(Parameter.FieldValue, IList)
              Values.Add(Item)
            Next
          Else
            Values.Add(Parameter.FieldValue)
          End If
          Result = Values
        End If
        Return Result
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Same flow as SetPackrunIds: codes {"Early", "Late"} give the description "Packrun Type =
    ''' (Early, Late)", and the values list is stored under "PackrunTypeID".
    ''' </summary>
    Public Sub SetPackrunTypeIds(values As List(Of Object), codes As List(Of Object))
      Dim FilterUsages As String = String.Empty
      If codes IsNot Nothing Then
        FilterUsages = String.Join(", ", codes)
        If Len(FilterUsages) > 0 Then FilterUsages = "Packrun Type = (" + FilterUsages + ")"
      End If
      SetFilter(ViewTableName, "PackrunTypeID", DbType.Int32, values, "=", FilterUsages, "PackrunTypeID")
    End Sub

    ''' <summary>
    ''' Batch group, keyed "BatchId". Like the other Set…Id methods, it stores value with the given
    ''' operator and uses description only for display.
    ''' </summary>
    Public Sub SetBatchId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "BatchId", DbType.Int32, value, arithOperator, "Batch" + arithOperator + " " + description, "BatchId")
    End Sub

    ''' <summary>
    ''' Reads and writes the "BatchId" key, so setting BatchId = 7 replaces whatever BatchIds or
    ''' SetBatchIds left under that key.
    ''' </summary>
    Public Property BatchId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, "BatchId", 0)
      End Get
      Set(value As Int32)
        SetFilter(ViewTableName, "BatchId", DbType.Int32, value, arithOperator, "Batch " + arithOperator + " " + Convert.ToString(value), "BatchId")
      End Set
    End Property

    Public Property BatchIds As List(Of Object)
      Get
        Dim Result As List(Of Object)
        ' Returns an empty list when no batch filter exists, and otherwise copies either the
        ' stored list or the single stored id into a fresh list.
        Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "BatchId")
        If Parameter Is Nothing Then
          Result = New List(Of Object)
        Else
          Dim Values As New List(Of Object)
          If TypeOf Parameter.FieldValue Is IList Then
            For Each Item As Object In CType(Parameter.FieldValue, IList)
              Values.Add(Item)
            Next
          Else
            Values.Add(Parameter.FieldValue)
          End If
          Result = Values
        End If
        Return Result
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "BatchId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"B1"} give "Batch = (B1)". A Nothing codes list stores the batch ids with an empty
    ''' description.
    ''' </summary>
    Public Sub SetBatchIds(values As List(Of Object), codes As List(Of Object))
      Dim FilterUsages As String = String.Empty
      If codes IsNot Nothing Then
        FilterUsages = String.Join(", ", codes)
        If Len(FilterUsages) > 0 Then FilterUsages = "Batch = (" + FilterUsages + ")"
      End If
      SetFilter(ViewTableName, "BatchId", DbType.Int32, values, "=", FilterUsages, "BatchId")
    End Sub

    ''' <summary>
    ''' Planting group, keyed "PlantingId"; the caller's description replaces the numeric id in the
    ''' display text.
    ''' </summary>
    Public Sub SetPlantingId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting" + arithOperator + " " + description, "PlantingId")
    End Sub

    ''' <summary>
    ''' Getter and setter use the "PlantingId" key; the setter's text reads, for example, "Planting
    ''' = 12".
    ''' </summary>
    Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, "PlantingId", 0)
      End Get
      Set(value As Int32)
        SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting " + arithOperator + " " + Convert.ToString(value), "PlantingId")
      End Set
    End Property

    Public Property PlantingIds As List(Of Object)
      Get
        Dim Result As List(Of Object)
        ' Reads the "PlantingId" parameter and converts it to a new list, whether it holds one id
        ' or several.
        Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "PlantingId")
        If Parameter Is Nothing Then
          Result = New List(Of Object)
        Else
          Dim Values As New List(Of Object)
          If TypeOf Parameter.FieldValue Is IList Then
            For Each Item As Object In CType(Parameter.FieldValue, IList)
              Values.Add(Item)
            Next
          Else
            Values.Add(Parameter.FieldValue)
          End If
          Result = Values
        End If
        Return Result
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Display text has the form "Planting = (code, code)". It stays empty when codes is Nothing or
    ''' joins to nothing.
    ''' </summary>
    Public Sub SetPlantingIds(values As List(Of Object), codes As List(Of Object))
      Dim FilterUsages As String = String.Empty
      If codes IsNot Nothing Then
        FilterUsages = String.Join(", ", codes)
        If Len(FilterUsages) > 0 Then FilterUsages = "Planting = (" + FilterUsages + ")"
      End If
      SetFilter(ViewTableName, "PlantingId", DbType.Int32, values, "=", FilterUsages, "PlantingId")
    End Sub

    ''' <summary>
    ''' Supplier module group, keyed "SupplierModuleId", which is a separate key from the
    ''' "SupplierId" group below; setting one does not touch the other.
    ''' </summary>
    Public Sub SetSupplierModuleId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" + arithOperator + " " + description, "SupplierModuleId")
    End Sub

    ''' <summary>
    ''' With operator "&lt;&gt;" and value 4, the stored description reads "Supplier Module &lt;&gt;
    ''' 4".
    ''' </summary>
    Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, "SupplierModuleId", 0)
      End Get
      Set(value As Int32)
        SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module " + arithOperator + " " + Convert.ToString(value), "SupplierModuleId")
      End Set
    End Property

    Public Property SupplierModuleIds As List(Of Object)
      Get
        Dim Result As List(Of Object)
        ' An unset supplier module filter reads back as an empty list.
        Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "SupplierModuleId")
        If Parameter Is Nothing Then
          Result = New List(Of Object)
        Else
          Dim Values As New List(Of Object)
          If TypeOf Parameter.FieldValue Is IList Then
            For Each Item As Object In CType(Parameter.FieldValue, IList)
              Values.Add(Item)
            Next
          Else
            Values.Add(Parameter.FieldValue)
          End If
          Result = Values
        End If
        Return Result
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Wraps the joined codes as "Supplier Module = (...)" and stores the ids with "=".
    ''' </summary>
    Public Sub SetSupplierModuleIds(values As List(Of Object), codes As List(Of Object))
      Dim FilterUsages As String = String.Empty
      If codes IsNot Nothing Then
        FilterUsages = String.Join(", ", codes)
        If Len(FilterUsages) > 0 Then FilterUsages = "Supplier Module = (" + FilterUsages + ")"
      End If
      SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, values, "=", FilterUsages, "SupplierModuleId")
    End Sub

    ''' <summary>
    ''' Supplier group, keyed "SupplierId", with the caller's description used for display.
    ''' </summary>
    Public Sub SetSupplierId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" + arithOperator + " " + description, "SupplierId")
    End Sub

    ''' <summary>
    ''' The single-id property reads and writes the same "SupplierId" key as SupplierIds and
    ''' SetSupplierIds.
    ''' </summary>
    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, "SupplierId", 0)
      End Get
      Set(value As Int32)
        SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " + arithOperator + " " + Convert.ToString(value), "SupplierId")
      End Set
    End Property

    Public Property SupplierIds As List(Of Object)
      Get
        Dim Result As List(Of Object)
        ' Same list normalisation as the other …Ids getters, applied to the "SupplierId"
        ' parameter.
        Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "SupplierId")
        If Parameter Is Nothing Then
          Result = New List(Of Object)
        Else
          Dim Values As New List(Of Object)
          If TypeOf Parameter.FieldValue Is IList Then
            For Each Item As Object In CType(Parameter.FieldValue, IList)
              Values.Add(Item)
            Next
          Else
            Values.Add(Parameter.FieldValue)
          End If
          Result = Values
        End If
        Return Result
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"S10", "S11"} give "Supplier = (S10, S11)"; the ids come from values, not from the
    ''' codes.
    ''' </summary>
    Public Sub SetSupplierIds(values As List(Of Object), codes As List(Of Object))
      Dim FilterUsages As String = String.Empty
      If codes IsNot Nothing Then
        FilterUsages = String.Join(", ", codes)
        If Len(FilterUsages) > 0 Then FilterUsages = "Supplier = (" + FilterUsages + ")"
      End If
      SetFilter(ViewTableName, "SupplierId", DbType.Int32, values, "=", FilterUsages, "SupplierId")
    End Sub

    ''' <summary>
    ''' Payment run group. The key is "PaymentRunID" with a capital D, and all members of this group
    ''' must use that exact spelling.
    ''' </summary>
    Public Sub SetPaymentRunId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" + arithOperator + " " + description, "PaymentRunID")
    End Sub

    ''' <summary>
    ''' The setter's description uses two words, for example "Payment Run = 9".
    ''' </summary>
    Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, "PaymentRunID", 0)
      End Get
      Set(value As Int32)
        SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run " + arithOperator + " " + Convert.ToString(value), "PaymentRunID")
      End Set
    End Property

    Public Property PaymentRunIds As List(Of Object)
      Get
        Dim Result As List(Of Object)
        ' The lookup uses "PaymentRunID", matching the setters, so a payment run id stored through
        ' any member of the group is found here.
        Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "PaymentRunID")
        If Parameter Is Nothing Then
          Result = New List(Of Object)
        Else
          Dim Values As New List(Of Object)
          If TypeOf Parameter.FieldValue Is IList Then
            For Each Item As Object In CType(Parameter.FieldValue, IList)
              Values.Add(Item)
            Next
          Else
            Values.Add(Parameter.FieldValue)
          End If
          Result = Values
        End If
        Return Result
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Display text has the form "Payment Run = (...)", built only when codes join to a non-empty
    ''' string.
    ''' </summary>
    Public Sub SetPaymentRunIds(values As List(Of Object), codes As List(Of Object))
      Dim FilterUsages As String = String.Empty
      If codes IsNot Nothing Then
        FilterUsages = String.Join(", ", codes)
        If Len(FilterUsages) > 0 Then FilterUsages = "Payment Run = (" + FilterUsages + ")"
      End If
      SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, values, "=", FilterUsages, "PaymentRunID")
    End Sub

    ''' <summary>
    ''' Packrun charge type group, keyed "PackrunChargeTypeId", with the caller's description used
    ''' for display.
    ''' </summary>
    Public Sub SetPackrunChargeTypeId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, value, arithOperator, "Packrun Charge Type" + arithOperator + " " + description, "PackrunChargeTypeId")
    End Sub

    ''' <summary>
    ''' Reads and writes the "PackrunChargeTypeId" key, the same one used by the list members below.
    ''' </summary>
    Public Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, "PackrunChargeTypeId", 0)
      End Get
      Set(value As Int32)
        SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, value, arithOperator, "Packrun Charge Type " + arithOperator + " " + Convert.ToString(value), "PackrunChargeTypeId")
      End Set
    End Property

    Public Property PackrunChargeTypeIds As List(Of Object)
      Get
        Dim Result As List(Of Object)
        ' A scalar charge type id comes back as a one-item list, and a stored list comes back as a
        ' copy.
        Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "PackrunChargeTypeId")
        If Parameter Is Nothing Then
          Result = New List(Of Object)
        Else
          Dim Values As New List(Of Object)
          If TypeOf Parameter.FieldValue Is IList Then
            For Each Item As Object In CType(Parameter.FieldValue, IList)
              Values.Add(Item)
            Next
          Else
            Values.Add(Parameter.FieldValue)
          End If
          Result = Values
        End If
        Return Result
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes are joined into "Packrun Charge Type = (...)"; the values list is what is filtered on.
    ''' </summary>
    Public Sub SetPackrunChargeTypeIds(values As List(Of Object), codes As List(Of Object))
      Dim FilterUsages As String = String.Empty
      If codes IsNot Nothing Then
        FilterUsages = String.Join(", ", codes)
        If Len(FilterUsages) > 0 Then FilterUsages = "Packrun Charge Type = (" + FilterUsages + ")"
      End If
      SetFilter(ViewTableName, "PackrunChargeTypeId", DbType.Int32, values, "=", FilterUsages, "PackrunChargeTypeId")
    End Sub

    ''' <summary>
    ''' Product group, keyed "ProductId". It is independent of the "ProductSizeId" and "ProduceId"
    ''' keys further down.
    ''' </summary>
    Public Sub SetProductId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" + arithOperator + " " + description, "ProductId")
    End Sub

    ''' <summary>
    ''' The setter records text such as "Product = 100" alongside the stored id.
    ''' </summary>
    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, "ProductId", 0)
      End Get
      Set(value As Int32)
        SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " + arithOperator + " " + Convert.ToString(value), "ProductId")
      End Set
    End Property

    Public Property ProductIds As List(Of Object)
      Get
        Dim Result As List(Of Object)
        ' Reads the "ProductId" parameter and returns a new list of its id or ids.
        Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "ProductId")
        If Parameter Is Nothing Then
          Result = New List(Of Object)
        Else
          Dim Values As New List(Of Object)
          If TypeOf Parameter.FieldValue Is IList Then
            For Each Item As Object In CType(Parameter.FieldValue, IList)
              Values.Add(Item)
            Next
          Else
            Values.Add(Parameter.FieldValue)
          End If
          Result = Values
        End If
        Return Result
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"Apple", "Pear"} give "Product = (Apple, Pear)".
    ''' </summary>
    Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
      Dim FilterUsages As String = String.Empty
      If codes IsNot Nothing Then
        FilterUsages = String.Join(", ", codes)
        If Len(FilterUsages) > 0 Then FilterUsages = "Product = (" + FilterUsages + ")"
      End If
      SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", FilterUsages, "ProductId")
    End Sub

    ''' <summary>
    ''' Product size group, keyed "ProductSizeId", with the caller's description used for display.
    ''' </summary>
    Public Sub SetProductSizeId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" + arithOperator + " " + description, "ProductSizeId")
    End Sub

    ''' <summary>
    ''' Shares the "ProductSizeId" key with ProductSizeIds and SetProductSizeIds.
    ''' </summary>
    Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, "ProductSizeId", 0)
      End Get
      Set(value As Int32)
        SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " + arithOperator + " " + Convert.ToString(value), "ProductSizeId")
      End Set
    End Property

    Public Property ProductSizeIds As List(Of Object)
      Get
        Dim Result As List(Of Object)
        ' An unset product size filter gives an empty list. Otherwise the stored id or ids are
        ' copied into a new list.
        Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "ProductSizeId")
        If Parameter Is Nothing Then
          Result = New List(Of Object)
        Else
          Dim Values As New List(Of Object)
          If TypeOf Parameter.FieldValue Is IList Then
            For Each Item As Object In CType(Parameter.FieldValue, IList)
              Values.Add(Item)
            Next
          Else
            Values.Add(Parameter.FieldValue)
          End If
          Result = Values
        End If
        Return Result
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Display text has the form "Product Size = (...)"; the ids are stored with "=".
    ''' </summary>
    Public Sub SetProductSizeIds(values As List(Of Object), codes As List(Of Object))
      Dim FilterUsages As String = String.Empty
      If codes IsNot Nothing Then
        FilterUsages = String.Join(", ", codes)
        If Len(FilterUsages) > 0 Then FilterUsages = "Product Size = (" + FilterUsages + ")"
      End If
      SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", FilterUsages, "ProductSizeId")
    End Sub

    ''' <summary>
    ''' Produce group, keyed "ProduceId"; this is a different key from "ProductId".
    ''' </summary>
    Public Sub SetProduceId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" + arithOperator + " " + description, "ProduceId")
    End Sub

    ''' <summary>
    ''' The setter's description reads, for example, "Produce = 2".
    ''' </summary>
    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, "ProduceId", 0)
      End Get
      Set(value As Int32)
        SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " + arithOperator + " " + Convert.ToString(value), "ProduceId")
      End Set
    End Property

    Public Property ProduceIds As List(Of Object)
      Get
        Dim Result As List(Of Object)
        ' Same list normalisation, applied to the "ProduceId" parameter.
        Dim Parameter As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
        If Parameter Is Nothing Then
          Result = New List(Of Object)
        Else
          Dim Values As New List(Of Object)
          If TypeOf Parameter.FieldValue Is IList Then
            For Each Item As Object In CType(Parameter.FieldValue, IList)
              Values.Add(Item)
            Next
          Else
            Values.Add(Parameter.FieldValue)
          End If
          Result = Values
        End If
        Return Result
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes are wrapped as "Produce = (...)" and the values list is stored under "ProduceId".
    ''' </summary>
    Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
      Dim FilterUsages As String = String.Empty
      If codes IsNot Nothing Then
        FilterUsages = String.Join(", ", codes)
        If Len(FilterUsages) > 0 Then FilterUsages = "Produce = (" + FilterUsages + ")"
      End If
      SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", FilterUsages, "ProduceId")
    End Sub

    ''' <summary>
    ''' Variety group, keyed "VarietyId". Here only the single-id forms exist, so the stored value
    ''' is set through this method or the property.
    ''' </summary>
    Public Sub SetVarietyId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" + arithOperator + " " + description, "VarietyId")
    End Sub

    ''' <summary>
    ''' Reads the "VarietyId" key as an Int32, in the same way as the other single-id properties.
    ''' </summary>
    Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        Return GetFilterValue(Of Int32)(ViewTableName, "VarietyId", 0)
      End Get
      Set(value As Int32)
        ' Writes the numeric id into the description, for example "Variety = 15", and passes the
        ' field name again as the final argument.
        SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " + arithOperator + " " + Convert.ToString(value), "VarietyId")
      End Set
    End Property

  End Class

#End Region

End Class
