' Holds the pallet report's filter criteria as typed properties and setter methods, and each
' setter records one filter on the view named by ViewTableName through SetFilter, or
' SetYesNoAnyStateFilter for the bin flag. It records a field name, a DbType, a value, an operator
' and readable report text. Fields come in families: an integer id with a single-value setter and
' property, a _DataSource table for picking values, a list property with a SetXIds method for
' multi-selection, and string code and description filters. Single-value and list members of a
' family pass the same field name, so the list getter reads back whatever parameter is stored
' under that name.
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports DorleZa.Models

Partial Public Class ReportDataFactory
  Implements Torvovia.Core.IReportDataFactory

#Region " PalletReportCriteriaArguments"

#Region " Looping ~ #Regions are used to block out code sections that are being repeated many, many times."

  ' Define the View Table for this Filters Class
  Partial Public Class PalletReportCriteriaArguments
    Inherits Torvovia.Core.FilterArguments

    ''' <summary>
    ''' The report text of a filter: the label, the operator and the value, as in "Pallet Type= 5".
    ''' </summary>
    Private Shared Function GenerateFilterDescription(ByVal displayName As String, ByVal arithOperator As String, ByVal value As Object) As String
      ' Convert.ToString turns Nothing into an empty string and an enum into its member name, so a
      ' cleared value gives "Product Code= " rather than an error. There is no space before the
      ' operator: "Product Code", "<>" and "AB12" give "Product Code<> AB12".
      Return displayName & arithOperator & " " & Convert.ToString(value)
    End Function

    ''' <summary>
    ''' Records the pack-status ids as one list-valued filter with "=" and an empty description, so
    ''' unlike the SetXIds methods below it gives the report no readable text for this filter. No
    ''' getter for PackStatusID is defined here.
    ''' </summary>
    Public Sub SetPackStatusIds(values As List(Of Object))
      Dim description As String = String.Empty
      Me.SetFilter(ViewTableName, "PackStatusID", DbType.Int32, values, "=",
                   description, "PackStatusID")
    End Sub

    ''' <summary>
    ''' The caller supplies the shown text instead of the raw id: SetPalletTypeId(5, "Bins",
    ''' "&lt;&gt;") filters on 5 but describes it as "Pallet Type&lt;&gt; Bins". Every SetXId,
    ''' SetXCode and SetXDescription method below follows this pattern with its own label.
    ''' </summary>
    Public Sub SetPalletTypeId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      ' The final argument repeats the field name. The list property setters omit both it and the
      ' description.
      Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator,
                   "Pallet Type" & arithOperator & " " & description,
                   "PalletTypeID")
    End Sub
    ''' <summary>
    ''' The getter ignores arithOperator, so reading back does not show which operator was set.
    ''' The setter builds its text from the raw id through
    ''' GenerateFilterDescription. SetPalletTypeId uses the caller's
    ''' description.
    ''' </summary>
    Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "PalletTypeID", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator,
                           GenerateFilterDescription("Pallet Type", arithOperator, value),
                           "PalletTypeID")
      End Set
    End Property

    Public ReadOnly Property PalletType_DataSource As DataTable
      Get
        ' Returns Nothing until mSysArgs is assigned, so a picker bound to this table must cope
        ' with a null source.
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' Otherwise the rows come from GetDataTableGroupedByFieldName over the same view,
          ' passing the PalletTypeID field and the "Pallet Type" name. The other _DataSource
          ' properties below differ only in those two arguments.
          Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PalletTypeID", "Pallet Type")
        End If
      End Get
    End Property
    ''' <summary>
    ''' Multi-select view of the PalletTypeID filter, which shares its field name with PalletTypeId
    ''' and SetPalletTypeId.
    ''' </summary>
    Public Property PalletTypeIds As List(Of Object)
      Get
        ' Looks the parameter up by field name alone, without ViewTableName, using the same name
        ' the single-value setters pass.
        Dim item As Torvovia.Core.FilterParameter = Me.GetFilterParameter("PalletTypeID")
        ' With no filter stored it returns an empty list rather than Nothing, so callers can
        ' iterate without a null check.
        If item Is Nothing Then
          Return New List(Of Object)
        Else
          ' The result is always a new list, so adding to or removing from it changes nothing
          ' until it is assigned back through the setter.
          Dim values As New List(Of Object)
          ' The stored value may be a list (from SetPalletTypeIds or this property's setter) or
          ' one scalar (from SetPalletTypeId or PalletTypeId). A stored 5 reads back as {5}, and a
          ' stored {3, 7} as a fresh {3, 7}.
          If TypeOf item.FieldValue Is IList Then
            For Each value As Object In CType(item.FieldValue, IList)
              values.Add(value)
            Next
          Else
            ' A stored Nothing is not an IList, so it comes back as a one-element list holding
            ' Nothing. A string is not an IList either and lands here as one item.
            values.Add(item.FieldValue)
          End If
          Return values

        End If
      End Get
      Set(value As List(Of Object))
        ' No description is passed, unlike SetPalletTypeIds, which is the member to use when the
        ' report text should list the chosen codes.
        Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' Only values drive the query and only codes drive the text; the two lists are not checked
    ''' against each other, so their counts may differ.
    ''' </summary>
    Public Sub SetPalletTypeIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        ' String.Join calls ToString on each code and joins a Nothing entry as empty: {"P1", "P2"}
        ' gives "P1, P2", and {"P1", Nothing} gives "P1, ".
        description = String.Join(", ", codes)
        ' An empty codes list joins to "", so the description stays empty instead of "Pallet Type
        ' = ()". Note the spaces around "=" here, unlike the single-value text "Pallet Type= ".
        If Len(description) > 0 Then
          description = "Pallet Type = (" & description & ")"
        End If
      Else
        ' Nothing for codes is allowed and yields an empty description, while the values are still
        ' applied.
        description = String.Empty
      End If
      Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, values, "=",
                   description, "PalletTypeID")
    End Sub

    Public Sub SetPalletTypeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' The code travels as DbType.String, while the description is the caller's text, not the
      ' code itself.
      Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator,
                   "Pallet Type Code" & arithOperator & " " & description,
                   "PalletTypeCode")
    End Sub
    ''' <summary>
    ''' Setting this to Nothing still records a filter, described as "Pallet Type Code= ". As with
    ''' PalletTypeId, the getter ignores the operator argument.
    ''' </summary>
    Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PalletTypeCode", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator,
                           GenerateFilterDescription("Pallet Type Code", arithOperator, value),
                           "PalletTypeCode")
      End Set
    End Property
    Public Sub SetPalletTypeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' Same shape as SetPalletTypeCode, but it targets the PalletTypeDescription field.
      Me.SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator,
                   "Pallet Type Description" & arithOperator & " " & description,
                   "PalletTypeDescription")
    End Sub
    ''' <summary>
    ''' Writing uses GenerateFilterDescription, so the raw string appears in the text: "Crate" with
    ''' "=" reads "Pallet Type Description= Crate".
    ''' </summary>
    Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "PalletTypeDescription", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator,
                           GenerateFilterDescription("Pallet Type Description", arithOperator, value),
                           "PalletTypeDescription")
      End Set
    End Property
    ''' <summary>
    ''' A tri-state criterion stored through SetYesNoAnyStateFilter, which receives no DbType and no
    ''' trailing field-name argument.
    ''' </summary>
    Public Property IsBinPalletType(Optional ByVal arithOperator As String = "=") As YesNoAnyState
      Get
        Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "IsBinPalletType", Nothing)
      End Get
      Set
        ' The description uses Convert.ToString of the enum value, so it shows the member's name
        ' after "Is Bin Pallet Type" and the operator.
        Me.SetYesNoAnyStateFilter(ViewTableName, "IsBinPalletType", value, arithOperator,
                                        GenerateFilterDescription("Is Bin Pallet Type", arithOperator, value))
      End Set
    End Property

    ''' <summary>
    ''' Facility family: same pattern as the pallet-type members, keyed on the FacilityId field with
    ''' the label "Facility".
    ''' </summary>
    Public Sub SetFacilityId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator,
                   "Facility" & arithOperator & " " & description,
                   "FacilityId")
    End Sub
    ''' <summary>
    ''' The getter reads the FacilityId filter regardless of the operator passed, and the setter
    ''' describes the raw id, e.g. 12 gives "Facility= 12".
    ''' </summary>
    Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "FacilityId", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, arithOperator,
                           GenerateFilterDescription("Facility", arithOperator, value),
                           "FacilityId")
      End Set
    End Property

    Public ReadOnly Property Facility_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' Groups the view by FacilityId with the "Facility" name, or returns Nothing when
          ' mSysArgs is not set.
          Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "FacilityId", "Facility")
        End If
      End Get
    End Property
    ''' <summary>
    ''' Reads the FacilityId parameter as a new list: a single stored id becomes a one-item list,
    ''' and a missing filter becomes an empty list.
    ''' </summary>
    Public Property FacilityIds As List(Of Object)
      Get
        Dim item As Torvovia.Core.FilterParameter = Me.GetFilterParameter("FacilityId")
        If item Is Nothing Then
          Return New List(Of Object)
        Else
          Dim values As New List(Of Object)
          If TypeOf item.FieldValue Is IList Then
            For Each value As Object In CType(item.FieldValue, IList)
              values.Add(value)
            Next
          Else
            values.Add(item.FieldValue)
          End If
          Return values

        End If
      End Get
      Set(value As List(Of Object))
        Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' codes {"F1", "F2"} give "Facility = (F1, F2)"; empty or Nothing codes give an empty
    ''' description.
    ''' </summary>
    Public Sub SetFacilityIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Facility = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      Me.SetFilter(ViewTableName, "FacilityId", DbType.Int32, values, "=",
                   description, "FacilityId")
    End Sub
    ''' <summary>
    ''' Filters on PackedAtFacilityId, a field separate from FacilityId, so the facility and the
    ''' packed-at facility can be restricted independently. Only list members exist for this field
    ''' here.
    ''' </summary>
    Public Property PackedFacilityIds As List(Of Object)
      Get
        Dim item As Torvovia.Core.FilterParameter = Me.GetFilterParameter("PackedAtFacilityId")
        If item Is Nothing Then
          Return New List(Of Object)
        Else
          Dim values As New List(Of Object)
          If TypeOf item.FieldValue Is IList Then
            For Each value As Object In CType(item.FieldValue, IList)
              values.Add(value)
            Next
          Else
            values.Add(item.FieldValue)
          End If
          Return values

        End If
      End Get
      Set(value As List(Of Object))
        Me.SetFilter(ViewTableName, "PackedAtFacilityId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' codes {"F1"} give "Packed At Facility = (F1)"; the label differs from the one SetFacilityIds
    ''' uses.
    ''' </summary>
    Public Sub SetPackedFacilityIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Packed At Facility = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      Me.SetFilter(ViewTableName, "PackedAtFacilityId", DbType.Int32, values, "=",
                   description, "PackedAtFacilityId")
    End Sub

    Public Sub SetFacilityCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' A string filter on FacilityCode; the caller's description follows "Facility Code" and the
      ' operator.
      Me.SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator,
                   "Facility Code" & arithOperator & " " & description,
                   "FacilityCode")
    End Sub
    Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "FacilityCode", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "FacilityCode", DbType.String, value, arithOperator,
                           GenerateFilterDescription("Facility Code", arithOperator, value),
                           "FacilityCode")
      End Set
    End Property
    Public Sub SetFacilityDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' A string filter on FacilityDescription, described as "Facility Description" plus the
      ' operator and the caller's text.
      Me.SetFilter(ViewTableName, "FacilityDescription", DbType.String, value, arithOperator,
                   "Facility Description" & arithOperator & " " & description,
                   "FacilityDescription")
    End Sub
    Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "FacilityDescription", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "FacilityDescription", DbType.String, value, arithOperator,
                           GenerateFilterDescription("Facility Description", arithOperator, value),
                           "FacilityDescription")
      End Set
    End Property

    ''' <summary>
    ''' Product family: same pattern as pallet type, keyed on the ProductId field with the label
    ''' "Product".
    ''' </summary>
    Public Sub SetProductId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator,
                   "Product" & arithOperator & " " & description,
                   "ProductId")
    End Sub
    ''' <summary>
    ''' Writing 40 with "&lt;&gt;" records ProductId &lt;&gt; 40, described as "Product&lt;&gt; 40".
    ''' Reading returns the stored value whatever operator is passed.
    ''' </summary>
    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "ProductId", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, arithOperator,
                           GenerateFilterDescription("Product", arithOperator, value),
                           "ProductId")
      End Set
    End Property

    Public ReadOnly Property Product_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' Returns Nothing before mSysArgs is set, otherwise the view grouped by ProductId with
          ' the "Product" name.
          Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "ProductId", "Product")
        End If
      End Get
    End Property
    ''' <summary>
    ''' Returns a copy of the ProductId parameter's value or values, empty when no filter exists.
    ''' </summary>
    Public Property ProductIds As List(Of Object)
      Get
        Dim item As Torvovia.Core.FilterParameter = Me.GetFilterParameter("ProductId")
        If item Is Nothing Then
          Return New List(Of Object)
        Else
          Dim values As New List(Of Object)
          If TypeOf item.FieldValue Is IList Then
            For Each value As Object In CType(item.FieldValue, IList)
              values.Add(value)
            Next
          Else
            values.Add(item.FieldValue)
          End If
          Return values

        End If
      End Get
      Set(value As List(Of Object))
        Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' The values list becomes the ProductId filter with "="; the codes only build text such as
    ''' "Product = (A1, B2)".
    ''' </summary>
    Public Sub SetProductIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Product = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      Me.SetFilter(ViewTableName, "ProductId", DbType.Int32, values, "=",
                   description, "ProductId")
    End Sub

    Public Sub SetProductCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' A string filter on ProductCode; the shown text is the caller's description, not the code.
      Me.SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator,
                   "Product Code" & arithOperator & " " & description,
                   "ProductCode")
    End Sub
    Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ProductCode", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "ProductCode", DbType.String, value, arithOperator,
                           GenerateFilterDescription("Product Code", arithOperator, value),
                           "ProductCode")
      End Set
    End Property
    Public Sub SetProductDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' A string filter on ProductDescription, with the same description format as SetProductCode.
      Me.SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator,
                   "Product Description" & arithOperator & " " & description,
                   "ProductDescription")
    End Sub
    Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "ProductDescription", Nothing)
      End Get
      Set
        ' A Nothing value gives the text "Product Description= " through
        ' GenerateFilterDescription.
        Me.SetFilter(ViewTableName, "ProductDescription", DbType.String, value, arithOperator,
                           GenerateFilterDescription("Product Description", arithOperator, value),
                           "ProductDescription")
      End Set
    End Property

    ''' <summary>
    ''' Variety family: same pattern, keyed on the VarietyId field with the label "Variety".
    ''' </summary>
    Public Sub SetVarietyId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator,
                   "Variety" & arithOperator & " " & description,
                   "VarietyId")
    End Sub
    ''' <summary>
    ''' Reads and writes the VarietyId filter; the operator only affects writing.
    ''' </summary>
    Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator,
                           GenerateFilterDescription("Variety", arithOperator, value),
                           "VarietyId")
      End Set
    End Property

    Public ReadOnly Property Variety_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' Returns Nothing before mSysArgs is set, otherwise the view grouped by VarietyId with
          ' the "Variety" name.
          Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "VarietyId", "Variety")
        End If
      End Get
    End Property
    ''' <summary>
    ''' A single stored VarietyId reads back as a one-item list; a stored list is copied item by
    ''' item.
    ''' </summary>
    Public Property VarietyIds As List(Of Object)
      Get
        Dim item As Torvovia.Core.FilterParameter = Me.GetFilterParameter("VarietyId")
        If item Is Nothing Then
          Return New List(Of Object)
        Else
          Dim values As New List(Of Object)
          If TypeOf item.FieldValue Is IList Then
            For Each value As Object In CType(item.FieldValue, IList)
              values.Add(value)
            Next
          Else
            values.Add(item.FieldValue)
          End If
          Return values

        End If
      End Get
      Set(value As List(Of Object))
        Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' codes {"V1", "V2"} give "Variety = (V1, V2)"; empty or Nothing codes leave the text empty.
    ''' </summary>
    Public Sub SetVarietyIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Variety = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      Me.SetFilter(ViewTableName, "VarietyId", DbType.Int32, values, "=",
                   description, "VarietyId")
    End Sub

    Public Sub SetVarietyCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' A string filter on VarietyCode, described with the caller's text.
      Me.SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator,
                   "Variety Code" & arithOperator & " " & description,
                   "VarietyCode")
    End Sub
    Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "VarietyCode", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator,
                           GenerateFilterDescription("Variety Code", arithOperator, value),
                           "VarietyCode")
      End Set
    End Property
    Public Sub SetVarietyDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' A string filter on VarietyDescription, described with the caller's text.
      Me.SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator,
                   "Variety Description" & arithOperator & " " & description,
                   "VarietyDescription")
    End Sub
    Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "VarietyDescription", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator,
                           GenerateFilterDescription("Variety Description", arithOperator, value),
                           "VarietyDescription")
      End Set
    End Property

    ''' <summary>
    ''' Grade family: same pattern, keyed on the GradeId field with the label "Grade".
    ''' </summary>
    Public Sub SetGradeId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator,
                   "Grade" & arithOperator & " " & description,
                   "GradeId")
    End Sub
    ''' <summary>
    ''' Writing 3 with "&gt;=" records GradeId &gt;= 3, described as "Grade&gt;= 3".
    ''' </summary>
    Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "GradeId", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator,
                           GenerateFilterDescription("Grade", arithOperator, value),
                           "GradeId")
      End Set
    End Property

    Public ReadOnly Property Grade_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' Returns Nothing before mSysArgs is set, otherwise the view grouped by GradeId with the
          ' "Grade" name.
          Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "GradeId", "Grade")
        End If
      End Get
    End Property
    ''' <summary>
    ''' Returns a new list built from the GradeId parameter, empty when none is stored.
    ''' </summary>
    Public Property GradeIds As List(Of Object)
      Get
        Dim item As Torvovia.Core.FilterParameter = Me.GetFilterParameter("GradeId")
        If item Is Nothing Then
          Return New List(Of Object)
        Else
          Dim values As New List(Of Object)
          If TypeOf item.FieldValue Is IList Then
            For Each value As Object In CType(item.FieldValue, IList)
              values.Add(value)
            Next
          Else
            values.Add(item.FieldValue)
          End If
          Return values

        End If
      End Get
      Set(value As List(Of Object))
        Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' codes {"G1"} give "Grade = (G1)"; only the values list reaches the query.
    ''' </summary>
    Public Sub SetGradeIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Grade = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      Me.SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=",
                   description, "GradeId")
    End Sub

    Public Sub SetGradeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' A string filter on GradeCode, described with the caller's text.
      Me.SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator,
                   "Grade Code" & arithOperator & " " & description,
                   "GradeCode")
    End Sub
    Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "GradeCode", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator,
                           GenerateFilterDescription("Grade Code", arithOperator, value),
                           "GradeCode")
      End Set
    End Property
    Public Sub SetGradeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' A string filter on GradeDescription, described with the caller's text.
      Me.SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator,
                   "Grade Description" & arithOperator & " " & description,
                   "GradeDescription")
    End Sub
    Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(ViewTableName, "GradeDescription", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator,
                           GenerateFilterDescription("Grade Description", arithOperator, value),
                           "GradeDescription")
      End Set
    End Property

    ''' <summary>
    ''' Produce family: same pattern, keyed on the ProduceId field with the label "Produce".
    ''' </summary>
    Public Sub SetProduceId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
      Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator,
                   "Produce" & arithOperator & " " & description,
                   "ProduceId")
    End Sub
    ''' <summary>
    ''' Reads and writes the ProduceId filter, with report text built from the raw id.
    ''' </summary>
    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", Nothing)
      End Get
      Set
        Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator,
                           GenerateFilterDescription("Produce", arithOperator, value),
                           "ProduceId")
      End Set
    End Property

    Public ReadOnly Property Produce_DataSource As DataTable
      Get
        If mSysArgs Is Nothing Then
          Return Nothing
        Else
          ' Returns Nothing before mSysArgs is set, otherwise the view grouped by ProduceId with
          ' the "Produce" name.
          Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "ProduceId", "Produce")
        End If
      End Get
    End Property
    ''' <summary>
    ''' Returns a copy of the ProduceId parameter's value or values, empty when no filter exists.
    ''' </summary>
    Public Property ProduceIds As List(Of Object)
      Get
        Dim item As Torvovia.Core.FilterParameter = Me.GetFilterParameter("ProduceId")
        If item Is Nothing Then
          Return New List(Of Object)
        Else
          Dim values As New List(Of Object)
          If TypeOf item.FieldValue Is IList Then
            For Each value As Object In CType(item.FieldValue, IList)
              values.Add(value)
            Next
          Else
            values.Add(item.FieldValue)
          End If
          Return values

        End If
      End Get
      Set(value As List(Of Object))
        Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, "=")
      End Set
    End Property
    ''' <summary>
    ''' codes {"P1", "P2"} give "Produce = (P1, P2)"; empty or Nothing codes give an empty
    ''' description.
    ''' </summary>
    Public Sub SetProduceIds(values As List(Of Object), codes As List(Of Object))
      Dim description As String
      If codes IsNot Nothing Then
        description = String.Join(", ", codes)
        If Len(description) > 0 Then
          description = "Produce = (" & description & ")"
        End If
      Else
        description = String.Empty
      End If
      Me.SetFilter(ViewTableName, "ProduceId", DbType.Int32, values, "=",
                   description, "ProduceId")
    End Sub

    Public Sub SetProduceCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
      ' A string filter on ProduceCode, with the caller's text after "Produce Code" and the
      ' operator.
      Me.SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator,
                   "Produce Code" & arithOperator & " " & description,
                   "ProduceCode")
    End Sub
    ''' <summary>
    ''' SetProduceCode also sets a produce code filter.
    ''' </summary>
    Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Reads the ProduceCode filter; the operator argument plays no part in reading.
        Return GetFilterValue(Of String)(ViewTableName, "ProduceCode", Nothing)
      End Get
      Set(value As String)
          ' Builds its text inline instead of with GenerateFilterDescription, with a space before
          ' the operator: "AP" with "=" reads "Produce Code = AP", where PalletTypeCode would read
          ' "Pallet Type Code= AP". Convert.ToString still turns Nothing into an empty string.
          SetFilter(ViewTableName, "ProduceCode", DbType.String, value, arithOperator, "Produce Code " & arithOperator & " " & Convert.ToString(value), "ProduceCode")
      End Set
    End Property

  End Class

#End Region

#End Region

End Class
