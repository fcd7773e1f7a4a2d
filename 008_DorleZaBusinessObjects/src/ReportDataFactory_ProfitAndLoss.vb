' Adds typed filter accessors for the profit and loss pivot view to the nested criteria class,
' which inherits all filter storage from FilterArguments. FieldNames supplies most column
' identifiers, and a few columns are written inline. Each column has a Set method that takes a
' value, caller-written display text and an operator, plus a property whose getter reads the
' stored value back and whose setter builds the display text from the value. Integer key columns
' also accept value lists and return stored values as a list. Required Date also supports a
' dynamic filter and a from/to range, kept apart from its plain filter.
Imports System.Linq
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

    Partial Public Class ProfitAndLossReportCriteriaArguments
        Inherits FilterArguments
        ''' <summary>
        ''' Column identifiers for the pivot view. Names with spaces are wrapped in square brackets
        ''' so the database can read them as one quoted identifier, while single-word names stay
        ''' bare. Both the filter setters and the getters look filters up by these exact strings, so
        ''' changing one moves every filter that uses it.
        ''' </summary>
        Public Class FieldNames
            Public Const InwardsReceiptId As String = "InwardsReceiptId"
            Public Const ReceiptNumber As String = "[Receipt Number]"
            Public Const ReceiptedDate As String = "[Receipted Date]"
            Public Const FacilityId As String = "FacilityId"
            Public Const ReceiptFacilityCode As String = "[Receipt Facility Code]"
            Public Const ReceiptFacilityDescription As String = "[Receipt Facility Description]"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierCode As String = "[Supplier Code]"
            Public Const SupplierDescription As String = "[Supplier Description]"
            Public Const DespatchId As String = "DespatchID"
            Public Const DespatchRef As String = "[Despatch Ref]"
            Public Const DespatchDate As String = "[Despatch Date]"
            Public Const OrderId As String = "OrderID"
            Public Const OrderNumber As String = "[Order Number]"
            Public Const PoNumber As String = "[PO Number]"
            Public Const OrderDate As String = "[Order Date]"
            Public Const CustomerId As String = "CustomerID"
            Public Const CustomerCode As String = "[Customer Code]"
            Public Const CustomerDescription As String = "[Customer Description]"
            Public Const ReceivedProductId As String = "ReceivedProductId"
            Public Const ReceivedProductCode As String = "[Received Product Code]"
            Public Const ReceivedProductDescription As String = "[Received Product Description]"
            Public Const ReceivedProduceId As String = "ReceivedProduceId"
            Public Const ReceivedProduceCode As String = "[Received Produce Code]"
            Public Const ReceivedProduceDescription As String = "[Received Produce Description]"
            Public Const ReceivedVarietyId As String = "ReceivedVarietyId"
            Public Const ReceivedVarietyCode As String = "[Received Variety Code]"
            Public Const ReceivedVarietyDescription As String = "[Received Variety Description]"
            Public Const ProductId As String = "ProductId"
            Public Const ProductCode As String = "[Product Code]"
            Public Const ProductDescription As String = "[Product Description]"
            Public Const ProduceId As String = "ProduceId"
            Public Const ProduceCode As String = "[Produce Code]"
            Public Const ProduceDescription As String = "[Produce Description]"
            Public Const VarietyId As String = "VarietyId"
            Public Const VarietyCode As String = "[Variety Code]"
            Public Const VarietyDescription As String = "[Variety Description]"
            Public Const GradeId As String = "GradeId"
            Public Const GradeCode As String = "[Grade Code]"
            Public Const GradeDescription As String = "[Grade Description]"
            Public Const HandlingUnitId As String = "HandlingUnitId"
            Public Const HandlingUnitCode As String = "[Handling Unit Code]"
            Public Const HandlingUnitDescription As String = "[Handling Unit Description]"
            Public Const ProductSizeId As String = "ProductSizeId"
            Public Const ProductSizeCode As String = "[Product Size Code]"
            Public Const ProductSizeDescription As String = "[Product Size Description]"
            Public Const Quantity As String = "Quantity"
            Public Const Weight As String = "Weight"
            Public Const TotalCost As String = "[Total Cost]"
            Public Const DespatchProductSummaryChargeTypeId As String = "DespatchProductSummaryChargeTypeId"
            Public Const ChargeTypeCode As String = "[Charge Type Code]"
            Public Const ChargeTypeDescription As String = "[Charge Type Description]"
            Public Const SundryCostTypeId As String = "SundryCostTypeId"
            Public Const SundryCostType As String = "[Sundry Cost Type]"
            Public Const SundryCostTypeDescription As String = "[Sundry Cost Type Description]"
            Public Const DespatchTotalSale As String = "[Despatch Total Sale]"
            Public Const TotalSale As String = "[Total Sale]"
            Public Const DespatchFacilityId As String = "DespatchFacilityId"
            Public Const DespatchFacilityCode As String = "[Despatch Facility Code]"
            Public Const DespatchFacilityDescription As String = "[Despatch Facility Description]"
            Public Const TransportCost As String = "[Transport Cost]"

        End Class
        ''' <summary>
        ''' Stores a single-value filter on the handling unit key. The description argument is only
        ''' display text and need not match value: SetHandlingUnitId(5, "Pallet", "&lt;&gt;")
        ''' filters on 5 but shows "Handling Unit&lt;&gt; Pallet".
        ''' </summary>
        Public Sub SetHandlingUnitId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "Handling Unit" & arithOperator & " " & description, FieldNames.HandlingUnitId)
        End Sub
        ''' <summary>
        ''' The arithOperator index lets callers write HandlingUnitId("&gt;") = 3. It passes the
        ''' operator to the setter together with the number, and the setter builds the display text
        ''' from that number.
        ''' </summary>
        Public Property HandlingUnitId(Optional arithOperator As String = "=") As Int32
            Get
                ' Passing Nothing as the default for Int32 yields 0, so an absent filter reads as
                ' 0 and cannot be told apart from a stored 0.
                Return MyBase.GetFilterValue(Of Int32)(ViewTableName, FieldNames.HandlingUnitId, Nothing)
            End Get
            Set(value As Int32)
                ' Display text comes from the number itself, for example "Handling Unit = 7",
                ' unlike SetHandlingUnitId, which shows caller text.
                MyBase.SetFilter(ViewTableName, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "Handling Unit " & arithOperator & " " & Convert.ToString(value), FieldNames.HandlingUnitId)
            End Set
        End Property
        ''' <summary>
        ''' Multi-value view of the handling unit filter, stored under the same column key as the
        ''' single-value HandlingUnitId, so either form replaces or reads the other.
        ''' </summary>
        Public Property HandlingUnitIds As List(Of Object)
            Get
                ' Reads with the literal view name, while the setter writes under ViewTableName.
                ' Both must name the same view for this getter to find what the setter stored.
                Dim lvParameter As FilterParameter = MyBase.GetFilterParameter("vw_ProfitAndLossPivotReport", FieldNames.HandlingUnitId)
                If lvParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lvValues As New List(Of Object)
                    ' FieldValue may hold a list, as written by the list setter, or one scalar, as
                    ' written by HandlingUnitId. Either way the caller gets a list.
                    If TypeOf (lvParameter.FieldValue) Is IList Then
                        ' Elements are copied into a new list, so adding to or removing from the
                        ' returned list leaves the stored filter unchanged until the property is
                        ' assigned again.
                        For Each lvValue As Object In CType(lvParameter.FieldValue, IList)
                            lvValues.Add(lvValue)
                        Next
                    Else
                        ' A scalar such as 7 comes back as the one-item list {7}. A string is not
                        ' an IList, so it is wrapped the same way.
                        lvValues.Add(lvParameter.FieldValue)
                    End If
                    Return lvValues
                End If
            End Get
            Set(value As List(Of Object))
                ' Always uses equality and passes no display text, unlike SetHandlingUnitIds,
                ' which builds one from codes.
                MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.HandlingUnitId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        '''     This method will set, remove or amend the Handling Unit filter.
        ''' </summary>
        ''' <param name="values">Values contains the list of values to be set or removed.</param>
        ''' <param name="codes">Codes represents a list of code values that will be concatenated 
        ''' together along with their description that will be used for display purposes.  If codes is passed as 
        ''' an empty list then the filter is removed... null if it is to be ignored.</param>
        Public Sub SetHandlingUnitIds(values As List(Of Object), codes As List(Of Object))
            ' Builds the display text from codes while values carries the actual keys. If codes is
            ' Nothing, or joins to an empty string, the text stays String.Empty.
            Dim lvFilterDescription = String.Empty
            If codes IsNot Nothing Then
                ' String.Join calls ToString on each element, so codes {"PAL", "BIN"} gives "PAL,
                ' BIN", and a Nothing element contributes an empty piece.
                lvFilterDescription = String.Join(", ", codes)
                ' A list holding only empty strings joins to "" and skips the prefix. A list with
                ' two empty codes joins to ", ", which does get wrapped.
                If Len(lvFilterDescription) > 0 Then
                    ' Example: codes {"PAL", "BIN"} produces "Handling Unit = (PAL, BIN)".
                    lvFilterDescription = "Handling Unit = (" & lvFilterDescription & ")"
                End If
            End If
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.HandlingUnitId, DbType.Int32, values, "=", lvFilterDescription, FieldNames.HandlingUnitId)
        End Sub

        ''' <summary>
        ''' Text filter sent as DbType.AnsiString. SetHandlingUnitCode("PAL", "Pallet", "&lt;&gt;")
        ''' shows "[ Handling  Unit  Code]&lt;&gt; Pallet". The final key "HandlingUnitCode" matches
        ''' the property setter, so both forms address the same filter.
        ''' </summary>
        Public Sub SetHandlingUnitCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator, "[ Handling  Unit  Code]" & arithOperator & " " & description, "HandlingUnitCode")
        End Sub
        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                ' An absent filter reads as String.Empty rather than Nothing, so callers can test
                ' with Len or String.IsNullOrEmpty.
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.HandlingUnitCode, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator, "[ Handling  Unit  Code] " & arithOperator & " " & Convert.ToString(value), "HandlingUnitCode")
            End Set
        End Property
        ''' <summary>
        ''' Same pattern as the handling unit code, on the description column, sharing the key
        ''' "HandlingUnitDescription" with the property below.
        ''' </summary>
        Public Sub SetHandlingUnitDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.HandlingUnitDescription, DbType.AnsiString, value, arithOperator, "[ Handling  Unit  Description]" & arithOperator & " " & description, "HandlingUnitDescription")
        End Sub
        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.HandlingUnitDescription, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.HandlingUnitDescription, DbType.AnsiString, value, arithOperator, "[ Handling  Unit  Description] " & arithOperator & " " & Convert.ToString(value), "HandlingUnitDescription")
            End Set
        End Property
        ''' <summary>
        ''' Product size key filter, following the handling unit pattern: caller text for display,
        ''' with 0 read back when the filter is unset.
        ''' </summary>
        Public Sub SetProductSizeId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "Product Size" & arithOperator & " " & description, FieldNames.ProductSizeId)
        End Sub
        Public Property ProductSizeId(Optional arithOperator As String = "=") As Int32
            Get
                ' An unset product size filter reads as 0 because Nothing converts to the Int32
                ' default.
                Return MyBase.GetFilterValue(Of Int32)(ViewTableName, FieldNames.ProductSizeId, Nothing)
            End Get
            Set(value As Int32)
                MyBase.SetFilter(ViewTableName, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "Product Size " & arithOperator & " " & Convert.ToString(value), FieldNames.ProductSizeId)
            End Set
        End Property
        ''' <summary>
        ''' Shares the ProductSizeId column key with the single-value property, so a scalar set
        ''' there is returned here as a one-item list.
        ''' </summary>
        Public Property ProductSizeIds As List(Of Object)
            Get
                ' Uses the literal view name, which must match the ViewTableName that the setter
                ' writes under.
                Dim lvParameter As FilterParameter = MyBase.GetFilterParameter("vw_ProfitAndLossPivotReport", FieldNames.ProductSizeId)
                If lvParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lvValues As New List(Of Object)
                    ' Normalises a list or a scalar FieldValue into a fresh list, as
                    ' HandlingUnitIds does.
                    If TypeOf (lvParameter.FieldValue) Is IList Then
                        For Each lvValue As Object In CType(lvParameter.FieldValue, IList)
                            lvValues.Add(lvValue)
                        Next
                    Else
                        lvValues.Add(lvParameter.FieldValue)
                    End If
                    Return lvValues
                End If
            End Get
            Set(value As List(Of Object))
                ' Equality only, with no display text.
                MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.ProductSizeId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        '''     This method will set, remove or amend the Product Size filter.
        ''' </summary>
        ''' <param name="values">Values contains the list of values to be set or removed.</param>
        ''' <param name="codes">Codes represents a list of code values that will be concatenated 
        ''' together along with their description that will be used for display purposes.  If codes is passed as 
        ''' an empty list then the filter is removed... null if it is to be ignored.</param>
        Public Sub SetProductSizeIds(values As List(Of Object), codes As List(Of Object))
            ' codes {"S", "M"} yields "Product Size = (S, M)". Nothing or an all-empty join leaves
            ' the text empty, while values is still passed through unchanged.
            Dim lvFilterDescription = String.Empty
            If codes IsNot Nothing Then
                lvFilterDescription = String.Join(", ", codes)
                If Len(lvFilterDescription) > 0 Then
                    lvFilterDescription = "Product Size = (" & lvFilterDescription & ")"
                End If
            End If
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.ProductSizeId, DbType.Int32, values, "=", lvFilterDescription, FieldNames.ProductSizeId)
        End Sub

        ''' <summary>
        ''' Product size code text filter. Its final key "ProductSizeCode" is shared with the
        ''' property setter below.
        ''' </summary>
        Public Sub SetProductSizeCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator, "[ Product  Size  Code]" & arithOperator & " " & description, "ProductSizeCode")
        End Sub
        ''' <summary>
        ''' The getter falls back to String.Empty when no product size code filter exists.
        ''' </summary>
        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.ProductSizeCode, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator, "[ Product  Size  Code] " & arithOperator & " " & Convert.ToString(value), "ProductSizeCode")
            End Set
        End Property
        ''' <summary>
        ''' Description text filter on product size, sent as AnsiString under the key
        ''' "ProductSizeDescription".
        ''' </summary>
        Public Sub SetProductSizeDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.ProductSizeDescription, DbType.AnsiString, value, arithOperator, "[ Product  Size  Description]" & arithOperator & " " & description, "ProductSizeDescription")
        End Sub
        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.ProductSizeDescription, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.ProductSizeDescription, DbType.AnsiString, value, arithOperator, "[ Product  Size  Description] " & arithOperator & " " & Convert.ToString(value), "ProductSizeDescription")
            End Set
        End Property
        ''' <summary>
        ''' FieldNames.Quantity serves as the column, the label prefix and the final key, so
        ''' SetQuantity(10, "ten", "&gt;=") shows "Quantity&gt;= ten".
        ''' </summary>
        Public Sub SetQuantity(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.Quantity, DbType.Decimal, value, arithOperator, FieldNames.Quantity & arithOperator & " " & description, FieldNames.Quantity)
        End Sub
        Public Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                ' Nothing as the Decimal default gives 0D when no quantity filter is stored.
                Return MyBase.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Quantity, Nothing)
            End Get
            Set(value As Decimal)
                ' Convert.ToString formats the decimal in the current culture, so 12.5 may show as
                ' "12.5" or "12,5" in "Quantity = 12.5".
                MyBase.SetFilter(ViewTableName, FieldNames.Quantity, DbType.Decimal, value, arithOperator, FieldNames.Quantity & " " & arithOperator & " " & Convert.ToString(value), FieldNames.Quantity)
            End Set
        End Property
        ''' <summary>
        ''' Weight filter on the decimal weight column. It uses the same field string as column,
        ''' label and key, and reads back 0D when unset.
        ''' </summary>
        Public Sub SetWeight(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.Weight, DbType.Decimal, value, arithOperator, FieldNames.Weight & arithOperator & " " & description, FieldNames.Weight)
        End Sub
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.Weight, Nothing)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(ViewTableName, FieldNames.Weight, DbType.Decimal, value, arithOperator, FieldNames.Weight & " " & arithOperator & " " & Convert.ToString(value), FieldNames.Weight)
            End Set
        End Property
        ''' <summary>
        ''' Filters the bracketed "[Total Cost]" column, while the key "TotalCost" has no brackets
        ''' or spaces. The Set method and the property must keep that key identical.
        ''' </summary>
        Public Sub SetTotalCost(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.TotalCost, DbType.Decimal, value, arithOperator, "[ Total  Cost]" & arithOperator & " " & description, "TotalCost")
        End Sub
        Public Property TotalCost(Optional arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.TotalCost, Nothing)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(ViewTableName, FieldNames.TotalCost, DbType.Decimal, value, arithOperator, "[ Total  Cost] " & arithOperator & " " & Convert.ToString(value), "TotalCost")
            End Set
        End Property
        ''' <summary>
        ''' The column is an inline literal rather than a FieldNames entry, so renaming it means
        ''' editing all three occurrences here and in TotalCredit. It is typed Double, unlike the
        ''' Decimal amounts.
        ''' </summary>
        Public Sub SetTotalCredit(value As Double, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, "[Total Credit]", DbType.Double, value, arithOperator, "[ Total  Credit]" & arithOperator & " " & description, "TotalCredit")
        End Sub
        Public Property TotalCredit(Optional arithOperator As String = "=") As Double
            Get
                ' Returns 0.0 when unset, since Nothing converts to the Double default.
                Return MyBase.GetFilterValue(Of Double)(ViewTableName, "[Total Credit]", Nothing)
            End Get
            Set(value As Double)
                MyBase.SetFilter(ViewTableName, "[Total Credit]", DbType.Double, value, arithOperator, "[ Total  Credit] " & arithOperator & " " & Convert.ToString(value), "TotalCredit")
            End Set
        End Property
        ''' <summary>
        ''' "Profit" is written inline and used as column, label and key. All four uses in this
        ''' method and the property must change together.
        ''' </summary>
        Public Sub SetProfit(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, "Profit", DbType.Decimal, value, arithOperator, "Profit" & arithOperator & " " & description, "Profit")
        End Sub
        Public Property Profit(Optional arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(Of Decimal)(ViewTableName, "Profit", Nothing)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(ViewTableName, "Profit", DbType.Decimal, value, arithOperator, "Profit " & arithOperator & " " & Convert.ToString(value), "Profit")
            End Set
        End Property
        ''' <summary>
        ''' Total sale filter on the bracketed column. Its final key "TotalSale" is shared with the
        ''' property below, and it reads back 0D when unset.
        ''' </summary>
        Public Sub SetTotalSale(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.TotalSale, DbType.Decimal, value, arithOperator, "[ Total  Sale]" & arithOperator & " " & description, "TotalSale")
        End Sub
        Public Property TotalSale(Optional arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.TotalSale, Nothing)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(ViewTableName, FieldNames.TotalSale, DbType.Decimal, value, arithOperator, "[ Total  Sale] " & arithOperator & " " & Convert.ToString(value), "TotalSale")
            End Set
        End Property
        ''' <summary>
        ''' Column name written inline rather than taken from FieldNames. The single-value setter,
        ''' the list property and SetDespatchProductSummaryIds all repeat the same literal, so they
        ''' address one shared filter.
        ''' </summary>
        Public Sub SetDespatchProductSummaryId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, "DespatchProductSummaryId", DbType.Int32, value, arithOperator, "Despatch Product Summary" & arithOperator & " " & description, "DespatchProductSummaryId")
        End Sub
        Public Property DespatchProductSummaryId(Optional arithOperator As String = "=") As Int32
            Get
                ' An unset filter reads as 0.
                Return MyBase.GetFilterValue(Of Int32)(ViewTableName, "DespatchProductSummaryId", Nothing)
            End Get
            Set(value As Int32)
                MyBase.SetFilter(ViewTableName, "DespatchProductSummaryId", DbType.Int32, value, arithOperator, "Despatch Product Summary " & arithOperator & " " & Convert.ToString(value), "DespatchProductSummaryId")
            End Set
        End Property
        ''' <summary>
        ''' Returns the despatch product summary filter as a list, wrapping a scalar value written
        ''' by the single-value property.
        ''' </summary>
        Public Property DespatchProductSummaryIds As List(Of Object)
            Get
                ' Reads with the literal view and column names, which must match the ViewTableName
                ' and column string that the setter uses.
                Dim lvParameter As FilterParameter = MyBase.GetFilterParameter("vw_ProfitAndLossPivotReport", "DespatchProductSummaryId")
                If lvParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lvValues As New List(Of Object)
                    ' Handles a list or a scalar FieldValue, returning a new list in both cases.
                    If TypeOf (lvParameter.FieldValue) Is IList Then
                        For Each lvValue As Object In CType(lvParameter.FieldValue, IList)
                            lvValues.Add(lvValue)
                        Next
                    Else
                        lvValues.Add(lvParameter.FieldValue)
                    End If
                    Return lvValues
                End If
            End Get
            Set(value As List(Of Object))
                ' Equality only, with no display text.
                MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, "DespatchProductSummaryId", DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        '''     This method will set, remove or amend the Despatch Product Summary filter.
        ''' </summary>
        ''' <param name="values">Values contains the list of values to be set or removed.</param>
        ''' <param name="codes">Codes represents a list of code values that will be concatenated 
        ''' together along with their description that will be used for display purposes.  If codes is passed as 
        ''' an empty list then the filter is removed... null if it is to be ignored.</param>
        Public Sub SetDespatchProductSummaryIds(values As List(Of Object), codes As List(Of Object))
            ' codes {"A1", "B2"} yields "Despatch Product Summary = (A1, B2)". A Nothing or empty
            ' join leaves the text blank.
            Dim lvFilterDescription = String.Empty
            If codes IsNot Nothing Then
                lvFilterDescription = String.Join(", ", codes)
                If Len(lvFilterDescription) > 0 Then
                    lvFilterDescription = "Despatch Product Summary = (" & lvFilterDescription & ")"
                End If
            End If
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, "DespatchProductSummaryId", DbType.Int32, values, "=", lvFilterDescription, "DespatchProductSummaryId")
        End Sub

        ''' <summary>
        ''' Filters the despatch facility, which is a separate column from the receipt FacilityId,
        ''' using caller display text.
        ''' </summary>
        Public Sub SetDespatchFacilityId(value As Int32, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.DespatchFacilityId, DbType.Int32, value, arithOperator, "Despatch Facility" & arithOperator & " " & description, FieldNames.DespatchFacilityId)
        End Sub
        Public Property DespatchFacilityId(Optional arithOperator As String = "=") As Int32
            Get
                ' Reads 0 when no despatch facility filter is stored.
                Return MyBase.GetFilterValue(Of Int32)(ViewTableName, FieldNames.DespatchFacilityId, Nothing)
            End Get
            Set(value As Int32)
                MyBase.SetFilter(ViewTableName, FieldNames.DespatchFacilityId, DbType.Int32, value, arithOperator, "Despatch Facility " & arithOperator & " " & Convert.ToString(value), FieldNames.DespatchFacilityId)
            End Set
        End Property
        ''' <summary>
        ''' Multi-value form of DespatchFacilityId on the same column key, returned as a list.
        ''' </summary>
        Public Property DespatchFacilityIds As List(Of Object)
            Get
                ' Looks the filter up with the literal view name, which must agree with the
                ' ViewTableName used when it was set.
                Dim lvParameter As FilterParameter = MyBase.GetFilterParameter("vw_ProfitAndLossPivotReport", FieldNames.DespatchFacilityId)
                If lvParameter Is Nothing Then
                    Return New List(Of Object)
                Else
                    Dim lvValues As New List(Of Object)
                    ' A scalar FieldValue becomes a one-item list, and a list is copied element by
                    ' element.
                    If TypeOf (lvParameter.FieldValue) Is IList Then
                        For Each lvValue As Object In CType(lvParameter.FieldValue, IList)
                            lvValues.Add(lvValue)
                        Next
                    Else
                        lvValues.Add(lvParameter.FieldValue)
                    End If
                    Return lvValues
                End If
            End Get
            Set(value As List(Of Object))
                ' Equality only, with no display text.
                MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.DespatchFacilityId, DbType.Int32, value, "=")
            End Set
        End Property
        ''' <summary>
        '''     This method will set, remove or amend the Despatch Facility filter.
        ''' </summary>
        ''' <param name="values">Values contains the list of values to be set or removed.</param>
        ''' <param name="codes">Codes represents a list of code values that will be concatenated 
        ''' together along with their description that will be used for display purposes.  If codes is passed as 
        ''' an empty list then the filter is removed... null if it is to be ignored.</param>
        Public Sub SetDespatchFacilityIds(values As List(Of Object), codes As List(Of Object))
            ' codes {"F1"} yields "Despatch Facility = (F1)", and an empty join leaves the text
            ' blank.
            Dim lvFilterDescription = String.Empty
            If codes IsNot Nothing Then
                lvFilterDescription = String.Join(", ", codes)
                If Len(lvFilterDescription) > 0 Then
                    lvFilterDescription = "Despatch Facility = (" & lvFilterDescription & ")"
                End If
            End If
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.DespatchFacilityId, DbType.Int32, values, "=", lvFilterDescription, FieldNames.DespatchFacilityId)
        End Sub
        ''' <summary>
        ''' Column written inline. The label and the key "ReceivedQuantity" must stay consistent
        ''' with the ReceivedQuantity property.
        ''' </summary>
        Public Sub SetReceivedQuantity(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, "[Received Quantity]", DbType.Decimal, value, arithOperator, "[ Received  Quantity]" & arithOperator & " " & description, "ReceivedQuantity")
        End Sub
        Public Property ReceivedQuantity(Optional arithOperator As String = "=") As Decimal
            Get
                ' Reads 0D when unset.
                Return MyBase.GetFilterValue(Of Decimal)(ViewTableName, "[Received Quantity]", Nothing)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(ViewTableName, "[Received Quantity]", DbType.Decimal, value, arithOperator, "[ Received  Quantity] " & arithOperator & " " & Convert.ToString(value), "ReceivedQuantity")
            End Set
        End Property
        ''' <summary>
        ''' Despatch facility code text filter, sent as AnsiString under the key
        ''' "DespatchFacilityCode".
        ''' </summary>
        Public Sub SetDespatchFacilityCode(value As String, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.DespatchFacilityCode, DbType.AnsiString, value, arithOperator, "[ Despatch  Facility  Code]" & arithOperator & " " & description, "DespatchFacilityCode")
        End Sub
        Public Property DespatchFacilityCode(Optional arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty.
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.DespatchFacilityCode, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.DespatchFacilityCode, DbType.AnsiString, value, arithOperator, "[ Despatch  Facility  Code] " & arithOperator & " " & Convert.ToString(value), "DespatchFacilityCode")
            End Set
        End Property
        ''' <summary>
        ''' Plain single-date filter on "Required Date". The from/to bounds below are stored under
        ''' parameter names derived from it, so this filter and a date range can coexist.
        ''' </summary>
        Public Sub SetRequiredDate(value As DateTime, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, "Required Date", DbType.DateTime, value, arithOperator, "Required Date" & arithOperator & " " & description, "RequiredDate")
        End Sub
        Public Property RequiredDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' Nothing as the DateTime default gives DateTime.MinValue, whereas
                ' FromRequiredDate and ToRequiredDate fall back to Constants.EmptyDateValue. Unset
                ' checks must use the matching sentinel.
                Return MyBase.GetFilterValue(Of DateTime)(ViewTableName, "Required Date", Nothing)
            End Get
            Set(value As DateTime)
                ' Convert.ToString includes the time part in current-culture format, unlike the
                ' range setters, which use ToShortDateString.
                MyBase.SetFilter(ViewTableName, "Required Date", DbType.DateTime, value, arithOperator, "Required Date " & arithOperator & " " & Convert.ToString(value), "RequiredDate")
            End Set
        End Property
        ''' <summary>
        ''' Reports whether a dynamic filter, as opposed to a fixed date, is registered for Required
        ''' Date.
        ''' </summary>
        Public Function HasDynamicRequiredDate() As Boolean
            Return MyBase.HasDynamicParameter("vw_ProfitAndLossPivotReport", "Required Date")
        End Function
        ''' <summary>
        ''' Reads and writes the type identifier of the dynamic Required Date filter rather than a
        ''' date value.
        ''' </summary>
        Public Property RequiredDateDynamicParameterTypeID As String
            Get
                Dim lvDynamicParameter As DynamicFilterParameter = MyBase.GetDynamicFilterParameter("vw_ProfitAndLossPivotReport", "Required Date")
                If lvDynamicParameter Is Nothing Then
                    ' With no dynamic filter present, the caller gets String.Empty instead of
                    ' Nothing.
                    Return String.Empty
                Else
                    Return lvDynamicParameter.DynamicParameterTypeID
                End If
            End Get
            Set(value As String)
                ' Registers the dynamic filter as DbType.DateTime under the key "RequiredDate",
                ' the same key the fixed-date setters use.
                MyBase.SetDynamicFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, "Required Date", DbType.DateTime, value, "RequiredDate")
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds in one call, each with its own display text. ToShortDateString follows
        ''' the current culture, so the text reads, for example, "Required Date &gt;= 01/02/2024".
        ''' </summary>
        Public Sub SetRequiredDateDateRange(ByVal fromDate As DateTime, toDate As DateTime)
            MyBase.SetDateRange("vw_ProfitAndLossPivotReport", "Required Date", fromDate, toDate, "Required Date >= " & fromDate.ToShortDateString, "Required Date <= " & toDate.ToShortDateString)
        End Sub
        ''' <summary>
        ''' Lower bound of the range, stored under the name returned by
        ''' GetFromParameterName("Required Date").
        ''' </summary>
        Public Property FromRequiredDate As DateTime
            Get
                ' Returns Constants.EmptyDateValue when no lower bound is stored.
                Return MyBase.GetFilterValue(Of DateTime)("vw_ProfitAndLossPivotReport", GetFromParameterName("Required Date"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                ' Always stored with ">=", so the bound is inclusive.
                MyBase.SetFilter("vw_ProfitAndLossPivotReport", GetFromParameterName("Required Date"), DbType.DateTime, value, ">=", "Required Date >= " & value.ToShortDateString)
            End Set
        End Property
        ''' <summary>
        ''' Upper bound, stored under GetToParameterName("Required Date") so it stays separate from
        ''' the lower bound.
        ''' </summary>
        Public Property ToRequiredDate As DateTime
            Get
                ' Returns Constants.EmptyDateValue when no upper bound is stored.
                Return MyBase.GetFilterValue(Of DateTime)("vw_ProfitAndLossPivotReport", GetToParameterName("Required Date"), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                ' Always stored with "<=". If the column also holds a time of day, values later on
                ' the same day as the bound fall outside the range.
                MyBase.SetFilter("vw_ProfitAndLossPivotReport", GetToParameterName("Required Date"), DbType.DateTime, value, "<=", "Required Date <= " & value.ToShortDateString)
            End Set
        End Property
        ''' <summary>
        ''' Despatch facility description text filter, sent as AnsiString under the key
        ''' "DespatchFacilityDescription".
        ''' </summary>
        Public Sub SetDespatchFacilityDescription(value As String, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.DespatchFacilityDescription, DbType.AnsiString, value, arithOperator, "[ Despatch  Facility  Description]" & arithOperator & " " & description, "DespatchFacilityDescription")
        End Sub
        Public Property DespatchFacilityDescription(Optional arithOperator As String = "=") As String
            Get
                ' Falls back to String.Empty when no description filter is stored.
                Return MyBase.GetFilterValue(Of String)(ViewTableName, FieldNames.DespatchFacilityDescription, String.Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(ViewTableName, FieldNames.DespatchFacilityDescription, DbType.AnsiString, value, arithOperator, "[ Despatch  Facility  Description] " & arithOperator & " " & Convert.ToString(value), "DespatchFacilityDescription")
            End Set
        End Property
        ''' <summary>
        ''' Transport cost filter on the bracketed column, using the key "TransportCost" in both
        ''' this method and the property.
        ''' </summary>
        Public Sub SetTransportCost(value As Decimal, description As String, Optional ByVal arithOperator As String = "=")
            MyBase.SetFilter(ProfitAndLossReportCriteriaArguments.ViewTableName, FieldNames.TransportCost, DbType.Decimal, value, arithOperator, "[ Transport  Cost]" & arithOperator & " " & description, "TransportCost")
        End Sub
        Public Property TransportCost(Optional arithOperator As String = "=") As Decimal
            Get
                ' Reads 0D when unset.
                Return MyBase.GetFilterValue(Of Decimal)(ViewTableName, FieldNames.TransportCost, Nothing)
            End Get
            Set(value As Decimal)
                ' Builds display text from the value, for example "[ Transport  Cost] > 100".
                MyBase.SetFilter(ViewTableName, FieldNames.TransportCost, DbType.Decimal, value, arithOperator, "[ Transport  Cost] " & arithOperator & " " & Convert.ToString(value), "TransportCost")
            End Set
        End Property
    End Class


End Class
