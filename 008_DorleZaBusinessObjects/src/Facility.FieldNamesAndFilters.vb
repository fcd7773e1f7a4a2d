' Declares the Facility table's column names and the typed search criteria used to query it.
' FieldNames holds one constant per column, ToArray returns those names, and OpenRecordSelect
' lists the same columns in the same order over [dbo].[Facility], so a column added to one must be
' added at the same position in the other and as a constant. FilterArguments exposes parameterised
' properties for many of those columns. Each setter passes Facility.TABLE_NAME, a column name, a
' DbType, the value and an optional comparison operator to the inherited SetFilter, and each
' getter reads back through GetFilterValue with a default for its type. The constructor seeds a
' DeletedDate criterion before any property is set. Every filter property except RepName spells
' its column as a literal instead of using FieldNames, so renaming a column means editing both
' places.
Imports Torvovia.Core

Partial Public Class Facility
    Inherits BaseBusinessClass


#Region "Constants"

    ''' <summary>
    ''' Column names for the Facility table. Shadows hides any FieldNames of the base class, so code
    ''' that reaches this type through BaseBusinessClass gets the base list, not this one.
    ''' </summary>
    Public Shadows Class FieldNames
        ''' <summary>
        ''' Id and FacilityId are the same column. Id lets shared code find the key without knowing
        ''' this table's key name.
        ''' </summary>
        Public Const Id = "FacilityId"
        ''' <summary>
        ''' FacilityId is the key column and comes first in both ToArray and the SELECT list, so
        ''' code that pairs those names with result columns by index finds the key at index 0. Id
        ''' shares its value but appears in neither list.
        ''' </summary>
        Public Const FacilityId = "FacilityId"
        Public Const FacilityCode = "FacilityCode"
        Public Const FacilityDescription = "FacilityDescription"
        Public Const FacilityTypeId = "FacilityTypeId"
        ''' <summary>
        ''' The FilterArguments constructor passes its own "DeletedDate" literal to
        ''' AddDefaultDeletedDateParameter rather than this constant. If the column is renamed, both
        ''' strings must change together or the default criterion will name a column that no longer
        ''' exists.
        ''' </summary>
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        Public Const IpNumber = "IpNumber"
        Public Const EntityId = "EntityId"
        Public Const CustomerGroupId = "CustomerGroupId"
        Public Const PackerId = "PackerId"
        Public Const GraderId = "GraderId"
        Public Const LabelAddressText = "LabelAddressText"
        Public Const AutoTransfer = "AutoTransfer"
        Public Const TransferToFacilityId = "TransferToFacilityId"
        Public Const FreightPayeeCode = "FreightPayeeCode"
        ''' <summary>
        ''' AutoLoadAndTransfer, WeightOnInwardsReceipt and EnableSiteToSiteTransfers each have a
        ''' Boolean criterion in FilterArguments. Those properties repeat these values as literals
        ''' instead of referencing the constants, so no compile-time check catches a mismatch.
        ''' </summary>
        Public Const AutoLoadAndTransfer = "AutoLoadAndTransfer"
        Public Const WeightOnInwardsReceipt = "WeightOnInwardsReceipt"
        Public Const EnableSiteToSiteTransfers = "EnableSiteToSiteTransfers"
        Public Const AccountingBranchId = "AccountingBranchId"
        Public Const MarketCreditSystemCode = "MarketCreditSystemCode"
        ''' <summary>
        ''' The property is LocationRoomId but the column is spelled LocationRoomID. Filter and
        ''' select code use the column spelling, so keep them in step if either changes.
        ''' </summary>
        Public Const LocationRoomId = "LocationRoomID"
        Public Const UseDetailsForDocs = "UseDetailsForDocs"
        Public Const ReportAddress = "ReportAddress"
        Public Const Phone = "Phone"
        Public Const Fax = "Fax"
        Public Const Email = "Email"
        Public Const WebAddress = "WebAddress"
        ''' <summary>
        ''' The GST, ABN, EDI and TwoIC constants keep upper-case acronyms in the value while the
        ''' constant names use Pascal case. The value is the one that must match the database.
        ''' </summary>
        Public Const GstNumber = "GSTNumber"
        Public Const AbnNumber = "ABNNumber"
        ''' <summary>
        ''' Logo is the only column whose criterion in FilterArguments is typed Byte() and sent as
        ''' DbType.Binary. Every String criterion goes as DbType.AnsiString instead.
        ''' </summary>
        Public Const Logo = "Logo"
        Public Const BankDetails = "BankDetails"
        ''' <summary>
        ''' The RepName criterion in FilterArguments names its column through
        ''' Facility.DISPLAY_FIELDNAME, not this constant. The RepName filter and this RepName
        ''' column therefore agree only while that constant holds the same name.
        ''' </summary>
        Public Const RepName = "RepName"
        Public Const SpecifyTransferValidation = "SpecifyTransferValidation"
        Public Const StrictTransferValidation = "StrictTransferValidation"
        Public Const RegionId = "RegionId"
        ''' <summary>
        ''' From here to DespatchEdiReportFormatId, the Inwards, Despatch and Packrun settings are
        ''' interleaved rather than grouped by flow, and ToArray and the SELECT copy that order
        ''' exactly. A new setting for one flow goes at the same index in both lists, not beside its
        ''' siblings, or every position after it shifts. For example, InwardsEdiReportFormatId is
        ''' entry 46 of 53 and follows PackrunEdiDeliveryMethodId.
        ''' </summary>
        Public Const InwardsCustomFileFormatId = "InwardsCustomFileFormatId"
        Public Const EnableInwardsReceiptEdi = "EnableInwardsReceiptEdi"
        Public Const DespatchCustomFileFormatId = "DespatchCustomFileFormatId"
        Public Const EnableDespatchEdi = "EnableDespatchEdi"
        Public Const InwardsEdiDeliveryMethodId = "InwardsEdiDeliveryMethodId"
        Public Const EnablePackrunEdi = "EnablePackrunEdi"
        Public Const DespatchEdiDeliveryMethodId = "DespatchEdiDeliveryMethodId"
        Public Const PackrunCustomFileFormatId = "PackrunCustomFileFormatId"
        Public Const PackrunEdiDeliveryMethodId = "PackrunEdiDeliveryMethodId"
        Public Const InwardsEdiReportFormatId = "InwardsEdiReportFormatId"
        Public Const PackrunEdiReportFormatId = "PackrunEdiReportFormatId"
        Public Const DespatchEdiReportFormatId = "DespatchEdiReportFormatId"
        Public Const EdiName = "EDIName"
        Public Const ExternalPackagingAccount = "ExternalPackagingAccount"
        Public Const TwoIcPhone = "TwoICPhone"
        Public Const TwoIcEmail = "TwoICEmail"
        ''' <summary>
        ''' TwoIcAddress is last in ToArray and in the SELECT column list. A column appended after
        ''' it must also be appended to the end of both, taking ToArray to 54 entries. Adding the
        ''' constant here alone leaves both lists unchanged.
        ''' </summary>
        Public Const TwoIcAddress = "TwoICAddress"


        ''' <summary>
        ''' Returns every column name, in the same order as the OpenRecordSelect column list (53
        ''' entries). Id appears only once, as "FacilityId", so the array has no duplicates. Keep
        ''' both lists in the same order when adding a column.
        ''' </summary>
        Public Shared Function ToArray() As String()

            ' The first entry is a literal rather than FacilityId. Renaming the key constant will
            ' not change it.
            Return {"FacilityId", FacilityCode, FacilityDescription, FacilityTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IpNumber, EntityId, CustomerGroupId, PackerId, GraderId, LabelAddressText, AutoTransfer, TransferToFacilityId, FreightPayeeCode, AutoLoadAndTransfer, WeightOnInwardsReceipt, EnableSiteToSiteTransfers, AccountingBranchId, MarketCreditSystemCode, LocationRoomId, UseDetailsForDocs, ReportAddress, Phone, Fax, Email, WebAddress, GstNumber, AbnNumber, Logo, BankDetails, RepName, SpecifyTransferValidation, StrictTransferValidation, RegionId, InwardsCustomFileFormatId, EnableInwardsReceiptEdi, DespatchCustomFileFormatId, EnableDespatchEdi, InwardsEdiDeliveryMethodId, EnablePackrunEdi, DespatchEdiDeliveryMethodId, PackrunCustomFileFormatId, PackrunEdiDeliveryMethodId, InwardsEdiReportFormatId, PackrunEdiReportFormatId, DespatchEdiReportFormatId, EdiName, ExternalPackagingAccount, TwoIcPhone, TwoIcEmail, TwoIcAddress}
        End Function

        ''' <summary>
        ''' This query has no WHERE clause, so deleted sites are returned too. Callers that need
        ''' them hidden must add their own criteria. The column order matches ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  FacilityId, FacilityCode, FacilityDescription, FacilityTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IpNumber, EntityId, CustomerGroupId, PackerId, GraderId, LabelAddressText, AutoTransfer, TransferToFacilityId, FreightPayeeCode, AutoLoadAndTransfer, WeightOnInwardsReceipt, EnableSiteToSiteTransfers, AccountingBranchId, MarketCreditSystemCode, LocationRoomID, UseDetailsForDocs, ReportAddress, Phone, Fax, Email, WebAddress, GSTNumber, ABNNumber, Logo, BankDetails, RepName, SpecifyTransferValidation, StrictTransferValidation, RegionId, InwardsCustomFileFormatId, EnableInwardsReceiptEdi, DespatchCustomFileFormatId, EnableDespatchEdi, InwardsEdiDeliveryMethodId, EnablePackrunEdi, DespatchEdiDeliveryMethodId, PackrunCustomFileFormatId, PackrunEdiDeliveryMethodId, InwardsEdiReportFormatId, PackrunEdiReportFormatId, DespatchEdiReportFormatId, EDIName, ExternalPackagingAccount, TwoICPhone, TwoICEmail, TwoICAddress FROM [dbo].[Facility]"

    End Class

#End Region

    Partial Public Shadows Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' The getter looks the value up by table and column only, so the operator argument has no
        ''' effect on a read. It passes False as its fallback, so a caller reading the property
        ''' cannot tell an unset criterion from one set to False.
        ''' </summary>
        Public Property AutoLoadAndTransfer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Facility.TABLE_NAME, "AutoLoadAndTransfer", False)
            End Get
            Set(ByVal value As Boolean)
                ' Setting the property to False still adds a criterion, which then matches only
                ' rows where the flag is false. It does not clear the filter.
                Me.SetFilter(Facility.TABLE_NAME, "AutoLoadAndTransfer", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The operator is a property argument, as with AutoLoadAndTransfer. For example,
        ''' filters.WeightOnInwardsReceipt("&lt;&gt;") = True passes "WeightOnInwardsReceipt",
        ''' DbType.Boolean, True and "&lt;&gt;" to SetFilter. With no argument the operator is "=".
        ''' </summary>
        Public Property WeightOnInwardsReceipt(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Facility.TABLE_NAME, "WeightOnInwardsReceipt", False)
            End Get
            Set(ByVal value As Boolean)
                ' Getter and setter both spell WeightOnInwardsReceipt as a literal. If only one
                ' changed, a read would look up a column the setter never filled and get back the
                ' False fallback.
                Me.SetFilter(Facility.TABLE_NAME, "WeightOnInwardsReceipt", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Property EnableSiteToSiteTransfers(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Facility.TABLE_NAME, "EnableSiteToSiteTransfers", False)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(Facility.TABLE_NAME, "EnableSiteToSiteTransfers", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Integer criteria read back 0 when unset, the same as an explicit 0, and a set 0 is sent
        ''' as a real comparison value.
        ''' </summary>
        Public Property AccountingBranchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "AccountingBranchId", 0)
            End Get
            Set(ByVal value As Integer)
                ' For example, filters.AccountingBranchId(">=") = 10 hands SetFilter the column
                ' "AccountingBranchId", DbType.Int32, the value 10 and ">=". The operator string
                ' is passed through unchanged, so it has to be one the base class understands.
                Me.SetFilter(Facility.TABLE_NAME, "AccountingBranchId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' String criteria read back "" when unset, which cannot be told apart from a criterion set
        ''' to an empty string.
        ''' </summary>
        Public Property MarketCreditSystemCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "MarketCreditSystemCode", "")
            End Get
            Set(ByVal value As String)
                ' DbType.AnsiString sends the value as a non-Unicode string parameter, as every
                ' String criterion below does. Text with characters outside the database's code
                ' page will not arrive as typed.
                Me.SetFilter(Facility.TABLE_NAME, "MarketCreditSystemCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The literal must use the database spelling LocationRoomID, as FieldNames.LocationRoomId
        ''' does, not the property's casing.
        ''' </summary>
        Public Property LocationRoomId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' AccountingBranchId and RegionId keep a Pascal-case Id in the column name, but
                ' this column ends in upper-case ID, and both getter and setter carry that
                ' spelling.
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "LocationRoomID", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(Facility.TABLE_NAME, "LocationRoomID", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property UseDetailsForDocs(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Facility.TABLE_NAME, "UseDetailsForDocs", False)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(Facility.TABLE_NAME, "UseDetailsForDocs", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Property ReportAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The ReportAddress value reaches SetFilter exactly as the caller gave it. Any
                ' partial or pattern match depends entirely on the operator passed and on how the
                ' base class applies it.
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "ReportAddress", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(Facility.TABLE_NAME, "ReportAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property Phone(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "Phone", "")
            End Get
            Set(ByVal value As String)
                ' Phone, Fax, Email and WebAddress share one pattern. A new String criterion
                ' copies it with the same literal in getter and setter and DbType.AnsiString;
                ' otherwise the getter reads a column the setter never set.
                Me.SetFilter(Facility.TABLE_NAME, "Phone", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property Fax(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "Fax", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(Facility.TABLE_NAME, "Fax", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property Email(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "Email", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(Facility.TABLE_NAME, "Email", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property WebAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "WebAddress", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(Facility.TABLE_NAME, "WebAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property GstNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' GSTNumber here and ABNNumber below use the database spelling held in
                ' FieldNames.GstNumber and FieldNames.AbnNumber, not the Pascal-case property
                ' names.
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "GSTNumber", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(Facility.TABLE_NAME, "GSTNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property AbnNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "ABNNumber", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(Facility.TABLE_NAME, "ABNNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The logo is compared as DbType.Binary. The getter returns Nothing rather than an empty
        ''' array when no criterion is held.
        ''' </summary>
        Public Property Logo(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(Facility.TABLE_NAME, "Logo", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' The array is handed to SetFilter as DbType.Binary with the chosen operator, so
                ' filters.Logo = bytes compares with "=" by default. Assigning Nothing still calls
                ' SetFilter, because the setter has no guard.
                Me.SetFilter(Facility.TABLE_NAME, "Logo", DbType.Binary, value, arithOperator)
            End Set
        End Property


        Public Property BankDetails(Optional ByVal arithOperator As String = "=") As String
            Get
                ' BankDetails follows the String pattern: the value goes to SetFilter unchanged,
                ' with no trimming or length check in this class.
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "BankDetails", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(Facility.TABLE_NAME, "BankDetails", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The column comes from Facility.DISPLAY_FIELDNAME rather than a "RepName" literal, so
        ''' getter and setter both follow whatever column that constant names.
        ''' </summary>
        Public Property RepName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, Facility.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(Facility.TABLE_NAME, Facility.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' SpecifyTransferValidation and StrictTransferValidation are separate columns with
        ''' separate criteria. Each setter calls SetFilter with its own column, so they can be set
        ''' alone or together, each with its own operator.
        ''' </summary>
        Public Property SpecifyTransferValidation(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Facility.TABLE_NAME, "SpecifyTransferValidation", False)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(Facility.TABLE_NAME, "SpecifyTransferValidation", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Property StrictTransferValidation(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Facility.TABLE_NAME, "StrictTransferValidation", False)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(Facility.TABLE_NAME, "StrictTransferValidation", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' RegionId uses the default "=" operator unless one is given. For example,
        ''' filters.RegionId = 3 passes "RegionId", DbType.Int32, 3 and "=" to SetFilter.
        ''' </summary>
        Public Property RegionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "RegionId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(Facility.TABLE_NAME, "RegionId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Each CustomFileFormatId criterion filters only its own flow's column. Setting
        ''' InwardsCustomFileFormatId = 5 puts nothing on DespatchCustomFileFormatId or
        ''' PackrunCustomFileFormatId.
        ''' </summary>
        Public Property InwardsCustomFileFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "InwardsCustomFileFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(Facility.TABLE_NAME, "InwardsCustomFileFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' This literal contains "Receipt" (EnableInwardsReceiptEdi), while EnableDespatchEdi and
        ''' EnablePackrunEdi do not. A property copied from either sibling must keep this exact
        ''' spelling.
        ''' </summary>
        Public Property EnableInwardsReceiptEdi(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Facility.TABLE_NAME, "EnableInwardsReceiptEdi", False)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(Facility.TABLE_NAME, "EnableInwardsReceiptEdi", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Property DespatchCustomFileFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "DespatchCustomFileFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(Facility.TABLE_NAME, "DespatchCustomFileFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property EnableDespatchEdi(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Facility.TABLE_NAME, "EnableDespatchEdi", False)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(Facility.TABLE_NAME, "EnableDespatchEdi", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Property InwardsEdiDeliveryMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "InwardsEdiDeliveryMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(Facility.TABLE_NAME, "InwardsEdiDeliveryMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property EnablePackrunEdi(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(Facility.TABLE_NAME, "EnablePackrunEdi", False)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(Facility.TABLE_NAME, "EnablePackrunEdi", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Property DespatchEdiDeliveryMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' DespatchEdiDeliveryMethodId sits between EnablePackrunEdi and
                ' PackrunCustomFileFormatId both here and in ToArray, which keeps the filter
                ' properties in column order.
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "DespatchEdiDeliveryMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(Facility.TABLE_NAME, "DespatchEdiDeliveryMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property PackrunCustomFileFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "PackrunCustomFileFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(Facility.TABLE_NAME, "PackrunCustomFileFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property PackrunEdiDeliveryMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "PackrunEdiDeliveryMethodId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(Facility.TABLE_NAME, "PackrunEdiDeliveryMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property InwardsEdiReportFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The ReportFormatId criteria follow the declaration order Inwards, Packrun,
                ' Despatch, matching ToArray. This differs from the Inwards, Despatch, Packrun
                ' order of the CustomFileFormatId criteria.
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "InwardsEdiReportFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(Facility.TABLE_NAME, "InwardsEdiReportFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property PackrunEdiReportFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "PackrunEdiReportFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(Facility.TABLE_NAME, "PackrunEdiReportFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property DespatchEdiReportFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(Facility.TABLE_NAME, "DespatchEdiReportFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(Facility.TABLE_NAME, "DespatchEdiReportFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The column is spelled EDIName. Keep it matching FieldNames.EdiName.
        ''' </summary>
        Public Property EdiName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "EDIName", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(Facility.TABLE_NAME, "EDIName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property ExternalPackagingAccount(Optional ByVal arithOperator As String = "=") As String
            Get
                ' ExternalPackagingAccount keeps the column's own casing, so its literal and
                ' FieldNames.ExternalPackagingAccount hold the same text as the property name.
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "ExternalPackagingAccount", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(Facility.TABLE_NAME, "ExternalPackagingAccount", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The TwoIC columns use upper-case IC in the database, unlike the property names.
        ''' </summary>
        Public Property TwoIcPhone(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "TwoICPhone", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(Facility.TABLE_NAME, "TwoICPhone", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property TwoIcEmail(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "TwoICEmail", "")
            End Get
            Set(ByVal value As String)
                ' TwoICEmail must match the value of FieldNames.TwoIcEmail. The literal is written
                ' separately in getter and setter, so a spelling change has to be made in both.
                Me.SetFilter(Facility.TABLE_NAME, "TwoICEmail", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property TwoIcAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(Facility.TABLE_NAME, "TwoICAddress", "")
            End Get
            Set(ByVal value As String)
                ' TwoIcAddress is the last criterion, and its column is also last in ToArray and
                ' the SELECT list. A criterion for a new column goes after it, using the same
                ' SetFilter pattern and the database spelling of the column.
                Me.SetFilter(Facility.TABLE_NAME, "TwoICAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The base constructor runs first so the default deleted-date criterion is added to a
        ''' fully set-up filter set.
        ''' </summary>
        Public Sub New()
            ' MyBase.New must be the first statement of a Visual Basic constructor.
            ' BaseFilterArguments is therefore always set up before AddDefaultDeletedDateParameter
            ' runs, and the default criterion cannot be moved above it.
            MyBase.New()
            ' Every new filter set starts with a DeletedDate criterion, so site searches leave out
            ' deleted sites unless a caller changes or removes it.
            Me.AddDefaultDeletedDateParameter(Facility.TABLE_NAME, "DeletedDate")
        End Sub

    End Class


End Class
