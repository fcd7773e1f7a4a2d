' Names the columns of the vw_OperationalCostReportDespatch view and lets callers build typed
' filter conditions on them. GetPropertysFieldName turns a reflected member into its column text.
' FilterArguments hands each condition to its Torvovia.Core base class as table, column, DbType,
' value and operator. FieldNames and ListAsDataTableColumnIndex fix the 47-column list and its
' positions. The same column strings appear in all four places, including CustomerID, OrderID and
' DespatchID with an upper-case ID. A column that is added or renamed must therefore be changed in
' each place, in the same position.
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports DorleZa.DapperObjects

<Runtime.Serialization.DataContract()> _
Partial Public Class vw_OperationalCostReportDespatch

    ''' <summary>
    ''' Runtime living reference to sysArgs, meerly passes through to Data access objects but carried here for continuity.
    ''' </summary>
    ''' <remarks></remarks>
    Private mSysArgs As ISystemArguments

    ''' <summary>
    ''' Held together with mSysArgs for the life of the object. Both are set by the constructor that
    ''' takes them and are passed unchanged to CreateCommand and ExecuteDataTable on every
    ''' ListAsDataTable call. Nothing in this class commits or rolls the transaction back, so the
    ''' code that created it decides its outcome.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction


    ''' <summary>
    ''' TableName returns this text. It also matches the literal table name repeated in every
    ''' FilterArguments call and the view name inside the SQL strings. Renaming the view means
    ''' changing this constant and each of those literals together.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OperationalCostReportDespatch"


    ''' <summary>
    ''' Get the enumerated FieldName text for a named BusinessObjects Property  
    '''  returns a Case sensitive name
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Listing each name explicitly lets a column's spelling differ from the member name, which
        ' the three ID cases below rely on. For every other member the returned text is identical
        ' to m.Name.
        Dim retStr As String
        ' Matching uses m.Name alone, so the member's declaring type and kind are never checked. A
        ' MemberInfo for Rate gives "Rate", while one for CustomerId gives "CustomerID".
        Select Case m.Name
            Case "Type"
                retStr = "Type"
            Case "TypeId"
                retStr = "TypeId"
            Case "DespatchSundryCostId"
                retStr = "DespatchSundryCostId"
            Case "SundryCostTypeId"
                retStr = "SundryCostTypeId"
            Case "VendorId"
                retStr = "VendorId"
            Case "VendorRate"
                retStr = "VendorRate"
            Case "InvoiceNumber"
                retStr = "InvoiceNumber"
            Case "Comment"
                retStr = "Comment"
            Case "Reference"
                retStr = "Reference"
            Case "InvoiceDate"
                retStr = "InvoiceDate"
            Case "Rate"
                retStr = "Rate"
            Case "Quantity"
                retStr = "Quantity"
            Case "Number"
                retStr = "Number"
            Case "DespatchDate"
                retStr = "DespatchDate"
            Case "OrderDate"
                retStr = "OrderDate"
            Case "EstimatedArrivalDate"
                retStr = "EstimatedArrivalDate"
            Case "RequiredDate"
                retStr = "RequiredDate"
            Case "PackrunStartDate"
                retStr = "PackrunStartDate"
            Case "PackrunEndDate"
                retStr = "PackrunEndDate"
            Case "ReceiptedDate"
                retStr = "ReceiptedDate"
            Case "CustomerCode"
                retStr = "CustomerCode"
            Case "CustomerDescription"
                retStr = "CustomerDescription"
            Case "SupplierCode"
                retStr = "SupplierCode"
            Case "SupplierDescription"
                retStr = "SupplierDescription"
            Case "FacilityCode"
                retStr = "FacilityCode"
            Case "FacilityDescription"
                retStr = "FacilityDescription"
            Case "GraderCode"
                retStr = "GraderCode"
            Case "GraderDescription"
                retStr = "GraderDescription"
            Case "ExternalReference"
                retStr = "ExternalReference"
            Case "ExternalLoadNumber"
                retStr = "ExternalLoadNumber"
            Case "SundryCostTypeCode"
                retStr = "SundryCostTypeCode"
            Case "SundryCostTypeDescription"
                retStr = "SundryCostTypeDescription"
            Case "OperationalCostGroupCode"
                retStr = "OperationalCostGroupCode"
            Case "OperationalCostGroupDescription"
                retStr = "OperationalCostGroupDescription"
            Case "ChargeMethodCode"
                retStr = "ChargeMethodCode"
            Case "ChargeMethodDescription"
                retStr = "ChargeMethodDescription"
            Case "VendorCode"
                retStr = "VendorCode"
            Case "VendorDescription"
                retStr = "VendorDescription"
            Case "OperationalCostGroupId"
                retStr = "OperationalCostGroupId"
            Case "FacilityId"
                retStr = "FacilityId"
            ' The three ID members differ from their column text only in the case of the final D.
            ' CustomerId maps to "CustomerID", the same text as FieldNames.CustomerId and the key
            ' used by FilterArguments.CustomerId, so a filter built through reflection and one set
            ' directly name the same column.
            Case "CustomerId"
                retStr = "CustomerID"
            Case "OrderId"
                retStr = "OrderID"
            Case "DespatchId"
                retStr = "DespatchID"
            Case "GstApplicable"
                retStr = "GstApplicable"
            Case "ChargeToCustomer"
                retStr = "ChargeToCustomer"
            Case "Exported"
                retStr = "Exported"
            Case "Paid"
                retStr = "Paid"
            Case Else
                ' Any member outside the view's column list ends here, such as TableName or a name
                ' that differs in spelling. The exception message includes the member name, so the
                ' caller can see which term of the filter expression was rejected.
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        ' Every path that does not throw assigns retStr first, so the returned text is never
        ' Nothing.
        Return retStr
    End Function


    ''' <summary>
    ''' Typed front end over Torvovia.Core.FilterArguments for this view. Every property passes the
    ''' table name, a column name and a DbType to the base class's SetFilter or GetFilterValue, so
    ''' the conditions live in the base instance. ListAsDataTable later hands such an instance to
    ''' CreateWhereFromArrayList and to CreateCommand.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.FilterArguments

        ''' <summary>
        ''' Adds no state of its own; conditions are added afterwards through the properties and
        ''' RangeSet methods below.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Filter on Type
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_OperationalCostReportDespatch", "Type")>
        Public Property Type(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reading passes "" as the default value to GetFilterValue and does not forward
                ' arithOperator. Type and Type(">") therefore read the same stored value; the
                ' operator only matters when assigning.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "Type", "")
            End Get
            Set(value As String)
                ' Written as DbType.AnsiString, the non-Unicode string parameter type, as every
                ' String filter in this class is. For example args.Type("<>") = "X" passes "<>"
                ' and "X" to SetFilter for the Type column, while args.Type = "X" passes the
                ' default "=". This is the one property here carrying the DisplayName and
                ' RadPropertyKey attributes.
                Me.SetFilter("vw_OperationalCostReportDespatch", "Type", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on TypeId
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property TypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Integer filters read back with 0 as the default value given to GetFilterValue,
                ' typed by the Of Integer argument rather than returned as Object.
                Return Me.GetFilterValue(Of Integer)("vw_OperationalCostReportDespatch", "TypeId", 0)
            End Get
            Set(value As Integer)
                ' One Int32 condition on the TypeId column. TypeIds below writes to the same
                ' column name, so a scalar and a list condition on TypeId both name one column.
                Me.SetFilter("vw_OperationalCostReportDespatch", "TypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on TypeIds
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public WriteOnly Property TypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List filter on the TypeId column. The list goes to the SetFilter overload that
                ' also takes two name strings, here both "TypeIds". Being WriteOnly it has no
                ' getter, so a list set this way cannot be read back through this class. Example:
                ' args.TypeIds = New List(Of Integer) From {2, 5}.
                Me.SetFilter("vw_OperationalCostReportDespatch", "TypeId", DbType.Int32, value, arithOperator, "TypeIds", "TypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on DespatchSundryCostId
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property DespatchSundryCostId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The column text DespatchSundryCostId is the same string GetPropertysFieldName
                ' returns and FieldNames.DespatchSundryCostId holds. All three must change
                ' together if the view column is renamed.
                Return Me.GetFilterValue(Of Integer)("vw_OperationalCostReportDespatch", "DespatchSundryCostId", 0)
            End Get
            Set(value As Integer)
                ' Any comparison can be supplied in parentheses; for example
                ' args.DespatchSundryCostId(">=") = 100 passes ">=" and 100. The operator string
                ' reaches SetFilter unchanged and is not checked in this class.
                Me.SetFilter("vw_OperationalCostReportDespatch", "DespatchSundryCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on DespatchSundryCostIds
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public WriteOnly Property DespatchSundryCostIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Both trailing name arguments repeat the plural property name, as in every list
                ' property here. The list, even an empty one, is passed on as given with no check
                ' in this class.
                Me.SetFilter("vw_OperationalCostReportDespatch", "DespatchSundryCostId", DbType.Int32, value, arithOperator, "DespatchSundryCostIds", "DespatchSundryCostIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on SundryCostTypeId
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("vw_OperationalCostReportDespatch", "SundryCostTypeId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("vw_OperationalCostReportDespatch", "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on SundryCostTypeIds
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public WriteOnly Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form for SundryCostTypeId, matching several type ids through one
                ' assignment, e.g. args.SundryCostTypeIds = New List(Of Integer) From {1, 4}.
                Me.SetFilter("vw_OperationalCostReportDespatch", "SundryCostTypeId", DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on VendorId
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property VendorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("vw_OperationalCostReportDespatch", "VendorId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("vw_OperationalCostReportDespatch", "VendorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on VendorIds
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public WriteOnly Property VendorIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' VendorIds and VendorId both target the VendorId column. The list form passes the
                ' whole List(Of Integer) in one SetFilter call rather than one condition per id.
                Me.SetFilter("vw_OperationalCostReportDespatch", "VendorId", DbType.Int32, value, arithOperator, "VendorIds", "VendorIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on VendorRate
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property VendorRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Decimal filters read back with 0 as the default; the literal 0.0 is converted to
                ' Decimal for the Of Decimal call.
                Return Me.GetFilterValue(Of Decimal)("vw_OperationalCostReportDespatch", "VendorRate", 0.0)
            End Get
            Set(value As Decimal)
                ' Written as DbType.Decimal. For example args.VendorRate("<") = 1.5D passes "<"
                ' and 1.5 to SetFilter for VendorRate.
                Me.SetFilter("vw_OperationalCostReportDespatch", "VendorRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on InvoiceNumber
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "InvoiceNumber", "")
            End Get
            Set(value As String)
                ' String values go to SetFilter exactly as given, including Nothing or an empty
                ' string; this class does not trim, validate or skip them.
                Me.SetFilter("vw_OperationalCostReportDespatch", "InvoiceNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on Comment
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Comment reads back with "", the same default used by every String filter here.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "Comment", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "Comment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on Reference
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "Reference", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "Reference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on InvoiceDate
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime filters read back with Nothing as the default, which for a DateTime in
                ' Visual Basic means DateTime.MinValue, not a null reference.
                Return Me.GetFilterValue(Of DateTime)("vw_OperationalCostReportDespatch", "InvoiceDate", Nothing)
            End Get
            Set(value As DateTime)
                ' A single DateTime condition with an operator, e.g. args.InvoiceDate(">=") =
                ' someDate. For a bounded period, InvoiceDateRangeSet below supplies both ends in
                ' one call.
                Me.SetFilter("vw_OperationalCostReportDespatch", "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub InvoiceDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Passes fromDate then toDate to SetDateRange for the InvoiceDate column. The pair is
            ' not compared or swapped, so a reversed range reaches the base class reversed.
            Me.SetDateRange("vw_OperationalCostReportDespatch", "InvoiceDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on Rate
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Rate and Quantity filters act on the view's stored values. The Total that
                ' ListAsDataTable computes from them has no filter property of its own.
                Return Me.GetFilterValue(Of Decimal)("vw_OperationalCostReportDespatch", "Rate", 0.0)
            End Get
            Set(value As Decimal)
                ' Written as DbType.Decimal, e.g. args.Rate(">") = 0D passes ">" and 0 to
                ' SetFilter for the Rate column.
                Me.SetFilter("vw_OperationalCostReportDespatch", "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on Quantity
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)("vw_OperationalCostReportDespatch", "Quantity", 0.0)
            End Get
            Set(value As Decimal)
                ' Quantity is a Decimal filter, so fractional quantities such as 2.5D can be
                ' compared directly.
                Me.SetFilter("vw_OperationalCostReportDespatch", "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on Number
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property Number(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Number is filtered as String text through an AnsiString parameter, not as a
                ' numeric value.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "Number", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "Number", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on DespatchDate
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)("vw_OperationalCostReportDespatch", "DespatchDate", Nothing)
            End Get
            Set(value As DateTime)
                Me.SetFilter("vw_OperationalCostReportDespatch", "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DespatchDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Passes fromDate and toDate to SetDateRange for DespatchDate. Each DateTime column
            ' has a RangeSet method, while no numeric, String or Boolean column does; those need
            ' the operator form instead.
            Me.SetDateRange("vw_OperationalCostReportDespatch", "DespatchDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on OrderDate
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)("vw_OperationalCostReportDespatch", "OrderDate", Nothing)
            End Get
            Set(value As DateTime)
                Me.SetFilter("vw_OperationalCostReportDespatch", "OrderDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub OrderDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Range on OrderDate, forwarded to SetDateRange under the same column name that the
            ' OrderDate property writes with an operator.
            Me.SetDateRange("vw_OperationalCostReportDespatch", "OrderDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on EstimatedArrivalDate
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)("vw_OperationalCostReportDespatch", "EstimatedArrivalDate", Nothing)
            End Get
            Set(value As DateTime)
                Me.SetFilter("vw_OperationalCostReportDespatch", "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EstimatedArrivalDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Same range call for EstimatedArrivalDate; for example
            ' EstimatedArrivalDateRangeSet(startOfWeek, endOfWeek) hands both values to
            ' SetDateRange in that order.
            Me.SetDateRange("vw_OperationalCostReportDespatch", "EstimatedArrivalDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on RequiredDate
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)("vw_OperationalCostReportDespatch", "RequiredDate", Nothing)
            End Get
            Set(value As DateTime)
                Me.SetFilter("vw_OperationalCostReportDespatch", "RequiredDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub RequiredDateRangeSet(fromDate As DateTime, toDate As DateTime)
            Me.SetDateRange("vw_OperationalCostReportDespatch", "RequiredDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on PackrunStartDate
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property PackrunStartDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)("vw_OperationalCostReportDespatch", "PackrunStartDate", Nothing)
            End Get
            Set(value As DateTime)
                Me.SetFilter("vw_OperationalCostReportDespatch", "PackrunStartDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub PackrunStartDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Each of the two pack-run date columns has its own range method and column key.
            ' Setting a range on PackrunStartDate does not touch PackrunEndDate.
            Me.SetDateRange("vw_OperationalCostReportDespatch", "PackrunStartDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on PackrunEndDate
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property PackrunEndDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)("vw_OperationalCostReportDespatch", "PackrunEndDate", Nothing)
            End Get
            Set(value As DateTime)
                Me.SetFilter("vw_OperationalCostReportDespatch", "PackrunEndDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub PackrunEndDateRangeSet(fromDate As DateTime, toDate As DateTime)
            Me.SetDateRange("vw_OperationalCostReportDespatch", "PackrunEndDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on ReceiptedDate
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)("vw_OperationalCostReportDespatch", "ReceiptedDate", Nothing)
            End Get
            Set(value As DateTime)
                Me.SetFilter("vw_OperationalCostReportDespatch", "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub ReceiptedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Last of the range methods. Its column name ReceiptedDate matches
            ' FieldNames.ReceiptedDate and the enum member at index 19.
            Me.SetDateRange("vw_OperationalCostReportDespatch", "ReceiptedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on CustomerCode
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The code and description columns follow this same String pattern: "" default on
                ' read and AnsiString on write. This covers customer, supplier, facility, grader,
                ' sundry cost type, cost group, charge method and vendor.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "CustomerCode", "")
            End Get
            Set(value As String)
                ' CustomerCode is also selected unaliased by ListAsDataTable. A value seen in that
                ' table's CustomerCode column can therefore be passed straight back here as an "="
                ' filter.
                Me.SetFilter("vw_OperationalCostReportDespatch", "CustomerCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on CustomerDescription
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "CustomerDescription", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "CustomerDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on SupplierCode
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "SupplierCode", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on SupplierDescription
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "SupplierDescription", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on FacilityCode
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' A facility can be filtered by FacilityCode text here, or by the Int32 FacilityId
                ' and FacilityIds below. Each names a different column of the view.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "FacilityCode", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on FacilityDescription
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "FacilityDescription", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on GraderCode
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Grader has no Id column in this view's list, so grader filtering is by code or
                ' description text only.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "GraderCode", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "GraderCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on GraderDescription
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "GraderDescription", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "GraderDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on ExternalReference
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property ExternalReference(Optional ByVal arithOperator As String = "=") As String
            Get
                ' ExternalReference and ExternalLoadNumber are String filters like the codes. No
                ' String column has a list form; list forms exist only for the Int32 Id columns.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "ExternalReference", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "ExternalReference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on ExternalLoadNumber
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Held as a String like Number, so it is compared as text through an AnsiString
                ' parameter.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "ExternalLoadNumber", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "ExternalLoadNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on SundryCostTypeCode
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property SundryCostTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Filters the view's SundryCostTypeCode column. In ListAsDataTable's output this
                ' column is renamed OperationalCostTypeCode, so a caller working from report
                ' column names must use this property name when filtering.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "SundryCostTypeCode", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "SundryCostTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on SundryCostTypeDescription
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property SundryCostTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The description counterpart, likewise renamed OperationalCostTypeDescription in
                ' the report output but filtered here under the view's own name.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "SundryCostTypeDescription", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "SundryCostTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on OperationalCostGroupCode
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property OperationalCostGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "OperationalCostGroupCode", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "OperationalCostGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on OperationalCostGroupDescription
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property OperationalCostGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "OperationalCostGroupDescription", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "OperationalCostGroupDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on ChargeMethodCode
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property ChargeMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Charge method, like grader, can be filtered by code and description only; no
                ' charge-method Id column appears in this view's list.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "ChargeMethodCode", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "ChargeMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on ChargeMethodDescription
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property ChargeMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "ChargeMethodDescription", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "ChargeMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on VendorCode
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property VendorCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "VendorCode", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "VendorCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on VendorDescription
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property VendorDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Vendor can be filtered through VendorId, VendorIds, VendorCode,
                ' VendorDescription or VendorRate. Each of these writes a separate column key.
                Return Me.GetFilterValue(Of String)("vw_OperationalCostReportDespatch", "VendorDescription", "")
            End Get
            Set(value As String)
                Me.SetFilter("vw_OperationalCostReportDespatch", "VendorDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on OperationalCostGroupId
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property OperationalCostGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("vw_OperationalCostReportDespatch", "OperationalCostGroupId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("vw_OperationalCostReportDespatch", "OperationalCostGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on OperationalCostGroupIds
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public WriteOnly Property OperationalCostGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form for OperationalCostGroupId, passing "OperationalCostGroupIds" twice as
                ' the extra names, like the other list setters.
                Me.SetFilter("vw_OperationalCostReportDespatch", "OperationalCostGroupId", DbType.Int32, value, arithOperator, "OperationalCostGroupIds", "OperationalCostGroupIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on FacilityId
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)("vw_OperationalCostReportDespatch", "FacilityId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("vw_OperationalCostReportDespatch", "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on FacilityIds
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' FacilityIds keys on "FacilityId", the same text the scalar FacilityId uses, with
                ' mixed-case Id as the view spells it.
                Me.SetFilter("vw_OperationalCostReportDespatch", "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on CustomerId
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' CustomerId reads and writes the column key "CustomerID" with an upper-case D.
                ' This matches GetPropertysFieldName and FieldNames.CustomerId; only the property
                ' name keeps the mixed-case spelling.
                Return Me.GetFilterValue(Of Integer)("vw_OperationalCostReportDespatch", "CustomerID", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("vw_OperationalCostReportDespatch", "CustomerID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on CustomerIds
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' CustomerIds also keys on "CustomerID", so a scalar CustomerId condition and a
                ' list condition name exactly the same column string.
                Me.SetFilter("vw_OperationalCostReportDespatch", "CustomerID", DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on OrderId
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' OrderID uses the same upper-case spelling as CustomerID and DespatchID. A key
                ' written as "OrderId" here would not equal the text GetPropertysFieldName
                ' produces for this member.
                Return Me.GetFilterValue(Of Integer)("vw_OperationalCostReportDespatch", "OrderID", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("vw_OperationalCostReportDespatch", "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on OrderIds
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter("vw_OperationalCostReportDespatch", "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on DespatchId
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' "DespatchID" is the key shared by this getter, the setter below and DespatchIds;
                ' all three must keep the same spelling.
                Return Me.GetFilterValue(Of Integer)("vw_OperationalCostReportDespatch", "DespatchID", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter("vw_OperationalCostReportDespatch", "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on DespatchIds
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter("vw_OperationalCostReportDespatch", "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on GstApplicable
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Boolean filters read back with False as the default and write DbType.Boolean.
                ' For example args.GstApplicable = True passes True with the default "=" operator.
                Return Me.GetFilterValue(Of Boolean)("vw_OperationalCostReportDespatch", "GstApplicable", False)
            End Get
            Set(value As Boolean)
                Me.SetFilter("vw_OperationalCostReportDespatch", "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on ChargeToCustomer
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property ChargeToCustomer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' ChargeToCustomer follows the Boolean pattern. The view's CreditToCustomer
                ' column, which ListAsDataTable selects, has no filter property here.
                Return Me.GetFilterValue(Of Boolean)("vw_OperationalCostReportDespatch", "ChargeToCustomer", False)
            End Get
            Set(value As Boolean)
                Me.SetFilter("vw_OperationalCostReportDespatch", "ChargeToCustomer", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on Exported
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Exported and Paid, like the other flags, have no list or range form; a single
                ' True or False condition is the only way to filter them through this class.
                Return Me.GetFilterValue(Of Boolean)("vw_OperationalCostReportDespatch", "Exported", False)
            End Get
            Set(value As Boolean)
                Me.SetFilter("vw_OperationalCostReportDespatch", "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on Paid
        ''' </summary>
        ''' <param name="arithOperator">Optional - default to =</param>
        ''' <remarks></remarks>
        Public Property Paid(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Paid is the last filter, matching the last entry of FieldNames.ToArray and of
                ' ListAsDataTableColumnIndex.
                Return Me.GetFilterValue(Of Boolean)("vw_OperationalCostReportDespatch", "Paid", False)
            End Get
            Set(value As Boolean)
                Me.SetFilter("vw_OperationalCostReportDespatch", "Paid", DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class


    ''' <summary>
    ''' Holds the view's 47 column names as String constants, plus a full-column SELECT. Const
    ''' values are compile-time constants, so code that uses them is compiled with the text itself.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Instances carry no state; every member is Const or Shared and can be used as, for
        ''' example, FieldNames.Rate without construction.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each value is the column text as the view spells it. All equal their constant names
        ''' except CustomerId, OrderId and DespatchId, whose values end in upper-case ID.
        ''' </summary>
        Public Const Type As String = "Type"
        Public Const TypeId As String = "TypeId"
        Public Const DespatchSundryCostId As String = "DespatchSundryCostId"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const VendorId As String = "VendorId"
        Public Const VendorRate As String = "VendorRate"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const Comment As String = "Comment"
        Public Const Reference As String = "Reference"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Rate As String = "Rate"
        Public Const Quantity As String = "Quantity"
        Public Const Number As String = "Number"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const OrderDate As String = "OrderDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const PackrunStartDate As String = "PackrunStartDate"
        Public Const PackrunEndDate As String = "PackrunEndDate"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const GraderCode As String = "GraderCode"
        Public Const GraderDescription As String = "GraderDescription"
        Public Const ExternalReference As String = "ExternalReference"
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const SundryCostTypeCode As String = "SundryCostTypeCode"
        Public Const SundryCostTypeDescription As String = "SundryCostTypeDescription"
        Public Const OperationalCostGroupCode As String = "OperationalCostGroupCode"
        Public Const OperationalCostGroupDescription As String = "OperationalCostGroupDescription"
        Public Const ChargeMethodCode As String = "ChargeMethodCode"
        Public Const ChargeMethodDescription As String = "ChargeMethodDescription"
        Public Const VendorCode As String = "VendorCode"
        Public Const VendorDescription As String = "VendorDescription"
        Public Const OperationalCostGroupId As String = "OperationalCostGroupId"
        Public Const FacilityId As String = "FacilityId"
        ''' <summary>
        ''' From here the three ID constants hold the upper-case column text that
        ''' GetPropertysFieldName and FilterArguments also use.
        ''' </summary>
        Public Const CustomerId As String = "CustomerID"
        Public Const OrderId As String = "OrderID"
        Public Const DespatchId As String = "DespatchID"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const ChargeToCustomer As String = "ChargeToCustomer"
        Public Const Exported As String = "Exported"
        Public Const Paid As String = "Paid"

        ''' <summary>
        ''' Builds a new array on each call, so a caller may modify the result without affecting
        ''' later calls. It holds all 47 names.
        ''' </summary>
        Public Shared Function ToArray() As String()

            ' The order of this literal matches OpenRecordSelect and ListAsDataTableColumnIndex
            ' position for position. For example ToArray()(ListAsDataTableColumnIndex.Paid) is
            ' "Paid" at index 46.
            Return {FieldNames.Type,
                    FieldNames.TypeId,
                    FieldNames.DespatchSundryCostId,
                    FieldNames.SundryCostTypeId,
                    FieldNames.VendorId,
                    FieldNames.VendorRate,
                    FieldNames.InvoiceNumber,
                    FieldNames.Comment,
                    FieldNames.Reference,
                    FieldNames.InvoiceDate,
                    FieldNames.Rate,
                    FieldNames.Quantity,
                    FieldNames.Number,
                    FieldNames.DespatchDate,
                    FieldNames.OrderDate,
                    FieldNames.EstimatedArrivalDate,
                    FieldNames.RequiredDate,
                    FieldNames.PackrunStartDate,
                    FieldNames.PackrunEndDate,
                    FieldNames.ReceiptedDate,
                    FieldNames.CustomerCode,
                    FieldNames.CustomerDescription,
                    FieldNames.SupplierCode,
                    FieldNames.SupplierDescription,
                    FieldNames.FacilityCode,
                    FieldNames.FacilityDescription,
                    FieldNames.GraderCode,
                    FieldNames.GraderDescription,
                    FieldNames.ExternalReference,
                    FieldNames.ExternalLoadNumber,
                    FieldNames.SundryCostTypeCode,
                    FieldNames.SundryCostTypeDescription,
                    FieldNames.OperationalCostGroupCode,
                    FieldNames.OperationalCostGroupDescription,
                    FieldNames.ChargeMethodCode,
                    FieldNames.ChargeMethodDescription,
                    FieldNames.VendorCode,
                    FieldNames.VendorDescription,
                    FieldNames.OperationalCostGroupId,
                    FieldNames.FacilityId,
                    FieldNames.CustomerId,
                    FieldNames.OrderId,
                    FieldNames.DespatchId,
                    FieldNames.GstApplicable,
                    FieldNames.ChargeToCustomer,
                    FieldNames.Exported,
                    FieldNames.Paid}

        End Function

        ''' <summary>
        ''' Plain SELECT of the same 47 columns in the same order as ToArray, with no WHERE, GROUP
        ''' BY or ORDER BY. Any condition has to be appended by the caller. Unlike ListAsDataTable
        ''' it uses no aliases, computes no Total and includes the Id columns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Type, TypeId, DespatchSundryCostId, SundryCostTypeId, VendorId, VendorRate, InvoiceNumber, Comment, Reference, InvoiceDate, Rate, Quantity, Number, " &
                                                            "DespatchDate, OrderDate, EstimatedArrivalDate, RequiredDate, PackrunStartDate, PackrunEndDate, ReceiptedDate, " &
                                                            "CustomerCode, CustomerDescription, SupplierCode, SupplierDescription, FacilityCode, FacilityDescription, " &
                                                            "GraderCode, GraderDescription, ExternalReference, ExternalLoadNumber, SundryCostTypeCode, SundryCostTypeDescription, " &
                                                            "OperationalCostGroupCode, OperationalCostGroupDescription, ChargeMethodCode, ChargeMethodDescription, " &
                                                            "VendorCode, VendorDescription, OperationalCostGroupId, FacilityId, CustomerID, OrderID, DespatchID, GstApplicable, " &
                                                            "ChargeToCustomer, Exported, Paid " &
                                                   "FROM dbo.vw_OperationalCostReportDespatch"
    End Class


    ''' <summary>
    ''' Zero-based positions that follow ToArray and OpenRecordSelect: Type is 0, Rate is 10,
    ''' CustomerId is 40 and Paid is 46. Inserting a column anywhere but the end shifts every later
    ''' value, so all three lists must change together.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Every member is written in brackets. This is required where a name is a Visual Basic
        ''' keyword, as Type is, and harmless for the rest.
        ''' </summary>
        [Type]
        [TypeId]
        [DespatchSundryCostId]
        [SundryCostTypeId]
        [VendorId]
        [VendorRate]
        [InvoiceNumber]
        [Comment]
        [Reference]
        [InvoiceDate]
        [Rate]
        [Quantity]
        [Number]
        [DespatchDate]
        [OrderDate]
        [EstimatedArrivalDate]
        [RequiredDate]
        [PackrunStartDate]
        [PackrunEndDate]
        [ReceiptedDate]
        [CustomerCode]
        [CustomerDescription]
        [SupplierCode]
        [SupplierDescription]
        [FacilityCode]
        [FacilityDescription]
        [GraderCode]
        [GraderDescription]
        [ExternalReference]
        [ExternalLoadNumber]
        [SundryCostTypeCode]
        [SundryCostTypeDescription]
        [OperationalCostGroupCode]
        [OperationalCostGroupDescription]
        [ChargeMethodCode]
        [ChargeMethodDescription]
        [VendorCode]
        [VendorDescription]
        [OperationalCostGroupId]
        [FacilityId]
        ''' <summary>
        ''' CustomerId is 40, the index of "CustomerID" in ToArray. The member keeps the property's
        ''' mixed-case spelling, not the column text.
        ''' </summary>
        [CustomerId]
        [OrderId]
        [DespatchId]
        [GstApplicable]
        [ChargeToCustomer]
        [Exported]
        ''' <summary>
        ''' Paid is 46, the last index; there are 47 members, one per FieldNames constant.
        ''' </summary>
        [Paid]
    End Enum

End Class
