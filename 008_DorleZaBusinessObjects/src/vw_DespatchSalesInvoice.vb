Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Reflection
Imports Torvovia.Interfaces

''' <summary>
''' Access Class For vw_DespatchSalesInvoice.
''' </summary>
<Runtime.Serialization.DataContractAttribute()> _
Public Class vw_DespatchSalesInvoice

#Region "Constants"
    'No internal constants
#End Region

#Region "Member Variables"
#Disable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' This is passed unchanged to the command and execution calls in ListAsDataTable. This
    ''' class reads nothing from it directly.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments

#Enable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' This is supplied by the caller and handed to every command. Nothing in this class
    ''' commits, rolls back or disposes it, so the caller keeps ownership and must keep it open
    ''' while ListAsDataTable runs.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="sysArgs">Global system-wide arguments.</param>
    ''' <param name="transaction">The database transaction.</param>
    ''' <remarks>No remarks.</remarks>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Common.DbTransaction)

        ' Neither argument is checked. A Nothing value is stored as given and is only passed
        ' on when ListAsDataTable runs.
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction

    End Sub

#End Region

#Region "Utility Functions"

    ''' <summary>
    ''' Gets the matching table field name matching the class property.
    ''' </summary>
    ''' <param name="m">The class property name.</param>
    ''' <returns>Returns the string name of the field matching the class property.</returns>
    ''' <remarks>No remarks.</remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        ' Only the member name is compared, not the type that declares the member. Any member
        ' called, for example, OrderId maps the same way, whether it is a FilterArguments
        ' property or a FieldNames constant. A Nothing argument throws NullReferenceException
        ' here, before any mapping.
        Select Case m.Name
            ' Most names map to identical text. The cases that differ do so only in letter
            ' case, for example DespatchId to DespatchID, PoNumber to PONumber and
            ' GstApplicable to GSTApplicable. The returned text must stay exactly as the
            ' SELECT list and FieldNames write the column.
            Case "DespatchId" : Return "DespatchID"
            Case "DespatchRef" : Return "DespatchRef"
            Case "DespatchDate" : Return "DespatchDate"
            Case "EstimatedArrivalDate" : Return "EstimatedArrivalDate"
            Case "PalletSpaces" : Return "PalletSpaces"
            Case "OrderId" : Return "OrderID"
            Case "OrderTypeId" : Return "OrderTypeID"
            Case "OrderNumber" : Return "OrderNumber"
            Case "PoNumber" : Return "PONumber"
            Case "SourceFacilityCode" : Return "SourceFacilityCode"
            Case "SourceFacilityDestination" : Return "SourceFacilityDestination"
            Case "SourceStreetNo" : Return "SourceStreetNo"
            Case "SourceRoad" : Return "SourceRoad"
            Case "SourceSuburb" : Return "SourceSuburb"
            Case "SourceCity" : Return "SourceCity"
            Case "SourceCountry" : Return "SourceCountry"
            Case "SourcePostCode" : Return "SourcePostCode"
            Case "SourceRegion" : Return "SourceRegion"
            Case "DestinationCode" : Return "DestinationCode"
            Case "DestinationDescription" : Return "DestinationDescription"
            Case "DestinationStreetNo" : Return "DestinationStreetNo"
            Case "DestinationRoad" : Return "DestinationRoad"
            Case "DestinationSuburb" : Return "DestinationSuburb"
            Case "DestinationCity" : Return "DestinationCity"
            Case "DestinationCountry" : Return "DestinationCountry"
            Case "DestinationPostCode" : Return "DestinationPostCode"
            Case "DestinationRegion" : Return "DestinationRegion"
            Case "CustomerProductNumber" : Return "CustomerProductNumber"
            Case "CustomerProductDescription" : Return "CustomerProductDescription"
            Case "PackQuantity" : Return "PackQuantity"
            Case "Quantity" : Return "Quantity"
            Case "UnitPrice" : Return "UnitPrice"
            Case "TotalPrice" : Return "TotalPrice"
            Case "VendorNumber" : Return "VendorNumber"
            Case "TransportCompanyCode" : Return "TransportCompanyCode"
            Case "TransportCompanyDescription" : Return "TransportCompanyDescription"
            Case "GstRegistrationNo" : Return "GstRegistrationNo"
            Case "CustomerGroupCode" : Return "CustomerGroupCode"
            Case "PaymentTerms" : Return "PaymentTerms"
            Case "VarietyCode" : Return "VarietyCode"
            Case "VarietyDescription" : Return "VarietyDescription"
            Case "ProductSizeCode" : Return "ProductSizeCode"
            Case "ProductSizeDescription" : Return "ProductSizeDescription"
            Case "HandlingUnitCode" : Return "HandlingUnitCode"
            Case "HandlingUnitDescription" : Return "HandlingUnitDescription"
            Case "PackTypeCode" : Return "PackTypeCode"
            Case "PackTypeDescription" : Return "PackTypeDescription"
            Case "PalletCount" : Return "PalletCount"
            Case "ChepDocketNumber" : Return "ChepDocketNumber"
            ' GstApplicable maps to GSTApplicable in upper case, while GstRegistrationNo above
            ' keeps its mixed case. Each follows its own column text in the SELECT list.
            Case "GstApplicable" : Return "GSTApplicable"
            Case "FruitPerPack" : Return "FruitPerPack"
            Case "GstApplicableProduct" : Return "GSTApplicableProduct"
            Case "OrderUnitTypeId" : Return "OrderUnitTypeID"
            Case "ProductCode" : Return "ProductCode"
            Case "ProductDescription" : Return "ProductDescription"
            Case "ProductOf" : Return "ProductOf"
            ' The property name and the column text share the same spelling. If either
            ' changes, keep it identical to the SELECT list, FieldNames.SalesInvioceId and the
            ' SalesInvioceId filter setter.
            Case "SalesInvioceId" : Return "SalesInvioceID"
            Case "PrimaryDespatch" : Return "PrimaryDespatch"
            Case "CurrencyCode" : Return "CurrencyCode"
            ' ProduceId maps to ProduceId, with lower-case d, because the SELECT list writes
            ' the column that way. CreditNoteId follows the same pattern. Making the casing
            ' uniform here would break the textual match with FieldNames and the filter
            ' setters.
            Case "ProduceId" : Return "ProduceId"
            Case "ProduceCode" : Return "ProduceCode"
            Case "ProduceDescription" : Return "ProduceDescription"
            Case "CustomExternalProductCode" : Return "CustomExternalProductCode"
            Case "ExternalProductCode" : Return "ExternalProductCode"
            Case "CustomLabelProductText" : Return "CustomLabelProductText"
            Case "LabelProductText" : Return "LabelProductText"
            Case "MarketCreditNumber" : Return "MarketCreditNumber"
            Case "CustomerPaymentMethodCode" : Return "CustomerPaymentMethodCode"
            Case "OrderDate" : Return "OrderDate"
            Case "SourceFacilityMarketCreditSystemCode" : Return "SourceFacilityMarketCreditSystemCode"
            Case "SourceFacilityLabelAddress" : Return "SourceFacilityLabelAddress"
            Case "RequiresMarketCreditNumber" : Return "RequiresMarketCreditNumber"
            Case "TransportCost" : Return "TransportCost"
            Case "GradeDescription" : Return "GradeDescription"
            Case "SupplierDescription" : Return "SupplierDescription"
            Case "SalesInvoiceDate" : Return "SalesInvoiceDate"
            Case "DeliveryDocketNumber" : Return "DeliveryDocketNumber"
            Case "TraderCode" : Return "TraderCode"
            Case "PaymentMethodCode" : Return "PaymentMethodCode"
            Case "FairTradeQuantity" : Return "FairTradeQuantity"
            Case "FairTradeRatePerPack" : Return "FairTradeRatePerPack"
            Case "CreditNoteId" : Return "CreditNoteId"
            Case "RequiredDate" : Return "RequiredDate"
            Case "FreightCustomerNumber" : Return "FreightCustomerNumber"
            Case "CustomerId" : Return "CustomerID"
            Case "FreightChargeCode" : Return "FreightChargeCode"
            Case "FreightChargeDescription" : Return "FreightChargeDescription"
            Case "TraderName" : Return "TraderName"
            ' The plural list properties, such as DespatchIds, OrderIds and CustomerIds, and
            ' the date range Subs have no case in this Select. Passing one of those members
            ' ends here and throws, so only the single-value property names can be mapped.
            Case Else
                ' The message includes the member name, which shows which property was used in
                ' the unsupported filter expression.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

#Region "Default ToString Override"

#End Region

#Region "To String Override"

    Public Overrides Function ToString() As String

        ' Returns only the runtime type name and never any filter or row data. The class is
        ' not sealed, so a derived type reports its own name.
        Return Me.GetType().Name

    End Function

#End Region

#Region "Table Name"

    ''' <summary>
    ''' A Const is copied into every assembly that references it at compile time, so a change
    ''' here reaches other projects only after they are rebuilt. Every filter property passes
    ''' this value as its table argument. The SELECT text in ListAsDataTable and
    ''' FieldNames.OpenRecordSelect spell the view name out themselves and do not read this
    ''' constant.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DespatchSalesInvoice"

    Public ReadOnly Property TableName As String
        Get

            ' Returns the same value as the shared constant, for callers that hold an instance
            ' rather than the type.
            Return vw_DespatchSalesInvoice.TABLE_NAME

        End Get
    End Property

#End Region

#Region "Reader Functions"

    ''' <summary>
    ''' Populates a DataTable object with all the table's records.
    ''' </summary>
    ''' <returns>The populated Datatable object.</returns>
    ''' <remarks>No remarks.</remarks>
    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        '
        ' Locals.
        '
        Dim preWhereStatement As String = String.Empty
        ' This value and preWhereStatement stay empty. For this view no extra SQL text is
        ' supplied before or after the generated WHERE text.
        Dim postWhereStatement As String = String.Empty
        ' The column order of this SELECT is the order the ListAsDataTableColumnIndex values
        ' count, from 0 to 87 for 88 columns. It also matches FieldNames.ToArray and
        ' FieldNames.OpenRecordSelect. Adding, removing or moving a column here means
        ' renumbering the enum and reordering both lists in step, or reads by index pick up a
        ' different column. The view name is written out here as literal text and does not use
        ' TABLE_NAME, so renaming the view needs both changed.
        Dim selectStatement As String = _
"SELECT  dbo.vw_DespatchSalesInvoice.DespatchID, dbo.vw_DespatchSalesInvoice.DespatchRef, dbo.vw_DespatchSalesInvoice.DespatchDate, " + _
"dbo.vw_DespatchSalesInvoice.EstimatedArrivalDate, dbo.vw_DespatchSalesInvoice.PalletSpaces, dbo.vw_DespatchSalesInvoice.OrderID, " + _
"dbo.vw_DespatchSalesInvoice.OrderTypeID, dbo.vw_DespatchSalesInvoice.OrderNumber, dbo.vw_DespatchSalesInvoice.PONumber, " + _
"dbo.vw_DespatchSalesInvoice.SourceFacilityCode, dbo.vw_DespatchSalesInvoice.SourceFacilityDestination, dbo.vw_DespatchSalesInvoice.SourceStreetNo, " + _
"dbo.vw_DespatchSalesInvoice.SourceRoad, dbo.vw_DespatchSalesInvoice.SourceSuburb, dbo.vw_DespatchSalesInvoice.SourceCity, " + _
"dbo.vw_DespatchSalesInvoice.SourceCountry, dbo.vw_DespatchSalesInvoice.SourcePostCode, dbo.vw_DespatchSalesInvoice.SourceRegion, " + _
"dbo.vw_DespatchSalesInvoice.DestinationCode, dbo.vw_DespatchSalesInvoice.DestinationDescription, dbo.vw_DespatchSalesInvoice.DestinationStreetNo, " + _
"dbo.vw_DespatchSalesInvoice.DestinationRoad, dbo.vw_DespatchSalesInvoice.DestinationSuburb, dbo.vw_DespatchSalesInvoice.DestinationCity, " + _
"dbo.vw_DespatchSalesInvoice.DestinationCountry, dbo.vw_DespatchSalesInvoice.DestinationPostCode, dbo.vw_DespatchSalesInvoice.DestinationRegion, " + _
"dbo.vw_DespatchSalesInvoice.CustomerProductNumber, dbo.vw_DespatchSalesInvoice.CustomerProductDescription, dbo.vw_DespatchSalesInvoice.PackQuantity, " + _
"dbo.vw_DespatchSalesInvoice.Quantity, dbo.vw_DespatchSalesInvoice.UnitPrice, dbo.vw_DespatchSalesInvoice.TotalPrice, " + _
"dbo.vw_DespatchSalesInvoice.VendorNumber, dbo.vw_DespatchSalesInvoice.TransportCompanyCode, dbo.vw_DespatchSalesInvoice.TransportCompanyDescription, " + _
"dbo.vw_DespatchSalesInvoice.GstRegistrationNo, dbo.vw_DespatchSalesInvoice.CustomerGroupCode, dbo.vw_DespatchSalesInvoice.PaymentTerms, " + _
"dbo.vw_DespatchSalesInvoice.VarietyCode, dbo.vw_DespatchSalesInvoice.VarietyDescription, dbo.vw_DespatchSalesInvoice.ProductSizeCode, " + _
"dbo.vw_DespatchSalesInvoice.ProductSizeDescription, dbo.vw_DespatchSalesInvoice.HandlingUnitCode, dbo.vw_DespatchSalesInvoice.HandlingUnitDescription, " + _
"dbo.vw_DespatchSalesInvoice.PackTypeCode, dbo.vw_DespatchSalesInvoice.PackTypeDescription, dbo.vw_DespatchSalesInvoice.PalletCount, " + _
"dbo.vw_DespatchSalesInvoice.ChepDocketNumber, dbo.vw_DespatchSalesInvoice.GSTApplicable, dbo.vw_DespatchSalesInvoice.FruitPerPack, " + _
"dbo.vw_DespatchSalesInvoice.GSTApplicableProduct, dbo.vw_DespatchSalesInvoice.OrderUnitTypeID, dbo.vw_DespatchSalesInvoice.ProductCode, " + _
"dbo.vw_DespatchSalesInvoice.ProductDescription, dbo.vw_DespatchSalesInvoice.ProductOf, dbo.vw_DespatchSalesInvoice.SalesInvioceID, " + _
"dbo.vw_DespatchSalesInvoice.PrimaryDespatch, dbo.vw_DespatchSalesInvoice.CurrencyCode, dbo.vw_DespatchSalesInvoice.ProduceId, " + _
"dbo.vw_DespatchSalesInvoice.ProduceCode, dbo.vw_DespatchSalesInvoice.ProduceDescription, dbo.vw_DespatchSalesInvoice.CustomExternalProductCode, " + _
"dbo.vw_DespatchSalesInvoice.ExternalProductCode, dbo.vw_DespatchSalesInvoice.CustomLabelProductText, dbo.vw_DespatchSalesInvoice.LabelProductText, " + _
"dbo.vw_DespatchSalesInvoice.MarketCreditNumber, dbo.vw_DespatchSalesInvoice.CustomerPaymentMethodCode, dbo.vw_DespatchSalesInvoice.OrderDate, " + _
"dbo.vw_DespatchSalesInvoice.SourceFacilityMarketCreditSystemCode, dbo.vw_DespatchSalesInvoice.SourceFacilityLabelAddress, " + _
"dbo.vw_DespatchSalesInvoice.RequiresMarketCreditNumber, dbo.vw_DespatchSalesInvoice.TransportCost, dbo.vw_DespatchSalesInvoice.GradeDescription, " + _
"dbo.vw_DespatchSalesInvoice.SupplierDescription, dbo.vw_DespatchSalesInvoice.SalesInvoiceDate, dbo.vw_DespatchSalesInvoice.DeliveryDocketNumber, " + _
"dbo.vw_DespatchSalesInvoice.TraderCode, dbo.vw_DespatchSalesInvoice.PaymentMethodCode, dbo.vw_DespatchSalesInvoice.FairTradeQuantity, " + _
"dbo.vw_DespatchSalesInvoice.FairTradeRatePerPack, dbo.vw_DespatchSalesInvoice.CreditNoteId, dbo.vw_DespatchSalesInvoice.RequiredDate, " + _
"dbo.vw_DespatchSalesInvoice.FreightCustomerNumber, dbo.vw_DespatchSalesInvoice.CustomerID, dbo.vw_DespatchSalesInvoice.FreightChargeCode, " + _
"dbo.vw_DespatchSalesInvoice.FreightChargeDescription, dbo.vw_DespatchSalesInvoice.TraderName " + _
"FROM dbo.vw_DespatchSalesInvoice"
        ' The WHERE text is built before the Try block starts. An exception thrown while
        ' building it reaches the caller with its own type and is not rewrapped by the Catch
        ' below.
        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable

        ' Only command creation and execution are inside this Try. Anything thrown there is
        ' replaced by the plain exception below.
        Try

            ' The same filterArgs instance that produced the WHERE text is passed again here,
            ' together with that text. The command is disposed at End Using, after
            ' ExecuteDataTable has returned its table.
            Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, selectStatement, whereStatement, preWhereStatement, postWhereStatement)

                ' The transaction given to the constructor goes to both the command factory
                ' and the executor, so this read uses the same transaction object as the
                ' caller's other work.
                dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cmd)

            End Using

            ' This line is reached only after ExecuteDataTable has returned. If it throws, the
            ' Catch rethrows, so an unassigned dt is never returned.
            Return dt

        Catch ex As Exception

            ' Every failure from creating or running the command leaves this method as a plain
            ' System.Exception that carries only the message text. The original exception
            ' type, its stack trace and any inner exception are not attached, so a caller
            ' cannot catch a specific database exception type from ListAsDataTable.
            Throw New Exception(ex.Message)

        End Try

    End Function

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Defines the list of arguments that can be used to filter the object collection entries.
    ''' </summary>
    ''' <remarks>No remarks.</remarks>
    <DefaultMember("DespatchId")>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Property for filtering the DespatchId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "DespatchID")>
        Public Property DespatchId(Optional arithOperator As String = "=") As Int32
            Get
                ' The arithOperator argument is ignored when reading, so DespatchId(">") and
                ' DespatchId("=") return the same value. The class's DefaultMember attribute
                ' names this property, so reflection that invokes the default member by an
                ' empty name reaches it. This property alone carries DisplayName and
                ' RadPropertyKey. DisplayName takes label text, so "False" there is a caption
                ' string, not a switch.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "DespatchID", Nothing)
            End Get
            Set(ByVal value As Int32)
                ' The column text passed is DespatchID, with upper-case ID. It matches the
                ' SELECT list, FieldNames.DespatchId and what GetPropertysFieldName returns
                ' for DespatchId.
                MyBase.SetFilter(TABLE_NAME, "DespatchID", Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DespatchId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property values to filter.</value>
        ''' <remarks>No remarks.</remarks>
        Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' This property is write-only, with no getter. GetPropertysFieldName has no
                ' case for DespatchIds, so this property cannot be read back or mapped by
                ' name. It targets the same DespatchID column as DespatchId. The two trailing
                ' strings repeat the property name.
                MyBase.SetFilter(TABLE_NAME, "DespatchID", Data.DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DespatchRef database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DespatchRef(Optional arithOperator As String = "=") As String
            Get
                ' Text getters pass String.Empty as the last argument, where the value-type
                ' getters pass Nothing. As with every getter here, arithOperator is not used
                ' on read.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", String.Empty)
            End Get
            Set(ByVal value As String)
                ' AnsiString is the non-Unicode parameter type, so characters outside the
                ' database code page may not keep their exact form in the compared value.
                MyBase.SetFilter(TABLE_NAME, "DespatchRef", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DespatchDate database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DespatchDate(Optional arithOperator As String = "=") As Date
            Get
                ' The Date return type cannot hold Nothing. A Date with no value set is
                ' Date.MinValue, so callers cannot test this getter for Nothing.
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' A Date carries a time of day, and DbType.DateTime keeps it, so with the
                ' default "=" the time part belongs to the compared value. Matching every row
                ' on one calendar day needs DespatchDateRangeSet or a different operator.
                MyBase.SetFilter(TABLE_NAME, "DespatchDate", Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property to filter DespatchDate between two date values.
        ''' </summary>
        ''' <param name="fromDate">The commencing of the date range.</param>
        ''' <param name="toDate">The ending date of the date range.</param>
        ''' <remarks>No remarks.</remarks>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' fromDate and toDate pass through unchecked. Nothing here swaps them or rejects a
            ' fromDate later than toDate, and any time of day on either bound is kept as
            ' given.
            MyBase.SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Property for filtering the EstimatedArrivalDate database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property EstimatedArrivalDate(Optional arithOperator As String = "=") As Date
            Get
                ' The arithOperator argument is ignored on read. The getter returns the same
                ' Date for any operator text.
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "EstimatedArrivalDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' The time of day in value is part of the filter value, so a value at midnight
                ' differs from one later on the same day.
                MyBase.SetFilter(TABLE_NAME, "EstimatedArrivalDate", Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property to filter EstimatedArrivalDate between two date values.
        ''' </summary>
        ''' <param name="fromDate">The commencing of the date range.</param>
        ''' <param name="toDate">The ending date of the date range.</param>
        ''' <remarks>No remarks.</remarks>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The bounds are not validated here. A reversed pair is passed on exactly as
            ' received.
            MyBase.SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Property for filtering the PalletSpaces database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property PalletSpaces(Optional arithOperator As String = "=") As Decimal
            Get
                ' The Decimal return type cannot hold Nothing. Its default is 0, which callers
                ' cannot tell from a filter on zero pallet spaces by this value alone.
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "PalletSpaces", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' PalletSpaces is sent as DbType.Decimal, so a fractional value such as 1.5 is
                ' passed as given. PalletCount below, by contrast, is Int32.
                MyBase.SetFilter(TABLE_NAME, "PalletSpaces", Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the OrderId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property OrderId(Optional arithOperator As String = "=") As Int32
            Get
                ' The Int32 return type cannot carry Nothing, so callers cannot test this
                ' getter for Nothing. 0 is the Int32 default.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "OrderID", Nothing)
            End Get
            Set(ByVal value As Int32)
                ' The column text is OrderID, with upper-case ID, as in the SELECT list and
                ' FieldNames.OrderId.
                MyBase.SetFilter(TABLE_NAME, "OrderID", Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the OrderId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property values to filter.</value>
        ''' <remarks>No remarks.</remarks>
        Public WriteOnly Property OrderIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' This property is write-only and has no case in GetPropertysFieldName. It
                ' filters the same OrderID column as OrderId, using a list of Int32 values.
                MyBase.SetFilter(TABLE_NAME, "OrderID", Data.DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the OrderTypeId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property OrderTypeId(Optional arithOperator As String = "=") As Int32
            Get
                ' The arithOperator argument is ignored on read, and the Int32 result is never
                ' Nothing.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "OrderTypeID", Nothing)
            End Get
            Set(ByVal value As Int32)
                ' The column text is OrderTypeID, which differs from the property name only in
                ' the case of ID.
                MyBase.SetFilter(TABLE_NAME, "OrderTypeID", Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the OrderTypeId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property values to filter.</value>
        ''' <remarks>No remarks.</remarks>
        Public WriteOnly Property OrderTypeIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' This is the list form for OrderTypeID. It is write-only and not mapped by
                ' GetPropertysFieldName.
                MyBase.SetFilter(TABLE_NAME, "OrderTypeID", Data.DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the OrderNumber database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                ' OrderNumber is a text column here, so comparisons use string semantics, not
                ' numeric ones. With string semantics "10" is not equal to "010".
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' This is sent as AnsiString, like every text filter in this class.
                MyBase.SetFilter(TABLE_NAME, "OrderNumber", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the PoNumber database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                ' The getter and setter both use the column text PONumber, with upper-case PO,
                ' not the property's PoNumber.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PONumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' The column text must stay PONumber to match the SELECT list and
                ' GetPropertysFieldName.
                MyBase.SetFilter(TABLE_NAME, "PONumber", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SourceFacilityCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SourceFacilityCode(Optional arithOperator As String = "=") As String
            Get
                ' Text getters read with String.Empty as the last argument and ignore
                ' arithOperator.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SourceFacilityCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SourceFacilityDestination database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SourceFacilityDestination(Optional arithOperator As String = "=") As String
            Get
                ' The column is named SourceFacilityDestination, and this property keeps that
                ' name exactly.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityDestination", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SourceFacilityDestination", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SourceStreetNo database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SourceStreetNo(Optional arithOperator As String = "=") As String
            Get
                ' SourceStreetNo is a text column, so a street number such as 12A can be
                ' filtered.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SourceStreetNo", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SourceStreetNo", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SourceRoad database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SourceRoad(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SourceRoad", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SourceRoad", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SourceSuburb database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SourceSuburb(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SourceSuburb", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SourceSuburb", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SourceCity database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SourceCity(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SourceCity", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SourceCity", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SourceCountry database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SourceCountry(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SourceCountry", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SourceCountry", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SourcePostCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SourcePostCode(Optional arithOperator As String = "=") As String
            Get
                ' Postcodes are text here, so any leading zeros are part of the compared
                ' value.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SourcePostCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SourcePostCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SourceRegion database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SourceRegion(Optional arithOperator As String = "=") As String
            Get
                ' The source address columns, from SourceStreetNo to SourceRegion, all follow
                ' this same text pattern.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SourceRegion", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SourceRegion", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DestinationCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DestinationCode(Optional arithOperator As String = "=") As String
            Get
                ' The destination columns mirror the source columns. Each one uses its own
                ' column text and AnsiString.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DestinationCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "DestinationCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DestinationDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DestinationDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DestinationDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "DestinationDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DestinationStreetNo database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DestinationStreetNo(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DestinationStreetNo", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "DestinationStreetNo", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DestinationRoad database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DestinationRoad(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DestinationRoad", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "DestinationRoad", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DestinationSuburb database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DestinationSuburb(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DestinationSuburb", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "DestinationSuburb", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DestinationCity database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DestinationCity(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DestinationCity", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "DestinationCity", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DestinationCountry database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DestinationCountry(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DestinationCountry", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "DestinationCountry", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DestinationPostCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DestinationPostCode(Optional arithOperator As String = "=") As String
            Get
                ' DestinationPostCode is text, like SourcePostCode, so any leading zeros are
                ' kept in the compared value.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DestinationPostCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "DestinationPostCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the DestinationRegion database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DestinationRegion(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DestinationRegion", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "DestinationRegion", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the CustomerProductNumber database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property CustomerProductNumber(Optional arithOperator As String = "=") As String
            Get
                ' CustomerProductNumber is text despite its name, so it compares as a string.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomerProductNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "CustomerProductNumber", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the CustomerProductDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property CustomerProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomerProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "CustomerProductDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the PackQuantity database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property PackQuantity(Optional arithOperator As String = "=") As Int32
            Get
                ' PackQuantity is Int32, while Quantity below is Decimal. A fractional pack
                ' quantity cannot be expressed through this property.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "PackQuantity", Nothing)
            End Get
            Set(ByVal value As Int32)
                ' This is sent as DbType.Int32. A value of 0 is a valid filter value here, not
                ' a marker for no filter.
                MyBase.SetFilter(TABLE_NAME, "PackQuantity", Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the Quantity database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property Quantity(Optional arithOperator As String = "=") As Decimal
            Get
                ' The Decimal return type cannot hold Nothing. 0 is its default.
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' Quantity is sent as DbType.Decimal, so fractional quantities such as 2.5 are
                ' passed as given.
                MyBase.SetFilter(TABLE_NAME, "Quantity", Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the UnitPrice database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property UnitPrice(Optional arithOperator As String = "=") As Decimal
            Get
                ' The arithOperator argument is ignored on read. The same Decimal is returned
                ' for any operator.
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "UnitPrice", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' UnitPrice is compared as a Decimal. With "=", 10 and 10.00 are the same
                ' Decimal value.
                MyBase.SetFilter(TABLE_NAME, "UnitPrice", Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the TotalPrice database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property TotalPrice(Optional arithOperator As String = "=") As Decimal
            Get
                ' TotalPrice is read from its own column. Nothing in this class derives it
                ' from Quantity or UnitPrice.
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "TotalPrice", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' A filter here compares the TotalPrice column value, whatever Quantity and
                ' UnitPrice hold.
                MyBase.SetFilter(TABLE_NAME, "TotalPrice", Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the VendorNumber database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property VendorNumber(Optional arithOperator As String = "=") As String
            Get
                ' VendorNumber is a text column, so it compares as a string.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "VendorNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "VendorNumber", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the TransportCompanyCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property TransportCompanyCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "TransportCompanyCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the TransportCompanyDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property TransportCompanyDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "TransportCompanyDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the GstRegistrationNo database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property GstRegistrationNo(Optional arithOperator As String = "=") As String
            Get
                ' GstRegistrationNo keeps its mixed-case column text, unlike GSTApplicable
                ' further down.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GstRegistrationNo", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "GstRegistrationNo", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the CustomerGroupCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property CustomerGroupCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomerGroupCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "CustomerGroupCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the PaymentTerms database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property PaymentTerms(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PaymentTerms", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PaymentTerms", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the VarietyCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "VarietyCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the VarietyDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "VarietyDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the ProductSizeCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductSizeCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the ProductSizeDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductSizeDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the HandlingUnitCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the HandlingUnitDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the PackTypeCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PackTypeCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the PackTypeDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PackTypeDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the PalletCount database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property PalletCount(Optional arithOperator As String = "=") As Int32
            Get
                ' PalletCount is Int32, while PalletSpaces above is Decimal. The two columns
                ' are filtered with different value types.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "PalletCount", Nothing)
            End Get
            Set(ByVal value As Int32)
                ' This is sent as DbType.Int32. There is no list form for PalletCount.
                MyBase.SetFilter(TABLE_NAME, "PalletCount", Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the ChepDocketNumber database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property ChepDocketNumber(Optional arithOperator As String = "=") As String
            Get
                ' ChepDocketNumber is text. Its name is used as it stands, in both the
                ' property and the column.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ChepDocketNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ChepDocketNumber", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the GstApplicable database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                ' The Boolean return type cannot hold Nothing. False is its default, so a
                ' False result reads the same as a filter on False.
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicable", Nothing)
            End Get
            Set(ByVal value As Boolean)
                ' The column text is GSTApplicable in upper case. A filter of False is a real
                ' filter value, not a cleared filter.
                MyBase.SetFilter(TABLE_NAME, "GSTApplicable", Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the FruitPerPack database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property FruitPerPack(Optional arithOperator As String = "=") As Int32
            Get
                ' FruitPerPack is Int32, so whole counts only.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "FruitPerPack", Nothing)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(TABLE_NAME, "FruitPerPack", Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the GstApplicableProduct database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property GstApplicableProduct(Optional arithOperator As String = "=") As Boolean
            Get
                ' The column text is GSTApplicableProduct in upper case, separate from
                ' GSTApplicable.
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicableProduct", Nothing)
            End Get
            Set(ByVal value As Boolean)
                ' This is sent as DbType.Boolean. Filtering on False selects rows whose flag
                ' is false.
                MyBase.SetFilter(TABLE_NAME, "GSTApplicableProduct", Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the OrderUnitTypeId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property OrderUnitTypeId(Optional arithOperator As String = "=") As Int32
            Get
                ' The column text is OrderUnitTypeID. The arithOperator argument is ignored on
                ' read.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "OrderUnitTypeID", Nothing)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(TABLE_NAME, "OrderUnitTypeID", Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the OrderUnitTypeId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property values to filter.</value>
        ''' <remarks>No remarks.</remarks>
        Public WriteOnly Property OrderUnitTypeIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' This is the write-only list form for OrderUnitTypeID and has no case in
                ' GetPropertysFieldName.
                MyBase.SetFilter(TABLE_NAME, "OrderUnitTypeID", Data.DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the ProductCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the ProductDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the ProductOf database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property ProductOf(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductOf", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductOf", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SalesInvioceId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SalesInvioceId(Optional arithOperator As String = "=") As Int32
            Get
                ' The Int32 result is never Nothing. The column text is SalesInvioceID,
                ' spelled as in the SELECT list.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "SalesInvioceID", Nothing)
            End Get
            Set(ByVal value As Int32)
                ' This must use the same column text as FieldNames.SalesInvioceId and the
                ' SELECT list.
                MyBase.SetFilter(TABLE_NAME, "SalesInvioceID", Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SalesInvioceId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property values to filter.</value>
        ''' <remarks>No remarks.</remarks>
        Public WriteOnly Property SalesInvioceIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' This is the list form for SalesInvioceID. It is write-only and not mapped by
                ' name.
                MyBase.SetFilter(TABLE_NAME, "SalesInvioceID", Data.DbType.Int32, value, arithOperator, "SalesInvioceIds", "SalesInvioceIds")
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the PrimaryDespatch database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property PrimaryDespatch(Optional arithOperator As String = "=") As Boolean
            Get
                ' The Boolean default is False, so this getter cannot show Nothing.
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "PrimaryDespatch", Nothing)
            End Get
            Set(ByVal value As Boolean)
                ' PrimaryDespatch is sent as DbType.Boolean.
                MyBase.SetFilter(TABLE_NAME, "PrimaryDespatch", Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the CurrencyCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property CurrencyCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CurrencyCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "CurrencyCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the ProduceId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property ProduceId(Optional arithOperator As String = "=") As Int32
            Get
                ' The column text is ProduceId, with lower-case d, unlike the other ID
                ' columns.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "ProduceId", Nothing)
            End Get
            Set(ByVal value As Int32)
                ' Keep ProduceId in this exact case to match the SELECT list and
                ' FieldNames.ProduceId.
                MyBase.SetFilter(TABLE_NAME, "ProduceId", Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the ProduceId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property values to filter.</value>
        ''' <remarks>No remarks.</remarks>
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' This is the write-only list form for ProduceId and is not mapped by
                ' GetPropertysFieldName.
                MyBase.SetFilter(TABLE_NAME, "ProduceId", Data.DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the ProduceCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProduceCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the ProduceDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProduceDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the CustomExternalProductCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property CustomExternalProductCode(Optional arithOperator As String = "=") As String
            Get
                ' CustomExternalProductCode and ExternalProductCode are separate columns, each
                ' filtered on its own.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomExternalProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "CustomExternalProductCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the ExternalProductCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property ExternalProductCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ExternalProductCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ExternalProductCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the CustomLabelProductText database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property CustomLabelProductText(Optional arithOperator As String = "=") As String
            Get
                ' CustomLabelProductText and LabelProductText are separate columns with
                ' separate filters.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomLabelProductText", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "CustomLabelProductText", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the LabelProductText database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property LabelProductText(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "LabelProductText", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "LabelProductText", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the MarketCreditNumber database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property MarketCreditNumber(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "MarketCreditNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "MarketCreditNumber", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the CustomerPaymentMethodCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property CustomerPaymentMethodCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomerPaymentMethodCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "CustomerPaymentMethodCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the OrderDate database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property OrderDate(Optional arithOperator As String = "=") As Date
            Get
                ' The Date result is never Nothing. Date.MinValue is the Date default.
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "OrderDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' The time of day in value is part of the compared OrderDate value.
                MyBase.SetFilter(TABLE_NAME, "OrderDate", Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property to filter OrderDate between two date values.
        ''' </summary>
        ''' <param name="fromDate">The commencing of the date range.</param>
        ''' <param name="toDate">The ending date of the date range.</param>
        ''' <remarks>No remarks.</remarks>
        Public Sub OrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The order of the bounds is not checked here. Both pass through unchanged.
            MyBase.SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Property for filtering the SourceFacilityMarketCreditSystemCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SourceFacilityMarketCreditSystemCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityMarketCreditSystemCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SourceFacilityMarketCreditSystemCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SourceFacilityLabelAddress database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SourceFacilityLabelAddress(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SourceFacilityLabelAddress", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SourceFacilityLabelAddress", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the RequiresMarketCreditNumber database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property RequiresMarketCreditNumber(Optional arithOperator As String = "=") As Boolean
            Get
                ' The Boolean default is False, so the getter cannot distinguish Nothing from
                ' False.
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "RequiresMarketCreditNumber", Nothing)
            End Get
            Set(ByVal value As Boolean)
                ' A False filter value selects rows where RequiresMarketCreditNumber is false.
                MyBase.SetFilter(TABLE_NAME, "RequiresMarketCreditNumber", Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the TransportCost database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property TransportCost(Optional arithOperator As String = "=") As Decimal
            Get
                ' The Decimal default is 0.
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "TransportCost", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' TransportCost is compared as a Decimal, so fractional currency amounts pass
                ' as given.
                MyBase.SetFilter(TABLE_NAME, "TransportCost", Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the GradeDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "GradeDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SupplierDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "SupplierDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the SalesInvoiceDate database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property SalesInvoiceDate(Optional arithOperator As String = "=") As Date
            Get
                ' The Date result is never Nothing. The arithOperator argument is ignored on
                ' read.
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "SalesInvoiceDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' The time of day in value is part of the compared SalesInvoiceDate value.
                MyBase.SetFilter(TABLE_NAME, "SalesInvoiceDate", Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property to filter SalesInvoiceDate between two date values.
        ''' </summary>
        ''' <param name="fromDate">The commencing of the date range.</param>
        ''' <param name="toDate">The ending date of the date range.</param>
        ''' <remarks>No remarks.</remarks>
        Public Sub SalesInvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The bounds are passed through with their time parts and without an order check.
            MyBase.SetDateRange(TABLE_NAME, "SalesInvoiceDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Property for filtering the DeliveryDocketNumber database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property DeliveryDocketNumber(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "DeliveryDocketNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "DeliveryDocketNumber", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the TraderCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property TraderCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "TraderCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "TraderCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the PaymentMethodCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property PaymentMethodCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PaymentMethodCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PaymentMethodCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the FairTradeQuantity database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property FairTradeQuantity(Optional arithOperator As String = "=") As Decimal
            Get
                ' FairTradeQuantity is Decimal, unlike the Int32 PackQuantity.
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "FairTradeQuantity", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' This is sent as DbType.Decimal, so fractional quantities are kept.
                MyBase.SetFilter(TABLE_NAME, "FairTradeQuantity", Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the FairTradeRatePerPack database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property FairTradeRatePerPack(Optional arithOperator As String = "=") As Decimal
            Get
                ' The Decimal default is 0.
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "FairTradeRatePerPack", Nothing)
            End Get
            Set(ByVal value As Decimal)
                ' FairTradeRatePerPack is a Decimal rate, so values such as 0.25 pass as
                ' given.
                MyBase.SetFilter(TABLE_NAME, "FairTradeRatePerPack", Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the CreditNoteId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property CreditNoteId(Optional arithOperator As String = "=") As Int32
            Get
                ' The column text is CreditNoteId, with lower-case d, as the SELECT list
                ' writes it.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "CreditNoteId", Nothing)
            End Get
            Set(ByVal value As Int32)
                ' Keep the lower-case d to match FieldNames.CreditNoteId and
                ' GetPropertysFieldName.
                MyBase.SetFilter(TABLE_NAME, "CreditNoteId", Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the CreditNoteId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property values to filter.</value>
        ''' <remarks>No remarks.</remarks>
        Public WriteOnly Property CreditNoteIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' This is the write-only list form for CreditNoteId and has no mapping case.
                MyBase.SetFilter(TABLE_NAME, "CreditNoteId", Data.DbType.Int32, value, arithOperator, "CreditNoteIds", "CreditNoteIds")
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the RequiredDate database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property RequiredDate(Optional arithOperator As String = "=") As Date
            Get
                ' The Date result is never Nothing. The arithOperator argument is ignored on
                ' read.
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "RequiredDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' The time of day in value is part of the compared RequiredDate value.
                MyBase.SetFilter(TABLE_NAME, "RequiredDate", Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property to filter RequiredDate between two date values.
        ''' </summary>
        ''' <param name="fromDate">The commencing of the date range.</param>
        ''' <param name="toDate">The ending date of the date range.</param>
        ''' <remarks>No remarks.</remarks>
        Public Sub RequiredDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The bounds are passed through unchanged, with no order check.
            MyBase.SetDateRange(TABLE_NAME, "RequiredDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Property for filtering the FreightCustomerNumber database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property FreightCustomerNumber(Optional arithOperator As String = "=") As String
            Get
                ' FreightCustomerNumber is text, so it compares as a string.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "FreightCustomerNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "FreightCustomerNumber", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the CustomerId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property CustomerId(Optional arithOperator As String = "=") As Int32
            Get
                ' The column text is CustomerID, with upper-case ID. The Int32 result is never
                ' Nothing.
                Return MyBase.GetFilterValue(Of Int32)(TABLE_NAME, "CustomerID", Nothing)
            End Get
            Set(ByVal value As Int32)
                ' Keep CustomerID in step with the SELECT list and FieldNames.CustomerId.
                MyBase.SetFilter(TABLE_NAME, "CustomerID", Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the CustomerId database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property values to filter.</value>
        ''' <remarks>No remarks.</remarks>
        Public WriteOnly Property CustomerIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' This is the write-only list form for CustomerID and is not mapped by
                ' GetPropertysFieldName.
                MyBase.SetFilter(TABLE_NAME, "CustomerID", Data.DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the FreightChargeCode database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property FreightChargeCode(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "FreightChargeCode", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "FreightChargeCode", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the FreightChargeDescription database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property FreightChargeDescription(Optional arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "FreightChargeDescription", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "FreightChargeDescription", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Property for filtering the TraderName database column.
        ''' </summary>
        ''' <param name="arithOperator">The arithmetic operator to use for filtering this field/column value.</param>
        ''' <value>The property value to filter.</value>
        ''' <returns>The filter property value.</returns>
        ''' <remarks>No remarks.</remarks>
        Public Property TraderName(Optional arithOperator As String = "=") As String
            Get
                ' TraderName is the last column in the SELECT list, at index 87.
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "TraderName", String.Empty)
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "TraderName", Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class


#End Region

#Region "Field Names"

    ''' <summary>
    ''' Defines the table's column/field names.
    ''' </summary>
    ''' <remarks>No remarks</remarks>
    Public Class FieldNames

        ''' <summary>
        ''' Each constant is the column text exactly as the SELECT list writes it, including
        ''' case: DespatchID, PONumber and GSTApplicable, but ProduceId and CreditNoteId. Keep
        ''' these, GetPropertysFieldName and the filter setters in step.
        ''' </summary>
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const PalletSpaces As String = "PalletSpaces"
        Public Const OrderId As String = "OrderID"
        Public Const OrderTypeId As String = "OrderTypeID"
        Public Const OrderNumber As String = "OrderNumber"
        ''' <summary>
        ''' The value is PONumber in upper case, not the constant name's PoNumber.
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        Public Const SourceFacilityCode As String = "SourceFacilityCode"
        Public Const SourceFacilityDestination As String = "SourceFacilityDestination"
        Public Const SourceStreetNo As String = "SourceStreetNo"
        Public Const SourceRoad As String = "SourceRoad"
        Public Const SourceSuburb As String = "SourceSuburb"
        Public Const SourceCity As String = "SourceCity"
        Public Const SourceCountry As String = "SourceCountry"
        Public Const SourcePostCode As String = "SourcePostCode"
        Public Const SourceRegion As String = "SourceRegion"
        Public Const DestinationCode As String = "DestinationCode"
        Public Const DestinationDescription As String = "DestinationDescription"
        Public Const DestinationStreetNo As String = "DestinationStreetNo"
        Public Const DestinationRoad As String = "DestinationRoad"
        Public Const DestinationSuburb As String = "DestinationSuburb"
        Public Const DestinationCity As String = "DestinationCity"
        Public Const DestinationCountry As String = "DestinationCountry"
        Public Const DestinationPostCode As String = "DestinationPostCode"
        Public Const DestinationRegion As String = "DestinationRegion"
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        Public Const PackQuantity As String = "PackQuantity"
        Public Const Quantity As String = "Quantity"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const TotalPrice As String = "TotalPrice"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const GstRegistrationNo As String = "GstRegistrationNo"
        Public Const CustomerGroupCode As String = "CustomerGroupCode"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const PalletCount As String = "PalletCount"
        Public Const ChepDocketNumber As String = "ChepDocketNumber"
        ''' <summary>
        ''' The value is GSTApplicable in upper case, while GstRegistrationNo above keeps mixed
        ''' case.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const GstApplicableProduct As String = "GSTApplicableProduct"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductOf As String = "ProductOf"
        ''' <summary>
        ''' The value is spelled as the view column, and must match the SELECT list character
        ''' for character.
        ''' </summary>
        Public Const SalesInvioceId As String = "SalesInvioceID"
        Public Const PrimaryDespatch As String = "PrimaryDespatch"
        Public Const CurrencyCode As String = "CurrencyCode"
        ''' <summary>
        ''' The value keeps a lower-case d, unlike DespatchID or OrderID.
        ''' </summary>
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const CustomExternalProductCode As String = "CustomExternalProductCode"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const CustomLabelProductText As String = "CustomLabelProductText"
        Public Const LabelProductText As String = "LabelProductText"
        Public Const MarketCreditNumber As String = "MarketCreditNumber"
        Public Const CustomerPaymentMethodCode As String = "CustomerPaymentMethodCode"
        Public Const OrderDate As String = "OrderDate"
        Public Const SourceFacilityMarketCreditSystemCode As String = "SourceFacilityMarketCreditSystemCode"
        Public Const SourceFacilityLabelAddress As String = "SourceFacilityLabelAddress"
        Public Const RequiresMarketCreditNumber As String = "RequiresMarketCreditNumber"
        Public Const TransportCost As String = "TransportCost"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const SalesInvoiceDate As String = "SalesInvoiceDate"
        Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
        Public Const TraderCode As String = "TraderCode"
        Public Const PaymentMethodCode As String = "PaymentMethodCode"
        Public Const FairTradeQuantity As String = "FairTradeQuantity"
        Public Const FairTradeRatePerPack As String = "FairTradeRatePerPack"
        ''' <summary>
        ''' The value keeps a lower-case d, as in the SELECT list.
        ''' </summary>
        Public Const CreditNoteId As String = "CreditNoteId"
        Public Const RequiredDate As String = "RequiredDate"
        Public Const FreightCustomerNumber As String = "FreightCustomerNumber"
        Public Const CustomerId As String = "CustomerID"
        Public Const FreightChargeCode As String = "FreightChargeCode"
        Public Const FreightChargeDescription As String = "FreightChargeDescription"
        ''' <summary>
        ''' This is the last column. ToArray, the enum value 87 and both SELECT texts also end
        ''' with TraderName.
        ''' </summary>
        Public Const TraderName As String = "TraderName"

        ''' <summary>
        ''' This lists the same 88 columns in the same order as the SELECT in ListAsDataTable,
        ''' but without the view prefix on each column. The view name is literal text here too
        ''' and does not use TABLE_NAME.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
            "SELECT  DespatchID, DespatchRef, DespatchDate, EstimatedArrivalDate, PalletSpaces, OrderID, OrderTypeID, OrderNumber, " + _
"PONumber, SourceFacilityCode, SourceFacilityDestination, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, " + _
"SourcePostCode, SourceRegion, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, " + _
"DestinationCity, DestinationCountry, DestinationPostCode, DestinationRegion, CustomerProductNumber, CustomerProductDescription, " + _
"PackQuantity, Quantity, UnitPrice, TotalPrice, VendorNumber, TransportCompanyCode, TransportCompanyDescription, GstRegistrationNo, " + _
"CustomerGroupCode, PaymentTerms, VarietyCode, VarietyDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, " + _
"HandlingUnitDescription, PackTypeCode, PackTypeDescription, PalletCount, ChepDocketNumber, GSTApplicable, FruitPerPack, " + _
"GSTApplicableProduct, OrderUnitTypeID, ProductCode, ProductDescription, ProductOf, SalesInvioceID, PrimaryDespatch, CurrencyCode, " + _
"ProduceId, ProduceCode, ProduceDescription, CustomExternalProductCode, ExternalProductCode, CustomLabelProductText, LabelProductText, " + _
"MarketCreditNumber, CustomerPaymentMethodCode, OrderDate, SourceFacilityMarketCreditSystemCode, SourceFacilityLabelAddress, " + _
"RequiresMarketCreditNumber, TransportCost, GradeDescription, SupplierDescription, SalesInvoiceDate, DeliveryDocketNumber, TraderCode, " + _
"PaymentMethodCode, FairTradeQuantity, FairTradeRatePerPack, CreditNoteId, RequiredDate, FreightCustomerNumber, CustomerID, FreightChargeCode, " + _
"FreightChargeDescription, TraderName FROM dbo.vw_DespatchSalesInvoice"

        ''' <summary>
        ''' A new array is created on every call, so a caller may change its copy without
        ''' affecting other callers. Element i is the column whose ListAsDataTableColumnIndex
        ''' value is i. For example, ToArray()(56) is SalesInvioceID and ToArray()(87) is
        ''' TraderName, in an array of 88 entries.
        ''' </summary>
        Public Shared Function ToArray() As String()

            ' Keep this order identical to the enum and the SELECT list. A new column must go
            ' in at the same position in all three.
            Return New String() {FieldNames.DespatchId, FieldNames.DespatchRef, FieldNames.DespatchDate, FieldNames.EstimatedArrivalDate, _
            FieldNames.PalletSpaces, FieldNames.OrderId, FieldNames.OrderTypeId, FieldNames.OrderNumber, _
            FieldNames.PoNumber, FieldNames.SourceFacilityCode, FieldNames.SourceFacilityDestination, FieldNames.SourceStreetNo, FieldNames.SourceRoad, _
            FieldNames.SourceSuburb, FieldNames.SourceCity, FieldNames.SourceCountry, FieldNames.SourcePostCode, FieldNames.SourceRegion, _
            FieldNames.DestinationCode, FieldNames.DestinationDescription, FieldNames.DestinationStreetNo, FieldNames.DestinationRoad, _
            FieldNames.DestinationSuburb, FieldNames.DestinationCity, FieldNames.DestinationCountry, FieldNames.DestinationPostCode, _
            FieldNames.DestinationRegion, FieldNames.CustomerProductNumber, FieldNames.CustomerProductDescription, FieldNames.PackQuantity, _
            FieldNames.Quantity, FieldNames.UnitPrice, FieldNames.TotalPrice, FieldNames.VendorNumber, FieldNames.TransportCompanyCode, _
            FieldNames.TransportCompanyDescription, FieldNames.GstRegistrationNo, FieldNames.CustomerGroupCode, _
            FieldNames.PaymentTerms, FieldNames.VarietyCode, _
            FieldNames.VarietyDescription, _
            FieldNames.ProductSizeCode, FieldNames.ProductSizeDescription, _
            FieldNames.HandlingUnitCode, FieldNames.HandlingUnitDescription, _
            FieldNames.PackTypeCode, FieldNames.PackTypeDescription, _
            FieldNames.PalletCount, FieldNames.ChepDocketNumber, _
            FieldNames.GstApplicable, FieldNames.FruitPerPack, FieldNames.GstApplicableProduct, FieldNames.OrderUnitTypeId, _
            FieldNames.ProductCode, FieldNames.ProductDescription, _
            FieldNames.ProductOf, FieldNames.SalesInvioceId, FieldNames.PrimaryDespatch, FieldNames.CurrencyCode, _
            FieldNames.ProduceId, FieldNames.ProduceCode, FieldNames.ProduceDescription, FieldNames.CustomExternalProductCode, _
            FieldNames.ExternalProductCode, FieldNames.CustomLabelProductText, FieldNames.LabelProductText, FieldNames.MarketCreditNumber, _
            FieldNames.CustomerPaymentMethodCode, FieldNames.OrderDate, FieldNames.SourceFacilityMarketCreditSystemCode, _
            FieldNames.SourceFacilityLabelAddress, FieldNames.RequiresMarketCreditNumber, FieldNames.TransportCost, FieldNames.GradeDescription, _
            FieldNames.SupplierDescription, FieldNames.SalesInvoiceDate, FieldNames.DeliveryDocketNumber, FieldNames.TraderCode, _
            FieldNames.PaymentMethodCode, FieldNames.FairTradeQuantity, FieldNames.FairTradeRatePerPack, FieldNames.CreditNoteId, _
            FieldNames.RequiredDate, FieldNames.FreightCustomerNumber, FieldNames.CustomerId, FieldNames.FreightChargeCode, _
            FieldNames.FreightChargeDescription, FieldNames.TraderName}

        End Function

    End Class

#End Region

#Region "Column Ordinals"

    ''' <summary>
    ''' Defines the list of table columns to read and populate a member variable.
    ''' </summary>
    ''' <remarks>No remarks.</remarks>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Each value is the 0-based position of its column in the SELECT list of
        ''' ListAsDataTable, from 0 to 87 for 88 columns. The values are set explicitly, so
        ''' inserting a member does not renumber the ones after it; every later value must be
        ''' changed by hand.
        ''' </summary>
        DespatchId = 0
        DespatchRef = 1
        DespatchDate = 2
        EstimatedArrivalDate = 3
        PalletSpaces = 4
        OrderId = 5
        OrderTypeId = 6
        OrderNumber = 7
        PoNumber = 8
        SourceFacilityCode = 9
        SourceFacilityDestination = 10
        SourceStreetNo = 11
        SourceRoad = 12
        SourceSuburb = 13
        SourceCity = 14
        SourceCountry = 15
        SourcePostCode = 16
        SourceRegion = 17
        DestinationCode = 18
        DestinationDescription = 19
        DestinationStreetNo = 20
        DestinationRoad = 21
        DestinationSuburb = 22
        DestinationCity = 23
        DestinationCountry = 24
        DestinationPostCode = 25
        DestinationRegion = 26
        CustomerProductNumber = 27
        CustomerProductDescription = 28
        PackQuantity = 29
        ''' <summary>
        ''' Quantity is the 31st column in the SELECT list, so its index is 30.
        ''' </summary>
        Quantity = 30
        UnitPrice = 31
        TotalPrice = 32
        VendorNumber = 33
        TransportCompanyCode = 34
        TransportCompanyDescription = 35
        GstRegistrationNo = 36
        CustomerGroupCode = 37
        PaymentTerms = 38
        VarietyCode = 39
        VarietyDescription = 40
        ProductSizeCode = 41
        ProductSizeDescription = 42
        HandlingUnitCode = 43
        HandlingUnitDescription = 44
        PackTypeCode = 45
        PackTypeDescription = 46
        PalletCount = 47
        ChepDocketNumber = 48
        GstApplicable = 49
        FruitPerPack = 50
        GstApplicableProduct = 51
        OrderUnitTypeId = 52
        ProductCode = 53
        ProductDescription = 54
        ProductOf = 55
        ''' <summary>
        ''' SalesInvioceId = 56 is the 57th column in the SELECT list and matches ToArray()(56).
        ''' </summary>
        SalesInvioceId = 56
        PrimaryDespatch = 57
        CurrencyCode = 58
        ProduceId = 59
        ProduceCode = 60
        ProduceDescription = 61
        CustomExternalProductCode = 62
        ExternalProductCode = 63
        CustomLabelProductText = 64
        LabelProductText = 65
        MarketCreditNumber = 66
        CustomerPaymentMethodCode = 67
        OrderDate = 68
        SourceFacilityMarketCreditSystemCode = 69
        SourceFacilityLabelAddress = 70
        RequiresMarketCreditNumber = 71
        TransportCost = 72
        GradeDescription = 73
        SupplierDescription = 74
        SalesInvoiceDate = 75
        DeliveryDocketNumber = 76
        TraderCode = 77
        PaymentMethodCode = 78
        FairTradeQuantity = 79
        FairTradeRatePerPack = 80
        CreditNoteId = 81
        RequiredDate = 82
        FreightCustomerNumber = 83
        CustomerId = 84
        FreightChargeCode = 85
        FreightChargeDescription = 86
        ''' <summary>
        ''' This is the highest value, so the column count is this plus one, 88.
        ''' </summary>
        TraderName = 87
    End Enum

#End Region

End Class
