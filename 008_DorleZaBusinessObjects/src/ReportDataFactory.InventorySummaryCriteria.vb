' Exposes an inventory summary report's filter criteria as typed properties and setter methods
' over the inherited FilterArguments store. Each property reads or writes one entry keyed by
' ViewTableName and a field name from FieldNames, and sends the value, a DbType, a comparison
' operator, display text and a parameter name to SetFilter. Several members share one key:
' MarketerId, SetMarketerId, MarketerIds, SetMarketerIds and SupplierMarketerIds all write the
' MarketerId entry, so whichever is set last decides the filter. PalletisedInventoryOnly uses the
' separate custom-filter store, and Marketer_DataSource supplies combo rows for choosing
' marketers.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Partial Public Class ReportDataFactory

    Public Partial Class InventorySummaryCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' String keys for the filter store. Each value is passed as the field name, and sometimes
        ''' also as the parameter name, so the text and its casing (for example "ProductID" for
        ''' ProductId) is what reaches SetFilter, not the constant's name.
        ''' </summary>
        Public Class FieldNames
            Public Const GradeCode = "GradeCode"
            Public Const ProductDescription = "ProductDescription"
            Public Const HandlingUnitCode = "HandlingUnitCode"
            Public Const SupplierModuleCode = "SupplierModuleCode"
            Public Const Status = "Status"
            Public Const ProductSizeCode = "ProductSizeCode"
            Public Const ProduceDescription = "ProduceDescription"
            Public Const ProductColourCode = "ProductColourCode"
            Public Const PackCount = "PackCount"
            Public Const OrderSize = "OrderSize"
            Public Const LabelTypeDescription = "LabelTypeDescription"
            Public Const ProductGroupDescription = "ProductGroupDescription"
            Public Const SupplierCode = "SupplierCode"
            Public Const ReasonForLossCode = "ReasonForLossCode"
            Public Const Weight = "Weight"
            Public Const PalletNumber = "PalletNumber"
            Public Const Count = "Count"
            Public Const PaymentRunNumber = "PaymentRunNumber"
            Public Const ProductId = "ProductID"
            Public Const PalletId = "PalletID"
            Public Const SupplierDescription = "SupplierDescription"
            Public Const Contract = "Contract"
            Public Const ProductGroupId = "ProductGroupID"
            Public Const ProduceId = "ProduceId"
            Public Const GradeId = "GradeId"
            Public Const ProductColourId = "ProductColourId"
            Public Const ProductSizeId = "ProductSizeId"
            Public Const OrderSizeId = "OrderSizeID"
            Public Const HandlingUnitId = "HandlingUnitId"
            Public Const LabelTypeId = "LabelTypeID"
            Public Const PaymentRunId = "PaymentRunID"
            Public Const PackStatusId = "PackStatusID"
            Public Const SupplierModuleId = "SupplierModuleId"
            Public Const PackrunId = "PackrunId"
            Public Const Reprint = "Reprint"
            Public Const ReasonForLossId = "ReasonForLossID"
            Public Const SupplierId = "SupplierId"
            Public Const BestBeforeDate = "BestBeforeDate"
            Public Const PackedOnDate = "PackedOnDate"
            Public Const GraderId = "GraderId"
            Public Const FacilityId = "FacilityId"
            Public Const FacilityCode = "FacilityCode"
            Public Const InwardsProduct = "InwardsProduct"
            Public Const ShowDeletedFilter = "ShowDeletedFilter"
            Public Const FruitPerPack = "FruitPerPack"
            Public Const CreatedDate = "CreatedDate"
            Public Const PackrunCode = "PackrunCode"
            Public Const MarketerId = "MarketerId"
            Public Const MarketerCode = "MarketerCode"
            Public Const MarketerDescription = "MarketerDescription"
            Public Const GroupByCriteria = "GroupByCriteria"
        End Class

        ''' <summary>
        ''' Lower bound on CreatedDate. It shares the field with ToCreatedDate, but
        ''' GetFromParameterName and GetToParameterName give the two bounds different parameter
        ''' names, so both can be set at once to form a range. The getter returns EmptyDateValue
        ''' when no lower bound is stored.
        ''' </summary>
        Public Property FromCreatedDate As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(ViewTableName, FieldNames.CreatedDate, MyBase.GetFromParameterName(FieldNames.CreatedDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(ViewTableName, FieldNames.CreatedDate, DbType.DateTime, value, ">=", "Created Date >= " & value.ToShortDateString, MyBase.GetFromParameterName(FieldNames.CreatedDate))
            End Set
        End Property

        ''' <summary>
        ''' Upper bound on the same CreatedDate field as FromCreatedDate. Its description is
        ''' "Created Date &lt;= " plus the short date text.
        ''' </summary>
        Public Property ToCreatedDate As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(ViewTableName, FieldNames.CreatedDate, MyBase.GetToParameterName(FieldNames.CreatedDate), Torvovia.Interfaces.Constants.EmptyDateValue)
            End Get
            Set(ByVal value As Date)
                MyBase.SetFilter(ViewTableName, FieldNames.CreatedDate, DbType.DateTime, value, "<=", "Created Date <= " & value.ToShortDateString, MyBase.GetToParameterName(FieldNames.CreatedDate))
            End Set
        End Property

        ''' <summary>
        ''' Sets the filter with caller-supplied display text. The label is joined to the operator
        ''' with no space, so "=" and description "X" give "Packrun Code= X".
        ''' </summary>
        Public Sub SetPackrunCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.PackrunCode, DbType.String, value, arithOperator, "Packrun Code" & arithOperator & " " & description, FieldNames.PackrunCode)
        End Sub
        ''' <summary>
        ''' The getter ignores arithOperator and reads by field name only, with String.Empty when
        ''' unset. The setter builds its description from the raw value instead of a separate
        ''' description.
        ''' </summary>
        <RadListFilter(True, ProduceBinType.SearchWhere)>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.PackrunCode, String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.PackrunCode, DbType.String, value, arithOperator, FieldNames.PackrunCode & " " & arithOperator & " " & Convert.ToString(value), FieldNames.PackrunCode)
            End Set
        End Property

        ''' <summary>
        ''' Writes the same MarketerId entry as the MarketerId property and MarketerIds, so calling
        ''' it replaces a multi-value marketer filter with this single value.
        ''' </summary>
        Public Sub SetMarketerId(ByVal value As Integer, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, value, arithOperator, "Marketer" & arithOperator & " " & description, FieldNames.MarketerId)
        End Sub
        ''' <summary>
        ''' Returns 0 when no marketer filter is stored. If MarketerIds last stored a list, this
        ''' getter asks GetFilterValue for an Integer from that list value.
        ''' </summary>
        <RadListFilter(True, ProduceBinType.SearchWhere)>
        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(ViewTableName, FieldNames.MarketerId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, value, arithOperator, FieldNames.MarketerId & " " & arithOperator & " " & Convert.ToString(value), FieldNames.MarketerId)
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until mSysArgs is set. Otherwise each read builds a new Marketer object
        ''' and runs FetchListForComboControl, so nothing is cached between reads.
        ''' </summary>
        Public ReadOnly Property Marketer_DataSource As DataTable
            Get
                If mSysArgs Is Nothing Then
                    Return Nothing
                Else
                    Dim bo As New Marketer(mSysArgs)
                    Return bo.FetchListForComboControl()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reads back the MarketerId entry as a fresh list. An IList value is copied element by
        ''' element, a single value is wrapped, so after MarketerId = 5 this returns {5}. With no
        ''' entry it returns an empty list. Changing the returned list does not change the stored
        ''' filter.
        ''' </summary>
        Public Property MarketerIds As List(Of Object)
            Get
                Dim lParam As FilterParameter = Me.GetFilterParameter(ViewTableName, FieldNames.MarketerId)
                If lParam Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim values As New List(Of Object)
                    If TypeOf (lParam.FieldValue) Is IList Then
                        For Each v As Object In CType(lParam.FieldValue, IList)
                            values.Add(v)
                        Next
                    Else
                        values.Add(lParam.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As List(Of Object))
                ' Stores the list itself as the field value with "=" and no description or
                ' parameter name.
                Me.SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Like the MarketerIds setter, but it also adds a description. For codes {"A", "B"} the
        ''' text becomes "Marketer = (A, B)". A Nothing or empty codes list leaves the description
        ''' empty, because Join of no items gives an empty string and the Len check then skips the
        ''' prefix.
        ''' </summary>
        Public Sub SetMarketerIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim code As String
            If codes Is Nothing Then
                code = String.Empty
            Else
                code = String.Join(", ", codes)
                If Len(code) > 0 Then code = "Marketer = (" & code & ")"
            End If

            Me.SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, values, "=", code, FieldNames.MarketerId)
        End Sub

        ''' <summary>
        ''' Display text is "Marketer Code" followed by the operator with no space, then the
        ''' caller's description.
        ''' </summary>
        Public Sub SetMarketerCode(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.MarketerCode, DbType.String, value, arithOperator, "Marketer Code" & arithOperator & " " & description, FieldNames.MarketerCode)
        End Sub
        ''' <summary>
        ''' The getter ignores arithOperator and returns String.Empty when unset.
        ''' </summary>
        <RadListFilter(True, ProduceBinType.SearchWhere)>
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.MarketerCode, String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.MarketerCode, DbType.String, value, arithOperator, FieldNames.MarketerCode & " " & arithOperator & " " & Convert.ToString(value), FieldNames.MarketerCode)
            End Set
        End Property

        ''' <summary>
        ''' Display text is "Marketer Description" followed by the operator, then the caller's
        ''' description.
        ''' </summary>
        Public Sub SetMarketerDescription(ByVal value As String, ByVal description As String, Optional ByVal arithOperator As String = "=")
            Me.SetFilter(ViewTableName, FieldNames.MarketerDescription, DbType.String, value, arithOperator, "Marketer Description" & arithOperator & " " & description, FieldNames.MarketerDescription)
        End Sub
        ''' <summary>
        ''' Filters on the marketer description text. The setter's description repeats the raw value
        ''' after the field name and operator.
        ''' </summary>
        <RadListFilter(True, ProduceBinType.SearchWhere)>
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(ViewTableName, FieldNames.MarketerDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                Me.SetFilter(ViewTableName, FieldNames.MarketerDescription, DbType.String, value, arithOperator, FieldNames.MarketerDescription & " " & arithOperator & " " & Convert.ToString(value), FieldNames.MarketerDescription)
            End Set
        End Property

        ''' <summary>
        ''' Tri-state filter that defaults to Any when unset. It is stored through
        ''' SetYesNoAnyStateFilter rather than SetFilter.
        ''' </summary>
        <RadListFilter(True, ProduceBinType.YesNoAny)>
        Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Torvovia.Core.Data.YesNoAnyState
            Get
                Return Me.GetFilterValue(Of Torvovia.Core.Data.YesNoAnyState)(ViewTableName, FieldNames.InwardsProduct, Torvovia.Core.Data.YesNoAnyState.Any)
            End Get
            Set(ByVal value As Torvovia.Core.Data.YesNoAnyState)
                Dim oDisplayValue As String = ""
                ' Turns the state into display text. An integer outside the three named states is
                ' shown as its number, so a value of 7 gives "7".
                Select Case value
                    Case Torvovia.Core.Data.YesNoAnyState.Any
                        oDisplayValue = "Both"
                    Case Torvovia.Core.Data.YesNoAnyState.Yes
                        oDisplayValue = "Inwards Only"
                    Case Torvovia.Core.Data.YesNoAnyState.No
                        oDisplayValue = "Outwards Only"
                    Case Else
                        oDisplayValue = Convert.ToString(CInt(value))
                End Select
                Me.SetYesNoAnyStateFilter(ViewTableName, FieldNames.InwardsProduct, value, arithOperator, "Inwards Product" & arithOperator & " " & oDisplayValue)
            End Set
        End Property

        ''' <summary>
        ''' Write-only. Assigning False adds a PackStatusId &lt;&gt; 4 condition under the
        ''' ShowDeletedFilter parameter name. Assigning True does nothing, so it does not remove a
        ''' condition added earlier.
        ''' </summary>
        Public WriteOnly Property ShowDeleted As Boolean
            Set(ByVal value As Boolean)
                If Not value Then
                    SetFilter(ViewTableName,
                            FieldNames.PackStatusId,
                            DbType.Int32,
                            4,
                            "<>",
                            "Deleted<> Deleted", FieldNames.ShowDeletedFilter)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same read-back logic as MarketerIds, but keyed by the literal "MarketId", which has no
        ''' FieldNames constant.
        ''' </summary>
        Public Property MarketIds As List(Of Object)
            Get
                Dim lParam As FilterParameter = Me.GetFilterParameter(ViewTableName, "MarketId")
                If lParam Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim values As New List(Of Object)
                    If TypeOf (lParam.FieldValue) Is IList Then
                        For Each v As Object In CType(lParam.FieldValue, IList)
                            values.Add(v)
                        Next
                    Else
                        values.Add(lParam.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, "MarketId", DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Builds "Market = (codes)" the same way SetMarketerIds builds its text, and uses
        ''' "MarketId" as the parameter name.
        ''' </summary>
        Public Sub SetMarketIds(ByVal values As List(Of Object), ByVal codes As List(Of Object))
            Dim code As String
            If codes Is Nothing Then
                code = String.Empty
            Else
                code = String.Join(", ", codes)
                If Len(code) > 0 Then code = "Market = (" & code & ")"
            End If
            Me.SetFilter(ViewTableName, "MarketId", DbType.Int32, values, "=", code, "MarketId")
        End Sub

        ''' <summary>
        ''' Reads and writes exactly the same MarketerId entry as MarketerIds, so the two properties
        ''' always return the same list and overwrite each other.
        ''' </summary>
        Public Property SupplierMarketerIds As List(Of Object)
            Get
                Dim lParam As FilterParameter = Me.GetFilterParameter(ViewTableName, FieldNames.MarketerId)
                If lParam Is Nothing Then
                    Return New List(Of Object)()
                Else
                    Dim values As New List(Of Object)
                    If TypeOf (lParam.FieldValue) Is IList Then
                        For Each v As Object In CType(lParam.FieldValue, IList)
                            values.Add(v)
                        Next
                    Else
                        values.Add(lParam.FieldValue)
                    End If
                    Return values
                End If
            End Get
            Set(value As List(Of Object))
                Me.SetFilter(ViewTableName, FieldNames.MarketerId, DbType.Int32, value, "=")
            End Set
        End Property

        ''' <summary>
        ''' Stores the grouping choice as an Integer under GroupByCriteria. Unset reads as 0, which
        ''' is Product.
        ''' </summary>
        Public Property GroupBy As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ViewTableName, FieldNames.GroupByCriteria, 0)
            End Get
            Set(ByVal value As Integer)
                ' The description uses the enum member name, so 2 gives "Group By = Pallet". A
                ' number with no matching member appears as its digits, so 9 gives "Group By = 9".
                MyBase.SetFilter(ViewTableName, FieldNames.GroupByCriteria, DbType.Int32, value, "=", "Group By = " & Convert.ToString(CType(value, GroupByCriteria).ToString()), FieldNames.GroupByCriteria)
            End Set
        End Property

        ''' <summary>
        ''' Uses the custom-filter store rather than a table field, and reads False when unset. Only
        ''' True is stored; assigning False leaves any earlier value in place.
        ''' </summary>
        Public Property PalletisedInventoryOnly() As Boolean
            Get
                Return MyBase.GetCustomFilterValue(Of Boolean)("PalletisedInventoryOnly", False)
            End Get
            Set(ByVal value As Boolean)
                If value Then MyBase.SetCustomFilter("PalletisedInventoryOnly", value, "Palletised Inventory Only")
            End Set
        End Property

        ''' <summary>
        ''' Values passed to GroupBy. Members are numbered from 0 in declaration order, so Product
        ''' is 0 and Supplier is 4.
        ''' </summary>
        Public Enum GroupByCriteria
            Product
            ProductGroup
            Pallet
            Produce
            Supplier
        End Enum

    End Class

End Class
