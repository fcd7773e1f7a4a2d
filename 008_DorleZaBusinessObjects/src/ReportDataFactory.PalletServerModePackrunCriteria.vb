' Typed filter criteria for a pallet report, built on helpers inherited from FilterArguments and
' keyed by ViewTableName plus a column name string. Setters pass the column name, a DbType, the
' value, a comparison operator and a readable description to SetFilter, SetDateRange,
' SetDynamicFilter or SetYesNoAnyStateFilter. Getters read values back through GetFilterValue,
' GetFilterParameter or GetDynamicFilterParameter, each with a default for its type. The
' single-value property, the list property and the Set… methods of one column pass the same table
' and column name, so they work on shared criteria held by the base class. Date columns also have
' separate lower and upper bounds, named through GetFromParameterName and GetToParameterName, and
' a dynamic parameter type identifier.
Imports Torvovia.Core.Data
Imports Torvovia.Core.ReportExtensions
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Linq
Imports System.Data.SqlClient
Imports System.Linq.Expressions

Partial Public Class ReportDataFactory

    Partial Public Class PalletReportServerModeCriteriaArguments
        Inherits FilterArguments

#Region "Members"

#End Region ' "Members

#Region "Criteria"

#Region "Best Before Date"

        ''' <summary>
        ''' Asks the inherited HasDynamicParameter whether a dynamic parameter is recorded for
        ''' BestBeforeDate on ViewTableName. It uses the same table and column pair as
        ''' BestBeforeDateDynamicParameterTypeID.
        ''' </summary>
        Public Function HasDynamicBestBeforeDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName,
                                          "BestBeforeDate")
        End Function
        ''' <summary>
        ''' Reading gives the identifier of the dynamic parameter type, or String.Empty when none is
        ''' recorded, so callers can test against an empty string and never receive Nothing from
        ''' this getter. Writing hands the identifier to SetDynamicFilter.
        ''' </summary>
        Public Property BestBeforeDateDynamicParameterTypeID() As String
            Get
                ' The lookup takes only the table and column name, with no from/to parameter name,
                ' so this returns the same entry that HasDynamicBestBeforeDate tests.
                Dim dynamicFilterParameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "BestBeforeDate")
                If (dynamicFilterParameter Is Nothing) Then
                    Return String.Empty
                Else
                    Return dynamicFilterParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' The column name appears twice: first as the column and again as the final
                ' argument, the same pattern the single-value setters use for their parameter
                ' name. The DbType stays DateTime even though the value passed is a type
                ' identifier string.
                Me.SetDynamicFilter(ViewTableName,
                                    "BestBeforeDate",
                                    DbType.DateTime,
                                    value,
                                    "BestBeforeDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call through SetDateRange and builds one description for each
        ''' bound. ToShortDateString follows the current culture, so the same dates can read
        ''' day-first or month-first depending on the machine.
        ''' </summary>
        Public Sub SetBestBeforeDateDateRange(fromDate As Date, toDate As Date)
            Me.SetDateRange(ViewTableName,
                            "BestBeforeDate",
                            fromDate, toDate,
                            "Best Before Date >= " & fromDate.ToShortDateString(),
                            "Best Before Date <= " & toDate.ToShortDateString())
        End Sub
        ''' <summary>
        ''' Lower bound of the best-before range. It reads the entry stored under the name from
        ''' GetFromParameterName and falls back to Constants.EmptyDateValue, so an unset bound comes
        ''' back as that constant and not as an exception.
        ''' </summary>
        Public Property FromBestBeforeDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName,
                                                  "BestBeforeDate",
                                                  Me.GetFromParameterName("BestBeforeDate"),
                                                  Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The ">=" operator and the from-parameter name keep this bound apart from
                ' ToBestBeforeDate, which writes to the same column with "<=" and the to-parameter
                ' name. The two bounds can therefore be set independently and in either order.
                Me.SetFilter(ViewTableName,
                             "BestBeforeDate",
                             DbType.DateTime,
                             value,
                             ">=",
                             "Best Before Date >= " & value.ToShortDateString(),
                             Me.GetFromParameterName("BestBeforeDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper bound counterpart of FromBestBeforeDate. It is read under GetToParameterName and
        ''' has the same Constants.EmptyDateValue fallback.
        ''' </summary>
        Public Property ToBestBeforeDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName,
                                                  "BestBeforeDate",
                                                  Me.GetToParameterName("BestBeforeDate"),
                                                  Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                ' The description uses ToShortDateString, so any time part of value is left out of
                ' the text, although the full Date is passed as the filter value.
                Me.SetFilter(ViewTableName,
                             "BestBeforeDate",
                             DbType.DateTime,
                             value,
                             "<=",
                             "Best Before Date <= " & value.ToShortDateString(),
                             Me.GetToParameterName("BestBeforeDate"))
            End Set
        End Property

#End Region ' Best Before Date

#Region "Pack Quantity"

        ''' <summary>
        ''' All the Set… methods in this class follow this shape. The caller supplies both the value
        ''' and the text to show for it, and the operator defaults to "=". The description is the
        ''' label, then the operator, a space and the caller's text; for example, value 12 with
        ''' description "twelve" and operator "&gt;" gives "Pack Quantity&gt; twelve".
        ''' </summary>
        Public Sub SetPackQuantity(value As Double, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "PackQuantity",
                         DbType.Double,
                         value,
                         arithOperator,
                         "Pack Quantity" & arithOperator & " " & description,
                         "PackQuantity")
        End Sub
        ''' <summary>
        ''' The arithOperator argument is used only by the setter; the getter never reads it, so
        ''' PackQuantity("&gt;") and PackQuantity("=") return the same stored value. The default
        ''' handed to GetFilterValue is 0, so an absent filter and a stored zero both read as 0.
        ''' </summary>
        Property PackQuantity(Optional ByVal arithOperator As String = "=") As Double
            Get
                ' This three-argument GetFilterValue call has no parameter name, unlike the date
                ' bound getters, which pass a from or to name.
                Return Me.GetFilterValue(Of Double)(ViewTableName,
                                                    "PackQuantity",
                                                    0)
            End Get
            Set(ByVal value As Double)
                ' The description comes from Convert.ToString(value) and follows the current
                ' culture. For example, PackQuantity(">=") = 2.5 gives "Pack Quantity >= 2.5"
                ' where the decimal separator is a dot, and "2,5" where it is a comma.
                Me.SetFilter(ViewTableName,
                             "PackQuantity",
                             DbType.Double,
                             value,
                             arithOperator,
                             "Pack Quantity " & arithOperator & " " & Convert.ToString(value),
                             "PackQuantity")
            End Set
        End Property

#End Region ' Pack Quantity

#Region "Packrun"

        ''' <summary>
        ''' Same shape as SetPackQuantity but typed DbType.Int32. Because the description is
        ''' supplied separately, a caller can show a code or name in place of the numeric id.
        ''' </summary>
        Public Sub SetPackrunId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "PackrunId",
                         DbType.Int32,
                         value,
                         arithOperator,
                         "Packrun" & arithOperator & " " & description,
                         "PackrunId")
        End Sub
        ''' <summary>
        ''' The getter returns the stored id, or 0 when GetFilterValue uses its default. The
        ''' operator argument affects only the setter, as with PackQuantity.
        ''' </summary>
        Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName,
                                                     "PackrunId",
                                                     0)
            End Get
            Set(ByVal value As Integer)
                ' Unlike SetPackrunId, the description here shows the raw id through
                ' Convert.ToString, not caller-supplied text.
                Me.SetFilter(ViewTableName,
                             "PackrunId",
                             DbType.Int32,
                             value,
                             arithOperator,
                             "Packrun " & arithOperator & " " & Convert.ToString(value),
                             "PackrunId")
            End Set
        End Property
        ''' <summary>
        ''' Multi-select form of the packrun filter. It passes the same "PackrunId" column name as
        ''' the single-value members above.
        ''' </summary>
        Public Property PackrunIds() As List(Of Object)
            Get
                ' Reads the raw FilterParameter instead of calling GetFilterValue, so the stored
                ' FieldValue can be inspected to see whether it is a list.
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName,
                                                                     "PackrunId")
                ' When no parameter is found the result is an empty list, never Nothing, so
                ' callers can iterate over it or check Count without a null test.
                If (param Is Nothing) Then
                    ' In Visual Basic, assigning to the property's own name inside its Get sets
                    ' the return value; it does not call the setter.
                    PackrunIds = New List(Of Object)()
                Else
                    Dim result As New List(Of Object)
                    ' A stored IList is copied item by item into a new List(Of Object), so adding
                    ' to or removing from the returned list does not change the stored collection.
                    ' A String is not an IList, so a stored string is wrapped whole and is not
                    ' split into characters.
                    If (TypeOf (param.FieldValue) Is IList) Then
                        For Each a As Object In DirectCast(param.FieldValue, IList)
                            result.Add(a)
                        Next
                    Else
                        ' A single stored value, such as one id, becomes a one-item list. A
                        ' FieldValue of Nothing also lands here and gives a list holding one
                        ' Nothing entry.
                        result.Add(param.FieldValue)
                    End If
                    PackrunIds = result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                ' Calls the five-argument SetFilter with "=" and supplies no description or
                ' parameter name, unlike SetPackrunIds, which also builds display text.
                Me.SetFilter(ViewTableName,
                             "PackrunId",
                             DbType.Int32,
                             values,
                             "=")
            End Set
        End Property
        ''' <summary>
        ''' The values list drives the filter, while codes only feed the description; nothing here
        ''' pairs the two lists, so their counts and order are not compared.
        ''' </summary>
        Public Sub SetPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim valuesText As String
            ' When codes is Nothing the description is empty. An empty codes list also ends empty,
            ' because String.Join returns "" and the Len test then skips the prefix. For example,
            ' codes "A1" and "B2" give "Packrun = (A1, B2)".
            If (codes IsNot Nothing) Then
                valuesText = String.Join(", ",
                                         codes)
                If (Len(valuesText) > 0) Then
                    valuesText = "Packrun = (" & valuesText & ")"
                End If
            Else
                valuesText = String.Empty
            End If
            ' Passes "PackrunId" as the final name, as the single-value setters do, so both forms
            ' name the same parameter.
            Me.SetFilter(ViewTableName,
                         "PackrunId",
                         DbType.Int32,
                         values,
                         "=",
                         valuesText,
                         "PackrunId")
        End Sub
        ''' <summary>
        ''' The code is filtered as DbType.AnsiString, so the value goes out as a non-Unicode string
        ''' parameter.
        ''' </summary>
        Public Sub SetPackrunCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "PackrunCode",
                         DbType.AnsiString,
                         value,
                         arithOperator,
                         "Packrun Code" & arithOperator & " " & description,
                         "PackrunCode")
        End Sub
        ''' <summary>
        ''' The getter returns String.Empty as its default and ignores the operator argument.
        ''' </summary>
        Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName,
                                                    "PackrunCode",
                                                    String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName,
                             "PackrunCode",
                             DbType.AnsiString,
                             value,
                             arithOperator,
                             "Packrun Code " & arithOperator & " " & Convert.ToString(value),
                             "PackrunCode")
            End Set
        End Property

#End Region ' Packrun

#Region "Packed at Facility"

        ''' <summary>
        ''' Integer filter on PackedAtFacilityId, built the same way as SetPackrunId, with its own
        ''' label.
        ''' </summary>
        Public Sub SetPackedAtFacilityId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "PackedAtFacilityId",
                         DbType.Int32,
                         value,
                         arithOperator,
                         "Packed At Facility" & arithOperator & " " & description,
                         "PackedAtFacilityId")
        End Sub
        ''' <summary>
        ''' A result of 0 cannot tell an unset filter from a stored zero id.
        ''' </summary>
        Property PackedAtFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName,
                                                     "PackedAtFacilityId",
                                                     0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName,
                             "PackedAtFacilityId",
                             DbType.Int32,
                             value,
                             arithOperator,
                             "Packed At Facility " & arithOperator & " " & Convert.ToString(value),
                             "PackedAtFacilityId")
            End Set
        End Property
        ''' <summary>
        ''' Same list handling as PackrunIds, applied to PackedAtFacilityId. An absent parameter
        ''' gives an empty list, a stored IList is copied into a new list, and any other value
        ''' becomes a one-item list.
        ''' </summary>
        Public Property PackedAtFacilityIds() As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName,
                                                                     "PackedAtFacilityId")
                If (param Is Nothing) Then
                    PackedAtFacilityIds = New List(Of Object)()
                Else
                    Dim result As New List(Of Object)
                    If (TypeOf (param.FieldValue) Is IList) Then
                        For Each a As Object In DirectCast(param.FieldValue, IList)
                            result.Add(a)
                        Next
                    Else
                        result.Add(param.FieldValue)
                    End If
                    PackedAtFacilityIds = result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                Me.SetFilter(ViewTableName,
                             "PackedAtFacilityId",
                             DbType.Int32,
                             values,
                             "=")
            End Set
        End Property
        ''' <summary>
        ''' Same description rule as SetPackrunIds but with the "Packed At Facility = (" prefix. The
        ''' text stays empty when codes is Nothing or joins to an empty string, while values are
        ''' still applied.
        ''' </summary>
        Public Sub SetPackedAtFacilityIds(values As List(Of Object), codes As List(Of Object))
            Dim valuesText As String
            If (codes IsNot Nothing) Then
                valuesText = String.Join(", ",
                                         codes)
                If (Len(valuesText) > 0) Then
                    valuesText = "Packed At Facility = (" & valuesText & ")"
                End If
            Else
                valuesText = String.Empty
            End If
            Me.SetFilter(ViewTableName,
                         "PackedAtFacilityId",
                         DbType.Int32,
                         values,
                         "=",
                         valuesText,
                         "PackedAtFacilityId")
        End Sub
        ''' <summary>
        ''' String filter with DbType.AnsiString. The operator is passed through unchanged, so
        ''' whatever comparison text the caller gives reaches SetFilter as it is.
        ''' </summary>
        Public Sub SetPackedAtFacilityCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "PackedAtFacilityCode",
                         DbType.AnsiString,
                         value,
                         arithOperator,
                         "Packed At Facility Code" & arithOperator & " " & description,
                         "PackedAtFacilityCode")
        End Sub
        ''' <summary>
        ''' The default is String.Empty, so an unset code and a stored empty string look the same to
        ''' the caller.
        ''' </summary>
        Property PackedAtFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName,
                                                    "PackedAtFacilityCode",
                                                    String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName,
                             "PackedAtFacilityCode",
                             DbType.AnsiString,
                             value,
                             arithOperator,
                             "Packed At Facility Code " & arithOperator & " " & Convert.ToString(value),
                             "PackedAtFacilityCode")
            End Set
        End Property
        ''' <summary>
        ''' String filter on PackedAtFacilityDescription. Here the description argument is the
        ''' display text for the criterion, not the column's value.
        ''' </summary>
        Public Sub SetPackedAtFacilityDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "PackedAtFacilityDescription",
                         DbType.AnsiString,
                         value,
                         arithOperator,
                         "Packed At Facility Description" & arithOperator & " " & description,
                         "PackedAtFacilityDescription")
        End Sub
        ''' <summary>
        ''' The setter writes the value itself into the description through Convert.ToString, and
        ''' the getter ignores the operator.
        ''' </summary>
        Property PackedAtFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName,
                                                    "PackedAtFacilityDescription",
                                                    String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName,
                             "PackedAtFacilityDescription",
                             DbType.AnsiString,
                             value,
                             arithOperator,
                             "Packed At Facility Description " & arithOperator & " " & Convert.ToString(value),
                             "PackedAtFacilityDescription")
            End Set
        End Property

#End Region ' Packed at Facility

#Region "TCEs"

        ''' <summary>
        ''' Decimal filter on the "TCEs" column. The column name string keeps that exact casing,
        ''' while the member is spelled TcEs; only the string reaches SetFilter.
        ''' </summary>
        Public Sub SetTcEs(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "TCEs",
                         DbType.Decimal,
                         value,
                         arithOperator,
                         "TCEs" & arithOperator & " " & description,
                         "TCEs")
        End Sub
        ''' <summary>
        ''' The getter default is 0. Convert.ToString on a Decimal keeps its scale, so setting 3.50D
        ''' describes it as "TCEs = 3.50" where the decimal separator is a dot.
        ''' </summary>
        Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName,
                                                     "TCEs",
                                                     0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(ViewTableName,
                             "TCEs",
                             DbType.Decimal,
                             value,
                             arithOperator,
                             "TCEs " & arithOperator & " " & Convert.ToString(value),
                             "TCEs")
            End Set
        End Property

#End Region ' TCEs

#Region "Days Since Packed"

        ''' <summary>
        ''' Int32 filter on DaysSincePacked, with the caller-supplied description and operator as in
        ''' the other Set… methods.
        ''' </summary>
        Public Sub SetDaysSincePacked(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "DaysSincePacked",
                         DbType.Int32,
                         value,
                         arithOperator,
                         "Days Since Packed" & arithOperator & " " & description,
                         "DaysSincePacked")
        End Sub
        ''' <summary>
        ''' The setter builds its text from the number itself; for example, DaysSincePacked("&lt;")
        ''' = 7 gives "Days Since Packed &lt; 7".
        ''' </summary>
        Property DaysSincePacked(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName,
                                                     "DaysSincePacked",
                                                     0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName,
                             "DaysSincePacked",
                             DbType.Int32,
                             value,
                             arithOperator,
                             "Days Since Packed " & arithOperator & " " & Convert.ToString(value),
                             "DaysSincePacked")
            End Set
        End Property

#End Region ' Days Since Packed

#Region "Actual Weight"

        ''' <summary>
        ''' Decimal filter on ActualWeight. The value is sent as DbType.Decimal, so no Double
        ''' rounding applies to it on the way to SetFilter.
        ''' </summary>
        Public Sub SetActualWeight(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "ActualWeight",
                         DbType.Decimal,
                         value,
                         arithOperator,
                         "Actual Weight" & arithOperator & " " & description,
                         "ActualWeight")
        End Sub
        ''' <summary>
        ''' The getter default is 0. As with TcEs, trailing zeros set in the Decimal value stay in
        ''' the description text.
        ''' </summary>
        Property ActualWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName,
                                                     "ActualWeight",
                                                     0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(ViewTableName,
                             "ActualWeight",
                             DbType.Decimal,
                             value,
                             arithOperator,
                             "Actual Weight " & arithOperator & " " & Convert.ToString(value),
                             "ActualWeight")
            End Set
        End Property

#End Region ' Actual Weight

#Region "Spec Weight"

        ''' <summary>
        ''' Decimal filter on SpecWeight, built exactly like SetActualWeight apart from the column
        ''' name and label.
        ''' </summary>
        Public Sub SetSpecWeight(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "SpecWeight",
                         DbType.Decimal,
                         value,
                         arithOperator,
                         "Spec Weight" & arithOperator & " " & description,
                         "SpecWeight")
        End Sub
        ''' <summary>
        ''' Getter and setter mirror ActualWeight: the default is 0 and the operator argument is
        ''' used only when writing.
        ''' </summary>
        Property SpecWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName,
                                                     "SpecWeight",
                                                     0)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(ViewTableName,
                             "SpecWeight",
                             DbType.Decimal,
                             value,
                             arithOperator,
                             "Spec Weight " & arithOperator & " " & Convert.ToString(value),
                             "SpecWeight")
            End Set
        End Property

#End Region ' Spec Weight

#Region "Part Pallet"

        ''' <summary>
        ''' Tri-state filter written through SetYesNoAnyStateFilter. The getter defaults to
        ''' YesNoAnyState.Any, so an unset filter reads as Any.
        ''' </summary>
        Property PartPallet(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName,
                                                           "PartPallet",
                                                           YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' The description shows the enum's integer value through CInt, not its name, so
                ' the text holds a number. This setter passes no DbType or parameter name; the
                ' helper takes only the table, column, value, operator and text.
                Me.SetYesNoAnyStateFilter(ViewTableName,
                                          "PartPallet",
                                          value,
                                          arithOperator,
                                          "Part Pallet" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

#End Region ' Part Pallet

#Region "Count Units at Pallet Level"

        ''' <summary>
        ''' Same tri-state pattern as PartPallet on CountUnitsAtPalletLevel, again defaulting to
        ''' YesNoAnyState.Any when read.
        ''' </summary>
        Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName,
                                                           "CountUnitsAtPalletLevel",
                                                           YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                Me.SetYesNoAnyStateFilter(ViewTableName,
                                          "CountUnitsAtPalletLevel",
                                          value,
                                          arithOperator,
                                          "Count Units At Pallet Level" & arithOperator & " " & Convert.ToString(CInt(value)))
            End Set
        End Property

#End Region ' Count Units at Pallet Level

#Region "Label Product Text"

        ''' <summary>
        ''' String filter on LabelProductText. A caller can pass an operator other than "=", and it
        ''' is forwarded to SetFilter unchanged.
        ''' </summary>
        Public Sub SetLabelProductText(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "LabelProductText",
                         DbType.AnsiString,
                         value,
                         arithOperator,
                         "Label Product Text" & arithOperator & " " & description,
                         "LabelProductText")
        End Sub
        ''' <summary>
        ''' The getter default is String.Empty. The setter echoes the raw text into the description,
        ''' so a long value produces an equally long description.
        ''' </summary>
        Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName,
                                                    "LabelProductText",
                                                    String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName,
                             "LabelProductText",
                             DbType.AnsiString,
                             value,
                             arithOperator,
                             "Label Product Text " & arithOperator & " " & Convert.ToString(value),
                             "LabelProductText")
            End Set
        End Property

#End Region ' Label Product Text

#Region "Tipped Packrun"

        ''' <summary>
        ''' Int32 filter on TippedPackrunId. This column is separate from PackrunId, so setting one
        ''' leaves the other untouched.
        ''' </summary>
        Public Sub SetTippedPackrunId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "TippedPackrunId",
                         DbType.Int32,
                         value,
                         arithOperator,
                         "Tipped Packrun" & arithOperator & " " & description,
                         "TippedPackrunId")
        End Sub
        ''' <summary>
        ''' The getter returns 0 by default; the arithOperator argument matters only when writing.
        ''' </summary>
        Property TippedPackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName,
                                                     "TippedPackrunId",
                                                     0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName,
                             "TippedPackrunId",
                             DbType.Int32,
                             value,
                             arithOperator,
                             "Tipped Packrun " & arithOperator & " " & Convert.ToString(value),
                             "TippedPackrunId")
            End Set
        End Property
        ''' <summary>
        ''' List form for TippedPackrunId with the same rules as PackrunIds: an empty list when the
        ''' parameter is absent, a new copy of a stored IList, and otherwise a one-item list.
        ''' </summary>
        Public Property TippedPackrunIds() As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName,
                                                                     "TippedPackrunId")
                If (param Is Nothing) Then
                    TippedPackrunIds = New List(Of Object)()
                Else
                    Dim result As New List(Of Object)
                    If (TypeOf (param.FieldValue) Is IList) Then
                        For Each a As Object In DirectCast(param.FieldValue, IList)
                            result.Add(a)
                        Next
                    Else
                        result.Add(param.FieldValue)
                    End If
                    TippedPackrunIds = result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                Me.SetFilter(ViewTableName,
                                         "TippedPackrunId",
                                         DbType.Int32,
                                         values,
                                         "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds the description with the "Tipped Packrun = (" prefix from codes only. For
        ''' example, one code "T9" gives "Tipped Packrun = (T9)".
        ''' </summary>
        Public Sub SetTippedPackrunIds(values As List(Of Object), codes As List(Of Object))
            Dim valuesText As String
            If (codes IsNot Nothing) Then
                valuesText = String.Join(", ",
                                         codes)
                If (Len(valuesText) > 0) Then
                    valuesText = "Tipped Packrun = (" & valuesText & ")"
                End If
            Else
                valuesText = String.Empty
            End If
            Me.SetFilter(ViewTableName,
                         "TippedPackrunId",
                         DbType.Int32,
                         values,
                         "=",
                         valuesText,
                         "TippedPackrunId")
        End Sub

#End Region ' Tipped Packrun

#Region "InwardsReceipt"

        ''' <summary>
        ''' Int32 filter on InwardsReceiptId, using the caller's display text for the description.
        ''' </summary>
        Public Sub SetInwardsReceiptId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "InwardsReceiptId",
                         DbType.Int32,
                         value,
                         arithOperator,
                         "Inwards Receipt" & arithOperator & " " & description,
                         "InwardsReceiptId")
        End Sub
        ''' <summary>
        ''' The getter default is 0, and the operator argument is ignored on read.
        ''' </summary>
        Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName,
                                                     "InwardsReceiptId",
                                                     0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName,
                             "InwardsReceiptId",
                             DbType.Int32,
                             value,
                             arithOperator,
                             "Inwards Receipt " & arithOperator & " " & Convert.ToString(value),
                             "InwardsReceiptId")
            End Set
        End Property
        ''' <summary>
        ''' List form for InwardsReceiptId. The getter always builds a fresh list, so each read
        ''' returns a different List instance.
        ''' </summary>
        Public Property InwardsReceiptIds() As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName,
                                                                     "InwardsReceiptId")
                If (param Is Nothing) Then
                    InwardsReceiptIds = New List(Of Object)()
                Else
                    Dim result As New List(Of Object)
                    If (TypeOf (param.FieldValue) Is IList) Then
                        For Each a As Object In DirectCast(param.FieldValue, IList)
                            result.Add(a)
                        Next
                    Else
                        result.Add(param.FieldValue)
                    End If
                    InwardsReceiptIds = result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                Me.SetFilter(ViewTableName,
                             "InwardsReceiptId",
                             DbType.Int32,
                             values,
                             "=")
            End Set
        End Property
        ''' <summary>
        ''' Same join-and-prefix rule as the other Set…Ids methods, with the "Inwards Receipt = ("
        ''' prefix. The values list is passed to SetFilter even when the description ends empty.
        ''' </summary>
        Public Sub SetInwardsReceiptIds(values As List(Of Object), codes As List(Of Object))
            Dim valuesText As String
            If (codes IsNot Nothing) Then
                valuesText = String.Join(", ",
                                         codes)
                If (Len(valuesText) > 0) Then
                    valuesText = "Inwards Receipt = (" & valuesText & ")"
                End If
            Else
                valuesText = String.Empty
            End If
            Me.SetFilter(ViewTableName,
                         "InwardsReceiptId",
                         DbType.Int32,
                         values,
                         "=",
                         valuesText,
                         "InwardsReceiptId")
        End Sub

#End Region ' InwardsReceipt 

#Region "Inwards Receipt Number"

        ''' <summary>
        ''' InwardsReceiptNumber is filtered as an AnsiString and is kept apart from the integer
        ''' InwardsReceiptId column.
        ''' </summary>
        Public Sub SetInwardsReceiptNumber(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "InwardsReceiptNumber",
                         DbType.AnsiString,
                         value,
                         arithOperator,
                         "Inwards Receipt Number" & arithOperator & " " & description,
                         "InwardsReceiptNumber")
        End Sub
        ''' <summary>
        ''' The getter default is String.Empty, and the setter writes the number text straight into
        ''' the description.
        ''' </summary>
        Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName,
                                                    "InwardsReceiptNumber",
                                                    String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName,
                             "InwardsReceiptNumber",
                             DbType.AnsiString,
                             value,
                             arithOperator,
                             "Inwards Receipt Number " & arithOperator & " " & Convert.ToString(value),
                             "InwardsReceiptNumber")
            End Set
        End Property

#End Region ' Inwards Receipt Number

#Region "Tip Date"

        ''' <summary>
        ''' Single-value TipDate filter with a caller-chosen operator and text. Its final name is
        ''' the plain "TipDate", unlike FromTipDate and ToTipDate, which use names from
        ''' GetFromParameterName and GetToParameterName.
        ''' </summary>
        Public Sub SetTipDate(value As Date, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "TipDate",
                         DbType.DateTime,
                         value,
                         arithOperator,
                         "Tip Date" & arithOperator & " " & description,
                         "TipDate")
        End Sub
        ''' <summary>
        ''' The operator argument is used only by the setter.
        ''' </summary>
        Property TipDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The default passed here is Nothing, whereas FromTipDate and ToTipDate pass
                ' Constants.EmptyDateValue.
                Return Me.GetFilterValue(Of Date)(ViewTableName,
                                                  "TipDate",
                                                  Nothing)
            End Get
            Set(ByVal value As Date)
                ' Convert.ToString on a Date gives both date and time in the current culture, so
                ' this text includes a time part that the range members' ToShortDateString text
                ' omits.
                Me.SetFilter(ViewTableName,
                             "TipDate",
                             DbType.DateTime,
                             value,
                             arithOperator,
                             "Tip Date " & arithOperator & " " & Convert.ToString(value),
                             "TipDate")
            End Set
        End Property
        ''' <summary>
        ''' Asks HasDynamicParameter whether TipDate on ViewTableName has a dynamic parameter, in
        ''' the same way as HasDynamicBestBeforeDate.
        ''' </summary>
        Public Function HasDynamicTipDate() As Boolean
            Return Me.HasDynamicParameter(ViewTableName,
                                          "TipDate")
        End Function
        ''' <summary>
        ''' Returns String.Empty when no dynamic parameter is recorded for TipDate; otherwise it
        ''' returns the stored DynamicParameterTypeID. Writing forwards the identifier to
        ''' SetDynamicFilter with DbType.DateTime.
        ''' </summary>
        Public Property TipDateDynamicParameterTypeID() As String
            Get
                Dim dynamicFilterParameter As DynamicFilterParameter = Me.GetDynamicFilterParameter(ViewTableName, "TipDate")
                If (dynamicFilterParameter Is Nothing) Then
                    Return String.Empty
                Else
                    Return dynamicFilterParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                Me.SetDynamicFilter(ViewTableName,
                                    "TipDate",
                                    DbType.DateTime,
                                    value,
                                    "TipDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both TipDate bounds in one call through SetDateRange. The descriptions use
        ''' ToShortDateString, so the wording of the dates depends on the culture.
        ''' </summary>
        Public Sub SetTipDateDateRange(fromDate As Date, toDate As Date)
            Me.SetDateRange(ViewTableName,
                            "TipDate",
                            fromDate, toDate,
                            "Tip Date >= " & fromDate.ToShortDateString(),
                            "Tip Date <= " & toDate.ToShortDateString())
        End Sub
        ''' <summary>
        ''' Lower TipDate bound, read under GetFromParameterName("TipDate"). An unset bound reads as
        ''' Constants.EmptyDateValue.
        ''' </summary>
        Public Property FromTipDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName,
                                                  "TipDate",
                                                  Me.GetFromParameterName("TipDate"),
                                                  Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName,
                             "TipDate",
                             DbType.DateTime,
                             value,
                             ">=",
                             "Tip Date >= " & value.ToShortDateString(),
                             Me.GetFromParameterName("TipDate"))
            End Set
        End Property
        ''' <summary>
        ''' Upper TipDate bound, stored with "&lt;=" under GetToParameterName("TipDate"), so it does
        ''' not overwrite FromTipDate.
        ''' </summary>
        Public Property ToTipDate() As Date
            Get
                Return Me.GetFilterValue(Of Date)(ViewTableName,
                                                  "TipDate",
                                                  Me.GetToParameterName("TipDate"),
                                                  Constants.EmptyDateValue)
            End Get
            Set(value As Date)
                Me.SetFilter(ViewTableName,
                             "TipDate",
                             DbType.DateTime,
                             value,
                             "<=",
                             "Tip Date <= " & value.ToShortDateString(),
                             Me.GetToParameterName("TipDate"))
            End Set
        End Property

#End Region ' Tip Date

#Region "Tipped Packrun Code"

        ''' <summary>
        ''' AnsiString filter on TippedPackrunCode, built like SetPackrunCode but for the tipped
        ''' packrun column.
        ''' </summary>
        Public Sub SetTippedPackrunCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "TippedPackrunCode",
                         DbType.AnsiString,
                         value,
                         arithOperator,
                         "Tipped Packrun Code" & arithOperator & " " & description,
                         "TippedPackrunCode")
        End Sub
        ''' <summary>
        ''' The getter default is String.Empty, and the getter does not look at the operator
        ''' argument.
        ''' </summary>
        Property TippedPackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName,
                                                    "TippedPackrunCode",
                                                    String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName,
                             "TippedPackrunCode",
                             DbType.AnsiString,
                             value,
                             arithOperator,
                             "Tipped Packrun Code " & arithOperator & " " & Convert.ToString(value),
                             "TippedPackrunCode")
            End Set
        End Property

#End Region ' Tipped Packrun Code

#Region "Pack Status"

        ''' <summary>
        ''' The column name string is "PackStatusID" with a capital D, while the members use
        ''' PackStatusId; only the string is passed to SetFilter and the getters.
        ''' </summary>
        Public Sub SetPackStatusId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName,
                         "PackStatusID",
                         DbType.Int32,
                         value,
                         arithOperator,
                         "Pack Status" & arithOperator & " " & description,
                         "PackStatusID")
        End Sub
        ''' <summary>
        ''' The getter returns 0 when nothing is stored, and any operator passed in is ignored on
        ''' read.
        ''' </summary>
        Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName,
                                                     "PackStatusID",
                                                     0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName,
                             "PackStatusID",
                             DbType.Int32,
                             value,
                             arithOperator,
                             "Pack Status " & arithOperator & " " & Convert.ToString(value),
                             "PackStatusID")
            End Set
        End Property
        ''' <summary>
        ''' List form for PackStatusID. A stored IList is copied into a new list, a single value is
        ''' wrapped as one item, and an empty list is returned when the parameter is absent.
        ''' </summary>
        Public Property PackStatusIds() As List(Of Object)
            Get
                Dim param As FilterParameter = Me.GetFilterParameter(ViewTableName,
                                                                     "PackStatusID")
                If (param Is Nothing) Then
                    PackStatusIds = New List(Of Object)()
                Else
                    Dim result As New List(Of Object)
                    If (TypeOf (param.FieldValue) Is IList) Then
                        For Each a As Object In DirectCast(param.FieldValue, IList)
                            result.Add(a)
                        Next
                    Else
                        result.Add(param.FieldValue)
                    End If
                    PackStatusIds = result
                End If
            End Get
            Set(ByVal values As List(Of Object))
                Me.SetFilter(ViewTableName,
                             "PackStatusID",
                             DbType.Int32,
                             values,
                             "=")
            End Set
        End Property
        ''' <summary>
        ''' Builds the "Pack Status = (…)" text from codes and writes values under the PackStatusID
        ''' column and parameter name. The text stays empty when codes is Nothing or joins to an
        ''' empty string.
        ''' </summary>
        Public Sub SetPackStatusIds(values As List(Of Object), codes As List(Of Object))
            Dim valuesText As String
            If (codes IsNot Nothing) Then
                valuesText = String.Join(", ",
                                         codes)
                If (Len(valuesText) > 0) Then
                    valuesText = "Pack Status = (" & valuesText & ")"
                End If
            Else
                valuesText = String.Empty
            End If
            Me.SetFilter(ViewTableName,
                         "PackStatusID",
                         DbType.Int32,
                         values,
                         "=",
                         valuesText,
                         "PackStatusID")
        End Sub

#End Region ' Pack Status

#End Region ' Criteria

    End Class

End Class
