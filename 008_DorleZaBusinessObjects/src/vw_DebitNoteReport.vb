#Region " Namespaces "

Imports System.Data.Common
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core

#End Region

<System.Runtime.Serialization.DataContract()> _
Partial Public Class vw_DebitNoteReport

#Region " Private Fields "

    ''' <summary>
    ''' These are the system arguments handed to every Torvovia.Core.Data call made by this
    ''' instance.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' This transaction is passed to both CreateCommand and ExecuteDataTable, and it is set
    ''' only by the constructor.
    ''' </summary>
    Private mdbTransaction As DbTransaction

#End Region

#Region " Shared Functions "

    ''' <summary>
    ''' Resolve a property Name into a Field Name, given a Property object.
    ''' If the Name cannot be resolved, a NotSupportedException is thrown.
    ''' </summary>
    ''' <param name="m">A Property object</param>
    ''' <returns>Field Name, if found. Otherwise a NotSupportedException is thrown</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Matching is on m.Name using the case-sensitive string comparison that Select Case
        ' applies under the default Option Compare Binary. Every Case must therefore spell the
        ' property name exactly as declared on FilterArguments. Where a property and its
        ' column are spelled identically, the FieldNames constant serves as both the Case
        ' label and the return value. Where they differ only in case, the Case uses a literal
        ' instead. If a FieldNames constant is later respelled, any Case that reuses it stops
        ' matching its property, and that property drops through to the NotSupportedException.
        Select Case m.Name
            ' This Case needs a literal because the property is DebitNoteId while the column
            ' constant is DebitNoteID. OrderId, PoNumber, OrderTypeId, GstApplicable,
            ' GstApplicableProduct, DespatchId, OrderUnitTypeId and OrderLineId follow the
            ' same rule. Each of them returns the upper-case column spelling that the SQL text
            ' uses.
            Case "DebitNoteId"
                Return vw_DebitNoteReport.FieldNames.DebitNoteId
            Case vw_DebitNoteReport.FieldNames.DebitRef
                Return vw_DebitNoteReport.FieldNames.DebitRef
            Case vw_DebitNoteReport.FieldNames.DebitDate
                Return vw_DebitNoteReport.FieldNames.DebitDate
            Case "OrderId"
                Return vw_DebitNoteReport.FieldNames.OrderId
            Case vw_DebitNoteReport.FieldNames.OrderNumber
                Return vw_DebitNoteReport.FieldNames.OrderNumber
            Case "PoNumber"
                Return vw_DebitNoteReport.FieldNames.PoNumber
            Case "OrderTypeId"
                Return vw_DebitNoteReport.FieldNames.OrderTypeId
            Case vw_DebitNoteReport.FieldNames.PackQuantity
                Return vw_DebitNoteReport.FieldNames.PackQuantity
            Case vw_DebitNoteReport.FieldNames.DebitRate
                Return vw_DebitNoteReport.FieldNames.DebitRate
            Case vw_DebitNoteReport.FieldNames.Quantity
                Return vw_DebitNoteReport.FieldNames.Quantity
            Case vw_DebitNoteReport.FieldNames.Total
                Return vw_DebitNoteReport.FieldNames.Total
            Case vw_DebitNoteReport.FieldNames.SourceCode
                Return vw_DebitNoteReport.FieldNames.SourceCode
            Case vw_DebitNoteReport.FieldNames.SourceDescription
                Return vw_DebitNoteReport.FieldNames.SourceDescription
            Case vw_DebitNoteReport.FieldNames.SourceStreetNo
                Return vw_DebitNoteReport.FieldNames.SourceStreetNo
            Case vw_DebitNoteReport.FieldNames.SourceRoad
                Return vw_DebitNoteReport.FieldNames.SourceRoad
            Case vw_DebitNoteReport.FieldNames.SourceSuburb
                Return vw_DebitNoteReport.FieldNames.SourceSuburb
            Case vw_DebitNoteReport.FieldNames.SourceCity
                Return vw_DebitNoteReport.FieldNames.SourceCity
            Case vw_DebitNoteReport.FieldNames.SourceCountry
                Return vw_DebitNoteReport.FieldNames.SourceCountry
            Case vw_DebitNoteReport.FieldNames.SourcePostCode
                Return vw_DebitNoteReport.FieldNames.SourcePostCode
            Case vw_DebitNoteReport.FieldNames.SourceRegion
                Return vw_DebitNoteReport.FieldNames.SourceRegion
            Case vw_DebitNoteReport.FieldNames.ProductNumber
                Return vw_DebitNoteReport.FieldNames.ProductNumber
            Case vw_DebitNoteReport.FieldNames.ProductDescription
                Return vw_DebitNoteReport.FieldNames.ProductDescription
            Case vw_DebitNoteReport.FieldNames.VendorNumber
                Return vw_DebitNoteReport.FieldNames.VendorNumber
            Case "GstApplicable"
                Return vw_DebitNoteReport.FieldNames.GstApplicable
            Case "GstApplicableProduct"
                Return vw_DebitNoteReport.FieldNames.GstApplicableProduct
            Case vw_DebitNoteReport.FieldNames.Exported
                Return vw_DebitNoteReport.FieldNames.Exported
            Case vw_DebitNoteReport.FieldNames.Emailed
                Return vw_DebitNoteReport.FieldNames.Emailed
            Case vw_DebitNoteReport.FieldNames.FairTradeQuantity
                Return vw_DebitNoteReport.FieldNames.FairTradeQuantity
            Case vw_DebitNoteReport.FieldNames.FairTradeRatePerPack
                Return vw_DebitNoteReport.FieldNames.FairTradeRatePerPack
            Case vw_DebitNoteReport.FieldNames.PaymentTerms
                Return vw_DebitNoteReport.FieldNames.PaymentTerms
            Case vw_DebitNoteReport.FieldNames.DeliveryDocketNumber
                Return vw_DebitNoteReport.FieldNames.DeliveryDocketNumber
            Case vw_DebitNoteReport.FieldNames.OrderDate
                Return vw_DebitNoteReport.FieldNames.OrderDate
            Case vw_DebitNoteReport.FieldNames.PaymentMethodCode
                Return vw_DebitNoteReport.FieldNames.PaymentMethodCode
            Case vw_DebitNoteReport.FieldNames.TraderCode
                Return vw_DebitNoteReport.FieldNames.TraderCode
            Case vw_DebitNoteReport.FieldNames.CustomerCode
                Return vw_DebitNoteReport.FieldNames.CustomerCode
            Case vw_DebitNoteReport.FieldNames.CustomerStreetNo
                Return vw_DebitNoteReport.FieldNames.CustomerStreetNo
            Case vw_DebitNoteReport.FieldNames.CustomerRoad
                Return vw_DebitNoteReport.FieldNames.CustomerRoad
            Case vw_DebitNoteReport.FieldNames.CustomerSuburb
                Return vw_DebitNoteReport.FieldNames.CustomerSuburb
            Case vw_DebitNoteReport.FieldNames.CustomerCity
                Return vw_DebitNoteReport.FieldNames.CustomerCity
            Case vw_DebitNoteReport.FieldNames.CustomerRegion
                Return vw_DebitNoteReport.FieldNames.CustomerRegion
            Case vw_DebitNoteReport.FieldNames.CustomerPostCode
                Return vw_DebitNoteReport.FieldNames.CustomerPostCode
            Case vw_DebitNoteReport.FieldNames.CustomerCountry
                Return vw_DebitNoteReport.FieldNames.CustomerCountry
            Case "DespatchId"
                Return vw_DebitNoteReport.FieldNames.DespatchId
            Case vw_DebitNoteReport.FieldNames.CountUnitsAtPalletLevel
                Return vw_DebitNoteReport.FieldNames.CountUnitsAtPalletLevel
            Case vw_DebitNoteReport.FieldNames.PackWeight
                Return vw_DebitNoteReport.FieldNames.PackWeight
            Case vw_DebitNoteReport.FieldNames.CountOfFruit
                Return vw_DebitNoteReport.FieldNames.CountOfFruit
            Case "OrderUnitTypeId"
                Return vw_DebitNoteReport.FieldNames.OrderUnitTypeId
            Case vw_DebitNoteReport.FieldNames.PalletQuantity
                Return vw_DebitNoteReport.FieldNames.PalletQuantity
            Case "OrderLineId"
                Return vw_DebitNoteReport.FieldNames.OrderLineId
            ' Any member name without a Case of its own ends up here, for example
            ' OpenRecordSelect or a property of another class. A Nothing argument never
            ' reaches this branch, because reading m.Name on Nothing raises
            ' NullReferenceException first.
            Case Else
                ' The message quotes the member name exactly as received, so a case mismatch
                ' shows up directly in the text, for example 'DebitNoteID' instead of
                ' 'DebitNoteId'.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Public Constants"

    ''' <summary>
    ''' TABLE_NAME is the first argument of every filter key in FilterArguments, and it is also
    ''' what TableName returns. It has to stay equal to the view named in the FROM clauses.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DebitNoteReport"

#End Region

    ''' <summary>
    ''' Return the TableName as this objects ToString() override.
    ''' </summary>
    ''' <returns>TableName string</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' This returns the name of the runtime type, not TABLE_NAME. The two agree only
        ' because the class carries the view's name; a derived type would return its own name.
        Return Me.GetType().Name
    End Function

#Region " Property Overrides for Partial Data Access "

    ''' <summary>
    ''' This is an instance property that returns only the shared constant, so every instance
    ''' reports the same name.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return vw_DebitNoteReport.TABLE_NAME
        End Get
    End Property

#End Region

#Region " Custom ListAsDataTable - Auto Generated "

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim cSQL As String = String.Empty
        Dim cOrderBy As String = String.Empty

        ' The column order in this SELECT is the order of the DataTable columns.
        ' ListAsDataTableColumnIndex, FieldNames.ToArray and OpenRecordSelect all list the
        ' same 49 columns in the same order. For example, Total is the 11th column, so its
        ' index is 10. Adding, removing or moving a column here shifts every later index, so
        ' all four lists have to change together.
        cSQL = "SELECT  dbo.vw_DebitNoteReport.DebitNoteID, dbo.vw_DebitNoteReport.DebitRef, dbo.vw_DebitNoteReport.DebitDate, dbo.vw_DebitNoteReport.OrderID, dbo.vw_DebitNoteReport.OrderNumber, dbo.vw_DebitNoteReport.PONumber, dbo.vw_DebitNoteReport.OrderTypeID, dbo.vw_DebitNoteReport.PackQuantity, dbo.vw_DebitNoteReport.DebitRate, dbo.vw_DebitNoteReport.Quantity, dbo.vw_DebitNoteReport.Total, dbo.vw_DebitNoteReport.SourceCode, dbo.vw_DebitNoteReport.SourceDescription, dbo.vw_DebitNoteReport.SourceStreetNo, dbo.vw_DebitNoteReport.SourceRoad, dbo.vw_DebitNoteReport.SourceSuburb, dbo.vw_DebitNoteReport.SourceCity, dbo.vw_DebitNoteReport.SourceCountry, dbo.vw_DebitNoteReport.SourcePostCode, dbo.vw_DebitNoteReport.SourceRegion, dbo.vw_DebitNoteReport.ProductNumber, dbo.vw_DebitNoteReport.ProductDescription, dbo.vw_DebitNoteReport.VendorNumber, dbo.vw_DebitNoteReport.GSTApplicable, dbo.vw_DebitNoteReport.GSTApplicableProduct, dbo.vw_DebitNoteReport.Exported, dbo.vw_DebitNoteReport.Emailed, dbo.vw_DebitNoteReport.FairTradeQuantity, dbo.vw_DebitNoteReport.FairTradeRatePerPack, dbo.vw_DebitNoteReport.PaymentTerms, dbo.vw_DebitNoteReport.DeliveryDocketNumber, dbo.vw_DebitNoteReport.OrderDate, dbo.vw_DebitNoteReport.PaymentMethodCode, dbo.vw_DebitNoteReport.TraderCode, dbo.vw_DebitNoteReport.CustomerCode, dbo.vw_DebitNoteReport.CustomerStreetNo, dbo.vw_DebitNoteReport.CustomerRoad, dbo.vw_DebitNoteReport.CustomerSuburb, dbo.vw_DebitNoteReport.CustomerCity, dbo.vw_DebitNoteReport.CustomerRegion, dbo.vw_DebitNoteReport.CustomerPostCode, dbo.vw_DebitNoteReport.CustomerCountry, dbo.vw_DebitNoteReport.DespatchID, dbo.vw_DebitNoteReport.CountUnitsAtPalletLevel, dbo.vw_DebitNoteReport.PackWeight, dbo.vw_DebitNoteReport.CountOfFruit, dbo.vw_DebitNoteReport.OrderUnitTypeID, dbo.vw_DebitNoteReport.PalletQuantity, dbo.vw_DebitNoteReport.OrderLineID FROM dbo.vw_DebitNoteReport"

        ' cWhere is built from filterArgs, and CreateCommand then receives both cWhere and
        ' filterArgs. Build cWhere from the same filterArgs instance that is passed to
        ' CreateCommand.
        Dim cWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command on both the normal return and the exception
            ' path. The shown code never commits, rolls back or disposes mdbTransaction, so
            ' the caller keeps ownership of the transaction.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, cSQL, cWhere, "", "")
                ' The same mSysArgs and mdbTransaction given to the constructor are used here,
                ' so the read takes place within whatever transaction the caller supplied.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception that carries only the
            ' original message. The original exception type and inner stack are not attached.
            ' Callers therefore have to catch Exception, not a provider-specific type.
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Both arguments are stored as given and used unchanged by ListAsDataTable. The
    ''' constructor holds the transaction but does not manage its lifetime.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filter on the DebitNoteID, field DebitNoteID(int)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <RadPropertyKey("vw_DebitNoteReport", "DebitNoteID")> _
         <DisplayName("False")> _
        Public Property DebitNoteId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The Default modifier makes this the default property of FilterArguments, so
                ' args("<") = 5 is shorthand for args.DebitNoteId("<") = 5. VB allows Default
                ' only on properties that take a parameter, which is why arithOperator is
                ' declared here.
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.DebitNoteId, 0)
            End Get
            Set(value As Int32)
                ' The operator travels with the value as a separate argument. With the default
                ' "=", assigning 5 filters DebitNoteID = 5. Passing ">=" filters DebitNoteID
                ' >= 5. The getter takes the same parameter but does not pass it on, so the
                ' operator does not affect the value read back.
                SetFilter(TABLE_NAME, FieldNames.DebitNoteId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is write-only and targets the same DebitNoteID column as the single-value
        ''' property, but passes a list. The two trailing strings repeat this property's own
        ''' name, so keep them in step if the property is renamed.
        ''' </summary>
        Public WriteOnly Property DebitNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.DebitNoteId, System.Data.DbType.Int32, value, arithOperator, "DebitNoteIds", "DebitNoteIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on the DebitRef, field DebitRef(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DebitRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.DebitRef, "")
            End Get
            Set(value As String)
                ' String filters are sent as DbType.AnsiString, which is a non-Unicode
                ' parameter type. A value containing characters that are outside the database
                ' code page can fail to match.
                SetFilter(TABLE_NAME, FieldNames.DebitRef, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the DebitDate, field DebitDate(datetime)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DebitDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' For a Date, Nothing converts to Date.MinValue, and that value is the default
                ' given to GetFilterValue for this column.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DebitDate, Nothing)
            End Get
            Set(value As Date)
                ' The parameter is a DateTime, so "=" compares the full date and time. A
                ' date-only value means midnight and matches only rows stamped at exactly
                ' midnight. DebitDateRangeSet covers a span in one call.
                SetFilter(TABLE_NAME, FieldNames.DebitDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This sets the DebitDate filter from two dates through SetDateRange. Pass fromDate
        ''' before toDate in argument order.
        ''' </summary>
        Public Sub DebitDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DebitDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on the OrderID, field OrderID(int)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' 0 is the default given to GetFilterValue for Int32 columns. The same applies
                ' to every other integer filter in this class.
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, FieldNames.OrderId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is write-only and targets the OrderID column. It follows the same list pattern
        ''' as DebitNoteIds, with its own name repeated in the trailing strings.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.OrderId, System.Data.DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on the OrderNumber, field OrderNumber(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.OrderNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.OrderNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the PONumber, field PoNumber(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PoNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the OrderTypeID, field OrderTypeId(int)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OrderTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.OrderTypeId, 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, FieldNames.OrderTypeId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is the list form of the OrderTypeID filter, and its trailing strings must
        ''' repeat OrderTypeIds.
        ''' </summary>
        Public WriteOnly Property OrderTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.OrderTypeId, System.Data.DbType.Int32, value, arithOperator, "OrderTypeIds", "OrderTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on the PackQuantity, field PackQuantity(int)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PackQuantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.PackQuantity, 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, FieldNames.PackQuantity, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the DebitRate, field DebitRate(decimal)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DebitRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' For a Decimal, Nothing converts to 0D, so the default handed over for
                ' DebitRate is zero. Total, FairTradeQuantity, FairTradeRatePerPack and
                ' PackWeight work the same way.
                Return GetFilterValue(Of System.Decimal)(TABLE_NAME, FieldNames.DebitRate, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.DebitRate, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the Quantity, field Quantity(int)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, FieldNames.Quantity, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the Total, field Total(decimal)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of System.Decimal)(TABLE_NAME, FieldNames.Total, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Total, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the SourceCode, field SourceCode(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SourceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.SourceCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the SourceDescription, field SourceDescription(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SourceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.SourceDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the SourceStreetNo, field SourceStreetNo(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SourceStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.SourceStreetNo, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceStreetNo, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the SourceRoad, field SourceRoad(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SourceRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.SourceRoad, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceRoad, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the SourceSuburb, field SourceSuburb(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SourceSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.SourceSuburb, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceSuburb, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the SourceCity, field SourceCity(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SourceCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.SourceCity, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceCity, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the SourceCountry, field SourceCountry(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SourceCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.SourceCountry, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceCountry, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the SourcePostCode, field SourcePostCode(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SourcePostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.SourcePostCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SourcePostCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the SourceRegion, field SourceRegion(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SourceRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.SourceRegion, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SourceRegion, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the ProductNumber, field ProductNumber(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.ProductNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the ProductDescription, field ProductDescription(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the VendorNumber, field VendorNumber(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.VendorNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VendorNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the GSTApplicable, field GstApplicable(bool)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' False is the default given to GetFilterValue for Boolean columns. The same
                ' applies to GstApplicableProduct, Exported, Emailed and
                ' CountUnitsAtPalletLevel.
                Return GetFilterValue(Of System.Boolean)(TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(value As Boolean)
                ' Boolean filters are sent as DbType.Boolean. Only "=" and "<>" separate true
                ' from false in a meaningful way.
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the GSTApplicableProduct, field GstApplicableProduct(bool)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property GstApplicableProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of System.Boolean)(TABLE_NAME, FieldNames.GstApplicableProduct, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicableProduct, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the Exported, field Exported(bool)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of System.Boolean)(TABLE_NAME, FieldNames.Exported, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Exported, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the Emailed, field Emailed(bool)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Emailed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of System.Boolean)(TABLE_NAME, FieldNames.Emailed, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Emailed, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the FairTradeQuantity, field FairTradeQuantity(decimal)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property FairTradeQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of System.Decimal)(TABLE_NAME, FieldNames.FairTradeQuantity, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.FairTradeQuantity, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the FairTradeRatePerPack, field FairTradeRatePerPack(decimal)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property FairTradeRatePerPack(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of System.Decimal)(TABLE_NAME, FieldNames.FairTradeRatePerPack, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.FairTradeRatePerPack, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the PaymentTerms, field PaymentTerms(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PaymentTerms(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.PaymentTerms, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PaymentTerms, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the DeliveryDocketNumber, field DeliveryDocketNumber(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DeliveryDocketNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.DeliveryDocketNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.DeliveryDocketNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the OrderDate, field OrderDate(datetime)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.OrderDate, Nothing)
            End Get
            Set(value As Date)
                ' This has the same full date-and-time comparison as DebitDate, so "=" with a
                ' date-only value matches midnight only.
                SetFilter(TABLE_NAME, FieldNames.OrderDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is the OrderDate counterpart of DebitDateRangeSet, with the same argument
        ''' order.
        ''' </summary>
        Public Sub OrderDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.OrderDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on the PaymentMethodCode, field PaymentMethodCode(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PaymentMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.PaymentMethodCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PaymentMethodCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the TraderCode, field TraderCode(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property TraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.TraderCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.TraderCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the CustomerCode, field CustomerCode(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the CustomerStreetNo, field CustomerStreetNo(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CustomerStreetNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerStreetNo, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerStreetNo, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the CustomerRoad, field CustomerRoad(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CustomerRoad(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerRoad, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerRoad, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the CustomerSuburb, field CustomerSuburb(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CustomerSuburb(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerSuburb, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerSuburb, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the CustomerCity, field CustomerCity(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CustomerCity(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerCity, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerCity, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the CustomerRegion, field CustomerRegion(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CustomerRegion(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerRegion, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerRegion, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the CustomerPostCode, field CustomerPostCode(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CustomerPostCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerPostCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerPostCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the CustomerCountry, field CustomerCountry(string)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CustomerCountry(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, FieldNames.CustomerCountry, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerCountry, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the DespatchID, field DespatchId(int)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is the list form of the DespatchID filter, and its trailing strings must repeat
        ''' DespatchIds.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on the CountUnitsAtPalletLevel, field CountUnitsAtPalletLevel(bool)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CountUnitsAtPalletLevel(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of System.Boolean)(TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the PackWeight, field PackWeight(decimal)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of System.Decimal)(TABLE_NAME, FieldNames.PackWeight, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.PackWeight, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the CountOfFruit, field CountOfFruit(int)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CountOfFruit(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.CountOfFruit, 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, FieldNames.CountOfFruit, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the OrderUnitTypeID, field OrderUnitTypeId(int)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.OrderUnitTypeId, 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, FieldNames.OrderUnitTypeId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is the list form of the OrderUnitTypeID filter, and its trailing strings must
        ''' repeat OrderUnitTypeIds.
        ''' </summary>
        Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.OrderUnitTypeId, System.Data.DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on the PalletQuantity, field PalletQuantity(int)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PalletQuantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.PalletQuantity, 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, FieldNames.PalletQuantity, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the OrderLineID, field OrderLineId(int)
        ''' </summary>
        ''' <param name="arithOperator">The condition to apply to the SQL query. Defaults to equals, supported are, =, &lt;=, &gt;=, &lt;, &gt;, &lt;&gt;, LIKE</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.OrderLineId, 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, FieldNames.OrderLineId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This is the list form of the OrderLineID filter, and its trailing strings must
        ''' repeat OrderLineIds.
        ''' </summary>
        Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.OrderLineId, System.Data.DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' These constants hold the view's column names spelled exactly as in the SQL, including
    ''' the upper-case ID and GST forms. FilterArguments uses them as filter keys and
    ''' GetPropertysFieldName returns them, so a respelling here changes the generated SQL and
    ''' the property-name matching at the same time.
    ''' </summary>
    Public Class FieldNames

        Public Const DebitNoteId As String = "DebitNoteID"
        Public Const DebitRef As String = "DebitRef"
        Public Const DebitDate As String = "DebitDate"
        Public Const OrderId As String = "OrderID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const OrderTypeId As String = "OrderTypeID"
        Public Const PackQuantity As String = "PackQuantity"
        Public Const DebitRate As String = "DebitRate"
        Public Const Quantity As String = "Quantity"
        Public Const Total As String = "Total"
        Public Const SourceCode As String = "SourceCode"
        Public Const SourceDescription As String = "SourceDescription"
        Public Const SourceStreetNo As String = "SourceStreetNo"
        Public Const SourceRoad As String = "SourceRoad"
        Public Const SourceSuburb As String = "SourceSuburb"
        Public Const SourceCity As String = "SourceCity"
        Public Const SourceCountry As String = "SourceCountry"
        Public Const SourcePostCode As String = "SourcePostCode"
        Public Const SourceRegion As String = "SourceRegion"
        Public Const ProductNumber As String = "ProductNumber"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const GstApplicableProduct As String = "GSTApplicableProduct"
        Public Const Exported As String = "Exported"
        Public Const Emailed As String = "Emailed"
        Public Const FairTradeQuantity As String = "FairTradeQuantity"
        Public Const FairTradeRatePerPack As String = "FairTradeRatePerPack"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const DeliveryDocketNumber As String = "DeliveryDocketNumber"
        Public Const OrderDate As String = "OrderDate"
        Public Const PaymentMethodCode As String = "PaymentMethodCode"
        Public Const TraderCode As String = "TraderCode"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerStreetNo As String = "CustomerStreetNo"
        Public Const CustomerRoad As String = "CustomerRoad"
        Public Const CustomerSuburb As String = "CustomerSuburb"
        Public Const CustomerCity As String = "CustomerCity"
        Public Const CustomerRegion As String = "CustomerRegion"
        Public Const CustomerPostCode As String = "CustomerPostCode"
        Public Const CustomerCountry As String = "CustomerCountry"
        Public Const DespatchId As String = "DespatchID"
        Public Const CountUnitsAtPalletLevel As String = "CountUnitsAtPalletLevel"
        Public Const PackWeight As String = "PackWeight"
        Public Const CountOfFruit As String = "CountOfFruit"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const PalletQuantity As String = "PalletQuantity"
        Public Const OrderLineId As String = "OrderLineID"
        ''' <summary>
        ''' This is the unqualified form of the column list used in ListAsDataTable, in the same
        ''' order and with the same view. The string is split with a line continuation, and the
        ''' second part starts with a space so that FROM does not run into OrderLineID.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DebitNoteID, DebitRef, DebitDate, OrderID, OrderNumber, PONumber, OrderTypeID, PackQuantity, DebitRate, Quantity, Total, SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, SourceRegion, ProductNumber, ProductDescription, VendorNumber, GSTApplicable, GSTApplicableProduct, Exported, Emailed, FairTradeQuantity, FairTradeRatePerPack, PaymentTerms, DeliveryDocketNumber, OrderDate, PaymentMethodCode, TraderCode, CustomerCode, CustomerStreetNo, CustomerRoad, CustomerSuburb, CustomerCity, CustomerRegion, CustomerPostCode, CustomerCountry, DespatchID, CountUnitsAtPalletLevel, PackWeight, CountOfFruit, OrderUnitTypeID, PalletQuantity, OrderLineID" & _
                " FROM dbo.vw_DebitNoteReport"

        ''' <summary>
        ''' The returned array has 49 entries in the same order as the SELECT and
        ''' ListAsDataTableColumnIndex. So ToArray()(ListAsDataTableColumnIndex.OrderDate) gives
        ''' "OrderDate", which is element 31. A new array is built on every call.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The order here must match ListAsDataTableColumnIndex. PaymentTerms is written as
            ' FieldNames.PaymentTerms, but it resolves to the same constant as the unqualified
            ' names.
            Return New String() {DebitNoteId, DebitRef, DebitDate, OrderId, OrderNumber, PoNumber, OrderTypeId, PackQuantity, DebitRate, Quantity, Total, SourceCode, SourceDescription, SourceStreetNo, SourceRoad, SourceSuburb, SourceCity, SourceCountry, SourcePostCode, SourceRegion, ProductNumber, ProductDescription, VendorNumber, GstApplicable, GstApplicableProduct, Exported, Emailed, FairTradeQuantity, FairTradeRatePerPack, FieldNames.PaymentTerms, DeliveryDocketNumber, OrderDate, PaymentMethodCode, TraderCode, CustomerCode, CustomerStreetNo, CustomerRoad, CustomerSuburb, CustomerCity, CustomerRegion, CustomerPostCode, CustomerCountry, DespatchId, CountUnitsAtPalletLevel, PackWeight, CountOfFruit, OrderUnitTypeId, PalletQuantity, OrderLineId}
        End Function

    End Class

    ''' <summary>
    ''' Each value is the zero-based position of its column in the ListAsDataTable SELECT,
    ''' running from 0 to 48 for 49 columns. It is meant for indexing rows of the returned
    ''' DataTable, for example row(ListAsDataTableColumnIndex.Total) reads column 10. The
    ''' numbers are explicit, so they do not move when the SELECT changes; they must be edited
    ''' by hand.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        DebitNoteId = 0
        DebitRef = 1
        DebitDate = 2
        OrderId = 3
        OrderNumber = 4
        PoNumber = 5
        OrderTypeId = 6
        PackQuantity = 7
        DebitRate = 8
        Quantity = 9
        Total = 10
        SourceCode = 11
        SourceDescription = 12
        SourceStreetNo = 13
        SourceRoad = 14
        SourceSuburb = 15
        SourceCity = 16
        SourceCountry = 17
        SourcePostCode = 18
        SourceRegion = 19
        ProductNumber = 20
        ProductDescription = 21
        VendorNumber = 22
        GstApplicable = 23
        GstApplicableProduct = 24
        Exported = 25
        Emailed = 26
        FairTradeQuantity = 27
        FairTradeRatePerPack = 28
        PaymentTerms = 29
        DeliveryDocketNumber = 30
        OrderDate = 31
        PaymentMethodCode = 32
        TraderCode = 33
        CustomerCode = 34
        CustomerStreetNo = 35
        CustomerRoad = 36
        CustomerSuburb = 37
        CustomerCity = 38
        CustomerRegion = 39
        CustomerPostCode = 40
        CustomerCountry = 41
        DespatchId = 42
        CountUnitsAtPalletLevel = 43
        PackWeight = 44
        CountOfFruit = 45
        OrderUnitTypeId = 46
        PalletQuantity = 47
        OrderLineId = 48
    End Enum

End Class
