' The nested criteria class keeps pallet report filter choices in the state it inherits from
' FilterArguments, in two forms. Simple ID lists and display flags are stored as named criteria
' options, with each list saved as one comma-separated string. Date, sub variety, season, growing
' method, brand and product group choices become filter parameters instead, each carrying a field,
' a database type, an operator and a readable description. The Set...Ids methods build that
' description from a parallel list of codes, while the plain Ids setters pass only the values.
' Option Strict Off lets the getters use implicit narrowing conversions on the stored values.
Option Strict Off
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Core
Imports Torvovia.Interfaces.Reporting
Imports Torvovia.Interfaces.Reporting.ReportParameters

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

#Region ""

    Partial Public Class PalletReportCriteriaArguments

        Inherits FilterArguments

        ''' <summary>
        ''' Round-trips through the "PalletTreatmentTypeIds" option string: the setter turns {3, 7,
        ''' 12} into "3,7,12" and the getter splits it back into boxed Integers, so the items always
        ''' come back as Integer whatever type was stored. The setter expects a non-null list; an
        ''' empty list stores "" and reads back as an empty list.
        ''' </summary>
        Public Property PalletTreatmentTypeIds As List(Of Object)
            Get
                Dim stringList = CType(Me.GetCriteriaOptionValue("PalletTreatmentTypeIds"), String)
                Dim value = New List(Of Object)
                ' A missing or empty option gives an empty list instead of an error.
                If Not String.IsNullOrEmpty(stringList) AndAlso stringList.Length > 0 Then
                    Dim values() As String = Split(stringList, ",")
                    For i = 0 To values.Count - 1
                        ' Each piece must convert to Integer; an empty piece, as in "3,,7", or a
                        ' non-numeric piece makes CType throw, so the whole getter fails.
                        value.Add(CType(values(i), Integer))
                    Next
                End If
                Return value
            End Get
            Set(value As List(Of Object))
                ' Joins without spaces, so each piece the getter splits off is exactly one item's
                ' ToString text.
                Dim stringList = String.Join(",", value.Select(Function(i) i.ToString).ToArray)
                Me.SetCriteriaOption("PalletTreatmentTypeIds", stringList)
            End Set
        End Property

        ''' <summary>
        ''' Display flags are plain criteria options and read as False until they are set.
        ''' </summary>
        Public Property ShowPalletTreatmentString As Boolean
            Get
                Return Me.GetCriteriaOptionValue(Of Boolean)("ShowPalletTreatmentString", False)
            End Get
            Set(value As Boolean)
                Me.SetCriteriaOption("ShowPalletTreatmentString", value)
            End Set
        End Property

        Public Property ShowPalletIndicatorString As Boolean
            Get
                Return Me.GetCriteriaOptionValue(Of Boolean)("ShowPalletIndicatorString", False)
            End Get
            Set(value As Boolean)
                Me.SetCriteriaOption("ShowPalletIndicatorString", value)
            End Set
        End Property

        ''' <summary>
        ''' Works like PalletTreatmentTypeIds, with its own option key and the same parsing rules.
        ''' </summary>
        Public Property PalletIndicatorTypeIds As List(Of Object)
            Get
                Dim stringList = CType(Me.GetCriteriaOptionValue("PalletIndicatorTypeIds"), String)
                Dim value = New List(Of Object)
                If Not String.IsNullOrEmpty(stringList) AndAlso stringList.Length > 0 Then
                    Dim values() As String = Split(stringList, ",")
                    For i = 0 To values.Count - 1
                        value.Add(CType(values(i), Integer))
                    Next
                End If
                Return value
            End Get
            Set(value As List(Of Object))
                Dim stringList = String.Join(",", value.Select(Function(i) i.ToString).ToArray)
                Me.SetCriteriaOption("PalletIndicatorTypeIds", stringList)
            End Set
        End Property
        ''' <summary>
        ''' Works like PalletTreatmentTypeIds, using the "PalletIndicatorIds" option key.
        ''' </summary>
        Public Property PalletIndicatorIds As List(Of Object)
            Get
                Dim stringList = CType(Me.GetCriteriaOptionValue("PalletIndicatorIds"), String)
                Dim value = New List(Of Object)
                If Not String.IsNullOrEmpty(stringList) AndAlso stringList.Length > 0 Then
                    Dim values() As String = Split(stringList, ",")
                    For i = 0 To values.Count - 1
                        value.Add(CType(values(i), Integer))
                    Next
                End If
                Return value
            End Get
            Set(value As List(Of Object))
                Dim stringList = String.Join(",", value.Select(Function(i) i.ToString).ToArray)
                Me.SetCriteriaOption("PalletIndicatorIds", stringList)
            End Set
        End Property

        ''' <summary>
        ''' Works like PalletTreatmentTypeIds, using the "MarketerIds" option key.
        ''' </summary>
        Public Property MarketerIds As List(Of Object)
            Get
                Dim stringList = CType(Me.GetCriteriaOptionValue("MarketerIds"), String)
                Dim value = New List(Of Object)
                If Not String.IsNullOrEmpty(stringList) AndAlso stringList.Length > 0 Then
                    Dim values() As String = Split(stringList, ",")
                    For i = 0 To values.Count - 1
                        value.Add(CType(values(i), Integer))
                    Next
                End If
                Return value
            End Get
            Set(value As List(Of Object))
                Dim stringList = String.Join(",", value.Select(Function(i) i.ToString).ToArray)
                Me.SetCriteriaOption("MarketerIds", stringList)
            End Set
        End Property

#Region " CreatedDate "
        ''' <summary>
        ''' Adds a single-value filter on CreatedDateTime under the parameter name "CreatedDate",
        ''' with caller-supplied description text: with operator "&gt;=" and description "Q1" the
        ''' text reads "Created Date&gt;= Q1".
        ''' </summary>
        Public Sub SetCreatedDate(ByVal value As DateTime, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, arithOperator,
            "Created Date" + arithOperator + " " + description, "CreatedDate")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and returns DateTime.MinValue when no filter is stored.
        ''' The setter uses the operator and formats the date with Convert.ToString, which follows
        ''' the current culture.
        ''' </summary>
        Public Property CreatedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(ViewTableName, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                Me.SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, arithOperator,
                "Created Date " + arithOperator + " " + Convert.ToString(value), "CreatedDate")
            End Set
        End Property

#End Region
        ''' <summary>
        ''' True as soon as any dynamic parameter targets CreatedDateTime, whatever its type id.
        ''' </summary>
        Public Overloads Function HasDynamicCreatedDate() As Boolean
            Return Me.DynamicParameters.Any(Function(fp) fp.FieldName = "CreatedDateTime")
        End Function
        ''' <summary>
        ''' The getter returns the type id of the first dynamic parameter on CreatedDateTime, or an
        ''' empty string when there is none. The setter registers the dynamic filter under the name
        ''' "CreatedDateTime", not "CreatedDate" as the fixed-value filters above use.
        ''' </summary>
        Public Property CreatedDateDynamicParameterTypeID As String
            Get
                Dim dynParam = Me.DynamicParameters.FirstOrDefault(Function(dp) dp.FieldName = "CreatedDateTime")
                Return If(dynParam Is Nothing, String.Empty, dynParam.DynamicParameterTypeID)
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, "CreatedDateTime")
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds in one call, with separate "&gt;=" and "&lt;=" descriptions;
        ''' ToShortDateString follows the current culture's short date pattern.
        ''' </summary>
        Public Sub SetCreatedDateDateRange(fromDate As Date, toDate As Date)
            Me.SetDateRange(ViewTableName, "CreatedDateTime", fromDate, toDate, "Created Date >= " & fromDate.ToShortDateString(), "Created Date <= " & toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' Reads the parameter named by GetFromParameterName, so it only sees the lower bound set
        ''' here or through SetCreatedDateDateRange.
        ''' </summary>
        Public Property FromCreatedDate As Date
            Get
                Try
                    Return CDate(Me.GetFilterParameter(Me.GetFromParameterName("CreatedDateTime")).FieldValue)
                Catch ex As Exception
                    Return Constants.EmptyDateValue
                End Try
            End Get
            Set(value As Date)
                ' Stores a ">=" filter under the "from" parameter name, which keeps it apart from
                ' the "<=" filter that ToCreatedDate stores on the same field.
                Me.SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, ">=",
                "Created Date >= " & value.ToShortDateString, Me.GetFromParameterName("CreatedDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' Mirror of FromCreatedDate for the upper bound; a missing or unconvertible value also
        ''' gives Constants.EmptyDateValue.
        ''' </summary>
        Public Property ToCreatedDate As Date
            Get
                Try
                    Return CDate(Me.GetFilterParameter(Me.GetToParameterName("CreatedDateTime")).FieldValue)
                Catch ex As Exception
                    Return Constants.EmptyDateValue
                End Try
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName, "CreatedDateTime", DbType.DateTime, value, "<=",
                "Created Date <= " & value.ToShortDateString, Me.GetToParameterName("CreatedDateTime"))
            End Set
        End Property

#Region " SubVariety Codes "
        ''' <summary>
        ''' Registers the filter with an empty table name under parameter "SubVarietyId", with the
        ''' description "SubVariety &lt;op&gt; &lt;description&gt;".
        ''' </summary>
        Public Sub SetSubVarietyId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter("", "SubVarietyId", DbType.Int32, value, arithOperator,
            "SubVariety " + arithOperator + " " + description, "SubVarietyId")
        End Sub

        ''' <summary>
        ''' The getter reads through ViewTableName with 0 as the default, and ignores arithOperator.
        ''' The setter formats the value itself with CStr.
        ''' </summary>
        Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SubVarietyId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("", "SubVarietyId", DbType.Int32, value, arithOperator,
                "SubVariety " + arithOperator + " " + CStr(value), "SubVarietyId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is available; otherwise it asks the core data helper for
        ''' rows grouped by SubVarietyId, with SubVariety as the display field.
        ''' </summary>
        Public Overloads ReadOnly Property SubVariety_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, String.Empty, "SubVarietyId", "SubVariety")
            End Get
        End Property
        ''' <summary>
        ''' Normalises whatever was stored under "SubVarietyId": a single value set through
        ''' SubVarietyId becomes a one-element list (42 gives {42}), and a stored list is copied
        ''' item by item into a new list. No filter gives an empty list.
        ''' </summary>
        Public Property SubVarietyIds As List(Of Object)
            Get
                Dim Value = GetFilterParameter("SubVarietyId")
                If Value Is Nothing Then Return New List(Of Object)
                Dim result = New List(Of Object)
                ' The IList test lets one getter serve both the scalar and the list form of the
                ' same parameter.
                If TypeOf value.FieldValue Is IList Then
                    For Each v In CType(value.FieldValue, System.Collections.IList)
                        result.Add(v)
                    Next
                Else
                    result.Add(value.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                ' Passes no description and no parameter name, unlike SetSubVarietyIds, which
                ' supplies both.
                Me.SetFilter("", "SubVarietyId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds the description from the codes: {"A", "B"} gives "Sub Variety = (A, B)". An empty
        ''' codes list joins to "", so no prefix is added, and Nothing also gives an empty
        ''' description. The values list itself is passed with "=".
        ''' </summary>
        Public Sub SetSubVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Sub Variety = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            Me.SetFilter("", "SubVarietyId", DbType.Int32, values, "=", desc, "SubVarietyId")
        End Sub

        ''' <summary>
        ''' Same pattern as SetSubVarietyId, for the SubVarietyGroupId field with an empty table
        ''' name.
        ''' </summary>
        Public Sub SetSubVarietyGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter("", "SubVarietyGroupId", DbType.Int32, value, arithOperator,
            "SubVarietyGroup " + arithOperator + " " + description, "SubVarietyGroupId")
        End Sub

        ''' <summary>
        ''' The getter reads through ViewTableName with 0 as the default and ignores the operator;
        ''' the setter describes the value with CStr.
        ''' </summary>
        Public Property SubVarietyGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SubVarietyGroupId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("", "SubVarietyGroupId", DbType.Int32, value, arithOperator,
                "SubVarietyGroup " + arithOperator + " " + CStr(value), "SubVarietyGroupId")
            End Set
        End Property

        ''' <summary>
        ''' Nothing until mSysArgs is set; otherwise rows grouped by SubVarietyGroupId, with
        ''' SubVarietyGroup as the display field.
        ''' </summary>
        Public Overloads ReadOnly Property SubVarietyGroup_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, String.Empty, "SubVarietyGroupId", "SubVarietyGroup")
            End Get
        End Property
        ''' <summary>
        ''' Same scalar-or-list handling as SubVarietyIds, applied to the "SubVarietyGroupId"
        ''' parameter.
        ''' </summary>
        Public Property SubVarietyGroupIds As List(Of Object)
            Get
                Dim Value = GetFilterParameter("SubVarietyGroupId")
                If Value Is Nothing Then Return New List(Of Object)
                Dim result = New List(Of Object)
                If TypeOf value.FieldValue Is IList Then
                    For Each v In CType(value.FieldValue, System.Collections.IList)
                        result.Add(v)
                    Next
                Else
                    result.Add(value.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                Me.SetFilter("", "SubVarietyGroupId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"X"} give the description "Sub Variety Group = (X)"; empty or Nothing codes give
        ''' an empty description.
        ''' </summary>
        Public Sub SetSubVarietyGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Sub Variety Group = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            Me.SetFilter("", "SubVarietyGroupId", DbType.Int32, values, "=", desc, "SubVarietyGroupId")
        End Sub
#End Region

#Region " PayrollSeason "
        ''' <summary>
        ''' Unlike the sub variety filters, this passes ViewTableName as the table; the codes become
        ''' "Payroll Season = (…)" and an empty join leaves the description blank.
        ''' </summary>
        Public Sub SetPayrollSeasonIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Payroll Season = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PayrollSeasonId", DbType.Int32, values, "=", desc, "PayrollSeasonId")
        End Sub
        ''' <summary>
        ''' Wraps a scalar value in a one-element list, copies a stored list, and returns an empty
        ''' list when no "PayrollSeasonId" parameter exists.
        ''' </summary>
        Public Overloads Property PayrollSeasonIds As List(Of Object)
            Get
                Dim Value = Me.GetFilterParameter("PayrollSeasonId")
                If Value Is Nothing Then Return New List(Of Object)
                Dim result = New List(Of Object)
                If TypeOf value.FieldValue Is IList Then
                    For Each v In CType(value.FieldValue, System.Collections.IList)
                        result.Add(v)
                    Next
                Else
                    result.Add(value.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "PayrollSeasonId", DbType.Int32, value, "=")
            End Set
        End Property

#End Region

#Region " PlantingGrowingMethodIds "
        ''' <summary>
        ''' The codes become "Planting growing method = (…)" on the PlantingGrowingMethodId field of
        ''' ViewTableName.
        ''' </summary>
        Public Sub SetPlantingGrowingMethodIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "Planting growing method = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PlantingGrowingMethodId", DbType.Int32, values, "=", desc, "PlantingGrowingMethodId")
        End Sub
        ''' <summary>
        ''' Same normalisation as PayrollSeasonIds, applied to the "PlantingGrowingMethodId"
        ''' parameter.
        ''' </summary>
        Public Overloads Property PlantingGrowingMethodIds As List(Of Object)
            Get
                Dim Value = Me.GetFilterParameter("PlantingGrowingMethodId")
                If Value Is Nothing Then Return New List(Of Object)
                Dim result = New List(Of Object)
                If TypeOf value.FieldValue Is IList Then
                    For Each v In CType(value.FieldValue, System.Collections.IList)
                        result.Add(v)
                    Next
                Else
                    result.Add(value.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "PlantingGrowingMethodId", DbType.Int32, value, "=")
            End Set
        End Property

#End Region

#Region " ItemBrand Codes "
        ''' <summary>
        ''' The description joins "ItemBrand" directly to the operator, so "=" and "Red" give
        ''' "ItemBrand= Red".
        ''' </summary>
        Public Sub SetItemBrandId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ItemBrandId", DbType.Int32, value, arithOperator,
            "ItemBrand" + arithOperator + " " + description, "ItemBrandId")
        End Sub

        ''' <summary>
        ''' The getter looks the value up under the table name "ItemBrand", while the setter writes
        ''' under ViewTableName; 0 is returned when nothing matches.
        ''' </summary>
        Public Overloads Property ItemBrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("ItemBrand", "ItemBrandId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "ItemBrandId", DbType.Int32, value, arithOperator,
                "ItemBrand " + arithOperator + " " + CStr(value), "ItemBrandId")
            End Set
        End Property
        ''' <summary>
        ''' Reads the "ItemBrandId" parameter by name only, so it sees values from both ItemBrandId
        ''' and SetItemBrandIds.
        ''' </summary>
        Public Overloads Property ItemBrandIds As List(Of Object)
            Get
                Dim Value = GetFilterParameter("ItemBrandId")
                If Value Is Nothing Then Return New List(Of Object)
                Dim result = New List(Of Object)
                If TypeOf value.FieldValue Is IList Then
                    For Each v In CType(value.FieldValue, System.Collections.IList)
                        result.Add(v)
                    Next
                Else
                    result.Add(value.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "ItemBrandId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The codes become "ItemBrand = (…)"; values are passed as one list with "=".
        ''' </summary>
        Public Sub SetItemBrandIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "ItemBrand = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            Me.SetFilter(ViewTableName, "ItemBrandId", DbType.Int32, values, "=", desc, "ItemBrandId")
        End Sub
#End Region

#Region " PackItemBrand Codes "
        ''' <summary>
        ''' Same shape as SetItemBrandId, for PackItemBrandId; the description reads
        ''' "PackItemBrand&lt;op&gt; &lt;description&gt;".
        ''' </summary>
        Public Sub SetPackItemBrandId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackItemBrandId", DbType.Int32, value, arithOperator,
            "PackItemBrand" + arithOperator + " " + description, "PackItemBrandId")
        End Sub

        ''' <summary>
        ''' The getter uses the table name "PackItemBrand" with 0 as the default; the setter uses
        ''' ViewTableName and CStr for the description.
        ''' </summary>
        Public Overloads Property PackItemBrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("PackItemBrand", "PackItemBrandId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "PackItemBrandId", DbType.Int32, value, arithOperator,
                "PackItemBrand " + arithOperator + " " + CStr(value), "PackItemBrandId")
            End Set
        End Property
        ''' <summary>
        ''' Scalar-or-list normalisation for the "PackItemBrandId" parameter, giving an empty list
        ''' when it is absent.
        ''' </summary>
        Public Overloads Property PackItemBrandIds As List(Of Object)
            Get
                Dim Value = GetFilterParameter("PackItemBrandId")
                If Value Is Nothing Then Return New List(Of Object)
                Dim result = New List(Of Object)
                If TypeOf value.FieldValue Is IList Then
                    For Each v In CType(value.FieldValue, System.Collections.IList)
                        result.Add(v)
                    Next
                Else
                    result.Add(value.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "PackItemBrandId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The codes become "PackItemBrand = (…)"; empty or Nothing codes leave the description
        ''' blank.
        ''' </summary>
        Public Sub SetPackItemBrandIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "PackItemBrand = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PackItemBrandId", DbType.Int32, values, "=", desc, "PackItemBrandId")
        End Sub
#End Region


#Region " ProductGroup Codes "
        ''' <summary>
        ''' Adds a ProductGroupId filter; "ProductGroup" is joined directly to the operator in the
        ''' description.
        ''' </summary>
        Public Sub SetProductGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductGroupId", DbType.Int32, value, arithOperator,
            "ProductGroup" + arithOperator + " " + description, "ProductGroupId")
        End Sub

        ''' <summary>
        ''' The getter uses the table name "ProductGroup" with 0 as the default; the setter writes
        ''' under ViewTableName.
        ''' </summary>
        Public Overloads Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("ProductGroup", "ProductGroupId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(ViewTableName, "ProductGroupId", DbType.Int32, value, arithOperator,
                "ProductGroup " + arithOperator + " " + CStr(value), "ProductGroupId")
            End Set
        End Property
        ''' <summary>
        ''' Scalar-or-list normalisation for the "ProductGroupId" parameter, giving an empty list
        ''' when it is absent.
        ''' </summary>
        Public Overloads Property ProductGroupIds As List(Of Object)
            Get
                Dim Value = GetFilterParameter("ProductGroupId")
                If Value Is Nothing Then Return New List(Of Object)
                Dim result = New List(Of Object)
                If TypeOf value.FieldValue Is IList Then
                    For Each v In CType(value.FieldValue, System.Collections.IList)
                        result.Add(v)
                    Next
                Else
                    result.Add(value.FieldValue)
                End If
                Return result
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "ProductGroupId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The codes become "ProductGroup = (…)"; values are passed as one list with "=".
        ''' </summary>
        Public Sub SetProductGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim desc As String
            If codes IsNot Nothing Then
                desc = String.Join(", ", codes)
                If Len(desc) > 0 Then desc = "ProductGroup = (" & desc & ")"
            Else
                desc = String.Empty
            End If
            Me.SetFilter(ViewTableName, "ProductGroupId", DbType.Int32, values, "=", desc, "ProductGroupId")
        End Sub
#End Region

#Region " PackProductGroup Codes "
        ''' <summary>
        ''' Single-value PackProductGroupId filter; with "=" and "Citrus" the description reads
        ''' "PackProductGroup= Citrus".
        ''' </summary>
        Public Sub SetPackProductGroupId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackProductGroupId", DbType.Int32, value, arithOperator,
            "PackProductGroup" + arithOperator + " " + description, "PackProductGroupId")
        End Sub

#End Region

    End Class

#End Region

End Class
