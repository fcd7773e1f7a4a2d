' Holds the filter criteria for a packrun summary pivot report as a FilterArguments subclass, with
' one filter entry per view column, each keyed by the inherited ViewTableName plus a column-name
' string literal. For most columns a SetX method and an X property both write through the
' inherited SetFilter, passing the column name, its DbType, the value, a comparison operator and a
' readable caption. The property getters read back through GetFilterValue with a type-specific
' default. The three yes/no flag columns go through SetYesNoAnyStateFilter instead. For
' AccountingBranchId, MarketerId and SeasonId, a plural property and a SetXIds method store a list
' under the same key as the single-value property, so both forms address one filter entry.
Option Strict On
Imports Torvovia.Core
Imports Torvovia.Core.Data

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class PackrunSummaryPivotReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' The SetX form lets the caller choose the caption text through description, for example a
        ''' display name, while the value sent to the filter stays the raw code. The caption is
        ''' built as label, operator, space, description.
        ''' </summary>
        Public Sub SetVarietyCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code" & arithOperator & " " & description, "VarietyCode")
        End Sub

        ''' <summary>
        ''' arithOperator is an optional index-style parameter, so plain VarietyCode = "X" uses "="
        ''' while VarietyCode("&lt;&gt;") = "X" passes another operator to SetFilter. The same
        ''' pattern holds for every parameterised property below.
        ''' </summary>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty is handed to GetFilterValue as the default for this column.
                Return Me.GetFilterValue(Of String)(ViewTableName, "VarietyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The caption here is built from the value itself. For value "Gala" with the
                ' default operator it reads "Variety Code = Gala". Convert.ToString turns a
                ' Nothing value into an empty string, so building the caption does not fail on
                ' Nothing.
                Me.SetFilter(ViewTableName, "VarietyCode", DbType.String, value, arithOperator, "Variety Code " & arithOperator & " " & Convert.ToString(value), "VarietyCode")
            End Set
        End Property

        Public Sub SetVarietyDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description" & arithOperator & " " & description, "VarietyDescription")
        End Sub

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "VarietyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "VarietyDescription", DbType.String, value, arithOperator, "Variety Description " & arithOperator & " " & Convert.ToString(value), "VarietyDescription")
            End Set
        End Property

        Public Sub SetGradeCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code" & arithOperator & " " & description, "GradeCode")
        End Sub

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "GradeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "GradeCode", DbType.String, value, arithOperator, "Grade Code " & arithOperator & " " & Convert.ToString(value), "GradeCode")
            End Set
        End Property

        Public Sub SetGradeDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description" & arithOperator & " " & description, "GradeDescription")
        End Sub

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "GradeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "GradeDescription", DbType.String, value, arithOperator, "Grade Description " & arithOperator & " " & Convert.ToString(value), "GradeDescription")
            End Set
        End Property

        ''' <summary>
        ''' The flag is typed as YesNoAnyState rather than Boolean, so a third state, Any, can be
        ''' expressed alongside yes and no.
        ''' </summary>
        Public Property Marketable(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                ' YesNoAnyState.Any is the default handed to GetFilterValue, matching the third
                ' state the flag type allows.
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, "Marketable", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' The flag is routed through SetYesNoAnyStateFilter rather than SetFilter, so no
                ' DbType or key is passed from here. Convert.ToString on the enum writes the
                ' member name, such as Any, into the caption.
                Me.SetYesNoAnyStateFilter(ViewTableName, "Marketable", value, arithOperator, "Marketable" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        Public Property IsRegrade(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, "IsRegrade", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                Me.SetYesNoAnyStateFilter(ViewTableName, "IsRegrade", value, arithOperator, "Is Regrade" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        Public Property IsWaste(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                Return Me.GetFilterValue(Of YesNoAnyState)(ViewTableName, "IsWaste", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                Me.SetYesNoAnyStateFilter(ViewTableName, "IsWaste", value, arithOperator, "Is Waste" & arithOperator & " " & Convert.ToString(value))
            End Set
        End Property

        ''' <summary>
        ''' The method and property are named MmCount, but the column key, caption label and filter
        ''' key are all the literal "MMCount". Any lookup by column name must use that exact
        ''' spelling.
        ''' </summary>
        Public Sub SetMmCount(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "MMCount", DbType.String, value, arithOperator, "MMCount" & arithOperator & " " & description, "MMCount")
        End Sub

        ''' <summary>
        ''' The column is filtered as DbType.String, so any comparison operator supplied here is
        ''' applied to text values.
        ''' </summary>
        Public Property MmCount(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "MMCount", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "MMCount", DbType.String, value, arithOperator, "MMCount " & arithOperator & " " & Convert.ToString(value), "MMCount")
            End Set
        End Property

        Public Sub SetHandlingUnitCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code" & arithOperator & " " & description, "HandlingUnitCode")
        End Sub

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "HandlingUnitCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "HandlingUnitCode", DbType.String, value, arithOperator, "Handling Unit Code " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property

        Public Sub SetHandlingUnitDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "HandlingUnitDescription", DbType.String, value, arithOperator, "Handling Unit Description" & arithOperator & " " & description, "HandlingUnitDescription")
        End Sub

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "HandlingUnitDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "HandlingUnitDescription", DbType.String, value, arithOperator, "Handling Unit Description " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
            End Set
        End Property

        Public Sub SetPackTypeCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackTypeCode", DbType.String, value, arithOperator, "Pack Type Code" & arithOperator & " " & description, "PackTypeCode")
        End Sub

        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PackTypeCode", DbType.String, value, arithOperator, "Pack Type Code " & arithOperator & " " & Convert.ToString(value), "PackTypeCode")
            End Set
        End Property

        Public Sub SetPackTypeDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PackTypeDescription", DbType.String, value, arithOperator, "Pack Type Description" & arithOperator & " " & description, "PackTypeDescription")
        End Sub

        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "PackTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "PackTypeDescription", DbType.String, value, arithOperator, "Pack Type Description " & arithOperator & " " & Convert.ToString(value), "PackTypeDescription")
            End Set
        End Property

        Public Sub SetProductGroupCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code" & arithOperator & " " & description, "ProductGroupCode")
        End Sub

        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductGroupCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "ProductGroupCode", DbType.String, value, arithOperator, "Product Group Code " & arithOperator & " " & Convert.ToString(value), "ProductGroupCode")
            End Set
        End Property

        Public Sub SetProductGroupDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "ProductGroupDescription", DbType.String, value, arithOperator, "Product Group Description" & arithOperator & " " & description, "ProductGroupDescription")
        End Sub

        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "ProductGroupDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "ProductGroupDescription", DbType.String, value, arithOperator, "Product Group Description " & arithOperator & " " & Convert.ToString(value), "ProductGroupDescription")
            End Set
        End Property

        ''' <summary>
        ''' Numeric columns take an Integer value with DbType.Int32. With an operator such as
        ''' "&gt;=", the operator passed alongside becomes part of both the filter and its caption.
        ''' </summary>
        Public Sub SetQuantity(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity" & arithOperator & " " & description, "Quantity")
        End Sub

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Nothing converted to Integer is 0, so the default here is 0. If that default is
                ' what comes back when no filter is set, this getter cannot tell "no filter" apart
                ' from a filter on 0.
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "Quantity", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "Quantity", DbType.Int32, value, arithOperator, "Quantity " & arithOperator & " " & Convert.ToString(value), "Quantity")
            End Set
        End Property

        ''' <summary>
        ''' Decimal columns are passed as DbType.Decimal, keeping fractional weights intact in the
        ''' filter value.
        ''' </summary>
        Public Sub SetWeight(ByVal value As Decimal, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight" & arithOperator & " " & description, "Weight")
        End Sub

        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' As with the Integer getters, Nothing as a Decimal default is 0.
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "Weight", Nothing)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(ViewTableName, "Weight", DbType.Decimal, value, arithOperator, "Weight " & arithOperator & " " & Convert.ToString(value), "Weight")
            End Set
        End Property

        ''' <summary>
        ''' This single-value form writes the "AccountingBranchId" entry that AccountingBranchIds
        ''' and SetAccountingBranchIds also use, so whichever call runs later supplies the value
        ''' read back by both.
        ''' </summary>
        Public Sub SetAccountingBranchId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "AccountingBranchId", DbType.Int32, value, arithOperator, "Accounting Branch" & arithOperator & " " & description, "AccountingBranchId")
        End Sub

        Public Property AccountingBranchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "AccountingBranchId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "AccountingBranchId", DbType.Int32, value, arithOperator, "Accounting Branch " & arithOperator & " " & Convert.ToString(value), "AccountingBranchId")
            End Set
        End Property

        ''' <summary>
        ''' Reads the shared "AccountingBranchId" entry and always returns a fresh list, so changing
        ''' the returned list does not touch the stored filter.
        ''' </summary>
        Public Property AccountingBranchIds() As List(Of Object)
            Get
                ' The raw FilterParameter is fetched rather than a typed value, because the stored
                ' FieldValue may be either a single Id or a list.
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "AccountingBranchId")

                ' With no entry for this column, the result is an empty list.
                If filterParam Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim valuesList As New List(Of Object)

                    ' A list value, as stored by the setter below or by SetAccountingBranchIds, is
                    ' copied element by element.
                    If TypeOf filterParam.FieldValue Is IList Then
                        For Each listValue As Object In CType(filterParam.FieldValue, IList)
                            valuesList.Add(listValue)
                        Next
                    Else
                        ' A scalar value, as stored by the single-value AccountingBranchId
                        ' property with 5, comes back as a one-element list holding 5.
                        valuesList.Add(filterParam.FieldValue)
                    End If

                    Return valuesList
                End If
            End Get
            Set(value As List(Of Object))
                ' This setter uses the overload with no caption or key. To get a readable caption,
                ' use SetAccountingBranchIds.
                Me.SetFilter(ViewTableName, "AccountingBranchId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' values carries the Ids sent to the filter, and codes carries only the text shown in the
        ''' caption. The two lists are used independently, so nothing pairs them up.
        ''' </summary>
        Public Sub SetAccountingBranchIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim allCodes As String = String.Empty

            ' When codes is Nothing, the caption stays empty.
            If codes IsNot Nothing Then
                ' Each code is rendered with its ToString and joined with ", ". For codes {"N",
                ' "S"} the join gives "N, S".
                allCodes = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, which is left as an empty caption
                ' rather than becoming "Accounting Branch = ()". Continuing the example, "N, S"
                ' becomes "Accounting Branch = (N, S)".
                If Len(allCodes) > 0 Then
                    allCodes = "Accounting Branch = (" & allCodes & ")"
                End If
            End If

            ' The whole values list is passed as the filter value under operator "=", along with
            ' the built caption and the "AccountingBranchId" key.
            Me.SetFilter(ViewTableName, "AccountingBranchId", DbType.Int32, values, "=", allCodes, "AccountingBranchId")
        End Sub

        Public Sub SetAccountingBranchCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "AccountingBranchCode", DbType.String, value, arithOperator, "Accounting Branch Code" & arithOperator & " " & description, "AccountingBranchCode")
        End Sub

        Public Property AccountingBranchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "AccountingBranchCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "AccountingBranchCode", DbType.String, value, arithOperator, "Accounting Branch Code " & arithOperator & " " & Convert.ToString(value), "AccountingBranchCode")
            End Set
        End Property

        Public Sub SetAccountingBranchDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "AccountingBranchDescription", DbType.String, value, arithOperator, "Accounting Branch Description" & arithOperator & " " & description, "AccountingBranchDescription")
        End Sub

        Public Property AccountingBranchDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "AccountingBranchDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "AccountingBranchDescription", DbType.String, value, arithOperator, "Accounting Branch Description " & arithOperator & " " & Convert.ToString(value), "AccountingBranchDescription")
            End Set
        End Property

        ''' <summary>
        ''' This shares the "MarketerId" entry with MarketerIds and SetMarketerIds.
        ''' </summary>
        Public Sub SetMarketerId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, "Marketer" & arithOperator & " " & description, "MarketerId")
        End Sub

        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "MarketerId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, arithOperator, "Marketer " & arithOperator & " " & Convert.ToString(value), "MarketerId")
            End Set
        End Property

        ''' <summary>
        ''' Reads the shared "MarketerId" entry as a fresh list. It returns an empty list when
        ''' nothing is set, a copy when a list is stored, and a one-element list when a single Id is
        ''' stored.
        ''' </summary>
        Public Property MarketerIds() As List(Of Object)
            Get
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "MarketerId")

                If filterParam Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim valuesList As New List(Of Object)

                    ' Both list and scalar storage shapes are accepted, because the single-value
                    ' and plural setters write the same key.
                    If TypeOf filterParam.FieldValue Is IList Then
                        For Each listValue As Object In CType(filterParam.FieldValue, IList)
                            valuesList.Add(listValue)
                        Next
                    Else
                        valuesList.Add(filterParam.FieldValue)
                    End If

                    Return valuesList
                End If
            End Get
            Set(value As List(Of Object))
                ' No caption is supplied here. SetMarketerIds builds one from codes.
                Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds the caption from codes: for {"A", "B"} it gives "Marketer = (A, B)". A Nothing or
        ''' empty codes list gives an empty caption. values is stored unchanged as the filter value.
        ''' </summary>
        Public Sub SetMarketerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim allCodes As String = String.Empty

            If codes IsNot Nothing Then
                allCodes = String.Join(", ", codes)
                If Len(allCodes) > 0 Then
                    allCodes = "Marketer = (" & allCodes & ")"
                End If
            End If

            ' The key and column are "MarketerId", the same entry the single MarketerId property
            ' writes.
            Me.SetFilter(ViewTableName, "MarketerId", DbType.Int32, values, "=", allCodes, "MarketerId")
        End Sub

        Public Sub SetMarketerCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "MarketerCode", DbType.String, value, arithOperator, "Marketer Code" & arithOperator & " " & description, "MarketerCode")
        End Sub

        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "MarketerCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "MarketerCode", DbType.String, value, arithOperator, "Marketer Code " & arithOperator & " " & Convert.ToString(value), "MarketerCode")
            End Set
        End Property

        Public Sub SetMarketerDescription(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "MarketerDescription", DbType.String, value, arithOperator, "Marketer Description" & arithOperator & " " & description, "MarketerDescription")
        End Sub

        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "MarketerDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "MarketerDescription", DbType.String, value, arithOperator, "Marketer Description " & arithOperator & " " & Convert.ToString(value), "MarketerDescription")
            End Set
        End Property

        ''' <summary>
        ''' An Integer column filtered with DbType.Int32. Its getter below defaults to 0 in the same
        ''' way as Quantity.
        ''' </summary>
        Public Sub SetTippedQuantity(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TippedQuantity", DbType.Int32, value, arithOperator, "Tipped Quantity" & arithOperator & " " & description, "TippedQuantity")
        End Sub

        Public Property TippedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "TippedQuantity", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "TippedQuantity", DbType.Int32, value, arithOperator, "Tipped Quantity " & arithOperator & " " & Convert.ToString(value), "TippedQuantity")
            End Set
        End Property

        ''' <summary>
        ''' The column literal is "Inweight" with that casing, used for the column, caption and key
        ''' alike.
        ''' </summary>
        Public Sub SetInweight(ByVal value As Decimal, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "Inweight", DbType.Decimal, value, arithOperator, "Inweight" & arithOperator & " " & description, "Inweight")
        End Sub

        Public Property Inweight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(ViewTableName, "Inweight", Nothing)
            End Get
            Set(ByVal value As Decimal)
                Me.SetFilter(ViewTableName, "Inweight", DbType.Decimal, value, arithOperator, "Inweight " & arithOperator & " " & Convert.ToString(value), "Inweight")
            End Set
        End Property

        ''' <summary>
        ''' PickDays follows the Integer pattern: the operator goes into both the filter and the
        ''' caption.
        ''' </summary>
        Public Sub SetPickDays(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "PickDays", DbType.Int32, value, arithOperator, "Pick Days" & arithOperator & " " & description, "PickDays")
        End Sub

        Public Property PickDays(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "PickDays", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "PickDays", DbType.Int32, value, arithOperator, "Pick Days " & arithOperator & " " & Convert.ToString(value), "PickDays")
            End Set
        End Property

        ''' <summary>
        ''' The method and property are spelled TcEs, while the column, caption and key use the
        ''' literal "TCEs".
        ''' </summary>
        Public Sub SetTcEs(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "TCEs", DbType.Int32, value, arithOperator, "TCEs" & arithOperator & " " & description, "TCEs")
        End Sub

        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "TCEs", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "TCEs", DbType.Int32, value, arithOperator, "TCEs " & arithOperator & " " & Convert.ToString(value), "TCEs")
            End Set
        End Property

        ''' <summary>
        ''' SeasonCode is a separate text column from SeasonId, so filtering by code does not affect
        ''' the SeasonId entry that SeasonIds reads.
        ''' </summary>
        Public Sub SetSeasonCode(ByVal value As String, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SeasonCode", DbType.String, value, arithOperator, "Season Code" & arithOperator & " " & description, "SeasonCode")
        End Sub

        Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, "SeasonCode", String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, "SeasonCode", DbType.String, value, arithOperator, "Season Code " & arithOperator & " " & Convert.ToString(value), "SeasonCode")
            End Set
        End Property

        ''' <summary>
        ''' This shares the "SeasonId" entry with SeasonIds and SetSeasonIds, so a later call
        ''' through either form supplies what both read back.
        ''' </summary>
        Public Sub SetSeasonId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator, "Season" & arithOperator & " " & description, "SeasonId")
        End Sub

        Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, "SeasonId", Nothing)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, arithOperator, "Season " & arithOperator & " " & Convert.ToString(value), "SeasonId")
            End Set
        End Property

        ''' <summary>
        ''' Returns the "SeasonId" filter as a new list: empty when absent, element-wise copied when
        ''' a list is stored, and wrapped when a single Id is stored.
        ''' </summary>
        Public Property SeasonIds() As List(Of Object)
            Get
                Dim filterParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "SeasonId")

                If filterParam Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim valuesList As New List(Of Object)

                    ' The IList check covers the List(Of Object) written by SetSeasonIds and by
                    ' the setter below.
                    If TypeOf filterParam.FieldValue Is IList Then
                        For Each listValue As Object In CType(filterParam.FieldValue, IList)
                            valuesList.Add(listValue)
                        Next
                    Else
                        valuesList.Add(filterParam.FieldValue)
                    End If

                    Return valuesList
                End If
            End Get
            Set(value As List(Of Object))
                ' This stores the list with operator "=" and no caption or key argument, unlike
                ' SetSeasonIds.
                Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores values as the "SeasonId" filter and builds the caption from codes.
        ''' </summary>
        Public Sub SetSeasonIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim allCodes As String = String.Empty

            If codes IsNot Nothing Then
                allCodes = String.Join(", ", codes)
                ' For codes {"23", "24"} the caption becomes "Season = (23, 24)". An empty join
                ' leaves the caption empty.
                If Len(allCodes) > 0 Then
                    allCodes = "Season = (" & allCodes & ")"
                End If
            End If

            ' The caption and the "SeasonId" key are passed with the list, matching the single
            ' SeasonId property's entry.
            Me.SetFilter(ViewTableName, "SeasonId", DbType.Int32, values, "=", allCodes, "SeasonId")
        End Sub

        ''' <summary>
        ''' FieldNames is not Partial and declares no members, so it supplies no names. The column
        ''' names above are written as string literals in each member.
        ''' </summary>
        Public Class FieldNames
        End Class
    End Class
End Class
