' Holds the filter criteria for an optimised pallet report as a nested argument class built on
' FilterArguments. Each criterion is stored through the inherited SetFilter, SetDateRange or
' SetDynamicFilter calls as a table name, field name, DbType, comparison operator, display
' description and parameter name. Values are read back through GetFilterParameter or
' GetFilterValue by table and parameter name, so those names are the link between what a setter
' writes and what a getter finds. Several criteria come as a set: a Set... method taking
' caller-supplied description text, an operator-indexed property, a ..._DataSource table for
' choosing values, a list-valued ...Ids property and a Set...Ids method that builds its
' description from display codes. The data sources need mSysArgs to be set first and return
' Nothing until it is.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class OptimisedPalletReportCriteriaArguments

        Inherits FilterArguments

        ''' <summary>
        ''' Upper bound on the receipted date of dbo.InwardsReceipt; the setter fixes the operator
        ''' at "&lt;=", so the caller chooses only the date.
        ''' </summary>
        Public Property ToReceiptedDate As Date
            Get
                ' Any exception from the lookup or the conversion to Date is caught. That includes
                ' the NullReferenceException thrown when the lookup yields Nothing, so callers
                ' compare the result with EmptyDateValue instead of handling errors.
                Try
                    Return GetFilterParameter(GetToParameterName(fieldName:="ReceiptedDate")).FieldValue
                Catch ex As Exception
                    Return EmptyDateValue
                End Try
            End Get
            Set(value As Date)
                ' ToShortDateString drops the time and follows the current culture, so the
                ' description shows only the date, while the DbType.DateTime value passed to
                ' SetFilter keeps its full time part.
                SetFilter(tableName:="dbo.InwardsReceipt",
                        FieldName:="ReceiptedDate",
                        dataType:=DbType.DateTime,
                        Value:=value,
                        arithOperator:="<=",
                        Description:="Order Date <= " & value.ToShortDateString(),
                        parameterName:=Me.GetFromParameterName(fieldName:="ReceiptedDate"))
            End Set
        End Property

        ''' <summary>
        ''' Sets one tip-date filter on Packrun_1.StartDateTime with a caller-chosen operator. The
        ''' description uses the caller's text rather than the value: operator "&gt;=" with text
        ''' "start of season" gives "Tip Date&gt;= start of season", with no space before the
        ''' operator.
        ''' </summary>
        Public Sub SetTipDate(ByVal value As Date, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(tableName:="Packrun_1",
                    FieldName:="StartDateTime",
                    dataType:=DbType.DateTime,
                    Value:=value,
                    arithOperator:=arithOperator,
                    Description:="Tip Date" & arithOperator & " " & description,
                    parameterName:="TipDate")
        End Sub

        ''' <summary>
        ''' The optional operator index is used only by the setter, so TipDate("&gt;=") = d and
        ''' TipDate("&lt;=") = d each store a filter with their own operator through one property.
        ''' </summary>
        Public Property TipDate(Optional arithOperator As String = "=") As Date
            Get
                ' With ifNull:=Nothing the Date result defaults to Date.MinValue (1 January 0001)
                ' when no value is found. This differs from FromTipDate and ToTipDate, which
                ' return EmptyDateValue.
                Return GetFilterValue(Of Date)(tableName:="Packrun_1",
                                            parameterName:="StartDateTime", ifNull:=Nothing)
            End Get
            Set(value As Date)
                ' Convert.ToString(value) writes the date together with its time part in the
                ' description, unlike the range setters, which use ToShortDateString.
                SetFilter(tableName:="Packrun_1",
                            FieldName:="StartDateTime",
                            dataType:=DbType.DateTime,
                            Value:=value,
                            arithOperator:=arithOperator,
                            Description:="Tip Date " & arithOperator & " " & Convert.ToString(value),
                            parameterName:="TipDate")
            End Set
        End Property

        ''' <summary>
        ''' Lets callers tell whether the tip date is held as a dynamic parameter on
        ''' Packrun_1.StartDateTime rather than as a fixed date. Both string comparisons are
        ''' evaluated for every element because And does not short-circuit; the result is the same
        ''' either way.
        ''' </summary>
        Public Function HasDynamicTipDate() As Boolean
            Return Me.DynamicParameters.Any(Function(fp) fp.FieldName = "StartDateTime" And fp.TableName = "Packrun_1")
        End Function

        ''' <summary>
        ''' A dynamic tip date is stored as a parameter type ID rather than a date value, on the
        ''' same table and field as the fixed tip-date filters.
        ''' </summary>
        Public Property TipDateDynamicParameterTypeID As String
            Get
                ' FirstOrDefault takes the first dynamic parameter on Packrun_1.StartDateTime. If
                ' more than one exists, only the first one's type ID is reported; if none exists,
                ' the next line returns String.Empty.
                Dim dpFilter As IDynamicFilterParameter = Me.DynamicParameters.FirstOrDefault(Function(dp) dp.FieldName = "StartDateTime" AndAlso dp.TableName = "Packrun_1")
                If dpFilter Is Nothing Then Return String.Empty
                Return dpFilter.DynamicParameterTypeID
            End Get
            Set(value As String)
                ' The value is passed on as the parameter type ID without any check here, and the
                ' description is the fixed text "TipDate" rather than anything derived from the
                ' value.
                SetDynamicFilter(tableName:="Packrun_1",
                                FieldName:="StartDateTime",
                                dataType:=DbType.DateTime,
                                parameterTypeID:=value,
                                description:="TipDate")
            End Set
        End Property

        ''' <summary>
        ''' Both bounds go to the base class in one SetDateRange call on Packrun_1.StartDateTime.
        ''' For 1 March to 31 March, the descriptions are "Tip Date &gt;= " and "Tip Date &lt;= "
        ''' followed by those dates in the culture's short format.
        ''' </summary>
        Public Sub SetTipDateDateRange(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(tableName:="Packrun_1",
                    FieldName:="StartDateTime",
                    fromDate:=fromDate,
                    toDate:=toDate,
                    fromDescription:="Tip Date >= " & fromDate.ToShortDateString(),
                    toDescription:="Tip Date <= " & toDate.ToShortDateString())
        End Sub

        ''' <summary>
        ''' Lower bound on the tip date; the getter looks the parameter up by the name
        ''' GetFromParameterName builds for StartDateTime in Packrun_1.
        ''' </summary>
        Public Property FromTipDate() As Date
            Get
                ' As with ToReceiptedDate, a missing parameter or an unconvertible value falls
                ' through to EmptyDateValue instead of raising an error.
                Try
                    Return GetFilterParameter(tableName:="Packrun_1", parameterName:=GetFromParameterName(fieldName:="StartDateTime")).FieldValue
                Catch ex As Exception
                    Return EmptyDateValue
                End Try
            End Get
            Set(value As Date)
                ' The setter fixes the operator at ">=" and passes the parameter name "TipDate",
                ' the same name used by TipDate, SetTipDate and ToTipDate.
                SetFilter(tableName:="Packrun_1",
                            FieldName:="StartDateTime",
                            dataType:=DbType.DateTime,
                            Value:=value,
                            arithOperator:=">=",
                            Description:="Tip Date >= " & value.ToShortDateString(),
                            parameterName:="TipDate")
            End Set
        End Property

        ''' <summary>
        ''' Upper bound on the tip date, read by the name GetToParameterName builds for
        ''' StartDateTime.
        ''' </summary>
        Public Property ToTipDate() As Date
            Get
                ' A missing parameter or an unconvertible value returns EmptyDateValue, as in
                ' FromTipDate.
                Try
                    Return GetFilterParameter(tableName:="Packrun_1", parameterName:=GetToParameterName(fieldName:="StartDateTime")).FieldValue
                Catch ex As Exception
                    Return EmptyDateValue
                End Try
            End Get
            Set(value As Date)
                ' The operator is fixed at "<="; the description shows only the short date,
                ' without the time.
                SetFilter(tableName:="Packrun_1",
                            FieldName:="StartDateTime",
                            dataType:=DbType.DateTime,
                            Value:=value,
                            arithOperator:="<=",
                            Description:="Tip Date <= " & value.ToShortDateString(),
                            parameterName:="TipDate")
            End Set
        End Property

        ''' <summary>
        ''' Filters Pallet.Quantity as an Int32. The description joins the operator and the caller's
        ''' text with no space before the operator, for example "Pack Quantity&gt; 10" for "&gt;"
        ''' and "10".
        ''' </summary>
        Public Sub SetPackQuantity(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(tableName:="Pallet",
                    FieldName:="Quantity",
                    dataType:=DbType.Int32,
                    Value:=value,
                    arithOperator:=arithOperator,
                    Description:="Pack Quantity" & arithOperator & " " & description,
                    parameterName:="PackQuantity")
        End Sub

        ''' <summary>
        ''' For Integer, ifNull:=Nothing becomes 0, so an unset quantity filter reads the same as a
        ''' filter on 0.
        ''' </summary>
        Public Property PackQuantity(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(tableName:="Pallet",
                                            parameterName:="Quantity", ifNull:=Nothing)
            End Get
            Set(value As Integer)
                ' The description is built from the numeric value itself, for example
                ' PackQuantity(">=") = 5 gives "Pack Quantity >= 5".
                SetFilter(tableName:="Pallet",
                            FieldName:="Quantity",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:=arithOperator,
                            Description:="Pack Quantity " & arithOperator & " " & Convert.ToString(value),
                            parameterName:="PackQuantity")
            End Set
        End Property

        ''' <summary>
        ''' Single pack-product filter on Pallet.PackProductId; the caller supplies display text,
        ''' such as a product code, in place of the numeric ID.
        ''' </summary>
        Public Sub SetPackProductId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(tableName:="Pallet",
                    FieldName:="PackProductId",
                    dataType:=DbType.Int32,
                    Value:=value,
                    arithOperator:=arithOperator,
                    Description:="Pack Product" & arithOperator & " " & description,
                    parameterName:="PackProductId")
        End Sub

        ''' <summary>
        ''' An unset filter reads as 0. The setter's operator index defaults to "=", so
        ''' PackProductId = 12 describes itself as "Pack Product = 12".
        ''' </summary>
        Public Property PackProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(tableName:="Pallet",
                                            parameterName:="PackProductId", ifNull:=Nothing)
            End Get
            Set(value As Integer)
                SetFilter(tableName:="Pallet",
                            FieldName:="PackProductId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:=arithOperator,
                            Description:="Pack Product " & arithOperator & " " & Convert.ToString(value),
                            parameterName:="PackProductId")
            End Set
        End Property

        ''' <summary>
        ''' Without mSysArgs no data can be fetched, so the property returns Nothing; callers
        ''' binding a picker must handle that case.
        ''' </summary>
        Public ReadOnly Property PackProduct_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                ' Asks the core data helper for a table of the values of Pallet.PackProductId,
                ' captioned "Pack Product", to offer as choices for this filter.
                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(SysArgs:=mSysArgs,
                                                                     TableName:="Pallet",
                                                                     FieldName:="PackProductId",
                                                                     headerCaption:="Pack Product")
            End Get
        End Property

        ''' <summary>
        ''' Gives the stored product filter back as a list whatever shape was stored. An unset
        ''' filter gives an empty list.
        ''' </summary>
        Public Property PackProductIds() As List(Of Object)
            Get
                ' The lookup is by parameter name only; SetPackProductIds stores under this same
                ' name, "PackProductId".
                Dim productIdParameter As FilterParameter = Me.GetFilterParameter(parameterName:="PackProductId")
                If productIdParameter Is Nothing Then Return New List(Of Object)
                Dim productIds As New List(Of Object)
                ' A stored IList, such as the List(Of Object) from SetPackProductIds, is copied
                ' element by element, so {3, 7} comes back as {3, 7}. A single stored value such
                ' as 42 is wrapped as {42}. Because a new list is returned, changing it does not
                ' change the stored filter.
                If TypeOf productIdParameter.FieldValue Is System.Collections.IList Then
                    For Each id In CType(productIdParameter.FieldValue, System.Collections.IList)
                        productIds.Add(id)
                    Next
                Else
                    ' A stored Nothing also lands here and produces a one-element list holding
                    ' Nothing rather than an empty list.
                    productIds.Add(productIdParameter.FieldValue)
                End If
                Return productIds
            End Get
            Set(value As List(Of Object))
                ' The whole list is passed as one Value with "="; no description or parameter name
                ' is given, so SetFilter's defaults apply to both.
                SetFilter(tableName:="Pallet",
                            FieldName:="PackProductId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:="=")
            End Set
        End Property

        ''' <summary>
        ''' Stores a multi-value product filter. The values drive the filter and the codes only
        ''' drive the description text, so the two lists are not compared or matched here.
        ''' </summary>
        Public Sub SetPackProductIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            If codes IsNot Nothing Then
                ' String.Join formats each code with its ToString. Codes {"A1", "B2"} give "A1,
                ' B2", which becomes "Pack Product = (A1, B2)".
                descr = String.Join(", ", codes)
                ' An empty codes list joins to "", fails this length test and leaves the
                ' description empty rather than "Pack Product = ()".
                If Len(descr) > 0 Then
                    descr = "Pack Product = (" & descr & ")"
                End If
            Else
                ' Nothing for codes also gives an empty description; the values are still applied
                ' in full.
                descr = String.Empty
            End If

            SetFilter(tableName:="Pallet",
                        FieldName:="PackProductId",
                        dataType:=DbType.Int32,
                        Value:=values,
                        arithOperator:="=",
                        Description:=descr,
                        parameterName:="PackProductId")

        End Sub

        ''' <summary>
        ''' Single variety filter on the VarietyId field of cte_ProductDetails_1, stored under the
        ''' parameter name "PackVarietyId".
        ''' </summary>
        Public Sub SetPackVarietyId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(tableName:="cte_ProductDetails_1",
                    FieldName:="VarietyId",
                    dataType:=DbType.Int32,
                    Value:=value,
                    arithOperator:=arithOperator,
                    Description:="Pack Variety" & arithOperator & " " & description,
                    parameterName:="PackVarietyId")
        End Sub

        ''' <summary>
        ''' An unset filter reads as 0; the setter describes itself from the value, for example
        ''' "Pack Variety = 4".
        ''' </summary>
        Public Property PackVarietyId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(tableName:="cte_ProductDetails_1",
                                            parameterName:="PackVarietyId", ifNull:=Nothing)
            End Get
            Set(value As Integer)
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="VarietyId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:=arithOperator,
                            Description:="Pack Variety " & arithOperator & " " & Convert.ToString(value),
                            parameterName:="PackVarietyId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set, otherwise a table of values for choosing
        ''' varieties, captioned "Pack Variety".
        ''' </summary>
        Public ReadOnly Property PackVariety_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(SysArgs:=mSysArgs,
                                                                     TableName:="cte_ProductDetails_1",
                                                                     FieldName:="PackVarietyId",
                                                                     headerCaption:="Pack Variety")
            End Get
        End Property

        ''' <summary>
        ''' Same normalisation as PackProductIds: a stored IList is copied, a single value is
        ''' wrapped and an unset filter gives an empty list.
        ''' </summary>
        Public Property PackVarietyIds() As List(Of Object)
            Get
                Dim productIdParameter As FilterParameter = Me.GetFilterParameter(parameterName:="PackVarietyId")
                If productIdParameter Is Nothing Then Return New List(Of Object)
                Dim productIds As New List(Of Object)
                If TypeOf productIdParameter.FieldValue Is System.Collections.IList Then
                    For Each id In CType(productIdParameter.FieldValue, System.Collections.IList)
                        productIds.Add(id)
                    Next
                Else
                    productIds.Add(productIdParameter.FieldValue)
                End If
                Return productIds
            End Get
            Set(value As List(Of Object))
                ' Unlike the product list setter, this one passes the parameter name
                ' "PackVarietyId" explicitly, but still gives no description.
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="VarietyId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:="=",
                            parameterName:="PackVarietyId")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Pack Variety = (codes)" from the display codes. An empty or Nothing codes list
        ''' leaves the description empty while the values still apply.
        ''' </summary>
        Public Sub SetPackVarietyIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            If codes IsNot Nothing Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Pack Variety = (" & descr & ")"
                End If
            Else
                descr = String.Empty
            End If

            SetFilter(tableName:="cte_ProductDetails_1",
                        FieldName:="VarietyId",
                        dataType:=DbType.Int32,
                        Value:=values,
                        arithOperator:="=",
                        Description:=descr,
                        parameterName:="PackVarietyId")

        End Sub

        ''' <summary>
        ''' Single grade filter on GradeId in cte_ProductDetails_1, under the parameter name
        ''' "PackGradeId".
        ''' </summary>
        Public Sub SetPackGradeId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(tableName:="cte_ProductDetails_1",
                    FieldName:="GradeId",
                    dataType:=DbType.Int32,
                    Value:=value,
                    arithOperator:=arithOperator,
                    Description:="Pack Grade" & arithOperator & " " & description,
                    parameterName:="PackGradeId")
        End Sub

        ''' <summary>
        ''' Reads 0 when unset. The setter's description comes from the value, for example "Pack
        ''' Grade = 2".
        ''' </summary>
        Public Property PackGradeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(tableName:="cte_ProductDetails_1",
                                            parameterName:="PackGradeId", ifNull:=Nothing)
            End Get
            Set(value As Integer)
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="GradeId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:=arithOperator,
                            Description:="Pack Grade " & arithOperator & " " & Convert.ToString(value),
                            parameterName:="PackGradeId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing when mSysArgs is missing, otherwise the grade choices captioned "Pack
        ''' Grade".
        ''' </summary>
        Public ReadOnly Property PackGrade_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(SysArgs:=mSysArgs,
                                                                     TableName:="cte_ProductDetails_1",
                                                                     FieldName:="PackGradeId",
                                                                     headerCaption:="Pack Grade")
            End Get
        End Property

        ''' <summary>
        ''' Wraps a single stored grade into a one-element list and copies a stored IList; an unset
        ''' filter gives an empty list.
        ''' </summary>
        Public Property PackGradeIds() As List(Of Object)
            Get
                Dim productIdParameter As FilterParameter = Me.GetFilterParameter(parameterName:="PackGradeId")
                If productIdParameter Is Nothing Then Return New List(Of Object)
                Dim productIds As New List(Of Object)
                If TypeOf productIdParameter.FieldValue Is System.Collections.IList Then
                    For Each id In CType(productIdParameter.FieldValue, System.Collections.IList)
                        productIds.Add(id)
                    Next
                Else
                    productIds.Add(productIdParameter.FieldValue)
                End If
                Return productIds
            End Get
            Set(value As List(Of Object))
                ' The list goes in as one value with "=" under "PackGradeId", with no description;
                ' use SetPackGradeIds when a readable description is needed.
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="GradeId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:="=",
                            parameterName:="PackGradeId")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"X", "Y"} give "Pack Grade = (X, Y)"; an empty or Nothing codes list leaves the
        ''' description empty.
        ''' </summary>
        Public Sub SetPackGradeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            If codes IsNot Nothing Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Pack Grade = (" & descr & ")"
                End If
            Else
                descr = String.Empty
            End If

            SetFilter(tableName:="cte_ProductDetails_1",
                        FieldName:="GradeId",
                        dataType:=DbType.Int32,
                        Value:=values,
                        arithOperator:="=",
                        Description:=descr,
                        parameterName:="PackGradeId")

        End Sub

        ''' <summary>
        ''' Single produce filter on ProduceId in cte_ProductDetails_1, described with the caller's
        ''' text.
        ''' </summary>
        Public Sub SetPackProduceId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(tableName:="cte_ProductDetails_1",
                    FieldName:="ProduceId",
                    dataType:=DbType.Int32,
                    Value:=value,
                    arithOperator:=arithOperator,
                    Description:="Pack Produce" & arithOperator & " " & description,
                    parameterName:="PackProduceId")
        End Sub

        ''' <summary>
        ''' Integer default 0 when unset; the setter's description shows the operator and the value.
        ''' </summary>
        Public Property PackProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(tableName:="cte_ProductDetails_1",
                                            parameterName:="PackProduceId", ifNull:=Nothing)
            End Get
            Set(value As Integer)
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="ProduceId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:=arithOperator,
                            Description:="Pack Produce " & arithOperator & " " & Convert.ToString(value),
                            parameterName:="PackProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Needs mSysArgs; otherwise Nothing. Supplies the produce choices captioned "Pack
        ''' Produce".
        ''' </summary>
        Public ReadOnly Property PackProduce_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(SysArgs:=mSysArgs,
                                                                     TableName:="cte_ProductDetails_1",
                                                                     FieldName:="PackProduceId",
                                                                     headerCaption:="Pack Produce")
            End Get
        End Property

        ''' <summary>
        ''' Same list normalisation as the other ...Ids getters; the result is a new list, separate
        ''' from the stored value.
        ''' </summary>
        Public Property PackProduceIds() As List(Of Object)
            Get
                Dim productIdParameter As FilterParameter = Me.GetFilterParameter(parameterName:="PackProduceId")
                If productIdParameter Is Nothing Then Return New List(Of Object)
                Dim productIds As New List(Of Object)
                If TypeOf productIdParameter.FieldValue Is System.Collections.IList Then
                    For Each id In CType(productIdParameter.FieldValue, System.Collections.IList)
                        productIds.Add(id)
                    Next
                Else
                    productIds.Add(productIdParameter.FieldValue)
                End If
                Return productIds
            End Get
            Set(value As List(Of Object))
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="ProduceId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:="=",
                            parameterName:="PackProduceId")
            End Set
        End Property

        ''' <summary>
        ''' Description "Pack Produce = (codes)" from the display codes; the filter itself uses only
        ''' the values.
        ''' </summary>
        Public Sub SetPackProduceIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            If codes IsNot Nothing Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Pack Produce = (" & descr & ")"
                End If
            Else
                descr = String.Empty
            End If

            SetFilter(tableName:="cte_ProductDetails_1",
                        FieldName:="ProduceId",
                        dataType:=DbType.Int32,
                        Value:=values,
                        arithOperator:="=",
                        Description:=descr,
                        parameterName:="PackProduceId")

        End Sub

        ''' <summary>
        ''' Single handling-unit filter on HandlingUnitId, stored under "PackHandlingUnitId".
        ''' </summary>
        Public Sub SetPackHandlingUnitId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(tableName:="cte_ProductDetails_1",
                    FieldName:="HandlingUnitId",
                    dataType:=DbType.Int32,
                    Value:=value,
                    arithOperator:=arithOperator,
                    Description:="Pack Handling Unit" & arithOperator & " " & description,
                    parameterName:="PackHandlingUnitId")
        End Sub

        ''' <summary>
        ''' Reads 0 when unset; the getter passes HandlingUnitId as the parameter name.
        ''' </summary>
        Public Property PackHandlingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(tableName:="cte_ProductDetails_1",
                                            parameterName:="HandlingUnitId", ifNull:=Nothing)
            End Get
            Set(value As Integer)
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="HandlingUnitId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:=arithOperator,
                            Description:="Pack Handling Unit " & arithOperator & " " & Convert.ToString(value),
                            parameterName:="PackHandlingUnitId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing without mSysArgs, otherwise the handling-unit choices captioned "Pack
        ''' Handling Unit".
        ''' </summary>
        Public ReadOnly Property PackHandlingUnit_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(SysArgs:=mSysArgs,
                                                                     TableName:="cte_ProductDetails_1",
                                                                     FieldName:="HandlingUnitId",
                                                                     headerCaption:="Pack Handling Unit")
            End Get
        End Property

        ''' <summary>
        ''' Looks the parameter up by the name "HandlingUnitId" and normalises it to a list as the
        ''' other ...Ids getters do.
        ''' </summary>
        Public Property PackHandlingUnitIds() As List(Of Object)
            Get
                Dim productIdParameter As FilterParameter = Me.GetFilterParameter(parameterName:="HandlingUnitId")
                If productIdParameter Is Nothing Then Return New List(Of Object)
                Dim productIds As New List(Of Object)
                If TypeOf productIdParameter.FieldValue Is System.Collections.IList Then
                    For Each id In CType(productIdParameter.FieldValue, System.Collections.IList)
                        productIds.Add(id)
                    Next
                Else
                    productIds.Add(productIdParameter.FieldValue)
                End If
                Return productIds
            End Get
            Set(value As List(Of Object))
                ' Stores the list with "=" and with no description or parameter name, leaving both
                ' to SetFilter's defaults.
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="HandlingUnitId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:="=")
            End Set
        End Property

        ''' <summary>
        ''' Handling-unit types are offered only as a list filter here; there is no single-value
        ''' setter or data source for them.
        ''' </summary>
        Public Property PackHandlingUnitTypeIds() As List(Of Object)
            Get
                Dim productIdParameter As FilterParameter = Me.GetFilterParameter(parameterName:="HandlingUnitTypeId")
                If productIdParameter Is Nothing Then Return New List(Of Object)
                Dim productIds As New List(Of Object)
                If TypeOf productIdParameter.FieldValue Is System.Collections.IList Then
                    For Each id In CType(productIdParameter.FieldValue, System.Collections.IList)
                        productIds.Add(id)
                    Next
                Else
                    productIds.Add(productIdParameter.FieldValue)
                End If
                Return productIds
            End Get
            Set(value As List(Of Object))
                ' The setter passes no parameter name, while SetPackHandlingUnitTypeIds passes
                ' "PackHandlingUnitTypeId".
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="HandlingUnitTypeId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:="=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Pack Handling Unit Type= (codes)" with no space before "=". An empty or Nothing
        ''' codes list leaves the description empty.
        ''' </summary>
        Public Sub SetPackHandlingUnitTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            If codes IsNot Nothing Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Pack Handling Unit Type= (" & descr & ")"
                End If
            Else
                descr = String.Empty
            End If

            SetFilter(tableName:="cte_ProductDetails_1",
                        FieldName:="HandlingUnitTypeId",
                        dataType:=DbType.Int32,
                        Value:=values,
                        arithOperator:="=",
                        Description:=descr,
                        parameterName:="PackHandlingUnitTypeId")

        End Sub

        ''' <summary>
        ''' Codes {"P1"} give "Pack Handling Unit = (P1)". The values are stored under
        ''' "PackHandlingUnitId", the name the single-value setter also uses.
        ''' </summary>
        Public Sub SetPackHandlingUnitIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            If codes IsNot Nothing Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Pack Handling Unit = (" & descr & ")"
                End If
            Else
                descr = String.Empty
            End If

            SetFilter(tableName:="cte_ProductDetails_1",
                        FieldName:="HandlingUnitId",
                        dataType:=DbType.Int32,
                        Value:=values,
                        arithOperator:="=",
                        Description:=descr,
                        parameterName:="PackHandlingUnitId")

        End Sub

        ''' <summary>
        ''' Pack types are list-only as well; the getter reads the parameter "PackPackTypeId" and
        ''' wraps or copies its value.
        ''' </summary>
        Public Property PackPackTypeIds() As List(Of Object)
            Get
                Dim productIdParameter As FilterParameter = Me.GetFilterParameter(parameterName:="PackPackTypeId")
                If productIdParameter Is Nothing Then Return New List(Of Object)
                Dim productIds As New List(Of Object)
                If TypeOf productIdParameter.FieldValue Is System.Collections.IList Then
                    For Each id In CType(productIdParameter.FieldValue, System.Collections.IList)
                        productIds.Add(id)
                    Next
                Else
                    productIds.Add(productIdParameter.FieldValue)
                End If
                Return productIds
            End Get
            Set(value As List(Of Object))
                ' Stores the list on PackTypeId with "=" and no parameter name or description.
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="PackTypeId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:="=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Pack Pack Type = (codes)" and stores the values under "PackPackTypeId", the name
        ''' the getter reads.
        ''' </summary>
        Public Sub SetPackPackTypeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            If codes IsNot Nothing Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Pack Pack Type = (" & descr & ")"
                End If
            Else
                descr = String.Empty
            End If

            SetFilter(tableName:="cte_ProductDetails_1",
                        FieldName:="PackTypeId",
                        dataType:=DbType.Int32,
                        Value:=values,
                        arithOperator:="=",
                        Description:=descr,
                        parameterName:="PackPackTypeId")

        End Sub

        ''' <summary>
        ''' Single product-size filter on ProductSizeId, described with the caller's text and stored
        ''' under "PackProductSizeId".
        ''' </summary>
        Public Sub SetPackProductSizeId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            SetFilter(tableName:="cte_ProductDetails_1",
                    FieldName:="ProductSizeId",
                    dataType:=DbType.Int32,
                    Value:=value,
                    arithOperator:=arithOperator,
                    Description:="Pack Product Size" & arithOperator & " " & description,
                    parameterName:="PackProductSizeId")
        End Sub

        ''' <summary>
        ''' Reads 0 when unset; the getter passes the field name ProductSizeId as the parameter
        ''' name.
        ''' </summary>
        Public Property PackProductSizeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(tableName:="cte_ProductDetails_1",
                                            parameterName:="ProductSizeId", ifNull:=Nothing)
            End Get
            Set(value As Integer)
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="ProductSizeId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:=arithOperator,
                            Description:="Pack Product Size " & arithOperator & " " & Convert.ToString(value),
                            parameterName:="PackProductSizeId")
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing without mSysArgs, otherwise the product-size choices captioned "Pack
        ''' Product Size".
        ''' </summary>
        Public ReadOnly Property PackProductSize_DataSource() As DataTable
            Get
                If mSysArgs Is Nothing Then Return Nothing

                Return Torvovia.Core.Data.GetDataTableGroupedByFieldName(SysArgs:=mSysArgs,
                                                                     TableName:="cte_ProductDetails_1",
                                                                     FieldName:="ProductSizeId",
                                                                     headerCaption:="Pack Product Size")
            End Get
        End Property

        ''' <summary>
        ''' Reads "PackProductSizeId" and returns a new list: copied from a stored IList, wrapping a
        ''' single value, or empty when unset.
        ''' </summary>
        Public Property PackProductSizeIds() As List(Of Object)
            Get
                Dim productIdParameter As FilterParameter = Me.GetFilterParameter(parameterName:="PackProductSizeId")
                If productIdParameter Is Nothing Then Return New List(Of Object)
                Dim productIds As New List(Of Object)
                If TypeOf productIdParameter.FieldValue Is System.Collections.IList Then
                    For Each id In CType(productIdParameter.FieldValue, System.Collections.IList)
                        productIds.Add(id)
                    Next
                Else
                    productIds.Add(productIdParameter.FieldValue)
                End If
                Return productIds
            End Get
            Set(value As List(Of Object))
                ' Stores the whole list with "=" and no parameter name or description.
                SetFilter(tableName:="cte_ProductDetails_1",
                            FieldName:="ProductSizeId",
                            dataType:=DbType.Int32,
                            Value:=value,
                            arithOperator:="=")
            End Set
        End Property

        ''' <summary>
        ''' Codes {"S", "M"} give "Pack Product Size = (S, M)"; missing or empty codes leave the
        ''' description empty.
        ''' </summary>
        Public Sub SetPackProductSizeIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim descr As String
            If codes IsNot Nothing Then
                descr = String.Join(", ", codes)
                If Len(descr) > 0 Then
                    descr = "Pack Product Size = (" & descr & ")"
                End If
            Else
                descr = String.Empty
            End If

            SetFilter(tableName:="cte_ProductDetails_1",
                        FieldName:="ProductSizeId",
                        dataType:=DbType.Int32,
                        Value:=values,
                        arithOperator:="=",
                        Description:=descr,
                        parameterName:="PackProductSizeId")

        End Sub

        ''' <summary>
        ''' Single product colour filter, set with a description.
        ''' </summary>
        Public Sub SetPackProductColourId(ByVal value As Integer, ByVal description As String, Optional arithOperator As String = "=")
            ' The caller's text follows the operator directly, for example "Pack Product Colour=
            ' Red" for "=" and "Red".
            SetFilter(tableName:="cte_ProductDetails_1",
                    FieldName:="ProductColourId",
                    dataType:=DbType.Int32,
                    Value:=value,
                    arithOperator:=arithOperator,
                    Description:="Pack Product Colour" & arithOperator & " " & description,
                    parameterName:="PackProductColourId")
        End Sub

        ''' <summary>
        ''' The getter ignores the operator argument.
        ''' </summary>
        Public Property PackProductColourId(Optional arithOperator As String = "=") As Integer
            Get
                ' An unset colour filter reads as 0, the Integer default for ifNull:=Nothing.
                Return GetFilterValue(Of Integer)(tableName:="cte_ProductDetails_1",
                                            parameterName:="PackProductColourId", ifNull:=Nothing)
            End Get
            Set(value As Integer)
                ' Unlike the other setters, this call passes its arguments by position, so it
                ' depends on the order of SetFilter's parameters. Reordering that declaration
                ' would silently send table, field, operator or description into the wrong slots,
                ' whereas the named-argument calls would be unaffected.
                SetFilter("cte_ProductDetails_1", "ProductColourId", Global.System.Data.DbType.Int32,
                    value, arithOperator, "Pack Product Colour " & arithOperator & " " & Convert.ToString(value), "PackProductColourId")
            End Set
        End Property

    End Class

End Class
