' Turns typed report criteria into filter entries held by the FilterArguments base. Each setter or
' Set method builds a readable description from a label, the operator and a value. It then passes
' the view name, column, DbType, value, operator, description and parameter name to SetFilter.
' Getters read back through GetFilterValue or GetFilterParameter on the same view and column pair.
' Date columns add single, dynamic, range and from/to variants, and lookup columns add a picker
' DataSource and a multi-value Ids property.
Option Explicit On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Imports Torvovia.CoolstoreMap
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports DorleZa.FreshPlatformApiCommunication.Models
Imports DorleZa.FreshPlatformApiCommunication
Imports System.Drawing.Drawing2D
Imports DorleZa.DapperObjects
Imports System.Drawing
Imports DorleZa.MYOBApiCommunication
Imports DorleZa.MYOBApiCommunication.Models

Partial Public Class ReportDataFactory : Implements IReportDataFactory

    Partial Public Class FreightLegInvoiceReportCriteriaArguments
        Inherits FilterArguments

#Region " Field Names "


        ''' <summary>
        ''' String keys for freight leg invoice columns, gathered here so filter calls and other
        ''' code share one spelling.
        ''' </summary>
        Public Class FieldNames
            Public Const InvoiceNumber As String = "InvoiceNumber"
            Public Const InvoiceDate As String = "InvoiceDate"
            Public Const PaymentDueDate As String = "PaymentDueDate"
            Public Const DespatchRef As String = "DespatchRef"
            Public Const PalletNumber As String = "PalletNumber"
            Public Const Packs As String = "Packs"
            Public Const Rate As String = "Rate"
            Public Const Destination As String = "Destination"
            Public Const CustomerDescription As String = "CustomerDescription"
            Public Const FuelLevy As String = "FuelLevy"
            Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
            Public Const ContactDetails As String = "ContactDetails"
            Public Const GstNumber As String = "GstNumber"
            Public Const DespatchDate As String = "DespatchDate"
            ''' <summary>
            ''' The string is upper-case "GSTRate" while the constant is named GstRate; anything
            ''' matching on column names sees the string, so keep that casing.
            ''' </summary>
            Public Const GstRate As String = "GSTRate"
            ''' <summary>
            ''' Of these keys, only this one is passed to SetFilter and GetFilterParameter by the
            ''' members of this class.
            ''' </summary>
            Public Const FreightLegInvoiceId As String = "FreightLegInvoiceId"
        End Class

#End Region

#Region " Properties "

        'Returns a List of the FreightLegInvoiceId values being used to filter the results of this report 
        Public Property FreightLegInvoiceIds() As List(Of Object)
            Get
                ' Reads the filter stored for this view and the FreightLegInvoiceId column, the
                ' same pair that both writers below use.
                Dim flt As FilterParameter = GetFilterParameter(ViewTableName, FieldNames.FreightLegInvoiceId)
                ' With no filter on the column the result is an empty list, never Nothing, so
                ' callers can loop over it without a null check.
                If flt Is Nothing Then Return New List(Of Object)

                Dim values As New List(Of Object)
                ' The stored value may be a list, from the multi-value writers, or a single value.
                ' A String is not an IList, so a text value is kept whole rather than split into
                ' characters. A stored Nothing also fails the TypeOf test and comes back as a
                ' one-item list holding Nothing.
                If TypeOf flt.FieldValue Is IList Then
                    ' Items are copied into a new list, so adding to or removing from the returned
                    ' list does not change the stored filter value.
                    For Each val As Object In CType(flt.FieldValue, IList)
                        values.Add(val)
                    Next
                Else
                    ' Example: a filter set with the single value 42 comes back as a list
                    ' containing just 42.
                    values.Add(flt.FieldValue)
                End If

                Return values
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the whole list as one value under "=" and passes no description or
                ' parameter name; SetFreightLegInvoiceIds is the variant that records a
                ' description.
                SetFilter(ViewTableName, FieldNames.FreightLegInvoiceId, DbType.Int32, value, "=")
            End Set
        End Property

#End Region

#Region " Methods "


        ''' <summary>
        ''' values holds the keys to filter on, and codes holds their display text; codes only shape
        ''' the description and are never sent as filter values.
        ''' </summary>
        Public Sub SetFreightLegInvoiceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            ' Checking for Nothing keeps String.Join from receiving a null list; in that case the
            ' description is left empty and the values are still applied.
            If codes Is Nothing = False Then
                descr = String.Join(", ", codes)
                ' Example: codes {"INV100", "INV101"} join to "INV100, INV101" and become "Freight
                ' Leg Invoice = (INV100, INV101)". An empty codes list joins to "", and the length
                ' check keeps it empty rather than "Freight Leg Invoice = ()".
                If Len(descr) > 0 Then descr = "Freight Leg Invoice = (" & descr & ")"
            Else
                descr = String.Empty
            End If
            ' Unlike the FreightLegInvoiceIds setter, this passes the description and uses the
            ' column name as the parameter name.
            Me.SetFilter(ViewTableName, FieldNames.FreightLegInvoiceId, DbType.Int32, values, "=", descr, FieldNames.FreightLegInvoiceId)
        End Sub

#End Region

    End Class

    Partial Public Class PutOutPivotReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Every filter call and RadPropertyKey attribute in this class passes this as its table
        ''' name, so changing it moves all criteria at once.
        ''' </summary>
        Public Const ViewTableName As String = "vw_SeedBatchPutOutPivot"

#Region "Constructor"

        ''' <summary>
        ''' Parameterless constructor for callers that set criteria one at a time; it assigns no
        ''' mSysArgs here, so the DataSource properties return Nothing unless the base supplies one.
        ''' </summary>
        Sub New()
        End Sub

        ''' <summary>
        ''' Takes state from another FilterArguments through the base's LoadFromBaseArgs; what is
        ''' carried over is decided there.
        ''' </summary>
        Sub New(ByVal args As FilterArguments)
            MyBase.LoadFromBaseArgs(args)
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' Sets the SeedBatchId filter with caller-supplied text in place of the raw number, so the
        ''' description can show a batch label.
        ''' </summary>
        Public Sub SetSeedBatchId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SeedBatchId", DbType.Int32, value, arithOperator, "Seed Batch" & arithOperator & " " & description, "SeedBatchId")
        End Sub

        ''' <summary>
        ''' DisplayName and UIHint supply a label and an editor template name to UI that reads
        ''' component-model and data-annotation metadata. RadPropertyKey repeats the view name and
        ''' column, so it must change together with the strings in the accessors.
        ''' </summary>
        <DisplayName("Seed Batch")>
        <RadPropertyKey(ViewTableName, "SeedBatchId")>
        <UIHint("MultiSelectSeedBatchs")>
        <RadListFilter(True, 0)>
        Public Property SeedBatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The operator argument plays no part in reading; the value comes from the
                ' SeedBatchId filter, with 0 passed as the default argument.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SeedBatchId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Example: assigning 7 with operator ">=" stores 7 under ">=" with the description
                ' "Seed Batch >= 7". Convert.ToString shows the raw key, not a batch code.
                Me.SetFilter(ViewTableName, "SeedBatchId", DbType.Int32, value, arithOperator, "Seed Batch " & arithOperator & " " & Convert.ToString(value), "SeedBatchId")
            End Set
        End Property

        ''' <summary>
        ''' Rows for a seed batch picker. Each read builds a new SeedBatch and calls
        ''' FetchListForComboControl again, so keep the table if it is needed more than once.
        ''' </summary>
        Public ReadOnly Property SeedBatch_DataSource() As DataTable
            Get
                ' Without mSysArgs no SeedBatch can be built, so Nothing is returned, and binding
                ' code must accept a null table.
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New SeedBatch(mSysArgs).FetchListForComboControl
                End If
            End Get
        End Property


        'Returns a List of the SeedBatchId values being used to filter the results of this report 
        Public Property SeedBatchIds() As List(Of Object)
            Get
                ' Same read pattern as FreightLegInvoiceIds: no filter gives an empty list, a list
                ' value is copied item by item, and any other value becomes a one-item list.
                Dim flt As FilterParameter = GetFilterParameter(ViewTableName, "SeedBatchId")
                If flt Is Nothing Then Return New List(Of Object)

                Dim values As New List(Of Object)
                If TypeOf flt.FieldValue Is IList Then
                    For Each val As Object In CType(flt.FieldValue, IList)
                        values.Add(val)
                    Next
                Else
                    values.Add(flt.FieldValue)
                End If

                Return values
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list under "=" with no description; SetSeedBatchIds is the variant
                ' that also records text.
                SetFilter(ViewTableName, "SeedBatchId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetSeedBatchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            If codes Is Nothing = False Then
                descr = String.Join(", ", codes)
                ' Example: codes {"B12", "B13"} give "Seed Batch = (B12, B13)". Nothing or an
                ' empty codes list leaves the description empty, while the values are still
                ' applied.
                If Len(descr) > 0 Then descr = "Seed Batch = (" & descr & ")"
            Else
                descr = String.Empty
            End If
            Me.SetFilter(ViewTableName, "SeedBatchId", DbType.Int32, values, "=", descr, "SeedBatchId")
        End Sub

        ''' <summary>
        ''' Text column, so the value is passed as DbType.String; the caller's description stands in
        ''' for the value in the readable text.
        ''' </summary>
        Public Sub SetSeedBatchCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SeedBatchCode", DbType.String, value, arithOperator, "Seed Batch Code" & arithOperator & " " & description, "SeedBatchCode")
        End Sub

        <RadPropertyKey(ViewTableName, "SeedBatchCode")>
        Public Property SeedBatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads SeedBatchCode back, with String.Empty passed as the default argument; the
                ' operator argument is not used when reading.
                Return Me.GetFilterValue(Of String)(ViewTableName, "SeedBatchCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "SeedBatchCode", DbType.String, value, arithOperator, "Seed Batch Code " & arithOperator & " " & Convert.ToString(value), "SeedBatchCode")
            End Set
        End Property

        ''' <summary>
        ''' Single-date filter on SeedingDate using the given operator. It is separate from the
        ''' from/to bounds below, which are stored under their own parameter names.
        ''' </summary>
        Public Sub SetSeedingDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SeedingDate", DbType.DateTime, value, arithOperator, "Seeding Date" & arithOperator & " " & description, "SeedingDate")
        End Sub

        <RadPropertyKey(ViewTableName, "SeedingDate")>
        Public Property SeedingDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is passed as the default here, whereas FromSeedingDate and
                ' ToSeedingDate pass Constants.EmptyDateValue; compare against the matching value
                ' when testing for an unset date.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "SeedingDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date follows the current culture and includes the time,
                ' unlike the ToShortDateString text used by the range members.
                Me.SetFilter(ViewTableName, "SeedingDate", DbType.DateTime, value, arithOperator, "Seeding Date " & arithOperator & " " & Convert.ToString(value), "SeedingDate")
            End Set
        End Property

        Public Function HasDynamicSeedingDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "SeedingDate")
        End Function

        ''' <summary>
        ''' Gives the type ID of SeedingDate's dynamic filter parameter, or String.Empty when
        ''' GetDynamicFilterParameter finds none. Setting it passes the ID to SetDynamicFilter with
        ''' DbType.DateTime and SeedingDate as the parameter name.
        ''' </summary>
        Public Property SeedingDateDynamicParameterTypeID() As String
            Get
                Dim dynP As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "SeedingDate")
                If dynP Is Nothing Then
                    Return String.Empty
                Else
                    Return dynP.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                Me.SetDynamicFilter(ViewTableName, "SeedingDate", DbType.DateTime, value, "SeedingDate")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call through the base SetDateRange. It supplies a "&gt;="
        ''' description for the start and a "&lt;=" description for the end, each written as a
        ''' current-culture short date.
        ''' </summary>
        Public Sub SetSeedingDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(ViewTableName, "SeedingDate", fromDate, toDate, "Seeding Date >= " & fromDate.ToShortDateString, "Seeding Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromSeedingDate() As Date
            Get
                ' Reads the lower bound by the parameter name that GetFromParameterName builds for
                ' SeedingDate, which keeps it apart from the single-date filter on the same
                ' column.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "SeedingDate", MyBase.GetFromParameterName("SeedingDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Assigning stores only the lower bound, under ">="; ToSeedingDate or
                ' SetSeedingDateDateRange supplies the upper one.
                Me.SetFilter(ViewTableName, "SeedingDate", DbType.DateTime, value, ">=", "Seeding Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("SeedingDate"))
            End Set
        End Property

        Public Property ToSeedingDate() As Date
            Get
                ' Reads the upper bound under the name GetToParameterName builds, with
                ' Constants.EmptyDateValue as the default argument.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "SeedingDate", MyBase.GetToParameterName("SeedingDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Stores only the upper bound, under "<=" and a parameter name distinct from the
                ' lower bound's, so both bounds can be set on one column.
                Me.SetFilter(ViewTableName, "SeedingDate", DbType.DateTime, value, "<=", "Seeding Date <= " & value.ToShortDateString, MyBase.GetToParameterName("SeedingDate"))
            End Set
        End Property

        ''' <summary>
        ''' Integer count filter that uses the caller's operator and description, for example "&lt;"
        ''' to find batches seeded below a threshold.
        ''' </summary>
        Public Sub SetQuantitySeeded(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "QuantitySeeded", DbType.Int32, value, arithOperator, "Quantity Seeded" & arithOperator & " " & description, "QuantitySeeded")
        End Sub

        <RadPropertyKey(ViewTableName, "QuantitySeeded")>
        Public Property QuantitySeeded(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "QuantitySeeded", 0)
            End Get
            Set(ByVal value As Integer)
                ' Example: assigning 500 with ">" stores 500 under ">" with the description
                ' "Quantity Seeded > 500".
                Me.SetFilter(ViewTableName, "QuantitySeeded", DbType.Int32, value, arithOperator, "Quantity Seeded " & arithOperator & " " & Convert.ToString(value), "QuantitySeeded")
            End Set
        End Property

        Public Sub SetPlantsLost(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PlantsLost", DbType.Int32, value, arithOperator, "Plants Lost" & arithOperator & " " & description, "PlantsLost")
        End Sub

        <RadPropertyKey(ViewTableName, "PlantsLost")>
        Public Property PlantsLost(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the PlantsLost filter value with 0 as the default argument, whatever
                ' operator is passed.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PlantsLost", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PlantsLost", DbType.Int32, value, arithOperator, "Plants Lost " & arithOperator & " " & Convert.ToString(value), "PlantsLost")
            End Set
        End Property

        ''' <summary>
        ''' Put-out quantity filter; as with the other Set methods, the description text comes from
        ''' the caller rather than from the value.
        ''' </summary>
        Public Sub SetQuantityPutOut(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "QuantityPutOut", DbType.Int32, value, arithOperator, "Quantity Put Out" & arithOperator & " " & description, "QuantityPutOut")
        End Sub

        <RadPropertyKey(ViewTableName, "QuantityPutOut")>
        Public Property QuantityPutOut(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "QuantityPutOut", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "QuantityPutOut", DbType.Int32, value, arithOperator, "Quantity Put Out " & arithOperator & " " & Convert.ToString(value), "QuantityPutOut")
            End Set
        End Property

        ''' <summary>
        ''' Text filter on PutOutBy; the operator string is passed to SetFilter unchanged.
        ''' </summary>
        Public Sub SetPutOutBy(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PutOutBy", DbType.String, value, arithOperator, "Put Out By" & arithOperator & " " & description, "PutOutBy")
        End Sub

        <RadPropertyKey(ViewTableName, "PutOutBy")>
        Public Property PutOutBy(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PutOutBy", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PutOutBy", DbType.String, value, arithOperator, "Put Out By " & arithOperator & " " & Convert.ToString(value), "PutOutBy")
            End Set
        End Property

        ''' <summary>
        ''' GerminationDate follows the same single, dynamic, range and from/to pattern as
        ''' SeedingDate, with its own column name in every call.
        ''' </summary>
        Public Sub SetGerminationDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "GerminationDate", DbType.DateTime, value, arithOperator, "Germination Date" & arithOperator & " " & description, "GerminationDate")
        End Sub

        <RadPropertyKey(ViewTableName, "GerminationDate")>
        Public Property GerminationDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The default argument here is Date.MinValue, while the from/to getters below pass
                ' Constants.EmptyDateValue.
                Return Me.GetFilterValue(Of Date)(ViewTableName, "GerminationDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "GerminationDate", DbType.DateTime, value, arithOperator, "Germination Date " & arithOperator & " " & Convert.ToString(value), "GerminationDate")
            End Set
        End Property

        Public Function HasDynamicGerminationDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "GerminationDate")
        End Function

        ''' <summary>
        ''' Returns String.Empty when no dynamic parameter exists for GerminationDate; otherwise
        ''' returns that parameter's type ID.
        ''' </summary>
        Public Property GerminationDateDynamicParameterTypeID() As String
            Get
                Dim dynP As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "GerminationDate")
                If dynP Is Nothing Then
                    Return String.Empty
                Else
                    Return dynP.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                Me.SetDynamicFilter(ViewTableName, "GerminationDate", DbType.DateTime, value, "GerminationDate")
            End Set
        End Property

        Public Sub SetGerminationDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both descriptions use ToShortDateString, so the time part of fromDate and toDate
            ' does not appear in the text, although the values passed to SetDateRange still carry
            ' it.
            Me.SetDateRange(ViewTableName, "GerminationDate", fromDate, toDate, "Germination Date >= " & fromDate.ToShortDateString, "Germination Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromGerminationDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "GerminationDate", MyBase.GetFromParameterName("GerminationDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Lower bound only, stored with ">=" under the name GetFromParameterName builds
                ' for GerminationDate.
                Me.SetFilter(ViewTableName, "GerminationDate", DbType.DateTime, value, ">=", "Germination Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("GerminationDate"))
            End Set
        End Property

        Public Property ToGerminationDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "GerminationDate", MyBase.GetToParameterName("GerminationDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Upper bound only, stored with "<=" under the name GetToParameterName builds for
                ' GerminationDate.
                Me.SetFilter(ViewTableName, "GerminationDate", DbType.DateTime, value, "<=", "Germination Date <= " & value.ToShortDateString, MyBase.GetToParameterName("GerminationDate"))
            End Set
        End Property

        ''' <summary>
        ''' PlantingId filter with caller text; Planting_DataSource below supplies the matching
        ''' picker rows.
        ''' </summary>
        Public Sub SetPlantingId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting" & arithOperator & " " & description, "PlantingId")
        End Sub

        <RadPropertyKey(ViewTableName, "PlantingId")>
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PlantingId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, arithOperator, "Planting " & arithOperator & " " & Convert.ToString(value), "PlantingId")
            End Set
        End Property

        ''' <summary>
        ''' Picker rows from Planting.FetchListForComboControl, built again on each read, or Nothing
        ''' when mSysArgs is not set.
        ''' </summary>
        Public ReadOnly Property Planting_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New Planting(mSysArgs).FetchListForComboControl
                End If
            End Get
        End Property


        'Returns a List of the PlantingId values being used to filter the results of this report 
        Public Property PlantingIds() As List(Of Object)
            Get
                ' Same list read as the other Ids properties, applied to PlantingId.
                Dim flt As FilterParameter = GetFilterParameter(ViewTableName, "PlantingId")
                If flt Is Nothing Then Return New List(Of Object)

                Dim values As New List(Of Object)
                If TypeOf flt.FieldValue Is IList Then
                    For Each val As Object In CType(flt.FieldValue, IList)
                        values.Add(val)
                    Next
                Else
                    values.Add(flt.FieldValue)
                End If

                Return values
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the key list under "=" without description text.
                SetFilter(ViewTableName, "PlantingId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetPlantingIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            If codes Is Nothing = False Then
                descr = String.Join(", ", codes)
                ' Example: codes {"P7"} give "Planting = (P7)".
                If Len(descr) > 0 Then descr = "Planting = (" & descr & ")"
            Else
                descr = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PlantingId", DbType.Int32, values, "=", descr, "PlantingId")
        End Sub

        Public Sub SetPlantingCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code" & arithOperator & " " & description, "PlantingCode")
        End Sub

        ''' <summary>
        ''' Text filter on PlantingCode; its setter describes the value through Convert.ToString,
        ''' while SetPlantingCode uses the caller's text.
        ''' </summary>
        <RadPropertyKey(ViewTableName, "PlantingCode")>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PlantingCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PlantingCode", DbType.String, value, arithOperator, "Planting Code " & arithOperator & " " & Convert.ToString(value), "PlantingCode")
            End Set
        End Property

        ''' <summary>
        ''' PlantedDate repeats the date pattern; its dynamic, range and bound members all key on
        ''' the string "PlantedDate", so renaming the column means changing each one.
        ''' </summary>
        Public Sub SetPlantedDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PlantedDate", DbType.DateTime, value, arithOperator, "Planted Date" & arithOperator & " " & description, "PlantedDate")
        End Sub

        <RadPropertyKey(ViewTableName, "PlantedDate")>
        Public Property PlantedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PlantedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "PlantedDate", DbType.DateTime, value, arithOperator, "Planted Date " & arithOperator & " " & Convert.ToString(value), "PlantedDate")
            End Set
        End Property

        Public Function HasDynamicPlantedDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "PlantedDate")
        End Function

        ''' <summary>
        ''' Dynamic type ID for PlantedDate, or String.Empty when none is stored; the setter passes
        ''' DbType.DateTime to SetDynamicFilter.
        ''' </summary>
        Public Property PlantedDateDynamicParameterTypeID() As String
            Get
                Dim dynP As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "PlantedDate")
                If dynP Is Nothing Then
                    Return String.Empty
                Else
                    Return dynP.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                Me.SetDynamicFilter(ViewTableName, "PlantedDate", DbType.DateTime, value, "PlantedDate")
            End Set
        End Property

        Public Sub SetPlantedDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both PlantedDate bounds with ">=" and "<=" descriptions in current-culture
            ' short-date form.
            Me.SetDateRange(ViewTableName, "PlantedDate", fromDate, toDate, "Planted Date >= " & fromDate.ToShortDateString, "Planted Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromPlantedDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PlantedDate", MyBase.GetFromParameterName("PlantedDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "PlantedDate", DbType.DateTime, value, ">=", "Planted Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("PlantedDate"))
            End Set
        End Property

        Public Property ToPlantedDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "PlantedDate", MyBase.GetToParameterName("PlantedDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "PlantedDate", DbType.DateTime, value, "<=", "Planted Date <= " & value.ToShortDateString, MyBase.GetToParameterName("PlantedDate"))
            End Set
        End Property

        ''' <summary>
        ''' EndDate filter with the caller's operator; as with the other Set methods, the
        ''' description has no space between the label and the operator.
        ''' </summary>
        Public Sub SetEndDate(ByVal value As Date, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, arithOperator, "End Date" & arithOperator & " " & description, "EndDate")
        End Sub

        <RadPropertyKey(ViewTableName, "EndDate")>
        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "EndDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, arithOperator, "End Date " & arithOperator & " " & Convert.ToString(value), "EndDate")
            End Set
        End Property

        Public Function HasDynamicEndDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName, "EndDate")
        End Function

        ''' <summary>
        ''' Dynamic type ID for EndDate, or String.Empty when GetDynamicFilterParameter finds
        ''' nothing.
        ''' </summary>
        Public Property EndDateDynamicParameterTypeID() As String
            Get
                Dim dynP As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "EndDate")
                If dynP Is Nothing Then
                    Return String.Empty
                Else
                    Return dynP.DynamicParameterTypeID
                End If
            End Get
            Set(ByVal value As String)
                Me.SetDynamicFilter(ViewTableName, "EndDate", DbType.DateTime, value, "EndDate")
            End Set
        End Property

        Public Sub SetEndDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            ' Range on EndDate via SetDateRange, the same shape as the SeedingDate and PlantedDate
            ' ranges.
            Me.SetDateRange(ViewTableName, "EndDate", fromDate, toDate, "End Date >= " & fromDate.ToShortDateString, "End Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromEndDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "EndDate", MyBase.GetFromParameterName("EndDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Lower EndDate bound, stored under its from-parameter name so it can sit
                ' alongside the upper bound.
                Me.SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, ">=", "End Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("EndDate"))
            End Set
        End Property

        Public Property ToEndDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName, "EndDate", MyBase.GetToParameterName("EndDate"), Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                ' Upper EndDate bound, stored under its to-parameter name.
                Me.SetFilter(ViewTableName, "EndDate", DbType.DateTime, value, "<=", "End Date <= " & value.ToShortDateString, MyBase.GetToParameterName("EndDate"))
            End Set
        End Property

        ''' <summary>
        ''' Decimal column, so the value is passed as DbType.Decimal.
        ''' </summary>
        Public Sub SetEstimatedYield(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "EstimatedYield", DbType.Decimal, value, arithOperator, "Estimated Yield" & arithOperator & " " & description, "EstimatedYield")
        End Sub

        <RadPropertyKey(ViewTableName, "EstimatedYield")>
        Public Property EstimatedYield(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The Integer literal 0 is widened to Decimal to serve as the default argument.
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "EstimatedYield", 0)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString writes the decimal with the current culture's separator, so the
                ' description can read "Estimated Yield > 1,5" under some cultures.
                Me.SetFilter(ViewTableName, "EstimatedYield", DbType.Decimal, value, arithOperator, "Estimated Yield " & arithOperator & " " & Convert.ToString(value), "EstimatedYield")
            End Set
        End Property

        ''' <summary>
        ''' Status key filter; PlantingStatus_DataSource supplies display rows, and
        ''' SetPlantingStatusIds accepts several keys.
        ''' </summary>
        Public Sub SetPlantingStatusId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PlantingStatusId", DbType.Int32, value, arithOperator, "Planting Status" & arithOperator & " " & description, "PlantingStatusId")
        End Sub

        <RadPropertyKey(ViewTableName, "PlantingStatusId")>
        Public Property PlantingStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PlantingStatusId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PlantingStatusId", DbType.Int32, value, arithOperator, "Planting Status " & arithOperator & " " & Convert.ToString(value), "PlantingStatusId")
            End Set
        End Property

        Public ReadOnly Property PlantingStatus_DataSource() As DataTable
            Get
                ' Returns Nothing without mSysArgs; otherwise a new PlantingStatus fetches the
                ' combo list on each read.
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Return New PlantingStatus(mSysArgs).FetchListForComboControl
                End If
            End Get
        End Property


        'Returns a List of the PlantingStatusId values being used to filter the results of this report 
        Public Property PlantingStatusIds() As List(Of Object)
            Get
                ' Same list read as the other Ids properties, applied to PlantingStatusId.
                Dim flt As FilterParameter = GetFilterParameter(ViewTableName, "PlantingStatusId")
                If flt Is Nothing Then Return New List(Of Object)

                Dim values As New List(Of Object)
                If TypeOf flt.FieldValue Is IList Then
                    For Each val As Object In CType(flt.FieldValue, IList)
                        values.Add(val)
                    Next
                Else
                    values.Add(flt.FieldValue)
                End If

                Return values
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName, "PlantingStatusId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetPlantingStatusIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            If codes Is Nothing = False Then
                descr = String.Join(", ", codes)
                ' Example: codes {"Active", "Closed"} give "Planting Status = (Active, Closed)";
                ' with no codes, the description stays empty.
                If Len(descr) > 0 Then descr = "Planting Status = (" & descr & ")"
            Else
                descr = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PlantingStatusId", DbType.Int32, values, "=", descr, "PlantingStatusId")
        End Sub

        ''' <summary>
        ''' Filters on the status text rather than its key, passed as DbType.String.
        ''' </summary>
        Public Sub SetPlantingStatusDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PlantingStatusDescription", DbType.String, value, arithOperator, "Planting Status Description" & arithOperator & " " & description, "PlantingStatusDescription")
        End Sub

        <RadPropertyKey(ViewTableName, "PlantingStatusDescription")>
        Public Property PlantingStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PlantingStatusDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Example: assigning "Closed" with "=" gives the description "Planting Status
                ' Description = Closed".
                Me.SetFilter(ViewTableName, "PlantingStatusDescription", DbType.String, value, arithOperator, "Planting Status Description " & arithOperator & " " & Convert.ToString(value), "PlantingStatusDescription")
            End Set
        End Property

#End Region

    End Class

End Class
