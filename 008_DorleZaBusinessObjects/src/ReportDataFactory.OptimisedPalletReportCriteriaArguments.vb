' Holds the filters and display options for the optimised pallet report as a nested criteria class
' on the FilterArguments base. Query filters go through SetFilter, GetFilterValue and
' GetFilterParameter, keyed by a table or CTE name, a column and often an explicit parameter name,
' with a readable description. Display switches and some id lists go through SetCriteriaOption and
' GetCriteriaOptionValue instead, with the id lists stored as comma-separated text. The
' multi-select Set…Ids(values, codes) methods filter on the ids in values and build the
' description only from codes. The created date can be a single comparison, a from/to pair, or a
' dynamic filter chosen by type ID.
Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class OptimisedPalletReportCriteriaArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Filters ProductId in cte_ProductDetails_2 with "=" against every id in values, under the
        ''' parameter name IdentifyingTagProductId; codes only shape the description. For example,
        ''' codes {"A", "B"} join to "A, B" and become "ProductIdentifyingTags = (A, B)".
        ''' </summary>
        Public Sub SetProductIdentifyingTags(values As List(Of Object), codes As List(Of Object))
            Dim tagDescriptions As String
            If codes IsNot Nothing Then
                tagDescriptions = String.Join(", ", codes)
                ' An empty codes list joins to an empty string, which is passed on unchanged, so
                ' no bare "()" label appears. Nothing for codes also ends as an empty description.
                If Len(tagDescriptions) > 0 Then
                    tagDescriptions = "ProductIdentifyingTags = (" & tagDescriptions & ")"
                End If
            Else
                tagDescriptions = String.Empty
            End If
            SetFilter("cte_ProductDetails_2", "ProductId", DbType.Int32, values, "=", tagDescriptions, "IdentifyingTagProductId")
        End Sub

        ''' <summary>
        ''' Works the same way as SetProductIdentifyingTags, but against cte_ProductDetails_1 under
        ''' the parameter name PackProductId. Its description uses the same ProductIdentifyingTags
        ''' label.
        ''' </summary>
        Public Sub SetPackProductIdentifyingTags(values As List(Of Object), codes As List(Of Object))
            Dim tagDescriptions As String
            If codes IsNot Nothing Then
                tagDescriptions = String.Join(", ", codes)
                If Len(tagDescriptions) > 0 Then
                    tagDescriptions = "ProductIdentifyingTags = (" & tagDescriptions & ")"
                End If
            Else
                tagDescriptions = String.Empty
            End If
            SetFilter("cte_ProductDetails_1", "ProductId", DbType.Int32, values, "=", tagDescriptions, "PackProductId")
        End Sub

        ''' <summary>
        ''' The getter turns the stored filter back into a tri-state. Any failure reads as
        ''' YesNoAnyState.Any. That includes a missing parameter, where reading
        ''' FieldValue throws, and a value Convert.ToBoolean cannot convert, such as the string
        ''' "maybe".
        ''' </summary>
        Public Property InwardsProduct(Optional arithOperator As String = "=") As YesNoAnyState
            Get
                Try
                    Dim filterParameter As Torvovia.Core.FilterParameter = Me.GetFilterParameter("InwardsProduct")
                    Dim yesNoAnyStateValue As Object = Nothing
                    If filterParameter.FieldValue Is Nothing Then
                        ' No value has been selected for the filter, e.g. Any.
                        ' In that case we return Torvovia.Core.Data.YesNoAnyState.Any as the yes/no/any value.
                        yesNoAnyStateValue = Torvovia.Core.Data.YesNoAnyState.Any
                    Else
                        ' Convert.ToBoolean accepts a Boolean, a number (non-zero is True) or the
                        ' text "True"/"False" in any case. Any other value throws, and the Catch
                        ' below turns that into Any.
                        Dim yesNoValue As Boolean = Convert.ToBoolean(filterParameter.FieldValue)
                        If yesNoValue Then
                            yesNoAnyStateValue = Torvovia.Core.Data.YesNoAnyState.Yes
                        Else
                            yesNoAnyStateValue = Torvovia.Core.Data.YesNoAnyState.No
                        End If
                    End If
                    Return Torvovia.Core.Util.Nz(Of YesNoAnyState)(yesNoAnyStateValue, Torvovia.Core.Data.YesNoAnyState.Any)
                Catch ex As Exception
                    Return YesNoAnyState.Any
                End Try
            End Get
            Set(ByVal value As YesNoAnyState)
                Dim description As String = ""
                ' Any, No and Yes map to "Both", "Outwards Only" and "Inwards Only", so
                ' Yes means inward product only. Any other value shows its own name.
                Select Case value
                    Case YesNoAnyState.Any
                        description = "Both"
                    Case YesNoAnyState.No
                        description = "Outwards Only"
                    Case YesNoAnyState.Yes
                        description = "Inwards Only"
                    Case Else
                        description = Convert.ToString(value)
                End Select
                ' The operator is joined without a space before it, so Yes with "=" gives the
                ' description "Inwards Product= Inwards Only". The filter goes to
                ' cte_ProductDetails_1, the same CTE the pack tag filter uses.
                SetYesNoAnyStateFilter("cte_ProductDetails_1", "InwardsProduct", value, arithOperator, "Inwards Product" & arithOperator & " " & description)
            End Set
        End Property

        ''' <summary>
        ''' Rebuilds the selected ids from the PackrunChargeTypeId parameter, which is looked up by
        ''' name alone. A missing parameter gives an empty list. A stored list is copied item by
        ''' item into a new list, so changing the result does not touch the stored value.
        ''' </summary>
        Public Property PackrunChargeTypeIds As List(Of Object)
            Get
                Dim filterParameter As Torvovia.Core.FilterParameter = GetFilterParameter("PackrunChargeTypeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim packrunChargeTypeIdList As New List(Of Object)
                ' A single stored value that is not an IList is wrapped in a one-item list. A
                ' Nothing FieldValue fails the TypeOf test, so the result is a list holding one
                ' Nothing.
                If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                    For Each id In DirectCast(filterParameter.FieldValue, System.Collections.IList)
                        packrunChargeTypeIdList.Add(id)
                    Next
                Else
                    packrunChargeTypeIdList.Add(filterParameter.FieldValue)
                End If
                Return packrunChargeTypeIdList
            End Get
            Set(ByVal value As List(Of Object))
                ' Passes only the table, column, type, values and "=", with no description or
                ' parameter name. SetPackrunChargeTypeIds passes both.
                SetFilter("dbo.PackrunChargeType", "PackrunChargeTypeId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' A single-value form of the same dbo.PackrunChargeType.PackrunChargeTypeId filter. The
        ''' getter returns 0 when no value can be read.
        ''' </summary>
        Public Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("dbo.PackrunChargeType", "PackrunChargeTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter("dbo.PackrunChargeType", "PackrunChargeTypeId", DbType.Int32, value, arithOperator, "PackrunChargeType " & arithOperator & " " & Convert.ToString(value), "PackrunChargeTypeId")
            End Set
        End Property

        ''' <summary>
        ''' Like the property setter, but the caller gives the label text. For example, value 4 with
        ''' description "Standard" and the default operator gives "PackrunChargeType = Standard".
        ''' </summary>
        Public Sub SetPackrunChargeTypeId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("dbo.PackrunChargeType", "PackrunChargeTypeId", DbType.Int32, value, arithOperator, "PackrunChargeType " & arithOperator & " " & description, "PackrunChargeTypeId")
        End Sub

        ''' <summary>
        ''' A multi-select setter on the same column, named PackrunChargeTypeId. Codes {"A", "B"}
        ''' give "PackrunChargeType = (A, B)". Empty or Nothing codes leave the description empty.
        ''' </summary>
        Public Sub SetPackrunChargeTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim packrunChargeTypeCodes As String
            If codes IsNot Nothing Then
                packrunChargeTypeCodes = String.Join(", ", codes)
                If Len(packrunChargeTypeCodes) > 0 Then
                    packrunChargeTypeCodes = "PackrunChargeType = (" & packrunChargeTypeCodes & ")"
                End If
            Else
                packrunChargeTypeCodes = String.Empty
            End If
            SetFilter("dbo.PackrunChargeType", "PackrunChargeTypeId", DbType.Int32, values, "=", packrunChargeTypeCodes, "PackrunChargeTypeId")
        End Sub


        ''' <summary>
        ''' Mirrors PackrunChargeTypeIds for the PackrunTypeId parameter on Packrun. It returns an
        ''' empty list when no parameter is found, copies a stored list, and wraps a single value.
        ''' </summary>
        Public Property PackrunTypeIds As List(Of Object)
            Get
                Dim filterParameter As Torvovia.Core.FilterParameter = GetFilterParameter("PackrunTypeId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim packrunTypeIdList As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                    For Each id In DirectCast(filterParameter.FieldValue, System.Collections.IList)
                        packrunTypeIdList.Add(id)
                    Next
                Else
                    packrunTypeIdList.Add(filterParameter.FieldValue)
                End If
                Return packrunTypeIdList
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter("Packrun", "PackrunTypeId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        ''' The single-value form of the Packrun.PackrunTypeId filter. Reading it returns 0 when no
        ''' value is set. Writing 3 with "&gt;=" gives the description "PackrunType &gt;= 3".
        ''' </summary>
        Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)("Packrun", "PackrunTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter("Packrun", "PackrunTypeId", DbType.Int32, value, arithOperator, "PackrunType " & arithOperator & " " & Convert.ToString(value), "PackrunTypeId")
            End Set
        End Property
        ''' <summary>
        ''' The caller supplies the description text, which is placed after "PackrunType " and the
        ''' operator.
        ''' </summary>
        Public Sub SetPackrunTypeId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("Packrun", "PackrunTypeId", DbType.Int32, value, arithOperator, "PackrunType " & arithOperator & " " & description, "PackrunTypeId")
        End Sub
        ''' <summary>
        ''' Builds "PackrunType = (codes…)" from codes and filters Packrun.PackrunTypeId on values
        ''' with "=", under the parameter name PackrunTypeId.
        ''' </summary>
        Public Sub SetPackrunTypeIds(values As List(Of Object), codes As List(Of Object))
            Dim packrunTypeCodes As String
            If codes IsNot Nothing Then
                packrunTypeCodes = String.Join(", ", codes)
                If Len(packrunTypeCodes) > 0 Then
                    packrunTypeCodes = "PackrunType = (" & packrunTypeCodes & ")"
                End If
            Else
                packrunTypeCodes = String.Empty
            End If
            SetFilter("Packrun", "PackrunTypeId", DbType.Int32, values, "=", packrunTypeCodes, "PackrunTypeId")
        End Sub

        ''' <summary>
        ''' A criteria option, not a query filter. It reads False when it has never been set.
        ''' </summary>
        Public Property IncludeDespatchData() As Boolean
            Get
                Return GetCriteriaOptionValue(Of Boolean)("IncludeDespatchData", False)
            End Get
            Set(value As Boolean)
                SetCriteriaOption("IncludeDespatchData", value)
            End Set
        End Property

        Public Property IncludeWriteOff() As Boolean
            Get
                Return GetCriteriaOptionValue(Of Boolean)("IncludeWriteOff", False)
            End Get
            Set(value As Boolean)
                SetCriteriaOption("IncludeWriteOff", value)
            End Set
        End Property

        ''' <summary>
        ''' Unlike the Include… switches, this flag is stored as a Boolean filter on Pallet, so it
        ''' travels with the query filters. Setting True gives the description "Show Latest Despatch
        ''' Only = True", and an unset value reads as False.
        ''' </summary>
        Public Property ShowLatestDespatchOnly As Boolean
            Get
                Return GetFilterValue(Of Boolean)("Pallet", "ShowLatestDespatchOnly", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter("Pallet", "ShowLatestDespatchOnly", DbType.Boolean, value, "=", "Show Latest Despatch Only = " & Convert.ToString(value), "ShowLatestDespatchOnly")
            End Set
        End Property

        ''' <summary>
        ''' Stored the same way as ShowLatestDespatchOnly, as a Boolean filter on Pallet with
        ''' parameter name ShowLocatedStockOnly. It defaults to False.
        ''' </summary>
        Public Property ShowLocatedStockOnly As Boolean
            Get
                Return GetFilterValue(Of Boolean)("Pallet", "ShowLocatedStockOnly", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter("Pallet", "ShowLocatedStockOnly", DbType.Boolean, value, "=", "Show Located Stock Only = " & Convert.ToString(value), "ShowLocatedStockOnly")
            End Set
        End Property

        Public Property MarketIds As List(Of Object)
            Get
                ' Unlike the packrun lists, this looks the parameter up by both table
                ' (PalletMarket) and column (MarketId).
                Dim filterParameter As Torvovia.Core.FilterParameter = GetFilterParameter("PalletMarket", "MarketId")
                If filterParameter Is Nothing Then
                    Return New List(Of Object)
                End If
                Dim marketBuyerIds As New List(Of Object)
                If TypeOf filterParameter.FieldValue Is System.Collections.IList Then
                    For Each id In DirectCast(filterParameter.FieldValue, System.Collections.IList)
                        marketBuyerIds.Add(id)
                    Next
                Else
                    marketBuyerIds.Add(filterParameter.FieldValue)
                End If
                Return marketBuyerIds
            End Get
            Set(ByVal value As List(Of Object))
                SetFilter("PalletMarket", "MarketId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"X"} give "Market = (X)". The ids in values filter PalletMarket.MarketId with
        ''' "=", under the parameter name MarketId.
        ''' </summary>
        Public Sub SetMarketIds(values As List(Of Object), codes As List(Of Object))
            Dim marketDescriptions As String
            If codes IsNot Nothing Then
                marketDescriptions = String.Join(", ", codes)
                If Len(marketDescriptions) > 0 Then
                    marketDescriptions = "Market = (" & marketDescriptions & ")"
                End If
            Else
                marketDescriptions = String.Empty
            End If
            SetFilter("PalletMarket", "MarketId", DbType.Int32, values, "=", marketDescriptions, "MarketId")
        End Sub

        ''' <summary>
        ''' The display switches here and below (market columns, market holds, indicators, treatment
        ''' and indicator strings) are criteria options that read False until set.
        ''' </summary>
        Public Property ShowMarketColumns As Boolean
            Get
                Return GetCriteriaOptionValue(Of Boolean)("ShowMarketColumns", False)
            End Get
            Set(value As Boolean)
                SetCriteriaOption("ShowMarketColumns", value)
            End Set
        End Property

        ''' <summary>
        ''' Stored as one comma-separated string option. Setting {5, 12} stores "5,12", and reading
        ''' splits that back into 5 and 12. A missing or empty option gives an empty list.
        ''' </summary>
        Public Property MarketColumnIdsToShow As List(Of Integer)
            Get
                Dim fieldList As String = CStr(GetCriteriaOptionValue("MarketColumnIdsToShow"))
                Dim marketColumnIds As New List(Of Integer)
                If Not String.IsNullOrEmpty(fieldList) AndAlso fieldList.Length > 0 Then
                    Dim fields() As String = Split(fieldList, ",")
                    Dim fieldCount As Integer = fields.Count()
                    For i As Integer = 0 To fieldCount - 1
                        ' Each piece goes through CInt. An empty piece, such as the middle of
                        ' "1,,2", or non-numeric text throws, and this getter does not catch it.
                        marketColumnIds.Add(CInt(fields(i)))
                    Next
                End If
                Return marketColumnIds
            End Get
            Set(ByVal value As List(Of Integer))
                ' An empty list joins to "", which the getter reads back as an empty list.
                Dim fieldList As String = String.Join(",", (From i As Integer In value Select s = i.ToString).ToArray)
                SetCriteriaOption("MarketColumnIdsToShow", fieldList)
            End Set
        End Property
        Public Property ShowMarketHoldsString As Boolean
            Get
                Return GetCriteriaOptionValue(Of Boolean)("ShowMarketHoldsString", False)
            End Get
            Set(value As Boolean)
                SetCriteriaOption("ShowMarketHoldsString", value)
            End Set
        End Property
        Public Property ShowPalletIndicators As Boolean
            Get
                Return GetCriteriaOptionValue(Of Boolean)("ShowPalletIndicators", False)
            End Get
            Set(value As Boolean)
                SetCriteriaOption("ShowPalletIndicators", value)
            End Set
        End Property
        ''' <summary>
        ''' Uses the same comma-separated option storage as MarketColumnIdsToShow, but typed as
        ''' Object. Because the getter parses with CInt, setting the strings {"3", "7"} reads back
        ''' as the Integers 3 and 7.
        ''' </summary>
        Public Property PalletTreatmentTypeIds As List(Of Object)
            Get
                Dim fieldList As String = CStr(GetCriteriaOptionValue("PalletTreatmentTypeIds"))
                Dim palletTreatmentTypeIdList As New List(Of Object)
                If Not String.IsNullOrEmpty(fieldList) AndAlso fieldList.Length > 0 Then
                    Dim fields() As String = Split(fieldList, ",")
                    Dim fieldCount As Integer = fields.Count()
                    For i As Integer = 0 To fieldCount - 1
                        palletTreatmentTypeIdList.Add(CInt(fields(i)))
                    Next
                End If
                Return palletTreatmentTypeIdList
            End Get
            Set(ByVal value As List(Of Object))
                ' Each element is turned into text with ToString, so a Nothing element throws
                ' NullReferenceException here.
                Dim fieldList As String = String.Join(",", (From i In value Select s = i.ToString).ToArray)
                SetCriteriaOption("PalletTreatmentTypeIds", fieldList)
            End Set
        End Property
        ''' <summary>
        ''' Comma-separated option storage under the key PalletProductIdentifyingTagIds. It is kept
        ''' apart from the ProductId filters set by SetProductIdentifyingTags.
        ''' </summary>
        Public Property PalletProductIdentifyingTagIds As List(Of Object)
            Get
                Dim fieldList As String = CStr(GetCriteriaOptionValue("PalletProductIdentifyingTagIds"))
                Dim palletProductTagIds As New List(Of Object)
                If Not String.IsNullOrEmpty(fieldList) AndAlso fieldList.Length > 0 Then
                    Dim fields() As String = Split(fieldList, ",")
                    Dim fieldCount As Integer = fields.Count()
                    For i As Integer = 0 To fieldCount - 1
                        palletProductTagIds.Add(CInt(fields(i)))
                    Next
                End If
                Return palletProductTagIds
            End Get
            Set(ByVal value As List(Of Object))
                Dim fieldList As String = String.Join(",", (From i In value Select s = i.ToString).ToArray)
                SetCriteriaOption("PalletProductIdentifyingTagIds", fieldList)
            End Set
        End Property
        ''' <summary>
        ''' Comma-separated option storage under the key PackProductIdentifyingTagIds, read back as
        ''' Integers. It is separate from the PackProductId filter set by
        ''' SetPackProductIdentifyingTags.
        ''' </summary>
        Public Property PackProductIdentifyingTagIds As List(Of Object)
            Get
                Dim fieldList As String = CStr(GetCriteriaOptionValue("PackProductIdentifyingTagIds"))
                Dim packingtagIds As New List(Of Object)
                If Not String.IsNullOrEmpty(fieldList) AndAlso fieldList.Length > 0 Then
                    Dim fields() As String = Split(fieldList, ",")
                    Dim fieldCount As Integer = fields.Count()
                    For i As Integer = 0 To fieldCount - 1
                        packingtagIds.Add(CInt(fields(i)))
                    Next
                End If
                Return packingtagIds
            End Get
            Set(ByVal value As List(Of Object))
                Dim fieldList As String = String.Join(",", (From i In value Select s = i.ToString).ToArray)
                SetCriteriaOption("PackProductIdentifyingTagIds", fieldList)
            End Set
        End Property

        Public Property ShowPalletTreatmentString As Boolean
            Get
                Return GetCriteriaOptionValue(Of Boolean)("ShowPalletTreatmentString", False)
            End Get
            Set(value As Boolean)
                SetCriteriaOption("ShowPalletTreatmentString", value)
            End Set
        End Property

        Public Property ShowPalletIndicatorString As Boolean
            Get
                Return GetCriteriaOptionValue(Of Boolean)("ShowPalletIndicatorString", False)
            End Get
            Set(value As Boolean)
                SetCriteriaOption("ShowPalletIndicatorString", value)
            End Set
        End Property

        ''' <summary>
        ''' Comma-separated option storage under the key PalletIndicatorTypeIds. A missing option
        ''' reads as an empty list, and a blank piece throws during CInt.
        ''' </summary>
        Public Property PalletIndicatorTypeIds As List(Of Object)
            Get
                Dim fieldList As String = CStr(GetCriteriaOptionValue("PalletIndicatorTypeIds"))
                Dim palletIndicatorTypeIdList As New List(Of Object)
                If Not String.IsNullOrEmpty(fieldList) AndAlso fieldList.Length > 0 Then
                    Dim fields() As String = Split(fieldList, ",")
                    Dim fieldCount As Integer = fields.Count()
                    For i As Integer = 0 To fieldCount - 1
                        palletIndicatorTypeIdList.Add(CInt(fields(i)))
                    Next
                End If
                Return palletIndicatorTypeIdList
            End Get
            Set(ByVal value As List(Of Object))
                Dim fieldList As String = String.Join(",", (From i In value Select s = i.ToString).ToArray)
                SetCriteriaOption("PalletIndicatorTypeIds", fieldList)
            End Set
        End Property
        ''' <summary>
        ''' Comma-separated option storage under the key PalletIndicatorIds, parsed the same way as
        ''' PalletIndicatorTypeIds.
        ''' </summary>
        Public Property PalletIndicatorIds As List(Of Object)
            Get
                Dim fieldList As String = CStr(GetCriteriaOptionValue("PalletIndicatorIds"))
                Dim palletIndicatorIdList As New List(Of Object)
                If Not String.IsNullOrEmpty(fieldList) AndAlso fieldList.Length > 0 Then
                    Dim fields() As String = Split(fieldList, ",")
                    Dim fieldCount As Integer = fields.Count()
                    For i As Integer = 0 To fieldCount - 1
                        palletIndicatorIdList.Add(CInt(fields(i)))
                    Next
                End If
                Return palletIndicatorIdList
            End Get
            Set(ByVal value As List(Of Object))
                Dim fieldList As String = String.Join(",", (From i In value Select s = i.ToString).ToArray)
                SetCriteriaOption("PalletIndicatorIds", fieldList)
            End Set
        End Property
        ''' <summary>
        ''' Comma-separated option storage under the key MarketerIds. Values set as text come back
        ''' as boxed Integers.
        ''' </summary>
        Public Property MarketerIds As List(Of Object)
            Get
                Dim fieldList As String = CStr(GetCriteriaOptionValue("MarketerIds"))
                Dim marketerIdList As New List(Of Object)
                If Not String.IsNullOrEmpty(fieldList) AndAlso fieldList.Length > 0 Then
                    Dim fields() As String = Split(fieldList, ",")
                    Dim fieldCount As Integer = fields.Count()
                    For i As Integer = 0 To fieldCount - 1
                        marketerIdList.Add(CInt(fields(i)))
                    Next
                End If
                Return marketerIdList
            End Get
            Set(ByVal value As List(Of Object))
                Dim fieldList As String = String.Join(",", (From i In value Select s = i.ToString).ToArray)
                SetCriteriaOption("MarketerIds", fieldList)
            End Set
        End Property


        ''' <summary>
        ''' Compares Pallet.CreatedDateTime with the given operator, under the parameter name
        ''' CreatedDate, using caller-supplied label text. Note there is no space before the
        ''' operator, so "=" gives "Created Date= …".
        ''' </summary>
        Public Sub SetCreatedDate(ByVal value As Date, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("Pallet", "CreatedDateTime", DbType.DateTime, value, arithOperator, "Created Date" & arithOperator & " " & description, "CreatedDate")
        End Sub

        ''' <summary>
        ''' The setter uses the same parameter name as SetCreatedDate but labels the value with
        ''' Convert.ToString(value). The getter passes no fallback to GetFilterValue.
        ''' </summary>
        Public Property CreatedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)("Pallet", "CreatedDateTime")
            End Get
            Set(ByVal value As Date)
                SetFilter("Pallet", "CreatedDateTime", DbType.DateTime, value, arithOperator, "Created Date " & arithOperator & " " & Convert.ToString(value), "CreatedDate")
            End Set
        End Property

        ''' <summary>
        ''' True when any dynamic parameter targets CreatedDateTime, whatever its type ID.
        ''' </summary>
        Public Function HasDynamicCreatedDate() As Boolean
            Return (Me.DynamicParameters.Any(Function(fp) fp.FieldName = "CreatedDateTime"))
        End Function

        Public Property CreatedDateDynamicParameterTypeID As String
            Get
                ' Only the first dynamic parameter on CreatedDateTime is read. When none is
                ' present, the result is an empty string rather than Nothing.
                Dim fp As IDynamicFilterParameter = Me.DynamicParameters.FirstOrDefault(Function(dp) dp.FieldName = "CreatedDateTime")
                If fp Is Nothing Then
                    ' no filter from the criteria form
                    Return String.Empty
                End If
                Return fp.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' The assigned string is passed to SetDynamicFilter as the dynamic type for
                ' Pallet.CreatedDateTime, with parameter name CreatedDateTime.
                SetDynamicFilter("Pallet", "CreatedDateTime", DbType.DateTime, value, "CreatedDateTime")
            End Set
        End Property

        Public Sub SetCreatedDateDateRange(fromDate As Date, toDate As Date)
            ' Both bounds are set in one call, each with its own label built from
            ' ToShortDateString, so each label shows only the date part.
            SetDateRange("Pallet", "CreatedDateTime", fromDate, toDate, "Created Date >= " & fromDate.ToShortDateString, "Created Date <= " & toDate.ToShortDateString)
        End Sub

        Public Property FromCreatedDate As Date
            Get
                Try
                    ' Reads the parameter named by GetFromParameterName, the same name the setter
                    ' writes. A missing parameter, a Nothing value or a value CDate cannot convert
                    ' is caught and returns Constants.EmptyDateValue.
                    Return CDate(GetFilterParameter(GetFromParameterName("CreatedDateTime")).FieldValue)
                Catch ex As Exception
                    Return Constants.EmptyDateValue
                End Try
            End Get
            Set(value As Date)
                ' Writes the lower bound with ">=" on Pallet.CreatedDateTime. This is the
                ' single-bound counterpart of SetCreatedDateDateRange.
                SetFilter("Pallet", "CreatedDateTime", DbType.DateTime, value, ">=", "Created Date >= " & value.ToShortDateString, GetFromParameterName("CreatedDateTime"))
            End Set
        End Property

        Public Property ToCreatedDate As Date
            Get
                Try
                    ' Reads the parameter named by GetToParameterName. Any failure, including a
                    ' missing parameter, returns Constants.EmptyDateValue.
                    Return CDate(GetFilterParameter(GetToParameterName("CreatedDateTime")).FieldValue)
                Catch ex As Exception
                    Return Constants.EmptyDateValue
                End Try
            End Get
            Set(value As Date)
                ' Writes the upper bound with "<=". Because the parameter name comes from
                ' GetToParameterName, the getter above reads back this value.
                SetFilter("Pallet", "CreatedDateTime", DbType.DateTime, value, "<=", "Created Date <= " & value.ToShortDateString, GetToParameterName("CreatedDateTime"))
            End Set
        End Property

        ''' <summary>
        ''' The table name is empty, so the filter names only the SubVarietyId column. For example,
        ''' value 9 with description "Early" gives "SubVariety = Early".
        ''' </summary>
        Public Sub SetSubVarietyId(value As Integer, description As String, Optional ByVal arithOperator As String = "=")
            SetFilter("", "SubVarietyId", DbType.Int32, value, arithOperator, "SubVariety " & arithOperator & " " & description, "SubVarietyId")
        End Sub

        Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back with the same empty table name, defaulting to 0 when no value is set.
                Return GetFilterValue(Of Integer)("", "SubVarietyId", 0)
            End Get
            Set(ByVal value As Integer)
              ' Uses the FieldNames.SubVarietyId constant for both the column and the parameter
              ' name, where SetSubVarietyId uses the literal "SubVarietyId". The description is
              ' built from the number itself, for example "SubVariety = 9".
              Me.SetFilter(String.Empty, FieldNames.SubVarietyId, DbType.Int32, value, arithOperator,
                           "SubVariety " & arithOperator & " " & Convert.ToString(value), FieldNames.SubVarietyId)
            End Set
        End Property
    End Class

End Class
