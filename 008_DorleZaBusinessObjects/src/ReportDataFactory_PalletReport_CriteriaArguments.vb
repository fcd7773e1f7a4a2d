' Holds the filter criteria for a pallet report as a nested subclass of
' Torvovia.Core.FilterArguments. It exposes each filterable column of the report view through
' typed accessors that all delegate to the base class's SetFilter, GetFilterValue and
' GetFilterParameter, keyed by a field name and mostly by ViewTableName. Most columns come as a
' pair: a SetXxx method that takes a caller-supplied display description, and an Xxx property
' indexed by an optional operator whose setter builds the description from the raw value. Several
' id columns add a _DataSource table grouped from mSysArgs for pick lists and list accessors so
' one field can carry many values. The single-value and list accessors for a column use the same
' field name, so the list getters read back whatever the single-value setters stored.
Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory

    Partial Public Class PalletReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Stores a filter on ProduceDescription whose label is built from the caller's description
        ''' rather than the value. With the default operator and description "Apples" the label is
        ''' "Produce Description= Apples", with no space before the operator.
        ''' </summary>
        Public Sub SetProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description" & arithOperator & " " & description, "ProduceDescription")
        End Sub
        ''' <summary>
        ''' The operator index only matters on assignment, as in ProduceDescription("&lt;&gt;") =
        ''' "X". The getter ignores it and returns whatever value is stored for the field.
        ''' </summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is passed as the fallback when no filter is stored, so an unset
                ' filter and a filter on the empty string read back the same.
                Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString on a String returns it as is, and & treats Nothing as empty.
                ' Assigning Nothing therefore gives the label "Produce Description = " with a
                ' trailing space.
                SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description " & arithOperator & " " & Convert.ToString(value), "ProduceDescription")
            End Set
        End Property
        ''' <summary>
        ''' Integer id filter whose label shows the description passed in, not the number, so the
        ''' caller supplies the readable text.
        ''' </summary>
        Public Sub SetHandlingUnitId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, "HandlingUnitId")
        End Sub
        ''' <summary>
        ''' Same operator-index pattern as ProduceDescription, typed as Integer.
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback when no HandlingUnitId filter is stored, so a filter on id 0
                ' cannot be told apart from no filter through this getter.
                Return GetFilterValue(Of Integer)(ViewTableName, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), "HandlingUnitId")
            End Set
        End Property
        ''' <summary>
        ''' Supplies rows for a handling unit picker by grouping the report view on HandlingUnitId,
        ''' with "Handling Unit" passed as the display name.
        ''' </summary>
        Public ReadOnly Property HandlingUnit_DataSource As DataTable
            Get
                ' Nothing is returned, rather than calling into the data layer, until system
                ' arguments are present. Bind pickers only after mSysArgs is set.
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "HandlingUnitId", "Handling Unit")
            End Get
        End Property

        ''' <summary>
        ''' List view of the HandlingUnitId filter, whether it was stored by the single-value
        ''' property, by this setter or by SetHandlingUnitIds.
        ''' </summary>
        Public Property HandlingUnitIds As List(Of Object)
            Get
                ' Looked up by field name alone. Unlike GetFilterValue, no table name is passed
                ' here.
                Dim filterParam = GetFilterParameter("HandlingUnitId")
                ' A fresh empty list is returned when no filter exists, so callers can iterate
                ' without a null check.
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                ' Items are copied into a new list, so adding to or clearing the returned list
                ' does not alter the stored filter. Assign the property to change it.
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v In CType(filterParam.FieldValue, IList)
                        values.Add(v)
                    Next
                Else
                    ' A scalar value is wrapped: after HandlingUnitId = 7 this returns the
                    ' one-item list {7}. A stored Nothing becomes a one-item list holding Nothing,
                    ' because TypeOf Nothing Is IList is False.
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Uses the shorter SetFilter overload with no description or label argument, so
                ' the list is stored with "=" but no display text. SetHandlingUnitIds attaches one
                ' built from codes.
                SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Use this list to show multi valued filter in menu or anywhere
        ''' </summary>
        ''' <returns></returns>
        Public Property HandlingUnitTypeIds As List(Of Object)
            Get
                ' Same normalising logic as HandlingUnitIds applied to HandlingUnitTypeId: no
                ' filter gives an empty list, a list is copied, and a scalar is wrapped.
                Dim filterParam = GetFilterParameter("HandlingUnitTypeId")
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v In CType(filterParam.FieldValue, IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                SetFilter(ViewTableName, "HandlingUnitTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Use this call to set multi valued filter HandlingUnit
        ''' </summary>
        ''' <param name="values"></param>
        ''' <param name="codes"></param>
        ''' <remarks></remarks>
        Public Sub SetHandlingUnitIds(values As List(Of Object), codes As List(Of Object))
            ' The description starts empty and stays so when codes is Nothing or joins to an empty
            ' string. The filter is still stored in that case, only without display text.
            Dim description = String.Empty
            If Not codes Is Nothing Then
                ' String.Join calls ToString on each code, so codes {"P1", "P2"} give "P1, P2" and
                ' the final label "Handling Unit = (P1, P2)". An empty list joins to an empty
                ' string, which the next check leaves unwrapped.
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Handling Unit = (" & description & ")"
                End If
            End If

            ' Only values go into the filter and codes only feed the label, so nothing checks that
            ' the two lists match in count or order.
            SetFilter(ViewTableName, "HandlingUnitId", DbType.Int32, values, "=", description, "HandlingUnitId")
        End Sub

        ''' <summary>
        ''' Use this call to set multi valued filter HandlingUnitType
        ''' </summary>
        ''' <param name="values"></param>
        ''' <param name="codes"></param>
        ''' <remarks></remarks>
        Public Sub SetHandlingUnitTypeIds(values As List(Of Object), codes As List(Of Object))
            'build description
            Dim description = String.Empty
            ' Same description rule as SetHandlingUnitIds: Nothing or an empty codes list leaves
            ' the label empty.
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    ' Codes {"A", "B"} give "Handling Unit Type= (A, B)", with no space before the
                    ' equals sign.
                    description = "Handling Unit Type= (" & description & ")"
                End If
            End If

            ' Written to HandlingUnitTypeId, the field that HandlingUnitTypeIds reads back.
            SetFilter(ViewTableName, "HandlingUnitTypeId", DbType.Int32, values, "=", description, "HandlingUnitTypeId")
        End Sub

        ''' <summary>
        ''' String code filter. The operator string is passed to SetFilter unchanged, so SetFilter
        ''' decides how it is applied.
        ''' </summary>
        Public Sub SetHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
        End Sub
        ''' <summary>
        ''' The getter ignores the operator index and returns the stored code, or String.Empty when
        ''' none is set.
        ''' </summary>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(value As String)
                ' The label uses the raw value: HandlingUnitCode("<>") = "X1" gives "Handling Unit
                ' Code <> X1".
                SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property
        ''' <summary>
        ''' Same shape as SetHandlingUnitCode: the label is the prefix, the operator, a space, then
        ''' the caller's description.
        ''' </summary>
        Public Sub SetHandlingUnitDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitDescription", DbType.String, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, "HandlingUnitDescription")
        End Sub
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "HandlingUnitDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "HandlingUnitDescription", DbType.String, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
            End Set
        End Property

        ''' <summary>
        ''' List accessor for PackTypeId. Like the other Ids properties, it returns a copy and wraps
        ''' a single stored value into a one-item list.
        ''' </summary>
        Public Property PackTypeIds As List(Of Object)
            Get
                Dim filterParam = GetFilterParameter("PackTypeId")
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v In CType(filterParam.FieldValue, IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stored without a label. SetPackTypeIds is the call that attaches "Pack Type =
                ' (...)".
                SetFilter(ViewTableName, "PackTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Use this call to set multi valued filter PackType
        ''' </summary>
        ''' <param name="values"></param>
        ''' <param name="codes"></param>
        ''' <remarks></remarks>
        Public Sub SetPackTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim description = String.Empty
            If Not codes Is Nothing Then
                ' Codes {"BOX"} give "BOX", which becomes "Pack Type = (BOX)".
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    description = "Pack Type = (" & description & ")"
                End If
            End If

            ' The ids in values are stored as Int32 under PackTypeId, and codes only shape the
            ' label.
            SetFilter(ViewTableName, "PackTypeId", DbType.Int32, values, "=", description, "PackTypeId")
        End Sub

        ''' <summary>
        ''' Single product size filter stored under ProductSizeId, the same key ProductSizeIds
        ''' reads.
        ''' </summary>
        Public Sub SetProductSizeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, "ProductSizeId")
        End Sub
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback when no ProductSizeId filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), "ProductSizeId")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Otherwise it groups the view on ProductSizeId
        ''' with "Product Size" as the display name.
        ''' </summary>
        Public ReadOnly Property ProductSize_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "ProductSizeId", "Product Size")
            End Get
        End Property

        ''' <summary>
        ''' Returns a copied list, so mutating it does not change the filter. A value set through
        ''' ProductSizeId comes back as a one-item list.
        ''' </summary>
        Public Property ProductSizeIds As List(Of Object)
            Get
                Dim filterParam = GetFilterParameter("ProductSizeId")
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v In CType(filterParam.FieldValue, IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' No description is given here. Use SetProductSizeIds when the filter needs a
                ' readable label.
                SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Use this call to set multi valued filter ProductSize
        ''' </summary>
        ''' <param name="values"></param>
        ''' <param name="codes"></param>
        ''' <remarks></remarks>
        Public Sub SetProductSizeIds(values As List(Of Object), codes As List(Of Object))
            Dim description = String.Empty
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    ' Codes {"S", "M"} give "Product Size = (S, M)". Empty or Nothing codes leave
                    ' the description empty.
                    description = "Product Size = (" & description & ")"
                End If
            End If

            SetFilter(ViewTableName, "ProductSizeId", DbType.Int32, values, "=", description, "ProductSizeId")
        End Sub

        ''' <summary>
        ''' The label comes from the caller's description, while the property setter below uses the
        ''' stored value instead.
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code" & arithOperator & " " & description, "ProductSizeCode")
        End Sub
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductSizeCode", DbType.String, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property
        ''' <summary>
        ''' Same pattern for ProductSizeDescription: value is stored, description only shapes the
        ''' label text.
        ''' </summary>
        Public Sub SetProductSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description" & arithOperator & " " & description, "ProductSizeDescription")
        End Sub
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductSizeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductSizeDescription", DbType.String, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property
        ''' <summary>
        ''' Single product colour filter stored under ProductColourId, the key shared with
        ''' ProductColourIds and ProductColour_DataSource.
        ''' </summary>
        Public Sub SetProductColourId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour" & arithOperator & " " & description, "ProductColourId")
        End Sub
        Public Property ProductColourId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductColourId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, arithOperator, "Product Colour " & arithOperator & " " & Convert.ToString(value), "ProductColourId")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Otherwise it groups the view on ProductColourId
        ''' with "Product Colour" as the display name.
        ''' </summary>
        Public ReadOnly Property ProductColour_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "ProductColourId", "Product Colour")
            End Get
        End Property

        ''' <summary>
        ''' Copies a stored list or wraps a scalar, and gives an empty list when no ProductColourId
        ''' filter exists.
        ''' </summary>
        Public Property ProductColourIds As List(Of Object)
            Get
                Dim filterParam = GetFilterParameter("ProductColourId")
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v In CType(filterParam.FieldValue, IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stored without a label, unlike SetProductColourIds.
                SetFilter(ViewTableName, "ProductColourId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Use this call to set multi valued filter ProductColour
        ''' </summary>
        ''' <param name="values"></param>
        ''' <param name="codes"></param>
        ''' <remarks></remarks>
        Public Sub SetProductColourIds(values As List(Of Object), codes As List(Of Object))
            Dim description = String.Empty
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    ' Codes {"RED"} give "Product Colour = (RED)".
                    description = "Product Colour = (" & description & ")"
                End If
            End If

            ' Only values reach the filter, so codes may hold any objects whose ToString reads
            ' well in the label.
            SetFilter(ViewTableName, "ProductColourId", DbType.Int32, values, "=", description, "ProductColourId")
        End Sub

        ''' <summary>
        ''' Label text is "Product Colour Code", then the operator, a space and the caller's
        ''' description.
        ''' </summary>
        Public Sub SetProductColourCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductColourCode", DbType.String, value, arithOperator, "Product Colour Code" & arithOperator & " " & description, "ProductColourCode")
        End Sub
        Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductColourCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductColourCode", DbType.String, value, arithOperator, "Product Colour Code " & arithOperator & " " & Convert.ToString(value), "ProductColourCode")
            End Set
        End Property
        ''' <summary>
        ''' Same pattern for ProductColourDescription.
        ''' </summary>
        Public Sub SetProductColourDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductColourDescription", DbType.String, value, arithOperator, "Product Colour Description" & arithOperator & " " & description, "ProductColourDescription")
        End Sub
        Public Property ProductColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "ProductColourDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductColourDescription", DbType.String, value, arithOperator, "Product Colour Description " & arithOperator & " " & Convert.ToString(value), "ProductColourDescription")
            End Set
        End Property
        ''' <summary>
        ''' The stored field name is spelled BrandID, with a capital D, in every Brand id accessor
        ''' here. Keep that spelling in any new accessor so it uses the same key.
        ''' </summary>
        Public Sub SetBrandId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
        End Sub
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback when no BrandID filter is stored.
                Return GetFilterValue(Of Integer)(ViewTableName, "BrandID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand " & arithOperator & " " & Convert.ToString(value), "BrandID")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Otherwise it groups the view on BrandID with
        ''' "Brand" as the display name.
        ''' </summary>
        Public ReadOnly Property Brand_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "BrandID", "Brand")
            End Get
        End Property

        ''' <summary>
        ''' Reads the BrandID parameter and returns a copied or wrapped list, or an empty list when
        ''' none is stored.
        ''' </summary>
        Public Property BrandIds As List(Of Object)
            Get
                Dim filterParam = GetFilterParameter("BrandID")
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v In CType(filterParam.FieldValue, IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stored with "=" and no label. SetBrandIds supplies "Brand = (...)".
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Use this call to set multi valued filter Brand
        ''' </summary>
        ''' <param name="values"></param>
        ''' <param name="codes"></param>
        ''' <remarks></remarks>
        Public Sub SetBrandIds(values As List(Of Object), codes As List(Of Object))
            Dim description = String.Empty
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    ' Codes {"B1", "B2"} give "Brand = (B1, B2)".
                    description = "Brand = (" & description & ")"
                End If
            End If

            SetFilter(ViewTableName, "BrandID", DbType.Int32, values, "=", description, "BrandID")
        End Sub

        ''' <summary>
        ''' String brand code filter. The operator passes through unchanged to SetFilter.
        ''' </summary>
        Public Sub SetBrandCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BrandCode", DbType.String, value, arithOperator, "Brand Code" & arithOperator & " " & description, "BrandCode")
        End Sub
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "BrandCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "BrandCode", DbType.String, value, arithOperator, "Brand Code " & arithOperator & " " & Convert.ToString(value), "BrandCode")
            End Set
        End Property
        ''' <summary>
        ''' Same pattern for BrandDescription.
        ''' </summary>
        Public Sub SetBrandDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "BrandDescription", DbType.String, value, arithOperator, "Brand Description" & arithOperator & " " & description, "BrandDescription")
        End Sub
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "BrandDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "BrandDescription", DbType.String, value, arithOperator, "Brand Description " & arithOperator & " " & Convert.ToString(value), "BrandDescription")
            End Set
        End Property
        ''' <summary>
        ''' Single picking method filter stored under PickingMethodId, the key PickingMethodIds
        ''' reads.
        ''' </summary>
        Public Sub SetPickingMethodId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method" & arithOperator & " " & description, "PickingMethodId")
        End Sub
        Public Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PickingMethodId", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method " & arithOperator & " " & Convert.ToString(value), "PickingMethodId")
            End Set
        End Property
        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Otherwise it groups the view on PickingMethodId
        ''' with "Picking Method" as the display name.
        ''' </summary>
        Public ReadOnly Property PickingMethod_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "PickingMethodId", "Picking Method")
            End Get
        End Property

        ''' <summary>
        ''' Copies a stored list or wraps a scalar, so the returned list can be changed freely
        ''' without touching the filter.
        ''' </summary>
        Public Property PickingMethodIds As List(Of Object)
            Get
                Dim filterParam = GetFilterParameter("PickingMethodId")
                If filterParam Is Nothing Then Return New List(Of Object)
                Dim values As New List(Of Object)
                If TypeOf filterParam.FieldValue Is IList Then
                    For Each v In CType(filterParam.FieldValue, IList)
                        values.Add(v)
                    Next
                Else
                    values.Add(filterParam.FieldValue)
                End If
                Return values
            End Get
            Set(value As List(Of Object))
                ' Stored without a label. Use SetPickingMethodIds for display text.
                SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Use this call to set multi valued filter PickingMethod
        ''' </summary>
        ''' <param name="values"></param>
        ''' <param name="codes"></param>
        ''' <remarks></remarks>
        Public Sub SetPickingMethodIds(values As List(Of Object), codes As List(Of Object))
            Dim description = String.Empty
            If Not codes Is Nothing Then
                description = String.Join(", ", codes)
                If Len(description) > 0 Then
                    ' Codes {"FIFO"} give "Picking Method = (FIFO)".
                    description = "Picking Method = (" & description & ")"
                End If
            End If

            ' Codes never reach the filter, only values, as Int32.
            SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, values, "=", description, "PickingMethodId")
        End Sub

        ''' <summary>
        ''' Label is "Location Room", then the operator, a space and the caller's description.
        ''' </summary>
        Public Sub SetLocationRoomId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "LocationRoomId", DbType.Int32, value, arithOperator, "Location Room" & arithOperator & " " & description, "LocationRoomId")
        End Sub
        ''' <summary>
        ''' This getter reads the parameter directly instead of through GetFilterValue, and passes
        ''' no table name.
        ''' </summary>
        Public Property LocationRoomId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The Try turns two failures into 0. The first is a missing filter, where
                ' GetFilterParameter returns Nothing and reading FieldValue throws. The second is
                ' a stored value CInt cannot convert, such as a list or non-numeric text.
                Try
                    Return CInt(GetFilterParameter("LocationRoomId").FieldValue)
                Catch ex As Exception
                    Return 0
                End Try
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "LocationRoomId", DbType.Int32, value, arithOperator, "Location Room " & arithOperator & " " & Convert.ToString(value), "LocationRoomId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Otherwise it groups the view on LocationRoomId
        ''' with "Location Room" as the display name.
        ''' </summary>
        Public ReadOnly Property LocationRoom_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(mSysArgs, ViewTableName, "LocationRoomId", "Location Room")
            End Get
        End Property
        ''' <summary>
        ''' String picking method code filter. The label uses the caller's description rather than
        ''' the value.
        ''' </summary>
        Public Sub SetPickingMethodCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PickingMethodCode", DbType.String, value, arithOperator, "Picking Method Code" & arithOperator & " " & description, "PickingMethodCode")
        End Sub
        Public Property PickingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter ignores the operator index and returns String.Empty when no code is
                ' stored.
                Return GetFilterValue(Of String)(ViewTableName, "PickingMethodCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PickingMethodCode", DbType.String, value, arithOperator, "Picking Method Code " & arithOperator & " " & Convert.ToString(value), "PickingMethodCode")
            End Set
        End Property
        ''' <summary>
        ''' The description "Cold store" with the default operator gives the label "Location Room
        ''' Code= Cold store".
        ''' </summary>
        Public Sub SetLocationRoomCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "LocationRoomCode", DbType.String, value, arithOperator, "Location Room Code" & arithOperator & " " & description, "LocationRoomCode")
        End Sub
        ''' <summary>
        ''' SetLocationRoomCode also sets this filter.
        ''' </summary>
        Public Property LocationRoomCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The operator index is not used when reading, and String.Empty is the fallback.
                Return GetFilterValue(Of String)(ViewTableName, "LocationRoomCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The square brackets are only identifier escaping and System.Convert is the same
                ' Convert used above. This setter behaves like the other string setters, giving
                ' "Location Room Code = " followed by the value.
                SetFilter(ViewTableName, "LocationRoomCode", DbType.String, value, [arithOperator], "Location Room Code " & [arithOperator] & " " & System.Convert.ToString(value), "LocationRoomCode")
            End Set
        End Property


    End Class
End Class
