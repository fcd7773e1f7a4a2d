' Defines report-filter criteria for two report views as typed setters and properties over the
' FilterArguments base. Each writer passes SetFilter the view name, a column name, a DbType, the
' value, a comparison operator and usually a readable description. Reads use GetFilterValue or
' GetFilterParameter on the same view and column key, so a value written by a Set method, a
' property setter or a list setter is seen by every accessor sharing that key. List criteria are
' stored as one filter parameter holding a list, and their getters flatten it into a new List(Of
' Object). The _DataSource properties build lookup tables for selection controls and need mSysArgs
' to be set first.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory

#Region "Report Criteria Arguments"

  Partial Public Class OrderDespatchReportCriteriaArguments
    Inherits FilterArguments

#Region "Constants"

#End Region

#Region "Public Interface"

    ''' <summary>
    ''' Stores a multi-value customer filter in which values is sent as the parameter and codes only
    ''' shapes the description. With codes A and B the description becomes "Customer = (A, B)". An
    ''' empty codes list joins to an empty string, which skips the prefix, and Nothing takes the
    ''' Else branch. Both cases therefore end with an empty description, while values is still
    ''' passed on unchanged.
    ''' </summary>
    Public Sub SetCustomerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filterText As String
      If codes IsNot Nothing Then
        filterText = String.Join(", ", codes)
        ' This guard keeps an empty codes list from producing the text "Customer = ()".
        If Len(filterText) > 0 Then
          filterText = "Customer = (" & filterText & ")"
        End If
      Else
        filterText = String.Empty
      End If
      ' The key argument is the literal "CustomerID", the same text as the FieldNames.CustomerId
      ' constant used as the column name.
      SetFilter(ViewTableName, FieldNames.CustomerId, DbType.Int32, values, "=", filterText, "CustomerID")
    End Sub

    ''' <summary>
    ''' The caller supplies the description, and the label is joined to the operator with no space
    ''' between them. SetUnitType("X", "Box", "&gt;") therefore yields "[ Unit  Type]&gt; Box",
    ''' whereas the property setter below builds "[ Unit  Type] &gt; X" from the raw value.
    ''' </summary>
    Public Sub SetUnitType(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.UnitType, DbType.AnsiString, value, arithOperator, "[ Unit  Type]" & arithOperator & " " & description, "UnitType")
    End Sub

    ''' <summary>
    ''' In this parameterised property only the setter uses the operator argument. The getter reads
    ''' the stored value on the same key whatever operator is passed, and gives String.Empty as the
    ''' default argument.
    ''' </summary>
    Public Property UnitType(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.UnitType, String.Empty)
      End Get
      Set(ByVal value As String)
        ' A Nothing value concatenates as an empty string, so the description then ends with the
        ' operator and a space.
        SetFilter(ViewTableName, FieldNames.UnitType, DbType.AnsiString, value, arithOperator, "[ Unit  Type] " & arithOperator & " " & Convert.ToString(value), "UnitType")
      End Set
    End Property

    ''' <summary>
    ''' The parameter carries the exact Decimal, while the description comes from the caller and may
    ''' show a rounded or formatted figure instead.
    ''' </summary>
    Public Sub SetOrderedUnits(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.OrderedUnits, DbType.Decimal, value, arithOperator, "[ Ordered  Units]" & arithOperator & " " & description, "OrderedUnits")
    End Sub

    ''' <summary>
    ''' Decimal.Zero is passed as the default. If GetFilterValue falls back to it, an unset filter
    ''' reads as 0, the same as a stored filter of 0.
    ''' </summary>
    Public Property OrderedUnits(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.OrderedUnits, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        ' Convert.ToString(Decimal) formats with the current culture, so 1234.5 may appear as
        ' "1234,5" in the description while the parameter stays numeric.
        SetFilter(ViewTableName, FieldNames.OrderedUnits, DbType.Decimal, value, arithOperator, "[ Ordered  Units] " & arithOperator & " " & Convert.ToString(value), "OrderedUnits")
      End Set
    End Property

    ''' <summary>
    ''' Follows the OrderedUnits pattern on the DispatchedUnits column, again taking the description
    ''' text from the caller.
    ''' </summary>
    Public Sub SetDispatchedUnits(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.DispatchedUnits, DbType.Decimal, value, arithOperator, "[ Dispatched  Units]" & arithOperator & " " & description, "DispatchedUnits")
    End Sub

    ''' <summary>
    ''' With arithOperator "&gt;=" and value 10, this property's setter builds the description "[
    ''' Dispatched  Units] &gt;= 10".
    ''' </summary>
    Public Property DispatchedUnits(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.DispatchedUnits, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(ViewTableName, FieldNames.DispatchedUnits, DbType.Decimal, value, arithOperator, "[ Dispatched  Units] " & arithOperator & " " & Convert.ToString(value), "DispatchedUnits")
      End Set
    End Property

    ''' <summary>
    ''' The description label here is plain "Unit Price" rather than a bracketed label. The
    ''' UnitPrice column constant also needs no brackets, since it has no space.
    ''' </summary>
    Public Sub SetUnitPrice(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator, "Unit Price" & arithOperator & " " & description, "UnitPrice")
    End Sub

    ''' <summary>
    ''' As with the other parameterised properties, the getter ignores the operator and reads the
    ''' same key the setter writes.
    ''' </summary>
    Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, FieldNames.UnitPrice, Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(ViewTableName, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator, "Unit Price " & arithOperator & " " & Convert.ToString(value), "UnitPrice")
      End Set
    End Property

    ''' <summary>
    ''' Writes a single integer under the SupplierModuleId key that SupplierModuleIds and
    ''' SetSupplierModuleIds also use, so all three address one filter parameter.
    ''' </summary>
    Public Sub SetSupplierModuleId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")
    End Sub

    ''' <summary>
    ''' 0 is passed as the default argument for the getter. The setter builds its description from
    ''' the id itself, not from a display name.
    ''' </summary>
    Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.SupplierModuleId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), "SupplierModuleId")
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until mSysArgs is set. Otherwise every read constructs a new SupplierModule
    ''' and calls FetchListForComboControl again, so read it once per binding rather than
    ''' repeatedly.
    ''' </summary>
    Public ReadOnly Property SupplierModule_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New SupplierModule(mSysArgs).FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Flattens the stored parameter into a new list. No parameter gives an empty list, and a
    ''' stored IList is copied element by element. Any other value, including a single id written
    ''' through SupplierModuleId, comes back as a one-element list, so 7 becomes {7}. Because the
    ''' result is a new list, changing it does not change the filter; assign it back through the
    ''' setter instead.
    ''' </summary>
    Public Property SupplierModuleIds() As List(Of Object)
      Get
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.SupplierModuleId)
        If fp Is Nothing Then
          Return New List(Of Object)
        Else
          Dim mFieldValues As New List(Of Object)
          ' TypeOf Nothing Is IList is False, so a stored Nothing falls to the Else branch and
          ' yields a list holding one Nothing entry. A String is not an IList either, so it is
          ' wrapped whole rather than split into characters.
          If TypeOf fp.FieldValue Is IList Then
            For Each fldVar As Object In DirectCast(fp.FieldValue, IList)
              mFieldValues.Add(fldVar)
            Next
          Else
            mFieldValues.Add(fp.FieldValue)
          End If
          Return mFieldValues
        End If
      End Get
      Set(ByVal value As List(Of Object))
        ' The whole list is passed as a single Object with operator "=" and no description or key
        ' text. SetSupplierModuleIds is the writer that supplies those as well.
        SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, DirectCast(value, Object), "=")
      End Set
    End Property

    ''' <summary>
    ''' Builds the description as SetCustomerIds does, so codes M1 and M2 give "Supplier Module =
    ''' (M1, M2)". Empty or Nothing codes leave the description empty.
    ''' </summary>
    Public Sub SetSupplierModuleIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filterText As String
      If codes IsNot Nothing Then
        filterText = String.Join(", ", codes)
        If Len(filterText) > 0 Then
          filterText = "Supplier Module = (" & filterText & ")"
        End If
      Else
        filterText = String.Empty
      End If
      SetFilter(ViewTableName, FieldNames.SupplierModuleId, DbType.Int32, values, "=", filterText, "SupplierModuleId")
    End Sub

    ''' <summary>
    ''' DestinationPlantingId follows the supplier module pattern. This setter, the list property
    ''' and SetDestinationPlantingIds all key on FieldNames.DestinationPlantingId.
    ''' </summary>
    Public Sub SetDestinationPlantingId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.DestinationPlantingId, DbType.Int32, value, arithOperator, "Destination Planting" & arithOperator & " " & description, "DestinationPlantingId")
    End Sub

    Public Property DestinationPlantingId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.DestinationPlantingId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, FieldNames.DestinationPlantingId, DbType.Int32, value, arithOperator, "Destination Planting " & arithOperator & " " & Convert.ToString(value), "DestinationPlantingId")
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until mSysArgs is set. Otherwise a new Planting object builds the combo list
    ''' on every read.
    ''' </summary>
    Public ReadOnly Property DestinationPlanting_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Planting(mSysArgs).FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Uses the same flattening as SupplierModuleIds: an empty list when no parameter exists, a
    ''' copy of a stored list, and otherwise the lone value wrapped in a list.
    ''' </summary>
    Public Property DestinationPlantingIds() As List(Of Object)
      Get
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.DestinationPlantingId)
        If fp Is Nothing Then
          Return New List(Of Object)
        Else
          Dim mFieldValues As New List(Of Object)
          If TypeOf fp.FieldValue Is IList Then
            For Each fldVar As Object In DirectCast(fp.FieldValue, IList)
              mFieldValues.Add(fldVar)
            Next
          Else
            mFieldValues.Add(fp.FieldValue)
          End If
          Return mFieldValues
        End If
      End Get
      Set(ByVal value As List(Of Object))
        ' Stores the list under the shared key with operator "="; only SetDestinationPlantingIds
        ' also attaches description text.
        SetFilter(ViewTableName, FieldNames.DestinationPlantingId, DbType.Int32, DirectCast(value, Object), "=")
      End Set
    End Property

    ''' <summary>
    ''' The values list is forwarded even when codes is Nothing or empty; only the description is
    ''' affected by codes.
    ''' </summary>
    Public Sub SetDestinationPlantingIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filterText As String
      If codes IsNot Nothing Then
        filterText = String.Join(", ", codes)
        If Len(filterText) > 0 Then
          filterText = "Destination Planting = (" & filterText & ")"
        End If
      Else
        filterText = String.Empty
      End If
      SetFilter(ViewTableName, FieldNames.DestinationPlantingId, DbType.Int32, values, "=", filterText, "DestinationPlantingId")
    End Sub

    ''' <summary>
    ''' OrderSupplierModule is filtered as DbType.AnsiString, a non-Unicode string type, unlike the
    ''' DbType.String used by the inwards receipt criteria below.
    ''' </summary>
    Public Sub SetOrderSupplierModule(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.OrderSupplierModule, DbType.AnsiString, value, arithOperator, "[ Order  Supplier  Module]" & arithOperator & " " & description, "OrderSupplierModule")
    End Sub

    ''' <summary>
    ''' String.Empty is passed as the default argument. The setter's description uses the raw value
    ''' with a space on each side of the operator.
    ''' </summary>
    Public Property OrderSupplierModule(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.OrderSupplierModule, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, FieldNames.OrderSupplierModule, DbType.AnsiString, value, arithOperator, "[ Order  Supplier  Module] " & arithOperator & " " & Convert.ToString(value), "OrderSupplierModule")
      End Set
    End Property

    ''' <summary>
    ''' A text filter on the despatch planting column. As with the other Set methods, the caller
    ''' supplies the description and the label is joined directly to the operator.
    ''' </summary>
    Public Sub SetDespatchPlanting(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, FieldNames.DespatchPlanting, DbType.AnsiString, value, arithOperator, "[ Despatch  Planting]" & arithOperator & " " & description, "DespatchPlanting")
    End Sub

    Public Property DespatchPlanting(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, FieldNames.DespatchPlanting, String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, FieldNames.DespatchPlanting, DbType.AnsiString, value, arithOperator, "[ Despatch  Planting] " & arithOperator & " " & Convert.ToString(value), "DespatchPlanting")
      End Set
    End Property

#End Region

#Region "Subclasses"

    ''' <summary>
    ''' Holds the column names for the order despatch view. Names containing spaces are wrapped in
    ''' square brackets so they can act as quoted identifiers, while single-word names are left
    ''' bare. Changing a value changes the key that the accessors above read and write.
    ''' </summary>
    Public Class FieldNames

#Region "Constants"

      Public Const OrderNumber As String = "[Order Number]"
      Public Const DespatchRef As String = "[Despatch Ref]"
      Public Const PoNumber As String = "[PO Number]"
      Public Const DestinationFacility As String = "DestinationFacility"
      Public Const OrderDate As String = "OrderDate"
      Public Const Customer As String = "Customer"
      Public Const SourceFacility As String = "[Source Facility]"
      Public Const OrderType As String = "[Order Type]"
      Public Const OrderStatus As String = "[Order Status]"
      Public Const Promotion As String = "Promotion"
      Public Const DespatchDate As String = "DespatchDate"
      Public Const Eta As String = "ETA"
      Public Const TransportCompany As String = "[Transport Company]"
      Public Const ProduceCode As String = "ProduceCode"
      Public Const DespatchedPallets As String = "[Despatched Pallets]"
      Public Const ProduceDescription As String = "ProduceDescription"
      Public Const Priced As String = "Priced"
      Public Const VarietyCode As String = "VarietyCode"
      Public Const Finalised As String = "Finalised"
      Public Const VarietyDescription As String = "VarietyDescription"
      Public Const SentToAccounts As String = "[Sent To Accounts]"
      Public Const GradeCode As String = "GradeCode"
      Public Const LoadingComplete As String = "[Loading Complete]"
      Public Const GradeDescription As String = "GradeDescription"
      Public Const AccountPaid As String = "[Account Paid]"
      Public Const ProductSizeCode As String = "ProductSizeCode"
      Public Const ChargeableFreight As String = "[Chargeable Freight]"
      Public Const ProductSizeDescription As String = "ProductSizeDescription"
      Public Const Invoiced As String = "Invoiced"
      Public Const PackTypeCode As String = "PackTypeCode"
      Public Const OrderValue As String = "[Order Value]"
      Public Const PackTypeDescription As String = "PackTypeDescription"
      Public Const DespatchId As String = "DespatchID"
      Public Const HandlingUnitCode As String = "HandlingUnitCode"
      Public Const OrderId As String = "OrderID"
      Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
      Public Const Product As String = "Product"
      Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
      Public Const ProductDescription As String = "[Product Description]"
      Public Const CareOf As String = "[Care Of]"
      Public Const PoBox As String = "[PO Box]"
      Public Const StreetRoad As String = "[Street Road]"
      Public Const StreetNumber As String = "[Street Number]"
      Public Const Suburb As String = "Suburb"
      Public Const CityTown As String = "CityTown"
      Public Const PostalCode As String = "[Postal Code]"
      Public Const Country As String = "Country"
      Public Const PalletSpaces As String = "[Pallet Spaces]"
      Public Const CustomerId As String = "CustomerID"
      ''' <summary>
      ''' These bracketed forms are the column names, while the setters' description labels are
      ''' separate literals such as "[ Unit  Type]". Editing one does not update the other.
      ''' </summary>
      Public Const UnitType As String = "[Unit Type]"
      Public Const OrderedUnits As String = "[Ordered Units]"
      Public Const DispatchedUnits As String = "[Dispatched Units]"
      Public Const UnitPrice As String = "UnitPrice"
      Public Const SupplierModuleId As String = "SupplierModuleId"
      Public Const DestinationPlantingId As String = "DestinationPlantingId"
      Public Const OrderSupplierModule As String = "[Order Supplier Module]"
      Public Const DespatchPlanting As String = "[Despatch Planting]"

#End Region

    End Class

#End Region

  End Class

  Partial Public Class InwardsReceiptPackListingReportCriteriaArguments
    Inherits FilterArguments

#Region "Constants"

    ''' <summary>
    ''' This view name is the table part of every filter key in this class. The column names are
    ''' passed as string literals rather than through a constants class.
    ''' </summary>
    Public Const ViewTableName As String = "vw_InwardsReceiptPackListingReport"

#End Region

#Region "Constructors"

    Public Sub New()
      ' required for deserialisation
    End Sub

    ''' <summary>
    ''' Passes an existing FilterArguments to the base LoadFromBaseArgs, so the typed properties
    ''' below work on whatever that call loads.
    ''' </summary>
    Public Sub New(ByVal args As FilterArguments)
      MyBase.LoadFromBaseArgs(args)
    End Sub

#End Region

    ''' <summary>
    ''' Uses the key "CustomerId" with a lower-case d, which differs in case from the "CustomerID"
    ''' used by the order despatch criteria. The getter, this setter and SetCustomerIds here all
    ''' spell it the same way.
    ''' </summary>
    Public Property CustomerIds() As List(Of Object)
      Get
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "CustomerId")
        If fp Is Nothing Then
          Return New List(Of Object)
        Else
          Dim mFieldValues As New List(Of Object)
          If TypeOf fp.FieldValue Is IList Then
            For Each fldVar As Object In DirectCast(fp.FieldValue, IList)
              mFieldValues.Add(fldVar)
            Next
          Else
            mFieldValues.Add(fp.FieldValue)
          End If
          Return mFieldValues
        End If
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(ViewTableName, "CustomerId", DbType.Int32, DirectCast(value, Object), "=")
      End Set
    End Property

    ''' <summary>
    ''' Here codes only shapes the description, so an empty or Nothing codes list gives an empty
    ''' description, while values is forwarded as the parameter.
    ''' </summary>
    Public Sub SetCustomerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filterText As String
      If codes IsNot Nothing Then
        filterText = String.Join(", ", codes)
        If Len(filterText) > 0 Then
          filterText = "Customer = (" & filterText & ")"
        End If
      Else
        filterText = String.Empty
      End If
      SetFilter(ViewTableName, "CustomerId", DbType.Int32, values, "=", filterText, "CustomerId")
    End Sub

    ''' <summary>
    ''' This single-id setter shares the "InwardsReceiptId" key with InwardsReceiptIds and
    ''' SetInwardsReceiptIds.
    ''' </summary>
    Public Sub SetInwardsReceiptId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, arithOperator, "Inwards Receipt" & arithOperator & " " & description, "InwardsReceiptId")
    End Sub

    ''' <summary>
    ''' These attributes apply to this property alone. DisplayName gives the UI label,
    ''' RadPropertyKey repeats the view and column key used in the getter and setter, and UIHint
    ''' names a multi-select template. If the column name changes, keep the attribute key in step
    ''' with it.
    ''' </summary>
    <DisplayName("Inwards Receipt")>
    <RadPropertyKey(ViewTableName, "InwardsReceiptId")>
    <UIHint("MultiSelectInwardsReceipts")>
    <RadListFilter(True, 0)>
    Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "InwardsReceiptId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, value, arithOperator, "Inwards Receipt " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptId")
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until mSysArgs is set. Otherwise each read creates a new InwardsReceipt and
    ''' fetches its combo list.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New InwardsReceipt(mSysArgs).FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Wraps or copies the stored value as the other list getters do, so no parameter gives an
    ''' empty list and a single stored id such as 12 gives {12}.
    ''' </summary>
    Public Property InwardsReceiptIds() As List(Of Object)
      Get
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "InwardsReceiptId")
        If fp Is Nothing Then
          Return New List(Of Object)
        Else
          Dim mFieldValues As New List(Of Object)
          If TypeOf fp.FieldValue Is IList Then
            For Each fldVar As Object In DirectCast(fp.FieldValue, IList)
              mFieldValues.Add(fldVar)
            Next
          Else
            mFieldValues.Add(fp.FieldValue)
          End If
          Return mFieldValues
        End If
      End Get
      Set(ByVal value As List(Of Object))
        SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, DirectCast(value, Object), "=")
      End Set
    End Property

    ''' <summary>
    ''' With codes R1 the description is "Inwards Receipt = (R1)". The values list is passed through
    ''' whatever codes holds.
    ''' </summary>
    Public Sub SetInwardsReceiptIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim filterText As String
      If codes IsNot Nothing Then
        filterText = String.Join(", ", codes)
        If Len(filterText) > 0 Then
          filterText = "Inwards Receipt = (" & filterText & ")"
        End If
      Else
        filterText = String.Empty
      End If
      SetFilter(ViewTableName, "InwardsReceiptId", DbType.Int32, values, "=", filterText, "InwardsReceiptId")
    End Sub

    Public Sub SetInwardsReceiptNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      ' The text criteria of this class use DbType.String, the Unicode string type, rather than
      ' AnsiString.
      SetFilter(ViewTableName, "InwardsReceiptNumber", DbType.String, value, arithOperator, "Inwards Receipt Number" & arithOperator & " " & description, "InwardsReceiptNumber")
    End Sub

    Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "InwardsReceiptNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "InwardsReceiptNumber", DbType.String, value, arithOperator, "Inwards Receipt Number " & arithOperator & " " & Convert.ToString(value), "InwardsReceiptNumber")
      End Set
    End Property

    Public Sub SetSourceFacility(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SourceFacility", DbType.String, value, arithOperator, "Source Facility" & arithOperator & " " & description, "SourceFacility")
    End Sub

    Public Property SourceFacility(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "SourceFacility", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "SourceFacility", DbType.String, value, arithOperator, "Source Facility " & arithOperator & " " & Convert.ToString(value), "SourceFacility")
      End Set
    End Property

    Public Sub SetDestinationFacility(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "DestinationFacility", DbType.String, value, arithOperator, "Destination Facility" & arithOperator & " " & description, "DestinationFacility")
    End Sub

    Public Property DestinationFacility(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "DestinationFacility", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "DestinationFacility", DbType.String, value, arithOperator, "Destination Facility " & arithOperator & " " & Convert.ToString(value), "DestinationFacility")
      End Set
    End Property

    ''' <summary>
    ''' Like every Set method here, the operator defaults to "=" and is written both into the filter
    ''' and into the description.
    ''' </summary>
    Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, "SupplierCode")
    End Sub

    Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "SupplierCode", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), "SupplierCode")
      End Set
    End Property

    Public Sub SetReceiptedFacility(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ReceiptedFacility", DbType.String, value, arithOperator, "Receipted Facility" & arithOperator & " " & description, "ReceiptedFacility")
    End Sub

    Public Property ReceiptedFacility(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ReceiptedFacility", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "ReceiptedFacility", DbType.String, value, arithOperator, "Receipted Facility " & arithOperator & " " & Convert.ToString(value), "ReceiptedFacility")
      End Set
    End Property

    Public Sub SetPackNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackNumber", DbType.String, value, arithOperator, "Pack Number" & arithOperator & " " & description, "PackNumber")
    End Sub

    Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PackNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PackNumber", DbType.String, value, arithOperator, "Pack Number " & arithOperator & " " & Convert.ToString(value), "PackNumber")
      End Set
    End Property

    Public Sub SetPalletNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number" & arithOperator & " " & description, "PalletNumber")
    End Sub

    Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PalletNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PalletNumber", DbType.String, value, arithOperator, "Pallet Number " & arithOperator & " " & Convert.ToString(value), "PalletNumber")
      End Set
    End Property

    Public Sub SetPackStatus(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackStatus", DbType.String, value, arithOperator, "Pack Status" & arithOperator & " " & description, "PackStatus")
    End Sub

    Public Property PackStatus(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PackStatus", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PackStatus", DbType.String, value, arithOperator, "Pack Status " & arithOperator & " " & Convert.ToString(value), "PackStatus")
      End Set
    End Property

    ''' <summary>
    ''' Weight is the only decimal criterion in this class. Decimal.Zero is passed as the default
    ''' argument to the getter.
    ''' </summary>
    Public Sub SetWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight" & arithOperator & " " & description, "Weight")
    End Sub

    Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(ViewTableName, "Weight", Decimal.Zero)
      End Get
      Set(ByVal value As Decimal)
        ' Convert.ToString formats the decimal with the current culture, so the description may
        ' use a comma as the decimal separator.
        SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight " & arithOperator & " " & Convert.ToString(value), "Weight")
      End Set
    End Property

    Public Sub SetDespatchNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "DespatchNumber", DbType.String, value, arithOperator, "Despatch Number" & arithOperator & " " & description, "DespatchNumber")
    End Sub

    Public Property DespatchNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "DespatchNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "DespatchNumber", DbType.String, value, arithOperator, "Despatch Number " & arithOperator & " " & Convert.ToString(value), "DespatchNumber")
      End Set
    End Property

    ''' <summary>
    ''' Like the others, SetPackrunNumber takes its description from the caller, while the property
    ''' setter derives the description from the value.
    ''' </summary>
    Public Sub SetPackrunNumber(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackrunNumber", DbType.String, value, arithOperator, "Packrun Number" & arithOperator & " " & description, "PackrunNumber")
    End Sub

    Public Property PackrunNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PackrunNumber", String.Empty)
      End Get
      Set(ByVal value As String)
        SetFilter(ViewTableName, "PackrunNumber", DbType.String, value, arithOperator, "Packrun Number " & arithOperator & " " & Convert.ToString(value), "PackrunNumber")
      End Set
    End Property

  End Class

#End Region

End Class
