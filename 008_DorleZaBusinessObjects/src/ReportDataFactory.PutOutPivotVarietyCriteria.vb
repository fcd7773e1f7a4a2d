' Defines filter criteria for two report views: a put-out pivot report over planting table,
' supplier module and variety fields, and an order reconciliation report over
' vw_OrderReconciliation. Every member reads or writes a filter entry keyed by the view name and a
' field name through the inherited SetFilter, GetFilterValue and GetFilterParameter calls, so the
' field name string is the only link between a setter and its getter. Single-value setters store
' one value with an operator and a readable header text. The plural Ids members store or read a
' list under the same key as the single-value members. DataSource properties supply lookup tables
' for pick lists, and the PackedOnDate members add dynamic and from/to range variants of one date
' field.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
  Implements IReportDataFactory

#Region "    Put Out Pivot Report"

  Partial Public Class PutOutPivotReportCriteriaArguments
    Inherits FilterArguments

#Region "Constants"
#End Region 'Constants



    ''' <summary>
    ''' Stores a single planting table id filter; the caller's description text, not the id, goes
    ''' into the header after the field label and operator, so a pick-list caller can show the
    ''' table's code while the filter compares the id.
    ''' </summary>
    Public Sub SetPlantingTableId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PlantingTableId", DbType.Int32, value, arithOperator, "Planting Table" & arithOperator & " " & description, "PlantingTableId")
    End Sub

    ''' <summary>
    ''' The arithOperator index argument only matters on assignment: the getter ignores it and
    ''' returns whatever value is stored under PlantingTableId, or 0 when none is set, so 0 cannot
    ''' be told apart from an unset filter.
    ''' </summary>
    Public Property PlantingTableId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "PlantingTableId", 0)
      End Get
      Set(value As Integer)
        ' Unlike SetPlantingTableId, the header here is built from the number itself via
        ' Convert.ToString, e.g. assigning 7 to PlantingTableId(">=") yields the header Planting
        ' Table >= 7.
        SetFilter(ViewTableName, "PlantingTableId", DbType.Int32, value, arithOperator, "Planting Table " & arithOperator & " " & Convert.ToString(value), "PlantingTableId")
      End Set
    End Property

    ''' <summary>
    ''' Reads the same PlantingTableId entry as the single-value members, so a filter set with one
    ''' id still shows up here as a one-element list.
    ''' </summary>
    Public Property PlantingTableIds As List(Of Object)
      Get
        Dim parameter As FilterParameter = (GetFilterParameter(ViewTableName, "PlantingTableId"))
        ' No stored filter gives an empty list rather than Nothing, so callers can loop over the
        ' result without a null check.
        If parameter Is Nothing Then Return New List(Of Object)
        ' A fresh list is built on each read, so adding to or removing from the returned list
        ' leaves the stored filter unchanged; assign the property or call SetPlantingTableIds to
        ' change it.
        Dim IDs As New List(Of Object)
        ' A multi-select value stored as an IList is copied item by item; any other stored value,
        ' such as an Integer from the single-value setter, becomes the only item.
        If TypeOf parameter.FieldValue Is IList Then
          For Each Id As Object In CType(parameter.FieldValue, IList)
            IDs.Add(Id)
          Next
        Else
          IDs.Add(parameter.FieldValue)
        End If
        Return IDs
      End Get
      Set(value As List(Of Object))
        ' Always uses = and passes no header description or parameter name, unlike
        ' SetPlantingTableIds; call that method when the filter needs readable header text.
        SetFilter(ViewTableName, "PlantingTableId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' values carries the ids that filter the view, while codes only feeds the header; the two
    ''' lists are not compared, so matching their order and count is up to the caller.
    ''' </summary>
    Public Sub SetPlantingTableIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      ' A codes list of T1 and T2 gives the header Planting Table = (T1, T2); a codes argument of
      ' Nothing gives an empty header.
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        ' An empty codes list joins to an empty string, fails this length check and so also leaves
        ' the header empty instead of producing Planting Table = ().
        If Len(description) > 0 Then
          description = "Planting Table = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      SetFilter(ViewTableName, "PlantingTableId", DbType.Int32, values, "=", description, "PlantingTableId")
    End Sub

    ''' <summary>
    ''' Filters on the planting table's code text instead of its id; the code filter is stored under
    ''' its own PlantingTableCode key.
    ''' </summary>
    Public Sub SetPlantingTableCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PlantingTableCode", DbType.String, value, arithOperator, "Planting Table Code" & arithOperator & " " & description, "PlantingTableCode")
    End Sub

    ''' <summary>
    ''' Returns String.Empty when no code filter is set and, like the other indexed getters, ignores
    ''' arithOperator.
    ''' </summary>
    Public Property PlantingTableCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PlantingTableCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "PlantingTableCode", DbType.String, value, arithOperator, "Planting Table Code " & arithOperator & " " & Convert.ToString(value), "PlantingTableCode")
      End Set
    End Property

    ''' <summary>
    ''' Same pattern as SetPlantingTableId: the id is filtered, the caller's description goes into
    ''' the header.
    ''' </summary>
    Public Sub SetSupplierModuleId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" & arithOperator & " " & description, "SupplierModuleId")
    End Sub

    Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no supplier module filter is stored.
        Return GetFilterValue(Of Integer)(ViewTableName, "SupplierModuleId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module " & arithOperator & " " & Convert.ToString(value), "SupplierModuleId")
      End Set
    End Property

    ''' <summary>
    ''' Each read constructs a new SupplierModule from mSysArgs and calls FetchListForComboControl
    ''' again, so bind it once rather than reading it repeatedly; without mSysArgs it returns
    ''' Nothing, which a binding caller must tolerate.
    ''' </summary>
    Public ReadOnly Property SupplierModule_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Dim tbl As New SupplierModule(mSysArgs)
        Return tbl.FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Mirrors PlantingTableIds for the SupplierModuleId key: an empty list when unset, list items
    ''' copied out, a scalar wrapped as one item.
    ''' </summary>
    Public Property SupplierModuleIds As List(Of Object)
      Get
        Dim parameter As FilterParameter = (GetFilterParameter(ViewTableName, "SupplierModuleId"))
        If parameter Is Nothing Then Return New List(Of Object)
        Dim IDs As New List(Of Object)
        If TypeOf parameter.FieldValue Is IList Then
          For Each Id As Object In CType(parameter.FieldValue, IList)
            IDs.Add(Id)
          Next
        Else
          IDs.Add(parameter.FieldValue)
        End If
        Return IDs
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Same header rules as SetPlantingTableIds with the label Supplier Module, e.g. codes M1 and
    ''' M2 give Supplier Module = (M1, M2).
    ''' </summary>
    Public Sub SetSupplierModuleIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Supplier Module = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, values, "=", description, "SupplierModuleId")
    End Sub

    ''' <summary>
    ''' Code filter for the supplier module, kept under the SupplierModuleCode key, separate from
    ''' the SupplierModuleId entry.
    ''' </summary>
    Public Sub SetSupplierModuleCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code" & arithOperator & " " & description, "SupplierModuleCode")
    End Sub

    Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code " & arithOperator & " " & Convert.ToString(value), "SupplierModuleCode")
      End Set
    End Property

    ''' <summary>
    ''' Filters the SupplierModuleDescription text field with the given operator under its own key,
    ''' separate from the id and code keys.
    ''' </summary>
    Public Sub SetSupplierModuleDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SupplierModuleDescription", DbType.String, value, arithOperator, "Supplier Module Description" & arithOperator & " " & description, "SupplierModuleDescription")
    End Sub

    Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "SupplierModuleDescription", DbType.String, value, arithOperator, "Supplier Module Description " & arithOperator & " " & Convert.ToString(value), "SupplierModuleDescription")
      End Set
    End Property

    ''' <summary>
    ''' String filter on VarietyCode; the getter below returns String.Empty when it is unset.
    ''' </summary>
    Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
    End Sub

    Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
      End Set
    End Property

    ''' <summary>
    ''' String filter on VarietyDescription, stored under its own key.
    ''' </summary>
    Public Sub SetVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
    End Sub

    Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
      End Set
    End Property

    ''' <summary>
    ''' String filter on SubVarietyCode; sub-variety has no id or list members here, only code and
    ''' description.
    ''' </summary>
    Public Sub SetSubVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SubVarietyCode", DbType.String, value, arithOperator, "Sub Variety Code" & arithOperator & " " & description, "SubVarietyCode")
    End Sub

    Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "SubVarietyCode", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "SubVarietyCode", DbType.String, value, arithOperator, "Sub Variety Code " & arithOperator & " " & Convert.ToString(value), "SubVarietyCode")
      End Set
    End Property

    ''' <summary>
    ''' String filter on SubVarietyDescription, stored under its own key.
    ''' </summary>
    Public Sub SetSubVarietyDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SubVarietyDescription", DbType.String, value, arithOperator, "Sub Variety Description" & arithOperator & " " & description, "SubVarietyDescription")
    End Sub

    Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "SubVarietyDescription", String.Empty)
      End Get
      Set(value As String)
        SetFilter(ViewTableName, "SubVarietyDescription", DbType.String, value, arithOperator, "Sub Variety Description " & arithOperator & " " & Convert.ToString(value), "SubVarietyDescription")
      End Set
    End Property

    ''' <summary>
    ''' The operator lets this compare a day count, e.g. assigning 30 to DaysPlanted("&gt;=") gives
    ''' the header Days Planted &gt;= 30.
    ''' </summary>
    Public Sub SetDaysPlanted(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "DaysPlanted", DbType.Int32, value, arithOperator, "Days Planted" & arithOperator & " " & description, "DaysPlanted")
    End Sub

    Public Property DaysPlanted(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when unset, which is also a valid day count, so check GetFilterParameter for
        ' Nothing when the two must be told apart.
        Return GetFilterValue(Of Integer)(ViewTableName, "DaysPlanted", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "DaysPlanted", DbType.Int32, value, arithOperator, "Days Planted " & arithOperator & " " & Convert.ToString(value), "DaysPlanted")
      End Set
    End Property

    ''' <summary>
    ''' Single variety id filter; the list form is VarietyIds and SetVarietyIds below, which share
    ''' the VarietyId key.
    ''' </summary>
    Public Sub SetVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
    End Sub

    Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
      End Set
    End Property

    ''' <summary>
    ''' Like SupplierModule_DataSource: a new Variety and a fresh fetch on every read, Nothing
    ''' without mSysArgs.
    ''' </summary>
    Public ReadOnly Property Variety_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Dim tbl As New Variety(mSysArgs)
        Return tbl.FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Same list behaviour as PlantingTableIds, for the VarietyId key.
    ''' </summary>
    Public Property VarietyIds As List(Of Object)
      Get
        Dim parameter As FilterParameter = (GetFilterParameter(ViewTableName, "VarietyId"))
        If parameter Is Nothing Then Return New List(Of Object)
        Dim IDs As New List(Of Object)
        If TypeOf parameter.FieldValue Is IList Then
          For Each Id As Object In CType(parameter.FieldValue, IList)
            IDs.Add(Id)
          Next
        Else
          IDs.Add(parameter.FieldValue)
        End If
        Return IDs
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Header is Variety = (...) from the joined codes, or empty when codes is Nothing or joins to
    ''' an empty string.
    ''' </summary>
    Public Sub SetVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Variety = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", description, "VarietyId")
    End Sub

    ''' <summary>
    ''' Column-name constants for the report; from PlantingTableId down they equal the field keys
    ''' used by the filter members above, which pass literal strings rather than these constants, so
    ''' a renamed field must be changed in both places.
    ''' </summary>
    Public Class FieldNames
      Public Const SeedBatchId As String = "SeedBatchId"
      Public Const SeedBatchCode As String = "SeedBatchCode"
      Public Const SeedingDate As String = "SeedingDate"
      Public Const QuantitySeeded As String = "QuantitySeeded"
      Public Const PlantsLost As String = "PlantsLost"
      Public Const QuantityPutOut As String = "QuantityPutOut"
      Public Const PutOutBy As String = "PutOutBy"
      Public Const GerminationDate As String = "GerminationDate"
      Public Const PlantingId As String = "PlantingId"
      Public Const PlantingCode As String = "PlantingCode"
      Public Const PlantedDate As String = "PlantedDate"
      Public Const EndDate As String = "EndDate"
      Public Const EstimatedYield As String = "EstimatedYield"
      Public Const PlantingStatusId As String = "PlantingStatusId"
      Public Const PlantingStatusDescription As String = "PlantingStatusDescription"
      Public Const PlantingTableId As String = "PlantingTableId"
      Public Const PlantingTableCode As String = "PlantingTableCode"
      Public Const SupplierModuleId As String = "SupplierModuleId"
      Public Const SupplierModuleCode As String = "SupplierModuleCode"
      Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
      Public Const VarietyCode As String = "VarietyCode"
      Public Const VarietyDescription As String = "VarietyDescription"
      Public Const SubVarietyCode As String = "SubVarietyCode"
      Public Const SubVarietyDescription As String = "SubVarietyDescription"
      Public Const DaysPlanted As String = "DaysPlanted"
      Public Const VarietyId As String = "VarietyId"
    End Class

  End Class

#End Region


#Region "   Order Reconciliation"
  Partial Public Class OrderReconciliationCriteriaArguments
    Inherits FilterArguments

    ''' <summary>
    ''' Every filter member of this class passes this view name as the table key of its entries.
    ''' </summary>
    Public Const ViewTableName As String = "vw_OrderReconciliation"

    ''' <summary>
    ''' Empty constructor for building criteria from scratch through the typed members.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies the filters of a general FilterArguments through LoadFromBaseArgs so they can be read
    ''' through the typed members below; copied entries must use vw_OrderReconciliation as their
    ''' table key for these getters to find them.
    ''' </summary>
    Public Sub New(ByVal args As FilterArguments)
      MyBase.LoadFromBaseArgs(args)
    End Sub

#Region "Product "
    ''' <summary>
    ''' Single product id filter; the description argument, not the id, is what appears in the
    ''' header.
    ''' </summary>
    Public Sub SetProductId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product" & arithOperator & " " & description, "ProductId")
    End Sub

    ' Updated ProductId Criteria to add Multi Select
    <System.Runtime.CompilerServices.IndexerName("ProductId")>
    <System.ComponentModel.DisplayName("Product"), RadPropertyKey(ViewTableName, "ProductId")>
    <System.ComponentModel.DataAnnotations.UIHint("MultiSelectProducts"), RadListFilter(True, 0)>
    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' The UIHint above names a multi-select editor, while this getter returns only one
        ' Integer, 0 when unset; ProductIds reads the same ProductId entry as a list.
        Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "ProductId")
      End Set
    End Property

    ''' <summary>
    ''' Builds a new Product from mSysArgs and fetches its combo list on every read; returns Nothing
    ''' when mSysArgs is not set.
    ''' </summary>
    Public ReadOnly Property Product_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Dim tbl As New Product(mSysArgs)
        Return tbl.FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Fresh list per read: empty when no ProductId entry exists, items copied from a stored IList,
    ''' otherwise the single stored value as one item.
    ''' </summary>
    Public Property ProductIds As List(Of Object)
      Get
        Dim parameter As FilterParameter = (GetFilterParameter(ViewTableName, "ProductId"))
        If parameter Is Nothing Then Return New List(Of Object)
        Dim IDs As New List(Of Object)
        If TypeOf parameter.FieldValue Is IList Then
          For Each Id As Object In CType(parameter.FieldValue, IList)
            IDs.Add(Id)
          Next
        Else
          IDs.Add(parameter.FieldValue)
        End If
        Return IDs
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' With codes A1 and B2 the header becomes Product = (A1, B2); a Nothing or empty codes list
    ''' leaves it empty.
    ''' </summary>
    Public Sub SetProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Product = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=", description, "ProductId")
    End Sub
#End Region

#Region "PackStatus "
    ''' <summary>
    ''' The field key is spelled PackStatusID with a capital D while the member names use Id; every
    ''' PackStatus member here uses that same spelling, and changing it in one place would make it
    ''' read or write a different entry.
    ''' </summary>
    Public Sub SetPackStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, "Pack Status" & arithOperator & " " & description, "PackStatusID")
    End Sub

    Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "PackStatusID", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, arithOperator, "Pack Status " & arithOperator & " " & Convert.ToString(value), "PackStatusID")
      End Set
    End Property

    ''' <summary>
    ''' New PackStatus and a fresh combo-list fetch per read, Nothing without mSysArgs.
    ''' </summary>
    Public ReadOnly Property PackStatus_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Dim tbl As New PackStatus(mSysArgs)
        Return tbl.FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Same list behaviour as ProductIds, read from the PackStatusID key.
    ''' </summary>
    Public Property PackStatusIds As List(Of Object)
      Get
        Dim parameter As FilterParameter = (GetFilterParameter(ViewTableName, "PackStatusID"))
        If parameter Is Nothing Then Return New List(Of Object)
        Dim IDs As New List(Of Object)
        If TypeOf parameter.FieldValue Is IList Then
          For Each Id As Object In CType(parameter.FieldValue, IList)
            IDs.Add(Id)
          Next
        Else
          IDs.Add(parameter.FieldValue)
        End If
        Return IDs
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "PackStatusID", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Header is Pack Status = (...) from the joined codes, empty when codes is Nothing or joins to
    ''' nothing.
    ''' </summary>
    Public Sub SetPackStatusIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Pack Status = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      SetFilter(ViewTableName, "PackStatusID", DbType.Int32, values, "=", description, "PackStatusID")
    End Sub
#End Region

#Region "Facility "
    ''' <summary>
    ''' Single facility id filter with the caller's description in the header.
    ''' </summary>
    Public Sub SetFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, "FacilityId")
    End Sub

    Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "FacilityId", 0)
      End Get
      Set(value As Integer)
        SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator, "Facility " & arithOperator & " " & Convert.ToString(value), "FacilityId")
      End Set
    End Property

    ''' <summary>
    ''' New Facility and a fresh combo-list fetch per read, Nothing without mSysArgs.
    ''' </summary>
    Public ReadOnly Property Facility_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Dim tbl As New Facility(mSysArgs)
        Return tbl.FetchListForComboControl()
      End Get
    End Property

    ''' <summary>
    ''' Same list behaviour as ProductIds, read from the FacilityId key.
    ''' </summary>
    Public Property FacilityIds As List(Of Object)
      Get
        Dim parameter As FilterParameter = (GetFilterParameter(ViewTableName, "FacilityId"))
        If parameter Is Nothing Then Return New List(Of Object)
        Dim IDs As New List(Of Object)
        If TypeOf parameter.FieldValue Is IList Then
          For Each Id As Object In CType(parameter.FieldValue, IList)
            IDs.Add(Id)
          Next
        Else
          IDs.Add(parameter.FieldValue)
        End If
        Return IDs
      End Get
      Set(value As List(Of Object))
        SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
      End Set
    End Property

    ''' <summary>
    ''' Header is Facility = (...) from the joined codes, empty when codes is Nothing or joins to
    ''' nothing.
    ''' </summary>
    Public Sub SetFacilityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Facility = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=", description, "FacilityId")
    End Sub
#End Region

#Region "PackedOnDate "
    ''' <summary>
    ''' Single-date filter under the plain PackedOnDate parameter name; the range members below use
    ''' derived parameter names on the same field.
    ''' </summary>
    Public Sub SetPackedOnDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, "Packed On Date" & arithOperator & " " & description, "PackedOnDate")
    End Sub

    ''' <summary>
    ''' Returns Date.MinValue when unset, whereas the From and To properties below fall back to
    ''' Constants.EmptyDateValue, so compare each against its own default.
    ''' </summary>
    Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", Date.MinValue)
      End Get
      Set(value As Date)
        SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, arithOperator, "Packed On Date " & arithOperator & " " & Convert.ToString(value), "PackedOnDate")
      End Set
    End Property

    ''' <summary>
    ''' Checks the dynamic-parameter store that PackedOnDateDynamicParameterTypeID writes to, for
    ''' the same view and field.
    ''' </summary>
    Public Function HasDynamicPackedOnDate() As Boolean
      Return HasDynamicParameter(ViewTableName, "PackedOnDate")
    End Function

    ''' <summary>
    ''' Getter returns String.Empty when no dynamic parameter is stored, otherwise its
    ''' DynamicParameterTypeID; the setter hands the type id to SetDynamicFilter with
    ''' DbType.DateTime.
    ''' </summary>
    Public Property PackedOnDateDynamicParameterTypeID As String
      Get
        Dim dp As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, "PackedOnDate")
        If dp Is Nothing Then Return String.Empty
        Return dp.DynamicParameterTypeID
      End Get
      Set(value As String)
        SetDynamicFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "PackedOnDate")
      End Set
    End Property

    ''' <summary>
    ''' Sets both bounds in one call with one header per bound; ToShortDateString makes the header
    ''' dates follow the current culture's short date format.
    ''' </summary>
    Public Sub SetPackedOnDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(ViewTableName, "PackedOnDate", fromDate, toDate, "Packed On Date >= " & fromDate.ToShortDateString, "Packed On Date <= " & toDate.ToShortDateString)
    End Sub

    ''' <summary>
    ''' Lower bound: reads and writes the PackedOnDate field under the parameter name
    ''' GetFromParameterName derives from it, and the setter fixes the operator at &gt;=.
    ''' </summary>
    Public Property FromPackedOnDate As Date
      Get
        ' Falls back to Constants.EmptyDateValue when no lower bound is stored.
        Return GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", MyBase.GetFromParameterName("PackedOnDate"), Constants.EmptyDateValue)
      End Get
      Set(value As Date)
        SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, ">=", "Packed On Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("PackedOnDate"))
      End Set
    End Property

    ''' <summary>
    ''' Upper bound: same field, parameter name from GetToParameterName, operator fixed at &lt;=,
    ''' and Constants.EmptyDateValue when unset.
    ''' </summary>
    Public Property ToPackedOnDate As Date
      Get
        Return GetFilterValue(Of Date)(ViewTableName, "PackedOnDate", MyBase.GetToParameterName("PackedOnDate"), Constants.EmptyDateValue)
      End Get
      Set(value As Date)
        SetFilter(ViewTableName, "PackedOnDate", DbType.DateTime, value, "<=", "Packed On Date <= " & value.ToShortDateString, MyBase.GetToParameterName("PackedOnDate"))
      End Set
    End Property

#End Region

#Region "HarvestDate "
    ''' <summary>
    ''' Single harvest date filter; the header takes the caller's description rather than the
    ''' formatted date.
    ''' </summary>
    Public Sub SetHarvestDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, "Harvest Date" & arithOperator & " " & description, "HarvestDate")
    End Sub

    ''' <summary>
    ''' SetHarvestDate also sets the harvest date filter, with a header description. It returns
    ''' Date.MinValue when unset.
    ''' </summary>
    Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' The getter ignores arithOperator, so a filter stored with >= reads back the same as one
        ' stored with =; only the date comes back.
        Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        ' Convert.ToString on a Date includes the time part, so this header differs from the
        ' ToShortDateString headers of the PackedOnDate range.
        SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, arithOperator, _
                      "Harvest Date " & arithOperator & " " & Convert.ToString(value), "HarvestDate")
      End Set
    End Property

#End Region

  End Class
#End Region

End Class
