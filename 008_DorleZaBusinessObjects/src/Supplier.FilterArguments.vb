' Maps a supplier's data row and database columns for reading, listing, export and filtering.
' DescriptionField reads and writes the row's display column, and OpenRecord and the combo list
' route through a FilterArguments passed to the base-class fetch methods. GetMyobApiJson builds a
' MYOB supplier payload from the supplier, its accounting branch and its entity's first bank
' account. GetMaxTimestamp and FetchSupplierSupplierModules run their own SQL. The nested
' FilterArguments turns typed, operator-indexed properties into SetFilter and GetFilterValue
' calls, which CreateWhereFromArrayList and the fetch methods then consume.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class Supplier
    Inherits Torvovia.Core.BaseBusinessClass
    Implements Interfaces.ICharacteristicType

    ''' <summary>
    ''' Description (Not the same as the code)
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[Supplier]", "SupplierDescription"), DisplayName("Description"), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required"),
       StringLength(100)>
    Public Property DescriptionField As String Implements Interfaces.ICharacteristicType.DescriptionField
        Get
            ' Reads the column named by DISPLAY_FIELDNAME from the current data row. The
            ' FilterArguments SupplierDescription filter uses the same constant, so the stored
            ' value and the filter stay on one column.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            ' VB Trim strips leading and trailing spaces before storing, so " Acme " is saved as
            ' "Acme". A Nothing value becomes an empty string rather than a null.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Read-only alias that returns DescriptionField unchanged, so both names always report the
    ''' same value.
    ''' </summary>
    Public ReadOnly Property SupplierDescription() As String
        Get
            Return Me.DescriptionField
        End Get
    End Property

    ''' <summary>
    ''' Opens record for a given Id. Overrides the base method, as for comboSupplier controls the text
    ''' to is left display unchanged if it fails to find a record and this is not acceptable.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value) As Torvovia.Interfaces.IMethodResult Implements Interfaces.ICharacteristicType.OpenRecord
        ' value is untyped and compared to 0 before any query runs. A zero Id returns a Failed
        ' result with a message instead of fetching, which the summary above relies on so that an
        ' empty selection never leaves stale text shown.
        If value = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            ' A fresh filter object is built so that no filters from earlier calls can narrow this
            ' lookup.
            Dim filterArgs As New FilterArguments
            With filterArgs
                ' Clearing first makes the SupplierId equality filter below the only parameter
                ' sent to OpenRecordByFilterArguments.
                .ClearFilterParameters()
                ' The Id setter converts value to Integer and records an "=" filter on the
                ' SupplierId column. For example, value 42 gives an equality filter on SupplierId
                ' 42.
                .Id("=") = value
                ' The result of the filtered open is returned as is, so its success or failure
                ' status comes from the base fetch.
                Return OpenRecordByFilterArguments(filterArgs)
            End With
        End If
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable Implements Interfaces.ICharacteristicType.FetchListForComboControl
        ' Delegates to the overload that takes filters, passing a newly built FilterArguments with
        ' no filters added here, so the combo list is not narrowed by this method.
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the vendor payload from SupplierCode and DescriptionField. Payment instructions are
    ''' attached only when includeBackAccountDetails is True and the entity has at least one bank
    ''' account.
    ''' </summary>
    Public Function GetMyobApiJson(ByVal includeBackAccountDetails As Boolean) As MYOBApiCommunication.MyobAdvancedJson_Supplier
        Dim x As New MYOBApiCommunication.MyobAdvancedJson_Supplier
        x.VendorID = Me.SupplierCode
        x.VendorName = Me.DescriptionField
        ' VendorClass is set only when a branch Id is positive, so AccountingBranch is not
        ' dereferenced for suppliers with no branch. Otherwise VendorClass is left unassigned
        ' here.
        If AccountingBranchId > 0 Then x.VendorClass = Me.AccountingBranch.AccountingBranchCode

        ' The entity's bank account list is read even when bank details are not requested, because
        ' the Count check below needs it.
        Dim accountList = Me.Entity.EntityBankAccounts
        ' Only the first account in the list is used. Any further accounts are ignored.
        If includeBackAccountDetails AndAlso accountList.Count > 0 Then
            Dim paymentInstructionsList As New List(Of MYOBApiCommunication.MyobAdvancedJson_SupplierPaymentInstructions)

            'Create an array from the hyphen delimited string. The first element is the BSB and the last element the account number
            Dim accNoParts() As String = accountList.First.AusAccountNumber.Split(New Char() {"-"c})

            Dim supplierAccountNumber As New MYOBApiCommunication.MyobAdvancedJson_SupplierPaymentInstructions
            supplierAccountNumber.Description = "Account Number"
            ' The number is taken only when the split gives exactly two parts. "123456-7890"
            ' yields "7890", while "123-456-7890" gives three parts, so no value is assigned.
            If accNoParts.Count = 2 Then supplierAccountNumber.Value = accNoParts(1)

            Dim supplierAccountName As New MYOBApiCommunication.MyobAdvancedJson_SupplierPaymentInstructions
            supplierAccountName.Description = "Title of Account"
            ' The account name is copied whether or not the number split succeeded.
            supplierAccountName.Value = accountList.First.AccountName

            Dim supplierAccountBsb As New MYOBApiCommunication.MyobAdvancedJson_SupplierPaymentInstructions
            supplierAccountBsb.Description = "BSB Number"
            ' Uses the same two-part rule as the account number, so BSB and number are either both
            ' set or both left unassigned. For "123456-7890" the BSB is "123456".
            If accNoParts.Count = 2 Then supplierAccountBsb.Value = accNoParts(0)

            ' Instructions are added in a fixed order: account number, account title, then BSB.
            paymentInstructionsList.Add(supplierAccountNumber)
            paymentInstructionsList.Add(supplierAccountName)
            paymentInstructionsList.Add(supplierAccountBsb)

            ' AsEnumerable returns the list typed as IEnumerable for the PaymentInstructions
            ' property.
            x.PaymentInstructions = paymentInstructionsList.AsEnumerable
        End If
        Return x
    End Function

    ''' <summary>
    ''' Returns one binary concurrency stamp that reflects changes to either supplier rows or their
    ''' entities. Callers can compare it with a stored value to detect that something in either
    ''' table changed.
    ''' </summary>
    Public Function GetMaxTimestamp() As Byte()

        ' Each inner SELECT yields one maximum, one from Entity rows joined to a supplier and one
        ' from Supplier itself. UNION combines them and the outer MAX picks the greater, so a
        ' newer stamp in either table raises the result. With no suppliers, both maxima are NULL.
        Dim queryString = "SELECT MAX(v.t) FROM
(
SELECT MAX(Entity.ConcurTimeStamp) t FROM Supplier INNER JOIN Entity ON Supplier.EntityID = Entity.EntityId
UNION
SELECT MAX(ConcurTimeStamp) t FROM Supplier
) v"
        Dim db = mSysArgs.Db
        Dim dbCommand As Common.DbCommand

        Try
            dbCommand = db.GetSqlStringCommand(queryString)
            ' Runs as a scalar query with the object's system arguments and current transaction,
            ' and returns the value as a byte array.
            Return Torvovia.Core.Data.ExecuteScalar(Of Byte())(Me.mSysArgs, Me.mDbTransaction, dbCommand, Nothing)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function FetchSupplierSupplierModules(Optional filterArgs As FilterArguments = Nothing) As DataTable
        ' A missing filter is replaced with an empty FilterArguments, so callers can omit it to
        ' request the unfiltered join.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sql As String

        Dim orderBy As String = String.Empty
        Dim selectList As String = String.Empty
        ' The inner join returns one row per supplier module. A supplier with no modules does not
        ' appear, and a supplier with three modules appears three times.
        sql = "SELECT Supplier.SupplierId, Supplier.SupplierCode, SupplierModule.SupplierModuleId, SupplierModule.SupplierModuleCode, SupplierModule.SupplierModuleAlias
						FROM Supplier INNER JOIN
SupplierModule ON Supplier.SupplierId = SupplierModule.SupplierId"
        ' The WHERE text is generated from the filters the caller set, and those filters name
        ' Supplier.TABLE_NAME columns.
        Dim whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Empty select-list and order-by strings are passed, so FetchList receives only the SQL,
        ' the filters and the generated WHERE clause.
        Return FetchList(filterArgs, sql, whereClause, selectList, orderBy)
    End Function


    Partial Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Write-only list form of the DebtorId filter. Unlike the single-value setters, it passes
        ''' a list plus two extra name arguments to SetFilter.
        ''' </summary>
        WriteOnly Property DebtorIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(Supplier.TABLE_NAME, "DebtorId", DbType.Int32, value, arithOperator, "DebtorIds", "DebtorIds")
            End Set
        End Property

        ''' <summary>
        ''' List counterpart of Id on the same SupplierId column, passing the same two extra name
        ''' arguments as DebtorIds.
        ''' </summary>
        WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(Supplier.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        ''' <summary>
        ''' Every property in this class uses this pattern: the index picks the comparison operator,
        ''' defaulting to "=", for the setter only. The getter ignores the operator and returns the
        ''' stored value, or 0 when none is set.
        ''' </summary>
        Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The default of 0 means an unset Id and a filter on Id 0 read back the same.
                ' OpenRecord rejects 0 before it ever sets this filter.
                Return Me.GetFilterValue(Of Integer)(Supplier.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                ' For example, setting Id(">") = 100 records a SupplierId filter with operator ">"
                ' and value 100 as an Int32 parameter.
                SetFilter(Supplier.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the Supplier table's EntityId column, the same column that GetMaxTimestamp
        ''' joins to Entity.
        ''' </summary>
        Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Supplier.TABLE_NAME, "EntityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Supplier.TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String filters are sent as DbType.AnsiString, and unset values read back as an empty
        ''' string.
        ''' </summary>
        Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME instead of a literal so the filter always targets the column that
        ''' DescriptionField reads and writes.
        ''' </summary>
        Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, Supplier.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, Supplier.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean getters default to False, so a stored False filter cannot be told apart from no
        ''' filter by reading the property back.
        ''' </summary>
        Property SelfTruck(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, "SelfTruck", False)
            End Get
            Set(value As Boolean)
                SetFilter(Supplier.TABLE_NAME, "SelfTruck", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property ExternalSupplier(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, "ExternalSupplier", False)
            End Get
            Set(value As Boolean)
                SetFilter(Supplier.TABLE_NAME, "ExternalSupplier", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date getters return Date.MinValue when no filter is set.
        ''' </summary>
        Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Supplier.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Supplier.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through SetDateRange instead of a single-operator
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(Supplier.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Supplier.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Supplier.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(Supplier.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The concurrency stamp is filtered as DbType.Binary, and the getter returns Nothing when
        ''' unset, unlike the value-type defaults.
        ''' </summary>
        Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(Supplier.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(Supplier.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Although the name reads like a flag, this filter is typed Int32 with a default of 0.
        ''' </summary>
        Property LogisticsCustomer(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Supplier.TABLE_NAME, "LogisticsCustomer", 0)
            End Get
            Set(value As Integer)
                SetFilter(Supplier.TABLE_NAME, "LogisticsCustomer", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property DefaultCustomerCharge(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Supplier.TABLE_NAME, "DefaultCustomerCharge", 0)
            End Get
            Set(value As Integer)
                SetFilter(Supplier.TABLE_NAME, "DefaultCustomerCharge", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property DefaultConsignmentType(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Supplier.TABLE_NAME, "DefaultConsignmentType", 0)
            End Get
            Set(value As Integer)
                SetFilter(Supplier.TABLE_NAME, "DefaultConsignmentType", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property LabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "LabelAddressText", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "LabelAddressText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property HPin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "HPin", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "HPin", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property PropertyNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "PropertyNumber", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "PropertyNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property ExportSiteName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "ExportSiteName", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "ExportSiteName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property ManualGrowerPayment(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, "ManualGrowerPayment", False)
            End Get
            Set(value As Boolean)
                SetFilter(Supplier.TABLE_NAME, "ManualGrowerPayment", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property FreightPayeeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "FreightPayeeCode", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "FreightPayeeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property GrowingRegionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Supplier.TABLE_NAME, "GrowingRegionId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Supplier.TABLE_NAME, "GrowingRegionId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property GrowerPaymentApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, "GrowerPaymentApplicable", False)
            End Get
            Set(value As Boolean)
                SetFilter(Supplier.TABLE_NAME, "GrowerPaymentApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property PackingChargeApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, "PackingChargeApplicable", False)
            End Get
            Set(value As Boolean)
                SetFilter(Supplier.TABLE_NAME, "PackingChargeApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property AllowMultiBatchPackruns(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, "AllowMultiBatchPackruns", False)
            End Get
            Set(value As Boolean)
                SetFilter(Supplier.TABLE_NAME, "AllowMultiBatchPackruns", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value DebtorId filter on the column that DebtorIds also targets.
        ''' </summary>
        Property DebtorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Supplier.TABLE_NAME, "DebtorId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Supplier.TABLE_NAME, "DebtorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property NzGapNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "NzGapNumber", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "NzGapNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like the other date filters, the getter yields Date.MinValue when unset, and the range
        ''' helper below gives a from/to alternative.
        ''' </summary>
        Property NzGapExpiryDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(Supplier.TABLE_NAME, "NzGapExpiryDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(Supplier.TABLE_NAME, "NzGapExpiryDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Applies a from/to range to NzGapExpiryDate, for example to find suppliers whose expiry
        ''' falls within a chosen period.
        ''' </summary>
        Public Sub NzGapExpiryDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(Supplier.TABLE_NAME, "NzGapExpiryDate", fromDate, toDate)
        End Sub

        Property DocProductionSite(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "DocProductionSite", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "DocProductionSite", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property InternalPackQuality(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, "InternalPackQuality", False)
            End Get
            Set(value As Boolean)
                SetFilter(Supplier.TABLE_NAME, "InternalPackQuality", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property RequiresPickRate(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, "RequiresPickRate", False)
            End Get
            Set(value As Boolean)
                SetFilter(Supplier.TABLE_NAME, "RequiresPickRate", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property InternalPickers(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, "InternalPickers", False)
            End Get
            Set(value As Boolean)
                SetFilter(Supplier.TABLE_NAME, "InternalPickers", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filters default to 0 on read, the same as the Id and DebtorId filters.
        ''' </summary>
        Property PaymentTermsId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Supplier.TABLE_NAME, "PaymentTermsId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Supplier.TABLE_NAME, "PaymentTermsId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property AlratraCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The column name is ALRATRACode, which differs in case from the property name.
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "ALRATRACode", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "ALRATRACode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property AlratraRegistered(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, "ALRATRARegistered", False)
            End Get
            Set(value As Boolean)
                SetFilter(Supplier.TABLE_NAME, "ALRATRARegistered", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Supplier.TABLE_NAME, "MarketerId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Supplier.TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Longitude and Latitude are filtered as AnsiString text, so operators such as "&gt;"
        ''' compare strings, not numbers.
        ''' </summary>
        Property Longitude(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "Longitude", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "Longitude", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property Latitude(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "Latitude", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "Latitude", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Property ScaleRebateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Supplier.TABLE_NAME, "ScaleRebateId", 0)
            End Get
            Set(value As Integer)
                SetFilter(Supplier.TABLE_NAME, "ScaleRebateId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property AccountingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Supplier.TABLE_NAME, "AccountingCode", "")
            End Get
            Set(value As String)
                SetFilter(Supplier.TABLE_NAME, "AccountingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like the other Boolean filters, the getter returns False when no IsReceiptByVariety
        ''' filter is set.
        ''' </summary>
        Property IsReceiptByVariety(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Supplier.TABLE_NAME, "IsReceiptByVariety", False)
            End Get
            Set(value As Boolean)
                SetFilter(Supplier.TABLE_NAME, "IsReceiptByVariety", DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class
End Class
