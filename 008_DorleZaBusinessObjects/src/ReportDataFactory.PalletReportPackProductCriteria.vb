' Adds typed filter accessors to the nested pallet report criteria class, covering packed product,
' variety, grade, produce, handling unit, handling unit type, pack type and product size. Every
' member writes through the inherited SetFilter against ViewTableName and reads back through
' GetFilterValue or GetFilterParameter, so the filter store on the base class is the one piece of
' state they all share. A field family usually has a single-value setter that takes display text,
' a property that builds that text from the value itself, a multi-value list property and setter,
' and code and description string filters. Most families also expose a lookup table built from
' mSysArgs for pick lists. The single-value and list writers of a family use the same field key,
' so the list getter reads whatever that key currently holds, scalar or list.
Imports Torvovia.Core

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class PalletReportCriteriaArguments
        Inherits FilterArguments

#Region "Pack Product Id Filter"
        ''' <summary>
        ''' Records an integer filter on PackProductId where the caller supplies the readable text,
        ''' so printed criteria can show a product code or name instead of the internal id; the
        ''' field name is also passed as the last SetFilter argument.
        ''' </summary>
        Public Sub SetPackProductId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The same arithOperator goes both to the filter and into the printed text, so the
            ' shown criteria always name the operator actually applied.
            SetFilter(ViewTableName, "PackProductId", DbType.Int32, value, arithOperator,
                      "Pack Product" & arithOperator & " " & description, "PackProductId")
        End Sub
        ''' <summary>
        ''' Parameterized property whose optional operator matters when assigning, e.g.
        ''' PackProductId("&gt;=") = 40 stores a "&gt;=" filter described as "Pack Product &gt;=
        ''' 40".
        ''' </summary>
        Public Property PackProductId(Optional arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback handed to GetFilterValue, and a stored id of 0 reads the same,
                ' so PackProductIds.Count is the clearer way to test whether any product filter is
                ' present.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackProductId", 0)
            End Get
            Set(value As Integer)
                ' Unlike SetPackProductId, the text comes from Convert.ToString of the number, so
                ' the printed criteria show the raw id rather than a code or name.
                SetFilter(ViewTableName, "PackProductId", DbType.Int32, value, arithOperator,
                          "Pack Product " & arithOperator & " " & Convert.ToString(value), "PackProductId")
            End Set
        End Property
        ''' <summary>
        ''' Supplies rows for a product pick list built from the same view the filters target.
        ''' </summary>
        Public ReadOnly Property PackProduct_DataSource() As DataTable
            Get
                ' Without mSysArgs there is nothing to query, so the property returns Nothing and
                ' any control bound to it must accept a null source.
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' Passes the view name, the id column to group on and the caption "Pack Product"
                ' to the shared helper and returns its table unchanged.
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackProductId", "Pack Product")
            End Get
        End Property
        ''' <summary>
        ''' Presents whatever is stored under the PackProductId key as a flat list, so callers treat
        ''' a single id and a multi-select the same way.
        ''' </summary>
        Public Property PackProductIds As List(Of Object)
            Get
                ' The lookup uses the field key alone, without ViewTableName, unlike the scalar
                ' getter above.
                Dim param As FilterParameter = GetFilterParameter("PackProductId")
                If param Is Nothing Then
                    ' No filter yields an empty list rather than Nothing, so callers can loop or
                    ' check Count without a null test.
                    Return New List(Of Object)
                End If
                Dim retVal As New List(Of Object)
                ' A stored list is copied element by element; e.g. a stored {3, 5} returns a new
                ' list {3, 5}, and adding to that result leaves the stored filter as it was.
                If TypeOf (param.FieldValue) Is IList Then
                    For Each lvalue In CType(param.FieldValue, IList)
                        retVal.Add(lvalue)
                    Next
                Else
                    ' A scalar, such as one written by the PackProductId property, comes back
                    ' wrapped, e.g. 7 becomes {7}.
                    retVal.Add(param.FieldValue)
                End If
                Return retVal
            End Get
            Set(value As List(Of Object))
                ' Stores the whole list under "=" with no description argument; SetPackProductIds
                ' is the variant that also supplies printed text.
                SetFilter(ViewTableName, "PackProductId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' values drive the filter while codes only feed the printed text, and nothing here checks
        ''' that the two lists match in length or order.
        ''' </summary>
        Public Sub SetPackProductIds(values As List(Of Object), codes As List(Of Object))
            Dim codeStr As String
            If codes IsNot Nothing Then
                ' String.Join writes each element's text with ", " between them, so codes {"A1",
                ' "B2"} give "A1, B2".
                codeStr = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, so the caption is skipped and the
                ' description stays empty instead of reading "Pack Product = ()".
                If Len(codeStr) > 0 Then
                    ' With the codes above the description becomes "Pack Product = (A1, B2)".
                    codeStr = "Pack Product" & " = (" & codeStr & ")"
                End If
            Else
                ' A Nothing codes list is handled here because String.Join throws when given a
                ' null collection.
                codeStr = String.Empty
            End If

            ' Lists are always filtered with "="; the values list is handed over as one value,
            ' which PackProductIds later unpacks.
            SetFilter(ViewTableName, "PackProductId", DbType.Int32, values,
                      "=", codeStr, "PackProductId")
        End Sub
        ''' <summary>
        ''' String counterpart keyed by PackProductCode with DbType.String, so the value is passed
        ''' as text rather than an integer.
        ''' </summary>
        Public Sub SetPackProductCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductCode", DbType.String, value, arithOperator,
                      "Pack Product Code" & arithOperator & " " & description, "PackProductCode")
        End Sub
        Public Property PackProductCode(Optional arithOperator As String = "=") As String
            Get
                ' String.Empty is the fallback passed in, so a missing code filter reads as an
                ' empty string rather than Nothing.
                Return GetFilterValue(Of String)(ViewTableName, "PackProductCode", String.Empty)
            End Get
            Set(value As String)
                ' A Nothing value becomes empty in the & concatenation, so the text ends right
                ' after the operator and its trailing space.
                SetFilter(ViewTableName, "PackProductCode", DbType.String, value, arithOperator,
                          "Pack Product Code " & arithOperator & " " & Convert.ToString(value), "PackProductCode")
            End Set
        End Property
        ''' <summary>
        ''' Filters on the product description text, with the caller choosing the readable wording.
        ''' </summary>
        Public Sub SetPackProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductDescription", DbType.String, value, arithOperator,
                      "Pack Product Description" & arithOperator & " " & description, "PackProductDescription")
        End Sub
        Public Property PackProductDescription(Optional arithOperator As String = "=") As String
            Get
                ' Same empty-string fallback as the code filter, keyed by PackProductDescription.
                Return GetFilterValue(Of String)(ViewTableName, "PackProductDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackProductDescription", DbType.String, value, arithOperator,
                          "Pack Product Description " & arithOperator & " " & Convert.ToString(value), "PackProductDescription")
            End Set
        End Property

#End Region

#Region "Pack Product Variety Id Filter"
        ''' <summary>
        ''' Same pattern as the product id filter but keyed by PackVarietyId, so a variety filter
        ''' and a product filter can coexist on one criteria object.
        ''' </summary>
        Public Sub SetPackVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackVarietyId", DbType.Int32, value, arithOperator,
                      "Pack Variety" & arithOperator & " " & description, "PackVarietyId")
        End Sub
        Public Property PackVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                ' Reads the scalar under the PackVarietyId key with 0 as the fallback value.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackVarietyId", 0)
            End Get
            Set(value As Integer)
                ' Assigning PackVarietyId = 9 stores an "=" filter with the text "Pack Variety =
                ' 9".
                SetFilter(ViewTableName, "PackVarietyId", DbType.Int32, value, arithOperator,
                          "Pack Variety " & arithOperator & " " & Convert.ToString(value), "PackVarietyId")
            End Set
        End Property
        ''' <summary>
        ''' Pick list source for varieties, grouped on PackVarietyId and captioned "Pack Variety".
        ''' </summary>
        Public ReadOnly Property PackVariety_DataSource() As DataTable
            Get
                ' Returns Nothing until mSysArgs has been set.
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackVarietyId", "Pack Variety")
            End Get
        End Property
        ''' <summary>
        ''' Flattens the PackVarietyId filter into a new list, wrapping a scalar and copying a list.
        ''' </summary>
        Public Property PackVarietyIds As List(Of Object)
            Get
                ' Searched by key only, so it finds the value whether SetPackVarietyId, the
                ' property or SetPackVarietyIds wrote it.
                Dim param As FilterParameter = GetFilterParameter("PackVarietyId")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim retVal As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each lvalue In CType(param.FieldValue, IList)
                        retVal.Add(lvalue)
                    Next
                Else
                    retVal.Add(param.FieldValue)
                End If
                Return retVal
            End Get
            Set(value As List(Of Object))
                ' Replaces the variety filter with the given list under "=" without any printed
                ' text.
                SetFilter(ViewTableName, "PackVarietyId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds "Pack Variety = (...)" from the codes, or leaves the text empty when codes is
        ''' Nothing or has no elements.
        ''' </summary>
        Public Sub SetPackVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim codeStr As String
            If codes IsNot Nothing Then
                ' Elements are joined through their text form, so a Nothing element adds nothing
                ' between its separators.
                codeStr = String.Join(", ", codes)
                If Len(codeStr) > 0 Then
                    codeStr = "Pack Variety" & " = (" & codeStr & ")"
                End If
            Else
                codeStr = String.Empty
            End If

            SetFilter(ViewTableName, "PackVarietyId", DbType.Int32, values,
                      "=", codeStr, "PackVarietyId")
        End Sub
        ''' <summary>
        ''' Text filter on the variety code stored as DbType.String.
        ''' </summary>
        Public Sub SetPackVarietyCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackVarietyCode", DbType.String, value, arithOperator,
                      "Pack Variety Code" & arithOperator & " " & description, "PackVarietyCode")
        End Sub
        Public Property PackVarietyCode(Optional arithOperator As String = "=") As String
            Get
                ' Returns String.Empty as the fallback when reading the variety code.
                Return GetFilterValue(Of String)(ViewTableName, "PackVarietyCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackVarietyCode", DbType.String, value, arithOperator,
                          "Pack Variety Code " & arithOperator & " " & Convert.ToString(value), "PackVarietyCode")
            End Set
        End Property
        ''' <summary>
        ''' Text filter on the variety description, keyed by PackVarietyDescription.
        ''' </summary>
        Public Sub SetPackVarietyDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackVarietyDescription", DbType.String, value, arithOperator,
                      "Pack Variety Description" & arithOperator & " " & description, "PackVarietyDescription")
        End Sub
        Public Property PackVarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackVarietyDescription", String.Empty)
            End Get
            Set(value As String)
                ' The printed text echoes the value itself, e.g. "Pack Variety Description = Red".
                SetFilter(ViewTableName, "PackVarietyDescription", DbType.String, value, arithOperator,
                          "Pack Variety Description " & arithOperator & " " & Convert.ToString(value), "PackVarietyDescription")
            End Set
        End Property

#End Region

#Region "Pack Grade Id Filter"
        ''' <summary>
        ''' Integer grade filter whose printed text is supplied by the caller.
        ''' </summary>
        Public Sub SetPackGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackGradeId", DbType.Int32, value, arithOperator,
                      "Pack Grade" & arithOperator & " " & description, "PackGradeId")
        End Sub
        Public Property PackGradeId(Optional arithOperator As String = "=") As Integer
            Get
                ' A fallback of 0 means an absent grade filter and an explicit grade id 0 read
                ' alike here.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackGradeId", 0)
            End Get
            Set(value As Integer)
                ' Builds "Pack Grade <operator> <value>" from the number, e.g. "Pack Grade <> 2"
                ' for operator "<>" and value 2.
                SetFilter(ViewTableName, "PackGradeId", DbType.Int32, value, arithOperator,
                          "Pack Grade " & arithOperator & " " & Convert.ToString(value), "PackGradeId")
            End Set
        End Property
        ''' <summary>
        ''' Grade pick list from the same view, grouped on PackGradeId.
        ''' </summary>
        Public ReadOnly Property PackGrade_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackGradeId", "Pack Grade")
            End Get
        End Property
        Public Property PackGradeIds As List(Of Object)
            Get
                ' Shares the PackGradeId key with the scalar writers, so after a scalar assignment
                ' this returns a one-element list.
                Dim param As FilterParameter = GetFilterParameter("PackGradeId")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim retVal As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each lvalue In CType(param.FieldValue, IList)
                        retVal.Add(lvalue)
                    Next
                Else
                    retVal.Add(param.FieldValue)
                End If
                Return retVal
            End Get
            Set(value As List(Of Object))
                ' Writes the list under the key PackGradeId with the fixed "=" operator.
                SetFilter(ViewTableName, "PackGradeId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Grade codes {"A", "B"} produce the description "Pack Grade = (A, B)".
        ''' </summary>
        Public Sub SetPackGradeIds(values As List(Of Object), codes As List(Of Object))
            Dim codeStr As String
            If codes IsNot Nothing Then
                codeStr = String.Join(", ", codes)
                If Len(codeStr) > 0 Then
                    codeStr = "Pack Grade" & " = (" & codeStr & ")"
                End If
            Else
                codeStr = String.Empty
            End If

            SetFilter(ViewTableName, "PackGradeId", DbType.Int32, values,
                      "=", codeStr, "PackGradeId")
        End Sub
        ''' <summary>
        ''' String filter on the grade code; pairs with the PackGradeCode property, which prints the
        ''' value instead of caller text.
        ''' </summary>
        Public Sub SetPackGradeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackGradeCode", DbType.String, value, arithOperator,
                      "Pack Grade Code" & arithOperator & " " & description, "PackGradeCode")
        End Sub
        Public Property PackGradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackGradeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackGradeCode", DbType.String, value, arithOperator,
                          "Pack Grade Code " & arithOperator & " " & Convert.ToString(value), "PackGradeCode")
            End Set
        End Property
        ''' <summary>
        ''' String filter on the grade description with caller-supplied wording.
        ''' </summary>
        Public Sub SetPackGradeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackGradeDescription", DbType.String, value, arithOperator,
                      "Pack Grade Description" & arithOperator & " " & description, "PackGradeDescription")
        End Sub
        Public Property PackGradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackGradeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackGradeDescription", DbType.String, value, arithOperator,
                          "Pack Grade Description " & arithOperator & " " & Convert.ToString(value), "PackGradeDescription")
            End Set
        End Property

#End Region

#Region "Pack Produce Id Filter"
        ''' <summary>
        ''' Integer produce filter keyed by PackProduceId, with the readable part taken from
        ''' description.
        ''' </summary>
        Public Sub SetPackProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProduceId", DbType.Int32, value, arithOperator,
                      "Pack Produce" & arithOperator & " " & description, "PackProduceId")
        End Sub
        Public Property PackProduceId(Optional arithOperator As String = "=") As Integer
            Get
                ' Fallback of 0 when no produce id has been stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackProduceId", DbType.Int32, value, arithOperator,
                          "Pack Produce " & arithOperator & " " & Convert.ToString(value), "PackProduceId")
            End Set
        End Property
        ''' <summary>
        ''' Produce pick list, grouped on PackProduceId with the caption "Pack Produce".
        ''' </summary>
        Public ReadOnly Property PackProduce_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackProduceId", "Pack Produce")
            End Get
        End Property
        Public Property PackProduceIds As List(Of Object)
            Get
                ' Normalises the PackProduceId filter to a list in the same way as the other id
                ' families.
                Dim param As FilterParameter = GetFilterParameter("PackProduceId")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim retVal As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each lvalue In CType(param.FieldValue, IList)
                        retVal.Add(lvalue)
                    Next
                Else
                    retVal.Add(param.FieldValue)
                End If
                Return retVal
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackProduceId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Produce codes become "Pack Produce = (...)"; Nothing or an empty list leaves the text
        ''' empty.
        ''' </summary>
        Public Sub SetPackProduceIds(values As List(Of Object), codes As List(Of Object))
            Dim codeStr As String
            If codes IsNot Nothing Then
                codeStr = String.Join(", ", codes)
                If Len(codeStr) > 0 Then
                    codeStr = "Pack Produce" & " = (" & codeStr & ")"
                End If
            Else
                codeStr = String.Empty
            End If

            SetFilter(ViewTableName, "PackProduceId", DbType.Int32, values,
                      "=", codeStr, "PackProduceId")
        End Sub
        ''' <summary>
        ''' String filter on the produce code.
        ''' </summary>
        Public Sub SetPackProduceCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProduceCode", DbType.String, value, arithOperator,
                      "Pack Produce Code" & arithOperator & " " & description, "PackProduceCode")
        End Sub
        Public Property PackProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProduceCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackProduceCode", DbType.String, value, arithOperator,
                          "Pack Produce Code " & arithOperator & " " & Convert.ToString(value), "PackProduceCode")
            End Set
        End Property
        ''' <summary>
        ''' String filter on the produce description.
        ''' </summary>
        Public Sub SetPackProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProduceDescription", DbType.String, value, arithOperator,
                      "Pack Produce Description" & arithOperator & " " & description, "PackProduceDescription")
        End Sub
        Public Property PackProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProduceDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackProduceDescription", DbType.String, value, arithOperator,
                          "Pack Produce Description " & arithOperator & " " & Convert.ToString(value), "PackProduceDescription")
            End Set
        End Property

#End Region

#Region "Pack Handling Unit Id Filter"
        ''' <summary>
        ''' Integer handling unit filter, keyed by PackHandlingUnitId.
        ''' </summary>
        Public Sub SetPackHandlingUnitId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, value, arithOperator,
                      "Pack Handling Unit" & arithOperator & " " & description, "PackHandlingUnitId")
        End Sub
        Public Property PackHandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackHandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, value, arithOperator,
                          "Pack Handling Unit " & arithOperator & " " & Convert.ToString(value), "PackHandlingUnitId")
            End Set
        End Property
        ''' <summary>
        ''' Handling unit pick list, grouped on PackHandlingUnitId and captioned "Pack Handling
        ''' Unit".
        ''' </summary>
        Public ReadOnly Property PackHandlingUnit_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackHandlingUnitId", "Pack Handling Unit")
            End Get
        End Property
        Public Property PackHandlingUnitIds As List(Of Object)
            Get
                ' Reads only the handling unit id key; handling unit type ids live under a
                ' separate key read by PackHandlingUnitTypeIds.
                Dim param As FilterParameter = GetFilterParameter("PackHandlingUnitId")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim retVal As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each lvalue In CType(param.FieldValue, IList)
                        retVal.Add(lvalue)
                    Next
                Else
                    retVal.Add(param.FieldValue)
                End If
                Return retVal
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' List view of the PackHandlingUnitTypeId filter, wrapping a scalar and copying a list
        ''' into a new one.
        ''' </summary>
        Public Property PackHandlingUnitTypeIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter("PackHandlingUnitTypeId")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim retVal As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each lvalue In CType(param.FieldValue, IList)
                        retVal.Add(lvalue)
                    Next
                Else
                    retVal.Add(param.FieldValue)
                End If
                Return retVal
            End Get
            Set(value As List(Of Object))
                ' Stores the type id list under its own key, independent of any handling unit id
                ' filter.
                SetFilter(ViewTableName, "PackHandlingUnitTypeId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Handling unit codes become "Pack Handling Unit = (...)" in the printed criteria.
        ''' </summary>
        Public Sub SetPackHandlingUnitIds(values As List(Of Object), codes As List(Of Object))
            Dim codeStr As String
            If codes IsNot Nothing Then
                codeStr = String.Join(", ", codes)
                If Len(codeStr) > 0 Then
                    codeStr = "Pack Handling Unit" & " = (" & codeStr & ")"
                End If
            Else
                codeStr = String.Empty
            End If

            SetFilter(ViewTableName, "PackHandlingUnitId", DbType.Int32, values,
                      "=", codeStr, "PackHandlingUnitId")
        End Sub
        ''' <summary>
        ''' Type ids and their codes go under PackHandlingUnitTypeId; the caption text is built from
        ''' the codes only when at least one code yields text.
        ''' </summary>
        Public Sub SetPackHandlingUnitTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim codeStr As String
            If codes IsNot Nothing Then
                codeStr = String.Join(", ", codes)
                If Len(codeStr) > 0 Then
                    codeStr = "Pack Handling Unit Type" & "= (" & codeStr & ")"
                End If
            Else
                codeStr = String.Empty
            End If

            SetFilter(ViewTableName, "PackHandlingUnitTypeId", DbType.Int32, values,
                      "=", codeStr, "PackHandlingUnitTypeId")
        End Sub
        ''' <summary>
        ''' String filter on the handling unit code.
        ''' </summary>
        Public Sub SetPackHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackHandlingUnitCode", DbType.String, value, arithOperator,
                      "Pack Handling Unit Code" & arithOperator & " " & description, "PackHandlingUnitCode")
        End Sub
        Public Property PackHandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackHandlingUnitCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackHandlingUnitCode", DbType.String, value, arithOperator,
                          "Pack Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "PackHandlingUnitCode")
            End Set
        End Property
        ''' <summary>
        ''' String filter on the handling unit description.
        ''' </summary>
        Public Sub SetPackHandlingUnitDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackHandlingUnitDescription", DbType.String, value, arithOperator,
                      "Pack Handling Unit Description" & arithOperator & " " & description, "PackHandlingUnitDescription")
        End Sub
        Public Property PackHandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackHandlingUnitDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackHandlingUnitDescription", DbType.String, value, arithOperator,
                          "Pack Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "PackHandlingUnitDescription")
            End Set
        End Property

#End Region

#Region "Pack TypeId Filter"
        ''' <summary>
        ''' List view of the PackPackTypeId filter; the key carries the repeated "Pack" prefix, so
        ''' callers must use this exact name.
        ''' </summary>
        Public Property PackPackTypeIds As List(Of Object)
            Get
                Dim param As FilterParameter = GetFilterParameter("PackPackTypeId")
                If param Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim retVal As New List(Of Object)
                If TypeOf (param.FieldValue) Is IList Then
                    For Each lvalue In CType(param.FieldValue, IList)
                        retVal.Add(lvalue)
                    Next
                Else
                    retVal.Add(param.FieldValue)
                End If
                Return retVal
            End Get
            Set(value As List(Of Object))
                ' Writes pack type ids under "=" without any printed text.
                SetFilter(ViewTableName, "PackPackTypeId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' Pack type codes become "Pack Pack Type = (...)", matching the repeated prefix of the
        ''' key.
        ''' </summary>
        Public Sub SetPackPackTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim codeStr As String
            If codes IsNot Nothing Then
                codeStr = String.Join(", ", codes)
                If Len(codeStr) > 0 Then
                    codeStr = "Pack Pack Type" & " = (" & codeStr & ")"
                End If
            Else
                codeStr = String.Empty
            End If

            SetFilter(ViewTableName, "PackPackTypeId", DbType.Int32, values,
                      "=", codeStr, "PackPackTypeId")
        End Sub
#End Region

#Region "Pack ProductSizeId Filter"
        ''' <summary>
        ''' Integer product size filter with caller text, keyed by PackProductSizeId.
        ''' </summary>
        Public Sub SetPackProductSizeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, value, arithOperator,
                      "Pack Product Size" & arithOperator & " " & description, "PackProductSizeId")
        End Sub
        Public Property PackProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                ' Fallback of 0 when no product size id has been stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackProductSizeId", 0)
            End Get
            Set(value As Integer)
                ' Prints the raw size id, e.g. "Pack Product Size = 4".
                SetFilter(ViewTableName, "PackProductSizeId", DbType.Int32, value, arithOperator,
                          "Pack Product Size " & arithOperator & " " & Convert.ToString(value), "PackProductSizeId")
            End Set
        End Property
        ''' <summary>
        ''' Product size pick list, grouped on PackProductSizeId; Nothing until mSysArgs is set.
        ''' </summary>
        Public ReadOnly Property PackProductSize_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PackProductSizeId", "Pack Product Size")
            End Get
        End Property
#End Region

    End Class

End Class
