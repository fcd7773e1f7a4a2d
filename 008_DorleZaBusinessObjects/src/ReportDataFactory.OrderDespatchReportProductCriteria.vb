' Holds the filter criteria for an order despatch report as entries keyed by view table and
' column, using the helpers inherited from FilterArguments. Each filterable column has a
' parameterized property. Its getter reads the stored value with a fallback of empty string, zero
' or Any. Its setter stores the value together with an operator, a display text and, for most
' columns, a key. Most columns also have a Set method that builds the display text from a
' caller-supplied description instead of the raw value. For the despatch, order and customer ID
' columns, a list property reads and writes the same column entry as the single-ID property, and a
' _DataSource property fetches combo rows through mSysArgs.
Imports Torvovia.Core
Imports Torvovia.Core.Data

Partial Public Class ReportDataFactory
 Implements Torvovia.Core.IReportDataFactory

#Region "ReportCriteriaArguments Classes"

    Partial Public Class OrderDespatchReportCriteriaArguments : Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Builds the display text from the caller's description, not the value, so a code can be
        ''' stored while a readable name is shown. Example: value "A1", description "Grade A" and
        ''' the default "=" store "A1" under GradeCode with the text "Grade Code= Grade A", with no
        ''' space before the operator.
        ''' </summary>
        Public Sub SetGradeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, String.Concat("Grade Code", arithOperator, " ", description), "GradeCode")
        End Sub

        ''' <summary>
        ''' The optional operator only matters when setting; the getter ignores it and passes
        ''' String.Empty as the fallback. Setting through the property puts the raw value in the
        ''' text, so GradeCode = "A1" produces "Grade Code = A1", unlike SetGradeCode.
        ''' </summary>
        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeCode", DbType.AnsiString, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property
        ''' <summary>
        ''' Tri-state flag filter with a fallback of YesNoAnyState.Any. The column name is bracketed
        ''' because it contains a space. The setter goes through SetYesNoAnyStateFilter, which takes
        ''' no separate key argument.
        ''' </summary>
        Public Property LoadingComplete(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(ViewTableName, "[Loading Complete]", YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                ' The display text joins the bracketed label, the operator and the enum's name.
                ' Setting Any with "=" gives "[ Loading  Complete]= Any".
                SetYesNoAnyStateFilter(ViewTableName, "[Loading Complete]", value, arithOperator, "[ Loading  Complete]" + arithOperator + " " + Convert.ToString(value))
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as SetGradeCode. The description only shapes the display text, while value
        ''' is what gets stored and compared.
        ''' </summary>
        Public Sub SetGradeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, String.Concat("Grade Description", arithOperator, " ", description), "GradeDescription")
        End Sub

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "GradeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "GradeDescription", DbType.AnsiString, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
            End Set
        End Property
        ''' <summary>
        ''' Tri-state filter on the bracketed "[Account Paid]" column. An unset entry reads back as
        ''' Any.
        ''' </summary>
        Public Property AccountPaid(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(ViewTableName, "[Account Paid]", YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, "[Account Paid]", value, arithOperator, "[ Account  Paid]" + arithOperator + " " + Convert.ToString(value))
            End Set
        End Property
        ''' <summary>
        ''' The key argument "ProductSizeCode" matches the column name exactly, as it does for every
        ''' unbracketed string column here except CityTown.
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, String.Concat("Product Size Code", arithOperator, " ", description), "ProductSizeCode")
        End Sub

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "ProductSizeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductSizeCode", DbType.AnsiString, value, arithOperator, "Product Size Code " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property
        ''' <summary>
        ''' Tri-state filter on "[Chargeable Freight]", using the same fallback and display format
        ''' as LoadingComplete.
        ''' </summary>
        Public Property ChargeableFreight(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(ViewTableName, "[Chargeable Freight]", YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, "[Chargeable Freight]", value, arithOperator, "[ Chargeable  Freight]" + arithOperator + " " + Convert.ToString(value))
            End Set
        End Property
        ''' <summary>
        ''' Stores a text filter on the product size description. The description parameter only
        ''' feeds the display text.
        ''' </summary>
        Public Sub SetProductSizeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, String.Concat("Product Size Description", arithOperator, " ", description), "ProductSizeDescription")
        End Sub

        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "ProductSizeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "ProductSizeDescription", DbType.AnsiString, value, arithOperator, "Product Size Description " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property
        ''' <summary>
        ''' Unlike the other tri-state columns, "Invoiced" has no space, so it is neither bracketed
        ''' in the column name nor in the label. Setting Any with "=" gives "Invoiced= Any".
        ''' </summary>
        Public Property Invoiced(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(ViewTableName, "Invoiced", YesNoAnyState.Any)
            End Get
            Set(value As YesNoAnyState)
                SetYesNoAnyStateFilter(ViewTableName, "Invoiced", value, arithOperator, "Invoiced" + arithOperator + " " + Convert.ToString(value))
            End Set
        End Property
        ''' <summary>
        ''' The description becomes the display text, for example "Pack Type Code= Pallet" for
        ''' description "Pallet".
        ''' </summary>
        Public Sub SetPackTypeCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeCode", DbType.AnsiString, value, arithOperator, String.Concat("Pack Type Code", arithOperator, " ", description), "PackTypeCode")
        End Sub

        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "PackTypeCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackTypeCode", DbType.AnsiString, value, arithOperator, "Pack Type Code " & arithOperator & " " & Convert.ToString(value), "PackTypeCode")
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter on a bracketed column. The key "OrderValue" is the column name without
        ''' brackets or space. The label is joined with + rather than Concat, which gives the same
        ''' result for string operands.
        ''' </summary>
        Public Sub SetOrderValue(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "[Order Value]", DbType.Decimal, value, arithOperator, "[ Order  Value]" + arithOperator + " " + description, "OrderValue")
        End Sub

        ''' <summary>
        ''' The getter's fallback is 0D, so an unset filter and a filter of zero read back the same.
        ''' Setting 150.5 with "&gt;" gives the text "[ Order  Value] &gt; 150.5", formatted by
        ''' Convert.ToString under the current culture.
        ''' </summary>
        Public Property OrderValue(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(ViewTableName, "[Order Value]", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "[Order Value]", DbType.Decimal, value, arithOperator, "[ Order  Value] " & arithOperator & " " & Convert.ToString(value), "OrderValue")
            End Set
        End Property
        ''' <summary>
        ''' Text filter on pack type description, following the same Set-with-description pattern as
        ''' the other string columns.
        ''' </summary>
        Public Sub SetPackTypeDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackTypeDescription", DbType.AnsiString, value, arithOperator, String.Concat("Pack Type Description", arithOperator, " ", description), "PackTypeDescription")
        End Sub

        Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "PackTypeDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "PackTypeDescription", DbType.AnsiString, value, arithOperator, "Pack Type Description " & arithOperator & " " & Convert.ToString(value), "PackTypeDescription")
            End Set
        End Property
        ''' <summary>
        ''' The display label is just "Despatch", so SetDespatchId(12, "DSP-12") shows "Despatch=
        ''' DSP-12" while storing 12 as Int32.
        ''' </summary>
        Public Sub SetDespatchId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, String.Concat("Despatch", arithOperator, " ", description), "DespatchID")
        End Sub

        ''' <summary>
        ''' Single-ID view of the "DespatchID" entry, with a fallback of 0. DespatchIds reads and
        ''' writes this same column entry.
        ''' </summary>
        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "DespatchID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, arithOperator, "Despatch " & arithOperator & " " & Convert.ToString(value), "DespatchID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing while mSysArgs is unset, so callers must handle a missing table.
        ''' Otherwise each read creates a new Despatch and fetches its combo list again, so nothing
        ''' is cached between reads.
        ''' </summary>
        Public ReadOnly Property Despatch_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                Else
                    Return (New Despatch(mSysArgs)).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Always returns a new list, so changing the result does not touch the stored filter. If
        ''' no entry exists, the list is empty. A list value (or an array, which is also IList) is
        ''' copied item by item. Any other value, including a single Integer set through DespatchId,
        ''' becomes a one-item list. For example, a stored 7 gives {7}, and a stored list {3, 5}
        ''' gives {3, 5}.
        ''' </summary>
        Public Property DespatchIds As List(Of Object)
            Get
                Dim fltp As FilterParameter = Me.GetFilterParameter(ViewTableName, "DespatchID")
                If (fltp Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim idList As New List(Of Object)
                    If (TypeOf (fltp.FieldValue) Is IList) Then
                        For Each itm In DirectCast(fltp.FieldValue, IList)
                            idList.Add(itm)
                        Next
                    Else
                        idList.Add(fltp.FieldValue)
                    End If
                    Return idList
                End If
            End Get
            Set(value As List(Of Object))
                ' Uses the shorter SetFilter overload with a fixed "=" operator and no display
                ' text or key. Use SetDespatchIds to supply readable text.
                SetFilter(ViewTableName, "DespatchID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values are what gets filtered on, while codes only build the display text. The two lists
        ''' are not checked against each other for count or order.
        ''' </summary>
        Public Sub SetDespatchIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            ' A Nothing codes list gives an empty display text instead of an error from
            ' String.Join.
            If (codes Is Nothing) Then
                desc = String.Empty
            Else
                desc = String.Join(", ", codes)
                ' Stops an empty codes list from producing "Despatch = ()". Codes {"D1", "D2"}
                ' give "Despatch = (D1, D2)". An empty list, or a list holding one empty string,
                ' leaves the text empty.
                If (Len(desc) > 0) Then
                    desc = "Despatch = (" & desc & ")"
                End If
            End If
            SetFilter(ViewTableName, "DespatchID", DbType.Int32, values, "=", desc, "DespatchID")
        End Sub

        ''' <summary>
        ''' Text filter on handling unit code, with the caller's description shown after "Handling
        ''' Unit Code=".
        ''' </summary>
        Public Sub SetHandlingUnitCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, String.Concat("Handling Unit Code", arithOperator, " ", description), "HandlingUnitCode")
        End Sub

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "HandlingUnitCode", DbType.AnsiString, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property
        ''' <summary>
        ''' Stores an Int32 order ID under "OrderID". The description labels it as "Order", for
        ''' example "Order= SO-1001".
        ''' </summary>
        Public Sub SetOrderId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, String.Concat("Order", arithOperator, " ", description), "OrderID")
        End Sub

        ''' <summary>
        ''' Single-ID view of the same "OrderID" entry that OrderIds reads and writes, with a
        ''' fallback of 0.
        ''' </summary>
        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "OrderID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, arithOperator, "Order " & arithOperator & " " & Convert.ToString(value), "OrderID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when mSysArgs is unset. Otherwise it builds a new Order on each read and
        ''' returns its combo list.
        ''' </summary>
        Public ReadOnly Property Order_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                Else
                    Return (New Order(mSysArgs)).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Same normalisation as DespatchIds: no entry gives an empty list, a list value is copied,
        ''' and a scalar becomes a one-item list.
        ''' </summary>
        Public Property OrderIds As List(Of Object)
            Get
                Dim fltp As FilterParameter = Me.GetFilterParameter(ViewTableName, "OrderID")
                If (fltp Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim idList As New List(Of Object)
                    If (TypeOf (fltp.FieldValue) Is IList) Then
                        For Each itm In DirectCast(fltp.FieldValue, IList)
                            idList.Add(itm)
                        Next
                    Else
                        idList.Add(fltp.FieldValue)
                    End If
                    Return idList
                End If
            End Get
            Set(value As List(Of Object))
                ' Stores the whole list with "=" and no display text. Use SetOrderIds when
                ' readable codes should appear in the criteria text.
                SetFilter(ViewTableName, "OrderID", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds the display text from codes only, prefixing "Order = (" so that codes {"A", "B"}
        ''' show as "Order = (A, B)". values is passed to SetFilter as given.
        ''' </summary>
        Public Sub SetOrderIds(values As List(Of Object), codes As List(Of Object))
            Dim desc As String
            If (codes Is Nothing) Then
                desc = String.Empty
            Else
                desc = String.Join(", ", codes)
                ' The length check keeps the text empty, rather than "Order = ()", when the joined
                ' codes are empty.
                If (Len(desc) > 0) Then
                    desc = "Order = (" & desc & ")"
                End If
            End If
            SetFilter(ViewTableName, "OrderID", DbType.Int32, values, "=", desc, "OrderID")
        End Sub

        ''' <summary>
        ''' Text filter on handling unit description, with the caller's description after the label.
        ''' </summary>
        Public Sub SetHandlingUnitDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, String.Concat("Handling Unit Description", arithOperator, " ", description), "HandlingUnitDescription")
        End Sub

        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "HandlingUnitDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
            End Set
        End Property
        ''' <summary>
        ''' The column, key and label all read "Product". Only the description differs from the
        ''' stored value.
        ''' </summary>
        Public Sub SetProduct(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Product", DbType.AnsiString, value, arithOperator, String.Concat("Product", arithOperator, " ", description), "Product")
        End Sub

        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "Product", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "Product", DbType.AnsiString, value, arithOperator, "Product " & arithOperator & " " & Convert.ToString(value), "Product")
            End Set
        End Property
        ''' <summary>
        ''' Text filter on source facility description, following the shared Set-with-description
        ''' pattern.
        ''' </summary>
        Public Sub SetSourceFacilityDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SourceFacilityDescription", DbType.AnsiString, value, arithOperator, String.Concat("Source Facility Description", arithOperator, " ", description), "SourceFacilityDescription")
        End Sub

        Public Property SourceFacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "SourceFacilityDescription", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "SourceFacilityDescription", DbType.AnsiString, value, arithOperator, "Source Facility Description " & arithOperator & " " & Convert.ToString(value), "SourceFacilityDescription")
            End Set
        End Property
        ''' <summary>
        ''' Bracketed column because of the space. The key "ProductDescription" drops the brackets
        ''' and space, and the label keeps the bracketed form with doubled spaces.
        ''' </summary>
        Public Sub SetProductDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "[Product Description]", DbType.AnsiString, value, arithOperator, "[ Product  Description]" + arithOperator + " " + description, "ProductDescription")
        End Sub

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "[Product Description]", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "[Product Description]", DbType.AnsiString, value, arithOperator, "[ Product  Description] " & arithOperator & " " & Convert.ToString(value), "ProductDescription")
            End Set
        End Property
        ''' <summary>
        ''' The "[Care Of]" column is keyed "CareOf". Description "Dock 3" gives "[ Care  Of]= Dock
        ''' 3".
        ''' </summary>
        Public Sub SetCareOf(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "[Care Of]", DbType.AnsiString, value, arithOperator, "[ Care  Of]" + arithOperator + " " + description, "CareOf")
        End Sub

        Public Property CareOf(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "[Care Of]", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "[Care Of]", DbType.AnsiString, value, arithOperator, "[ Care  Of] " & arithOperator & " " & Convert.ToString(value), "CareOf")
            End Set
        End Property
        ''' <summary>
        ''' The "[PO Box]" column is keyed "POBox", keeping the upper-case "PO" of the column rather
        ''' than the "Po" of the method name.
        ''' </summary>
        Public Sub SetPoBox(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "[PO Box]", DbType.AnsiString, value, arithOperator, "[ PO  Box]" + arithOperator + " " + description, "POBox")
        End Sub

        Public Property PoBox(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "[PO Box]", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "[PO Box]", DbType.AnsiString, value, arithOperator, "[ PO  Box] " & arithOperator & " " & Convert.ToString(value), "POBox")
            End Set
        End Property
        ''' <summary>
        ''' Text filter on the bracketed "[Street Road]" column, keyed "StreetRoad".
        ''' </summary>
        Public Sub SetStreetRoad(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "[Street Road]", DbType.AnsiString, value, arithOperator, "[ Street  Road]" + arithOperator + " " + description, "StreetRoad")
        End Sub

        Public Property StreetRoad(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "[Street Road]", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "[Street Road]", DbType.AnsiString, value, arithOperator, "[ Street  Road] " & arithOperator & " " & Convert.ToString(value), "StreetRoad")
            End Set
        End Property
        ''' <summary>
        ''' Street number is filtered as AnsiString text, not as a number, so a value such as "12A"
        ''' is accepted.
        ''' </summary>
        Public Sub SetStreetNumber(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "[Street Number]", DbType.AnsiString, value, arithOperator, "[ Street  Number]" + arithOperator + " " + description, "StreetNumber")
        End Sub

        ''' <summary>
        ''' The fallback is String.Empty, and operators compare text values, so "&gt;" works on
        ''' string order rather than numeric order.
        ''' </summary>
        Public Property StreetNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "[Street Number]", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "[Street Number]", DbType.AnsiString, value, arithOperator, "[ Street  Number] " & arithOperator & " " & Convert.ToString(value), "StreetNumber")
            End Set
        End Property
        ''' <summary>
        ''' Unbracketed text filter on Suburb, where column, key and label share one word.
        ''' </summary>
        Public Sub SetSuburb(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Suburb", DbType.AnsiString, value, arithOperator, String.Concat("Suburb", arithOperator, " ", description), "Suburb")
        End Sub

        Public Property Suburb(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "Suburb", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "Suburb", DbType.AnsiString, value, arithOperator, "Suburb " & arithOperator & " " & Convert.ToString(value), "Suburb")
            End Set
        End Property
        ''' <summary>
        ''' The key "City/Town" is not the column name "CityTown", unlike the other columns, whose
        ''' keys are the column name without brackets or spaces. The label has a space after the
        ''' slash.
        ''' </summary>
        Public Sub SetCityTown(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CityTown", DbType.AnsiString, value, arithOperator, "City/ Town" & arithOperator & " " & description, "City/Town")
        End Sub

        ''' <summary>
        ''' Reads and writes the "CityTown" column. The setter stores the same "City/Town" key as
        ''' SetCityTown.
        ''' </summary>
        Public Property CityTown(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "CityTown", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "CityTown", DbType.AnsiString, value, arithOperator, "City/ Town " & arithOperator & " " & Convert.ToString(value), "City/Town")
            End Set
        End Property
        ''' <summary>
        ''' Text filter on the bracketed "[Postal Code]" column, keyed "PostalCode", so leading
        ''' zeros in codes are kept as text.
        ''' </summary>
        Public Sub SetPostalCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "[Postal Code]", DbType.AnsiString, value, arithOperator, "[ Postal  Code]" + arithOperator + " " + description, "PostalCode")
        End Sub

        Public Property PostalCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "[Postal Code]", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "[Postal Code]", DbType.AnsiString, value, arithOperator, "[ Postal  Code] " & arithOperator & " " & Convert.ToString(value), "PostalCode")
            End Set
        End Property
        ''' <summary>
        ''' Text filter on Country, with the description shown as "Country= " followed by the
        ''' caller's text.
        ''' </summary>
        Public Sub SetCountry(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Country", DbType.AnsiString, value, arithOperator, String.Concat("Country", arithOperator, " ", description), "Country")
        End Sub

        Public Property Country(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(ViewTableName, "Country", String.Empty)
            End Get
            Set(value As String)
                SetFilter(ViewTableName, "Country", DbType.AnsiString, value, arithOperator, "Country " & arithOperator & " " & Convert.ToString(value), "Country")
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter on "[Pallet Spaces]", so fractional spaces such as 1.5 can be compared
        ''' with operators like "&gt;=".
        ''' </summary>
        Public Sub SetPalletSpaces(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "[Pallet Spaces]", DbType.Decimal, value, arithOperator, "[ Pallet  Spaces]" + arithOperator + " " + description, "PalletSpaces")
        End Sub

        ''' <summary>
        ''' The fallback is 0D, so reading an unset pallet-spaces filter returns zero rather than
        ''' signalling absence.
        ''' </summary>
        Public Property PalletSpaces(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(ViewTableName, "[Pallet Spaces]", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(ViewTableName, "[Pallet Spaces]", DbType.Decimal, value, arithOperator, "[ Pallet  Spaces] " & arithOperator & " " & Convert.ToString(value), "PalletSpaces")
            End Set
        End Property
        ''' <summary>
        ''' Stores an Int32 customer ID, with a display label of "Customer" followed by the caller's
        ''' description.
        ''' </summary>
        Public Sub SetCustomerId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, String.Concat("Customer", arithOperator, " ", description), "CustomerID")
        End Sub

        ''' <summary>
        ''' Single-ID view of the "CustomerID" entry that CustomerIds also uses, reading 0 when
        ''' unset.
        ''' </summary>
        Public Property CustomerId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(ViewTableName, "CustomerID", 0)
            End Get
            Set(value As Integer)
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, arithOperator, "Customer " & arithOperator & " " & Convert.ToString(value), "CustomerID")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when mSysArgs is unset. Otherwise it creates a Customer on each read and
        ''' returns its combo list.
        ''' </summary>
        Public ReadOnly Property Customer_DataSource As DataTable
            Get
                If (mSysArgs Is Nothing) Then
                    Return Nothing
                Else
                    Return (New Customer(mSysArgs)).FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Normalises the "CustomerID" entry into a new list: empty when absent, copied when the
        ''' value is an IList, and a one-item list for a scalar.
        ''' </summary>
        Public Property CustomerIds As List(Of Object)
            Get
                Dim fltp As FilterParameter = Me.GetFilterParameter(ViewTableName, "CustomerID")
                If (fltp Is Nothing) Then
                    Return New List(Of Object)
                Else
                    Dim idList As New List(Of Object)
                    If (TypeOf (fltp.FieldValue) Is IList) Then
                        For Each itm In DirectCast(fltp.FieldValue, IList)
                            idList.Add(itm)
                        Next
                    Else
                        idList.Add(fltp.FieldValue)
                    End If
                    Return idList
                End If
            End Get
            Set(value As List(Of Object))
                ' Replaces the customer filter with the list under a fixed "=" and no display
                ' text. No SetCustomerIds method exists here to add codes.
                SetFilter(ViewTableName, "CustomerID", DbType.Int32, value, "=")
            End Set
        End Property


    End Class

#End Region


End Class
