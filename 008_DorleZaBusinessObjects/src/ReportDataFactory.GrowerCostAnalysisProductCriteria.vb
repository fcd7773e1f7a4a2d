' Adds product-side filter criteria to the grower cost analysis report arguments for variety,
' produce, handling unit, product size, product group, grade and brand. Every setter passes
' through the inherited SetFilter, keyed by ViewTableName plus a field name. Every getter reads
' back through GetFilterValue or GetFilterParameter with the same key, so the filter store in the
' FilterArguments base is the only state these members share. For each dimension, the single-id
' property, its Set method and the plural Ids members all use one key. As a result, the Ids getter
' returns an id stored through the single-id members as a one-item list. The *_DataSource
' properties build pick lists for choosing values and return Nothing until mSysArgs is available.
Imports System.ServiceModel
Imports Torvovia.Core
Imports Torvovia.Core.ReportHelper
Imports Torvovia.Core.ReportTypeInterfaces
Imports FP = DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.ReportDataFactory


Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class GrowerCostAnalysisReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Stores a variety id filter with a caller-supplied display label. The summary text is
        ''' "Variety", then the operator, a space and the description, with no space before the
        ''' operator, so SetVarietyId(12, "Gala", "&gt;=") gives "Variety&gt;= Gala". Use this
        ''' instead of the VarietyId setter when the summary should show a readable name rather than
        ''' the raw id.
        ''' </summary>
        Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(VarietyId), DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, NameOf(VarietyId))
        End Sub

        ''' <summary>
        ''' The optional operator only matters to the setter; the getter ignores it and returns 0
        ''' when no variety filter is stored. Assigning VarietyId("&gt;") = 7 stores the filter with
        ''' the label "Variety &gt; 7", built from the raw number.
        ''' </summary>
        Public Property VarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(VarietyId), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(VarietyId), DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), NameOf(VarietyId))
            End Set
        End Property

        ''' <summary>
        ''' Feeds the variety selection list; it is read-only because it only exposes lookup data
        ''' and stores no filter.
        ''' </summary>
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                ' Without mSysArgs there is no context for building the Variety object, so the
                ' property returns Nothing and bound lists stay empty.
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' A new Variety object is built on every read, and FetchListForComboControl runs
                ' again each time; nothing is cached between reads.
                Return New Variety(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Reads and writes the same entry as VarietyId, so a value stored there as a single
        ''' integer or as a list is returned here in list form.
        ''' </summary>
        Public Property VarietyIds As List(Of Object)
            Get
                Dim filterParm As FilterParameter
                filterParm = GetFilterParameter(ViewTableName, NameOf(VarietyId))
                ' An absent filter gives an empty list rather than Nothing, so callers can loop
                ' over the result without a null check.
                If filterParm Is Nothing Then Return New List(Of Object)
                ' The result is always a newly built list, so editing it does not change the
                ' stored filter until it is assigned back through this property or SetVarietyIds.
                Dim returnVal As New List(Of Object)
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each val As Object In CType(filterParm.FieldValue, IList)
                        returnVal.Add(val)
                    Next
                Else
                    ' A scalar stored value is wrapped as a single element. Because TypeOf Nothing
                    ' Is IList is False, an entry holding Nothing also yields a one-item list
                    ' containing Nothing.
                    returnVal.Add(filterParm.FieldValue)
                End If
                Return returnVal
            End Get
            Set(value As List(Of Object))
                ' Stores the list unchanged with the "=" operator and passes no summary text,
                ' unlike SetVarietyIds, which also builds a label.
                SetFilter(ViewTableName, NameOf(VarietyId), DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores a multi-select variety filter, labelled with the display codes. The values and
        ''' codes lists are not checked against each other, so the summary shows whatever codes are
        ''' passed, in their given order.
        ''' </summary>
        Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim stringVal As String
            ' Null codes give an empty summary. An empty codes list also ends up empty, because
            ' Join returns "" and the length test skips the wrapping. Codes {"GA", "FU"} give
            ' "Variety = (GA, FU)".
            If codes IsNot Nothing Then
                stringVal = String.Join(", ", codes)
                If Len(stringVal) > 0 Then
                    stringVal = $"Variety = ({stringVal})"
                End If
            Else
                stringVal = String.Empty
            End If
            SetFilter(ViewTableName, NameOf(VarietyId), DbType.Int32, values, "=", stringVal, NameOf(VarietyId))
        End Sub

        ''' <summary>
        ''' Filters on the variety code as a string column, with a label built the same way as in
        ''' SetVarietyId; for example, ("GA", "Gala") gives "Variety Code= Gala".
        ''' </summary>
        Public Sub SetVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(VarietyCode), DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, NameOf(VarietyCode))
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no code filter is stored, so an unset filter and a stored
        ''' empty string read the same.
        ''' </summary>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(VarietyCode), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(VarietyCode), DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), NameOf(VarietyCode))
            End Set
        End Property
        ''' <summary>
        ''' Filters on the variety description text; the description argument only shapes the
        ''' summary label, and value is what gets stored.
        ''' </summary>
        Public Sub SetVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(VarietyDescription), DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, NameOf(VarietyDescription))
        End Sub

        ''' <summary>
        ''' As with VarietyCode, the getter falls back to String.Empty and ignores the operator
        ''' argument.
        ''' </summary>
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(VarietyDescription), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(VarietyDescription), DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), NameOf(VarietyDescription))
            End Set
        End Property

        ''' <summary>
        ''' Works like SetVarietyId but for the produce key; for example, (3, "Apples") gives the
        ''' summary "Produce= Apples".
        ''' </summary>
        Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(ProduceId), DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, NameOf(ProduceId))
        End Sub

        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no produce filter exists, so a stored id of 0 cannot be told
                ' apart from no filter here.
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(ProduceId), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(ProduceId), DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), NameOf(ProduceId))
            End Set
        End Property

        ''' <summary>
        ''' Supplies the produce selection list under the same rules as Variety_DataSource.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' Each read creates a new Produce object and fetches its combo list again.
                Return New Produce(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Uses the ProduceId key, so ids stored through ProduceId or SetProduceId come back here
        ''' as a list.
        ''' </summary>
        Public Property ProduceIds As List(Of Object)
            Get
                Dim filterParm As FilterParameter
                filterParm = GetFilterParameter(ViewTableName, NameOf(ProduceId))
                ' An empty list signals that no produce filter is set.
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim returnVal As New List(Of Object)
                ' A list value is copied element by element; a single stored id becomes a one-item
                ' list.
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each val As Object In CType(filterParm.FieldValue, IList)
                        returnVal.Add(val)
                    Next
                Else
                    returnVal.Add(filterParm.FieldValue)
                End If
                Return returnVal
            End Get
            Set(value As List(Of Object))
                ' Replaces the produce filter value with the list under "=", without summary text.
                SetFilter(ViewTableName, NameOf(ProduceId), DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds the produce summary from the codes; for example, {"APL", "PR"} gives "Produce =
        ''' (APL, PR)", while null or empty codes leave the summary empty.
        ''' </summary>
        Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim stringVal As String
            If codes IsNot Nothing Then
                stringVal = String.Join(", ", codes)
                If Len(stringVal) > 0 Then
                    stringVal = $"Produce = ({stringVal})"
                End If
            Else
                stringVal = String.Empty
            End If
            SetFilter(ViewTableName, NameOf(ProduceId), DbType.Int32, values, "=", stringVal, NameOf(ProduceId))
        End Sub

        ''' <summary>
        ''' Filters on the produce code string column, labelled as "Produce Code" followed directly
        ''' by the operator.
        ''' </summary>
        Public Sub SetProduceCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(ProduceCode), DbType.String, value, arithOperator, "Produce Code" & arithOperator & " " & description, NameOf(ProduceCode))
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no produce code filter is stored.
        ''' </summary>
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(ProduceCode), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(ProduceCode), DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), NameOf(ProduceCode))
            End Set
        End Property
        ''' <summary>
        ''' Filters on the produce description; the stored value and the summary text come from
        ''' separate arguments.
        ''' </summary>
        Public Sub SetProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(ProduceDescription), DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, NameOf(ProduceDescription))
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and defaults to String.Empty.
        ''' </summary>
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(ProduceDescription), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(ProduceDescription), DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), NameOf(ProduceDescription))
            End Set
        End Property

        ''' <summary>
        ''' Handling unit counterpart of SetVarietyId; for example, (4, "Crate", "&lt;&gt;") gives
        ''' "Handling Unit&lt;&gt; Crate".
        ''' </summary>
        Public Sub SetHandlingUnitId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(HandlingUnitId), DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, NameOf(HandlingUnitId))
        End Sub

        ''' <summary>
        ''' Returns 0 when unset; the setter labels the filter with the raw id, such as "Handling
        ''' Unit = 4".
        ''' </summary>
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(HandlingUnitId), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(HandlingUnitId), DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), NameOf(HandlingUnitId))
            End Set
        End Property

        ''' <summary>
        ''' Supplies the handling-unit selection list; it returns Nothing without mSysArgs and
        ''' otherwise builds a new HandlingUnit each time.
        ''' </summary>
        Public ReadOnly Property HandlingUnit_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New HandlingUnit(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Shares the HandlingUnitId key, turning either a single stored id or a stored list into a
        ''' new list.
        ''' </summary>
        Public Property HandlingUnitIds As List(Of Object)
            Get
                Dim filterParm As FilterParameter
                filterParm = GetFilterParameter(ViewTableName, NameOf(HandlingUnitId))
                ' Returns an empty list when no handling-unit filter exists.
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim returnVal As New List(Of Object)
                ' Only IList values are expanded; any other stored value, including a single
                ' integer, becomes one element.
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each val As Object In CType(filterParm.FieldValue, IList)
                        returnVal.Add(val)
                    Next
                Else
                    returnVal.Add(filterParm.FieldValue)
                End If
                Return returnVal
            End Get
            Set(value As List(Of Object))
                ' Stores the list under "=" without a summary label.
                SetFilter(ViewTableName, NameOf(HandlingUnitId), DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds the handling-unit summary; for example, codes {"CR", "BX"} give "Handling Unit =
        ''' (CR, BX)".
        ''' </summary>
        Public Sub SetHandlingUnitIds(values As List(Of Object), codes As List(Of Object))
            Dim stringVal As String
            ' Null codes and empty codes both leave the summary empty, but the values are still
            ' stored.
            If codes IsNot Nothing Then
                stringVal = String.Join(", ", codes)
                If Len(stringVal) > 0 Then
                    stringVal = $"Handling Unit = ({stringVal})"
                End If
            Else
                stringVal = String.Empty
            End If
            SetFilter(ViewTableName, NameOf(HandlingUnitId), DbType.Int32, values, "=", stringVal, NameOf(HandlingUnitId))
        End Sub

        ''' <summary>
        ''' Filters on the handling unit code as a string column.
        ''' </summary>
        Public Sub SetHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(HandlingUnitCode), DbType.String, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, NameOf(HandlingUnitCode))
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no handling unit code filter is stored.
        ''' </summary>
        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(HandlingUnitCode), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(HandlingUnitCode), DbType.String, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), NameOf(HandlingUnitCode))
            End Set
        End Property
        ''' <summary>
        ''' Filters on the handling unit description text, with the label "Handling Unit
        ''' Description" followed directly by the operator.
        ''' </summary>
        Public Sub SetHandlingUnitDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(HandlingUnitDescription), DbType.String, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, NameOf(HandlingUnitDescription))
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and defaults to String.Empty.
        ''' </summary>
        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(HandlingUnitDescription), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(HandlingUnitDescription), DbType.String, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), NameOf(HandlingUnitDescription))
            End Set
        End Property

        ''' <summary>
        ''' Product size counterpart of SetVarietyId; for example, (9, "Large") gives "Product Size=
        ''' Large".
        ''' </summary>
        Public Sub SetProductSizeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(ProductSizeId), DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, NameOf(ProductSizeId))
        End Sub

        ''' <summary>
        ''' Returns 0 when no product size filter exists; the setter uses the raw id in its label.
        ''' </summary>
        Public Property ProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(ProductSizeId), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(ProductSizeId), DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), NameOf(ProductSizeId))
            End Set
        End Property

        ''' <summary>
        ''' Supplies the product size selection list under the same null rule as the other data
        ''' sources.
        ''' </summary>
        Public ReadOnly Property ProductSize_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' A new ProductSize object is created on every read.
                Return New ProductSize(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Uses the ProductSizeId key, so single and multiple ids are read from the same entry.
        ''' </summary>
        Public Property ProductSizeIds As List(Of Object)
            Get
                Dim filterParm As FilterParameter
                filterParm = GetFilterParameter(ViewTableName, NameOf(ProductSizeId))
                ' Returns an empty list when the product size filter is absent.
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim returnVal As New List(Of Object)
                ' A stored list is copied element by element; a scalar value is wrapped as one
                ' element.
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each val As Object In CType(filterParm.FieldValue, IList)
                        returnVal.Add(val)
                    Next
                Else
                    returnVal.Add(filterParm.FieldValue)
                End If
                Return returnVal
            End Get
            Set(value As List(Of Object))
                ' Stores the list under "=" with no summary text.
                SetFilter(ViewTableName, NameOf(ProductSizeId), DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Labels the product size filter with the joined codes, such as "Product Size = (L, XL)";
        ''' null or empty codes give an empty label.
        ''' </summary>
        Public Sub SetProductSizeIds(values As List(Of Object), codes As List(Of Object))
            Dim stringVal As String
            If codes IsNot Nothing Then
                stringVal = String.Join(", ", codes)
                If Len(stringVal) > 0 Then
                    stringVal = $"Product Size = ({stringVal})"
                End If
            Else
                stringVal = String.Empty
            End If
            SetFilter(ViewTableName, NameOf(ProductSizeId), DbType.Int32, values, "=", stringVal, NameOf(ProductSizeId))
        End Sub

        ''' <summary>
        ''' Filters on the product size code as a string column.
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(ProductSizeCode), DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, NameOf(ProductSizeCode))
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no product size code filter is stored.
        ''' </summary>
        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(ProductSizeCode), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(ProductSizeCode), DbType.String, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), NameOf(ProductSizeCode))
            End Set
        End Property
        ''' <summary>
        ''' Filters on the product size description; the description argument is used only for the
        ''' summary.
        ''' </summary>
        Public Sub SetProductSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(ProductSizeDescription), DbType.String, value, arithOperator, "Product Size Description" & arithOperator & " " & description, NameOf(ProductSizeDescription))
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and defaults to String.Empty.
        ''' </summary>
        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(ProductSizeDescription), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(ProductSizeDescription), DbType.String, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), NameOf(ProductSizeDescription))
            End Set
        End Property

        ''' <summary>
        ''' Uses the literal key "ProductGroupID" rather than NameOf, so the key differs in case
        ''' from the property name. The getter, setters and Ids members all repeat the same literal,
        ''' so renaming it means changing every one of them together.
        ''' </summary>
        Public Sub SetProductGroupId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group" & arithOperator & " " & description, "ProductGroupID")
        End Sub

        ''' <summary>
        ''' Returns 0 when unset and reads the same "ProductGroupID" key that SetProductGroupId
        ''' writes.
        ''' </summary>
        Public Property ProductGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductGroupID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, arithOperator, "Product Group " & arithOperator & " " & Convert.ToString(value), "ProductGroupID")
            End Set
        End Property

        ''' <summary>
        ''' Supplies the product group selection list; it returns Nothing without mSysArgs and
        ''' builds a new ProductGroup otherwise.
        ''' </summary>
        Public ReadOnly Property ProductGroup_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New ProductGroup(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Reads the "ProductGroupID" entry, so ids stored through ProductGroupId or
        ''' SetProductGroupId come back here.
        ''' </summary>
        Public Property ProductGroupIds As List(Of Object)
            Get
                Dim filterParm As FilterParameter
                filterParm = GetFilterParameter(ViewTableName, "ProductGroupID")
                ' Returns an empty list when no product group filter exists.
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim returnVal As New List(Of Object)
                ' Only IList values are expanded; any other value becomes a single element.
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each val As Object In CType(filterParm.FieldValue, IList)
                        returnVal.Add(val)
                    Next
                Else
                    returnVal.Add(filterParm.FieldValue)
                End If
                Return returnVal
            End Get
            Set(value As List(Of Object))
                ' Stores the list under "=" without a label, using the same literal key.
                SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds the product group summary from the codes, such as "Product Group = (FR, VEG)";
        ''' null or empty codes give an empty summary.
        ''' </summary>
        Public Sub SetProductGroupIds(values As List(Of Object), codes As List(Of Object))
            Dim stringVal As String
            If codes IsNot Nothing Then
                stringVal = String.Join(", ", codes)
                If Len(stringVal) > 0 Then
                    stringVal = $"Product Group = ({stringVal})"
                End If
            Else
                stringVal = String.Empty
            End If
            ' Uses the same "ProductGroupID" literal as the other product group members so that
            ' the list and the single id share one entry.
            SetFilter(ViewTableName, "ProductGroupID", DbType.Int32, values, "=", stringVal, "ProductGroupID")
        End Sub

        ''' <summary>
        ''' NameOf(ProductGroupCode) evaluates to "ProductGroupCode", matching the literal last
        ''' argument, so both name forms refer to the same field.
        ''' </summary>
        Public Sub SetProductGroupCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(ProductGroupCode), DbType.String, value, arithOperator, "Product Group Code" & arithOperator & " " & description, "ProductGroupCode")
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no product group code filter is stored.
        ''' </summary>
        Public Property ProductGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(ProductGroupCode), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(ProductGroupCode), DbType.String, value, arithOperator, "Product Group Code " & arithOperator & " " & Convert.ToString(value), "ProductGroupCode")
            End Set
        End Property
        ''' <summary>
        ''' Filters on the product group description text; NameOf produces the same text as the
        ''' literal passed last.
        ''' </summary>
        Public Sub SetProductGroupDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(ProductGroupDescription), DbType.String, value, arithOperator, "Product Group Description" & arithOperator & " " & description, "ProductGroupDescription")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and defaults to String.Empty.
        ''' </summary>
        Public Property ProductGroupDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(ProductGroupDescription), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(ProductGroupDescription), DbType.String, value, arithOperator, "Product Group Description " & arithOperator & " " & Convert.ToString(value), "ProductGroupDescription")
            End Set
        End Property

        ''' <summary>
        ''' Grade counterpart of SetVarietyId; for example, (2, "Class 1") gives "Grade= Class 1".
        ''' </summary>
        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(GradeId), DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, NameOf(GradeId))
        End Sub

        ''' <summary>
        ''' Returns 0 when no grade filter is stored; the setter labels the filter with the raw id.
        ''' </summary>
        Public Property GradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, NameOf(GradeId), 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, NameOf(GradeId), DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), NameOf(GradeId))
            End Set
        End Property

        ''' <summary>
        ''' Supplies the grade selection list; each read builds a new Grade object once mSysArgs is
        ''' set.
        ''' </summary>
        Public ReadOnly Property Grade_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return New Grade(mSysArgs).FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Uses the GradeId key, so single and multiple grade ids share one entry.
        ''' </summary>
        Public Property GradeIds As List(Of Object)
            Get
                Dim filterParm As FilterParameter
                filterParm = GetFilterParameter(ViewTableName, NameOf(GradeId))
                ' Returns an empty list when no grade filter is set.
                If filterParm Is Nothing Then Return New List(Of Object)
                Dim returnVal As New List(Of Object)
                ' A stored list is copied; a scalar is wrapped as a single element.
                If TypeOf filterParm.FieldValue Is IList Then
                    For Each val As Object In CType(filterParm.FieldValue, IList)
                        returnVal.Add(val)
                    Next
                Else
                    returnVal.Add(filterParm.FieldValue)
                End If
                Return returnVal
            End Get
            Set(value As List(Of Object))
                ' Stores the list under "=" with no summary text.
                SetFilter(ViewTableName, NameOf(GradeId), DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Labels the grade filter with the joined codes, such as "Grade = (A, B)"; null or empty
        ''' codes give an empty label.
        ''' </summary>
        Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))
            Dim stringVal As String
            If codes IsNot Nothing Then
                stringVal = String.Join(", ", codes)
                If Len(stringVal) > 0 Then
                    stringVal = $"Grade = ({stringVal})"
                End If
            Else
                stringVal = String.Empty
            End If
            SetFilter(ViewTableName, NameOf(GradeId), DbType.Int32, values, "=", stringVal, NameOf(GradeId))
        End Sub

        ''' <summary>
        ''' Filters on the grade code as a string column.
        ''' </summary>
        Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(GradeCode), DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, NameOf(GradeCode))
        End Sub

        ''' <summary>
        ''' Returns String.Empty when no grade code filter is stored.
        ''' </summary>
        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(GradeCode), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(GradeCode), DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), NameOf(GradeCode))
            End Set
        End Property
        ''' <summary>
        ''' Filters on the grade description; value is stored and description only feeds the
        ''' summary.
        ''' </summary>
        Public Sub SetGradeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, NameOf(GradeDescription), DbType.String, value, arithOperator, "Grade Description" & arithOperator & " " & description, NameOf(GradeDescription))
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and defaults to String.Empty.
        ''' </summary>
        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, NameOf(GradeDescription), String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, NameOf(GradeDescription), DbType.String, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), NameOf(GradeDescription))
            End Set
        End Property

        ''' <summary>
        ''' Uses the literal key "BrandID", which both BrandId accessors repeat; this is the only
        ''' brand filter member in this class, with no list, code or description variants here.
        ''' </summary>
        Public Sub SetBrandId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
        End Sub

        ''' <summary>
        ''' Returns 0 when no brand filter is stored; the setter labels it "Brand" plus the operator
        ''' and the raw id.
        ''' </summary>
        Public Property BrandId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "BrandID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand " & arithOperator & " " & Convert.ToString(value), "BrandID")
            End Set
        End Property

        ''' <summary>
        ''' Unlike the other data sources, this returns IEnumerable(Of Object) rather than a
        ''' DataTable, so anything binding to it must accept that type.
        ''' </summary>
        Public ReadOnly Property Brand_DataSource As IEnumerable(Of Object)
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' Uses the Brand type from the DapperObjects namespace, built with mSysArgs and
                ' Nothing as its second argument, and creates a new instance on every read.
                Return New DorleZa.DapperObjects.BusinessObjects.Brand(mSysArgs, Nothing).FetchListForComboControl
            End Get
        End Property

    End Class
End Class
