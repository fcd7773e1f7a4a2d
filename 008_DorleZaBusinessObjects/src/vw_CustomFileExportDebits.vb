' Gives read-only, filtered access to the dbo.vw_CustomFileExportDebits view as a DataTable. A
' caller builds a FilterArguments and sets typed properties or date ranges on it. Each setting is
' handed to the base class under TABLE_NAME and a FieldNames column key. The caller then passes
' the object to ListAsDataTable, which turns those filters into WHERE text and a command and runs
' them with the system arguments and transaction kept by the constructor. GetPropertysFieldName
' turns a member name into the same column spelling for expression filtering. The SELECT list,
' FieldNames.OpenRecordSelect, FieldNames.ToArray, ListAsDataTableColumnIndex and the Select Case
' all list the same 54 columns in one order, so a column change must be made in every one of them.
Imports System.Runtime.Serialization
Imports System.Runtime.CompilerServices
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Models

''' <summary>
''' Read-only access to the dbo.vw_CustomFileExportDebits view. This class holds its column names, a
''' filtered DataTable query and a filter argument class for it.
''' </summary>
<DataContract>
Public Class vw_CustomFileExportDebits
    Inherits BaseViewObject

    ''' <summary>
    ''' Assigned only in the constructor and never changed afterwards, so every ListAsDataTable call
    ''' on one instance runs with the same system arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Also assigned only in the constructor. The same object goes to both the command build and
    ''' the execute call, so the command and its execution stay on one transaction. Whatever the
    ''' caller passed, Nothing included, is handed on unchanged.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Table key for every filter in FilterArguments and the value returned by TableName. Both
    ''' SELECT strings spell out the view name separately, so renaming the view means changing them
    ''' as well.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomFileExportDebits"

#Region " Public Methods"

    ''' <summary>
    ''' Filtered using Linq.
    ''' </summary>
    ''' <param name="m">Property name</param>
    ''' <returns>Database fieldname</returns>
    ''' <remarks>
    ''' Used in dal when filtering on properties with mapping.
    ''' </remarks>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        ' Only the member name is matched. Six property names differ from their column in casing:
        ' PoNumber gives PONumber, Tce gives TCE, OrderId gives OrderID, DebitNoteId gives
        ' DebitNoteID, GlCode gives GLCode and GstApplicable gives GSTApplicable. Returning the
        ' property name unchanged for these would not match the names in FieldNames.
        Select Case m.Name
            ' Each case returns the view's column spelling, in the same order as
            ' ListAsDataTableColumnIndex. For example, member name Total (index 24) returns
            ' "Total". Under Visual Basic's default Option Compare Binary the match is
            ' case-sensitive, so a member named total would reach Case Else.
            Case "OrderNumber" : Return "OrderNumber"
            ' Traced: m.Name is "PoNumber", so this case returns "PONumber". That equals
            ' FieldNames.PoNumber, the key the PoNumber filter property writes under, so both
            ' routes name one column.
            Case "PoNumber" : Return "PONumber"
            Case "OrderDate" : Return "OrderDate"
            Case "CustomerCode" : Return "CustomerCode"
            Case "OrderComments" : Return "OrderComments"
            Case "ProductSizeCode" : Return "ProductSizeCode"
            Case "ProductSizeDescription" : Return "ProductSizeDescription"
            Case "GradeCode" : Return "GradeCode"
            Case "GradeDescription" : Return "GradeDescription"
            Case "VarietyCode" : Return "VarietyCode"
            Case "VarietyDescription" : Return "VarietyDescription"
            Case "HandlingUnitCode" : Return "HandlingUnitCode"
            Case "HandlingUnitDescription" : Return "HandlingUnitDescription"
            Case "PackTypeCode" : Return "PackTypeCode"
            Case "PackTypeDescription" : Return "PackTypeDescription"
            Case "SpecWeight" : Return "SpecWeight"
            ' Same pattern as PoNumber: the property Tce and the constant FieldNames.Tce both lead
            ' to TCE, the spelling used in both SELECT strings.
            Case "Tce" : Return "TCE"
            Case "ProduceCode" : Return "ProduceCode"
            Case "ProduceDescription" : Return "ProduceDescription"
            Case "BrandCode" : Return "BrandCode"
            Case "BrandDescription" : Return "BrandDescription"
            Case "CustomerDescription" : Return "CustomerDescription"
            Case "Rate" : Return "Rate"
            Case "Quantity" : Return "Quantity"
            Case "Total" : Return "Total"
            Case "CurrencyCode" : Return "CurrencyCode"
            Case "CurrencyDescription" : Return "CurrencyDescription"
            Case "AccountingCode" : Return "AccountingCode"
            Case "AccountingCodeDescription" : Return "AccountingCodeDescription"
            Case "ProductCode" : Return "ProductCode"
            Case "ProductDescription" : Return "ProductDescription"
            Case "FruitPerPack" : Return "FruitPerPack"
            Case "ExternalProductCode" : Return "ExternalProductCode"
            Case "ProductGroupCode" : Return "ProductGroupCode"
            Case "ProductGroupDescription" : Return "ProductGroupDescription"
            ' OrderId maps to OrderID. The list property OrderIds sets a filter on the same column
            ' but has no case of its own, so passing its member here throws.
            Case "OrderId" : Return "OrderID"
            ' DebitNoteId maps to DebitNoteID. As with OrderIds, the member DebitNoteIds has no
            ' case and ends in the exception below.
            Case "DebitNoteId" : Return "DebitNoteID"
            Case "DebitRef" : Return "DebitRef"
            Case "PaymentTerms" : Return "PaymentTerms"
            Case "ExchangeRate" : Return "ExchangeRate"
            Case "BranchCode" : Return "BranchCode"
            ' GlCode returns GLCode, the exact value of FieldNames.GlCode, so a name produced here
            ' and a key set by the GlCode filter property agree.
            Case "GlCode" : Return "GLCode"
            Case "CustomerGroupCode" : Return "CustomerGroupCode"
            Case "CustomerGroupDescription" : Return "CustomerGroupDescription"
            Case "ExternalCustomerCode" : Return "ExternalCustomerCode"
            Case "CustomerPaymentTermsCode" : Return "CustomerPaymentTermsCode"
            Case "CustomerPaymentTermsText" : Return "CustomerPaymentTermsText"
            Case "CustomerPaymentTermsNumberOfDays" : Return "CustomerPaymentTermsNumberOfDays"
            ' GstApplicable returns GSTApplicable. It is the one column here that FilterArguments
            ' sets with DbType.Boolean.
            Case "GstApplicable" : Return "GSTApplicable"
            Case "InvoiceDate" : Return "InvoiceDate"
            Case "DebitType" : Return "DebitType"
            Case "CustomerEntityCode" : Return "CustomerEntityCode"
            Case "CustomerEntityName" : Return "CustomerEntityName"
            ' RequiredDate is the last of the 54 cases, matching index 53 in
            ' ListAsDataTableColumnIndex.
            Case "RequiredDate" : Return "RequiredDate"
            ' Any name without a case here ends in NotSupportedException, so a column added to the
            ' view must also be added here before it can be used in a filter expression.
            Case Else
                ' The message carries the member name, so for m.Name = "OrderIds" it reads: Using
                ' the property 'OrderIds' in filter expressions is not supported. A null m fails
                ' earlier, when Select Case reads m.Name, with a NullReferenceException.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returns only the type name and no row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType returns the runtime type, so an instance of this class gives
        ' "vw_CustomFileExportDebits" and an instance of a derived class gives that class's own
        ' name.
        Return Me.GetType.Name
    End Function

#End Region

    ''' <summary>
    ''' The same system arguments and transaction given to the base are kept here because
    ''' ListAsDataTable hands them to the data layer, so the query runs on the caller's transaction.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        ' The base constructor runs first with the same two arguments, and only then are the local
        ' copies set. No member of this class reads them before ListAsDataTable is called.
        MyBase.New(sysArgs, transaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns the unqualified TABLE_NAME, without the dbo schema prefix that both SELECT strings
    ''' carry. The filter keys written by FilterArguments use this same unqualified form.
    ''' </summary>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Index i of the returned array names column i of a ListAsDataTable row. So
    ''' GetFieldNames()(24) is "Total", the column that ListAsDataTableColumnIndex.Total points at.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        ' Returns a fresh array each time through FieldNames.ToArray.
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Returns the rows of the view that match filterArgs as a DataTable, with columns in
    ''' ListAsDataTableColumnIndex order.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' No GROUP BY or HAVING text is supplied, so no grouping clause is passed to
        ' CreateCommand.
        Dim groupbylist As String = String.Empty

        ' Note: HAVING can only be used with the GROUP BY clause.
        Dim havingList As String = String.Empty

        ' Note: Do NOT set the orderBy parameter as the ORDER BY clause is added automatically.
        Dim openSql As String = "SELECT  dbo.vw_CustomFileExportDebits.OrderNumber, dbo.vw_CustomFileExportDebits.PONumber, dbo.vw_CustomFileExportDebits.OrderDate, dbo.vw_CustomFileExportDebits.CustomerCode, dbo.vw_CustomFileExportDebits.OrderComments, dbo.vw_CustomFileExportDebits.ProductSizeCode, dbo.vw_CustomFileExportDebits.ProductSizeDescription, dbo.vw_CustomFileExportDebits.GradeCode, dbo.vw_CustomFileExportDebits.GradeDescription, dbo.vw_CustomFileExportDebits.VarietyCode, dbo.vw_CustomFileExportDebits.VarietyDescription, dbo.vw_CustomFileExportDebits.HandlingUnitCode, dbo.vw_CustomFileExportDebits.HandlingUnitDescription, dbo.vw_CustomFileExportDebits.PackTypeCode, dbo.vw_CustomFileExportDebits.PackTypeDescription, dbo.vw_CustomFileExportDebits.SpecWeight, dbo.vw_CustomFileExportDebits.TCE, dbo.vw_CustomFileExportDebits.ProduceCode, dbo.vw_CustomFileExportDebits.ProduceDescription, dbo.vw_CustomFileExportDebits.BrandCode, dbo.vw_CustomFileExportDebits.BrandDescription, dbo.vw_CustomFileExportDebits.CustomerDescription, dbo.vw_CustomFileExportDebits.Rate, dbo.vw_CustomFileExportDebits.Quantity, dbo.vw_CustomFileExportDebits.Total, dbo.vw_CustomFileExportDebits.CurrencyCode, dbo.vw_CustomFileExportDebits.CurrencyDescription, dbo.vw_CustomFileExportDebits.AccountingCode, dbo.vw_CustomFileExportDebits.AccountingCodeDescription, dbo.vw_CustomFileExportDebits.ProductCode, dbo.vw_CustomFileExportDebits.ProductDescription, dbo.vw_CustomFileExportDebits.FruitPerPack, dbo.vw_CustomFileExportDebits.ExternalProductCode, dbo.vw_CustomFileExportDebits.ProductGroupCode, dbo.vw_CustomFileExportDebits.ProductGroupDescription, dbo.vw_CustomFileExportDebits.OrderID, dbo.vw_CustomFileExportDebits.DebitNoteID, dbo.vw_CustomFileExportDebits.DebitRef, dbo.vw_CustomFileExportDebits.PaymentTerms, dbo.vw_CustomFileExportDebits.ExchangeRate, dbo.vw_CustomFileExportDebits.BranchCode, dbo.vw_CustomFileExportDebits.GLCode, dbo.vw_CustomFileExportDebits.CustomerGroupCode, dbo.vw_CustomFileExportDebits.CustomerGroupDescription, dbo.vw_CustomFileExportDebits.ExternalCustomerCode, dbo.vw_CustomFileExportDebits.CustomerPaymentTermsCode, dbo.vw_CustomFileExportDebits.CustomerPaymentTermsText, dbo.vw_CustomFileExportDebits.CustomerPaymentTermsNumberOfDays, dbo.vw_CustomFileExportDebits.GSTApplicable, dbo.vw_CustomFileExportDebits.InvoiceDate, dbo.vw_CustomFileExportDebits.DebitType, dbo.vw_CustomFileExportDebits.CustomerEntityCode, dbo.vw_CustomFileExportDebits.CustomerEntityName, dbo.vw_CustomFileExportDebits.RequiredDate FROM dbo.vw_CustomFileExportDebits"
        ' The WHERE text and the command are both built from the same filterArgs, so every filter
        ' must be set before this call.
        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The Try covers only command creation and execution. The SQL strings and the WHERE text
        ' are built above it, so an exception from CreateWhereFromArrayList reaches the caller
        ' with its own type rather than as the plain Exception thrown below.
        Try
            ' Using disposes the command once ExecuteDataTable has returned, even though the
            ' Return is inside the block. The returned DataTable is not disposed here and is left
            ' to the caller.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, openSql, where, groupbylist, havingList)
                ' The command built from openSql, the WHERE text and the two empty grouping
                ' strings is run with the same system arguments and transaction it was created
                ' with. The resulting DataTable is this method's only result.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Every failure reaches the caller as a new plain Exception that carries only the
            ' message and has no inner exception attached, so callers cannot catch by the original
            ' exception type.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Each value is the zero-based position of a column in the SELECT list of ListAsDataTable, 54
    ''' columns numbered 0 to 53. For example, Total is 24, so row(ListAsDataTableColumnIndex.Total)
    ''' reads the 25th selected column. Inserting a column before Total in the SELECT without
    ''' renumbering here would make index 24 return the inserted column instead.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Values run from 0 without gaps, one per selected column, so each value also equals the
        ''' position of the same column in FieldNames.ToArray.
        ''' </summary>
        OrderNumber = 0
        ''' <summary>
        ''' Reading by this index does not depend on the column name's casing.
        ''' row(ListAsDataTableColumnIndex.PoNumber) reads the PONumber column even though the enum
        ''' member is spelled PoNumber.
        ''' </summary>
        PoNumber = 1
        OrderDate = 2
        CustomerCode = 3
        OrderComments = 4
        ProductSizeCode = 5
        ProductSizeDescription = 6
        GradeCode = 7
        GradeDescription = 8
        VarietyCode = 9
        VarietyDescription = 10
        HandlingUnitCode = 11
        HandlingUnitDescription = 12
        PackTypeCode = 13
        PackTypeDescription = 14
        SpecWeight = 15
        Tce = 16
        ProduceCode = 17
        ProduceDescription = 18
        BrandCode = 19
        BrandDescription = 20
        CustomerDescription = 21
        Rate = 22
        Quantity = 23
        Total = 24
        CurrencyCode = 25
        CurrencyDescription = 26
        AccountingCode = 27
        AccountingCodeDescription = 28
        ProductCode = 29
        ProductDescription = 30
        FruitPerPack = 31
        ExternalProductCode = 32
        ProductGroupCode = 33
        ProductGroupDescription = 34
        ''' <summary>
        ''' OrderId and DebitNoteId sit at 35 and 36, right after the product group columns. The
        ''' list filters OrderIds and DebitNoteIds have no index of their own because they target
        ''' these same two columns.
        ''' </summary>
        OrderId = 35
        DebitNoteId = 36
        DebitRef = 37
        PaymentTerms = 38
        ExchangeRate = 39
        BranchCode = 40
        GlCode = 41
        CustomerGroupCode = 42
        CustomerGroupDescription = 43
        ExternalCustomerCode = 44
        CustomerPaymentTermsCode = 45
        CustomerPaymentTermsText = 46
        CustomerPaymentTermsNumberOfDays = 47
        GstApplicable = 48
        InvoiceDate = 49
        DebitType = 50
        CustomerEntityCode = 51
        CustomerEntityName = 52
        ''' <summary>
        ''' RequiredDate = 53 is the last index. A column appended to the SELECT would take 54, and
        ''' the enum, FieldNames, ToArray, OpenRecordSelect and GetPropertysFieldName would each
        ''' need the new entry.
        ''' </summary>
        RequiredDate = 53
    End Enum

    ''' <summary>
    ''' Column names as they appear in the view, including the upper-case forms PONumber, TCE,
    ''' OrderID, DebitNoteID, GLCode and GSTApplicable. These are the keys FilterArguments passes to
    ''' SetFilter, GetFilterValue and SetDateRange.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Each constant's name follows the FilterArguments property casing, while its value
        ''' follows the view's column casing. For most columns the two agree, so OrderNumber holds
        ''' "OrderNumber".
        ''' </summary>
        Public Const OrderNumber As String = "OrderNumber"
        ''' <summary>
        ''' PoNumber holds PONumber: code writes FieldNames.PoNumber, but the string used as the
        ''' filter key is the column spelling.
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        Public Const OrderDate As String = "OrderDate"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const OrderComments As String = "OrderComments"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const SpecWeight As String = "SpecWeight"
        ''' <summary>
        ''' Tce holds TCE. The same pair appears in GetPropertysFieldName, so both routes reach one
        ''' key.
        ''' </summary>
        Public Const Tce As String = "TCE"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const Rate As String = "Rate"
        Public Const Quantity As String = "Quantity"
        Public Const Total As String = "Total"
        Public Const CurrencyCode As String = "CurrencyCode"
        Public Const CurrencyDescription As String = "CurrencyDescription"
        Public Const AccountingCode As String = "AccountingCode"
        Public Const AccountingCodeDescription As String = "AccountingCodeDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        ''' <summary>
        ''' OrderId holds OrderID. It is the key for both the single-value OrderId setter and the
        ''' list setter OrderIds.
        ''' </summary>
        Public Const OrderId As String = "OrderID"
        ''' <summary>
        ''' DebitNoteId holds DebitNoteID and likewise serves both DebitNoteId and DebitNoteIds.
        ''' </summary>
        Public Const DebitNoteId As String = "DebitNoteID"
        Public Const DebitRef As String = "DebitRef"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const ExchangeRate As String = "ExchangeRate"
        Public Const BranchCode As String = "BranchCode"
        Public Const GlCode As String = "GLCode"
        Public Const CustomerGroupCode As String = "CustomerGroupCode"
        Public Const CustomerGroupDescription As String = "CustomerGroupDescription"
        Public Const ExternalCustomerCode As String = "ExternalCustomerCode"
        Public Const CustomerPaymentTermsCode As String = "CustomerPaymentTermsCode"
        Public Const CustomerPaymentTermsText As String = "CustomerPaymentTermsText"
        Public Const CustomerPaymentTermsNumberOfDays As String = "CustomerPaymentTermsNumberOfDays"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const DebitType As String = "DebitType"
        Public Const CustomerEntityCode As String = "CustomerEntityCode"
        Public Const CustomerEntityName As String = "CustomerEntityName"
        ''' <summary>
        ''' RequiredDate closes the list. OpenRecordSelect and ToArray below repeat all these
        ''' columns and must keep this same order.
        ''' </summary>
        Public Const RequiredDate As String = "RequiredDate"
        ''' <summary>
        ''' Holds the same 54 columns in the same order as the ListAsDataTable SELECT, but
        ''' unqualified. Keep both strings in step when a column is added or removed.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OrderNumber, PONumber, OrderDate, CustomerCode, OrderComments, ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, VarietyCode, VarietyDescription, HandlingUnitCode, HandlingUnitDescription, PackTypeCode, PackTypeDescription, SpecWeight, TCE, ProduceCode, ProduceDescription, BrandCode, BrandDescription, CustomerDescription, Rate, Quantity, Total, CurrencyCode, CurrencyDescription, AccountingCode, AccountingCodeDescription, ProductCode, ProductDescription, FruitPerPack, ExternalProductCode, ProductGroupCode, ProductGroupDescription, OrderID, DebitNoteID, DebitRef, PaymentTerms, ExchangeRate, BranchCode, GLCode, CustomerGroupCode, CustomerGroupDescription, ExternalCustomerCode, CustomerPaymentTermsCode, CustomerPaymentTermsText, CustomerPaymentTermsNumberOfDays, GSTApplicable, InvoiceDate, DebitType, CustomerEntityCode, CustomerEntityName, RequiredDate FROM dbo.vw_CustomFileExportDebits"

        ''' <summary>
        ''' Every member of FieldNames is a constant or Shared, so an instance made here holds no
        ''' data and the members are used through the class name.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' ToArray lists the constants' values, not their identifiers, so the six upper-case
        ''' columns appear as PONumber, TCE, OrderID, DebitNoteID, GLCode and GSTApplicable.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Builds a new array on every call, so a caller may change the result without
            ' affecting later calls. The order matches ListAsDataTableColumnIndex.
            Return New String() {OrderNumber, PoNumber, OrderDate, CustomerCode, OrderComments, ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, VarietyCode, VarietyDescription, HandlingUnitCode, HandlingUnitDescription, PackTypeCode, PackTypeDescription, SpecWeight, Tce, ProduceCode, ProduceDescription, BrandCode, BrandDescription, CustomerDescription, Rate, Quantity, Total, CurrencyCode, CurrencyDescription, AccountingCode, AccountingCodeDescription, ProductCode, ProductDescription, FruitPerPack, ExternalProductCode, ProductGroupCode, ProductGroupDescription, OrderId, DebitNoteId, DebitRef, PaymentTerms, ExchangeRate, BranchCode, GlCode, CustomerGroupCode, CustomerGroupDescription, ExternalCustomerCode, CustomerPaymentTermsCode, CustomerPaymentTermsText, CustomerPaymentTermsNumberOfDays, GstApplicable, InvoiceDate, DebitType, CustomerEntityCode, CustomerEntityName, RequiredDate}
        End Function
    End Class

    ''' <summary>
    ''' Custom Filter.
    ''' </summary>
    <System.Reflection.DefaultMember("OrderNumber")>
    Public Class FilterArguments : Inherits BaseFilterArguments

#Region "Common Methods"

        ''' <summary>
        ''' Each range helper targets one date column of this view by its FieldNames key and passes
        ''' both bounds through to SetDateRange unchanged.
        ''' </summary>
        Public Sub OrderDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Uses TABLE_NAME with FieldNames.OrderDate, the same pair the OrderDate property
            ' uses, so a range and a single OrderDate filter name one column. The bounds are not
            ' compared or swapped here, so a fromDate later than toDate reaches SetDateRange as
            ' given.
            SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Same as OrderDateRangeSet but keyed on InvoiceDate. The three range helpers differ only
        ''' in the column key they pass.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' OrderDate, InvoiceDate and RequiredDate are the only DateTime columns in this view, and
        ''' each has exactly one range helper.
        ''' </summary>
        Public Sub RequiredDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.RequiredDate, fromDate, toDate)
        End Sub
#End Region

        ''' <summary>
        ''' OrderNumber is the only filter property carrying DisplayName and RadPropertyKey, and it
        ''' is the member named by DefaultMember on FilterArguments. RadPropertyKey gets the same
        ''' TABLE_NAME and FieldNames.OrderNumber pair that the getter and setter use.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.OrderNumber)>
        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                ' Vw_CustomFileExportDebits names the enclosing vw_CustomFileExportDebits class,
                ' because Visual Basic identifiers are case-insensitive.
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.OrderNumber, [String].Empty)
            End Get
            Set(value As String)
                ' arithOperator defaults to "=" and is handed to SetFilter as written, so another
                ' comparison is set as args.OrderNumber(">=") = value. String filters use
                ' DbType.AnsiString, which ADO.NET sends as a non-Unicode string parameter.
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter never reads arithOperator, so PoNumber("&gt;=") and PoNumber return the same
        ''' stored value. Only the setter uses the operator, and this holds for every filter
        ''' property in the class.
        ''' </summary>
        Public Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                ' Reads back under FieldNames.PoNumber, the key PONumber, which the setter below
                ' also writes. Getter and setter must use one key for a value set here to be read
                ' back.
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.PoNumber, [String].Empty)
            End Get
            Set(value As String)
                ' The operator string is passed on as given and is not checked here. A value such
                ' as "LIKE" reaches SetFilter unchanged alongside the AnsiString type.
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' One of the three DateTime filters. Its single-value setter and OrderDateRangeSet both
        ''' write under FieldNames.OrderDate.
        ''' </summary>
        Public Property OrderDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.OrderDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                ' A single DateTime filter applies one operator to OrderDate. For a span between
                ' two dates, OrderDateRangeSet sets both bounds in one call.
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.OrderDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Property CustomerCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OrderComments(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.OrderComments, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.OrderComments, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductSizeCode and ProductSizeDescription are two columns with two keys. Each is set
        ''' through its own SetFilter call, so setting one leaves the other untouched.
        ''' </summary>
        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductSizeCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductSizeDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductSizeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.GradeCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.GradeDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.GradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.VarietyCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.VarietyDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.HandlingUnitCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.HandlingUnitDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.HandlingUnitDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.PackTypeCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.PackTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.PackTypeDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.PackTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The Decimal columns SpecWeight, Tce, Rate, Total and ExchangeRate are all set with
        ''' DbType.Decimal and read back as Decimal.
        ''' </summary>
        Public Property SpecWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.SpecWeight, 0D)
            End Get
            Set(value As Decimal)
                ' Traced: args.SpecWeight(">") = 12.5D reaches SetFilter as the value 12.5D with
                ' operator ">" under key SpecWeight.
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.SpecWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property Tce filters the TCE column through FieldNames.Tce, whose value carries the
        ''' upper-case spelling.
        ''' </summary>
        Public Property Tce(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.Tce, 0D)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.Tce, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProduceCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProduceCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProduceDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProduceDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.BrandCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.BrandCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.BrandDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.BrandDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.Rate, 0D)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The Integer columns Quantity, FruitPerPack, OrderId, DebitNoteId and
        ''' CustomerPaymentTermsNumberOfDays are set with DbType.Int32.
        ''' </summary>
        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.Quantity, 0)
            End Get
            Set(value As Integer)
                ' Traced: args.Quantity("<=") = 10 hands SetFilter the Int32 value 10 with
                ' operator "<=" under key Quantity.
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Total is a Decimal filter keyed "Total", while rows are read at
        ''' ListAsDataTableColumnIndex.Total. These are two separate lookups for one column, by name
        ''' and by position.
        ''' </summary>
        Public Property Total(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.Total, 0D)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.Total, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property CurrencyCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CurrencyCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CurrencyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CurrencyDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CurrencyDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CurrencyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AccountingCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.AccountingCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.AccountingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AccountingCodeDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.AccountingCodeDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.AccountingCodeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.FruitPerPack, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ExternalProductCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ExternalProductCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ExternalProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductGroupCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductGroupDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ProductGroupDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value filter on OrderID. OrderIds below writes a list under the same key.
        ''' </summary>
        Public Property OrderId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.OrderId, 0)
            End Get
            Set(value As Integer)
                ' Traced: args.OrderId = 42 passes 42 with the default "=" operator under key
                ' OrderID.
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of OrderId that targets the same OrderID column. It has no getter, so the list
        ''' set here cannot be read back through this property, and OrderId's getter is a separate
        ''' call.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Unlike the single-value setters, this passes two extra arguments, both the
                ' string "OrderIds". arithOperator still defaults to "=" and is handed over
                ' unchanged. GetPropertysFieldName has no case for this member.
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        ''' <summary>
        ''' Single-value filter on DebitNoteID, sharing its key with DebitNoteIds below.
        ''' </summary>
        Public Property DebitNoteId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.DebitNoteId, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.DebitNoteId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of DebitNoteId that targets the same DebitNoteID column. Like OrderIds, it is
        ''' write-only.
        ''' </summary>
        Public WriteOnly Property DebitNoteIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Mirrors OrderIds: the same key as DebitNoteId, DbType.Int32, and the property
                ' name "DebitNoteIds" passed twice as the trailing arguments.
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.DebitNoteId, DbType.Int32, value, arithOperator, "DebitNoteIds", "DebitNoteIds")
            End Set
        End Property

        Public Property DebitRef(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.DebitRef, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.DebitRef, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PaymentTerms and the three CustomerPaymentTerms properties use four different keys, so a
        ''' filter on one does not set any of the others.
        ''' </summary>
        Public Property PaymentTerms(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.PaymentTerms, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.PaymentTerms, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExchangeRate(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ExchangeRate, 0D)
            End Get
            Set(value As Decimal)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ExchangeRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property BranchCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.BranchCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.BranchCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property GlCode filters the GLCode column through FieldNames.GlCode.
        ''' </summary>
        Public Property GlCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.GlCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.GlCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerGroupCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerGroupDescription, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerGroupDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExternalCustomerCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ExternalCustomerCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.ExternalCustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerPaymentTermsCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerPaymentTermsCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerPaymentTermsCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerPaymentTermsText(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerPaymentTermsText, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerPaymentTermsText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filter on the CustomerPaymentTermsNumberOfDays column, set with DbType.Int32
        ''' like the other whole-number columns.
        ''' </summary>
        Public Property CustomerPaymentTermsNumberOfDays(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerPaymentTermsNumberOfDays, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerPaymentTermsNumberOfDays, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' GstApplicable is the only property that filters with DbType.Boolean. Every other
        ''' property uses AnsiString, DateTime, Decimal or Int32.
        ''' </summary>
        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.GstApplicable, False)
            End Get
            Set(value As Boolean)
                ' Traced: args.GstApplicable = True sets an "=" filter on GSTApplicable with the
                ' value True.
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value counterpart of InvoiceDateRangeSet. Both write under
        ''' FieldNames.InvoiceDate.
        ''' </summary>
        Public Property InvoiceDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.InvoiceDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                ' Passes DbType.DateTime, matching the DbType used by OrderDate and RequiredDate.
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.InvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Property DebitType(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.DebitType, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.DebitType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerEntityCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerEntityCode, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerEntityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerEntityName(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerEntityName, [String].Empty)
            End Get
            Set(value As String)
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.CustomerEntityName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value counterpart of RequiredDateRangeSet, keyed on FieldNames.RequiredDate.
        ''' </summary>
        Public Property RequiredDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.RequiredDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                ' RequiredDate is the last filter property, in the same column order as the SELECT
                ' and FieldNames.
                MyBase.SetFilter(Vw_CustomFileExportDebits.TABLE_NAME, Vw_CustomFileExportDebits.FieldNames.RequiredDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This constructor sets no filter itself, so a new FilterArguments holds only what the
        ''' base constructor sets up.
        ''' </summary>
        Public Sub New()
            ' Calls the base class's parameterless constructor before any filter property can be
            ' set on this instance.
            MyBase.New()
        End Sub

    End Class

End Class
