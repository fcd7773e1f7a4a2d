' Builds filter criteria for the pallet report view by mapping typed properties onto column keys
' and database types, and holds no fields of its own. Each setter passes TABLE_NAME, a column key,
' a System.Data.DbType, the value and a comparison operator to the inherited SetFilter. Each
' getter reads a value back through GetFilterValue, giving it a default of the property's type.
' Every property takes an optional operator index that defaults to "=", so a caller writes
' args.PickerId(">") = 10. Most id columns also have write-only List(Of Integer) setters, and the
' three date columns have range methods that call SetDateRange instead.
Partial Public Class vw_PalletReportServerMode
    Partial Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>Filter Argument property for TippedPackrunIds</summary>
        Public WriteOnly Property TippedPackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Sends a list of ids as one filter on column key TippedPackrunId, with the plural
                ' name passed as both trailing arguments. There is no getter, so the list cannot
                ' be read back through this property. The operator still defaults to "=" when the
                ' caller leaves out the index.
                SetFilter(TABLE_NAME, "TippedPackrunId", DbType.Int32, value, arithOperator, "TippedPackrunIds", "TippedPackrunIds")
            End Set
        End Property

        ''' <summary>Filter Argument property for InwardsReceiptId</summary>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads the stored InwardsReceiptId criterion through the base lookup, with 0 as
                ' the default argument. The arithOperator index is not forwarded, so
                ' InwardsReceiptId(">") and InwardsReceiptId() read the same key.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Example: args.InwardsReceiptId(">=") = 100 calls SetFilter(TABLE_NAME,
                ' "InwardsReceiptId", DbType.Int32, 100, ">="). Leaving out the index sends "="
                ' instead.
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for InwardsReceiptIds</summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Uses the same column key as the singular InwardsReceiptId setter above. The two
                ' calls differ only in passing a List(Of Integer) and in the two trailing
                ' plural-name arguments, so both setters aim at the same column and a change to
                ' one key should be mirrored in the other.
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        ''' <summary>Filter Argument property for InwardsReceiptNumber</summary>
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String getters pass an empty string as the default argument to the base lookup,
                ' and ignore the operator index as the integer getters do.
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(ByVal value As String)
                ' DbType.AnsiString describes the value as non-Unicode character data. Every
                ' string setter in this class uses it rather than DbType.String, so a new string
                ' column should follow suit.
                SetFilter(TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for IntendedRunTypeCode</summary>
        Public Property IntendedRunTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "IntendedRunTypeCode", "")
            End Get
            Set(ByVal value As String)
                ' Same shape as the other string setters: the key, AnsiString, the value and the
                ' operator are forwarded unchanged, with no trimming or empty check done here.
                SetFilter(TABLE_NAME, "IntendedRunTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for IntendedRunTypeDescription</summary>
        Public Property IntendedRunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "IntendedRunTypeDescription", "")
            End Get
            Set(ByVal value As String)
                ' Example: args.IntendedRunTypeDescription("<>") = "X" forwards "X" with "<>". A
                ' plain assignment without an index forwards "=".
                SetFilter(TABLE_NAME, "IntendedRunTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for TipDate</summary>
        Public Property TipDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Because Date is a value type, the literal Nothing becomes Date.MinValue here, so
                ' that is the default the getter hands to the lookup.
                Return GetFilterValue(Of Date)(TABLE_NAME, "TipDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' Sets one comparison on TipDate. For example, args.TipDate("<") = someDate sends
                ' DbType.DateTime with "<". To bound both ends in one call, use TipDateRangeSet
                ' below.
                SetFilter(TABLE_NAME, "TipDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a two-ended TipDate criterion in a single call, instead of two operator-indexed
        ''' property assignments. It takes neither an operator nor a DbType and leaves both to
        ''' SetDateRange.
        ''' </summary>
        Public Sub TipDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Only the column key and the two dates are forwarded, in from-then-to order. Swapping
            ' the arguments at the call site swaps which end SetDateRange receives.
            SetDateRange(TABLE_NAME, "TipDate", fromDate, toDate)
        End Sub
        ''' <summary>Filter Argument property for TippedPackrunCode</summary>
        Public Property TippedPackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the TippedPackrunCode string criterion back through the base lookup. This
                ' column has a code property but no singular id property beside the
                ' TippedPackrunIds list setter.
                Return GetFilterValue(Of String)(TABLE_NAME, "TippedPackrunCode", "")
            End Get
            Set(ByVal value As String)
                ' Forwards the code as AnsiString with the caller's operator, default "=".
                SetFilter(TABLE_NAME, "TippedPackrunCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackTypeId</summary>
        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Integer getters pass 0 as the default argument, and the operator index plays no
                ' part in which entry is read.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Example: args.PackTypeId = 5 calls SetFilter(TABLE_NAME, "PackTypeId",
                ' DbType.Int32, 5, "=").
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackTypeIds</summary>
        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form of PackTypeId. The column key stays singular ("PackTypeId"), and the
                ' plural name appears only in the two trailing arguments.
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        ''' <summary>Filter Argument property for PackTypeCode</summary>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode", "")
            End Get
            Set(ByVal value As String)
                ' Forwards the PackTypeCode string and operator unchanged.
                SetFilter(TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackTypeDescription</summary>
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackPackTypeId</summary>
        Public Property PackPackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' PackPackTypeId is a separate column key from PackTypeId above. Setting one does
                ' not touch the other, because each call names its own key.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackPackTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Example: args.PackPackTypeId("<>") = 3 forwards 3 with "<>" on key
                ' PackPackTypeId, not on PackTypeId.
                SetFilter(TABLE_NAME, "PackPackTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackPackTypeIds</summary>
        Public WriteOnly Property PackPackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List counterpart of PackPackTypeId, built the same way as the other list
                ' setters: singular column key, plural name twice.
                SetFilter(TABLE_NAME, "PackPackTypeId", DbType.Int32, value, arithOperator, "PackPackTypeIds", "PackPackTypeIds")
            End Set
        End Property

        ''' <summary>Filter Argument property for PackPackTypeCode</summary>
        Public Property PackPackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackPackTypeCode", "")
            End Get
            Set(ByVal value As String)
                ' String criterion on PackPackTypeCode, forwarded as AnsiString with the given
                ' operator.
                SetFilter(TABLE_NAME, "PackPackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackPackTypeDescription</summary>
        Public Property PackPackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackPackTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackPackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackPickerCode</summary>
        Public Property PackPickerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the PackPickerCode criterion with an empty-string default.
                Return GetFilterValue(Of String)(TABLE_NAME, "PackPickerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackPickerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackPickerFirstName</summary>
        Public Property PackPickerFirstName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackPickerFirstName", "")
            End Get
            Set(ByVal value As String)
                ' Forwards the first-name text as given, with no case folding or trimming in this
                ' class.
                SetFilter(TABLE_NAME, "PackPickerFirstName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackPickerLastName</summary>
        Public Property PackPickerLastName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackPickerLastName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackPickerLastName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackPickerPayrollCode</summary>
        Public Property PackPickerPayrollCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackPickerPayrollCode", "")
            End Get
            Set(ByVal value As String)
                ' Payroll code is handled as a plain AnsiString criterion, like the other codes
                ' here.
                SetFilter(TABLE_NAME, "PackPickerPayrollCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackPickerMachineryCode</summary>
        Public Property PackPickerMachineryCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackPickerMachineryCode", "")
            End Get
            Set(ByVal value As String)
                ' Forwards the machinery code with the caller's operator.
                SetFilter(TABLE_NAME, "PackPickerMachineryCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackPickerContractor</summary>
        Public Property PackPickerContractor(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' False is the default argument, which is also one of the two values this
                ' criterion can hold. The returned Boolean alone therefore does not show whether a
                ' False came from a stored criterion.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "PackPickerContractor", False)
            End Get
            Set(ByVal value As Boolean)
                ' DbType.Boolean with "=" by default. A value of False is still forwarded to
                ' SetFilter rather than skipped here.
                SetFilter(TABLE_NAME, "PackPickerContractor", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PickerId</summary>
        Public Property PickerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads PickerId with 0 as the default argument, and ignores the operator index.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickerId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Example: args.PickerId(">") = 10 calls SetFilter(TABLE_NAME, "PickerId",
                ' DbType.Int32, 10, ">").
                SetFilter(TABLE_NAME, "PickerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PickerIds</summary>
        Public WriteOnly Property PickerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form of PickerId. Any operator given in the index is passed through with
                ' the whole list as one call.
                SetFilter(TABLE_NAME, "PickerId", DbType.Int32, value, arithOperator, "PickerIds", "PickerIds")
            End Set
        End Property

        ''' <summary>Filter Argument property for GrowingMethodCode</summary>
        Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GrowingMethodCode", "")
            End Get
            Set(ByVal value As String)
                ' GrowingMethodCode and PackGrowingMethodCode below are distinct keys, so each
                ' must be set separately.
                SetFilter(TABLE_NAME, "GrowingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for GrowingMethodDescription</summary>
        Public Property GrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GrowingMethodDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GrowingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackGrowingMethodCode</summary>
        Public Property PackGrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackGrowingMethodCode", "")
            End Get
            Set(ByVal value As String)
                ' Sets the Pack-prefixed growing method code, independent of GrowingMethodCode.
                SetFilter(TABLE_NAME, "PackGrowingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackGrowingMethodDescription</summary>
        Public Property PackGrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackGrowingMethodDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackGrowingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for FieldPackQualityId</summary>
        Public Property FieldPackQualityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads FieldPackQualityId with 0 as the default argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FieldPackQualityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FieldPackQualityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for FieldPackQualityIds</summary>
        Public WriteOnly Property FieldPackQualityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List counterpart of FieldPackQualityId, with the singular column key and the
                ' plural name in the trailing pair.
                SetFilter(TABLE_NAME, "FieldPackQualityId", DbType.Int32, value, arithOperator, "FieldPackQualityIds", "FieldPackQualityIds")
            End Set
        End Property

        ''' <summary>Filter Argument property for FieldPackQualityCode</summary>
        Public Property FieldPackQualityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FieldPackQualityCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FieldPackQualityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for FieldPackQualityDescription</summary>
        Public Property FieldPackQualityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FieldPackQualityDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FieldPackQualityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for FieldPackQualityExportCode</summary>
        Public Property FieldPackQualityExportCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FieldPackQualityExportCode", "")
            End Get
            Set(ByVal value As String)
                ' The export code is another AnsiString criterion, forwarded with its operator.
                SetFilter(TABLE_NAME, "FieldPackQualityExportCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PickRateId</summary>
        Public Property PickRateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickRateId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Example: args.PickRateId = 7 forwards 7 with "=" on key PickRateId.
                SetFilter(TABLE_NAME, "PickRateId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PickRateIds</summary>
        Public WriteOnly Property PickRateIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form of PickRateId, built like every other list setter in this class.
                SetFilter(TABLE_NAME, "PickRateId", DbType.Int32, value, arithOperator, "PickRateIds", "PickRateIds")
            End Set
        End Property

        ''' <summary>Filter Argument property for PickRateCode</summary>
        Public Property PickRateCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickRateCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PickRateCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PickRateDescription</summary>
        Public Property PickRateDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickRateDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PickRateDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PickRatePayrollCode</summary>
        Public Property PickRatePayrollCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickRatePayrollCode", "")
            End Get
            Set(ByVal value As String)
                ' Forwards the pick-rate payroll code as AnsiString.
                SetFilter(TABLE_NAME, "PickRatePayrollCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackrunManualKGs</summary>
        Public Property PackrunManualKGs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The literal 0 is an Integer, widened to Decimal for the Of Decimal lookup.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackrunManualKGs", 0)
            End Get
            Set(ByVal value As Decimal)
                ' The only Decimal property here, matched with DbType.Decimal. For example,
                ' args.PackrunManualKGs(">") = 12.5D forwards 12.5 with ">".
                SetFilter(TABLE_NAME, "PackrunManualKGs", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackrunManualTippedQty</summary>
        Public Property PackrunManualTippedQty(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunManualTippedQty", 0)
            End Get
            Set(ByVal value As Integer)
                ' The tipped quantity is an Int32 criterion and has no list counterpart.
                SetFilter(TABLE_NAME, "PackrunManualTippedQty", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for PackrunStartDate</summary>
        Public Property PackrunStartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The Date default again becomes Date.MinValue, as for TipDate.
                Return GetFilterValue(Of Date)(TABLE_NAME, "PackrunStartDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' Single comparison on PackrunStartDate. For a bounded span, use
                ' PackrunStartDateRangeSet.
                SetFilter(TABLE_NAME, "PackrunStartDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range helper for PackrunStartDate, built the same way as TipDateRangeSet but on its own
        ''' column key.
        ''' </summary>
        Public Sub PackrunStartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Passes both ends to SetDateRange, with no operator or DbType supplied from this
            ' class.
            SetDateRange(TABLE_NAME, "PackrunStartDate", fromDate, toDate)
        End Sub
        ''' <summary>Filter Argument property for PackrunEndDate</summary>
        Public Property PackrunEndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "PackrunEndDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' Single comparison on PackrunEndDate with DbType.DateTime.
                SetFilter(TABLE_NAME, "PackrunEndDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range helper for PackrunEndDate. It is independent of the start-date range, so bounding
        ''' both columns takes two calls.
        ''' </summary>
        Public Sub PackrunEndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Forwards only the PackrunEndDate key and the two dates, in from-then-to order.
            SetDateRange(TABLE_NAME, "PackrunEndDate", fromDate, toDate)
        End Sub
        ''' <summary>Filter Argument property for QcLot</summary>
        Public Property QcLot(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The key passed is "QCLot", which is not spelled like the property name QcLot.
                ' The setter below uses the same spelling, and the two should stay identical so
                ' the getter reads what the setter wrote.
                Return GetFilterValue(Of String)(TABLE_NAME, "QCLot", "")
            End Get
            Set(ByVal value As String)
                ' Uses the same "QCLot" key as the getter above, with AnsiString and the caller's
                ' operator.
                SetFilter(TABLE_NAME, "QCLot", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for MarketerId</summary>
        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "MarketerId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Example: args.MarketerId("<>") = 2 forwards 2 with "<>" on key MarketerId.
                SetFilter(TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for MarketerIds</summary>
        Public WriteOnly Property MarketerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form of MarketerId, with the singular column key and the plural name in
                ' both trailing arguments.
                SetFilter(TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator, "MarketerIds", "MarketerIds")
            End Set
        End Property

        ''' <summary>Filter Argument property for SupplierMarketerCode</summary>
        Public Property SupplierMarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierMarketerCode", "")
            End Get
            Set(ByVal value As String)
                ' Forwards the supplier marketer code as AnsiString.
                SetFilter(TABLE_NAME, "SupplierMarketerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for SupplierMarketerDescription</summary>
        Public Property SupplierMarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierMarketerDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierMarketerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for SubVarietyId</summary>
        Public Property SubVarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads SubVarietyId with 0 as the default argument.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubVarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter Argument property for SubVarietyIds</summary>
        Public WriteOnly Property SubVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List counterpart of SubVarietyId, with the same key as the singular setter.
                SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
            End Set
        End Property

        ''' <summary>Filter Argument property for SubVarietyGroupId</summary>
        Public Property SubVarietyGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The arithOperator parameter is not used by the getter.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubVarietyGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Single-value Int32 criterion on SubVarietyGroupId. For example,
                ' args.SubVarietyGroupId = 4 forwards 4 with "=".
                SetFilter(TABLE_NAME, "SubVarietyGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

End Class
