' Holds the filter criteria for a product packaging charges report. Each member writes a condition
' into the inherited FilterArguments store through SetFilter, keyed by ViewTableName and a column
' name, or reads one back through GetFilterValue or GetFilterParameter. Most lookups follow the
' same pattern: single-value Set methods and indexed properties with a chosen operator, list-based
' Ids members that always use "=", Code and Description filters, and a _DataSource property that
' loads combo rows from a data-access object built on mSysArgs. Single and list members of a
' lookup share one column name, so each getter can see what the other wrote.
Imports DorleZa.DapperObjects
Imports Torvovia.Core

Partial Public Class ReportDataFactory
    Implements Torvovia.Core.IReportDataFactory


    Partial Public Class ProductPackagingChargesScheduleCriteriaArguments
        Inherits FilterArguments
        '-----------------------------MetaData Start-----------------------------------------	


        Public Sub SetOrderVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            ' Turns the parallel codes list into the label text and stores the values list as one
            ' equality filter on OrderVarietyId. The two lists are not checked against each other,
            ' so the label can list codes that differ in number or order from the filtered values.
            Dim mDescription As String
            If codes IsNot Nothing Then
                ' Each code's text form is joined with a comma and a space. For codes {"A", "B"}
                ' the result is "A, B", which becomes "Order Variety = (A, B)".
                mDescription = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, so no "Order Variety = (...)"
                ' wrapper is added and the label stays empty while the values are still applied.
                If Len(mDescription) > 0 Then
                    mDescription = "Order Variety = (" & mDescription & ")"
                End If
            Else
                ' A Nothing codes list also gives an empty label. The filter is still set from
                ' values.
                mDescription = String.Empty
            End If
            ' The whole list goes in as the field value with operator "=". The list getters
            ' elsewhere in this class rely on this when they read the IList back out.
            Me.SetFilter(ViewTableName, "OrderVarietyId", DbType.Int32, values, "=", mDescription, "OrderVarietyId")
        End Sub

        ''' <summary>
        ''' The description argument is the label text, and value is what gets filtered. Callers can
        ''' pass a display name that differs from the raw code.
        ''' </summary>
        Public Sub SetOrderVarietyCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            ' The label has no space before the operator. With "=" and description "X" it reads
            ' "Order Variety Code= X", while the property setter below gives "Order Variety Code =
            ' X".
            Me.SetFilter(ViewTableName, "OrderVarietyCode", DbType.String, value, arithOperator, "Order Variety Code" & arithOperator & " " & description, "OrderVarietyCode")
        End Sub

        ''' <summary>
        ''' The optional operator only affects the setter. The getter ignores it and returns the
        ''' stored value whatever operator was used when it was written.
        ''' </summary>
        Public Property OrderVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' When no filter is stored, this returns String.Empty, the same result as a filter
                ' deliberately set to an empty string.
                Return Me.GetFilterValue(Of String)(ViewTableName, "OrderVarietyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The setter builds its label from the value itself. Convert.ToString turns a
                ' Nothing value into an empty string, so the label reads "Order Variety Code = "
                ' with nothing after it.
                Me.SetFilter(ViewTableName, "OrderVarietyCode", DbType.String, value, arithOperator, "Order Variety Code " & arithOperator & " " & Convert.ToString(value), "OrderVarietyCode")
            End Set
        End Property

        Public Sub SetOrderVarietyDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "OrderVarietyDescription", DbType.String, value, arithOperator, "Order Variety Description" & arithOperator & " " & description, "OrderVarietyDescription")
        End Sub

        ''' <summary>
        ''' Shares the OrderVarietyDescription column with SetOrderVarietyDescription, so either
        ''' writer's value is returned here.
        ''' </summary>
        Public Property OrderVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "OrderVarietyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Example: setting this with operator "<>" and value "Mixed" gives the label
                ' "Order Variety Description <> Mixed".
                Me.SetFilter(ViewTableName, "OrderVarietyDescription", DbType.String, value, arithOperator, "Order Variety Description " & arithOperator & " " & Convert.ToString(value), "OrderVarietyDescription")
            End Set
        End Property

        ''' <summary>
        ''' Stores one Int32 picking method value under the operator given, defaulting to "=". The
        ''' caller supplies the label text separately from the numeric value.
        ''' </summary>
        Public Sub SetPickingMethodId(ByVal value As Int32, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method" & arithOperator & " " & description, "PickingMethodId")
        End Sub

        Public Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' An unset filter reads as 0, the same result as a filter explicitly set to 0.
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "PickingMethodId", 0)
            End Get
            Set(ByVal value As Int32)
                ' This label shows the numeric id, not a name. Value 3 gives "Picking Method = 3",
                ' whereas SetPickingMethodId lets the caller supply readable text.
                Me.SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, value, arithOperator, "Picking Method " & arithOperator & " " & Convert.ToString(value), "PickingMethodId")
            End Set
        End Property

        ''' <summary>
        ''' Supplies rows for a picking method selection control. A new data-access object is
        ''' created and queried on every read, so repeated reads fetch again.
        ''' </summary>
        Public ReadOnly Property PickingMethod_DataSource As DataTable
            Get
                ' Without mSysArgs no data-access object can be built, so callers binding a
                ' control must accept Nothing here.
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Dim mDAL As New PickingMethod(Me.mSysArgs)
                Return mDAL.FetchListForComboControl
            End Get
        End Property

        ''' <summary>
        ''' Presents the PickingMethodId filter as a list, whether it was stored as a list or as a
        ''' single value.
        ''' </summary>
        Public Property PickingMethodIds() As List(Of Object)
            Get
                ' The column name must match the writers exactly, including the "Id" spelling. A
                ' different spelling would make this read a different filter entry.
                Dim mValue As FilterParameter = Me.GetFilterParameter(ViewTableName, "PickingMethodId")
                ' No stored filter gives a fresh empty list, never Nothing.
                If mValue Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mList As New List(Of Object)
                    ' A list value from the Ids setter or SetPickingMethodIds is copied element by
                    ' element into a new list. Editing the returned list therefore does not change
                    ' the stored filter.
                    If TypeOf mValue.FieldValue Is IList Then
                        For Each mFilterValue In CType(mValue.FieldValue, IList)
                            mList.Add(mFilterValue)
                        Next
                    Else
                        ' A single value, such as one written by the Int32 property, comes back as
                        ' a one-element list. A stored 4 returns {4}.
                        mList.Add(mValue.FieldValue)
                    End If
                    Return mList
                End If
            End Get
            Set(ByVal values As List(Of Object))
                ' Unlike SetPickingMethodIds, this setter passes no label or key. Use the Set
                ' method when the criteria need a readable description.
                Me.SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Same label rule as the other Ids methods. Codes {"A"} give "Picking Method = (A)", and
        ''' an empty or Nothing codes list leaves the label empty.
        ''' </summary>
        Public Sub SetPickingMethodIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim mDescription As String
            If codes IsNot Nothing Then
                mDescription = String.Join(", ", codes)
                If Len(mDescription) > 0 Then
                    mDescription = "Picking Method = (" & mDescription & ")"
                End If
            Else
                mDescription = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, values, "=", mDescription, "PickingMethodId")
        End Sub

        Public Sub SetPickingMethodCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            ' Filters the PickingMethodCode column with the caller's operator. The label uses the
            ' given description, not the value.
            Me.SetFilter(ViewTableName, "PickingMethodCode", DbType.String, value, arithOperator, "Picking Method Code" & arithOperator & " " & description, "PickingMethodCode")
        End Sub

        Public Property PickingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PickingMethodCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PickingMethodCode", DbType.String, value, arithOperator, "Picking Method Code " & arithOperator & " " & Convert.ToString(value), "PickingMethodCode")
            End Set
        End Property

        Public Sub SetPickingMethodDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PickingMethodDescription", DbType.String, value, arithOperator, "Picking Method Description" & arithOperator & " " & description, "PickingMethodDescription")
        End Sub

        ''' <summary>
        ''' Like the other indexed getters, this returns String.Empty when nothing is stored and
        ''' ignores the operator argument.
        ''' </summary>
        Public Property PickingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PickingMethodDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PickingMethodDescription", DbType.String, value, arithOperator, "Picking Method Description " & arithOperator & " " & Convert.ToString(value), "PickingMethodDescription")
            End Set
        End Property

        ''' <summary>
        ''' This lookup's column is spelled "BrandID". Every Brand Id member must use that exact
        ''' casing to reach the same filter entry.
        ''' </summary>
        Public Sub SetBrandId(ByVal value As Int32, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand" & arithOperator & " " & description, "BrandID")
        End Sub

        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' A missing Brand filter reads as 0.
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "BrandID", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "BrandID", DbType.Int32, value, arithOperator, "Brand " & arithOperator & " " & Convert.ToString(value), "BrandID")
            End Set
        End Property

        ''' <summary>
        ''' Builds a fresh Brand data-access object on each read, which is not cached.
        ''' </summary>
        Public ReadOnly Property Brand_DataSource As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                End If
                ' This data-access constructor takes a second argument, passed as Nothing here,
                ' unlike the other lookups in this class.
                Dim mDAL As New DapperObjects.BusinessObjects.Brand(Me.mSysArgs, Nothing)
                Return mDAL.FetchListForComboControl
            End Get
        End Property

        Public Property BrandIds() As List(Of Object)
            Get
                ' Reads the "BrandID" entry, the same one SetBrandId, the BrandId property and
                ' SetBrandIds write.
                Dim mValue As FilterParameter = Me.GetFilterParameter(ViewTableName, "BrandID")
                If mValue Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mList As New List(Of Object)
                    ' A stored list {1, 2} is returned as a new list {1, 2}, and a stored scalar 7
                    ' as {7}.
                    If TypeOf mValue.FieldValue Is IList Then
                        For Each mFilterValue In CType(mValue.FieldValue, IList)
                            mList.Add(mFilterValue)
                        Next
                    Else
                        mList.Add(mValue.FieldValue)
                    End If
                    Return mList
                End If
            End Get
            Set(ByVal values As List(Of Object))
                Me.SetFilter(ViewTableName, "BrandID", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"A", "B", "C"} give the label "Brand = (A, B, C)". The values list is filtered
        ''' with "=" regardless of the codes.
        ''' </summary>
        Public Sub SetBrandIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim mDescription As String
            If codes IsNot Nothing Then
                mDescription = String.Join(", ", codes)
                If Len(mDescription) > 0 Then
                    mDescription = "Brand = (" & mDescription & ")"
                End If
            Else
                mDescription = String.Empty
            End If
            Me.SetFilter(ViewTableName, "BrandID", DbType.Int32, values, "=", mDescription, "BrandID")
        End Sub

        Public Sub SetBrandCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "BrandCode", DbType.String, value, arithOperator, "Brand Code" & arithOperator & " " & description, "BrandCode")
        End Sub

        ''' <summary>
        ''' The setter's label is built from the value, for example "Brand Code = X" for value "X"
        ''' with "=".
        ''' </summary>
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "BrandCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "BrandCode", DbType.String, value, arithOperator, "Brand Code " & arithOperator & " " & Convert.ToString(value), "BrandCode")
            End Set
        End Property

        Public Sub SetBrandDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "BrandDescription", DbType.String, value, arithOperator, "Brand Description" & arithOperator & " " & description, "BrandDescription")
        End Sub

        ''' <summary>
        ''' The getter reads whatever was last stored for BrandDescription, whichever member stored
        ''' it.
        ''' </summary>
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "BrandDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "BrandDescription", DbType.String, value, arithOperator, "Brand Description " & arithOperator & " " & Convert.ToString(value), "BrandDescription")
            End Set
        End Property

        ''' <summary>
        ''' Order size uses the "OrderSizeID" spelling, so all of its Id members must use it too.
        ''' </summary>
        Public Sub SetOrderSizeId(ByVal value As Int32, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, value, arithOperator, "Order Size" & arithOperator & " " & description, "OrderSizeID")
        End Sub

        Public Property OrderSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns 0 when no order size filter exists.
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "OrderSizeID", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, value, arithOperator, "Order Size " & arithOperator & " " & Convert.ToString(value), "OrderSizeID")
            End Set
        End Property

        ''' <summary>
        ''' Loads order size combo rows through a new OrderSize object per read, or returns Nothing
        ''' when mSysArgs is missing.
        ''' </summary>
        Public ReadOnly Property OrderSize_DataSource As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Dim mDAL As New OrderSize(Me.mSysArgs)
                Return mDAL.FetchListForComboControl
            End Get
        End Property

        Public Property OrderSizeIds() As List(Of Object)
            Get
                ' Reads the "OrderSizeID" filter that SetOrderSizeId, the OrderSizeId property and
                ' SetOrderSizeIds all write.
                Dim mValue As FilterParameter = Me.GetFilterParameter(ViewTableName, "OrderSizeID")
                If mValue Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mList As New List(Of Object)
                    If TypeOf mValue.FieldValue Is IList Then
                        For Each mFilterValue In CType(mValue.FieldValue, IList)
                            mList.Add(mFilterValue)
                        Next
                    Else
                        mList.Add(mValue.FieldValue)
                    End If
                    Return mList
                End If
            End Get
            Set(ByVal values As List(Of Object))
                ' Stores the list with "=" and no label, so criteria written this way carry no
                ' description text.
                Me.SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"S", "M"} produce the label "Order Size = (S, M)". An empty codes list leaves it
        ''' empty.
        ''' </summary>
        Public Sub SetOrderSizeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim mDescription As String
            If codes IsNot Nothing Then
                mDescription = String.Join(", ", codes)
                If Len(mDescription) > 0 Then
                    mDescription = "Order Size = (" & mDescription & ")"
                End If
            Else
                mDescription = String.Empty
            End If
            Me.SetFilter(ViewTableName, "OrderSizeID", DbType.Int32, values, "=", mDescription, "OrderSizeID")
        End Sub

        Public Sub SetOrderSizeCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "OrderSizeCode", DbType.String, value, arithOperator, "Order Size Code" & arithOperator & " " & description, "OrderSizeCode")
        End Sub

        Public Property OrderSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Shares its column with SetOrderSizeCode. The operator passed to this getter has
                ' no effect on the result.
                Return Me.GetFilterValue(Of String)(ViewTableName, "OrderSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "OrderSizeCode", DbType.String, value, arithOperator, "Order Size Code " & arithOperator & " " & Convert.ToString(value), "OrderSizeCode")
            End Set
        End Property

        Public Sub SetOrderSizeDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "OrderSizeDescription", DbType.String, value, arithOperator, "Order Size Description" & arithOperator & " " & description, "OrderSizeDescription")
        End Sub

        Public Property OrderSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "OrderSizeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "OrderSizeDescription", DbType.String, value, arithOperator, "Order Size Description " & arithOperator & " " & Convert.ToString(value), "OrderSizeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Stores one product-to-pallet-type value with the chosen operator under
        ''' "ProductToPalletTypeId", with that exact casing.
        ''' </summary>
        Public Sub SetProductToPalletTypeId(ByVal value As Int32, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductToPalletTypeId", DbType.Int32, value, arithOperator, "Product To Pallet Type" & arithOperator & " " & description, "ProductToPalletTypeId")
        End Sub

        Public Property ProductToPalletTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "ProductToPalletTypeId", 0)
            End Get
            Set(ByVal value As Int32)
                ' With operator ">=" and value 10 the label reads "Product To Pallet Type >= 10".
                Me.SetFilter(ViewTableName, "ProductToPalletTypeId", DbType.Int32, value, arithOperator, "Product To Pallet Type " & arithOperator & " " & Convert.ToString(value), "ProductToPalletTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Each read constructs a ProductToPalletType object and fetches its combo list again.
        ''' </summary>
        Public ReadOnly Property ProductToPalletType_DataSource As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Dim mDAL As New ProductToPalletType(Me.mSysArgs)
                Return mDAL.FetchListForComboControl
            End Get
        End Property

        Public Property ProductToPalletTypeIds() As List(Of Object)
            Get
                ' The column name here must match the Set methods and the Int32 property. A
                ' mismatch would silently return an empty list.
                Dim mValue As FilterParameter = Me.GetFilterParameter(ViewTableName, "ProductToPalletTypeId")
                If mValue Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mList As New List(Of Object)
                    If TypeOf mValue.FieldValue Is IList Then
                        For Each mFilterValue In CType(mValue.FieldValue, IList)
                            mList.Add(mFilterValue)
                        Next
                    Else
                        mList.Add(mValue.FieldValue)
                    End If
                    Return mList
                End If
            End Get
            Set(ByVal values As List(Of Object))
                ' Replaces the stored value through SetFilter with "=" and no label.
                Me.SetFilter(ViewTableName, "ProductToPalletTypeId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"A"} give "Product To Pallet Type = (A)". A Nothing codes list gives an empty
        ''' label but still filters on values.
        ''' </summary>
        Public Sub SetProductToPalletTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim mDescription As String
            If codes IsNot Nothing Then
                mDescription = String.Join(", ", codes)
                If Len(mDescription) > 0 Then
                    mDescription = "Product To Pallet Type = (" & mDescription & ")"
                End If
            Else
                mDescription = String.Empty
            End If
            Me.SetFilter(ViewTableName, "ProductToPalletTypeId", DbType.Int32, values, "=", mDescription, "ProductToPalletTypeId")
        End Sub

        ''' <summary>
        ''' Pallet type uses "PalletTypeID" with a capital "ID", distinct from
        ''' "ProductToPalletTypeId" above. The two are separate filters.
        ''' </summary>
        Public Sub SetPalletTypeId(ByVal value As Int32, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type" & arithOperator & " " & description, "PalletTypeID")
        End Sub

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns 0 when no pallet type filter is stored.
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "PalletTypeID", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, value, arithOperator, "Pallet Type " & arithOperator & " " & Convert.ToString(value), "PalletTypeID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is available. Otherwise it queries a fresh PalletType
        ''' object on each read.
        ''' </summary>
        Public ReadOnly Property PalletType_DataSource As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Dim mDAL As New PalletType(Me.mSysArgs)
                Return mDAL.FetchListForComboControl
            End Get
        End Property

        Public Property PalletTypeIds() As List(Of Object)
            Get
                Dim mValue As FilterParameter = Me.GetFilterParameter(ViewTableName, "PalletTypeID")
                If mValue Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mList As New List(Of Object)
                    ' Stored lists are copied into a new list, and a single stored value is
                    ' wrapped as a one-item list.
                    If TypeOf mValue.FieldValue Is IList Then
                        For Each mFilterValue In CType(mValue.FieldValue, IList)
                            mList.Add(mFilterValue)
                        Next
                    Else
                        mList.Add(mValue.FieldValue)
                    End If
                    Return mList
                End If
            End Get
            Set(ByVal values As List(Of Object))
                Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"P1", "P2"} give "Pallet Type = (P1, P2)". The label is empty when codes is empty
        ''' or Nothing.
        ''' </summary>
        Public Sub SetPalletTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim mDescription As String
            If codes IsNot Nothing Then
                mDescription = String.Join(", ", codes)
                If Len(mDescription) > 0 Then
                    mDescription = "Pallet Type = (" & mDescription & ")"
                End If
            Else
                mDescription = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PalletTypeID", DbType.Int32, values, "=", mDescription, "PalletTypeID")
        End Sub

        Public Sub SetPalletTypeCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, "Pallet Type Code" & arithOperator & " " & description, "PalletTypeCode")
        End Sub

        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns String.Empty when no pallet type code filter exists.
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PalletTypeCode", DbType.String, value, arithOperator, "Pallet Type Code " & arithOperator & " " & Convert.ToString(value), "PalletTypeCode")
            End Set
        End Property

        Public Sub SetPalletTypeDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator, "Pallet Type Description" & arithOperator & " " & description, "PalletTypeDescription")
        End Sub

        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PalletTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PalletTypeDescription", DbType.String, value, arithOperator, "Pallet Type Description " & arithOperator & " " & Convert.ToString(value), "PalletTypeDescription")
            End Set
        End Property

        ''' <summary>
        ''' Filters the PackagingMaterialSetId column with the operator given. The description
        ''' argument becomes the label text.
        ''' </summary>
        Public Sub SetPackagingMaterialSetId(ByVal value As Int32, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, value, arithOperator, "Packaging Material Set" & arithOperator & " " & description, "PackagingMaterialSetId")
        End Sub

        Public Property PackagingMaterialSetId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' A missing packaging material set filter reads as 0.
                Return Me.GetFilterValue(Of Int32)(ViewTableName, "PackagingMaterialSetId", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, value, arithOperator, "Packaging Material Set " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSetId")
            End Set
        End Property

        ''' <summary>
        ''' Loads combo rows through a new PackagingMaterialSet object each time. Nothing is
        ''' returned when mSysArgs is unset.
        ''' </summary>
        Public ReadOnly Property PackagingMaterialSet_DataSource As DataTable
            Get
                If Me.mSysArgs Is Nothing Then
                    Return Nothing
                End If
                Dim mDAL As New PackagingMaterialSet(Me.mSysArgs)
                Return mDAL.FetchListForComboControl
            End Get
        End Property

        Public Property PackagingMaterialSetIds() As List(Of Object)
            Get
                ' Reads the same PackagingMaterialSetId entry written by the single-value and list
                ' members.
                Dim mValue As FilterParameter = Me.GetFilterParameter(ViewTableName, "PackagingMaterialSetId")
                If mValue Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim mList As New List(Of Object)
                    If TypeOf mValue.FieldValue Is IList Then
                        For Each mFilterValue In CType(mValue.FieldValue, IList)
                            mList.Add(mFilterValue)
                        Next
                    Else
                        mList.Add(mValue.FieldValue)
                    End If
                    Return mList
                End If
            End Get
            Set(ByVal values As List(Of Object))
                ' Writes the list with "=" and no label or key, unlike SetPackagingMaterialSetIds.
                Me.SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, values, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"X", "Y"} produce "Packaging Material Set = (X, Y)". The values are stored with
        ''' "=".
        ''' </summary>
        Public Sub SetPackagingMaterialSetIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim mDescription As String
            If codes IsNot Nothing Then
                mDescription = String.Join(", ", codes)
                If Len(mDescription) > 0 Then
                    mDescription = "Packaging Material Set = (" & mDescription & ")"
                End If
            Else
                mDescription = String.Empty
            End If
            Me.SetFilter(ViewTableName, "PackagingMaterialSetId", DbType.Int32, values, "=", mDescription, "PackagingMaterialSetId")
        End Sub

        Public Sub SetPackagingMaterialSetCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            ' The label omits the space before the operator. With "<>" and description "X" it
            ' reads "Packaging Material Set Code<> X".
            Me.SetFilter(ViewTableName, "PackagingMaterialSetCode", DbType.String, value, arithOperator, "Packaging Material Set Code" & arithOperator & " " & description, "PackagingMaterialSetCode")
        End Sub

        Public Property PackagingMaterialSetCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackagingMaterialSetCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PackagingMaterialSetCode", DbType.String, value, arithOperator, "Packaging Material Set Code " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSetCode")
            End Set
        End Property

        Public Sub SetPackagingMaterialSetDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackagingMaterialSetDescription", DbType.String, value, arithOperator, "Packaging Material Set Description" & arithOperator & " " & description, "PackagingMaterialSetDescription")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and returns String.Empty when nothing is stored.
        ''' </summary>
        Public Property PackagingMaterialSetDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackagingMaterialSetDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Convert.ToString keeps a Nothing value from breaking the label, which then ends
                ' after the operator and a space.
                Me.SetFilter(ViewTableName, "PackagingMaterialSetDescription", DbType.String, value, arithOperator, "Packaging Material Set Description " & arithOperator & " " & Convert.ToString(value), "PackagingMaterialSetDescription")
            End Set
        End Property

        '-----------------------------MetaData End-----------------------------------------	
    End Class

End Class
