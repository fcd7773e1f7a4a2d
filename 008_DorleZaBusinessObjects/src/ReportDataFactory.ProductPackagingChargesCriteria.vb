' Builds the filter criteria for a product packaging charges schedule report by recording
' conditions against the columns of the view named by ViewTableName, using the SetFilter,
' GetFilterParameter and GetFilterValue helpers of FilterArguments. Each dimension (grade,
' produce, handling unit, pack type, product size, product group, order variety) is reached
' through the same small set of members. Set methods store a value with display text the caller
' supplies, and properties build that text from the value itself. List properties handle
' multi-select id filters, and DataSource properties load choices for combo controls. The
' single-value and list members of a dimension share one field key, and the list getters accept
' either a list or a single stored value.
Imports System.Data
Imports DorleZa.Interfaces
Imports Torvovia.Core

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class ProductPackagingChargesScheduleCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' Use this property to be certain you are always reading an array of ParameterValues.
        ''' </summary>
        Property GradeIds As List(Of Object)
            Get
                ' Looks up the stored filter for GradeId; the GradeIds setter and SetGradeIds both
                ' write this key, so the value found may be a list or a single object.
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName, "GradeId")
                ' With no grade filter set, callers get an empty list rather than Nothing, so they
                ' can iterate or check Count without a null test.
                If fp Is Nothing Then Return New List(Of Object)
                ' A fresh list is built on every read, so editing the returned list does not
                ' change the filter; assign the edited list back through the setter.
                Dim colValues As New List(Of Object)
                ' A list value is copied element by element; any other value, including Nothing,
                ' falls to the Else branch because TypeOf Nothing Is IList is False.
                If TypeOf fp.FieldValue Is IList Then
                    For Each FieldValue As Object In CType(fp.FieldValue, IList)
                        colValues.Add(FieldValue)
                    Next
                Else
                    ' A single stored value is wrapped, so a stored 5 yields the one-item list
                    ' {5}; a filter whose value is Nothing yields a list holding one Nothing
                    ' entry, not an empty list.
                    colValues.Add(fp.FieldValue)
                End If
                Return colValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Stores the whole list as the value under DbType.Int32 with "=" and passes no
                ' description, unlike SetGradeIds, which also records readable text.
                SetFilter(ViewTableName, "GradeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores a multi-value grade filter together with a description built from the codes;
        ''' values and codes are never compared, so keeping their count and order aligned is up to
        ''' the caller.
        ''' </summary>
        Public Sub SetGradeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            ' A Nothing codes list gives an empty description; otherwise the codes are joined with
            ' ", ", so {"A", "B"} becomes "A, B". An empty list also joins to an empty string.
            Dim description As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' Only a non-empty join is wrapped, so {"A", "B"} gives "Grade = (A, B)" while no
            ' codes leave the description empty instead of "Grade = ()".
            If Len(description) > 0 Then description = String.Concat("Grade = (", description, ")")
            ' The trailing argument repeats the field key; each call in this class that supplies
            ' it passes the same name as its second argument.
            SetFilter(ViewTableName, "GradeId", DbType.Int32, values, "=", description, "GradeId")
        End Sub

        ''' <summary>
        ''' The caller supplies both the value and the text shown for it. The operator follows the
        ''' label with no space, so "G1", "Grade One" and "&gt;=" give "Grade Code&gt;= Grade One".
        ''' </summary>
        Public Sub SetGradeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "GradeCode", DbType.String, value, arithOperator,
                String.Concat("Grade Code", arithOperator, " ", description),
                "GradeCode")
        End Sub

        ''' <summary>
        ''' The optional operator only affects the setter; the getter reads the GradeCode value
        ''' whichever operator is passed.
        ''' </summary>
        Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the value as a String, with String.Empty supplied as the default argument.
                Return GetFilterValue(Of String)(ViewTableName,
                    "GradeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Builds the description from the value itself, so setting GradeCode(">=") to "G1"
                ' produces "Grade Code >= G1". Convert.ToString of a Nothing string returns
                ' Nothing, which String.Concat treats as empty, leaving "Grade Code >= ".
                SetFilter(ViewTableName,
                    "GradeCode", DbType.String, value, arithOperator,
                    String.Concat("Grade Code ", arithOperator, " ", Convert.ToString(value)),
                    "GradeCode")
            End Set
        End Property

        ''' <summary>
        ''' Same shape as SetGradeCode but for the GradeDescription column; the label and operator
        ''' are joined with no space before the caller's text.
        ''' </summary>
        Public Sub SetGradeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "GradeDescription", DbType.String, value, arithOperator,
                String.Concat("Grade Description", arithOperator, " ", description),
                "GradeDescription")
        End Sub

        ''' <summary>
        ''' As with GradeCode, the operator argument plays no part when reading.
        ''' </summary>
        Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName,
                    "GradeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' With "=" and "Fancy" this builds the description "Grade Description = Fancy".
                SetFilter(ViewTableName,
                    "GradeDescription", DbType.String, value, arithOperator,
                    String.Concat("Grade Description ", arithOperator, " ", Convert.ToString(value)),
                    "GradeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Stores one produce id with the caller's display text, so 12, "Apples" and "=" give
        ''' "Produce= Apples". It shares the ProduceId key with ProduceIds and SetProduceIds.
        ''' </summary>
        Public Sub SetProduceId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "ProduceId", DbType.Int32, value, arithOperator,
                String.Concat("Produce", arithOperator, " ", description),
                "ProduceId")
        End Sub

        ''' <summary>
        ''' Integer counterpart of the code properties: the getter reads ProduceId as Int32 with 0
        ''' as the default argument, and the operator is used only when writing.
        ''' </summary>
        Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' A stored 0 and an unset filter may both come back as 0 here; use ProduceIds to
                ' tell them apart by its empty list.
                Return GetFilterValue(Of Int32)(ViewTableName,
                    "ProduceId", 0)
            End Get
            Set(ByVal value As Int32)
                ' The id itself becomes the description, so 12 with "<>" gives "Produce <> 12",
                ' because Convert.ToString renders the Int32 as its digits.
                SetFilter(ViewTableName,
                    "ProduceId", DbType.Int32, value, arithOperator,
                    String.Concat("Produce ", arithOperator, " ", Convert.ToString(value)),
                    "ProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Supplies the rows for a produce picker. The list is fetched again on every read, so bind
        ''' it once rather than reading it repeatedly.
        ''' </summary>
        Public ReadOnly Property Produce_DataSource() As DataTable
            Get
                ' Without system arguments no business object can be built, so the property
                ' returns Nothing and a bound control must handle a Nothing source.
                If mSysArgs Is Nothing Then Return Nothing
                ' mSysArgs is passed to the Produce object, which performs the fetch and returns
                ' the DataTable unchanged.
                Return New Produce(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Use this property to be certain you are always reading an array of ParameterValues.
        ''' </summary>
        Property ProduceIds As List(Of Object)
            Get
                ' Reads the same ProduceId key that SetProduceId, the ProduceId property and the
                ' list members write.
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName,
                    "ProduceId")
                ' No produce filter gives an empty list, never Nothing.
                If fp Is Nothing Then Return New List(Of Object)
                Dim colValues As New List(Of Object)
                ' A single id stored by SetProduceId or the ProduceId property takes the Else
                ' branch and becomes a one-item list.
                If TypeOf fp.FieldValue Is IList Then
                    For Each FieldValue As Object In CType(fp.FieldValue, IList)
                        colValues.Add(FieldValue)
                    Next
                Else
                    colValues.Add(fp.FieldValue)
                End If
                Return colValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list with "=" and no description; SetProduceIds is the form that also
                ' records readable text.
                SetFilter(ViewTableName,
                    "ProduceId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Multi-select produce filter. The description comes only from codes, so passing Nothing
        ''' for codes stores the ids with an empty description.
        ''' </summary>
        Public Sub SetProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' Codes {"X", "Y"} give "Produce = (X, Y)"; an empty join stays empty.
            If Len(description) > 0 Then description = String.Concat("Produce = (", description, ")")
            SetFilter(ViewTableName, "ProduceId",
                DbType.Int32, values, "=", description, "ProduceId")
        End Sub

        ''' <summary>
        ''' Value and display text for the ProduceCode column; the label "Produce Code" is followed
        ''' directly by the operator.
        ''' </summary>
        Public Sub SetProduceCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "ProduceCode", DbType.String, value, arithOperator,
                String.Concat("Produce Code", arithOperator, " ", description),
                "ProduceCode")
        End Sub

        ''' <summary>
        ''' Reads ProduceCode as a String with String.Empty as the default; the operator is ignored
        ''' on read.
        ''' </summary>
        Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName,
                    "ProduceCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Setting ProduceCode("=") to "P1" records "Produce Code = P1".
                SetFilter(ViewTableName,
                    "ProduceCode", DbType.String, value, arithOperator,
                    String.Concat("Produce Code ", arithOperator, " ", Convert.ToString(value)),
                    "ProduceCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the ProduceDescription column, with the caller's text as the description.
        ''' </summary>
        Public Sub SetProduceDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "ProduceDescription", DbType.String, value, arithOperator,
                String.Concat("Produce Description", arithOperator, " ", description),
                "ProduceDescription")
        End Sub

        Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName,
                    "ProduceDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description echoes the value, so "=" and "Red" give "Produce Description =
                ' Red".
                SetFilter(ViewTableName,
                    "ProduceDescription", DbType.String, value, arithOperator,
                    String.Concat("Produce Description ", arithOperator, " ", Convert.ToString(value)),
                    "ProduceDescription")
            End Set
        End Property

        ''' <summary>
        ''' Handling unit id with display text; 3, "Pallet" and "=" give "Handling Unit= Pallet". It
        ''' shares the HandlingUnitId key with the list members.
        ''' </summary>
        Public Sub SetHandlingUnitId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "HandlingUnitId", DbType.Int32, value, arithOperator,
                String.Concat("Handling Unit", arithOperator, " ", description),
                "HandlingUnitId")
        End Sub

        ''' <summary>
        ''' Reads HandlingUnitId as Int32 with 0 as the default argument; the operator matters only
        ''' to the setter.
        ''' </summary>
        Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName,
                    "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Int32)
                ' The description uses the id, so 3 with "=" gives "Handling Unit = 3".
                SetFilter(ViewTableName,
                    "HandlingUnitId", DbType.Int32, value, arithOperator,
                    String.Concat("Handling Unit ", arithOperator, " ", Convert.ToString(value)),
                    "HandlingUnitId")
            End Set
        End Property

        ''' <summary>
        ''' Each read builds a new HandlingUnit object and fetches its list again; it returns
        ''' Nothing when mSysArgs is Nothing.
        ''' </summary>
        Public ReadOnly Property HandlingUnit_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New HandlingUnit(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Use this property to be certain you are always reading an array of ParameterValues.
        ''' </summary>
        Property HandlingUnitIds As List(Of Object)
            Get
                ' Reads the HandlingUnitId key shared with SetHandlingUnitId and the
                ' HandlingUnitId property.
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName,
                    "HandlingUnitId")
                ' An unset handling unit filter reads as an empty list.
                If fp Is Nothing Then Return New List(Of Object)
                Dim colValues As New List(Of Object)
                ' A stored list is copied item by item; a single value, or Nothing, becomes a
                ' one-item list.
                If TypeOf fp.FieldValue Is IList Then
                    For Each FieldValue As Object In CType(fp.FieldValue, IList)
                        colValues.Add(FieldValue)
                    Next
                Else
                    colValues.Add(fp.FieldValue)
                End If
                Return colValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list under "=" without a description.
                SetFilter(ViewTableName,
                    "HandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes only shape the description; the values list is stored as given, even when it is
        ''' empty or Nothing.
        ''' </summary>
        Public Sub SetHandlingUnitIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' Codes {"X"} give "Handling Unit = (X)".
            If Len(description) > 0 Then description = String.Concat("Handling Unit = (", description, ")")
            SetFilter(ViewTableName, "HandlingUnitId",
                DbType.Int32, values, "=", description, "HandlingUnitId")
        End Sub

        ''' <summary>
        ''' Filters on HandlingUnitCode using the caller's display text.
        ''' </summary>
        Public Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "HandlingUnitCode", DbType.String, value, arithOperator,
                String.Concat("Handling Unit Code", arithOperator, " ", description),
                "HandlingUnitCode")
        End Sub

        Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName,
                    "HandlingUnitCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The setter writes "Handling Unit Code " plus operator plus the value.
                SetFilter(ViewTableName,
                    "HandlingUnitCode", DbType.String, value, arithOperator,
                    String.Concat("Handling Unit Code ", arithOperator, " ", Convert.ToString(value)),
                    "HandlingUnitCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on HandlingUnitDescription using the caller's display text.
        ''' </summary>
        Public Sub SetHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "HandlingUnitDescription", DbType.String, value, arithOperator,
                String.Concat("Handling Unit Description", arithOperator, " ", description),
                "HandlingUnitDescription")
        End Sub

        Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName,
                    "HandlingUnitDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The description echoes the value, so it is empty after the operator when the
                ' value is Nothing.
                SetFilter(ViewTableName,
                    "HandlingUnitDescription", DbType.String, value, arithOperator,
                    String.Concat("Handling Unit Description ", arithOperator, " ", Convert.ToString(value)),
                    "HandlingUnitDescription")
            End Set
        End Property

        ''' <summary>
        ''' Pack type id with display text, joined as "Pack Type" plus the operator plus the text.
        ''' It shares the PackTypeId key with PackTypeIds.
        ''' </summary>
        Public Sub SetPackTypeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "PackTypeId", DbType.Int32, value, arithOperator,
                String.Concat("Pack Type", arithOperator, " ", description),
                "PackTypeId")
        End Sub

        ''' <summary>
        ''' Reads PackTypeId as Int32 with 0 as the default argument.
        ''' </summary>
        Property PackTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName,
                    "PackTypeId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName,
                    "PackTypeId", DbType.Int32, value, arithOperator,
                    String.Concat("Pack Type ", arithOperator, " ", Convert.ToString(value)),
                    "PackTypeId")
            End Set
        End Property

        ''' <summary>
        ''' A fresh PackType fetch on each read, or Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property PackType_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New PackType(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Use this property to be certain you are always reading an array of ParameterValues.
        ''' </summary>
        Property PackTypeIds As List(Of Object)
            Get
                ' Same PackTypeId key as the single-value members, so a single id reads back as a
                ' one-item list.
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName,
                    "PackTypeId")
                ' An unset pack type filter reads as an empty list.
                If fp Is Nothing Then Return New List(Of Object)
                Dim colValues As New List(Of Object)
                If TypeOf fp.FieldValue Is IList Then
                    For Each FieldValue As Object In CType(fp.FieldValue, IList)
                        colValues.Add(FieldValue)
                    Next
                Else
                    colValues.Add(fp.FieldValue)
                End If
                Return colValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list without a description.
                SetFilter(ViewTableName,
                    "PackTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetPackTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' Codes {"X", "Y"} give "Pack Type = (X, Y)".
            If Len(description) > 0 Then description = String.Concat("Pack Type = (", description, ")")
            SetFilter(ViewTableName, "PackTypeId",
                DbType.Int32, values, "=", description, "PackTypeId")
        End Sub

        ''' <summary>
        ''' Filters on PackTypeCode using the caller's display text.
        ''' </summary>
        Public Sub SetPackTypeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "PackTypeCode", DbType.String, value, arithOperator,
                String.Concat("Pack Type Code", arithOperator, " ", description),
                "PackTypeCode")
        End Sub

        Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName,
                    "PackTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName,
                    "PackTypeCode", DbType.String, value, arithOperator,
                    String.Concat("Pack Type Code ", arithOperator, " ", Convert.ToString(value)),
                    "PackTypeCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on PackTypeDescription using the caller's display text.
        ''' </summary>
        Public Sub SetPackTypeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "PackTypeDescription", DbType.String, value, arithOperator,
                String.Concat("Pack Type Description", arithOperator, " ", description),
                "PackTypeDescription")
        End Sub

        Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName,
                    "PackTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName,
                    "PackTypeDescription", DbType.String, value, arithOperator,
                    String.Concat("Pack Type Description ", arithOperator, " ", Convert.ToString(value)),
                    "PackTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Product size id with display text, joined as "Product Size" plus the operator plus the
        ''' text. It shares the ProductSizeId key with ProductSizeIds.
        ''' </summary>
        Public Sub SetProductSizeId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "ProductSizeId", DbType.Int32, value, arithOperator,
                String.Concat("Product Size", arithOperator, " ", description),
                "ProductSizeId")
        End Sub

        ''' <summary>
        ''' Reads ProductSizeId as Int32 with 0 as the default argument.
        ''' </summary>
        Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName,
                    "ProductSizeId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName,
                    "ProductSizeId", DbType.Int32, value, arithOperator,
                    String.Concat("Product Size ", arithOperator, " ", Convert.ToString(value)),
                    "ProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' A fresh ProductSize fetch on each read, or Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property ProductSize_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New ProductSize(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Use this property to be certain you are always reading an array of ParameterValues.
        ''' </summary>
        Property ProductSizeIds As List(Of Object)
            Get
                ' Same ProductSizeId key as the single-value members.
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName,
                    "ProductSizeId")
                If fp Is Nothing Then Return New List(Of Object)
                Dim colValues As New List(Of Object)
                ' A list is copied item by item; any other value is wrapped as a single item.
                If TypeOf fp.FieldValue Is IList Then
                    For Each FieldValue As Object In CType(fp.FieldValue, IList)
                        colValues.Add(FieldValue)
                    Next
                Else
                    colValues.Add(fp.FieldValue)
                End If
                Return colValues
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter(ViewTableName,
                    "ProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetProductSizeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' Codes {"X"} give "Product Size = (X)".
            If Len(description) > 0 Then description = String.Concat("Product Size = (", description, ")")
            SetFilter(ViewTableName, "ProductSizeId",
                DbType.Int32, values, "=", description, "ProductSizeId")
        End Sub

        ''' <summary>
        ''' Filters on ProductSizeCode using the caller's display text.
        ''' </summary>
        Public Sub SetProductSizeCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "ProductSizeCode", DbType.String, value, arithOperator,
                String.Concat("Product Size Code", arithOperator, " ", description),
                "ProductSizeCode")
        End Sub

        Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName,
                    "ProductSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName,
                    "ProductSizeCode", DbType.String, value, arithOperator,
                    String.Concat("Product Size Code ", arithOperator, " ", Convert.ToString(value)),
                    "ProductSizeCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on ProductSizeDescription using the caller's display text.
        ''' </summary>
        Public Sub SetProductSizeDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "ProductSizeDescription", DbType.String, value, arithOperator,
                String.Concat("Product Size Description", arithOperator, " ", description),
                "ProductSizeDescription")
        End Sub

        Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName,
                    "ProductSizeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName,
                    "ProductSizeDescription", DbType.String, value, arithOperator,
                    String.Concat("Product Size Description ", arithOperator, " ", Convert.ToString(value)),
                    "ProductSizeDescription")
            End Set
        End Property

        ''' <summary>
        ''' The key is spelled ProductGroupID with a capital D, and every product group member here
        ''' uses that exact spelling. A new member must match it to reach the same filter.
        ''' </summary>
        Public Sub SetProductGroupId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "ProductGroupID", DbType.Int32, value, arithOperator,
                String.Concat("Product Group", arithOperator, " ", description),
                "ProductGroupID")
        End Sub

        ''' <summary>
        ''' Reads ProductGroupID as Int32 with 0 as the default argument.
        ''' </summary>
        Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName,
                    "ProductGroupID", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName,
                    "ProductGroupID", DbType.Int32, value, arithOperator,
                    String.Concat("Product Group ", arithOperator, " ", Convert.ToString(value)),
                    "ProductGroupID")
            End Set
        End Property

        ''' <summary>
        ''' A fresh ProductGroup fetch on each read, or Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property ProductGroup_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New ProductGroup(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Use this property to be certain you are always reading an array of ParameterValues.
        ''' </summary>
        Property ProductGroupIds As List(Of Object)
            Get
                ' Reads the ProductGroupID key shared with SetProductGroupId and the
                ' ProductGroupId property.
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName,
                    "ProductGroupID")
                If fp Is Nothing Then Return New List(Of Object)
                Dim colValues As New List(Of Object)
                If TypeOf fp.FieldValue Is IList Then
                    For Each FieldValue As Object In CType(fp.FieldValue, IList)
                        colValues.Add(FieldValue)
                    Next
                Else
                    colValues.Add(fp.FieldValue)
                End If
                Return colValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list without a description.
                SetFilter(ViewTableName,
                    "ProductGroupID", DbType.Int32, value, "=")
            End Set
        End Property

        Public Sub SetProductGroupIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim description As String = If(codes Is Nothing, String.Empty, String.Join(", ", codes))
            ' Codes {"X", "Y"} give "Product Group = (X, Y)".
            If Len(description) > 0 Then description = String.Concat("Product Group = (", description, ")")
            SetFilter(ViewTableName, "ProductGroupID",
                DbType.Int32, values, "=", description, "ProductGroupID")
        End Sub

        ''' <summary>
        ''' Filters on ProductGroupCode using the caller's display text.
        ''' </summary>
        Public Sub SetProductGroupCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "ProductGroupCode", DbType.String, value, arithOperator,
                String.Concat("Product Group Code", arithOperator, " ", description),
                "ProductGroupCode")
        End Sub

        Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName,
                    "ProductGroupCode", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName,
                    "ProductGroupCode", DbType.String, value, arithOperator,
                    String.Concat("Product Group Code ", arithOperator, " ", Convert.ToString(value)),
                    "ProductGroupCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on ProductGroupDescription using the caller's display text.
        ''' </summary>
        Public Sub SetProductGroupDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "ProductGroupDescription", DbType.String, value, arithOperator,
                String.Concat("Product Group Description", arithOperator, " ", description),
                "ProductGroupDescription")
        End Sub

        Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName,
                    "ProductGroupDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName,
                    "ProductGroupDescription", DbType.String, value, arithOperator,
                    String.Concat("Product Group Description ", arithOperator, " ", Convert.ToString(value)),
                    "ProductGroupDescription")
            End Set
        End Property

        ''' <summary>
        ''' Order variety id with display text, so 8, "Early" and "=" give "Order Variety= Early".
        ''' It shares the OrderVarietyId key with OrderVarietyIds.
        ''' </summary>
        Public Sub SetOrderVarietyId(ByVal value As Int32, ByVal description As String, Optional ByVal arithOperator As String = "=")
            SetFilter(ViewTableName,
                "OrderVarietyId", DbType.Int32, value, arithOperator,
                String.Concat("Order Variety", arithOperator, " ", description),
                "OrderVarietyId")
        End Sub

        ''' <summary>
        ''' Reads OrderVarietyId as Int32 with 0 as the default argument; the operator is used only
        ''' by the setter.
        ''' </summary>
        Property OrderVarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(ViewTableName,
                    "OrderVarietyId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(ViewTableName,
                    "OrderVarietyId", DbType.Int32, value, arithOperator,
                    String.Concat("Order Variety ", arithOperator, " ", Convert.ToString(value)),
                    "OrderVarietyId")
            End Set
        End Property

        ''' <summary>
        ''' A fresh OrderVariety fetch on each read, or Nothing without mSysArgs.
        ''' </summary>
        Public ReadOnly Property OrderVariety_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return New OrderVariety(mSysArgs).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>
        ''' Use this property to be certain you are always reading an array of ParameterValues.
        ''' </summary>
        Property OrderVarietyIds As List(Of Object)
            Get
                ' Reads the OrderVarietyId key that SetOrderVarietyId and the OrderVarietyId
                ' property also write.
                Dim fp As FilterParameter = GetFilterParameter(ViewTableName,
                    "OrderVarietyId")
                ' An unset order variety filter reads as an empty list.
                If fp Is Nothing Then Return New List(Of Object)
                Dim colValues As New List(Of Object)
                ' A stored list is copied; a single id or Nothing becomes a one-item list.
                If TypeOf fp.FieldValue Is IList Then
                    For Each FieldValue As Object In CType(fp.FieldValue, IList)
                        colValues.Add(FieldValue)
                    Next
                Else
                    colValues.Add(fp.FieldValue)
                End If
                Return colValues
            End Get
            Set(ByVal value As List(Of Object))
                ' Writes the list under "=" with no description, so no readable order variety text
                ' is recorded through this path.
                SetFilter(ViewTableName,
                    "OrderVarietyId", DbType.Int32, value, "=")
            End Set
        End Property

    End Class

End Class
