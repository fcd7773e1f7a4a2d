' Reads the credit note pallet summary view into a DataTable, appends a computed Gst column, and
' gives callers typed names and filters for the view's columns. A caller fills a FilterArguments
' object and passes it to ListAsDataTable on an instance built with system arguments and a
' transaction. That method turns the filters into a WHERE clause and a command through
' Torvovia.Core.Data and fills the table. It then walks the rows, setting Gst to Total times the
' GST rate for each applicable row's CreditDate. FieldNames, GetPropertysFieldName and
' ListAsDataTableColumnIndex list the same 61 fields in the same order, so a renamed or added
' column has to be changed in all of them and in its FilterArguments property.
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' Reads vw_CreditNotePalletSummary and adds a GST amount to each row. It also holds the field-name
''' constants, the filter arguments and the column indexes for the view. An instance keeps the
''' system arguments and transaction that every read uses.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class vw_CreditNotePalletSummary

#Region " Private Methods "
    ''' <summary>
    ''' Set only in the constructor and never reassigned, so one instance always reads with the same
    ''' system arguments. To read with different arguments, construct a new instance rather than
    ''' reusing this one.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The class only passes this transaction along. It never begins, commits, rolls back or
    ''' disposes it, so ownership of its lifetime stays with the caller that supplied it, across
    ''' every ListAsDataTable call made on this instance.
    ''' </summary>
    Private mdbTransaction As DbTransaction
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Both values are used by every ListAsDataTable call. The transaction goes to command creation
    ''' and execution, while GSTModeHelper and GSTRate receive only mSysArgs.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' Neither argument is checked here. Nothing is stored exactly as given and the constructor
        ' itself cannot throw, so a bad argument shows up only when ListAsDataTable first uses it.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region " Constants "

    ''' <summary>
    ''' Matches the view name in the query text. It is also the table key in every SetFilter,
    ''' GetFilterValue and RadPropertyKey in FilterArguments, so renaming it changes all of those
    ''' keys.
    ''' </summary>
    Public Const TABLE_NAME = "vw_CreditNotePalletSummary"

#End Region

#Region "Get Property Field Name"

    ''' <summary>
    ''' Maps a property name used in a filter expression to its view column name. Most names match
    ''' exactly. The differences are capitals, such as CreditNoteId to CreditNoteID, PoNumber to
    ''' PONumber, SpecGstApplicable to SpecGSTApplicable and GstApplicable to GSTApplicable, plus
    ''' OrderSupplierModule, whose column name contains spaces. Only m.Name is read, so any member
    ''' with a listed name maps here whatever type declares it. A Nothing m throws
    ''' NullReferenceException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            ' Returns the same text as FieldNames.CreditNoteId. Every case in this Select returns
            ' the value of the FieldNames constant that shares its name, and the cases follow the
            ' order of those constants one for one. A column rename must therefore edit both
            ' places, or filters built through this map and filters built through FieldNames will
            ' name different columns.
            Case "CreditNoteId"
                Return "CreditNoteID"
            Case "CreditRef"
                Return "CreditRef"
            Case "CreditDate"
                Return "CreditDate"
            Case "OrderId"
                Return "OrderID"
            Case "OrderNumber"
                Return "OrderNumber"
            ' The property name is PoNumber but the column is PONumber. Only the returned text
            ' reaches a filter expression, so the capitals here must match FieldNames.PoNumber.
            Case "PoNumber"
                Return "PONumber"
            Case "OrderTypeId"
                Return "OrderTypeID"
            Case "CreditRate"
                Return "CreditRate"
            Case "Quantity"
                Return "Quantity"
            Case "Total"
                Return "Total"
            Case "ProductNumber"
                Return "ProductNumber"
            Case "ProductDescription"
                Return "ProductDescription"
            ' Only the capitalisation of GST differs from the property name. GstApplicable further
            ' down maps the same way, but it is a separate column with its own case.
            Case "SpecGstApplicable"
                Return "SpecGSTApplicable"
            Case "SourceId"
                Return "SourceId"
            Case "SourceCode"
                Return "SourceCode"
            Case "SourceDescription"
                Return "SourceDescription"
            Case "CustomerGroupCode"
                Return "CustomerGroupCode"
            Case "CustomerGroupDescription"
                Return "CustomerGroupDescription"
            Case "SourceStreetNo"
                Return "SourceStreetNo"
            Case "SourceRoad"
                Return "SourceRoad"
            Case "SourceSuburb"
                Return "SourceSuburb"
            Case "SourceCity"
                Return "SourceCity"
            Case "SourceCountry"
                Return "SourceCountry"
            Case "SourcePostCode"
                Return "SourcePostCode"
            Case "DestinationCode"
                Return "DestinationCode"
            Case "DestinationDescription"
                Return "DestinationDescription"
            Case "DestinationStreetNo"
                Return "DestinationStreetNo"
            Case "DestinationRoad"
                Return "DestinationRoad"
            Case "DestinationSuburb"
                Return "DestinationSuburb"
            Case "DestinationCity"
                Return "DestinationCity"
            Case "DestinationCountry"
                Return "DestinationCountry"
            Case "DestinationPostCode"
                Return "DestinationPostCode"
            Case "TransportCompanyCode"
                Return "TransportCompanyCode"
            Case "TransportCompanyDescription"
                Return "TransportCompanyDescription"
            Case "EntityAddressId"
                Return "EntityAddressId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "PackagingChargesApplicable"
                Return "PackagingChargesApplicable"
            Case "ExchequerCode"
                Return "ExchequerCode"
            Case "CurrencyCode"
                Return "CurrencyCode"
            Case "CreditExchangeRate"
                Return "CreditExchangeRate"
            Case "GstApplicable"
                Return "GSTApplicable"
            Case "CreditTypeDescription"
                Return "CreditTypeDescription"
            Case "MarketerCode"
                Return "MarketerCode"
            Case "MarketerDescription"
                Return "MarketerDescription"
            Case "DestinationRegion"
                Return "DestinationRegion"
            Case "SourceRegion"
                Return "SourceRegion"
            Case "QuantityReturned"
                Return "QuantityReturned"
            Case "QuantityCharged"
                Return "QuantityCharged"
            Case "ExternalProductCode"
                Return "ExternalProductCode"
            Case "InternalProductDescription"
                Return "InternalProductDescription"
            Case "PaymentTermsId"
                Return "PaymentTermsId"
            Case "PaymentTermsText"
                Return "PaymentTermsText"
            Case "PaymentTermsNumberOfDays"
                Return "PaymentTermsNumberOfDays"
            Case "ChepDocketNumber"
                Return "ChepDocketNumber"
            Case "Docket2"
                Return "Docket2"
            Case "Docket3"
                Return "Docket3"
            Case "CustomerPackingNumber"
                Return "CustomerPackingNumber"
            Case "EstimatedArrivalDate"
                Return "EstimatedArrivalDate"
            Case "SourceFacilityCode"
                Return "SourceFacilityCode"
            Case "SupplierModuleId"
                Return "SupplierModuleId"
            ' This is the only case whose result contains spaces. The name is returned without
            ' square brackets, exactly as FieldNames.OrderSupplierModule holds it.
            Case "OrderSupplierModule"
                Return "Order Supplier Module"
            ' Any name not listed, including Gst, is rejected with NotSupportedException. A new
            ' view column therefore needs a case here before it can be used in filter expressions.
            Case Else
                ' The message names the rejected member. For example, a member named Gst produces
                ' "Using the property 'Gst' in filter expressions is not supported."
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region " ToString "
    ''' <summary>
    ''' Returns only the class name, never row data, so every instance gives the same text.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType.Name gives the runtime type's name without its namespace, so for this class the
        ' text is vw_CreditNotePalletSummary.
        Return Me.GetType.Name
    End Function
#End Region

#Region " ListAsDataTable Method "

    ''' <summary>
    ''' Returns the same text as TABLE_NAME; the filter properties use the constant directly.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return vw_CreditNotePalletSummary.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Reads the view with the given filters and returns the rows as a DataTable with an extra Gst
    ''' column of type Double that may hold DBNull. Any failure, in the read or in the GST step,
    ''' surfaces as a plain Exception.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' orderBy and groupBy reach CreateCommand in their own parameters, next to whereCondition.
        ' Both are empty on every call, and sqlQuery carries no ORDER BY or GROUP BY of its own.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        ' The WHERE text is built from filterArgs first, and the same filterArgs object is passed
        ' again to CreateCommand below. Both calls therefore read one set of filters. The object
        ' should not be changed between the two calls, or the clause and the command could
        ' describe different filters.
        Dim whereCondition As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Every column is qualified with the view name. Order Supplier Module is written in square
        ' brackets because SQL Server needs them for a name that contains spaces. The text is a
        ' constant, so filter values reach the query only through whereCondition and the command
        ' built from filterArgs.
        Const sqlQuery As String = "SELECT " & _
        " dbo.vw_CreditNotePalletSummary.CreditNoteID, dbo.vw_CreditNotePalletSummary.CreditRef, dbo.vw_CreditNotePalletSummary.CreditDate, dbo.vw_CreditNotePalletSummary.OrderID, " & _
        "dbo.vw_CreditNotePalletSummary.OrderNumber, dbo.vw_CreditNotePalletSummary.PONumber, dbo.vw_CreditNotePalletSummary.OrderTypeID, dbo.vw_CreditNotePalletSummary.CreditRate, " & _
        "dbo.vw_CreditNotePalletSummary.Quantity, dbo.vw_CreditNotePalletSummary.Total, dbo.vw_CreditNotePalletSummary.ProductNumber, dbo.vw_CreditNotePalletSummary.ProductDescription, " & _
        "dbo.vw_CreditNotePalletSummary.SpecGSTApplicable, dbo.vw_CreditNotePalletSummary.SourceId, dbo.vw_CreditNotePalletSummary.SourceCode, dbo.vw_CreditNotePalletSummary.SourceDescription, " & _
        "dbo.vw_CreditNotePalletSummary.SourceStreetNo, dbo.vw_CreditNotePalletSummary.SourceRoad, dbo.vw_CreditNotePalletSummary.SourceSuburb, dbo.vw_CreditNotePalletSummary.SourceCity, " & _
        "dbo.vw_CreditNotePalletSummary.SourceCountry, dbo.vw_CreditNotePalletSummary.SourcePostCode, dbo.vw_CreditNotePalletSummary.DestinationCode, dbo.vw_CreditNotePalletSummary.DestinationDescription, " & _
        "dbo.vw_CreditNotePalletSummary.DestinationStreetNo, dbo.vw_CreditNotePalletSummary.DestinationRoad, dbo.vw_CreditNotePalletSummary.DestinationSuburb, dbo.vw_CreditNotePalletSummary.DestinationCity, " & _
        "dbo.vw_CreditNotePalletSummary.DestinationCountry, dbo.vw_CreditNotePalletSummary.DestinationPostCode, dbo.vw_CreditNotePalletSummary.TransportCompanyCode, dbo.vw_CreditNotePalletSummary.TransportCompanyDescription, " & _
        "dbo.vw_CreditNotePalletSummary.EntityAddressId, dbo.vw_CreditNotePalletSummary.DeletedDate, dbo.vw_CreditNotePalletSummary.PackagingChargesApplicable, dbo.vw_CreditNotePalletSummary.ExchequerCode, " & _
        "dbo.vw_CreditNotePalletSummary.CurrencyCode, dbo.vw_CreditNotePalletSummary.CreditExchangeRate, dbo.vw_CreditNotePalletSummary.GSTApplicable, dbo.vw_CreditNotePalletSummary.CreditTypeDescription, " & _
        "dbo.vw_CreditNotePalletSummary.MarketerCode, dbo.vw_CreditNotePalletSummary.MarketerDescription, dbo.vw_CreditNotePalletSummary.DestinationRegion, dbo.vw_CreditNotePalletSummary.SourceRegion, " & _
        "dbo.vw_CreditNotePalletSummary.InternalProductDescription, dbo.vw_CreditNotePalletSummary.ExternalProductCode, dbo.vw_CreditNotePalletSummary.PaymentTermsId, dbo.vw_CreditNotePalletSummary.PaymentTermsText, " & _
        "dbo.vw_CreditNotePalletSummary.PaymentTermsNumberOfDays, dbo.vw_CreditNotePalletSummary.ChepDocketNumber, dbo.vw_CreditNotePalletSummary.Docket2, dbo.vw_CreditNotePalletSummary.Docket3, dbo.vw_CreditNotePalletSummary.CustomerPackingNumber, dbo.vw_CreditNotePalletSummary.EstimatedArrivalDate, " & _
        "dbo.vw_CreditNotePalletSummary.SourceFacilityCode, dbo.vw_CreditNotePalletSummary.SupplierModuleId, dbo.vw_CreditNotePalletSummary.[Order Supplier Module] " & _
        "FROM dbo.vw_CreditNotePalletSummary"

        ' Assigned only inside the Using block. If ExecuteDataTable throws, the catch rethrows, so
        ' the Return at the end is never reached with result unassigned.
        Dim result As DataTable

        ' The Try covers both the fill and the Gst loop. An error in either step ends the call
        ' with no table returned, so a caller never receives a table whose Gst column was only
        ' partly filled.
        Try
            ' Command creation and execution both get the transaction given to the constructor.
            ' orderBy and groupBy are empty, so no ordering or grouping is requested and rows come
            ' back in whatever order the server returns. The Using block disposes only the
            ' command; the filled DataTable stays usable after it.
            Using sqlCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlQuery, whereCondition, orderBy, groupBy)
                ' ExecuteDataTable receives the transaction again, in addition to the command
                ' already built with it. If it returned Nothing, the Columns.Add call below would
                ' throw NullReferenceException, which the catch turns into a plain Exception.
                result = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlCommand)
            End Using
            ' When a column is added to a table that already holds rows, each existing row takes
            ' the column's DefaultValue. That is how every filled row starts with DBNull in Gst
            ' before the loop runs. Add throws DuplicateNameException if the fill has already
            ' produced a column named Gst.
            result.Columns.Add(New DataColumn("Gst", GetType(Double)) With {.DefaultValue = DBNull.Value})

            ' The Gst column is added after the fill, so it is the last column of the result,
            ' after every view column. Its DefaultValue of DBNull means any row skipped below
            ' reads DBNull, not 0. When the GST mode is None, no row is visited and every Gst
            ' value stays DBNull.
            If GSTModeHelper.GetGstMode(mSysArgs, Nothing) <> GSTModeHelper.GSTMode.None Then
                ' Declared outside the loop so the last looked-up date and its rate carry over
                ' from row to row. This is the cache the date check below relies on.
                Dim rowDate As Date
                ' Starts at 0, so any row that reaches the rate check before a lookup has run is
                ' skipped. Because the rate is a Decimal, the multiplication below stays in
                ' Decimal arithmetic rather than Double.
                Dim rowGstRate As Decimal

                ' The rate is fetched again only when a row's CreditDate differs from the last
                ' looked-up date, so consecutive rows with the same date share one
                ' GSTRate.GetGSTRate call. No ordering is requested in the query, so same-date
                ' rows need not be adjacent. Out-of-order rows cause extra lookups, but each row
                ' still gets the rate for its own date.
                For Each row As DataRow In result.Rows
                    ' Only rows with SpecGSTApplicable true get a GST amount; all others keep
                    ' DBNull in Gst. The separate GSTApplicable column is not read here. A DBNull
                    ' SpecGSTApplicable makes CBool throw, and the whole call then fails through
                    ' the catch below.
                    If Not CBool(row.Item("SpecGSTApplicable")) Then
                        ' A skipped row leaves rowDate and rowGstRate unchanged. The next
                        ' applicable row is therefore compared with the last applicable row's
                        ' date, not the skipped row's date. For example, rows dated A
                        ' (applicable), B (not applicable), A (applicable) need only one lookup.
                        Continue For
                    End If

                    ' rowDate starts at the default Date value, midnight on 1 January of year 1. A
                    ' row whose CreditDate equals that value never triggers a lookup, so it keeps
                    ' rate 0 and is skipped below. The comparison includes the time of day, so two
                    ' credits on the same day at different times cause two lookups. rowDate and
                    ' rowGstRate change only on rows that passed the SpecGSTApplicable check.
                    If rowDate <> CDate(row.Item("CreditDate")) Then
                        ' CreditDate is read and converted again here rather than kept from the
                        ' comparison. The stored value is what the next applicable row is compared
                        ' against.
                        rowDate = CDate(row.Item("CreditDate"))
                        ' With applicable rows dated A, A, B, A in that order, lookups happen on
                        ' the first, third and fourth rows: three calls for four rows. The
                        ' returned rate is used as it comes, with no check other than the
                        ' zero-or-negative test below.
                        rowGstRate = GSTRate.GetGSTRate(rowDate, mSysArgs)
                    End If

                    ' A zero or negative rate leaves Gst as DBNull rather than 0, the same as a
                    ' row that is not GST-applicable.
                    If rowGstRate <= 0 Then
                        ' This skip comes after the cache update. A date whose rate is 0 still
                        ' becomes the cached date, so the next row on that same date is skipped
                        ' without another lookup.
                        Continue For
                    End If

                    ' The division runs first and everything is computed in Decimal, with no
                    ' rounding. For example, Total 99.99 at rate 12.5 gives 99.99 * 0.125 =
                    ' 12.49875, and that full value is stored as the nearest Double. Only the
                    ' rate's sign is checked, not Total's, so a negative Total gives a negative
                    ' Gst: -40.00 at 15 gives -6.00.
                    Dim rowGst As Decimal = CDec(row.Item("Total")) * (rowGstRate / 100)

                    ' Gst is Total times the rate divided by 100, so the rate is a percentage, not
                    ' a fraction. For example, Total 250.00 at rate 15 gives 250.00 * 0.15 =
                    ' 37.50. Total is used as the view returns it, with no exchange rate or
                    ' quantity applied. A DBNull Total or CreditDate makes CDec or CDate throw.
                    ' The Decimal result is converted to Double when stored, because the Gst
                    ' column is typed Double.
                    row.Item("Gst") = rowGst
                Next
            End If
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the message. The original
            ' exception type, stack trace and inner exception are not passed on, so a caller
            ' cannot catch a specific type such as DbException from this method.
            Throw New Exception(ex.Message)
        End Try
        ' Reached only when the Try completes, because the catch always throws. If the filters
        ' matched nothing, result has no rows and the loop body never ran, but the Gst column has
        ' still been added.
        Return result
    End Function
#End Region

#Region "FieldNames Declarations"

    ''' <summary>
    ''' Column names of the view as string constants. The values, not the constant names, are what
    ''' reach SQL and the filters, so PoNumber holds PONumber and OrderSupplierModule holds a name
    ''' with spaces.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' The value ends in ID while the constant name ends in Id. OrderId and OrderTypeId below
        ''' follow the same pattern, whereas SourceId, EntityAddressId, PaymentTermsId and
        ''' SupplierModuleId keep Id in their values.
        ''' </summary>
        Public Const CreditNoteId = "CreditNoteID"
        Public Const CreditRef = "CreditRef"
        ''' <summary>
        ''' ListAsDataTable looks up the GST rate by this column's value. A filter on CreditDate
        ''' therefore also limits which dates have their rates fetched.
        ''' </summary>
        Public Const CreditDate = "CreditDate"
        Public Const OrderId = "OrderID"
        Public Const OrderNumber = "OrderNumber"
        Public Const PoNumber = "PONumber"
        Public Const OrderTypeId = "OrderTypeID"
        Public Const CreditRate = "CreditRate"
        Public Const Quantity = "Quantity"
        ''' <summary>
        ''' Total is the only base of the Gst amount in ListAsDataTable. Quantity, CreditRate and
        ''' CreditExchangeRate take no part in that calculation.
        ''' </summary>
        Public Const Total = "Total"
        Public Const ProductNumber = "ProductNumber"
        Public Const ProductDescription = "ProductDescription"
        ''' <summary>
        ''' ListAsDataTable converts this column with CBool for each row to decide whether that row
        ''' gets a Gst amount.
        ''' </summary>
        Public Const SpecGstApplicable = "SpecGSTApplicable"
        Public Const SourceId = "SourceId"
        Public Const SourceCode = "SourceCode"
        Public Const SourceDescription = "SourceDescription"
        Public Const CustomerGroupCode = "CustomerGroupCode"
        Public Const CustomerGroupDescription = "CustomerGroupDescription"
        Public Const SourceStreetNo = "SourceStreetNo"
        Public Const SourceRoad = "SourceRoad"
        Public Const SourceSuburb = "SourceSuburb"
        Public Const SourceCity = "SourceCity"
        Public Const SourceCountry = "SourceCountry"
        Public Const SourcePostCode = "SourcePostCode"
        Public Const DestinationCode = "DestinationCode"
        Public Const DestinationDescription = "DestinationDescription"
        Public Const DestinationStreetNo = "DestinationStreetNo"
        Public Const DestinationRoad = "DestinationRoad"
        Public Const DestinationSuburb = "DestinationSuburb"
        Public Const DestinationCity = "DestinationCity"
        Public Const DestinationCountry = "DestinationCountry"
        Public Const DestinationPostCode = "DestinationPostCode"
        Public Const TransportCompanyCode = "TransportCompanyCode"
        Public Const TransportCompanyDescription = "TransportCompanyDescription"
        Public Const EntityAddressId = "EntityAddressId"
        Public Const DeletedDate = "DeletedDate"
        Public Const PackagingChargesApplicable = "PackagingChargesApplicable"
        Public Const ExchequerCode = "ExchequerCode"
        Public Const CurrencyCode = "CurrencyCode"
        Public Const CreditExchangeRate = "CreditExchangeRate"
        ''' <summary>
        ''' The value is written GSTApplicable in capitals, while the constant is named
        ''' GstApplicable. It is a different column from SpecGSTApplicable above.
        ''' </summary>
        Public Const GstApplicable = "GSTApplicable"
        Public Const CreditTypeDescription = "CreditTypeDescription"
        Public Const MarketerCode = "MarketerCode"
        Public Const MarketerDescription = "MarketerDescription"
        Public Const DestinationRegion = "DestinationRegion"
        Public Const SourceRegion = "SourceRegion"
        Public Const QuantityReturned = "QuantityReturned"
        Public Const QuantityCharged = "QuantityCharged"
        Public Const ExternalProductCode = "ExternalProductCode"
        Public Const InternalProductDescription = "InternalProductDescription"
        Public Const PaymentTermsId = "PaymentTermsId"
        Public Const PaymentTermsText = "PaymentTermsText"
        Public Const PaymentTermsNumberOfDays = "PaymentTermsNumberOfDays"
        Public Const ChepDocketNumber = "ChepDocketNumber"
        Public Const Docket2 = "Docket2"
        Public Const Docket3 = "Docket3"
        Public Const CustomerPackingNumber = "CustomerPackingNumber"
        Public Const EstimatedArrivalDate = "EstimatedArrivalDate"
        Public Const SourceFacilityCode = "SourceFacilityCode"
        Public Const SupplierModuleId = "SupplierModuleId"
        ''' <summary>
        ''' This is the only value that contains spaces. SQL text built from these constants has to
        ''' bracket it, as the query in ListAsDataTable does with [Order Supplier Module].
        ''' </summary>
        Public Const OrderSupplierModule = "Order Supplier Module"

        ''' <summary>
        ''' Lists every FieldNames value in ToArray order, using unqualified column names. The query
        ''' in ListAsDataTable, by contrast, prefixes each column with
        ''' dbo.vw_CreditNotePalletSummary and keeps its own column list.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CreditNoteID, CreditRef, CreditDate, OrderID, OrderNumber, PONumber, OrderTypeID, CreditRate, Quantity, Total, ProductNumber, ProductDescription, SpecGSTApplicable, SourceId, SourceCode, SourceDescription, CustomerGroupCode, CustomerGroupDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, DestinationPostCode, TransportCompanyCode, TransportCompanyDescription, EntityAddressId, DeletedDate, PackagingChargesApplicable, ExchequerCode, CurrencyCode, CreditExchangeRate, GSTApplicable, CreditTypeDescription, MarketerCode, MarketerDescription, DestinationRegion, SourceRegion, QuantityReturned, QuantityCharged, ExternalProductCode, InternalProductDescription, PaymentTermsId, PaymentTermsText, PaymentTermsNumberOfDays, ChepDocketNumber, Docket2, Docket3, CustomerPackingNumber, EstimatedArrivalDate, SourceFacilityCode, SupplierModuleId, Order Supplier Module" & _
                                                    " FROM dbo.vw_CreditNotePalletSummary"

#Region " ToArray Method "
        ''' <summary>
        ''' Returns every field name in declaration order, the same order as
        ''' ListAsDataTableColumnIndex. A new array is built on each call, so a caller may change it
        ''' without affecting other callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Reads the constants themselves, so the array holds column names such as PONumber and
            ' Order Supplier Module, not the constant names. The array has 61 entries, one more
            ' than the last enum index, 60.
            Return New String() {CreditNoteId, CreditRef, CreditDate, OrderId, OrderNumber, PoNumber, _
                                OrderTypeId, CreditRate, Quantity, Total, ProductNumber, _
                                ProductDescription, SpecGstApplicable, SourceId, SourceCode, SourceDescription, _
                                CustomerGroupCode, CustomerGroupDescription, SourceStreetNo, SourceRoad, SourceSuburb, _
                                SourceCity, SourceCountry, SourcePostCode, DestinationCode, DestinationDescription, _
                                DestinationStreetNo, DestinationRoad, DestinationSuburb, DestinationCity, DestinationCountry, _
                                DestinationPostCode, TransportCompanyCode, TransportCompanyDescription, EntityAddressId, DeletedDate, _
                                PackagingChargesApplicable, ExchequerCode, CurrencyCode, CreditExchangeRate, GstApplicable, _
                                CreditTypeDescription, MarketerCode, MarketerDescription, DestinationRegion, SourceRegion, _
                                QuantityReturned, QuantityCharged, ExternalProductCode, InternalProductDescription, PaymentTermsId, _
                                PaymentTermsText, PaymentTermsNumberOfDays, ChepDocketNumber, Docket2, Docket3, _
                                CustomerPackingNumber, EstimatedArrivalDate, SourceFacilityCode, SupplierModuleId, OrderSupplierModule}
        End Function
#End Region

    End Class

#End Region

    ''' <summary>
    ''' Filter arguments for this view. Each property stores a filter under TABLE_NAME and its field
    ''' name, with the operator given in parentheses, for example args.CreditDate("&gt;=") =
    ''' someDate. Without parentheses the operator is "=". Getters read the stored value back,
    ''' passing 0, "", False or the default Date as the last argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Properties Declarations"

        ''' <summary>
        ''' Only this property carries a DisplayName attribute, and its text is False. The
        ''' RadPropertyKey below holds the same table and field pair that the getter and setter use.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditNoteId)> _
        Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The operator argument is ignored by the getter. The value is read by table and
                ' field name only, so the same field read with different operators returns the
                ' same value.
                Return Me.GetFilterValue(Of Integer)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditNoteId, 0)
            End Get
            Set(value As Integer)
                ' Integer filters are sent as DbType.Int32. The setter does not treat 0 specially:
                ' any value, 0 included, is passed to SetFilter together with the operator string
                ' unchanged. For example, args.CreditNoteId("<>") = 5 passes "<>" and 5 for the
                ' CreditNoteID field.
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditNoteId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of CreditNoteId on the same CreditNoteID field. A list filter can
        ''' be set here but cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property CreditNoteIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(value As Generic.List(Of Integer))
                ' After the operator, the call passes the plural property name twice as its last
                ' two arguments. The other list setters follow the same pattern, each with its own
                ' plural name, and each targets the same field as its single-value property.
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditNoteId, DbType.Int32, value, arithOperator, "CreditNoteIds", "CreditNoteIds")
            End Set
        End Property

        ''' <summary>
        ''' The attribute's table and field must stay the same as the pair passed by the getter and
        ''' setter. If one of the three is changed without the others, the attribute would point at
        ''' a field that the property does not filter.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditRef)> _
        Public Property CreditRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditRef, "")
            End Get
            Set(value As String)
                ' Every text filter in this class is sent as DbType.AnsiString, the non-Unicode
                ' string parameter type.
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditRef, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The CreditDate getter, the setter and CreditDateRangeSet all use this key pair, so three
        ''' members write to or read from the one CreditDate field.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditDate)> _
        Public Property CreditDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' CDate(Nothing) is the default Date value, midnight on 1 January of year 1.
                Return Me.GetFilterValue(Of Date)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditDate, CDate(Nothing))
            End Get
            Set(value As Date)
                ' Date filters are sent as DbType.DateTime, so the value keeps its time of day.
                ' For a span such as a whole day, CreditDateRangeSet takes separate from and to
                ' values instead of one value and an operator.
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to filter on CreditDate through SetDateRange instead of a single operator
        ''' and value. DeletedDateRangeSet and EstimatedArrivalDateRangeSet follow the same pattern
        ''' for their fields.
        ''' </summary>
        Public Sub CreditDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' fromDate and toDate are passed on in that order. Nothing here checks that fromDate
            ' is the earlier of the two.
            SetDateRange(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditDate, fromDate, toDate)
        End Sub

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderId)> _
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of OrderId on the same OrderID field.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(value As Generic.List(Of Integer))
                ' Uses FieldNames.OrderId, the same field as OrderId. The single-value and list
                ' forms therefore both target the OrderID column.
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderNumber)> _
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The attribute and the filter calls use FieldNames.PoNumber, whose value PONumber is the
        ''' column name. Only the property keeps the spelling PoNumber.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PoNumber)> _
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderTypeId)> _
        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of OrderTypeId on the same OrderTypeID field.
        ''' </summary>
        Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(value As Generic.List(Of Integer))
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderTypeId, DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' CreditRate can be filtered here, but ListAsDataTable does not read it when computing
        ''' Gst.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditRate)> _
        Public Property CreditRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The literal 0 is widened to Decimal for the getter's last argument. Total and
                ' CreditExchangeRate do the same.
                Return Me.GetFilterValue(Of Decimal)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditRate, 0)
            End Get
            Set(value As Decimal)
                ' Decimal filters are sent as DbType.Decimal, which keeps an exact value such as
                ' 12.50 rather than a binary floating-point approximation.
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Quantity)> _
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Total)> _
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Total, 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Total, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ProductNumber)> _
        Public Property ProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ProductNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ProductNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ProductDescription)> _
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A filter of SpecGstApplicable = True returns only rows that the Gst loop in
        ''' ListAsDataTable will consider. A filter of False returns rows whose Gst all stays
        ''' DBNull.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SpecGstApplicable)> _
        Public Property SpecGstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Boolean filters are sent as DbType.Boolean; the getter passes False as its last
                ' argument.
                Return Me.GetFilterValue(Of Boolean)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SpecGstApplicable, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SpecGstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceId)> _
        Public Property SourceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of SourceId on the same SourceId field.
        ''' </summary>
        Public WriteOnly Property SourceIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(value As Generic.List(Of Integer))
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceId, DbType.Int32, value, arithOperator, "SourceIds", "SourceIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceCode)> _
        Public Property SourceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceDescription)> _
        Public Property SourceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CustomerGroupCode)> _
        Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CustomerGroupCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CustomerGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CustomerGroupDescription)> _
        Public Property CustomerGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CustomerGroupDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CustomerGroupDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceStreetNo)> _
        Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceStreetNo, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceStreetNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceRoad)> _
        Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceRoad, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceRoad, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceSuburb)> _
        Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceSuburb, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceSuburb, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceCity)> _
        Public Property SourceCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceCity, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceCity, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceCountry)> _
        Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceCountry, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceCountry, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourcePostCode)> _
        Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourcePostCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourcePostCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationCode)> _
        Public Property DestinationCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationDescription)> _
        Public Property DestinationDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationStreetNo)> _
        Public Property DestinationStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationStreetNo, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationStreetNo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationRoad)> _
        Public Property DestinationRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationRoad, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationRoad, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationSuburb)> _
        Public Property DestinationSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationSuburb, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationSuburb, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationCity)> _
        Public Property DestinationCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationCity, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationCity, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationCountry)> _
        Public Property DestinationCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationCountry, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationCountry, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationPostCode)> _
        Public Property DestinationPostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationPostCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationPostCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.TransportCompanyCode)> _
        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.TransportCompanyCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.TransportCompanyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.TransportCompanyDescription)> _
        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.TransportCompanyDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.TransportCompanyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' EntityAddressId keeps Id in its field value, and its list form EntityAddressIds writes
        ''' to the same field.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.EntityAddressId)> _
        Public Property EntityAddressId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.EntityAddressId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.EntityAddressId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of EntityAddressId on the same EntityAddressId field.
        ''' </summary>
        Public WriteOnly Property EntityAddressIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(value As Generic.List(Of Integer))
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.EntityAddressId, DbType.Int32, value, arithOperator, "EntityAddressIds", "EntityAddressIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DeletedDate)> _
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DeletedDate, CDate(Nothing))
            End Get
            Set(value As Date)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PackagingChargesApplicable)> _
        Public Property PackagingChargesApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PackagingChargesApplicable, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PackagingChargesApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ExchequerCode)> _
        Public Property ExchequerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ExchequerCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ExchequerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CurrencyCode)> _
        Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CurrencyCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CurrencyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditExchangeRate)> _
        Public Property CreditExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditExchangeRate, 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditExchangeRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filtering on GSTApplicable limits which rows come back, but it does not change which of
        ''' those rows get a Gst amount; that depends only on SpecGSTApplicable.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.GstApplicable)> _
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditTypeDescription)> _
        Public Property CreditTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditTypeDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CreditTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.MarketerCode)> _
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.MarketerCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.MarketerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.MarketerDescription)> _
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.MarketerDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.MarketerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationRegion)> _
        Public Property DestinationRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationRegion, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.DestinationRegion, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceRegion)> _
        Public Property SourceRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceRegion, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceRegion, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.QuantityReturned)> _
        Public Property QuantityReturned(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.QuantityReturned, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.QuantityReturned, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.QuantityCharged)> _
        Public Property QuantityCharged(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.QuantityCharged, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.QuantityCharged, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ExternalProductCode)> _
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ExternalProductCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ExternalProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.InternalProductDescription)> _
        Public Property InternalProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.InternalProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.InternalProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PaymentTermsId)> _
        Public Property PaymentTermsId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PaymentTermsId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PaymentTermsId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of PaymentTermsId on the same PaymentTermsId field.
        ''' </summary>
        Public WriteOnly Property PaymentTermsIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(value As Generic.List(Of Integer))
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PaymentTermsId, DbType.Int32, value, arithOperator, "PaymentTermsIds", "PaymentTermsIds")
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PaymentTermsText)> _
        Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PaymentTermsText, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PaymentTermsText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer, sent as DbType.Int32 like the other numeric identifiers, so operators such as
        ''' "&lt;=" compare day counts numerically.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PaymentTermsNumberOfDays)> _
        Public Property PaymentTermsNumberOfDays(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PaymentTermsNumberOfDays, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.PaymentTermsNumberOfDays, DbType.Int32, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ChepDocketNumber)> _
        Public Property ChepDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ChepDocketNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.ChepDocketNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Docket2)> _
        Public Property Docket2(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Docket2, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Docket2, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Docket3)> _
        Public Property Docket3(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Docket3, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.Docket3, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CustomerPackingNumber)> _
        Public Property CustomerPackingNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CustomerPackingNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.CustomerPackingNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' EstimatedArrivalDate is one of three Date fields, together with CreditDate and
        ''' DeletedDate. Each of them has both an operator property and a RangeSet method.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.EstimatedArrivalDate)> _
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.EstimatedArrivalDate, CDate(Nothing))
            End Get
            Set(value As Date)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.EstimatedArrivalDate, fromDate, toDate)
        End Sub

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceFacilityCode)> _
        Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceFacilityCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SourceFacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SupplierModuleId)> _
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SupplierModuleId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of SupplierModuleId on the same SupplierModuleId field.
        ''' </summary>
        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As Generic.List(Of Integer)
            Set(value As Generic.List(Of Integer))
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        ''' <summary>
        ''' The attribute's field argument is the name with spaces, because the attribute, the
        ''' getter and the setter all take their key from FieldNames.OrderSupplierModule.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderSupplierModule)> _
        Public Property OrderSupplierModule(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The field key here is the name with spaces, the same value GetPropertysFieldName
                ' returns for OrderSupplierModule.
                Return Me.GetFilterValue(Of String)(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderSupplierModule, "")
            End Get
            Set(value As String)
                SetFilter(vw_CreditNotePalletSummary.TABLE_NAME, FieldNames.OrderSupplierModule, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

    End Class

#Region "Enumerates"

    ''' <summary>
    ''' Positions follow the order of FieldNames.ToArray, from CreditNoteId at 0 to
    ''' OrderSupplierModule at 60. Inserting or removing a field shifts every later index, so this
    ''' enum and ToArray must change together. The Gst column that ListAsDataTable appends has no
    ''' entry here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Every member has an explicit value, so the numbers stay fixed even if the lines are
        ''' reordered; only editing a value moves a member.
        ''' </summary>
        CreditNoteId = 0
        CreditRef = 1
        CreditDate = 2
        OrderId = 3
        OrderNumber = 4
        PoNumber = 5
        OrderTypeId = 6
        CreditRate = 7
        Quantity = 8
        Total = 9
        ProductNumber = 10
        ProductDescription = 11
        SpecGstApplicable = 12
        SourceId = 13
        SourceCode = 14
        SourceDescription = 15
        CustomerGroupCode = 16
        CustomerGroupDescription = 17
        SourceStreetNo = 18
        SourceRoad = 19
        SourceSuburb = 20
        SourceCity = 21
        SourceCountry = 22
        SourcePostCode = 23
        DestinationCode = 24
        DestinationDescription = 25
        DestinationStreetNo = 26
        DestinationRoad = 27
        DestinationSuburb = 28
        DestinationCity = 29
        DestinationCountry = 30
        DestinationPostCode = 31
        TransportCompanyCode = 32
        TransportCompanyDescription = 33
        EntityAddressId = 34
        DeletedDate = 35
        PackagingChargesApplicable = 36
        ExchequerCode = 37
        CurrencyCode = 38
        CreditExchangeRate = 39
        GstApplicable = 40
        CreditTypeDescription = 41
        MarketerCode = 42
        MarketerDescription = 43
        DestinationRegion = 44
        SourceRegion = 45
        QuantityReturned = 46
        QuantityCharged = 47
        ExternalProductCode = 48
        InternalProductDescription = 49
        PaymentTermsId = 50
        PaymentTermsText = 51
        PaymentTermsNumberOfDays = 52
        ChepDocketNumber = 53
        Docket2 = 54
        Docket3 = 55
        CustomerPackingNumber = 56
        EstimatedArrivalDate = 57
        SourceFacilityCode = 58
        SupplierModuleId = 59
        ''' <summary>
        ''' 60 is the last index, so the 61 names in ToArray occupy positions 0 to 60. A field
        ''' appended to ToArray would need the value 61 here.
        ''' </summary>
        OrderSupplierModule = 60
    End Enum

#End Region

End Class
