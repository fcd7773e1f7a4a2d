' Builds the filter for an order reconciliation report by recording conditions on columns of the
' report view through the inherited FilterArguments helpers SetFilter, SetDateRange and
' SetDynamicFilter, and reads them back through GetFilterValue, GetFilterParameter and
' GetDynamicFilterParameter. Every condition is keyed by ViewTableName plus a column-name string,
' so a setter and its getter stay paired only while both use the same string. Most lookup columns
' repeat one pattern: a single-id setter that takes a description, a single-id property, a list
' property, a list setter that builds its description from codes, and a _DataSource property that
' fetches combo rows once mSysArgs is set. HarvestDate is filtered as a date range or a dynamic
' parameter; SpecWeight and OrderedQuantity take numeric values.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects.ExtensionMethods
Imports DorleZa.Models.DataModels
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
  Implements Torvovia.Core.IReportDataFactory

  Partial Public Class OrderReconciliationCriteriaArguments
    Inherits Torvovia.Core.FilterArguments

    ''' <summary>
    ''' True when a dynamic parameter is already stored for the HarvestDate column of this view.
    ''' </summary>
    Public Function HasDynamicHarvestDate() As Boolean
      Return Me.HasDynamicParameter(ViewTableName, "HarvestDate")
    End Function

    ''' <summary>
    ''' The getter returns String.Empty rather than Nothing when no dynamic parameter exists, so
    ''' callers can test for an empty string.
    ''' </summary>
    Public Property HarvestDateDynamicParameterTypeID() As String
      Get
        Dim dynamicParameter As Torvovia.Core.DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "HarvestDate")
        If dynamicParameter Is Nothing Then
          Return String.Empty
        Else
          Return dynamicParameter.DynamicParameterTypeID
        End If
      End Get
      Set(ByVal value As String)
        ' The value is the dynamic parameter type id, stored as a DateTime-typed dynamic filter
        ' with "HarvestDate" passed as both column and final argument.
        SetDynamicFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "HarvestDate")
      End Set
    End Property

    ''' <summary>
    ''' Sets both bounds in one call, each with its own description; ToShortDateString follows the
    ''' current culture, so the description text varies with the machine's regional settings.
    ''' </summary>
    Public Sub SetHarvestDateDateRange(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(ViewTableName, "HarvestDate", fromDate, toDate, "Harvest Date >= " & fromDate.ToShortDateString, "Harvest Date <= " & toDate.ToShortDateString)
    End Sub

    Public Property FromHarvestDate() As DateTime
      Get
        ' Reads the lower bound under the name GetFromParameterName("HarvestDate") gives, and
        ' returns Constants.EmptyDateValue when no lower bound is stored.
        Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", MyBase.GetFromParameterName("HarvestDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        ' Stores a ">=" condition under the from-parameter name, the same name the getter reads,
        ' so the lower bound can sit beside the upper bound on one column.
        SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, ">=", _
                      "Harvest Date >= " & value.ToShortDateString, MyBase.GetFromParameterName("HarvestDate"))
      End Set
    End Property

    Public Property ToHarvestDate() As DateTime
      Get
        ' Reads the upper bound under the to-parameter name and falls back to
        ' Constants.EmptyDateValue, mirroring FromHarvestDate.
        Return GetFilterValue(Of Date)(ViewTableName, "HarvestDate", MyBase.GetToParameterName("HarvestDate"), Torvovia.Interfaces.Constants.EmptyDateValue)
      End Get
      Set(ByVal value As DateTime)
        ' Stores a "<=" condition under the to-parameter name; an upper bound set here is read
        ' back by the getter above.
        SetFilter(ViewTableName, "HarvestDate", DbType.DateTime, value, "<=", _
                      "Harvest Date <= " & value.ToShortDateString, MyBase.GetToParameterName("HarvestDate"))
      End Set
    End Property

    ''' <summary>
    ''' The label has no space before the operator: value 5, description "Gala" and the default "="
    ''' give "Variety= Gala".
    ''' </summary>
    Public Sub SetVarietyId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" & arithOperator & " " & description, "VarietyId")
    End Sub

    ''' <summary>
    ''' The optional arithOperator is used only by the setter; the getter ignores it.
    ''' </summary>
    Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' Returns 0 when no VarietyId filter is stored, so an unset filter and a stored id of 0
        ' read the same.
        Return GetFilterValue(Of Int32)(ViewTableName, "VarietyId", 0)
      End Get
      Set(ByVal value As Int32)
        ' The description uses the raw number, so value 5 with "=" gives "Variety = 5" rather than
        ' a name.
        SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " & arithOperator & " " & Convert.ToString(value), "VarietyId")
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until mSysArgs is set; otherwise it builds a new Variety on every read and
    ''' calls FetchListForComboControl on it.
    ''' </summary>
    Public ReadOnly Property Variety_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Variety(mSysArgs).FetchListForComboControl
      End Get
    End Property

    ''' <summary>
    ''' Always returns a new list, so editing the result leaves the filter unchanged; assign the
    ''' list back through the setter to apply it.
    ''' </summary>
    Public Property VarietyIds() As List(Of Object)
      Get
        Dim aList As List(Of Object)
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "VarietyId")
        ' With no filter stored, the result is an empty list, never Nothing.
        If fp Is Nothing Then
          aList = New List(Of Object)()
        Else
          aList = New List(Of Object)()
          ' A list value is copied element by element; a single value, such as one stored through
          ' VarietyId, is wrapped so it reads as a one-element list.
          If TypeOf fp.FieldValue Is IList Then
            For Each idx As Object In CType(fp.FieldValue, IList)
              aList.Add(idx)
            Next
          Else
            aList.Add(fp.FieldValue)
          End If
        End If
        Return aList
      End Get
      Set(ByVal values As List(Of Object))
        ' Unlike SetVarietyIds, this setter passes no description and no parameter name.
        SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' values carries the ids and codes only the text; the two lists are not checked to match in
    ''' count or order.
    ''' </summary>
    Public Sub SetVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim desc As String
      ' Nothing for codes leaves the description empty.
      If codes Is Nothing Then
        desc = String.Empty
      Else
        ' Codes {"GA", "FU"} join to "GA, FU", which becomes "Variety = (GA, FU)"; an empty codes
        ' list joins to an empty string, so no "Variety = ()" is produced.
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then
          desc = "Variety = (" & desc & ")"
        End If
      End If
      SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=", desc, "VarietyId")
    End Sub

    ''' <summary>
    ''' Same pattern as SetVarietyId on the GradeId column; value 2 and description "Class 1" give
    ''' "Grade= Class 1".
    ''' </summary>
    Public Sub SetGradeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" & arithOperator & " " & description, "GradeId")
    End Sub

    Public Property GradeId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' A missing GradeId filter reads as 0.
        Return GetFilterValue(Of Int32)(ViewTableName, "GradeId", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade " & arithOperator & " " & Convert.ToString(value), "GradeId")
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing without mSysArgs; each read builds a new Grade and fetches its combo list.
    ''' </summary>
    Public ReadOnly Property Grade_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Grade(mSysArgs).FetchListForComboControl
      End Get
    End Property

    ''' <summary>
    ''' Returns a fresh copy of the stored GradeId value or values, empty when no filter exists.
    ''' </summary>
    Public Property GradeIds() As List(Of Object)
      Get
        Dim aList As List(Of Object)
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")
        If fp Is Nothing Then
          aList = New List(Of Object)()
        Else
          aList = New List(Of Object)()
          ' A single stored GradeId is wrapped as a one-item list so callers always handle a list.
          If TypeOf fp.FieldValue Is IList Then
            For Each idx As Object In CType(fp.FieldValue, IList)
              aList.Add(idx)
            Next
          Else
            aList.Add(fp.FieldValue)
          End If
        End If
        Return aList
      End Get
      Set(ByVal values As List(Of Object))
        SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' Builds "Grade = (A, B)" from codes {"A", "B"}; Nothing or empty codes leave the description
    ''' empty.
    ''' </summary>
    Public Sub SetGradeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim desc As String
      If codes Is Nothing Then
        desc = String.Empty
      Else
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then
          desc = "Grade = (" & desc & ")"
        End If
      End If
      SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", desc, "GradeId")
    End Sub

    ''' <summary>
    ''' Description is "Produce" plus the operator with no space, then the caller's text.
    ''' </summary>
    Public Sub SetProduceId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" & arithOperator & " " & description, "ProduceId")
    End Sub

    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' A missing ProduceId filter reads as 0.
        Return GetFilterValue(Of Int32)(ViewTableName, "ProduceId", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " & arithOperator & " " & Convert.ToString(value), "ProduceId")
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing without mSysArgs; otherwise fetches Produce combo rows on each read.
    ''' </summary>
    Public ReadOnly Property Produce_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New Produce(mSysArgs).FetchListForComboControl
      End Get
    End Property

    ''' <summary>
    ''' Returns a new list copied from the ProduceId filter, empty when none is stored.
    ''' </summary>
    Public Property ProduceIds() As List(Of Object)
      Get
        Dim aList As List(Of Object)
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "ProduceId")
        If fp Is Nothing Then
          aList = New List(Of Object)()
        Else
          aList = New List(Of Object)()
          If TypeOf fp.FieldValue Is IList Then
            For Each idx As Object In CType(fp.FieldValue, IList)
              aList.Add(idx)
            Next
          Else
            aList.Add(fp.FieldValue)
          End If
        End If
        Return aList
      End Get
      Set(ByVal values As List(Of Object))
        ' Stores the list under "=" with no description; SetProduceIds is the variant that
        ' supplies one.
        SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"P1"} give "Produce = (P1)"; the ids in values are not checked against the codes.
    ''' </summary>
    Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim desc As String
      If codes Is Nothing Then
        desc = String.Empty
      Else
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then
          desc = "Produce = (" & desc & ")"
        End If
      End If
      SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=", desc, "ProduceId")
    End Sub

    ''' <summary>
    ''' The label is the two-word "Handling Unit", while the column string is "HandlingUnitId".
    ''' </summary>
    Public Sub SetHandlingUnitId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
    End Sub

    Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' A missing HandlingUnitId filter reads as 0.
        Return GetFilterValue(Of Int32)(ViewTableName, "HandlingUnitId", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing without mSysArgs; otherwise builds a new HandlingUnit and fetches its combo
    ''' list.
    ''' </summary>
    Public ReadOnly Property HandlingUnit_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New HandlingUnit(mSysArgs).FetchListForComboControl
      End Get
    End Property

    ''' <summary>
    ''' Copies the stored HandlingUnitId value or values into a new list; a single value becomes one
    ''' item.
    ''' </summary>
    Public Property HandlingUnitIds() As List(Of Object)
      Get
        Dim aList As List(Of Object)
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "HandlingUnitId")
        If fp Is Nothing Then
          aList = New List(Of Object)()
        Else
          aList = New List(Of Object)()
          If TypeOf fp.FieldValue Is IList Then
            For Each idx As Object In CType(fp.FieldValue, IList)
              aList.Add(idx)
            Next
          Else
            aList.Add(fp.FieldValue)
          End If
        End If
        Return aList
      End Get
      Set(ByVal values As List(Of Object))
        ' Stores the list under "=" without a description.
        SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"Bin", "Crate"} give "Handling Unit = (Bin, Crate)"; empty or Nothing codes give an
    ''' empty description.
    ''' </summary>
    Public Sub SetHandlingUnitIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim desc As String
      If codes Is Nothing Then
        desc = String.Empty
      Else
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then
          desc = "Handling Unit = (" & desc & ")"
        End If
      End If
      SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", desc, "HandlingUnitId")
    End Sub

    ''' <summary>
    ''' Label is "Pack Type" plus the operator with no space, then the description.
    ''' </summary>
    Public Sub SetPackTypeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, "Pack Type" & arithOperator & " " & description, "PackTypeId")
    End Sub

    Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' A missing PackTypeId filter reads as 0.
        Return GetFilterValue(Of Int32)(ViewTableName, "PackTypeId", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, arithOperator, "Pack Type " & arithOperator & " " & Convert.ToString(value), "PackTypeId")
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until mSysArgs is set, then fetches PackType combo rows on each read.
    ''' </summary>
    Public ReadOnly Property PackType_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New PackType(mSysArgs).FetchListForComboControl
      End Get
    End Property

    ''' <summary>
    ''' Returns a fresh list for PackTypeId, empty when no filter exists.
    ''' </summary>
    Public Property PackTypeIds() As List(Of Object)
      Get
        Dim aList As List(Of Object)
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "PackTypeId")
        If fp Is Nothing Then
          aList = New List(Of Object)()
        Else
          aList = New List(Of Object)()
          If TypeOf fp.FieldValue Is IList Then
            For Each idx As Object In CType(fp.FieldValue, IList)
              aList.Add(idx)
            Next
          Else
            aList.Add(fp.FieldValue)
          End If
        End If
        Return aList
      End Get
      Set(ByVal values As List(Of Object))
        ' Stores the list under "=" without a description.
        SetFilter(ViewTableName, "PackTypeId", DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"10kg"} give "Pack Type = (10kg)".
    ''' </summary>
    Public Sub SetPackTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim desc As String
      If codes Is Nothing Then
        desc = String.Empty
      Else
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then
          desc = "Pack Type = (" & desc & ")"
        End If
      End If
      SetFilter(ViewTableName, "PackTypeId", DbType.Int32, values, "=", desc, "PackTypeId")
    End Sub

    ''' <summary>
    ''' Label is "Product Size" plus the operator with no space, then the description.
    ''' </summary>
    Public Sub SetProductSizeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
    End Sub

    Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' A missing ProductSizeId filter reads as 0.
        Return GetFilterValue(Of Int32)(ViewTableName, "ProductSizeId", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until mSysArgs is set; otherwise fetches ProductSize combo rows on each
    ''' read.
    ''' </summary>
    Public ReadOnly Property ProductSize_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New ProductSize(mSysArgs).FetchListForComboControl
      End Get
    End Property

    ''' <summary>
    ''' Returns a fresh list for ProductSizeId; a single stored value becomes one item.
    ''' </summary>
    Public Property ProductSizeIds() As List(Of Object)
      Get
        Dim aList As List(Of Object)
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "ProductSizeId")
        If fp Is Nothing Then
          aList = New List(Of Object)()
        Else
          aList = New List(Of Object)()
          If TypeOf fp.FieldValue Is IList Then
            For Each idx As Object In CType(fp.FieldValue, IList)
              aList.Add(idx)
            Next
          Else
            aList.Add(fp.FieldValue)
          End If
        End If
        Return aList
      End Get
      Set(ByVal values As List(Of Object))
        ' Stores the list under "=" without a description.
        SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"S", "M"} give "Product Size = (S, M)".
    ''' </summary>
    Public Sub SetProductSizeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim desc As String
      If codes Is Nothing Then
        desc = String.Empty
      Else
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then
          desc = "Product Size = (" & desc & ")"
        End If
      End If
      SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", desc, "ProductSizeId")
    End Sub

    ''' <summary>
    ''' Label is "Picking Method" plus the operator with no space, then the description.
    ''' </summary>
    Public Sub SetPickingMethodId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method" & arithOperator & " " & description, "PickingMethodId")
    End Sub

    Public Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' A missing PickingMethodId filter reads as 0.
        Return GetFilterValue(Of Int32)(ViewTableName, "PickingMethodId", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method " & arithOperator & " " & Convert.ToString(value), "PickingMethodId")
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until mSysArgs is set; otherwise fetches PickingMethod combo rows on each
    ''' read.
    ''' </summary>
    Public ReadOnly Property PickingMethod_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New PickingMethod(mSysArgs).FetchListForComboControl
      End Get
    End Property

    ''' <summary>
    ''' Returns a fresh list for PickingMethodId, empty when no filter exists.
    ''' </summary>
    Public Property PickingMethodIds() As List(Of Object)
      Get
        Dim aList As List(Of Object)
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "PickingMethodId")
        If fp Is Nothing Then
          aList = New List(Of Object)()
        Else
          aList = New List(Of Object)()
          If TypeOf fp.FieldValue Is IList Then
            For Each idx As Object In CType(fp.FieldValue, IList)
              aList.Add(idx)
            Next
          Else
            aList.Add(fp.FieldValue)
          End If
        End If
        Return aList
      End Get
      Set(ByVal values As List(Of Object))
        ' Stores the list under "=" without a description.
        SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"Hand"} give "Picking Method = (Hand)"; empty codes leave the description empty.
    ''' </summary>
    Public Sub SetPickingMethodIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim desc As String
      If codes Is Nothing Then
        desc = String.Empty
      Else
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then
          desc = "Picking Method = (" & desc & ")"
        End If
      End If
      SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, values, "=", desc, "PickingMethodId")
    End Sub

    ''' <summary>
    ''' The label uses the spelling "Product Colour", matching the column string "ProductColourId".
    ''' </summary>
    Public Sub SetProductColourId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour" & arithOperator & " " & description, "ProductColourId")
    End Sub

    Public Property ProductColourId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' A missing ProductColourId filter reads as 0.
        Return GetFilterValue(Of Int32)(ViewTableName, "ProductColourId", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour " & arithOperator & " " & Convert.ToString(value), "ProductColourId")
      End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until mSysArgs is set; otherwise fetches ProductColour combo rows on each
    ''' read.
    ''' </summary>
    Public ReadOnly Property ProductColour_DataSource() As DataTable
      Get
        If mSysArgs Is Nothing Then Return Nothing
        Return New ProductColour(mSysArgs).FetchListForComboControl
      End Get
    End Property

    ''' <summary>
    ''' Returns a fresh list for ProductColourId; a single stored value becomes one item.
    ''' </summary>
    Public Property ProductColourIds() As List(Of Object)
      Get
        Dim aList As List(Of Object)
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "ProductColourId")
        If fp Is Nothing Then
          aList = New List(Of Object)()
        Else
          aList = New List(Of Object)()
          If TypeOf fp.FieldValue Is IList Then
            For Each idx As Object In CType(fp.FieldValue, IList)
              aList.Add(idx)
            Next
          Else
            aList.Add(fp.FieldValue)
          End If
        End If
        Return aList
      End Get
      Set(ByVal values As List(Of Object))
        ' Stores the list under "=" without a description.
        SetFilter(ViewTableName, "ProductColourId", DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"Red", "Green"} give "Product Colour = (Red, Green)".
    ''' </summary>
    Public Sub SetProductColourIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim desc As String
      If codes Is Nothing Then
        desc = String.Empty
      Else
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then
          desc = "Product Colour = (" & desc & ")"
        End If
      End If
      SetFilter(ViewTableName, "ProductColourId", DbType.Int32, values, "=", desc, "ProductColourId")
    End Sub

    ''' <summary>
    ''' The column string is "BrandID" with a capital D, unlike the member name; every Brand member
    ''' here uses that spelling, and other code that addresses this filter must too.
    ''' </summary>
    Public Sub SetBrandId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
    End Sub

    Public Property BrandId(Optional ByVal arithOperator As String = "=") As Int32
      Get
        ' A missing BrandID filter reads as 0.
        Return GetFilterValue(Of Int32)(ViewTableName, "BrandID", 0)
      End Get
      Set(ByVal value As Int32)
        SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand " & arithOperator & " " & Convert.ToString(value), "BrandID")
      End Set
    End Property

    ''' <summary>
    ''' Unlike the other _DataSource properties, this one returns IEnumerable(Of Object), not a
    ''' DataTable, so binding code must accept both kinds.
    ''' </summary>
    Public ReadOnly Property Brand_DataSource() As IEnumerable(Of Object)
      Get
        Dim aBrand As Torvovia.Core.BaseDapperBusinessObject(Of Int32, BrandModel)
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' The Brand object is built with mSysArgs and Nothing as its second argument, and is
          ' used through its BaseDapperBusinessObject(Of Int32, BrandModel) type.
          aBrand = New DorleZa.DapperObjects.BusinessObjects.Brand(mSysArgs, Nothing)
          Return aBrand.FetchListForComboControl
        End If
      End Get
    End Property

    ''' <summary>
    ''' Returns a fresh list copied from the BrandID filter, empty when none is stored.
    ''' </summary>
    Public Property BrandIds() As List(Of Object)
      Get
        Dim aList As List(Of Object)
        Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "BrandID")
        If fp Is Nothing Then
          aList = New List(Of Object)()
        Else
          aList = New List(Of Object)()
          If TypeOf fp.FieldValue Is IList Then
            For Each idx As Object In CType(fp.FieldValue, IList)
              aList.Add(idx)
            Next
          Else
            aList.Add(fp.FieldValue)
          End If
        End If
        Return aList
      End Get
      Set(ByVal values As List(Of Object))
        ' Stores the list under "=" without a description.
        SetFilter(ViewTableName, "BrandID", DbType.Int32, values, "=")
      End Set
    End Property

    ''' <summary>
    ''' Codes {"Acme"} give "Brand = (Acme)"; Nothing or empty codes give an empty description.
    ''' </summary>
    Public Sub SetBrandIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
      Dim desc As String
      If codes Is Nothing Then
        desc = String.Empty
      Else
        desc = String.Join(", ", codes)
        If Len(desc) > 0 Then
          desc = "Brand = (" & desc & ")"
        End If
      End If
      SetFilter(ViewTableName, "BrandID", DbType.Int32, values, "=", desc, "BrandID")
    End Sub

    ''' <summary>
    ''' Stores a Decimal condition; with "&gt;=", value 12.5 and description "12.5" the label is
    ''' "Spec Weight&gt;= 12.5".
    ''' </summary>
    Public Sub SetSpecWeight(ByVal value As Decimal, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "SpecWeight", DbType.Decimal, value, arithOperator, "Spec Weight" & arithOperator & " " & description, "SpecWeight")
    End Sub

    Public Property SpecWeight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' A missing SpecWeight filter reads as 0D, the same as a stored weight of zero.
        Return GetFilterValue(Of Decimal)(ViewTableName, "SpecWeight", 0D)
      End Get
      Set(ByVal value As Decimal)
        ' Convert.ToString uses the current culture, so 12.5 may appear as "12,5" in the
        ' description.
        SetFilter(ViewTableName, "SpecWeight", DbType.Decimal, value, arithOperator, "Spec Weight " & arithOperator & " " & Convert.ToString(value), "SpecWeight")
      End Set
    End Property

    ''' <summary>
    ''' OrderedQuantity has a setter only, with no matching getter; it is stored as a Double, and
    ''' value 100 with "&gt;" and description "100" gives "Ordered Quantity&gt; 100".
    ''' </summary>
    Public Sub SetOrderedQuantity(ByVal value As Double, ByVal description As String, Optional ByVal arithOperator As String = "=")
      SetFilter(ViewTableName, "OrderedQuantity", DbType.Double, value, arithOperator, "Ordered Quantity" & arithOperator & " " & description, "OrderedQuantity")
    End Sub

  End Class

End Class
