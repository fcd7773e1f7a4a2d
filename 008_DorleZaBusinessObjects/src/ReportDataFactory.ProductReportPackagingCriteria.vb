Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region " Product Report Data Factory "

    Partial Public Class ProductReportCriteriaArguments
        Inherits FilterArguments

#Region " Methods "

#Region " Picking Method Code Filter "

        ''' <summary>
        '''   Sets or returns the filter value for "Picking Method Code".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PickingMethodCode(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read. PickingMethodCode("<>") returns the same
                ' value as PickingMethodCode().
                Return GetFilterValue(Of String)(ViewTableName, "PickingMethodCode", String.Empty)
            End Get
            Set(value As String)
                ' Convert.ToString on a Nothing string gives Nothing, and & treats it as "".
                ' Setting Nothing therefore gives the summary "Picking Method Code = ", and "AB"
                ' with "<>" gives "Picking Method Code <> AB".
                SetFilter(ViewTableName, "PickingMethodCode", DbType.String, value, arithOperator, "Picking Method Code " & arithOperator & " " & Convert.ToString(value), "PickingMethodCode")
            End Set
        End Property

#End Region

#Region " Picking Method Description Filter "

        ''' <summary>
        '''   Sets the filter value for "Picking Method Description".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetPickingMethodDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, not value, so a readable label can stand in for the
            ' stored text.
            SetFilter(ViewTableName, "PickingMethodDescription", DbType.String, value, arithOperator, "Picking Method Description" & arithOperator & " " & description, "PickingMethodDescription")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Picking Method Description".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PickingMethodDescription(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read, so any operator returns the same stored
                ' value.
                Return GetFilterValue(Of String)(ViewTableName, "PickingMethodDescription", String.Empty)
            End Get
            Set(value As String)
                ' For example, "X" with "=" gives the summary "Picking Method Description = X".
                SetFilter(ViewTableName, "PickingMethodDescription", DbType.String, value, arithOperator, "Picking Method Description " & arithOperator & " " & Convert.ToString(value), "PickingMethodDescription")
            End Set
        End Property

#End Region

#Region " Brand Filter "

        ''' <summary>
        '''   Sets the filter value for "Brand".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetBrandId(value As Int32, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, not value, so the caller passes the readable name
            ' that goes with the id.
            SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Brand".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property BrandId(Optional arithOperator As String = "=") As Int32
            Get
                ' arithOperator is not used on read, so BrandId(">") returns the same as
                ' BrandId().
                Return GetFilterValue(Of Int32)(ViewTableName, "BrandID", 0)
            End Get
            Set(value As Int32)
                ' For example, BrandId(">") = 5 stores 5 under BrandID with ">" and the summary
                ' "Brand > 5".
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand " & arithOperator & " " & Convert.ToString(value), "BrandID")
            End Set
        End Property

        ''' <summary>
        '''   Returns a datasource to use (if used) for the Brand filter control.
        ''' </summary>
        ''' <value>The datasource to use.</value>
        Public ReadOnly Property Brand_DataSource As IEnumerable(Of Object)
            Get
                ' Without system arguments no lookup is made and Nothing is returned, so binding
                ' code must allow for a missing data source.
                If mSysArgs Is Nothing Then Return Nothing
                ' A new Brand object is created and queried on every read, with no caching, so
                ' read this once per binding. The qualified name picks the class under
                ' DapperObjects, and this source is an IEnumerable(Of Object) while the other data
                ' sources here are DataTables.
                Return (New DapperObjects.BusinessObjects.Brand(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        '''   Sets or returns the Brand values when multiple selections are allowed.
        ''' </summary>
        ''' <value>The Brand values to filter against.</value>
        ''' <returns>A list of Brand values.</returns>
        Public Overloads Property BrandIds As List(Of Object)
            Get
                ' This reads the same key that BrandId and SetBrandId write. A single id set there
                ' comes back as a one-item list, and a list set through BrandIds or SetBrandIds
                ' comes back item by item.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "BrandID")
                If (filterParameter Is Nothing) Then
                    ' With no Brand filter the result is an empty list, never Nothing, so callers
                    ' can loop over it without a check.
                    Return New List(Of Object)
                Else
                    ' A new list is built on every read, so adding to or removing from the
                    ' returned list does not change the filter. Assign BrandIds or call
                    ' SetBrandIds to apply a change.
                    Dim retValues As New List(Of Object)
                    If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                        For Each value In CType(filterParameter.FieldValue, System.Collections.IList)
                            retValues.Add(value)
                        Next
                    Else
                        retValues.Add(filterParameter.FieldValue)
                    End If
                    Return retValues
                End If
            End Get
            Set(value As List(Of Object))
                ' No description is passed here, unlike SetBrandIds, which builds the readable
                ' summary from the codes. Use SetBrandIds when the summary must list the chosen
                ' brands.
                SetFilter(ViewTableName, "BrandID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        '''   Sets the Brand values when multiple selections are allowed.
        ''' </summary>
        ''' <param name="values">The values to filter the source SQL against.</param>
        ''' <param name="codes">The codes to map to the values to generate a sensible description.</param>
        Public Overloads Sub SetBrandIds(values As List(Of Object), codes As List(Of Object))
            ' Codes feed only the summary, and values are what is filtered. The two lists are
            ' never compared, so the caller must keep their order and count in step.
            Dim filterDescription As String
            If codes IsNot Nothing Then
                ' Each code's string form is joined with ", ". For example, codes {"A1", "B2"}
                ' give "A1, B2", which becomes "Brand = (A1, B2)".
                filterDescription = String.Join(", ", codes)
                ' An empty codes list joins to "", so the summary stays empty instead of reading
                ' "Brand = ()".
                If Len(filterDescription) > 0 Then filterDescription = "Brand = (" & filterDescription & ")"
            Else
                ' Nothing for codes also leaves the summary empty, but the values are still
                ' applied as the filter.
                filterDescription = String.Empty
            End If
            SetFilter(ViewTableName, "BrandID", DbType.Int32, values, "=", filterDescription, "BrandID")
        End Sub

#End Region

#Region " Brand Code Filter "

        ''' <summary>
        '''   Sets the filter value for "Brand Code".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetBrandCode(value As String, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, while value is what the filter compares.
            SetFilter(ViewTableName, "BrandCode", DbType.String, value, arithOperator, "Brand Code" & arithOperator & " " & description, "BrandCode")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Brand Code".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of String)(ViewTableName, "BrandCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "BrandCode", DbType.String, value, arithOperator, "Brand Code " & arithOperator & " " & Convert.ToString(value), "BrandCode")
            End Set
        End Property

#End Region

#Region " Brand Description Filter "

        ''' <summary>
        '''   Sets the filter value for "Brand Description".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetBrandDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, while value is what the filter compares.
            SetFilter(ViewTableName, "BrandDescription", DbType.String, value, arithOperator, "Brand Description" & arithOperator & " " & description, "BrandDescription")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Brand Description".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property BrandDescription(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of String)(ViewTableName, "BrandDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "BrandDescription", DbType.String, value, arithOperator, "Brand Description " & arithOperator & " " & Convert.ToString(value), "BrandDescription")
            End Set
        End Property

#End Region

#Region " Order Size Filter "

        ''' <summary>
        '''   Sets the filter value for "Order Size".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetOrderSizeId(value As Int32, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, not the numeric id in value.
            SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, value, arithOperator, "Order Size" & arithOperator & " " & description, "OrderSizeID")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Order Size".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property OrderSizeId(Optional arithOperator As String = "=") As Int32
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of Int32)(ViewTableName, "OrderSizeID", 0)
            End Get
            Set(value As Int32)
                ' For example, OrderSizeId(">=") = 3 gives the summary "Order Size >= 3".
                SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, value, arithOperator, "Order Size " & arithOperator & " " & Convert.ToString(value), "OrderSizeID")
            End Set
        End Property

        ''' <summary>
        '''   Returns a datasource to use (if used) for the Order Size filter control.
        ''' </summary>
        ''' <value>The datasource to use.</value>
        Public ReadOnly Property OrderSize_DataSource As DataTable
            Get
                ' Without system arguments this returns Nothing and makes no lookup.
                If mSysArgs Is Nothing Then Return Nothing
                ' A new OrderSize object is created and queried on every read, with no caching.
                Return (New OrderSize(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        '''   Sets or returns the Order Size values when multiple selections are allowed.
        ''' </summary>
        ''' <value>The Order Size values to filter against.</value>
        ''' <returns>A list of Order Size values.</returns>
        Public Overloads Property OrderSizeIds As List(Of Object)
            Get
                ' This reads the key that OrderSizeId and SetOrderSizeId write, so a single id
                ' comes back as a one-item list and a stored list comes back item by item.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "OrderSizeID")
                If (filterParameter Is Nothing) Then
                    ' With no Order Size filter the result is an empty list, never Nothing.
                    Return New List(Of Object)
                Else
                    ' A new list is built on every read, so changing the returned list leaves the
                    ' filter as it was.
                    Dim retValues As New List(Of Object)
                    If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                        For Each value In CType(filterParameter.FieldValue, System.Collections.IList)
                            retValues.Add(value)
                        Next
                    Else
                        retValues.Add(filterParameter.FieldValue)
                    End If
                    Return retValues
                End If
            End Get
            Set(value As List(Of Object))
                ' No description is passed here. SetOrderSizeIds builds the summary from codes.
                SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        '''   Sets the Order Size values when multiple selections are allowed.
        ''' </summary>
        ''' <param name="values">The values to filter the source SQL against.</param>
        ''' <param name="codes">The codes to map to the values to generate a sensible description.</param>
        Public Overloads Sub SetOrderSizeIds(values As List(Of Object), codes As List(Of Object))
            ' Codes only shape the summary and are not matched against values. For example, codes
            ' {"X1", "X2"} give "Order Size = (X1, X2)".
            Dim filterDescription As String
            If codes IsNot Nothing Then
                filterDescription = String.Join(", ", codes)
                ' An empty codes list joins to "", so no "Order Size = ()" summary is produced.
                If Len(filterDescription) > 0 Then filterDescription = "Order Size = (" & filterDescription & ")"
            Else
                ' Nothing for codes leaves the summary empty, and the values are still applied.
                filterDescription = String.Empty
            End If
            SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, values, "=", filterDescription, "OrderSizeID")
        End Sub

#End Region

#Region " Order Size Code Filter "

        ''' <summary>
        '''   Sets the filter value for "Order Size Code".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetOrderSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, while value is what the filter compares.
            SetFilter(ViewTableName, "OrderSizeCode", DbType.String, value, arithOperator, "Order Size Code" & arithOperator & " " & description, "OrderSizeCode")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Order Size Code".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property OrderSizeCode(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of String)(ViewTableName, "OrderSizeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "OrderSizeCode", DbType.String, value, arithOperator, "Order Size Code " & arithOperator & " " & Convert.ToString(value), "OrderSizeCode")
            End Set
        End Property

#End Region

#Region " Order Size Description Filter "

        ''' <summary>
        '''   Sets the filter value for "Order Size Description".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetOrderSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, while value is what the filter compares.
            SetFilter(ViewTableName, "OrderSizeDescription", DbType.String, value, arithOperator, "Order Size Description" & arithOperator & " " & description, "OrderSizeDescription")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Order Size Description".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property OrderSizeDescription(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of String)(ViewTableName, "OrderSizeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "OrderSizeDescription", DbType.String, value, arithOperator, "Order Size Description " & arithOperator & " " & Convert.ToString(value), "OrderSizeDescription")
            End Set
        End Property

#End Region


#Region " Product To Pallet Type Filter "

        ''' <summary>
        '''   Sets the filter value for "Product To Pallet Type".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetProductToPalletTypeId(value As Int32, description As String, Optional arithOperator As String = "=")
            ' This column literal is spelled "ProductToPalletTypeId" and must match exactly in
            ' every member of this region, since the multi-value getter reads back by it.
            SetFilter(ViewTableName, "ProductToPalletTypeId", DbType.Int32, value, arithOperator, "Product To Pallet Type" & arithOperator & " " & description, "ProductToPalletTypeId")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Product To Pallet Type".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property ProductToPalletTypeId(Optional arithOperator As String = "=") As Int32
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of Int32)(ViewTableName, "ProductToPalletTypeId", 0)
            End Get
            Set(value As Int32)
                ' For example, ProductToPalletTypeId = 7 gives the summary "Product To Pallet Type
                ' = 7".
                SetFilter(ViewTableName, "ProductToPalletTypeId", DbType.Int32, value, arithOperator, "Product To Pallet Type " & arithOperator & " " & Convert.ToString(value), "ProductToPalletTypeId")
            End Set
        End Property

        ''' <summary>
        '''   Sets or returns the Product To Pallet Type values when multiple selections are allowed.
        ''' </summary>
        ''' <value>The Product To Pallet Type values to filter against.</value>
        ''' <returns>A list of Product To Pallet Type values.</returns>
        Public Overloads Property ProductToPalletTypeIds As List(Of Object)
            Get
                ' A single id set through ProductToPalletTypeId comes back as a one-item list, and
                ' a stored list comes back item by item.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "ProductToPalletTypeId")
                If (filterParameter Is Nothing) Then
                    ' With no filter the result is an empty list, never Nothing.
                    Return New List(Of Object)
                Else
                    ' A new list is built on every read, so changing it does not alter the filter.
                    Dim retValues As New List(Of Object)
                    If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                        For Each value In CType(filterParameter.FieldValue, System.Collections.IList)
                            retValues.Add(value)
                        Next
                    Else
                        retValues.Add(filterParameter.FieldValue)
                    End If
                    Return retValues
                End If
            End Get
            Set(value As List(Of Object))
                ' No description is passed here. SetProductToPalletTypeIds builds the summary from
                ' codes.
                SetFilter(ViewTableName, "ProductToPalletTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        '''   Sets the Product To Pallet Type values when multiple selections are allowed.
        ''' </summary>
        ''' <param name="values">The values to filter the source SQL against.</param>
        ''' <param name="codes">The codes to map to the values to generate a sensible description.</param>
        Public Overloads Sub SetProductToPalletTypeIds(values As List(Of Object), codes As List(Of Object))
            ' Codes only shape the summary and are not checked against values. For example, {"P1",
            ' "P2"} gives "Product To Pallet Type = (P1, P2)".
            Dim filterDescription As String
            If codes IsNot Nothing Then
                filterDescription = String.Join(", ", codes)
                ' An empty codes list leaves the summary empty.
                If Len(filterDescription) > 0 Then filterDescription = "Product To Pallet Type = (" & filterDescription & ")"
            Else
                ' Nothing for codes leaves the summary empty, and the values are still applied.
                filterDescription = String.Empty
            End If
            SetFilter(ViewTableName, "ProductToPalletTypeId", DbType.Int32, values, "=", filterDescription, "ProductToPalletTypeId")
        End Sub

#End Region

#Region " Pallet Type Filter "

        ''' <summary>
        '''   Sets the filter value for "Pallet Type".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetPalletTypeId(value As Int32, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, not the numeric id in value.
            SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type" & arithOperator & " " & description, "PalletTypeID")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Pallet Type".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PalletTypeId(Optional arithOperator As String = "=") As Int32
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of Int32)(ViewTableName, "PalletTypeID", 0)
            End Get
            Set(value As Int32)
                ' For example, PalletTypeId("<>") = 2 gives the summary "Pallet Type <> 2".
                SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type " & arithOperator & " " & Convert.ToString(value), "PalletTypeID")
            End Set
        End Property

        ''' <summary>
        '''   Returns a datasource to use (if used) for the Pallet Type filter control.
        ''' </summary>
        ''' <value>The datasource to use.</value>
        Public ReadOnly Property PalletType_DataSource As DataTable
            Get
                ' Without system arguments this returns Nothing and makes no lookup.
                If mSysArgs Is Nothing Then Return Nothing
                ' A new PalletType object is created and queried on every read, with no caching.
                Return (New PalletType(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        '''   Sets or returns the Pallet Type values when multiple selections are allowed.
        ''' </summary>
        ''' <value>The Pallet Type values to filter against.</value>
        ''' <returns>A list of Pallet Type values.</returns>
        Public Overloads Property PalletTypeIds As List(Of Object)
            Get
                ' A single id set through PalletTypeId comes back as a one-item list, and a stored
                ' list comes back item by item.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PalletTypeID")
                If (filterParameter Is Nothing) Then
                    ' With no filter the result is an empty list, never Nothing.
                    Return New List(Of Object)
                Else
                    ' A new list is built on every read, so changing it does not alter the filter.
                    Dim retValues As New List(Of Object)
                    If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                        For Each value In CType(filterParameter.FieldValue, System.Collections.IList)
                            retValues.Add(value)
                        Next
                    Else
                        retValues.Add(filterParameter.FieldValue)
                    End If
                    Return retValues
                End If
            End Get
            Set(value As List(Of Object))
                ' No description is passed here. SetPalletTypeIds builds the summary from codes.
                SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        '''   Sets the Pallet Type values when multiple selections are allowed.
        ''' </summary>
        ''' <param name="values">The values to filter the source SQL against.</param>
        ''' <param name="codes">The codes to map to the values to generate a sensible description.</param>
        Public Overloads Sub SetPalletTypeIds(values As List(Of Object), codes As List(Of Object))
            ' Codes only shape the summary and are not checked against values. For example, {"T1",
            ' "T2"} gives "Pallet Type = (T1, T2)".
            Dim filterDescription As String
            If codes IsNot Nothing Then
                filterDescription = String.Join(", ", codes)
                ' An empty codes list leaves the summary empty.
                If Len(filterDescription) > 0 Then filterDescription = "Pallet Type = (" & filterDescription & ")"
            Else
                ' Nothing for codes leaves the summary empty, and the values are still applied.
                filterDescription = String.Empty
            End If
            SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, values, "=", filterDescription, "PalletTypeID")
        End Sub

#End Region

#Region " Pallet Type Code Filter "

        ''' <summary>
        '''   Sets the filter value for "Pallet Type Code".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetPalletTypeCode(value As String, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, while value is what the filter compares.
            SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, "Pallet Type Code" & arithOperator & " " & description, "PalletTypeCode")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Pallet Type Code".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PalletTypeCode(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of String)(ViewTableName, "PalletTypeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, "Pallet Type Code " & arithOperator & " " & Convert.ToString(value), "PalletTypeCode")
            End Set
        End Property

#End Region

#Region " Pallet Type Description Filter "

        ''' <summary>
        '''   Sets the filter value for "Pallet Type Description".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetPalletTypeDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, while value is what the filter compares.
            SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator, "Pallet Type Description" & arithOperator & " " & description, "PalletTypeDescription")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Pallet Type Description".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PalletTypeDescription(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of String)(ViewTableName, "PalletTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator, "Pallet Type Description " & arithOperator & " " & Convert.ToString(value), "PalletTypeDescription")
            End Set
        End Property

#End Region


#Region " Packaging Material Set Filter "

        ''' <summary>
        '''   Sets the filter value for "Packaging Material Set".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetPackagingMaterialSetId(value As Int32, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, not the numeric id in value.
            SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, value, arithOperator, "Packaging Material Set" & arithOperator & " " & description, "PackagingMaterialSetId")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Packaging Material Set".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PackagingMaterialSetId(Optional arithOperator As String = "=") As Int32
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of Int32)(ViewTableName, "PackagingMaterialSetId", 0)
            End Get
            Set(value As Int32)
                ' For example, PackagingMaterialSetId = 4 gives the summary "Packaging Material
                ' Set = 4".
                SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, value, arithOperator, "Packaging Material Set " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSetId")
            End Set
        End Property

        ''' <summary>
        '''   Returns a datasource to use (if used) for the Packaging Material Set filter control.
        ''' </summary>
        ''' <value>The datasource to use.</value>
        Public ReadOnly Property PackagingMaterialSet_DataSource As DataTable
            Get
                ' Without system arguments this returns Nothing and makes no lookup.
                If mSysArgs Is Nothing Then Return Nothing
                ' A new PackagingMaterialSet object is created and queried on every read, with no
                ' caching.
                Return (New PackagingMaterialSet(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        '''   Sets or returns the Packaging Material Set values when multiple selections are allowed.
        ''' </summary>
        ''' <value>The Packaging Material Set values to filter against.</value>
        ''' <returns>A list of Packaging Material Set values.</returns>
        Public Overloads Property PackagingMaterialSetIds As List(Of Object)
            Get
                ' A single id set through PackagingMaterialSetId comes back as a one-item list,
                ' and a stored list comes back item by item.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PackagingMaterialSetId")
                If (filterParameter Is Nothing) Then
                    ' With no filter the result is an empty list, never Nothing.
                    Return New List(Of Object)
                Else
                    ' A new list is built on every read, so changing it does not alter the filter.
                    Dim retValues As New List(Of Object)
                    If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                        For Each value In CType(filterParameter.FieldValue, System.Collections.IList)
                            retValues.Add(value)
                        Next
                    Else
                        retValues.Add(filterParameter.FieldValue)
                    End If
                    Return retValues
                End If
            End Get
            Set(value As List(Of Object))
                ' No description is passed here. SetPackagingMaterialSetIds builds the summary
                ' from codes.
                SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        '''   Sets the Packaging Material Set values when multiple selections are allowed.
        ''' </summary>
        ''' <param name="values">The values to filter the source SQL against.</param>
        ''' <param name="codes">The codes to map to the values to generate a sensible description.</param>
        Public Overloads Sub SetPackagingMaterialSetIds(values As List(Of Object), codes As List(Of Object))
            ' Codes only shape the summary and are not checked against values. For example, {"S1",
            ' "S2"} gives "Packaging Material Set = (S1, S2)".
            Dim filterDescription As String
            If codes IsNot Nothing Then
                filterDescription = String.Join(", ", codes)
                ' An empty codes list leaves the summary empty.
                If Len(filterDescription) > 0 Then filterDescription = "Packaging Material Set = (" & filterDescription & ")"
            Else
                ' Nothing for codes leaves the summary empty, and the values are still applied.
                filterDescription = String.Empty
            End If
            SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, values, "=", filterDescription, "PackagingMaterialSetId")
        End Sub

#End Region


#Region " Packaging Material Set Code Filter "

        ''' <summary>
        '''   Sets the filter value for "Packaging Material Set Code".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetPackagingMaterialSetCode(value As String, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, while value is what the filter compares.
            SetFilter(ViewTableName, "PackagingMaterialSetCode", DbType.String, value, arithOperator, "Packaging Material Set Code" & arithOperator & " " & description, "PackagingMaterialSetCode")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Packaging Material Set Code".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PackagingMaterialSetCode(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialSetCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackagingMaterialSetCode", DbType.String, value, arithOperator, "Packaging Material Set Code " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSetCode")
            End Set
        End Property

#End Region

#Region " Packaging Material Set Description Filter "

        ''' <summary>
        '''   Sets the filter value for "Packaging Material Set Description".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetPackagingMaterialSetDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, while value is what the filter compares.
            SetFilter(ViewTableName, "PackagingMaterialSetDescription", DbType.String, value, arithOperator, "Packaging Material Set Description" & arithOperator & " " & description, "PackagingMaterialSetDescription")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Packaging Material Set Description".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PackagingMaterialSetDescription(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialSetDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackagingMaterialSetDescription", DbType.String, value, arithOperator, "Packaging Material Set Description " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSetDescription")
            End Set
        End Property

#End Region

#Region " Packaging Material Filter "

        ''' <summary>
        '''   Sets the filter value for "Packaging Material".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetPackagingMaterialId(value As Int32, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, not the numeric id in value.
            SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, arithOperator, "Packaging Material" & arithOperator & " " & description, "PackagingMaterialId")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Packaging Material".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PackagingMaterialId(Optional arithOperator As String = "=") As Int32
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of Int32)(ViewTableName, "PackagingMaterialId", 0)
            End Get
            Set(value As Int32)
                ' For example, PackagingMaterialId = 9 gives the summary "Packaging Material = 9".
                SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, arithOperator, "Packaging Material " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialId")
            End Set
        End Property

        ''' <summary>
        '''   Returns a datasource to use (if used) for the Packaging Material filter control.
        ''' </summary>
        ''' <value>The datasource to use.</value>
        Public ReadOnly Property PackagingMaterial_DataSource As DataTable
            Get
                ' Without system arguments this returns Nothing and makes no lookup.
                If mSysArgs Is Nothing Then Return Nothing
                ' A new PackagingMaterial object is created and queried on every read, with no
                ' caching.
                Return (New PackagingMaterial(mSysArgs).FetchListForComboControl)
            End Get
        End Property

        ''' <summary>
        '''   Sets or returns the Packaging Material values when multiple selections are allowed.
        ''' </summary>
        ''' <value>The Packaging Material values to filter against.</value>
        ''' <returns>A list of Packaging Material values.</returns>
        Public Overloads Property PackagingMaterialIds As List(Of Object)
            Get
                ' A single id set through PackagingMaterialId comes back as a one-item list, and a
                ' stored list comes back item by item.
                Dim filterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PackagingMaterialId")
                If (filterParameter Is Nothing) Then
                    ' With no filter the result is an empty list, never Nothing.
                    Return New List(Of Object)
                Else
                    ' A new list is built on every read, so changing it does not alter the filter.
                    Dim retValues As New List(Of Object)
                    If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                        For Each value In CType(filterParameter.FieldValue, System.Collections.IList)
                            retValues.Add(value)
                        Next
                    Else
                        retValues.Add(filterParameter.FieldValue)
                    End If
                    Return retValues
                End If
            End Get
            Set(value As List(Of Object))
                ' No description is passed here. SetPackagingMaterialIds builds the summary from
                ' codes.
                SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        '''   Sets the Packaging Material values when multiple selections are allowed.
        ''' </summary>
        ''' <param name="values">The values to filter the source SQL against.</param>
        ''' <param name="codes">The codes to map to the values to generate a sensible description.</param>
        Public Overloads Sub SetPackagingMaterialIds(values As List(Of Object), codes As List(Of Object))
            ' Codes only shape the summary and are not checked against values. For example, {"M1",
            ' "M2"} gives "Packaging Material = (M1, M2)".
            Dim filterDescription As String
            If codes IsNot Nothing Then
                filterDescription = String.Join(", ", codes)
                ' An empty codes list leaves the summary empty.
                If Len(filterDescription) > 0 Then filterDescription = "Packaging Material = (" & filterDescription & ")"
            Else
                ' Nothing for codes leaves the summary empty, and the values are still applied.
                filterDescription = String.Empty
            End If
            SetFilter(ViewTableName, "PackagingMaterialId", DbType.Int32, values, "=", filterDescription, "PackagingMaterialId")
        End Sub

#End Region

#Region " Packaging Material Code Filter "

        ''' <summary>
        '''   Sets the filter value for "Packaging Material Code".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetPackagingMaterialCode(value As String, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, while value is what the filter compares.
            SetFilter(ViewTableName, "PackagingMaterialCode", DbType.String, value, arithOperator, "Packaging Material Code" & arithOperator & " " & description, "PackagingMaterialCode")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Packaging Material Code".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PackagingMaterialCode(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackagingMaterialCode", DbType.String, value, arithOperator, "Packaging Material Code " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialCode")
            End Set
        End Property

#End Region

#Region " Packaging Material Description Filter "

        ''' <summary>
        '''   Sets the filter value for "Packaging Material Description".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetPackagingMaterialDescription(value As String, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, while value is what the filter compares.
            SetFilter(ViewTableName, "PackagingMaterialDescription", DbType.String, value, arithOperator, "Packaging Material Description" & arithOperator & " " & description, "PackagingMaterialDescription")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Packaging Material Description".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PackagingMaterialDescription(Optional arithOperator As String = "=") As String
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of String)(ViewTableName, "PackagingMaterialDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackagingMaterialDescription", DbType.String, value, arithOperator, "Packaging Material Description " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialDescription")
            End Set
        End Property

#End Region

#Region " Packaging Material Supplier Filter "

        ''' <summary>
        '''   Sets the filter value for "Packaging Material Supplier".
        ''' </summary>
        ''' <param name="value">The value that the filter will use.</param>
        ''' <param name="description">The description for the value entered.</param>
        Public Sub SetPackagingMaterialSupplierId(value As Int32, description As String, Optional arithOperator As String = "=")
            ' The summary shows description, not the numeric id in value.
            SetFilter(ViewTableName, "PackagingMaterialSupplierId", DbType.Int32, value, arithOperator, "Packaging Material Supplier" & arithOperator & " " & description, "PackagingMaterialSupplierId")
        End Sub

        ''' <summary>
        '''   Sets or returns the filter value for "Packaging Material Supplier".
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator that will be used to apply this filter.</param>
        ''' <returns>The value that the filter will be used.</returns>
        Public Overloads Property PackagingMaterialSupplierId(Optional arithOperator As String = "=") As Int32
            Get
                ' arithOperator is not used on read.
                Return GetFilterValue(Of Int32)(ViewTableName, "PackagingMaterialSupplierId", 0)
            End Get
            Set(value As Int32)
                ' For example, PackagingMaterialSupplierId = 1 gives the summary "Packaging
                ' Material Supplier = 1".
                SetFilter(ViewTableName, "PackagingMaterialSupplierId", DbType.Int32, value, arithOperator, "Packaging Material Supplier " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSupplierId")
            End Set
        End Property

        ''' <summary>
        '''   Returns a datasource to use (if used) for the Packaging Material Supplier filter control.
        ''' </summary>
        ''' <value>The datasource to use.</value>
        Public ReadOnly Property PackagingMaterialSupplier_DataSource As DataTable
            Get
                ' Without system arguments this returns Nothing and makes no lookup.
                If mSysArgs Is Nothing Then Return Nothing
                ' A new PackagingMaterialSupplier object is created and queried on every read,
                ' with no caching.
                Return (New PackagingMaterialSupplier(mSysArgs).FetchListForComboControl)
            End Get
        End Property

#End Region

#End Region

    End Class

#End Region

End Class
