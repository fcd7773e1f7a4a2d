' Holds the filter criteria for a pallet report as named fields on one view table. Every criterion
' goes through the inherited SetFilter with a field name, a database type, an operator, a display
' description and a key. Values are read back through GetFilterValue, with a default for each
' type, or through GetFilterParameter for the list forms. Most fields have a Set method and a
' property that both write the same field name. The Set method takes a caller-supplied
' description, while the property setter builds its description from the value. Each Id property
' and its plural Ids form address the same field name, so the scalar and list forms read and write
' one criterion.
Imports System.Math
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "ViewTableName Constants"

    Partial Public Class PalletReportServerModeCriteriaArguments
        Inherits FilterArguments


        ''' <summary>
        ''' Stores a list of brand ids as one filter value with the "=" operator. The codes list is
        ''' used only to build the display text. For example, codes {"GS", "JZ"} give the
        ''' description "Brand = (GS, JZ)".
        ''' </summary>
        Public Sub SetBrandIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            ' A Nothing codes list gives an empty description. An empty codes list also gives one,
            ' because String.Join returns "" and the wrap below is skipped.
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                ' This guard keeps an empty join from becoming the text "Brand = ()".
                If description.Length > 0 Then
                    description = "Brand = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            ' DbType.Int32 describes the elements of the values list. The last argument repeats
            ' the field name as the key, which the list property setter further down does not
            ' pass.
            SetFilter(ViewTableName, "BrandID", DbType.Int32, values, "=", description, "BrandID")
        End Sub

        ''' <summary>
        ''' The value and its description are separate, so the text shown can differ from the value
        ''' matched. The label and the operator are joined with no space between them. Value "GS"
        ''' with description "Granny Smith" and the default operator gives "Brand Code= Granny
        ''' Smith".
        ''' </summary>
        Public Sub SetBrandCode(value As String,
                                description As String,
                                Optional arithOperator As String = "=")


            ' AnsiString marks the value as non-Unicode text for the parameter.
            SetFilter(ViewTableName, "BrandCode",
                      DbType.AnsiString, value, arithOperator,
                      "Brand Code" & arithOperator & " " & description, "BrandCode")
        End Sub


        ''' <summary>
        ''' The operator parameter only affects the setter. The getter reads by table and field name
        ''' alone, so BrandCode("&gt;") and BrandCode("=") return the same stored value.
        ''' </summary>
        Public Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                ' Returns an empty string when no brand code filter has been set.
                Return GetFilterValue(Of String)(ViewTableName, "BrandCode", String.Empty)
            End Get
            Set
                ' Builds the description from the value itself, with spaces around the operator.
                ' Setting BrandCode("<>") = "GS" gives "Brand Code <> GS".
                SetFilter(ViewTableName, "BrandCode",
                           DbType.AnsiString, value, arithOperator,
                           "Brand Code " & arithOperator & " " & Convert.ToString(value), "BrandCode")
            End Set
        End Property

        ''' <summary>
        ''' Works like SetBrandCode but filters on the brand description field, with the caller's
        ''' own display text.
        ''' </summary>
        Public Sub SetBrandDescription(value As String,
                                       description As String,
                                       Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "BrandDescription",
                      DbType.AnsiString, value, arithOperator,
                      "Brand Description" & arithOperator & " " & description, "BrandDescription")
        End Sub


        ''' <summary>
        ''' The getter ignores the operator. The setter uses it both in the filter and in the
        ''' generated description.
        ''' </summary>
        Public Property BrandDescription(Optional arithOperator As String = "=") As String
            Get
                ' An unset filter reads as an empty string, so it cannot be told apart from a
                ' filter explicitly set to "".
                Return GetFilterValue(Of String)(ViewTableName, "BrandDescription", String.Empty)
            End Get
            Set
                ' The description comes from Convert.ToString(value), so a Nothing value gives the
                ' text "Brand Description = " with nothing after it.
                SetFilter(ViewTableName, "BrandDescription",
                           DbType.AnsiString, value, arithOperator,
                           "Brand Description " & arithOperator & " " & Convert.ToString(value), "BrandDescription")
            End Set
        End Property


        ''' <summary>
        ''' Sets a single picking method id. The integer value and the caller's description are
        ''' stored under the same field that PickingMethodIds reads as a list.
        ''' </summary>
        Public Sub SetPickingMethodId(value As Integer,
                                       description As String,
                                       Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PickingMethodId",
                      DbType.Int32, value, arithOperator,
                      "Picking Method" & arithOperator & " " & description, "PickingMethodId")
        End Sub


        ''' <summary>
        ''' Scalar view of the picking method criterion. A getter result of 0 means either no filter
        ''' or a filter on 0.
        ''' </summary>
        Public Property PickingMethodId(Optional arithOperator As String = "=") As Integer
            Get
                ' The default of 0 is returned when no PickingMethodId parameter exists.
                Return GetFilterValue(Of Integer)(ViewTableName, "PickingMethodId", 0)
            End Get
            Set
                SetFilter(ViewTableName, "PickingMethodId",
                           DbType.Int32, value, arithOperator,
                           "Picking Method " & arithOperator & " " & Convert.ToString(value), "PickingMethodId")
            End Set
        End Property

        ''' <summary>A reminder of the IN operator.</summary>
        Public Property PickingMethodIds As List(Of Object)
            Get
                ' Reads the raw parameter instead of a typed value, because the stored FieldValue
                ' may be a list or a single integer depending on which setter wrote it.
                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PickingMethodId")

                ' With no filter, returns a new empty list rather than Nothing, so callers can
                ' enumerate the result without a null check.
                If FilterParameter Is Nothing Then Return New List(Of Object)

                ' Items are copied into a fresh list, so adding to or removing from the result
                ' does not change the stored filter value.
                Dim returns As New List(Of Object)

                ' A value written by SetPickingMethodIds or the list setter is an IList and is
                ' flattened here.
                If TypeOf FilterParameter.FieldValue Is IList Then

                    For Each value As Object In CType(FilterParameter.FieldValue, IList)
                        returns.Add(value)
                    Next

                Else
                    ' A value written by the scalar PickingMethodId setter is wrapped as a
                    ' one-element list. For example, a stored 3 reads back as {3}.
                    returns.Add(FilterParameter.FieldValue)
                End If

                Return returns

            End Get
            Set
                ' Uses the shorter SetFilter overload, which passes no description and no key,
                ' unlike SetPickingMethodIds.
                SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, Value, "=")
            End Set
        End Property

        ''' <summary>
        ''' The list counterpart of SetPickingMethodId. Ids {1, 2} with codes {"HP", "BP"} give the
        ''' description "Picking Method = (HP, BP)".
        ''' </summary>
        Public Sub SetPickingMethodIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            ' Both a Nothing codes list and an empty one end with an empty description.
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If description.Length > 0 Then
                    description = "Picking Method = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            ' Writes the same field name as the scalar setter, so the last call to either form
            ' decides what both getters see.
            SetFilter(ViewTableName, "PickingMethodId", DbType.Int32, values, "=", description, "PickingMethodId")
        End Sub

        ''' <summary>
        ''' Filters on the picking method code text. The description is formed as "Picking Method
        ''' Code" followed directly by the operator, a space and the caller's text.
        ''' </summary>
        Public Sub SetPickingMethodCode(value As String,
                                description As String,
                                Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PickingMethodCode",
                      DbType.AnsiString, value, arithOperator,
                      "Picking Method Code" & arithOperator & " " & description, "PickingMethodCode")
        End Sub


        ''' <summary>
        ''' The operator argument is used only when assigning.
        ''' </summary>
        Public Property PickingMethodCode(Optional arithOperator As String = "=") As String
            Get
                ' Returns an empty string when no code filter exists.
                Return GetFilterValue(Of String)(ViewTableName, "PickingMethodCode", String.Empty)
            End Get
            Set
                ' With operator "<>" and value "HP", the description reads "Picking Method Code <>
                ' HP".
                SetFilter(ViewTableName, "PickingMethodCode",
                           DbType.AnsiString, value, arithOperator,
                           "Picking Method Code " & arithOperator & " " & Convert.ToString(value), "PickingMethodCode")
            End Set
        End Property

        ''' <summary>
        ''' Works the same way as SetPickingMethodCode, on the description field.
        ''' </summary>
        Public Sub SetPickingMethodDescription(value As String,
                                       description As String,
                                       Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PickingMethodDescription",
                      DbType.AnsiString, value, arithOperator,
                      "Picking Method Description" & arithOperator & " " & description, "PickingMethodDescription")
        End Sub


        Public Property PickingMethodDescription(Optional arithOperator As String = "=") As String
            Get
                ' Returns an empty string when no picking method description filter exists.
                Return GetFilterValue(Of String)(ViewTableName, "PickingMethodDescription", String.Empty)
            End Get
            Set
                ' Convert.ToString turns a Nothing value into an empty string in the description
                ' text.
                SetFilter(ViewTableName, "PickingMethodDescription",
                           DbType.AnsiString, value, arithOperator,
                           "Picking Method Description " & arithOperator & " " & Convert.ToString(value), "PickingMethodDescription")
            End Set
        End Property


        ''' <summary>
        ''' Tri-state criterion. The getter returns YesNoAnyState.Any when nothing is stored, so an
        ''' unset filter reads the same as an explicit Any.
        ''' </summary>
        Public Property InwardsProduct(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "InwardsProduct", YesNoAnyState.Any)
            End Get
            Set
                ' Goes through SetYesNoAnyStateFilter instead of SetFilter, with no DbType or key.
                ' The enum name becomes the text, so Any with the default operator gives "Inwards
                ' Product= Any".
                SetYesNoAnyStateFilter(ViewTableName, "InwardsProduct", value, arithOperator, "Inwards Product" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property


        ''' <summary>
        ''' Filters on the FruitPerPack field, which is separate from the PackFruitPerPack field
        ''' further down. An operator such as "&gt;=" allows range matching on the count.
        ''' </summary>
        Public Sub SetFruitPerPack(value As Integer,
                                   description As String,
                                   Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "FruitPerPack",
                      DbType.Int32, value, arithOperator,
                      "Fruit Per Pack" & arithOperator & " " & description, "FruitPerPack")
        End Sub

        ''' <summary>
        ''' Integer criterion that reads 0 when unset.
        ''' </summary>
        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "FruitPerPack", 0)
            End Get
            Set
                ' Setting FruitPerPack(">=") = 80 gives the description "Fruit Per Pack >= 80".
                SetFilter(ViewTableName, "FruitPerPack",
                           DbType.Int32, value, arithOperator,
                           "Fruit Per Pack " & arithOperator & " " & Convert.ToString(value), "FruitPerPack")
            End Set
        End Property

        ''' <summary>
        ''' Sets a single location room id. SetLocationRoomIds and LocationRoomIds share this field
        ''' name.
        ''' </summary>
        Public Sub SetLocationRoomId(value As Integer,
                                   description As String,
                                   Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "LocationRoomId",
                      DbType.Int32, value, arithOperator,
                      "Location Room" & arithOperator & " " & description, "LocationRoomId")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when no room filter exists, whatever operator is passed.
        ''' </summary>
        Public Property LocationRoomId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "LocationRoomId", 0)
            End Get
            Set
                ' The description uses the numeric id, for example "Location Room = 12", not a
                ' room name.
                SetFilter(ViewTableName, "LocationRoomId",
                           DbType.Int32, value, arithOperator,
                           "Location Room " & arithOperator & " " & Convert.ToString(value), "LocationRoomId")
            End Set
        End Property

        ''' <summary>A reminder of the IN operator.</summary>
        Public Property LocationRoomIds As List(Of Object)
            Get
                ' Reads the raw parameter because the room filter may hold one id or a list of
                ' ids.
                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "LocationRoomId")

                ' No room filter gives an empty list, never Nothing.
                If FilterParameter Is Nothing Then Return New List(Of Object)

                Dim returns As New List(Of Object)

                ' The stored value is a list when it was written by SetLocationRoomIds or the list
                ' setter.
                If TypeOf FilterParameter.FieldValue Is IList Then

                    For Each value As Object In CType(FilterParameter.FieldValue, IList)
                        returns.Add(value)
                    Next

                Else
                    ' A single id from the scalar setter comes back as a one-element list.
                    returns.Add(FilterParameter.FieldValue)
                End If

                Return returns

            End Get
            Set
                ' Writes the list with "=" and no description or key.
                SetFilter(ViewTableName, "LocationRoomId", DbType.Int32, Value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Room ids with their display codes. Codes {"R1", "R2"} give "Location Room = (R1, R2)".
        ''' </summary>
        Public Sub SetLocationRoomIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            ' A Nothing or empty codes list leaves the description empty.
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If description.Length > 0 Then
                    description = "Location Room = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            ' The key argument matches the field name, as in the scalar Set method.
            SetFilter(ViewTableName, "LocationRoomId", DbType.Int32, values, "=", description, "LocationRoomId")
        End Sub

        ''' <summary>
        ''' Text filter on the room code. The caller's description follows the label and operator.
        ''' </summary>
        Public Sub SetLocationRoomCode(value As String,
                                description As String,
                                Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "LocationRoomCode",
                      DbType.AnsiString, value, arithOperator,
                      "Location Room Code" & arithOperator & " " & description, "LocationRoomCode")
        End Sub


        ''' <summary>
        ''' The getter ignores the operator and returns an empty string when unset.
        ''' </summary>
        Public Property LocationRoomCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "LocationRoomCode", String.Empty)
            End Get
            Set
                ' The generated description places spaces on both sides of the operator.
                SetFilter(ViewTableName, "LocationRoomCode",
                           DbType.AnsiString, value, arithOperator,
                           "Location Room Code " & arithOperator & " " & Convert.ToString(value), "LocationRoomCode")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the room description field, with separate display text.
        ''' </summary>
        Public Sub SetLocationRoomDescription(value As String,
                                       description As String,
                                       Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "LocationRoomDescription",
                      DbType.AnsiString, value, arithOperator,
                      "Location Room Description" & arithOperator & " " & description, "LocationRoomDescription")
        End Sub


        ''' <summary>
        ''' Getter and setter address the LocationRoomDescription field on the same view table.
        ''' </summary>
        Public Property LocationRoomDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "LocationRoomDescription", String.Empty)
            End Get
            Set
                ' Convert.ToString handles a Nothing value without throwing.
                SetFilter(ViewTableName, "LocationRoomDescription",
                           DbType.AnsiString, value, arithOperator,
                           "Location Room Description " & arithOperator & " " & Convert.ToString(value), "LocationRoomDescription")
            End Set
        End Property


        ''' <summary>
        ''' Sets a single location row id. LocationRowIds reads the same field as a list.
        ''' </summary>
        Public Sub SetLocationRowId(value As Integer,
                                   description As String,
                                   Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "LocationRowId",
                      DbType.Int32, value, arithOperator,
                      "Location Row" & arithOperator & " " & description, "LocationRowId")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when no row filter exists.
        ''' </summary>
        Public Property LocationRowId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "LocationRowId", 0)
            End Get
            Set
                ' For example, setting LocationRowId("<>") = 4 gives "Location Row <> 4".
                SetFilter(ViewTableName, "LocationRowId",
                           DbType.Int32, value, arithOperator,
                           "Location Row " & arithOperator & " " & Convert.ToString(value), "LocationRowId")
            End Set
        End Property
        ''' <summary>A reminder of the IN operator.</summary>
        Public Property LocationRowIds As List(Of Object)
            Get
                ' Reads the raw row parameter so that both a list value and a single value can be
                ' returned.
                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "LocationRowId")

                ' An absent row filter gives an empty list.
                If FilterParameter Is Nothing Then Return New List(Of Object)

                Dim returns As New List(Of Object)

                ' A list value is copied item by item into the result.
                If TypeOf FilterParameter.FieldValue Is IList Then

                    For Each value As Object In CType(FilterParameter.FieldValue, IList)
                        returns.Add(value)
                    Next

                Else
                    ' A scalar value is wrapped as a single item.
                    returns.Add(FilterParameter.FieldValue)
                End If

                Return returns

            End Get
            Set
                ' Stores the row ids with "=" through the overload that takes no description.
                SetFilter(ViewTableName, "LocationRowId", DbType.Int32, Value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Row ids with codes {"A", "B"} give the description "Location Row = (A, B)". Nothing
        ''' codes give an empty one.
        ''' </summary>
        Public Sub SetLocationRowIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            ' An empty codes list also ends with an empty description, because the join produces
            ' "".
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If description.Length > 0 Then
                    description = "Location Row = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            ' This call replaces whatever the scalar LocationRowId setter stored under the same
            ' field name.
            SetFilter(ViewTableName, "LocationRowId", DbType.Int32, values, "=", description, "LocationRowId")
        End Sub

        ''' <summary>
        ''' Text filter on the row code, described with the caller's own text.
        ''' </summary>
        Public Sub SetLocationRowCode(value As String,
                                description As String,
                                Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "LocationRowCode",
                      DbType.AnsiString, value, arithOperator,
                      "Location Row Code" & arithOperator & " " & description, "LocationRowCode")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator and returns "" when unset.
        ''' </summary>
        Public Property LocationRowCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "LocationRowCode", String.Empty)
            End Get
            Set
                SetFilter(ViewTableName, "LocationRowCode",
                           DbType.AnsiString, value, arithOperator,
                           "Location Row Code " & arithOperator & " " & Convert.ToString(value), "LocationRowCode")
            End Set
        End Property

        ''' <summary>
        ''' Column is an integer position, and unlike room and row it has no list form. A range
        ''' operator such as "&lt;=" can limit columns.
        ''' </summary>
        Public Sub SetLocationColumn(value As Integer,
                                   description As String,
                                   Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "LocationColumn",
                      DbType.Int32, value, arithOperator,
                      "Location Column" & arithOperator & " " & description, "LocationColumn")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when no column filter exists.
        ''' </summary>
        Public Property LocationColumn(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "LocationColumn", 0)
            End Get
            Set
                ' Setting LocationColumn("<=") = 10 gives "Location Column <= 10".
                SetFilter(ViewTableName, "LocationColumn",
                           DbType.Int32, value, arithOperator,
                           "Location Column " & arithOperator & " " & Convert.ToString(value), "LocationColumn")
            End Set
        End Property


        ''' <summary>
        ''' Total pack count on the pallet. Comparison operators allow thresholds, for example
        ''' "&gt;=" with 40.
        ''' </summary>
        Public Sub SetPackQuantityTotal(value As Integer,
                                   description As String,
                                   Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PackQuantityTotal",
                      DbType.Int32, value, arithOperator,
                      "Pack Quantity Total" & arithOperator & " " & description, "PackQuantityTotal")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when unset, which reads the same as a filter on a zero total.
        ''' </summary>
        Public Property PackQuantityTotal(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackQuantityTotal", 0)
            End Get
            Set
                ' Setting PackQuantityTotal(">=") = 40 gives "Pack Quantity Total >= 40".
                SetFilter(ViewTableName, "PackQuantityTotal",
                           DbType.Int32, value, arithOperator,
                           "Pack Quantity Total " & arithOperator & " " & Convert.ToString(value), "PackQuantityTotal")
            End Set
        End Property

        ''' <summary>
        ''' Sets a single pack product id. PackProductIds shares the same field name.
        ''' </summary>
        Public Sub SetPackProductId(value As Integer,
                                   description As String,
                                   Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PackProductId",
                      DbType.Int32, value, arithOperator,
                      "Pack Product" & arithOperator & " " & description, "PackProductId")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when no product filter exists.
        ''' </summary>
        Public Property PackProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackProductId", 0)
            End Get
            Set
                SetFilter(ViewTableName, "PackProductId",
                           DbType.Int32, value, arithOperator,
                           "Pack Product " & arithOperator & " " & Convert.ToString(value), "PackProductId")
            End Set
        End Property

        ''' <summary>A reminder of the IN operator.</summary>
        Public Property PackProductIds As List(Of Object)
            Get
                ' Reads the raw product parameter because it may hold a list from
                ' SetPackProductIds.
                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PackProductId")

                ' An absent product filter gives an empty list.
                If FilterParameter Is Nothing Then Return New List(Of Object)

                Dim returns As New List(Of Object)

                ' A list value is flattened into the returned list.
                If TypeOf FilterParameter.FieldValue Is IList Then

                    For Each value As Object In CType(FilterParameter.FieldValue, IList)
                        returns.Add(value)
                    Next

                Else
                    ' A single product id becomes a one-element list.
                    returns.Add(FilterParameter.FieldValue)
                End If

                Return returns

            End Get
            Set
                ' Stores the product list with "=" and no description or key.
                SetFilter(ViewTableName, "PackProductId", DbType.Int32, Value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Product ids with display codes. Codes {"P1"} give "Pack Product = (P1)".
        ''' </summary>
        Public Sub SetPackProductIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            ' A Nothing or empty codes list leaves the description empty.
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If description.Length > 0 Then
                    description = "Pack Product = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            ' The key argument repeats the field name, as the scalar setter does.
            SetFilter(ViewTableName, "PackProductId", DbType.Int32, values, "=", description, "PackProductId")
        End Sub

        ''' <summary>
        ''' Text filter on the product code, with the caller's display text.
        ''' </summary>
        Public Sub SetPackProductCode(value As String,
                                     description As String,
                                     Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PackProductCode",
                      DbType.AnsiString, value, arithOperator,
                      "Pack Product Code" & arithOperator & " " & description, "PackProductCode")
        End Sub

        ''' <summary>
        ''' The getter returns "" when no product code filter exists.
        ''' </summary>
        Public Property PackProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProductCode", String.Empty)
            End Get
            Set
                ' The description is generated from the assigned value.
                SetFilter(ViewTableName, "PackProductCode",
                              DbType.AnsiString, value, arithOperator,
                              "Pack Product Code " & arithOperator & " " & Convert.ToString(value), "PackProductCode")
            End Set
        End Property

        ''' <summary>
        ''' Text filter on the product description field, with separate display text.
        ''' </summary>
        Public Sub SetPackProductDescription(value As String,
                                    description As String,
                                    Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PackProductDescription",
                      DbType.AnsiString, value, arithOperator,
                      "Pack Product Description" & arithOperator & " " & description, "PackProductDescription")
        End Sub

        ''' <summary>
        ''' The operator only affects assignment.
        ''' </summary>
        Public Property PackProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackProductDescription", String.Empty)
            End Get
            Set
                ' Convert.ToString keeps a Nothing value from failing in the description text.
                SetFilter(ViewTableName, "PackProductDescription",
                           DbType.AnsiString, value, arithOperator,
                           "Pack Product Description " & arithOperator & " " & Convert.ToString(value), "PackProductDescription")
            End Set
        End Property

        ''' <summary>
        ''' Uses the PackFruitPerPack field, which is separate from FruitPerPack, so the two filters
        ''' are stored and read independently.
        ''' </summary>
        Public Sub SetPackFruitPerPack(value As Integer,
                                   description As String,
                                   Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PackFruitPerPack",
                      DbType.Int32, value, arithOperator,
                      "Pack Fruit Per Pack" & arithOperator & " " & description, "PackFruitPerPack")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when unset.
        ''' </summary>
        Public Property PackFruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackFruitPerPack", 0)
            End Get
            Set
                ' The description text starts with "Pack Fruit Per Pack", which tells it apart
                ' from the FruitPerPack text.
                SetFilter(ViewTableName, "PackFruitPerPack",
                           DbType.Int32, value, arithOperator,
                           "Pack Fruit Per Pack " & arithOperator & " " & Convert.ToString(value), "PackFruitPerPack")
            End Set
        End Property

        ''' <summary>
        ''' Sets a single pack variety id. PackVarietyIds reads the same field as a list.
        ''' </summary>
        Public Sub SetPackVarietyId(value As Integer,
                                   description As String,
                                   Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PackVarietyId",
                      DbType.Int32, value, arithOperator,
                      "Pack Variety" & arithOperator & " " & description, "PackVarietyId")
        End Sub

        ''' <summary>
        ''' The getter returns 0 when no variety filter exists.
        ''' </summary>
        Public Property PackVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackVarietyId", 0)
            End Get
            Set
                SetFilter(ViewTableName, "PackVarietyId",
                           DbType.Int32, value, arithOperator,
                           "Pack Variety " & arithOperator & " " & Convert.ToString(value), "PackVarietyId")
            End Set
        End Property

        ''' <summary>A reminder of the IN operator.</summary>
        Public Property PackVarietyIds As List(Of Object)
            Get
                ' Reads the raw variety parameter so that both value shapes can be returned.
                Dim FilterParameter As FilterParameter = GetFilterParameter(ViewTableName, "PackVarietyId")

                ' An absent variety filter gives an empty list.
                If FilterParameter Is Nothing Then Return New List(Of Object)

                Dim returns As New List(Of Object)

                ' A list value is copied item by item.
                If TypeOf FilterParameter.FieldValue Is IList Then

                    For Each value As Object In CType(FilterParameter.FieldValue, IList)
                        returns.Add(value)
                    Next

                Else
                    ' A single variety id becomes a one-element list.
                    returns.Add(FilterParameter.FieldValue)
                End If

                Return returns

            End Get
            Set
                ' Stores the variety list with "=" through the overload that takes no description.
                SetFilter(ViewTableName, "PackVarietyId", DbType.Int32, Value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Variety ids with codes {"GS", "BR"} give "Pack Variety = (GS, BR)".
        ''' </summary>
        Public Sub SetPackVarietyIds(values As List(Of Object), codes As List(Of Object))
            Dim description As String
            ' A Nothing or empty codes list leaves the description empty.
            If codes IsNot Nothing Then
                description = String.Join(", ", codes)
                If description.Length > 0 Then
                    description = "Pack Variety = (" & description & ")"
                End If
            Else
                description = String.Empty
            End If
            ' Overwrites any variety value set through the scalar form, because both use the same
            ' field name.
            SetFilter(ViewTableName, "PackVarietyId", DbType.Int32, values, "=", description, "PackVarietyId")
        End Sub

        ''' <summary>
        ''' Text filter on the variety code, with the caller's display text.
        ''' </summary>
        Public Sub SetPackVarietyCode(value As String,
                                description As String,
                                Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PackVarietyCode",
                      DbType.AnsiString, value, arithOperator,
                      "Pack Variety Code" & arithOperator & " " & description, "PackVarietyCode")
        End Sub

        ''' <summary>
        ''' The getter returns "" when unset.
        ''' </summary>
        Public Property PackVarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackVarietyCode", String.Empty)
            End Get
            Set
                SetFilter(ViewTableName, "PackVarietyCode",
                           DbType.AnsiString, value, arithOperator,
                           "Pack Variety Code " & arithOperator & " " & Convert.ToString(value), "PackVarietyCode")
            End Set
        End Property

        ''' <summary>
        ''' Text filter on the variety description field.
        ''' </summary>
        Public Sub SetPackVarietyDescription(value As String,
                                    description As String,
                                    Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PackVarietyDescription",
                      DbType.AnsiString, value, arithOperator,
                      "Pack Variety Description" & arithOperator & " " & description, "PackVarietyDescription")
        End Sub

        ''' <summary>
        ''' The getter returns "" when no variety description filter exists.
        ''' </summary>
        Public Property PackVarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ViewTableName, "PackVarietyDescription", String.Empty)
            End Get
            Set
                SetFilter(ViewTableName, "PackVarietyDescription",
                           DbType.AnsiString, value, arithOperator,
                           "Pack Variety Description " & arithOperator & " " & Convert.ToString(value), "PackVarietyDescription")
            End Set
        End Property

        ''' <summary>
        ''' Sets a single pack grade id. Grade has no list form and no code or description forms in
        ''' this class.
        ''' </summary>
        Public Sub SetPackGradeId(value As Integer,
                                   description As String,
                                   Optional arithOperator As String = "=")


            SetFilter(ViewTableName, "PackGradeId",
                      DbType.Int32, value, arithOperator,
                      "Pack Grade" & arithOperator & " " & description, "PackGradeId")
        End Sub


        ''' <summary>
        ''' The getter returns 0 when unset, and the operator matters only on assignment.
        ''' </summary>
        Public Property PackGradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ViewTableName, "PackGradeId", 0)
            End Get
            Set
                ' Setting PackGradeId = 2 gives the description "Pack Grade = 2".
                SetFilter(ViewTableName, "PackGradeId",
                           DbType.Int32, value, arithOperator,
                           "Pack Grade " & arithOperator & " " & Convert.ToString(value), "PackGradeId")
            End Set
        End Property

    End Class
#End Region

End Class
