' Reads rows from the database view dbo.vw_MasterPurchaseOrderReport into a DataTable, narrowed by
' optional per-column filters. A caller fills a nested FilterArguments object through its typed
' properties. Each property records a filter keyed by the view name and a column name from
' FieldNames. ListAsDataTable then turns those filters into WHERE text and runs a fixed 37-column
' SELECT through the Torvovia.Core.Data helpers, using the system arguments and transaction given
' to the constructor. The column constants, the SELECT text, FieldNames.ToArray and
' ListAsDataTableColumnIndex list the same columns in the same order, so a column added or renamed
' must change in each of them.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

<DataContract()> Public Class vw_MasterPurchaseOrderReport
    ''' <summary>
    ''' Passed unchanged to both CreateCommand and ExecuteDataTable on every query; only the
    ''' constructor sets it, and it is not checked for Nothing.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction every query on this instance runs under, handed to the same two helpers as
    ''' mSysArgs; this class never commits, rolls back or disposes it.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Used as the first argument of every filter call in FilterArguments and returned by
    ''' TableName. The SQL in ListAsDataTable and FieldNames.OpenRecordSelect spells the view name
    ''' out with its dbo schema instead of using this constant, so renaming the view means editing
    ''' all three.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_MasterPurchaseOrderReport"

    ''' <summary>
    ''' Maps a property's name to the view column it stands for; as the exception text says, it
    ''' serves filter expressions. Each case returns the FieldNames constant of the same name, so
    ''' for most members the result equals the input. The exceptions are GstApplicable, CustomerPo
    ''' and SupplierPo, which come back as GSTApplicable, CustomerPO and SupplierPO. A name with no
    ''' case raises NotSupportedException, and a Nothing argument fails on m.Name with
    ''' NullReferenceException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name

            Case "MasterPurchaseOrderId"
                ' Cases return the FieldNames constant rather than a literal, so a change to a
                ' column's spelling in FieldNames is picked up here too.
                Return FieldNames.MasterPurchaseOrderId

            Case "MasterPurchaseOrderNumber"
                Return FieldNames.MasterPurchaseOrderNumber

            Case "InvoiceNumber"
                Return FieldNames.InvoiceNumber

            Case "SupplierCode"
                Return FieldNames.SupplierCode

            Case "SupplierDescription"
                Return FieldNames.SupplierDescription

            Case "FacilityCode"
                Return FieldNames.FacilityCode

            Case "FacilityDescription"
                Return FieldNames.FacilityDescription

            Case "Code"
                Return FieldNames.Code

            Case "Description"
                Return FieldNames.Description

            Case "ProductDescription"
                Return FieldNames.ProductDescription

            Case "GradeCode"
                Return FieldNames.GradeCode

            Case "GradeDescription"
                Return FieldNames.GradeDescription

            Case "Quantity"
                Return FieldNames.Quantity

            Case "Rate"
                Return FieldNames.Rate

            Case "TotalCost"
                Return FieldNames.TotalCost

            ' Here property and column names differ only in case: GstApplicable maps to
            ' GSTApplicable, the spelling the SELECT list uses.
            Case "GstApplicable"
                Return FieldNames.GstApplicable

            Case "CustomerPo"
                Return FieldNames.CustomerPo

            Case "SupplierPo"
                Return FieldNames.SupplierPo

            Case "ConfirmationNumber"
                Return FieldNames.ConfirmationNumber

            Case "Notes"
                Return FieldNames.Notes

            Case "DateOrdered"
                Return FieldNames.DateOrdered

            Case "ShipOnDate"
                Return FieldNames.ShipOnDate

            Case "DeliverOnDate"
                Return FieldNames.DeliverOnDate

            Case "BillToCustomerCode"
                Return FieldNames.BillToCustomerCode

            Case "BillToCustomerDescription"
                Return FieldNames.BillToCustomerDescription

            Case "BillToCustomerAddress"
                Return FieldNames.BillToCustomerAddress

            Case "ShipToCustomerCode"
                Return FieldNames.ShipToCustomerCode

            Case "ShipToCustomerDescription"
                Return FieldNames.ShipToCustomerDescription

            Case "ShipToCustomerAddress"
                Return FieldNames.ShipToCustomerAddress

            Case "TransportCompanyCode"
                Return FieldNames.TransportCompanyCode

            Case "TransportCompanyDescription"
                Return FieldNames.TransportCompanyDescription

            Case "PaymentTermsCode"
                Return FieldNames.PaymentTermsCode

            Case "PaymentTermsText"
                Return FieldNames.PaymentTermsText

            Case "FreightChargeCode"
                Return FieldNames.FreightChargeCode

            Case "FreightChargeDescription"
                Return FieldNames.FreightChargeDescription

            ' Only the single-value name SupplierId has a case; the list properties SupplierIds
            ' and MasterPurchaseOrderIds fall through to the exception below.
            Case "SupplierId"
                Return FieldNames.SupplierId

            Case "IsProduct"
                Return FieldNames.IsProduct

            ' Any member without a case lands here, including a property later added to
            ' FilterArguments. A new column therefore needs a case here as well as a FieldNames
            ' constant.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returns only the type name, vw_MasterPurchaseOrderReport, and no row data, so every instance
    ''' gives the same text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs one SELECT over the view and returns all 37 columns for each row the filters allow. The
    ''' WHERE text is derived from filterArgs first. Then filterArgs, the base SQL, that WHERE text
    ''' and the empty ORDER BY and GROUP BY strings go to CreateCommand, and ExecuteDataTable runs
    ''' the resulting command under the stored arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Both left empty: this method supplies no ordering or grouping text of its own and passes
        ' the two empty strings to CreateCommand as they stand.
        Dim strOredBy As String = String.Empty
        Dim strGroupBy As String = String.Empty
        ' The column list is split across string pieces in the middle of names, such as
        ' ProductDescr and iption, so an edit must keep adjacent pieces joined exactly. Its column
        ' order fixes the numbering in ListAsDataTableColumnIndex, from MasterPurchaseOrderId at 0
        ' to IsProduct at 36.
        Dim strSql As String = "" & _
            "SELECT  dbo.vw_MasterPurchaseOrderReport.MasterPurchaseOrderId, dbo.vw_MasterPurchaseOrderReport.MasterPurchaseOrderNumber" & _
            ", dbo.vw_MasterPurchaseOrderReport.InvoiceNumber, dbo.vw_MasterPurchaseOrderReport.SupplierCode, dbo.vw_MasterPurchaseOrderReport." & _
            "SupplierDescription, dbo.vw_MasterPurchaseOrderReport.FacilityCode, dbo.vw_MasterPurchaseOrderReport.FacilityDescription, " & _
            "dbo.vw_MasterPurchaseOrderReport.Code, dbo.vw_MasterPurchaseOrderReport.Description, dbo.vw_MasterPurchaseOrderReport.ProductDescr" & _
            "iption, dbo.vw_MasterPurchaseOrderReport.GradeCode, dbo.vw_MasterPurchaseOrderReport.GradeDescription, dbo.vw_MasterPurchaseOrder" & _
            "Report.Quantity, dbo.vw_MasterPurchaseOrderReport.Rate, dbo.vw_MasterPurchaseOrderReport.TotalCost, dbo.vw_MasterPurchaseOrderRep" & _
            "ort.GSTApplicable, dbo.vw_MasterPurchaseOrderReport.CustomerPO, dbo.vw_MasterPurchaseOrderReport.SupplierPO, dbo.vw_MasterPurchase" & _
            "OrderReport.ConfirmationNumber, dbo.vw_MasterPurchaseOrderReport.Notes, dbo.vw_MasterPurchaseOrderReport.DateOrdered, dbo.vw_Maste" & _
            "rPurchaseOrderReport.ShipOnDate, dbo.vw_MasterPurchaseOrderReport.DeliverOnDate, dbo.vw_MasterPurchaseOrderReport.BillToCustomerC" & _
            "ode, dbo.vw_MasterPurchaseOrderReport.BillToCustomerDescription, dbo.vw_MasterPurchaseOrderReport.BillToCustomerAddress, dbo.vw_Ma" & _
            "sterPurchaseOrderReport.ShipToCustomerCode, dbo.vw_MasterPurchaseOrderReport.ShipToCustomerDescription, dbo.vw_MasterPurchaseOrd" & _
            "erReport.ShipToCustomerAddress, dbo.vw_MasterPurchaseOrderReport.TransportCompanyCode, dbo.vw_MasterPurchaseOrderReport.Transport" & _
            "CompanyDescription, dbo.vw_MasterPurchaseOrderReport.PaymentTermsCode, dbo.vw_MasterPurchaseOrderReport.PaymentTermsText, dbo.vw_M" & _
            "asterPurchaseOrderReport.FreightChargeCode, dbo.vw_MasterPurchaseOrderReport.FreightChargeDescription, dbo.vw_MasterPurchaseOrder" & _
            "Report.SupplierId, dbo.vw_MasterPurchaseOrderReport.IsProduct" & _
            " FROM " & _
            "dbo.vw_MasterPurchaseOrderReport"

        ' Built before the command, so the same filterArgs object feeds both the WHERE text here
        ' and the CreateCommand call below.
        Dim strWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            ' Using disposes the command once ExecuteDataTable has returned; the DataTable
            ' assigned to dt stays usable after the block.
            Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSql, strWhere, strOredBy, strGroupBy)
                ' ExecuteDataTable receives the same system arguments and transaction again,
                ' alongside the command built from them.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Any failure while building or running the query reaches the caller as a plain
            ' System.Exception carrying only the original message. A caller cannot catch a more
            ' specific exception type here, and no inner exception is attached.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores the two objects used by every later ListAsDataTable call; nothing is opened or
    ''' queried here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Typed filter builder for ListAsDataTable. Each property pairs a FieldNames column with a
    ''' DbType: text uses AnsiString, amounts Decimal, dates DateTime, flags Boolean and ids Int32.
    ''' Every setter takes an optional arithOperator, "=" unless given, and passes it with the value
    ''' to SetFilter. So DateOrdered("&gt;=") = someDate hands SetFilter "&gt;=" instead of "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only this property carries these two attributes; RadPropertyKey names the view and the
        ''' MasterPurchaseOrderId column, and the display name is the literal text False.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey(vw_MasterPurchaseOrderReport.TABLE_NAME, FieldNames.MasterPurchaseOrderId)> _
        Public Property MasterPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The fallback handed to GetFilterValue is 0 here, whereas SupplierId below uses
                ' Integer.MinValue. Code that compares a read value against the fallback must use
                ' the one for the property it reads.
                Return GetFilterValue(Of Integer)(vw_MasterPurchaseOrderReport.TABLE_NAME, FieldNames.MasterPurchaseOrderId, 0)
            End Get
            Set(value As Integer)
                ' Sent as DbType.Int32 together with whatever operator was given when the property
                ' was assigned.
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, FieldNames.MasterPurchaseOrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the MasterPurchaseOrderId filter. It targets the same column as
        ''' the single-value property but passes the whole list, plus the property name twice as the
        ''' last two arguments, to the longer SetFilter overload. With no getter, the list cannot be
        ''' read back from this object.
        ''' </summary>
        Public WriteOnly Property MasterPurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, FieldNames.MasterPurchaseOrderId, DbType.Int32, value, arithOperator, "MasterPurchaseOrderIds", "MasterPurchaseOrderIds")
            End Set
        End Property

        ''' <summary>
        ''' Text filters share one pattern: the getter falls back to String.Empty, and the setter
        ''' sends the value as DbType.AnsiString, a non-Unicode string type.
        ''' </summary>
        Public Property MasterPurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.MasterPurchaseOrderNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                ' The operator chosen at set time travels with the value. The getter accepts the
                ' same optional argument but does not pass it on to GetFilterValue, so reading
                ' with a different operator returns the same value.
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.MasterPurchaseOrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.InvoiceNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.InvoiceNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.SupplierCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.SupplierDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.FacilityCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.FacilityDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Code(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.Code, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.Code, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Description(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.Description, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.Description, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ProductDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.GradeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.GradeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.GradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal getters fall back to Decimal.MinValue rather than 0, so a filter set to a
        ''' genuine zero quantity is distinguishable from the fallback.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.Quantity, Decimal.MinValue)
            End Get
            Set(ByVal value As Decimal)
                ' Quantity, Rate and TotalCost are the only filters sent as DbType.Decimal.
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.Rate, Decimal.MinValue)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property TotalCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.TotalCost, Decimal.MinValue)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.TotalCost, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean getters hand GetFilterValue the string Boolean.FalseString, "False", as the
        ''' fallback instead of the Boolean False; the setter sends a real Boolean as
        ''' DbType.Boolean.
        ''' </summary>
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.GstApplicable, Boolean.FalseString)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is spelled CustomerPo, but the constant it uses holds CustomerPO, the
        ''' spelling in the view; SupplierPo below works the same way.
        ''' </summary>
        Public Property CustomerPo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.CustomerPo, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.CustomerPo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierPo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.SupplierPo, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.SupplierPo, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ConfirmationNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ConfirmationNumber, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ConfirmationNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Notes(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.Notes, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.Notes, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date getters fall back to Date.MinValue, midnight on 1 January of year 1, and setters
        ''' send values as DbType.DateTime.
        ''' </summary>
        Public Property DateOrdered(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.DateOrdered, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.DateOrdered, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DateOrdered range in one call through SetDateRange, on the same
        ''' column the single-date property uses. fromDate and toDate are passed in that order and
        ''' are not compared with each other here.
        ''' </summary>
        Public Sub DateOrderedRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.DateOrdered, fromDate, toDate)
        End Sub

        Public Property ShipOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ShipOnDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ShipOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper for ShipOnDate; only DateOrdered, ShipOnDate and DeliverOnDate have
        ''' one.
        ''' </summary>
        Public Sub ShipOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ShipOnDate, fromDate, toDate)
        End Sub

        Public Property DeliverOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.DeliverOnDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.DeliverOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeliverOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.DeliverOnDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Bill-to and ship-to columns form two parallel sets of code, description and address
        ''' filters, each set independently as its own AnsiString column.
        ''' </summary>
        Public Property BillToCustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.BillToCustomerCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.BillToCustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BillToCustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.BillToCustomerDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.BillToCustomerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BillToCustomerAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.BillToCustomerAddress, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.BillToCustomerAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ShipToCustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ShipToCustomerCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ShipToCustomerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ShipToCustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ShipToCustomerDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ShipToCustomerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ShipToCustomerAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ShipToCustomerAddress, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.ShipToCustomerAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.TransportCompanyCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.TransportCompanyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.TransportCompanyDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.TransportCompanyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PaymentTermsCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.PaymentTermsCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.PaymentTermsCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.PaymentTermsText, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.PaymentTermsText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FreightChargeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.FreightChargeCode, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.FreightChargeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FreightChargeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.FreightChargeDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.FreightChargeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Unlike MasterPurchaseOrderId, whose getter falls back to 0, this getter falls back to
        ''' Integer.MinValue.
        ''' </summary>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.SupplierId, Integer.MinValue)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for SupplierId, built like MasterPurchaseOrderIds. It uses the same column as
        ''' the single-value property, passes the list with the property name twice, and has no
        ''' getter.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property


        ''' <summary>
        ''' Filtered like GstApplicable, with the same string fallback in the getter and
        ''' DbType.Boolean in the setter.
        ''' </summary>
        Public Property IsProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.IsProduct, Boolean.FalseString)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_MasterPurchaseOrderReport.TABLE_NAME, vw_MasterPurchaseOrderReport.FieldNames.IsProduct, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Adds no state of its own; whatever stores the filters comes from BaseFilterArguments.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Column names of the view, one constant per column, each holding the spelling used in SQL.
    ''' FilterArguments, GetPropertysFieldName and ToArray all read these constants, so changing a
    ''' value changes the filter key and the column name in every one of them.
    ''' </summary>
    Public Class FieldNames
        Public Const MasterPurchaseOrderId As String = "MasterPurchaseOrderId"
        Public Const MasterPurchaseOrderNumber As String = "MasterPurchaseOrderNumber"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const Code As String = "Code"
        Public Const Description As String = "Description"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        Public Const TotalCost As String = "TotalCost"
        ''' <summary>
        ''' Constant name and value differ in case: GstApplicable holds GSTApplicable, and
        ''' CustomerPo and SupplierPo below hold CustomerPO and SupplierPO.
        ''' </summary>
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const CustomerPo As String = "CustomerPO"
        Public Const SupplierPo As String = "SupplierPO"
        Public Const ConfirmationNumber As String = "ConfirmationNumber"
        Public Const Notes As String = "Notes"
        Public Const DateOrdered As String = "DateOrdered"
        Public Const ShipOnDate As String = "ShipOnDate"
        Public Const DeliverOnDate As String = "DeliverOnDate"
        Public Const BillToCustomerCode As String = "BillToCustomerCode"
        Public Const BillToCustomerDescription As String = "BillToCustomerDescription"
        Public Const BillToCustomerAddress As String = "BillToCustomerAddress"
        Public Const ShipToCustomerCode As String = "ShipToCustomerCode"
        Public Const ShipToCustomerDescription As String = "ShipToCustomerDescription"
        Public Const ShipToCustomerAddress As String = "ShipToCustomerAddress"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const PaymentTermsCode As String = "PaymentTermsCode"
        Public Const PaymentTermsText As String = "PaymentTermsText"
        Public Const FreightChargeCode As String = "FreightChargeCode"
        Public Const FreightChargeDescription As String = "FreightChargeDescription"
        Public Const SupplierId As String = "SupplierId"
        ''' <summary>
        ''' Last of the per-column constants; IsProduct also closes the lists in ToArray and the
        ''' column-index enum.
        ''' </summary>
        Public Const IsProduct As String = "IsProduct"
        ' lines below are not autogenerated do not delete 
        Public Const OpenRecordSelect As String = "SELECT  MasterPurchaseOrderId, MasterPurchaseOrderNumber, InvoiceNumber, SupplierCode, SupplierDescription, FacilityCode, FacilityDescription, Code, Description, ProductDescription, GradeCode, GradeDescription, Quantity, Rate, TotalCost, GSTApplicable, CustomerPO, SupplierPO, ConfirmationNumber, Notes, DateOrdered, ShipOnDate, DeliverOnDate, BillToCustomerCode, BillToCustomerDescription, BillToCustomerAddress, ShipToCustomerCode, ShipToCustomerDescription, ShipToCustomerAddress, TransportCompanyCode, TransportCompanyDescription, PaymentTermsCode, PaymentTermsText, FreightChargeCode, FreightChargeDescription, SupplierId, IsProduct FROM dbo.vw_MasterPurchaseOrderReport"
        ''' <summary>
        ''' Returns a new array of the 37 column names on each call, in the same order as the SELECT
        ''' in ListAsDataTable, OpenRecordSelect and ListAsDataTableColumnIndex. So ToArray()(i)
        ''' names the column at index i; for example, index 14 is TotalCost.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {MasterPurchaseOrderId, MasterPurchaseOrderNumber, InvoiceNumber, SupplierCode, SupplierDescription, FacilityCode, FacilityDescription, Code, Description, ProductDescription, GradeCode, GradeDescription, Quantity, Rate, TotalCost, GstApplicable, CustomerPo, SupplierPo, ConfirmationNumber, Notes, DateOrdered, ShipOnDate, DeliverOnDate, BillToCustomerCode, BillToCustomerDescription, BillToCustomerAddress, ShipToCustomerCode, ShipToCustomerDescription, ShipToCustomerAddress, TransportCompanyCode, TransportCompanyDescription, PaymentTermsCode, PaymentTermsText, FreightChargeCode, FreightChargeDescription, SupplierId, IsProduct}
        End Function

    End Class

    ''' <summary>
    ''' Zero-based position of each column in the SELECT list of ListAsDataTable, so
    ''' row(CInt(ListAsDataTableColumnIndex.Rate)) reads position 13. The numbers are tied to that
    ''' SELECT text and to FieldNames.ToArray, and inserting a column anywhere but the end shifts
    ''' every later index.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        MasterPurchaseOrderId = 0
        MasterPurchaseOrderNumber = 1
        InvoiceNumber = 2
        SupplierCode = 3
        SupplierDescription = 4
        FacilityCode = 5
        FacilityDescription = 6
        Code = 7
        Description = 8
        ProductDescription = 9
        GradeCode = 10
        GradeDescription = 11
        Quantity = 12
        Rate = 13
        TotalCost = 14
        GstApplicable = 15
        CustomerPo = 16
        SupplierPo = 17
        ConfirmationNumber = 18
        Notes = 19
        ''' <summary>
        ''' DateOrdered, ShipOnDate and DeliverOnDate sit together at 20 to 22, matching the three
        ''' date filters with range setters.
        ''' </summary>
        DateOrdered = 20
        ShipOnDate = 21
        DeliverOnDate = 22
        BillToCustomerCode = 23
        BillToCustomerDescription = 24
        BillToCustomerAddress = 25
        ShipToCustomerCode = 26
        ShipToCustomerDescription = 27
        ShipToCustomerAddress = 28
        TransportCompanyCode = 29
        TransportCompanyDescription = 30
        PaymentTermsCode = 31
        PaymentTermsText = 32
        FreightChargeCode = 33
        FreightChargeDescription = 34
        SupplierId = 35
        ''' <summary>
        ''' IsProduct at 36 is the last entry, so the SELECT returns 37 columns in all, the same
        ''' count as FieldNames.ToArray.
        ''' </summary>
        IsProduct = 36
    End Enum

End Class
