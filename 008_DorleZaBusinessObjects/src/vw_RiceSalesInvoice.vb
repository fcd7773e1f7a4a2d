' Gives typed, read-only access to the dbo.vw_RiceSalesInvoice view. ListAsDataTable builds a
' fully qualified SELECT over the view's 28 columns, turns the caller's filter arguments into a
' WHERE clause, and runs the command with the system arguments and transaction captured by the
' constructor, returning a DataTable. The nested FieldNames class holds each column name once, and
' GetPropertysFieldName and every FilterArguments member read those constants. Callers fill a
' FilterArguments instance before calling ListAsDataTable, which passes it to both
' CreateWhereFromArrayList and CreateCommand. The ListAsDataTableColumnIndex enum gives each
' column's position in the select list.
Imports System.Data.Common
Imports System.Linq
Imports System.ServiceModel
Imports System.ComponentModel
Imports DorleZa.RegistryWrappers
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports System.Reflection
Imports System.Runtime.Serialization
''' <summary>
''' An instance is bound to one set of system arguments and one transaction for its whole life, and
''' no member changes either after construction, so work under a different transaction needs a new
''' instance.
''' </summary>
<DataContract()> Public Class vw_RiceSalesInvoice

    ''' <summary>
    ''' Handed unchanged to CreateCommand and ExecuteDataTable on every query this instance runs.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' The transaction the query command is created under and executed with. It is stored exactly
    ''' as the constructor received it.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' The table key for every FilterArguments call and the value of TableName. It matches the view
    ''' name in both SELECT strings, so a rename must change all three together.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RiceSalesInvoice"

    ''' <summary>
    ''' Maps a member to its view column by matching the member's Name against 28 property names.
    ''' For example, PoNumber gives "PONumber" and DespatchId gives "DespatchID". Any other name,
    ''' such as DespatchIds or TableName, throws NotSupportedException with that name in the
    ''' message.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Only the name is used and the declaring type is never checked, so a member with the same
        ' name on any other class maps the same way.
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case "DespatchRef"
                Return FieldNames.DespatchRef
            Case "PoNumber"
                Return FieldNames.PoNumber
            Case "EntityId"
                Return FieldNames.EntityId
            Case "EntityName"
                Return FieldNames.EntityName
            Case "CustomerDescription"
                Return FieldNames.CustomerDescription
            Case "DespatchDate"
                Return FieldNames.DespatchDate
            Case "PaymentTermsCode"
                Return FieldNames.PaymentTermsCode
            Case "PaymentTermsText"
                Return FieldNames.PaymentTermsText
            Case "FreightChargeCode"
                Return FieldNames.FreightChargeCode
            Case "FreightChargeDescription"
                Return FieldNames.FreightChargeDescription
            Case "GardeLinAddress"
                Return FieldNames.GardeLinAddress
            Case "PricePerUnit"
                Return FieldNames.PricePerUnit
            Case "Quantity"
                Return FieldNames.Quantity
            Case "Weight"
                Return FieldNames.Weight
            Case "SalesInvoiceDate"
                Return FieldNames.SalesInvoiceDate
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "ProduceCode"
                Return FieldNames.ProduceCode
            Case "ProduceDescription"
                Return FieldNames.ProduceDescription
            Case "CountryOfOriginCode"
                Return FieldNames.CountryOfOriginCode
            Case "CountryOfOriginDescription"
                Return FieldNames.CountryOfOriginDescription
            Case "IsPallet"
                Return FieldNames.IsPallet
            Case "CustomOrderNumber"
                Return FieldNames.CustomOrderNumber
            Case "CarrierConfirmationComments"
                Return FieldNames.CarrierConfirmationComments
            Case "PaymentTerms"
                Return FieldNames.PaymentTerms
            Case "OrderUnitTypeId"
                Return FieldNames.OrderUnitTypeId
            Case "OrderNumber"
                Return FieldNames.OrderNumber
            ' Unmapped names throw instead of returning Nothing. A new column therefore needs a
            ' Case here as well as a FieldNames constant, or filtering on it fails at run time.
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Uses the runtime type, so a derived class reports its own name rather than
    ''' vw_RiceSalesInvoice.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME. It returns the same value whatever was passed to the
    ''' constructor.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Both arguments are stored without checks. Nothing is opened or queried until ListAsDataTable
    ''' is called.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#Region " Member Functions - ListAsDataTable"

    ''' <summary>
    ''' Column names as spelled in the view. Three differ in case from their property names
    ''' (DespatchID, PONumber, OrderUnitTypeID), so passing a property name straight through would
    ''' not give the column's own spelling.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const PoNumber As String = "PONumber"
        Public Const EntityId As String = "EntityId"
        Public Const EntityName As String = "EntityName"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const PaymentTermsCode As String = "PaymentTermsCode"
        Public Const PaymentTermsText As String = "PaymentTermsText"
        Public Const FreightChargeCode As String = "FreightChargeCode"
        Public Const FreightChargeDescription As String = "FreightChargeDescription"
        Public Const GardeLinAddress As String = "GardeLinAddress"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const Quantity As String = "Quantity"
        Public Const Weight As String = "Weight"
        Public Const SalesInvoiceDate As String = "SalesInvoiceDate"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
        Public Const IsPallet As String = "IsPallet"
        Public Const CustomOrderNumber As String = "CustomOrderNumber"
        Public Const CarrierConfirmationComments As String = "CarrierConfirmationComments"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const OrderNumber As String = "OrderNumber"
        ''' <summary>
        ''' Lists the same 28 columns in the same order as ToArray and ListAsDataTableColumnIndex,
        ''' but unqualified and with no WHERE clause. ListAsDataTable builds its own table-qualified
        ''' statement rather than this one.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, PONumber, EntityId, EntityName, CustomerDescription, DespatchDate, PaymentTermsCode, PaymentTermsText, FreightChargeCode, FreightChargeDescription, GardeLinAddress, PricePerUnit, Quantity, Weight, SalesInvoiceDate, ProductCode, ProductDescription, ProduceCode, ProduceDescription, CountryOfOriginCode, CountryOfOriginDescription, IsPallet, CustomOrderNumber, CarrierConfirmationComments, PaymentTerms, OrderUnitTypeID, OrderNumber FROM dbo.vw_RiceSalesInvoice"
        ''' <summary>
        ''' Returns a new array on each call, ordered like the select list, so element i pairs with
        ''' enum value i. For example, element 12 is PricePerUnit and element 27 is OrderNumber.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchId, DespatchRef, PoNumber, EntityId, EntityName, CustomerDescription, DespatchDate, PaymentTermsCode, PaymentTermsText, FreightChargeCode, FreightChargeDescription, GardeLinAddress, PricePerUnit, Quantity, Weight, SalesInvoiceDate, ProductCode, ProductDescription, ProduceCode, ProduceDescription, CountryOfOriginCode, CountryOfOriginDescription, IsPallet, CustomOrderNumber, CarrierConfirmationComments, PaymentTerms, OrderUnitTypeId, OrderNumber}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in ListAsDataTable's select list, from DespatchId = 0 to
    ''' OrderNumber = 27. Inserting or moving a column in that SELECT shifts every later position,
    ''' so this enum, ToArray and both SELECT strings must be edited together.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        DespatchId = 0
        DespatchRef = 1
        PoNumber = 2
        EntityId = 3
        EntityName = 4
        CustomerDescription = 5
        DespatchDate = 6
        PaymentTermsCode = 7
        PaymentTermsText = 8
        FreightChargeCode = 9
        FreightChargeDescription = 10
        GardeLinAddress = 11
        PricePerUnit = 12
        Quantity = 13
        Weight = 14
        SalesInvoiceDate = 15
        ProductCode = 16
        ProductDescription = 17
        ProduceCode = 18
        ProduceDescription = 19
        CountryOfOriginCode = 20
        CountryOfOriginDescription = 21
        IsPallet = 22
        CustomOrderNumber = 23
        CarrierConfirmationComments = 24
        PaymentTerms = 25
        OrderUnitTypeId = 26
        OrderNumber = 27
    End Enum

    ''' <summary>
    ''' Builds the query from a fixed SELECT over all columns, a WHERE clause derived from
    ''' filterArgs, and empty sort and paging strings. It then creates one command under the stored
    ''' transaction and returns the table that ExecuteDataTable produces for it.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        ' This method has no parameters for sort or paging, so both strings reach CreateCommand
        ' empty on every call.
        Dim sortExpression As String = String.Empty
        Dim paging As String = String.Empty

        ' Create the Select part of the SQL Server statement.
        Dim selectStatement As String = "SELECT  dbo.vw_RiceSalesInvoice.DespatchID, dbo.vw_RiceSalesInvoice.DespatchRef, dbo.vw_RiceSalesInvoice.PONumber, dbo.vw_RiceSalesInvoice.EntityId, dbo.vw_RiceSalesInvoice.EntityName, dbo.vw_RiceSalesInvoice.CustomerDescription, dbo.vw_RiceSalesInvoice.DespatchDate, dbo.vw_RiceSalesInvoice.PaymentTermsCode, dbo.vw_RiceSalesInvoice.PaymentTermsText, dbo.vw_RiceSalesInvoice.FreightChargeCode, dbo.vw_RiceSalesInvoice.FreightChargeDescription, dbo.vw_RiceSalesInvoice.GardeLinAddress, dbo.vw_RiceSalesInvoice.PricePerUnit, dbo.vw_RiceSalesInvoice.Quantity, dbo.vw_RiceSalesInvoice.Weight, dbo.vw_RiceSalesInvoice.SalesInvoiceDate, dbo.vw_RiceSalesInvoice.ProductCode, dbo.vw_RiceSalesInvoice.ProductDescription, dbo.vw_RiceSalesInvoice.ProduceCode, dbo.vw_RiceSalesInvoice.ProduceDescription, dbo.vw_RiceSalesInvoice.CountryOfOriginCode, dbo.vw_RiceSalesInvoice.CountryOfOriginDescription, dbo.vw_RiceSalesInvoice.IsPallet, dbo.vw_RiceSalesInvoice.CustomOrderNumber, dbo.vw_RiceSalesInvoice.CarrierConfirmationComments, dbo.vw_RiceSalesInvoice.PaymentTerms, dbo.vw_RiceSalesInvoice.OrderUnitTypeID, dbo.vw_RiceSalesInvoice.OrderNumber FROM dbo.vw_RiceSalesInvoice"

        ' Create the Where statement.
        Dim whereStatement As String = CreateWhereFromArrayList(filterArgs)

        ' CreateWhereFromArrayList runs before this Try, so its exceptions reach the caller as
        ' thrown. Failures while creating or executing the command are caught and rethrown below,
        ' and the Using block disposes the command on both the return path and the exception path.
        Try
            ' Create the command object.
            Using command As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereStatement, sortExpression, paging)

                ' Execute it.
                Return ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message, with no
            ' inner exception attached. Catch blocks that look for a provider-specific exception
            ' type will not match anything thrown from this point.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Records per-column conditions for this view. Each setter calls the base SetFilter with
    ''' TABLE_NAME, a FieldNames column, a DbType, the value and arithOperator. Each getter calls
    ''' GetFilterValue with a typed default. The operator defaults to "=", so args.Quantity("&gt;=")
    ''' = 10 sends "&gt;=" with 10 for the Quantity column, while getters accept the argument but
    ''' never pass it on.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Integer filter on the DespatchID column, sent as DbType.Int32. The getter supplies 0 as
        ''' the default value.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey("vw_RiceSalesInvoice", "DespatchID")>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the DespatchID filter. It passes the whole List(Of Integer) with
        ''' the same column and DbType as DespatchId, plus the name "DespatchIds" twice as extra
        ''' arguments. With no getter, the list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        ''' <summary>
        ''' String filters like this one are sent as DbType.AnsiString, a non-Unicode parameter
        ''' type, and their getters supply an empty string as the default.
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.DespatchRef, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.DespatchRef, "")
            End Get
        End Property

        ''' <summary>
        ''' Targets the column spelled PONumber, taken from FieldNames rather than from the property
        ''' name.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.PoNumber, "")
            End Get
        End Property

        ''' <summary>
        ''' List counterpart of EntityId. It is declared before the scalar property but targets the
        ''' same EntityId column with DbType.Int32, and passes "EntityIds" twice as extra arguments.
        ''' </summary>
        Public WriteOnly Property EntityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.EntityId, DbType.Int32, value, arithOperator, "EntityIds", "EntityIds")
            End Set
        End Property

        ''' <summary>
        ''' Scalar Int32 filter on EntityId with a 0 default. It shares its column with the
        ''' EntityIds list setter above.
        ''' </summary>
        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.EntityId, DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.EntityId, 0)
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on EntityName, which is a column separate from EntityId.
        ''' </summary>
        Public Property EntityName(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.EntityName, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.EntityName, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on CustomerDescription, with an empty-string default.
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.CustomerDescription, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.CustomerDescription, "")
            End Get
        End Property

        ''' <summary>
        ''' Sent as DbType.DateTime. The getter's default literal #12:00:00 AM# is midnight on 1
        ''' January of year 1, the same value as DateTime.MinValue.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Set(ByVal value As DateTime)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of DateTime)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.DespatchDate, #12:00:00 AM#)
            End Get
        End Property

        ''' <summary>
        ''' Records a from/to pair on the DespatchDate column through SetDateRange, apart from the
        ''' single-value DespatchDate setter. Both dates are passed as given, with no check here
        ''' that fromDate precedes toDate.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.DespatchDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' AnsiString filter on PaymentTermsCode. PaymentTermsText and PaymentTerms each write
        ''' their own column name instead.
        ''' </summary>
        Public Property PaymentTermsCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.PaymentTermsCode, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.PaymentTermsCode, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on PaymentTermsText, with an empty-string default.
        ''' </summary>
        Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.PaymentTermsText, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.PaymentTermsText, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on FreightChargeCode. FreightChargeDescription below targets a
        ''' separate column.
        ''' </summary>
        Public Property FreightChargeCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.FreightChargeCode, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.FreightChargeCode, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on FreightChargeDescription, with an empty-string default.
        ''' </summary>
        Public Property FreightChargeDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.FreightChargeDescription, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.FreightChargeDescription, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on the GardeLinAddress column, with an empty-string default.
        ''' </summary>
        Public Property GardeLinAddress(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.GardeLinAddress, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.GardeLinAddress, "")
            End Get
        End Property

        ''' <summary>
        ''' Decimal filters such as this one are sent as DbType.Decimal. The getter's 0 default is
        ''' an Integer literal widened to Decimal.
        ''' </summary>
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Set(ByVal value As Decimal)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Decimal)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.PricePerUnit, 0)
            End Get
        End Property

        ''' <summary>
        ''' Declared as Integer and sent as DbType.Int32, unlike the Decimal Weight filter below, so
        ''' this filter cannot carry a fractional quantity.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.Quantity, 0)
            End Get
        End Property

        ''' <summary>
        ''' Decimal filter on Weight sent as DbType.Decimal. For example, Weight("&lt;") = 12.5D
        ''' records "&lt;" with 12.5.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Set(ByVal value As Decimal)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Decimal)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.Weight, 0)
            End Get
        End Property

        ''' <summary>
        ''' DateTime filter on SalesInvoiceDate, with the same year-1 midnight default as
        ''' DespatchDate.
        ''' </summary>
        Public Property SalesInvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
            Set(ByVal value As DateTime)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.SalesInvoiceDate, DbType.DateTime, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of DateTime)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.SalesInvoiceDate, #12:00:00 AM#)
            End Get
        End Property

        ''' <summary>
        ''' Range form for SalesInvoiceDate that passes both dates to SetDateRange unchanged. It is
        ''' the invoice-date counterpart of DespatchDateRangeSet.
        ''' </summary>
        Public Sub SalesInvoiceDateRangeSet(ByVal fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.SalesInvoiceDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' AnsiString filter on ProductCode. ProduceCode below is a different column with a similar
        ''' name.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.ProductCode, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on ProductDescription, with an empty-string default.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.ProductDescription, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on ProduceCode, kept apart from ProductCode above.
        ''' </summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.ProduceCode, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.ProduceCode, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on ProduceDescription, with an empty-string default.
        ''' </summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.ProduceDescription, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.ProduceDescription, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on CountryOfOriginCode, with an empty-string default.
        ''' </summary>
        Public Property CountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.CountryOfOriginCode, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.CountryOfOriginCode, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on CountryOfOriginDescription, which is separate from the code column
        ''' above.
        ''' </summary>
        Public Property CountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.CountryOfOriginDescription, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.CountryOfOriginDescription, "")
            End Get
        End Property

        ''' <summary>
        ''' Declared as Integer and sent as DbType.Int32 rather than as a Boolean, so callers set it
        ''' with integer values. The getter supplies 0 as the default.
        ''' </summary>
        Public Property IsPallet(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.IsPallet, DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.IsPallet, 0)
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on CustomOrderNumber. It is a separate column from OrderNumber and
        ''' PONumber.
        ''' </summary>
        Public Property CustomOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.CustomOrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.CustomOrderNumber, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on CarrierConfirmationComments, with an empty-string default.
        ''' </summary>
        Public Property CarrierConfirmationComments(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.CarrierConfirmationComments, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.CarrierConfirmationComments, "")
            End Get
        End Property

        ''' <summary>
        ''' AnsiString filter on PaymentTerms. This column differs from PaymentTermsCode and
        ''' PaymentTermsText, and each property writes only its own column name.
        ''' </summary>
        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.PaymentTerms, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.PaymentTerms, "")
            End Get
        End Property

        ''' <summary>
        ''' Targets the column spelled OrderUnitTypeID, sent as DbType.Int32 with a 0 default.
        ''' </summary>
        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal value As Integer)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of Integer)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.OrderUnitTypeId, 0)
            End Get
        End Property

        ''' <summary>
        ''' List form of the OrderUnitTypeID filter. Like DespatchIds, it is write-only and passes
        ''' its own name twice as extra arguments.
        ''' </summary>
        Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' AnsiString filter on OrderNumber, with an empty-string default. It is distinct from
        ''' CustomOrderNumber and PoNumber, each of which filters its own column.
        ''' </summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Set(ByVal value As String)
                SetFilter(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(Of String)(vw_RiceSalesInvoice.TABLE_NAME, vw_RiceSalesInvoice.FieldNames.OrderNumber, "")
            End Get
        End Property

    End Class

#End Region

End Class
