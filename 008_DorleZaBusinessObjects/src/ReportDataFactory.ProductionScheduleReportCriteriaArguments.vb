' Builds the filter criteria for the production schedule report, with every condition aimed at the
' single view named in ViewTableName and stored through the inherited FilterArguments helpers.
' Most columns get two ways in: a Set method that takes a caller-supplied description, and a
' property whose setter builds the description from the value itself. Both routes pass the view
' name, column name, DbType, operator, description text and a parameter name to SetFilter.
' Facility, grader, variety and produce ids also get multi-select list accessors and combo data
' sources. The three date columns add dynamic-parameter and from/to range accessors. All filter
' state lives in the base class, and no member here keeps its own copy.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common


Partial Public Class ReportDataFactory
   Implements IReportDataFactory

   ''' <summary>
   ''' Report criteria for the production schedule report. Each member reads or writes one filter
   ''' entry in the inherited store, keyed by ViewTableName plus a FieldNames column.
   ''' </summary>
   Public Class ProductionScheduleReportCriteriaArguments
      Inherits FilterArguments

      ''' <summary>
      ''' Every filter call in this class passes this view name, so each condition is recorded
      ''' against this one view.
      ''' </summary>
      Public Const ViewTableName As String = "vw_ProductionScheduleReport"

      ''' <summary>
      ''' Column names of the report view. Each constant is used twice in a call: once as the column
      ''' to filter and once as the parameter name. The exception is the date from/to accessors,
      ''' which derive their parameter names from these constants instead.
      ''' </summary>
      Public Class FieldNames
         Public Const FacilityId As String = "FacilityId"
         Public Const FacilityCode As String = "FacilityCode"
         Public Const GraderId As String = "GraderId"
         Public Const GraderDescription As String = "GraderDescription"
         Public Const PackingDate As String = "PackingDate"
         Public Const PackrunCode As String = "PackrunCode"
         Public Const SupplierCode As String = "SupplierCode"
         Public Const SupplierDescription As String = "SupplierDescription"
         Public Const ProductCode As String = "ProductCode"
         Public Const ProductDescription As String = "ProductDescription"
         Public Const BestBeforeDate As String = "BestBeforeDate"
         Public Const LabelTypeDescription As String = "LabelTypeDescription"
         Public Const DisplayUntilDate As String = "DisplayUntilDate"
         Public Const VarietyId As String = "VarietyId"
         Public Const VarietyCode As String = "VarietyCode"
         Public Const Quantity As String = "Quantity"
         Public Const ProduceId As String = "ProduceId"
      End Class

      ''' <summary>
      ''' The parameterless constructor leaves the filter store empty, so every getter returns its
      ''' fallback value until a setter runs.
      ''' </summary>
      Public Sub New()
      End Sub

      ''' <summary>
      ''' Turns a general FilterArguments into this typed form by loading its state through
      ''' LoadFromBaseArgs. Filters already present under this view's column names then show through
      ''' the typed getters.
      ''' </summary>
      Public Sub New(ByVal args As FilterArguments)
         MyBase.New()
         MyBase.LoadFromBaseArgs(args)
      End Sub

#Region " SearchExpression - FacilityId "

      ''' <summary>
      ''' The description is the label, the operator and then the caller's text, with no space
      ''' before the operator. For example, operator "=" and description "North" give "Facility=
      ''' North". Use this overload when a readable name should appear instead of the raw id.
      ''' </summary>
      Public Sub SetFacilityId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "Facility" & arithOperator & " " & description, FieldNames.FacilityId)
      End Sub

      ''' <summary>
      ''' Only this property carries the UI metadata attributes. DisplayName gives the label
      ''' "Facility", and UIHint names the multi-select template that the editor should use.
      ''' </summary>
      <RadPropertyKey(ViewTableName, FieldNames.FacilityId), _
       UIHint("MultiSelectFacilitys"), _
       RadListFilter(True, 0), _
       DisplayName("Facility")> _
      Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.FacilityId, 0)
         End Get
         Set(ByVal value As Integer)
            ' Here the description comes from the value itself. For example, value 7 with "="
            ' gives "Facility = 7". The parameter name is the column name, the same one that
            ' SetFacilityId and SetFacilityIds write under.
            MyBase.SetFilter(ViewTableName, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "Facility " & arithOperator & " " & Convert.ToString(value), FieldNames.FacilityId)
         End Set
      End Property

      ''' <summary>
      ''' Builds a new Facility object and runs its fetch on every read, so binding code that reads
      ''' this repeatedly queries each time. It returns Nothing while mSysArgs is unset, so callers
      ''' must handle a missing table.
      ''' </summary>
      ReadOnly Property Facility_DataSource() As DataTable
         Get
            If mSysArgs IsNot Nothing Then
               Return New Facility(Me.mSysArgs).FetchListForComboControl
            End If
            Return Nothing
         End Get
      End Property

      ''' <summary>
      ''' Presents the facility filter as a list whatever shape its value was stored in. This lets a
      ''' multi-select control bind to it even when a single id was set through FacilityId.
      ''' </summary>
      Public Property FacilityIds() As List(Of Object)
         Get
            ' Returns an empty list rather than Nothing when no facility filter exists, so callers
            ' can iterate without a null check.
            Dim p As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.FacilityId)
            If p IsNot Nothing Then
               Dim items As New List(Of Object)
               ' A list value is copied element by element into a new list. For example, a stored
               ' list {3, 5} comes back as a new {3, 5}. Editing the returned list therefore
               ' leaves the stored filter unchanged; assign the list back through the setter to
               ' apply changes.
               If TypeOf (p.FieldValue) Is IList Then
                  For Each s As Object In CType(p.FieldValue, IList)
                     items.Add(s)
                  Next
               Else
                  ' A scalar value, such as 7 stored through FacilityId, comes back as the
                  ' one-item list {7}.
                  items.Add(p.FieldValue)
               End If
               Return items
            End If
            Return New List(Of Object)
         End Get
         Set(ByVal Value As List(Of Object))
            ' This uses the shorter SetFilter overload, which is given no description text or
            ' parameter name. Call SetFacilityIds instead when the report should show which
            ' facilities were chosen.
            Me.SetFilter(ViewTableName, FieldNames.FacilityId, DbType.Int32, Value, "=")
         End Set
      End Property

      ''' <summary>
      ''' The values list feeds the filter, and the codes list only feeds the description. The two
      ''' lists are not checked against each other for length or order.
      ''' </summary>
      Public Sub SetFacilityIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
         Dim searchDescription As String
         If codes IsNot Nothing Then
            ' Each code is turned into text and joined with commas. For example, codes {"N1",
            ' "S2"} become "N1, S2", which the next step wraps as "Facility = (N1, S2)".
            searchDescription = String.Join(", ", codes)
            ' If the codes list is empty, the joined text is empty and stays that way, giving the
            ' same blank description as a Nothing list.
            If Len(searchDescription) > 0 Then
               searchDescription = "Facility = (" & searchDescription & ")"
            End If
         Else
            searchDescription = String.Empty
         End If
         MyBase.SetFilter(ViewTableName, FieldNames.FacilityId, DbType.Int32, values, "=", searchDescription, FieldNames.FacilityId)
      End Sub

#End Region

#Region " SearchExpression - FacilityCode "

      ''' <summary>
      ''' Follows the same pattern as SetFacilityId, but with string values, so the operator can be
      ''' any text comparison that the base accepts.
      ''' </summary>
      Public Sub SetFacilityCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.FacilityCode, DbType.String, value, arithOperator, "Facility Code" & arithOperator & " " & description, FieldNames.FacilityCode)
      End Sub

      ''' <summary>
      ''' String getters pass String.Empty as the fallback, so an unset filter and an empty-string
      ''' filter read the same.
      ''' </summary>
      Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(ViewTableName, FieldNames.FacilityCode, String.Empty)
         End Get
         Set(ByVal value As String)
            ' Convert.ToString turns a Nothing value into an empty string, so the description then
            ' ends with the operator and a trailing space.
            MyBase.SetFilter(ViewTableName, FieldNames.FacilityCode, DbType.String, value, arithOperator, "Facility Code " & arithOperator & " " & Convert.ToString(value), FieldNames.FacilityCode)
         End Set
      End Property

#End Region

#Region " SearchExpression - GraderId "

      ''' <summary>
      ''' The same description pattern as the facility setter, with the label "Grader" and no space
      ''' before the operator.
      ''' </summary>
      Public Sub SetGraderId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.GraderId, DbType.Int32, value, arithOperator, "Grader" & arithOperator & " " & description, FieldNames.GraderId)
      End Sub

      ''' <summary>
      ''' As with FacilityId, the operator argument is ignored on read, and 0 is the fallback when
      ''' no grader filter is stored.
      ''' </summary>
      Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.GraderId, 0)
         End Get
         Set(ByVal value As Integer)
            MyBase.SetFilter(ViewTableName, FieldNames.GraderId, DbType.Int32, value, arithOperator, "Grader " & arithOperator & " " & Convert.ToString(value), FieldNames.GraderId)
         End Set
      End Property

      ''' <summary>
      ''' Queries through a new Grader object on each read, and returns Nothing when mSysArgs has
      ''' not been set.
      ''' </summary>
      ReadOnly Property Grader_DataSource() As DataTable
         Get
            If mSysArgs IsNot Nothing Then
               Return New Grader(Me.mSysArgs).FetchListForComboControl
            End If
            Return Nothing
         End Get
      End Property

      ''' <summary>
      ''' Same list normalisation as FacilityIds. The result is empty when no filter is stored, a
      ''' copy when the value is a list, and a one-item list when it is a scalar.
      ''' </summary>
      Public Property GraderIds() As List(Of Object)
         Get
            Dim p As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.GraderId)
            If p IsNot Nothing Then
               Dim items As New List(Of Object)
               If TypeOf (p.FieldValue) Is IList Then
                  For Each s As Object In CType(p.FieldValue, IList)
                     items.Add(s)
                  Next
               Else
                  items.Add(p.FieldValue)
               End If
               Return items
            End If
            Return New List(Of Object)
         End Get
         Set(ByVal Value As List(Of Object))
            ' Writes without description text. Pair this with SetGraderIds when the printed
            ' criteria should name the graders.
            Me.SetFilter(ViewTableName, FieldNames.GraderId, DbType.Int32, Value, "=")
         End Set
      End Property

      ''' <summary>
      ''' The codes only shape the description. For example, {"G1"} gives "Grader = (G1)", while
      ''' Nothing or an empty list gives an empty description.
      ''' </summary>
      Public Sub SetGraderIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
         Dim searchDescription As String
         If codes IsNot Nothing Then
            searchDescription = String.Join(", ", codes)
            If Len(searchDescription) > 0 Then
               searchDescription = "Grader = (" & searchDescription & ")"
            End If
         Else
            searchDescription = String.Empty
         End If
         MyBase.SetFilter(ViewTableName, FieldNames.GraderId, DbType.Int32, values, "=", searchDescription, FieldNames.GraderId)
      End Sub

#End Region

#Region " SearchExpression - GraderDescription "

      ''' <summary>
      ''' Free-text filter on the grader description column, described as "Grader Description"
      ''' followed directly by the operator and the caller's text.
      ''' </summary>
      Public Sub SetGraderDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.GraderDescription, DbType.String, value, arithOperator, "Grader Description" & arithOperator & " " & description, FieldNames.GraderDescription)
      End Sub

      ''' <summary>
      ''' Returns String.Empty when no grader description filter is stored. The operator argument
      ''' plays no part in the lookup.
      ''' </summary>
      Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(ViewTableName, FieldNames.GraderDescription, String.Empty)
         End Get
         Set(ByVal value As String)
            MyBase.SetFilter(ViewTableName, FieldNames.GraderDescription, DbType.String, value, arithOperator, "Grader Description " & arithOperator & " " & Convert.ToString(value), FieldNames.GraderDescription)
         End Set
      End Property

#End Region

#Region " SearchExpression - PackingDate "

      ''' <summary>
      ''' Stores the date as DbType.DateTime under the PackingDate parameter name. This is separate
      ''' from the from/to parameters, so a single-date filter and a range can both be recorded.
      ''' </summary>
      Public Sub SetPackingDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.PackingDate, DbType.DateTime, value, arithOperator, "Packing Date" & arithOperator & " " & description, FieldNames.PackingDate)
      End Sub

      ''' <summary>
      ''' Returns Date.MinValue when no single packing date filter exists, a different fallback from
      ''' the EmptyDateValue used by the from/to getters.
      ''' </summary>
      Public Property PackingDate(Optional ByVal arithOperator As String = "=") As Date
         Get
            Return GetFilterValue(Of Date)(ViewTableName, FieldNames.PackingDate, Date.MinValue)
         End Get
         Set(ByVal value As Date)
            ' Convert.ToString formats the full date and time in the current culture, unlike the
            ' range setters, which use the short date only.
            MyBase.SetFilter(ViewTableName, FieldNames.PackingDate, DbType.DateTime, value, arithOperator, "Packing Date " & arithOperator & " " & Convert.ToString(value), FieldNames.PackingDate)
         End Set
      End Property

      ''' <summary>
      ''' Asks the base whether the packing date column has a dynamic parameter, as opposed to a
      ''' fixed date value.
      ''' </summary>
      Public Function HasDynamicPackingDate() As Boolean
         Return MyBase.HasDynamicParameter(ViewTableName, FieldNames.PackingDate)
      End Function

      ''' <summary>
      ''' Read returns the dynamic parameter's type id, or String.Empty when there is none. Write
      ''' passes the given id to SetDynamicFilter as a DateTime parameter under the PackingDate
      ''' name.
      ''' </summary>
      Public Property PackingDateDynamicParameterTypeID() As String
         Get
            Dim p As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.PackingDate)
            If p Is Nothing Then
               Return String.Empty
            Else
               Return p.DynamicParameterTypeID
            End If
         End Get
         Set(ByVal Value As String)
            MyBase.SetDynamicFilter(ViewTableName, FieldNames.PackingDate, DbType.DateTime, value, FieldNames.PackingDate)
         End Set
      End Property

      ''' <summary>
      ''' Both bounds are inclusive, as the descriptions show. For example, 1 May to 31 May gives
      ''' "Packing Date &gt;= 01/05/…" and "Packing Date &lt;= 31/05/…" in a day-first short date
      ''' format. Nothing here checks that fromDate is not later than toDate.
      ''' </summary>
      Public Sub SetPackingDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
         MyBase.SetDateRange(ViewTableName, FieldNames.PackingDate, fromDate, toDate, "Packing Date >= " & fromDate.ToShortDateString, "Packing Date <= " & toDate.ToShortDateString)
      End Sub

      ''' <summary>
      ''' The lower bound lives under the parameter name that GetFromParameterName derives from the
      ''' column, so it can be read and set on its own. It falls back to Constants.EmptyDateValue
      ''' when unset.
      ''' </summary>
      Public Property FromPackingDate() As Date
         Get
            Return GetFilterValue(Of Date)(ViewTableName, FieldNames.PackingDate, GetFromParameterName(FieldNames.PackingDate), Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            MyBase.SetFilter(ViewTableName, FieldNames.PackingDate, DbType.DateTime, value, ">=", "Packing Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.PackingDate))
         End Set
      End Property

      ''' <summary>
      ''' The upper bound counterpart, stored under the GetToParameterName name with the "&lt;="
      ''' operator and a short-date description.
      ''' </summary>
      Public Property ToPackingDate() As Date
         Get
            Return GetFilterValue(Of Date)(ViewTableName, FieldNames.PackingDate, GetToParameterName(FieldNames.PackingDate), Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            MyBase.SetFilter(ViewTableName, FieldNames.PackingDate, DbType.DateTime, value, "<=", "Packing Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.PackingDate))
         End Set
      End Property

#End Region

#Region " SearchExpression - PackrunCode "

      ''' <summary>
      ''' Packrun code filter on a string column, following the same pattern as the other code
      ''' columns.
      ''' </summary>
      Public Sub SetPackrunCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.PackrunCode, DbType.String, value, arithOperator, "Packrun Code" & arithOperator & " " & description, FieldNames.PackrunCode)
      End Sub

      ''' <summary>
      ''' Returns String.Empty when no packrun code filter is stored.
      ''' </summary>
      Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(ViewTableName, FieldNames.PackrunCode, String.Empty)
         End Get
         Set(ByVal value As String)
            MyBase.SetFilter(ViewTableName, FieldNames.PackrunCode, DbType.String, value, arithOperator, "Packrun Code " & arithOperator & " " & Convert.ToString(value), FieldNames.PackrunCode)
         End Set
      End Property

#End Region

#Region " SearchExpression - SupplierCode "

      ''' <summary>
      ''' Supplier code filter. The description is "Supplier Code" followed directly by the operator
      ''' and the caller's text.
      ''' </summary>
      Public Sub SetSupplierCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code" & arithOperator & " " & description, FieldNames.SupplierCode)
      End Sub

      ''' <summary>
      ''' As with the other string columns, the getter ignores arithOperator and falls back to
      ''' String.Empty.
      ''' </summary>
      Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierCode, String.Empty)
         End Get
         Set(ByVal value As String)
            MyBase.SetFilter(ViewTableName, FieldNames.SupplierCode, DbType.String, value, arithOperator, "Supplier Code " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierCode)
         End Set
      End Property

#End Region

#Region " SearchExpression - SupplierDescription "

      ''' <summary>
      ''' Supplier description filter. The value is passed as DbType.String with the operator chosen
      ''' by the caller.
      ''' </summary>
      Public Sub SetSupplierDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.String, value, arithOperator, "Supplier Description" & arithOperator & " " & description, FieldNames.SupplierDescription)
      End Sub

      ''' <summary>
      ''' Reads the supplier description filter back, or String.Empty when none is stored.
      ''' </summary>
      Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(ViewTableName, FieldNames.SupplierDescription, String.Empty)
         End Get
         Set(ByVal value As String)
            MyBase.SetFilter(ViewTableName, FieldNames.SupplierDescription, DbType.String, value, arithOperator, "Supplier Description " & arithOperator & " " & Convert.ToString(value), FieldNames.SupplierDescription)
         End Set
      End Property

#End Region

#Region " SearchExpression - ProductCode "

      ''' <summary>
      ''' Product code filter. The description is "Product Code" followed directly by the operator
      ''' and the caller's text.
      ''' </summary>
      Public Sub SetProductCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code" & arithOperator & " " & description, FieldNames.ProductCode)
      End Sub

      ''' <summary>
      ''' Returns String.Empty when no product code filter is stored.
      ''' </summary>
      Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductCode, String.Empty)
         End Get
         Set(ByVal value As String)
            MyBase.SetFilter(ViewTableName, FieldNames.ProductCode, DbType.String, value, arithOperator, "Product Code " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductCode)
         End Set
      End Property

#End Region

#Region " SearchExpression - ProductDescription "

      ''' <summary>
      ''' Product description filter. The operator defaults to "=" unless the caller gives another
      ''' comparison.
      ''' </summary>
      Public Sub SetProductDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description" & arithOperator & " " & description, FieldNames.ProductDescription)
      End Sub

      ''' <summary>
      ''' Reads the product description filter back, ignoring the operator argument.
      ''' </summary>
      Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(ViewTableName, FieldNames.ProductDescription, String.Empty)
         End Get
         Set(ByVal value As String)
            MyBase.SetFilter(ViewTableName, FieldNames.ProductDescription, DbType.String, value, arithOperator, "Product Description " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductDescription)
         End Set
      End Property

#End Region

#Region " SearchExpression - BestBeforeDate "

      ''' <summary>
      ''' Best before date filter, stored as DbType.DateTime under the BestBeforeDate parameter name
      ''' and kept apart from the range bounds.
      ''' </summary>
      Public Sub SetBestBeforeDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.BestBeforeDate, DbType.DateTime, value, arithOperator, "Best Before Date" & arithOperator & " " & description, FieldNames.BestBeforeDate)
      End Sub

      ''' <summary>
      ''' Returns Date.MinValue when no single best before date is set.
      ''' </summary>
      Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As Date
         Get
            Return GetFilterValue(Of Date)(ViewTableName, FieldNames.BestBeforeDate, Date.MinValue)
         End Get
         Set(ByVal value As Date)
            MyBase.SetFilter(ViewTableName, FieldNames.BestBeforeDate, DbType.DateTime, value, arithOperator, "Best Before Date " & arithOperator & " " & Convert.ToString(value), FieldNames.BestBeforeDate)
         End Set
      End Property

      ''' <summary>
      ''' Reports whether the best before column holds a dynamic parameter, as with
      ''' HasDynamicPackingDate.
      ''' </summary>
      Public Function HasDynamicBestBeforeDate() As Boolean
         Return MyBase.HasDynamicParameter(ViewTableName, FieldNames.BestBeforeDate)
      End Function

      ''' <summary>
      ''' Returns String.Empty when there is no dynamic best before parameter. Setting it passes the
      ''' type id through SetDynamicFilter.
      ''' </summary>
      Public Property BestBeforeDateDynamicParameterTypeID() As String
         Get
            Dim p As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.BestBeforeDate)
            If p Is Nothing Then
               Return String.Empty
            Else
               Return p.DynamicParameterTypeID
            End If
         End Get
         Set(ByVal Value As String)
            MyBase.SetDynamicFilter(ViewTableName, FieldNames.BestBeforeDate, DbType.DateTime, value, FieldNames.BestBeforeDate)
         End Set
      End Property

      ''' <summary>
      ''' Sets both inclusive best before bounds at once, describing each with its short date. The
      ''' order of the two dates is not checked here.
      ''' </summary>
      Public Sub SetBestBeforeDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
         MyBase.SetDateRange(ViewTableName, FieldNames.BestBeforeDate, fromDate, toDate, "Best Before Date >= " & fromDate.ToShortDateString, "Best Before Date <= " & toDate.ToShortDateString)
      End Sub

      ''' <summary>
      ''' Lower best before bound, stored under the From parameter name, with EmptyDateValue as the
      ''' fallback when unset.
      ''' </summary>
      Public Property FromBestBeforeDate() As Date
         Get
            Return GetFilterValue(Of Date)(ViewTableName, FieldNames.BestBeforeDate, GetFromParameterName(FieldNames.BestBeforeDate), Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            MyBase.SetFilter(ViewTableName, FieldNames.BestBeforeDate, DbType.DateTime, value, ">=", "Best Before Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.BestBeforeDate))
         End Set
      End Property

      ''' <summary>
      ''' Upper best before bound, stored under the To parameter name with "&lt;=".
      ''' </summary>
      Public Property ToBestBeforeDate() As Date
         Get
            Return GetFilterValue(Of Date)(ViewTableName, FieldNames.BestBeforeDate, GetToParameterName(FieldNames.BestBeforeDate), Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            MyBase.SetFilter(ViewTableName, FieldNames.BestBeforeDate, DbType.DateTime, value, "<=", "Best Before Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.BestBeforeDate))
         End Set
      End Property

#End Region

#Region " SearchExpression - LabelTypeDescription "

      ''' <summary>
      ''' Label type description filter on a string column.
      ''' </summary>
      Public Sub SetLabelTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.LabelTypeDescription, DbType.String, value, arithOperator, "Label Type Description" & arithOperator & " " & description, FieldNames.LabelTypeDescription)
      End Sub

      ''' <summary>
      ''' Returns String.Empty when no label type description filter is stored.
      ''' </summary>
      Public Property LabelTypeDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(ViewTableName, FieldNames.LabelTypeDescription, String.Empty)
         End Get
         Set(ByVal value As String)
            MyBase.SetFilter(ViewTableName, FieldNames.LabelTypeDescription, DbType.String, value, arithOperator, "Label Type Description " & arithOperator & " " & Convert.ToString(value), FieldNames.LabelTypeDescription)
         End Set
      End Property

#End Region

#Region " SearchExpression - DisplayUntilDate "

      ''' <summary>
      ''' Display until date filter, using the same single-date pattern as packing date.
      ''' </summary>
      Public Sub SetDisplayUntilDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.DisplayUntilDate, DbType.DateTime, value, arithOperator, "Display Until Date" & arithOperator & " " & description, FieldNames.DisplayUntilDate)
      End Sub

      ''' <summary>
      ''' Returns Date.MinValue when no single display until date is stored.
      ''' </summary>
      Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As Date
         Get
            Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DisplayUntilDate, Date.MinValue)
         End Get
         Set(ByVal value As Date)
            MyBase.SetFilter(ViewTableName, FieldNames.DisplayUntilDate, DbType.DateTime, value, arithOperator, "Display Until Date " & arithOperator & " " & Convert.ToString(value), FieldNames.DisplayUntilDate)
         End Set
      End Property

      ''' <summary>
      ''' Reports whether the display until column holds a dynamic parameter.
      ''' </summary>
      Public Function HasDynamicDisplayUntilDate() As Boolean
         Return MyBase.HasDynamicParameter(ViewTableName, FieldNames.DisplayUntilDate)
      End Function

      ''' <summary>
      ''' Returns String.Empty when there is no dynamic display until parameter. The setter hands
      ''' the type id to SetDynamicFilter.
      ''' </summary>
      Public Property DisplayUntilDateDynamicParameterTypeID() As String
         Get
            Dim p As DynamicFilterParameter = GetDynamicFilterParameter(ViewTableName, FieldNames.DisplayUntilDate)
            If p Is Nothing Then
               Return String.Empty
            Else
               Return p.DynamicParameterTypeID
            End If
         End Get
         Set(ByVal Value As String)
            MyBase.SetDynamicFilter(ViewTableName, FieldNames.DisplayUntilDate, DbType.DateTime, value, FieldNames.DisplayUntilDate)
         End Set
      End Property

      ''' <summary>
      ''' Sets both inclusive display until bounds, each described with its short date.
      ''' </summary>
      Public Sub SetDisplayUntilDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
         MyBase.SetDateRange(ViewTableName, FieldNames.DisplayUntilDate, fromDate, toDate, "Display Until Date >= " & fromDate.ToShortDateString, "Display Until Date <= " & toDate.ToShortDateString)
      End Sub

      ''' <summary>
      ''' Lower display until bound, under the From parameter name, falling back to EmptyDateValue.
      ''' </summary>
      Public Property FromDisplayUntilDate() As Date
         Get
            Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DisplayUntilDate, GetFromParameterName(FieldNames.DisplayUntilDate), Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            MyBase.SetFilter(ViewTableName, FieldNames.DisplayUntilDate, DbType.DateTime, value, ">=", "Display Until Date >= " & value.ToShortDateString, GetFromParameterName(FieldNames.DisplayUntilDate))
         End Set
      End Property

      ''' <summary>
      ''' Upper display until bound, under the To parameter name with "&lt;=".
      ''' </summary>
      Public Property ToDisplayUntilDate() As Date
         Get
            Return GetFilterValue(Of Date)(ViewTableName, FieldNames.DisplayUntilDate, GetToParameterName(FieldNames.DisplayUntilDate), Constants.EmptyDateValue)
         End Get
         Set(ByVal value As Date)
            MyBase.SetFilter(ViewTableName, FieldNames.DisplayUntilDate, DbType.DateTime, value, "<=", "Display Until Date <= " & value.ToShortDateString, GetToParameterName(FieldNames.DisplayUntilDate))
         End Set
      End Property

#End Region

#Region " SearchExpression - VarietyId "

      ''' <summary>
      ''' Single variety id filter. Its description puts the caller's text after "Variety" and the
      ''' operator.
      ''' </summary>
      Public Sub SetVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, FieldNames.VarietyId)
      End Sub

      ''' <summary>
      ''' Returns 0 when no variety filter is stored. The operator argument is not used in the
      ''' lookup.
      ''' </summary>
      Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.VarietyId, 0)
         End Get
         Set(ByVal value As Integer)
            MyBase.SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyId)
         End Set
      End Property

      ''' <summary>
      ''' Fetches variety combo rows through a new Variety object on each read, and returns Nothing
      ''' without mSysArgs.
      ''' </summary>
      ReadOnly Property Variety_DataSource() As DataTable
         Get
            If mSysArgs IsNot Nothing Then
               Return New Variety(Me.mSysArgs).FetchListForComboControl
            End If
            Return Nothing
         End Get
      End Property

      ''' <summary>
      ''' Normalises the variety filter to a fresh list, the same way FacilityIds does.
      ''' </summary>
      Public Property VarietyIds() As List(Of Object)
         Get
            Dim p As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.VarietyId)
            If p IsNot Nothing Then
               Dim items As New List(Of Object)
               If TypeOf (p.FieldValue) Is IList Then
                  For Each s As Object In CType(p.FieldValue, IList)
                     items.Add(s)
                  Next
               Else
                  items.Add(p.FieldValue)
               End If
               Return items
            End If
            Return New List(Of Object)
         End Get
         Set(ByVal Value As List(Of Object))
            ' Writes the list with "=" and no description text.
            Me.SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, Value, "=")
         End Set
      End Property

      ''' <summary>
      ''' Builds a "Variety = (…)" description from the codes only when they join to non-empty text.
      ''' </summary>
      Public Sub SetVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
         Dim searchDescription As String
         If codes IsNot Nothing Then
            searchDescription = String.Join(", ", codes)
            If Len(searchDescription) > 0 Then
               searchDescription = "Variety = (" & searchDescription & ")"
            End If
         Else
            searchDescription = String.Empty
         End If
         MyBase.SetFilter(ViewTableName, FieldNames.VarietyId, DbType.Int32, values, "=", searchDescription, FieldNames.VarietyId)
      End Sub

#End Region

#Region " SearchExpression - VarietyCode "

      ''' <summary>
      ''' Variety code filter on a string column.
      ''' </summary>
      Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, FieldNames.VarietyCode)
      End Sub

      ''' <summary>
      ''' Returns String.Empty when no variety code filter is stored.
      ''' </summary>
      Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(ViewTableName, FieldNames.VarietyCode, String.Empty)
         End Get
         Set(ByVal value As String)
            MyBase.SetFilter(ViewTableName, FieldNames.VarietyCode, DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), FieldNames.VarietyCode)
         End Set
      End Property

#End Region

#Region " SearchExpression - Quantity "

      ''' <summary>
      ''' Quantity filter. With an operator such as "&gt;=", the description becomes "Quantity&gt;=
      ''' " followed by the caller's text.
      ''' </summary>
      Public Sub SetQuantity(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, value, arithOperator, "Quantity" & arithOperator & " " & description, FieldNames.Quantity)
      End Sub

      ''' <summary>
      ''' Returns 0 when no quantity filter is stored, so a stored filter on 0 reads the same as no
      ''' filter.
      ''' </summary>
      Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.Quantity, 0)
         End Get
         Set(ByVal value As Integer)
            MyBase.SetFilter(ViewTableName, FieldNames.Quantity, DbType.Int32, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), FieldNames.Quantity)
         End Set
      End Property

#End Region

#Region " SearchExpression - ProduceId "

      ''' <summary>
      ''' Single produce id filter, following the same pattern as the other id columns.
      ''' </summary>
      Public Sub SetProduceId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
         MyBase.SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, FieldNames.ProduceId)
      End Sub

      ''' <summary>
      ''' Returns 0 when no produce filter is stored.
      ''' </summary>
      Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(ViewTableName, FieldNames.ProduceId, 0)
         End Get
         Set(ByVal value As Integer)
            MyBase.SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), FieldNames.ProduceId)
         End Set
      End Property

      ''' <summary>
      ''' Fetches produce combo rows through a new Produce object on each read, and returns Nothing
      ''' without mSysArgs.
      ''' </summary>
      ReadOnly Property Produce_DataSource() As DataTable
         Get
            If mSysArgs IsNot Nothing Then
               Return New Produce(Me.mSysArgs).FetchListForComboControl
            End If
            Return Nothing
         End Get
      End Property

      ''' <summary>
      ''' Normalises the produce filter to a fresh list, whether it was stored as a scalar or a
      ''' list.
      ''' </summary>
      Public Property ProduceIds() As List(Of Object)
         Get
            Dim p As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.ProduceId)
            If p IsNot Nothing Then
               Dim items As New List(Of Object)
               If TypeOf (p.FieldValue) Is IList Then
                  For Each s As Object In CType(p.FieldValue, IList)
                     items.Add(s)
                  Next
               Else
                  items.Add(p.FieldValue)
               End If
               Return items
            End If
            Return New List(Of Object)
         End Get
         Set(ByVal Value As List(Of Object))
            ' Writes the list with "=" and no description. Use SetProduceIds to include the chosen
            ' codes in the description.
            Me.SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, Value, "=")
         End Set
      End Property

      ''' <summary>
      ''' Builds a "Produce = (…)" description from the codes, leaving it empty when there are no
      ''' codes.
      ''' </summary>
      Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
         Dim searchDescription As String
         If codes IsNot Nothing Then
            searchDescription = String.Join(", ", codes)
            If Len(searchDescription) > 0 Then
               searchDescription = "Produce = (" & searchDescription & ")"
            End If
         Else
            searchDescription = String.Empty
         End If
         MyBase.SetFilter(ViewTableName, FieldNames.ProduceId, DbType.Int32, values, "=", searchDescription, FieldNames.ProduceId)
      End Sub

#End Region

   End Class

   Partial Public Class SubPackPivotReportCriteriaArguments
      Inherits FilterArguments

      ''' <summary>
      ''' The parameterless constructor is this partial class's only member in this part. It
      ''' inherits the same FilterArguments base as the class above.
      ''' </summary>
      Public Sub New()
      End Sub

   End Class

End Class
