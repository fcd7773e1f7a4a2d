Imports DorleZa.DapperObjects
Imports System.Text
Imports DorleZa.Models
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Newtonsoft.Json
Imports Torvovia.Core.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Invoice Report Criteria Arguments"

    '----------------------------------------------------------------

    Partial Public Class InvoiceReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>Set or get the Invoice Number property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>
        <RadPropertyKey(ViewTableName, "InvoiceNumber")>
        <DisplayName("Invoice Number")>
        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' No getter uses arithOperator; only the setter passes it on. String.Empty is
                ' returned when no filter is set. The RadPropertyKey attribute names the same
                ' view and column as this call, so change both together.
                Return GetFilterValue(Of String)(ViewTableName, "InvoiceNumber", [String].Empty)
            End Get
            Set(ByVal value As String)
                ' The description uses the raw value. For example, setting InvoiceNumber(">=")
                ' to "1200" gives "Invoice Number >= 1200". The last argument is the parameter
                ' name, which equals the column name for single-value filters.
                SetFilter(ViewTableName, "InvoiceNumber", DbType.String, value, arithOperator, "Invoice Number " + arithOperator + " " + System.Convert.ToString(value), "InvoiceNumber")
            End Set
        End Property

        ''' <summary>
        ''' Use this instead of the property setter when the readable text should carry a label
        ''' from the drop-down rather than the bare id. The description replaces the value only
        ''' in the text; value is still what is filtered on.
        ''' </summary>
        Public Sub SetGrowerPaymentId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GrowerPaymentID", DbType.Int32, value, arithOperator, "Grower Payment" + arithOperator + " " + description, "GrowerPaymentID")
        End Sub

        ''' <summary>Set or get the Grower Payment property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property GrowerPaymentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is returned when no filter is set, so a filter on id 0 reads the same as
                ' no filter.
                Return GetFilterValue(Of Integer)(ViewTableName, "GrowerPaymentID", 0)
            End Get
            Set(ByVal value As Integer)
                ' For example, GrowerPaymentId("<>") = 7 gives "Grower Payment <> 7".
                SetFilter(ViewTableName, "GrowerPaymentID", DbType.Int32, value, arithOperator, "Grower Payment " + arithOperator + " " + System.Convert.ToString(value), "GrowerPaymentID")
            End Set
        End Property

        ''' Provides a data source for 'GrowerPayment' list controls and filters
        Public ReadOnly Property GrowerPayment_DataSource As DataTable
            Get
                ' Returns Nothing when mSysArgs is unset, so bound controls must handle a
                ' missing list. Every read builds a new GrowerPayment and calls
                ' FetchListForComboControl again. Nothing is cached here, so read it once per
                ' bind.
                If mSysArgs Is Nothing Then Return Nothing Else Return (New GrowerPayment(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        Public Sub SetInvoiceDate(value As DateTime, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, "Invoice Date" + arithOperator + " " + description, "InvoiceDate")
        End Sub

        ''' <summary>Set or get the Invoice Date property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' DateTime.MinValue is the unset value for this single-value filter. The From
                ' and To properties use Constants.EmptyDateValue instead.
                Return GetFilterValue(Of DateTime)(ViewTableName, "InvoiceDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, arithOperator, "Invoice Date " + arithOperator + " " + System.Convert.ToString(value), "InvoiceDate")
            End Set
        End Property

        ''' <summary>Determines if a dynamic filter is set for the Invoice Date property for the current filters</summary>
        ''' <remarks>The property name still needs to be provided so that we check that the dynamic filter is set
        ''' for this property value.</remarks>
        Public Function HasDynamicInvoiceDate() As Boolean
            ' True only when a dynamic filter, set through InvoiceDateDynamicParameterTypeID,
            ' exists for the InvoiceDate column.
            Return HasDynamicParameter(ViewTableName, "InvoiceDate")
        End Function

        ''' <summary>Set or get the Invoice Date property dynamic parameter type for the current filters</summary>
        ''' <remarks>Only one value is used to specify a dynamic parameter filter (no need for to, from etc)</remarks>
        Public Property InvoiceDateDynamicParameterTypeID() As String
            Get
                ' When no dynamic filter is set this returns String.Empty rather than Nothing,
                ' so callers test for an empty string.
                Dim filter = GetDynamicFilterParameter(ViewTableName, "InvoiceDate")
                If filter Is Nothing Then
                    Return String.Empty
                End If
                Return filter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' The value is a dynamic parameter type id, not a date; DbType.DateTime
                ' describes the column it filters. Unlike the fixed-value setters, no operator
                ' or description is passed.
                SetDynamicFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "InvoiceDate")
            End Set
        End Property

        Public Sub SetInvoiceDateDateRange(fromDate As DateTime, toDate As DateTime)
            ' Sets both bounds in one call, with the same texts the From and To setters build.
            ' A time of day on either bound is in the filter value but not in the readable
            ' text.
            SetDateRange(ViewTableName, "InvoiceDate", fromDate, toDate, "Invoice Date >= " + fromDate.ToShortDateString, "Invoice Date <= " + toDate.ToShortDateString)
        End Sub

        ''' <summary>Set or get a From Invoice Date property for a range of filters</summary>
        Public Property FromInvoiceDate As DateTime
            Get
                ' From and To both filter the InvoiceDate column but use separate parameter
                ' names from GetFromParameterName and GetToParameterName, so a lower and an
                ' upper bound can sit on one column. When unset this returns
                ' Constants.EmptyDateValue, not the DateTime.MinValue that InvoiceDate
                ' returns, so test each against its own unset value.
                Return GetFilterValue(Of DateTime)(ViewTableName, "InvoiceDate", GetFromParameterName("InvoiceDate"), Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                ' The operator is always >= here, whatever the caller needs. The description
                ' keeps only the date part through ToShortDateString, while the filter value
                ' keeps its time of day.
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, ">=", "Invoice Date >= " + value.ToShortDateString, GetFromParameterName("InvoiceDate"))
            End Set
        End Property

        ''' <summary>Set or get a To Invoice Date property for a range of filters</summary>
        Public Property ToInvoiceDate As DateTime
            Get
                ' Mirrors FromInvoiceDate but with the To parameter name.
                ' Constants.EmptyDateValue means unset.
                Return GetFilterValue(Of DateTime)(ViewTableName, "InvoiceDate", GetToParameterName("InvoiceDate"), Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                ' The operator is always <= here. As with the From setter, the text shows only
                ' the date part.
                SetFilter(ViewTableName, "InvoiceDate", DbType.DateTime, value, "<=", "Invoice Date <= " + value.ToShortDateString, GetToParameterName("InvoiceDate"))
            End Set
        End Property

        Public Sub SetPaymentRunNumber(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The description argument replaces the number in the readable text; the filter
            ' itself still uses value.
            SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number" + arithOperator + " " + description, "PaymentRunNumber")
        End Sub

        ''' <summary>Set or get the Payment Run Number property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property PaymentRunNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is returned when no filter is set, so run number 0 cannot be told apart
                ' from no filter.
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunNumber", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunNumber", DbType.Int32, value, arithOperator, "Payment Run Number " + arithOperator + " " + System.Convert.ToString(value), "PaymentRunNumber")
            End Set
        End Property

        Public Sub SetPaymentRunId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run" + arithOperator + " " + description, "PaymentRunID")
        End Sub

        ''' <summary>Set or get the Payment Run property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property PaymentRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 means unset, as with the other integer ids.
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunID", DbType.Int32, value, arithOperator, "Payment Run " + arithOperator + " " + System.Convert.ToString(value), "PaymentRunID")
            End Set
        End Property

        ''' Provides a data source for 'PaymentRun' list controls and filters
        Public ReadOnly Property PaymentRun_DataSource As DataTable
            Get
                ' Nothing when mSysArgs is unset. A new PaymentRun is built and fetched on
                ' each read.
                If mSysArgs Is Nothing Then Return Nothing Else Return (New PaymentRun(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        Public Sub SetPackrunId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun" + arithOperator + " " + description, "PackrunId")
        End Sub

        ''' <summary>Set or get the Packrun property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 means unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PackrunId", DbType.Int32, value, arithOperator, "Packrun " + arithOperator + " " + System.Convert.ToString(value), "PackrunId")
            End Set
        End Property

        ''' Provides a data source for 'Packrun' list controls and filters
        Public ReadOnly Property Packrun_DataSource As DataTable
            Get
                ' Nothing when mSysArgs is unset. The list is fetched afresh on each read.
                If mSysArgs Is Nothing Then Return Nothing Else Return (New Packrun(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        Public Sub SetPackrunCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code" + arithOperator + " " + description, "PackrunCode")
        End Sub

        ''' <summary>Set or get the Packrun Code property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty means unset, so a filter on an empty code reads as none.
                Return GetFilterValue(Of String)(ViewTableName, "PackrunCode", [String].Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "PackrunCode", DbType.String, value, arithOperator, "Packrun Code " + arithOperator + " " + System.Convert.ToString(value), "PackrunCode")
            End Set
        End Property

        Public Sub SetEndDateTime(value As DateTime, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, arithOperator, "End Date Time" + arithOperator + " " + description, "EndDateTime")
        End Sub

        ''' <summary>Set or get the End Date Time property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' DateTime.MinValue means unset. The description from the setter uses the full
                ' Convert.ToString form with time, unlike the date-range texts.
                Return GetFilterValue(Of DateTime)(ViewTableName, "EndDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, arithOperator, "End Date Time " + arithOperator + " " + System.Convert.ToString(value), "EndDateTime")
            End Set
        End Property

        ''' <summary>Determines if a dynamic filter is set for the End Date Time property for the current filters</summary>
        ''' <remarks>The property name still needs to be provided so that we check that the dynamic filter is set
        ''' for this property value.</remarks>
        Public Function HasDynamicEndDateTime() As Boolean
            ' True only when a dynamic filter set through EndDateTimeDynamicParameterTypeID
            ' exists for EndDateTime.
            Return HasDynamicParameter(ViewTableName, "EndDateTime")
        End Function

        ''' <summary>Set or get the End Date Time property dynamic parameter type for the current filters</summary>
        ''' <remarks>Only one value is used to specify a dynamic parameter filter (no need for to, from etc)</remarks>
        Public Property EndDateTimeDynamicParameterTypeID() As String
            Get
                ' Nothing becomes String.Empty, matching InvoiceDateDynamicParameterTypeID.
                Dim filter = GetDynamicFilterParameter(ViewTableName, "EndDateTime")
                If filter Is Nothing Then
                    Return String.Empty
                End If
                Return filter.DynamicParameterTypeID
            End Get
            Set(ByVal value As String)
                ' Takes a dynamic parameter type id, not a date, with no operator or
                ' description.
                SetDynamicFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, "EndDateTime")
            End Set
        End Property

        Public Sub SetEndDateTimeDateRange(fromDate As DateTime, toDate As DateTime)
            ' Both bounds are set in one call. The texts drop the time of day, which matters
            ' for a date-time column like this one.
            SetDateRange(ViewTableName, "EndDateTime", fromDate, toDate, "End Date Time >= " + fromDate.ToShortDateString, "End Date Time <= " + toDate.ToShortDateString)
        End Sub

        ''' <summary>Set or get a From End Date Time property for a range of filters</summary>
        Public Property FromEndDateTime As DateTime
            Get
                ' The From and To parameter names let both bounds filter EndDateTime together.
                ' Constants.EmptyDateValue means unset.
                Return GetFilterValue(Of DateTime)(ViewTableName, "EndDateTime", GetFromParameterName("EndDateTime"), Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                ' The operator is always >=.
                SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, ">=", "End Date Time >= " + value.ToShortDateString, GetFromParameterName("EndDateTime"))
            End Set
        End Property

        ''' <summary>Set or get a To End Date Time property for a range of filters</summary>
        Public Property ToEndDateTime As DateTime
            Get
                ' Constants.EmptyDateValue means unset, not DateTime.MinValue.
                Return GetFilterValue(Of DateTime)(ViewTableName, "EndDateTime", GetToParameterName("EndDateTime"), Constants.EmptyDateValue)
            End Get
            Set(value As DateTime)
                ' The operator is always <=.
                SetFilter(ViewTableName, "EndDateTime", DbType.DateTime, value, "<=", "End Date Time <= " + value.ToShortDateString, GetToParameterName("EndDateTime"))
            End Set
        End Property

        Public Sub SetSupplierId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier" + arithOperator + " " + description, "SupplierId")
        End Sub

        ''' <summary>Set or get the Supplier property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 means unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierId", DbType.Int32, value, arithOperator, "Supplier " + arithOperator + " " + System.Convert.ToString(value), "SupplierId")
            End Set
        End Property

        ''' Provides a data source for 'Supplier' list controls and filters
        Public ReadOnly Property Supplier_DataSource As DataTable
            Get
                ' Nothing when mSysArgs is unset. The list is rebuilt on every read.
                If mSysArgs Is Nothing Then Return Nothing Else Return (New Supplier(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        Public Sub SetSupplierCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code" + arithOperator + " " + description, "SupplierCode")
        End Sub

        ''' <summary>Set or get the Supplier Code property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty means unset.
                Return GetFilterValue(Of String)(ViewTableName, "SupplierCode", [String].Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierCode", DbType.String, value, arithOperator, "Supplier Code " + arithOperator + " " + System.Convert.ToString(value), "SupplierCode")
            End Set
        End Property

        Public Sub SetSupplierDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description" + arithOperator + " " + description, "SupplierDescription")
        End Sub

        ''' <summary>Set or get the Supplier Description property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty means unset.
                Return GetFilterValue(Of String)(ViewTableName, "SupplierDescription", [String].Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierDescription", DbType.String, value, arithOperator, "Supplier Description " + arithOperator + " " + System.Convert.ToString(value), "SupplierDescription")
            End Set
        End Property

        Public Sub SetEntityId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "EntityId", DbType.Int32, value, arithOperator, "Entity" + arithOperator + " " + description, "EntityId")
        End Sub

        ''' <summary>Set or get the Entity property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 means unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "EntityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "EntityId", DbType.Int32, value, arithOperator, "Entity " + arithOperator + " " + System.Convert.ToString(value), "EntityId")
            End Set
        End Property

        ''' Provides a data source for 'Entity' list controls and filters
        Public ReadOnly Property Entity_DataSource As DataTable
            Get
                ' Nothing when mSysArgs is unset. The list is rebuilt on every read.
                If mSysArgs Is Nothing Then Return Nothing Else Return (New Entity(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        Public Sub SetSupplierModuleCode(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code" + arithOperator + " " + description, "SupplierModuleCode")
        End Sub

        ''' <summary>Set or get the Supplier Module Code property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty means unset.
                Return GetFilterValue(Of String)(ViewTableName, "SupplierModuleCode", [String].Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "SupplierModuleCode", DbType.String, value, arithOperator, "Supplier Module Code " + arithOperator + " " + System.Convert.ToString(value), "SupplierModuleCode")
            End Set
        End Property

        Public Sub SetEntityAddressId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "EntityAddressId", DbType.Int32, value, arithOperator, "Entity Address" + arithOperator + " " + description, "EntityAddressId")
        End Sub

        ''' <summary>Set or get the Entity Address property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property EntityAddressId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 means unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "EntityAddressId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "EntityAddressId", DbType.Int32, value, arithOperator, "Entity Address " + arithOperator + " " + System.Convert.ToString(value), "EntityAddressId")
            End Set
        End Property

        ''' Provides a data source for 'EntityAddress' list controls and filters
        Public ReadOnly Property EntityAddress_DataSource As DataTable
            Get
                ' Nothing when mSysArgs is unset. The list is rebuilt on every read.
                If mSysArgs Is Nothing Then Return Nothing Else Return (New EntityAddress(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        Public Sub SetGstRegistrationNo(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GstRegistrationNo", DbType.String, value, arithOperator, "Gst Registration No" + arithOperator + " " + description, "GstRegistrationNo")
        End Sub

        ''' <summary>Set or get the Gst Registration No property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property GstRegistrationNo(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty means unset.
                Return GetFilterValue(Of String)(ViewTableName, "GstRegistrationNo", [String].Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "GstRegistrationNo", DbType.String, value, arithOperator, "Gst Registration No " + arithOperator + " " + System.Convert.ToString(value), "GstRegistrationNo")
            End Set
        End Property

        Public Sub SetLostKgs(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "LostKgs", DbType.Decimal, value, arithOperator, "Lost Kgs" + arithOperator + " " + description, "LostKgs")
        End Sub

        ''' <summary>Set or get the Lost Kgs property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property LostKgs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Decimal filters return 0 when unset, so a filter on exactly 0 reads as none.
                Return GetFilterValue(Of Decimal)(ViewTableName, "LostKgs", 0)
            End Get
            Set(ByVal value As Decimal)
                ' Convert.ToString formats the decimal in the current culture. For example,
                ' LostKgs(">") = 12.5 gives "Lost Kgs > 12.5" with that culture's decimal
                ' separator.
                SetFilter(ViewTableName, "LostKgs", DbType.Decimal, value, arithOperator, "Lost Kgs " + arithOperator + " " + System.Convert.ToString(value), "LostKgs")
            End Set
        End Property

        Public Sub SetTotal(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "Total", DbType.Decimal, value, arithOperator, "Total" + arithOperator + " " + description, "Total")
        End Sub

        ''' <summary>Set or get the Total property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' 0 means unset.
                Return GetFilterValue(Of Decimal)(ViewTableName, "Total", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "Total", DbType.Decimal, value, arithOperator, "Total " + arithOperator + " " + System.Convert.ToString(value), "Total")
            End Set
        End Property

        Public Sub SetGst(value As Decimal, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GST", DbType.Decimal, value, arithOperator, "GST" + arithOperator + " " + description, "GST")
        End Sub

        ''' <summary>Set or get the GST property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property Gst(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The column key is upper-case "GST", unlike the property name. It must match
                ' FieldNames.Gst exactly.
                Return GetFilterValue(Of Decimal)(ViewTableName, "GST", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(ViewTableName, "GST", DbType.Decimal, value, arithOperator, "GST " + arithOperator + " " + System.Convert.ToString(value), "GST")
            End Set
        End Property

        Public Sub SetSupplierModuleId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module" + arithOperator + " " + description, "SupplierModuleId")
        End Sub

        ''' <summary>Set or get the Supplier Module property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 means unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "SupplierModuleId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "SupplierModuleId", DbType.Int32, value, arithOperator, "Supplier Module " + arithOperator + " " + System.Convert.ToString(value), "SupplierModuleId")
            End Set
        End Property

        ''' Provides a data source for 'SupplierModule' list controls and filters
        Public ReadOnly Property SupplierModule_DataSource As DataTable
            Get
                ' Nothing when mSysArgs is unset. The list is rebuilt on every read.
                If mSysArgs Is Nothing Then Return Nothing Else Return (New SupplierModule(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        Public Sub SetProduceDescription(value As String, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description" + arithOperator + " " + description, "ProduceDescription")
        End Sub

        ''' <summary>Set or get the Produce Description property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String.Empty means unset.
                Return GetFilterValue(Of String)(ViewTableName, "ProduceDescription", [String].Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(ViewTableName, "ProduceDescription", DbType.String, value, arithOperator, "Produce Description " + arithOperator + " " + System.Convert.ToString(value), "ProduceDescription")
            End Set
        End Property

        Public Sub SetPaymentRunStatusId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "PaymentRunStatusID", DbType.Int32, value, arithOperator, "Payment Run Status" + arithOperator + " " + description, "PaymentRunStatusID")
        End Sub

        ''' <summary>Set or get the Payment Run Status property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property PaymentRunStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 means unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "PaymentRunStatusID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "PaymentRunStatusID", DbType.Int32, value, arithOperator, "Payment Run Status " + arithOperator + " " + System.Convert.ToString(value), "PaymentRunStatusID")
            End Set
        End Property

        ''' Provides a data source for 'PaymentRunStatus' list controls and filters
        Public ReadOnly Property PaymentRunStatus_DataSource As DataTable
            Get
                ' Nothing when mSysArgs is unset. The list is rebuilt on every read.
                If mSysArgs Is Nothing Then Return Nothing Else Return (New PaymentRunStatus(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        ''' <summary>Set or get the External Supplier property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>
        Public Property ExternalSupplier(Optional ByVal arithOperator As String = "=") As YesNoAnyState
            Get
                ' YesNoAnyState.Any is returned when no filter is set.
                Return GetFilterValue(Of YesNoAnyState)(ViewTableName, "ExternalSupplier", YesNoAnyState.Any)
            End Get
            Set(ByVal value As YesNoAnyState)
                ' CInt puts the enum's integer value into the text, not its member name. This
                ' goes through SetYesNoAnyStateFilter and passes no parameter name, unlike the
                ' other setters.
                SetYesNoAnyStateFilter(ViewTableName, "ExternalSupplier", value, arithOperator, "External Supplier" + arithOperator + " " + System.Convert.ToString(CInt(value)))
            End Set
        End Property

        ''' <summary>
        ''' These are the column names used as keys in the calls above, with their mixed casing
        ''' (GrowerPaymentID, PackrunId, GST). Use these constants rather than literals so the
        ''' keys match exactly.
        ''' </summary>
        Public Class FieldNames

            Public Const InvoiceNumber As String = "InvoiceNumber"
            Public Const GrowerPaymentId As String = "GrowerPaymentID"
            Public Const InvoiceDate As String = "InvoiceDate"
            Public Const PaymentRunNumber As String = "PaymentRunNumber"
            Public Const PaymentRunId As String = "PaymentRunID"
            Public Const PackrunId As String = "PackrunId"
            Public Const PackrunCode As String = "PackrunCode"
            Public Const EndDateTime As String = "EndDateTime"
            Public Const SupplierId As String = "SupplierId"
            Public Const SupplierCode As String = "SupplierCode"
            Public Const SupplierDescription As String = "SupplierDescription"
            Public Const EntityId As String = "EntityId"
            Public Const SupplierModuleCode As String = "SupplierModuleCode"
            Public Const EntityAddressId As String = "EntityAddressId"
            Public Const GstRegistrationNo As String = "GstRegistrationNo"
            Public Const LostKgs As String = "LostKgs"
            Public Const Total As String = "Total"
            Public Const Gst As String = "GST"
            Public Const SupplierModuleId As String = "SupplierModuleId"
            Public Const ProduceDescription As String = "ProduceDescription"
            Public Const PaymentRunStatusId As String = "PaymentRunStatusID"
            Public Const ExternalSupplier As String = "ExternalSupplier"

        End Class

    End Class

    '----------------------------------------------------------------

#End Region


#Region "Pack Listing Report Criteria Arguments"

    '----------------------------------------------------------------

    Partial Public Class PackListingReportCriteriaArguments
        Inherits FilterArguments

        ''' <summary>
        ''' All pack listing filters are keyed under this view name. It is separate from the
        ''' invoice view, so filters set on one class are not read by the other's getters.
        ''' </summary>
        Public Const ViewTableName As String = "vw_PackListing"

        Public Sub New()
            MyBase.New()
        End Sub


        ''' <summary>
        ''' VB calls the parameterless base constructor implicitly before LoadFromBaseArgs runs.
        ''' This builds typed pack listing criteria from a general FilterArguments.
        ''' </summary>
        Public Sub New(args As FilterArguments)
            LoadFromBaseArgs(args)
        End Sub


        Public Sub SetProductId(value As Integer, description As String, Optional arithOperator As String = "=")
            ' The description argument stands in for the raw id in the readable text.
            SetFilter(ViewTableName, "ProductID", DbType.Int32, value, arithOperator, "Product" + arithOperator + " " + description, "ProductID")
        End Sub

        ''' <summary>Set or get the Product property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        <RadPropertyKey(ViewTableName, "ProductID")>
        <DisplayName("Product")>
        <UIHint("DDLProducts")>
        <RadListFilter(True, 0)>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The RadPropertyKey attribute on ProductId names the same view and
                ' "ProductID" column as this call, so change them together. 0 means unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProductID", 0)
            End Get
            Set(ByVal value As Integer)
                ' For example, ProductId = 3 gives "Product = 3".
                SetFilter(ViewTableName, "ProductID", DbType.Int32, value, arithOperator, "Product " + arithOperator + " " + System.Convert.ToString(value), "ProductID")
            End Set
        End Property

        ''' Provides a data source for 'Product' list controls and filters
        Public ReadOnly Property Product_DataSource As DataTable
            Get
                ' Nothing when mSysArgs is unset. The list is rebuilt on every read.
                If mSysArgs Is Nothing Then Return Nothing Else Return (New Product(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        Public Sub SetProduceId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce" + arithOperator + " " + description, "ProduceId")
        End Sub

        ''' <summary>Set or get the Produce property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 means unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "ProduceId", DbType.Int32, value, arithOperator, "Produce " + arithOperator + " " + System.Convert.ToString(value), "ProduceId")
            End Set
        End Property

        ''' Provides a data source for 'Produce' list controls and filters
        Public ReadOnly Property Produce_DataSource As DataTable
            Get
                ' Nothing when mSysArgs is unset. The list is rebuilt on every read.
                If mSysArgs Is Nothing Then Return Nothing Else Return (New Produce(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        Public Sub SetVarietyId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety" + arithOperator + " " + description, "VarietyId")
        End Sub

        ''' <summary>Set or get the Variety property for the current filters</summary>
        ''' <param name="arithOperator">An optional DB operator clause</param>

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 means unset.
                Return GetFilterValue(Of Integer)(ViewTableName, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ViewTableName, "VarietyId", DbType.Int32, value, arithOperator, "Variety " + arithOperator + " " + System.Convert.ToString(value), "VarietyId")
            End Set
        End Property

        ''' Provides a data source for 'Variety' list controls and filters
        Public ReadOnly Property Variety_DataSource As DataTable
            Get
                ' Nothing when mSysArgs is unset. The list is rebuilt on every read.
                If mSysArgs Is Nothing Then Return Nothing Else Return (New Variety(mSysArgs)).FetchListForComboControl()
            End Get
        End Property

        Public Sub SetGradeId(value As Integer, description As String, Optional arithOperator As String = "=")
            SetFilter(ViewTableName, "GradeId", DbType.Int32, value, arithOperator, "Grade" + arithOperator + " " + description, "GradeId")
        End Sub

    End Class

    '----------------------------------------------------------------

#End Region
End Class
