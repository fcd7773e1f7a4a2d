' Reads the vw_ServiceInvoiceReport SQL view into DataTables and describes its columns for
' filtering and lookup. A caller fills a FilterArguments, where each property records a value, a
' DbType and an operator for one column, and passes it to ListAsDataTable or the grouped export
' method. Each method turns that object into a WHERE clause with CreateWhereFromArrayList and runs
' the SQL text through CreateCommand and ExecuteDataTable, using the system arguments and
' transaction kept by the constructor. ListAsDataTable returns every view column plus two columns
' it computes per row, while the export method sums lines per invoice, date, GL code and GST flag.
' FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName encode the same 56 view columns
' by name, by ordinal and by member, so a column added to or renamed in the view has to be changed
' in each of them and in the SELECT text.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports Torvovia.Core
Imports System.Reflection
Imports Torvovia.Interfaces.Utility
Imports System.Runtime.Serialization

<DataContract()> _
Partial Public Class vw_ServiceInvoiceReport
#Region "Declarations"
  ''' <summary>
  ''' System arguments passed, with mdbTransaction, to every CreateCommand and ExecuteDataTable call
  ''' in both query methods. The constructor sets it and nothing in the class reassigns it.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Transaction given to every command this instance builds. The class never commits, rolls back
  ''' or disposes it, so the caller that supplied it decides when the work ends.
  ''' </summary>
  Private mdbTransaction As DbTransaction
  ''' <summary>
  ''' This is the view name. Every filter property also passes it as the table key to SetFilter and
  ''' GetFilterValue.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_ServiceInvoiceReport"


#End Region

#Region "Property Name Functions"

        ''' <summary>
        ''' Maps a filter member name to the view column it filters. Most names pass through
        ''' unchanged, but PoNumber, CustomerId, GlCode and TotalDefaultCurrency differ in case or
        ''' spacing, and each returned string has to match the view column exactly. The Select Case
        ''' match on m.Name is case-sensitive.
        ''' </summary>
        Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
            ' Only m.Name is read, so a MemberInfo taken from FilterArguments, FieldNames or any
            ' other type maps the same way as long as the name matches. Passing Nothing fails here
            ' with a NullReferenceException before any case is tried.
            Select Case m.Name

                ' The cases follow the same column order as the ListAsDataTable SELECT, FieldNames
                ' and ListAsDataTableColumnIndex. Order has no effect on matching, since each name
                ' appears once.
                Case "ServiceInvoiceId"
                    Return "ServiceInvoiceId"

                Case "ServiceInvoiceNumber"
                    Return "ServiceInvoiceNumber"

                Case "Quantity"
                    Return "Quantity"

                Case "Description"
                    Return "Description"

                Case "ChargeRate"
                    Return "ChargeRate"

                Case "Nett"
                    Return "Nett"

                Case "Gst"
                    Return "Gst"

                Case "Total"
                    Return "Total"

                Case "DebtorId"
                    Return "DebtorId"

                Case "DebtorCode"
                    Return "DebtorCode"

                Case "DebtorDescription"
                    Return "DebtorDescription"

                Case "DebtorAddress"
                    Return "DebtorAddress"

                Case "Reference"
                    Return "Reference"

                Case "PaymentTermsCode"
                    Return "PaymentTermsCode"

                Case "PaymentTermsText"
                    Return "PaymentTermsText"

                Case "ServiceInvoiceTypeId"
                    Return "ServiceInvoiceTypeId"

                Case "ServiceInvoiceTypeCode"
                    Return "ServiceInvoiceTypeCode"

                Case "ServiceInvoiceTypeDescription"
                    Return "ServiceInvoiceTypeDescription"

                Case "Comment"
                    Return "Comment"

                Case "ServiceInvoiceDate"
                    Return "ServiceInvoiceDate"

                Case "DeletedDate"
                    Return "DeletedDate"

                ' For example, an expression on FilterArguments.PoNumber resolves here to
                ' PONumber, the same string the PoNumber getter and setter pass to GetFilterValue
                ' and SetFilter.
                Case "PoNumber"
                    Return "PONumber"

                Case "InwardsReceiptId"
                    Return "InwardsReceiptId"

                Case "OrderId"
                    Return "OrderId"

                Case "SupplierId"
                    Return "SupplierId"

                Case "SupplierCode"
                    Return "SupplierCode"

                Case "SupplierDescription"
                    Return "SupplierDescription"

                Case "ServiceInvoiceStatusId"
                    Return "ServiceInvoiceStatusId"

                Case "ServiceInvoiceStatusDescription"
                    Return "ServiceInvoiceStatusDescription"

                Case "ServiceInvoiceTemplateId"
                    Return "ServiceInvoiceTemplateId"

                Case "ServiceInvoiceTemplateCode"
                    Return "ServiceInvoiceTemplateCode"

                Case "ServiceInvoiceTemplateDescription"
                    Return "ServiceInvoiceTemplateDescription"

                Case "Exported"
                    Return "Exported"

                Case "ReportName"
                    Return "ReportName"

                Case "GstApplicable"
                    Return "GstApplicable"

                Case "CostRate"
                    Return "CostRate"

                Case "CurrencyCode"
                    Return "CurrencyCode"

                Case "ExchangeRate"
                    Return "ExchangeRate"

                ' The view column contains spaces and the member name does not.
                Case "TotalDefaultCurrency"
                    Return "Total Default Currency"

                Case "ServiceInvoiceServiceTypeCode"
                    Return "ServiceInvoiceServiceTypeCode"

                Case "ServiceInvoiceServiceTypeDescription"
                    Return "ServiceInvoiceServiceTypeDescription"

                Case "SupplierModule"
                    Return "SupplierModule"

                ' CustomerId becomes CustomerID, the spelling used by the SELECT list,
                ' FieldNames.CustomerId and both customer filter properties.
                Case "CustomerId"
                    Return "CustomerID"

                Case "CustomerCode"
                    Return "CustomerCode"

                Case "CustomerDescription"
                    Return "CustomerDescription"

                Case "EstimatedArrivalDate"
                    Return "EstimatedArrivalDate"

                Case "SourceFacilityId"
                    Return "SourceFacilityId"

                Case "SourceFacilityCode"
                    Return "SourceFacilityCode"

                Case "SourceFacilityDescription"
                    Return "SourceFacilityDescription"

                Case "DespatchDate"
                    Return "DespatchDate"

                ' GlCode becomes GLCode. The export query also groups by GLCode and aliases it, so
                ' filtering and grouping refer to the same column.
                Case "GlCode"
                    Return "GLCode"

                Case "ReferenceNumber"
                    Return "ReferenceNumber"

                Case "NumberOfDays"
                    Return "NumberOfDays"

                Case "InvoiceTypeId"
                    Return "InvoiceTypeId"

                Case "ServiceInvoiceTemplateComment"
                    Return "ServiceInvoiceTemplateComment"

                Case "InvoiceFooter"
                    Return "InvoiceFooter"

                ' A member name not listed here throws NotSupportedException instead of falling
                ' back to the name itself. A new view column therefore needs a case here before a
                ' filter expression can use it.
                Case Else
                    ' The message carries m.Name, so it names the member that failed. IsFreight
                    ' and DailyChargeGrouping have no case, so an expression on either computed
                    ' column fails here: those columns exist only in the returned DataTable, not
                    ' in the view.
                    Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
            End Select
        End Function

        ''' <summary>
        ''' Returns only the type name, not any row data.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' GetType returns the runtime type, so for this class the result is
            ' vw_ServiceInvoiceReport whatever sysArgs or transaction the instance holds.
            Return Me.GetType.Name
        End Function

#End Region

        ''' <summary>
        ''' Returns TABLE_NAME through an instance property.
        ''' </summary>
        Public ReadOnly Property TableName As String
            Get
                Return TABLE_NAME
            End Get
        End Property



    ''' <summary>
    ''' Returns every view column for rows that match filterArgs, plus IsFreight and
    ''' DailyChargeGrouping computed for each row. It runs with the sysArgs and transaction given to
    ''' the constructor.
    ''' </summary>
    Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    ' sort stays empty here, and nothing in this method orders the rows.
    Dim cols As String = String.Empty
        ' The export method puts its GROUP BY text into this same CreateCommand argument. Here it
        ' is left empty.
        Dim sort As String = String.Empty

        ' ListAsDataTableColumnIndex indexes into this column order, so inserting, removing or
        ' reordering a column here shifts every index after it. Total Default Currency needs
        ' brackets because the view column name contains spaces.
        Dim select_columns As String = "SELECT  dbo.vw_ServiceInvoiceReport.ServiceInvoiceId, dbo.vw_ServiceInvoiceReport.ServiceInvoiceNumber, dbo.vw_ServiceInvoiceReport.Quantity, dbo.vw_ServiceInvoiceReport.Description, dbo.vw_ServiceInvoiceReport.ChargeRate, dbo.vw_ServiceInvoiceReport.Nett, dbo.vw_ServiceInvoiceReport.Gst, dbo.vw_ServiceInvoiceReport.Total, dbo.vw_ServiceInvoiceReport.DebtorId, dbo.vw_ServiceInvoiceReport.DebtorCode, dbo.vw_ServiceInvoiceReport.DebtorDescription, dbo.vw_ServiceInvoiceReport.DebtorAddress, dbo.vw_ServiceInvoiceReport.Reference, dbo.vw_ServiceInvoiceReport.PaymentTermsCode, dbo.vw_ServiceInvoiceReport.PaymentTermsText, dbo.vw_ServiceInvoiceReport.ServiceInvoiceTypeId, dbo.vw_ServiceInvoiceReport.ServiceInvoiceTypeCode, dbo.vw_ServiceInvoiceReport.ServiceInvoiceTypeDescription, dbo.vw_ServiceInvoiceReport.Comment, dbo.vw_ServiceInvoiceReport.ServiceInvoiceDate, dbo.vw_ServiceInvoiceReport.DeletedDate, dbo.vw_ServiceInvoiceReport.PONumber, dbo.vw_ServiceInvoiceReport.InwardsReceiptId, dbo.vw_ServiceInvoiceReport.OrderId, dbo.vw_ServiceInvoiceReport.SupplierId, dbo.vw_ServiceInvoiceReport.SupplierCode, dbo.vw_ServiceInvoiceReport.SupplierDescription, dbo.vw_ServiceInvoiceReport.ServiceInvoiceStatusId, dbo.vw_ServiceInvoiceReport.ServiceInvoiceStatusDescription, dbo.vw_ServiceInvoiceReport.ServiceInvoiceTemplateId, dbo.vw_ServiceInvoiceReport.ServiceInvoiceTemplateCode, dbo.vw_ServiceInvoiceReport.ServiceInvoiceTemplateDescription, dbo.vw_ServiceInvoiceReport.Exported, dbo.vw_ServiceInvoiceReport.ReportName, dbo.vw_ServiceInvoiceReport.GstApplicable, dbo.vw_ServiceInvoiceReport.CostRate, dbo.vw_ServiceInvoiceReport.CurrencyCode, dbo.vw_ServiceInvoiceReport.ExchangeRate, dbo.vw_ServiceInvoiceReport.[Total Default Currency], dbo.vw_ServiceInvoiceReport.ServiceInvoiceServiceTypeCode, dbo.vw_ServiceInvoiceReport.ServiceInvoiceServiceTypeDescription, dbo.vw_ServiceInvoiceReport.SupplierModule, dbo.vw_ServiceInvoiceReport.CustomerID, dbo.vw_ServiceInvoiceReport.CustomerCode, dbo.vw_ServiceInvoiceReport.CustomerDescription, dbo.vw_ServiceInvoiceReport.EstimatedArrivalDate, dbo.vw_ServiceInvoiceReport.SourceFacilityId, dbo.vw_ServiceInvoiceReport.SourceFacilityCode, dbo.vw_ServiceInvoiceReport.SourceFacilityDescription, dbo.vw_ServiceInvoiceReport.DespatchDate, dbo.vw_ServiceInvoiceReport.GLCode, dbo.vw_ServiceInvoiceReport.ReferenceNumber, dbo.vw_ServiceInvoiceReport.NumberOfDays, dbo.vw_ServiceInvoiceReport.InvoiceTypeId, dbo.vw_ServiceInvoiceReport.ServiceInvoiceTemplateComment, dbo.vw_ServiceInvoiceReport.InvoiceFooter FROM dbo.vw_ServiceInvoiceReport"
        ' This is built before the Try, so an exception from CreateWhereFromArrayList reaches the
        ' caller with its own type and stack trace instead of being rewrapped by the Catch below.
        Dim where_clause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    ' From here on, any failure, whether in the query or in the row loop, is rethrown as a plain
    ' Exception that carries only the message. Callers therefore cannot catch a DbException by
    ' type or read the original stack trace.
    Try

      Dim dt As DataTable
      ' The command is disposed when the Using block ends, but the DataTable it filled stays
      ' usable afterwards.
      Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, select_columns, where_clause, cols, sort)
        ' The DataTable's column names come from the SELECT list, so they use the view's spellings
        ' such as PONumber, CustomerID and Total Default Currency. That is why FieldNames, not
        ' member names, index this table.
        dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using

      ' Add Aliased Columns
      dt.Columns.Add("IsFreight", GetType(Boolean))
      ' Both computed columns are added after the fill, so they sit at ordinals 56 and 57, past
      ' the last ListAsDataTableColumnIndex value. They can be reached only by name.
      dt.Columns.Add("DailyChargeGrouping", GetType(String))

      ' An empty result still returns the table with both extra columns, just with no rows.
      For Each row As DataRow In dt.Rows
        ' The comparison is case-sensitive, so IsFreight is True only when NzStr returns exactly
        ' FREIGHT for the service type code.
        row("IsFreight") = (row.NzStr("ServiceInvoiceServiceTypeCode") = "FREIGHT")
        ' Freight lines group by their Description and all other lines by ReferenceNumber. For
        ' example, two freight lines described "Truck A" and "Truck B" fall into separate groups
        ' even if they share a reference number, while two non-freight lines with reference "R1"
        ' share one group whatever their descriptions.
        If CBool(row("IsFreight")) Then
          ' Values are copied as they are, so a DBNull in Description or ReferenceNumber leaves
          ' DailyChargeGrouping as DBNull.
          row("DailyChargeGrouping") = row("Description")
        Else
          ' ReferenceNumber is also column 51 of the result, so for these rows DailyChargeGrouping
          ' duplicates that cell. For freight rows it duplicates Description, which is column 3.
          row("DailyChargeGrouping") = row("ReferenceNumber")
        End If
      Next

      ' The table now has 58 columns, the 56 view columns followed by the two computed ones. It
      ' has one row per view row that passed the filter, because the loop neither drops nor merges
      ' rows.
      Return dt

    Catch ex As Exception
      ' throw the exception
      Throw New Exception(ex.Message)
    End Try
  End Function


#Region "Constructor"

  ''' <summary>
  ''' Every query made through this instance passes both values on, so keep the instance no longer
  ''' than the transaction it was given.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New()
    ' Stored as given, with no check for Nothing. The value is used only when a query method runs.
    mSysArgs = sysArgs
    ' Also stored as given. If it is Nothing, then Nothing is what CreateCommand and
    ' ExecuteDataTable receive on every call.
    mdbTransaction = transaction
  End Sub

#End Region

  ''' <summary>
  ''' Returns one summarised row per invoice, date, GL code and GST flag for the accounting export.
  ''' Its columns are aliased to the export's headings.
  ''' </summary>
  Function ListAsDataTableForXeroPPExport(ByVal filterArgs As IFilterArguments) As DataTable
    ' Left empty, as in ListAsDataTable, because select_columns already spells out every output
    ' column.
    Dim cols As String = String.Empty
    ' This starting value is replaced by the GROUP BY text below before it is used.
    Dim sort As String = ""

    ' Amounts are summed per group. *TaxRate is the group's GST as a percentage of its Nett: GST
    ' summing to 15.00 on Nett summing to 100.00 gives 15.00. A group whose GstApplicable is not 1
    ' gets 0.00. CONVERT style 3 turns the date into dd/mm/yy text, so *Date is a string, not a
    ' date. Description and the four tracking columns are fixed values, the same on every row.
    Dim select_columns As String = "SELECT  ServiceInvoiceId , ServiceInvoiceNumber AS [*Narration] , CONVERT(varchar, ServiceInvoiceDate, 3) AS [*Date] , 'PackrunInvoice' AS Description , GLCode AS [*AccountCode] , CASE WHEN GSTApplicable = 1 THEN SUM(GST) / SUM(Nett) * 100 ELSE 0.00 END AS [*TaxRate] , SUM(Nett) AS [*Amount] , '' AS TrackingName1 , '' AS TrackingOption1 , '' AS TrackingName2 , '' AS TrackingOption2 FROM vw_ServiceInvoiceReport "
    ' SQL applies WHERE before GROUP BY, so the filters choose which lines are summed, not which
    ' groups are kept. For example, a filter of Nett > 0 drops individual lines, and each group's
    ' *Amount then totals only the lines that remain.
    Dim where_clause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    ' The GROUP BY is passed in as the sort argument. Every non-aggregated select item has to
    ' appear here, including the identical CONVERT expression and GstApplicable, which the CASE
    ' reads. Leaving one out makes SQL Server reject the query. Each output row is one combination
    ' of invoice, date, GL code and GST flag, so an invoice whose lines post to two GL codes gives
    ' two rows.
    sort = " GROUP BY ServiceInvoiceId, ServiceInvoiceNumber, CONVERT(varchar, ServiceInvoiceDate, 3), GLCode, GstApplicable"

    ' The Catch for this Try rethrows with only the message. A SQL error in the grouped query,
    ' such as a select item left out of the GROUP BY, therefore reaches callers as a plain
    ' Exception.
    Try
      Dim dt As DataTable
      ' This is the same command path as ListAsDataTable. Only select_columns and sort differ, and
      ' no column is added to the result afterwards.
      Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, select_columns, where_clause, cols, sort)
        ' Columns come back under their aliases, asterisks included, so callers read *Narration,
        ' *Date, *AccountCode, *TaxRate and *Amount by those exact strings. ServiceInvoiceId keeps
        ' its own name.
        dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
      ' The table has 11 columns in select order, with ServiceInvoiceId first, and one row per
      ' group. FieldNames, ListAsDataTableColumnIndex and the computed columns of ListAsDataTable
      ' do not apply to it.
      Return dt
    Catch ex As Exception
      ' As in ListAsDataTable, only the message text survives into the new exception.
      Throw New Exception(ex.Message)
    End Try
  End Function

#Region "Filter Class"

  <DefaultMember("ServiceInvoiceId")> _
  Partial Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each getter passes GetFilterValue the column name and the type's zero value (0, "",
        ''' Date.MinValue or False). Each setter records the value together with the DbType for its
        ''' parameter and the comparison operator, which is "=" unless one is given.
        ''' </summary>
        <DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, "ServiceInvoiceId")> _
        Public Property ServiceInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter takes the same optional arithOperator but never uses it, so reading
                ' ServiceInvoiceId(">") or ServiceInvoiceId() asks GetFilterValue for the same
                ' column.
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceId", 0)
            End Get
            Set(ByVal Value As Integer)
                ' arithOperator is a parameter of the property, not of the value. A caller writes
                ' f.ServiceInvoiceId(">=") = 100 to record ServiceInvoiceId >= 100, while
                ' f.ServiceInvoiceId = 100 records the default equality.
                SetFilter(TABLE_NAME, "ServiceInvoiceId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the same ServiceInvoiceId column by a list of values. The property is
        ''' write-only, so a list once set cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property ServiceInvoiceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' The two trailing arguments both repeat the plural property name, and every list
                ' setter in this class follows that pattern with its own name, while the column
                ' argument stays singular. This setter and the single-value setter above both key
                ' on the ServiceInvoiceId column.
                SetFilter(TABLE_NAME, "ServiceInvoiceId", DbType.Int32, Value, arithOperator, "ServiceInvoiceIds", "ServiceInvoiceIds")
            End Set
        End Property


    ''' <summary>
    ''' The export method outputs this column as *Narration and groups by it alongside
    ''' ServiceInvoiceId, so a filter here selects whole export narrations.
    ''' </summary>
    Public Property ServiceInvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceNumber", "")
            End Get
            Set(ByVal Value As String)
                ' AnsiString sends the value as a non-Unicode parameter, which ADO.NET maps to
                ' varchar.
                SetFilter(TABLE_NAME, "ServiceInvoiceNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Quantity", CType(0, Decimal))
            End Get
            Set(ByVal Value As Decimal)
                ' DbType.Decimal is used for Quantity too, so a fractional filter value such as
                ' 2.5 reaches the parameter with its fraction intact.
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    ''' <summary>
    ''' Freight rows copy this column into DailyChargeGrouping, so a Description filter limits which
    ''' freight groups appear in the ListAsDataTable result.
    ''' </summary>
    Public Property Description(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Description", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "Description", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "ChargeRate", CType(0, Decimal))
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "ChargeRate", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    ''' <summary>
    ''' The export method sums Nett into *Amount and uses that sum as the divisor of the GST
    ''' percentage. A Nett filter therefore changes both figures for each group.
    ''' </summary>
    Public Property Nett(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Nett", CType(0, Decimal))
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Nett", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    ''' <summary>
    ''' A Gst filter drops whole lines, so those lines leave both the GST sum and the Nett sum of
    ''' their export group.
    ''' </summary>
    Public Property Gst(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Gst", CType(0, Decimal))
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Gst", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Total", CType(0, Decimal))
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Total", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    Public Property DebtorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "DebtorId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "DebtorId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a list of DebtorId values. Like the other list setters, it has no getter.
        ''' </summary>
        Public WriteOnly Property DebtorIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "DebtorId", DbType.Int32, Value, arithOperator, "DebtorIds", "DebtorIds")
            End Set
        End Property


    Public Property DebtorCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "DebtorCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "DebtorCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property DebtorDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "DebtorDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "DebtorDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property DebtorAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "DebtorAddress", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "DebtorAddress", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Reference", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "Reference", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property PaymentTermsCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PaymentTermsCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PaymentTermsCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property PaymentTermsText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "PaymentTermsText", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PaymentTermsText", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property ServiceInvoiceTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "ServiceInvoiceTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ServiceInvoiceTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "ServiceInvoiceTypeId", DbType.Int32, Value, arithOperator, "ServiceInvoiceTypeIds", "ServiceInvoiceTypeIds")
            End Set
        End Property


    Public Property ServiceInvoiceTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceTypeCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ServiceInvoiceTypeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property ServiceInvoiceTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceTypeDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ServiceInvoiceTypeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Comment", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "Comment", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The export method groups by this column converted to dd/mm/yy text. Lines on the same
        ''' calendar day therefore fall into one group even when their times of day differ.
        ''' </summary>
        Public Property ServiceInvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                ' DbType.DateTime also carries the time of day, so an "=" filter holding a date at
                ' midnight matches only values stored at that exact moment.
                SetFilter(TABLE_NAME, "ServiceInvoiceDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of the ServiceInvoiceDate range in one call.
        ''' </summary>
        Public Sub ServiceInvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both dates go to SetDateRange exactly as given. Nothing here swaps a reversed pair
            ' or trims the time of day, so a toDate entered as a plain date arrives with time
            ' 00:00.
            SetDateRange(TABLE_NAME, "ServiceInvoiceDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Neither query method adds a DeletedDate condition of its own. Rows are limited by this
        ''' column only through a filter recorded here or through the range setter below.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Works like ServiceInvoiceDateRangeSet but is keyed on DeletedDate.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


    Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The view column is PONumber, matching GetPropertysFieldName and
                ' FieldNames.PoNumber.
                Return GetFilterValue(TABLE_NAME, "PONumber", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, Value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property


    Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "OrderId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "OrderId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderId", DbType.Int32, Value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property


    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, Value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property


    Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property ServiceInvoiceStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceStatusId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "ServiceInvoiceStatusId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ServiceInvoiceStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "ServiceInvoiceStatusId", DbType.Int32, Value, arithOperator, "ServiceInvoiceStatusIds", "ServiceInvoiceStatusIds")
            End Set
        End Property


    Public Property ServiceInvoiceStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceStatusDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ServiceInvoiceStatusDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property ServiceInvoiceTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceTemplateId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "ServiceInvoiceTemplateId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ServiceInvoiceTemplateIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "ServiceInvoiceTemplateId", DbType.Int32, Value, arithOperator, "ServiceInvoiceTemplateIds", "ServiceInvoiceTemplateIds")
            End Set
        End Property


    Public Property ServiceInvoiceTemplateCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceTemplateCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ServiceInvoiceTemplateCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property ServiceInvoiceTemplateDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceTemplateDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ServiceInvoiceTemplateDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    ''' <summary>
    ''' The export query does not test this flag itself, so restricting the export to unexported
    ''' lines has to be done through this property.
    ''' </summary>
    Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' CType(0, Boolean) is False, the zero value passed for this Boolean filter.
                Return GetFilterValue(TABLE_NAME, "Exported", CType(0, Boolean))
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

    Public Property ReportName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ReportName", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ReportName", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    ''' <summary>
    ''' For example, setting GstApplicable to False narrows the export to lines whose flag is off.
    ''' Their groups all report a *TaxRate of 0.00 through the CASE's ELSE branch, because only
    ''' GstApplicable = 1 takes the GST branch.
    ''' </summary>
    Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "GstApplicable", CType(0, Boolean))
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "GstApplicable", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

    Public Property CostRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "CostRate", CType(0, Decimal))
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "CostRate", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    Public Property CurrencyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "CurrencyCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "CurrencyCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property ExchangeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "ExchangeRate", CType(0, Decimal))
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "ExchangeRate", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    Public Property TotalDefaultCurrency(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The column name includes spaces and has to match
                ' FieldNames.TotalDefaultCurrency.
                Return GetFilterValue(TABLE_NAME, "Total Default Currency", CType(0, Decimal))
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Total Default Currency", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

    ''' <summary>
    ''' ListAsDataTable derives IsFreight from this column after the query. A filter here such as
    ''' ServiceInvoiceServiceTypeCode = FREIGHT narrows the rows in SQL, where the database
    ''' collation decides what matches, not the case-sensitive VB comparison.
    ''' </summary>
    Public Property ServiceInvoiceServiceTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceServiceTypeCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ServiceInvoiceServiceTypeCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property ServiceInvoiceServiceTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceServiceTypeDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ServiceInvoiceServiceTypeDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property SupplierModule(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierModule", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SupplierModule", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The view column is CustomerID, with an uppercase D.
                Return GetFilterValue(TABLE_NAME, "CustomerID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' The list form filters the same CustomerID column.
                SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, Value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property


    Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "CustomerCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "CustomerCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "CustomerDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "CustomerDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "EstimatedArrivalDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Works like ServiceInvoiceDateRangeSet but is keyed on EstimatedArrivalDate.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub


    Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "SourceFacilityId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SourceFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, Value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
            End Set
        End Property


    Public Property SourceFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SourceFacilityCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SourceFacilityCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property SourceFacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "SourceFacilityDescription", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "SourceFacilityDescription", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "DespatchDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Works like ServiceInvoiceDateRangeSet but is keyed on DespatchDate.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub


    Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The view column is GLCode, in uppercase.
                Return GetFilterValue(TABLE_NAME, "GLCode", "")
            End Get
            Set(ByVal Value As String)
                ' GLCode is the export's *AccountCode and one of its grouping columns. An invoice
                ' filtered down to one GL code therefore gives at most one export row per date and
                ' GST flag.
                SetFilter(TABLE_NAME, "GLCode", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    ''' <summary>
    ''' Non-freight rows copy this column into DailyChargeGrouping, so filtering on it chooses which
    ''' of their groups appear.
    ''' </summary>
    Public Property ReferenceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ReferenceNumber", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ReferenceNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property NumberOfDays(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "NumberOfDays", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "NumberOfDays", DbType.Int32, Value, arithOperator)
            End Set
        End Property

    Public Property InvoiceTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "InvoiceTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "InvoiceTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property InvoiceTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                SetFilter(TABLE_NAME, "InvoiceTypeId", DbType.Int32, Value, arithOperator, "InvoiceTypeIds", "InvoiceTypeIds")
            End Set
        End Property


    Public Property ServiceInvoiceTemplateComment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "ServiceInvoiceTemplateComment", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "ServiceInvoiceTemplateComment", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    Public Property InvoiceFooter(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "InvoiceFooter", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "InvoiceFooter", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

    End Class

#End Region

    ''' <summary>
    ''' These are the view's column names, not the member names. They differ from the member names
    ''' in the same four places as GetPropertysFieldName, so index the returned table with these
    ''' constants.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Each value equals the column name produced by the ListAsDataTable SELECT, so
        ''' row(FieldNames.X) finds the column that ExecuteDataTable created.
        ''' </summary>
        Public Const ServiceInvoiceId As String = "ServiceInvoiceId"
        Public Const ServiceInvoiceNumber As String = "ServiceInvoiceNumber"
        Public Const Quantity As String = "Quantity"
        Public Const Description As String = "Description"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const Nett As String = "Nett"
        Public Const Gst As String = "Gst"
        Public Const Total As String = "Total"
        Public Const DebtorId As String = "DebtorId"
        Public Const DebtorCode As String = "DebtorCode"
        Public Const DebtorDescription As String = "DebtorDescription"
        Public Const DebtorAddress As String = "DebtorAddress"
        Public Const Reference As String = "Reference"
        Public Const PaymentTermsCode As String = "PaymentTermsCode"
        Public Const PaymentTermsText As String = "PaymentTermsText"
        Public Const ServiceInvoiceTypeId As String = "ServiceInvoiceTypeId"
        Public Const ServiceInvoiceTypeCode As String = "ServiceInvoiceTypeCode"
        Public Const ServiceInvoiceTypeDescription As String = "ServiceInvoiceTypeDescription"
        Public Const Comment As String = "Comment"
        Public Const ServiceInvoiceDate As String = "ServiceInvoiceDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const PoNumber As String = "PONumber"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const OrderId As String = "OrderId"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const ServiceInvoiceStatusId As String = "ServiceInvoiceStatusId"
        Public Const ServiceInvoiceStatusDescription As String = "ServiceInvoiceStatusDescription"
        Public Const ServiceInvoiceTemplateId As String = "ServiceInvoiceTemplateId"
        Public Const ServiceInvoiceTemplateCode As String = "ServiceInvoiceTemplateCode"
        Public Const ServiceInvoiceTemplateDescription As String = "ServiceInvoiceTemplateDescription"
        Public Const Exported As String = "Exported"
        Public Const ReportName As String = "ReportName"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const CostRate As String = "CostRate"
        Public Const CurrencyCode As String = "CurrencyCode"
        Public Const ExchangeRate As String = "ExchangeRate"
        ''' <summary>
        ''' The constant keeps the spaces of the view column name.
        ''' </summary>
        Public Const TotalDefaultCurrency As String = "Total Default Currency"
        Public Const ServiceInvoiceServiceTypeCode As String = "ServiceInvoiceServiceTypeCode"
        Public Const ServiceInvoiceServiceTypeDescription As String = "ServiceInvoiceServiceTypeDescription"

    Public Const SupplierModule As String = "SupplierModule"
    ''' <summary>
    ''' A DataRow lookup by name tries an exact match first and then a case-insensitive one.
    ''' row("CustomerId") would therefore also find this column, provided no other column differs
    ''' from it only in case.
    ''' </summary>
    Public Const CustomerId As String = "CustomerID"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const SourceFacilityCode As String = "SourceFacilityCode"
        Public Const SourceFacilityDescription As String = "SourceFacilityDescription"
        Public Const DespatchDate As String = "DespatchDate"
        ''' <summary>
        ''' GLCode, not GlCode, as in GetPropertysFieldName. The export query aliases this same
        ''' column as *AccountCode.
        ''' </summary>
        Public Const GlCode As String = "GLCode"
        Public Const ReferenceNumber As String = "ReferenceNumber"
        Public Const NumberOfDays As String = "NumberOfDays"
        Public Const InvoiceTypeId As String = "InvoiceTypeId"
        Public Const ServiceInvoiceTemplateComment As String = "ServiceInvoiceTemplateComment"
        Public Const InvoiceFooter As String = "InvoiceFooter"

        ''' <summary>
        ''' Lists the same 56 columns in the same order as the ListAsDataTable SELECT and ToArray,
        ''' without the table prefix on each name and without the two computed columns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ServiceInvoiceId, ServiceInvoiceNumber, Quantity, Description, ChargeRate, Nett, Gst, Total, DebtorId, DebtorCode, DebtorDescription, DebtorAddress, Reference, PaymentTermsCode, PaymentTermsText, ServiceInvoiceTypeId, ServiceInvoiceTypeCode, ServiceInvoiceTypeDescription, Comment, ServiceInvoiceDate, DeletedDate, PONumber, InwardsReceiptId, OrderId, SupplierId, SupplierCode, SupplierDescription, ServiceInvoiceStatusId, ServiceInvoiceStatusDescription, ServiceInvoiceTemplateId, ServiceInvoiceTemplateCode, ServiceInvoiceTemplateDescription, Exported, ReportName, GstApplicable, CostRate, CurrencyCode, ExchangeRate, Total Default Currency, ServiceInvoiceServiceTypeCode, ServiceInvoiceServiceTypeDescription, SupplierModule, CustomerID, CustomerCode, CustomerDescription, EstimatedArrivalDate, SourceFacilityId, SourceFacilityCode, SourceFacilityDescription, DespatchDate, GLCode, ReferenceNumber, NumberOfDays, InvoiceTypeId, ServiceInvoiceTemplateComment, InvoiceFooter FROM dbo.vw_ServiceInvoiceReport"

    ''' <summary>
    ''' Returns the 56 column names in the same order as ListAsDataTableColumnIndex, so position i
    ''' here names column i of the ListAsDataTable result. IsFreight and DailyChargeGrouping are not
    ''' included.
    ''' </summary>
    Public Shared Function ToArray() As String()
            ' A new array is built on every call, so a caller can change its copy without
            ' affecting other callers. SupplierModule is written fully qualified while the others
            ' are bare, and both forms refer to the constants of this class.
            Return New String() {ServiceInvoiceId, ServiceInvoiceNumber, Quantity, Description, ChargeRate, Nett, Gst, Total, DebtorId, DebtorCode, DebtorDescription, DebtorAddress, Reference, PaymentTermsCode, PaymentTermsText, ServiceInvoiceTypeId, ServiceInvoiceTypeCode, ServiceInvoiceTypeDescription, Comment, ServiceInvoiceDate, DeletedDate, PoNumber, InwardsReceiptId, OrderId, SupplierId, SupplierCode, SupplierDescription, ServiceInvoiceStatusId, ServiceInvoiceStatusDescription, ServiceInvoiceTemplateId, ServiceInvoiceTemplateCode, ServiceInvoiceTemplateDescription, Exported, ReportName, GstApplicable, CostRate, CurrencyCode, ExchangeRate, TotalDefaultCurrency, ServiceInvoiceServiceTypeCode, ServiceInvoiceServiceTypeDescription, vw_ServiceInvoiceReport.FieldNames.SupplierModule, CustomerId, CustomerCode, CustomerDescription, EstimatedArrivalDate, SourceFacilityId, SourceFacilityCode, SourceFacilityDescription, DespatchDate, GlCode, ReferenceNumber, NumberOfDays, InvoiceTypeId, ServiceInvoiceTemplateComment, InvoiceFooter}
        End Function

    End Class

    ''' <summary>
    ''' These are ordinals into the table returned by ListAsDataTable. They hold only while the
    ''' SELECT there keeps this column order. 55 is the last view column, and the two computed
    ''' columns follow at 56 and 57.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' The values are explicit, so moving a member within the Enum keeps its number. What has
        ''' to hold is that each number equals its column's position in the ListAsDataTable SELECT.
        ''' </summary>
        ServiceInvoiceId = 0
        ServiceInvoiceNumber = 1
        Quantity = 2
        Description = 3
        ChargeRate = 4
        Nett = 5
        Gst = 6
        Total = 7
        DebtorId = 8
        DebtorCode = 9
        DebtorDescription = 10
        DebtorAddress = 11
        Reference = 12
        PaymentTermsCode = 13
        PaymentTermsText = 14
        ServiceInvoiceTypeId = 15
        ServiceInvoiceTypeCode = 16
        ServiceInvoiceTypeDescription = 17
        Comment = 18
        ServiceInvoiceDate = 19
        DeletedDate = 20
        ''' <summary>
        ''' PoNumber = 21 reads the PONumber column, so
        ''' row(CInt(ListAsDataTableColumnIndex.PoNumber)) and row(FieldNames.PoNumber) return the
        ''' same cell.
        ''' </summary>
        PoNumber = 21
        InwardsReceiptId = 22
        OrderId = 23
        SupplierId = 24
        SupplierCode = 25
        SupplierDescription = 26
        ServiceInvoiceStatusId = 27
        ServiceInvoiceStatusDescription = 28
        ServiceInvoiceTemplateId = 29
        ServiceInvoiceTemplateCode = 30
        ServiceInvoiceTemplateDescription = 31
        Exported = 32
        ReportName = 33
        GstApplicable = 34
        CostRate = 35
        CurrencyCode = 36
        ExchangeRate = 37
        ''' <summary>
        ''' Ordinal 38 reaches Total Default Currency without spelling out its spaced name.
        ''' </summary>
        TotalDefaultCurrency = 38
        ServiceInvoiceServiceTypeCode = 39
        ServiceInvoiceServiceTypeDescription = 40
        SupplierModule = 41
        CustomerId = 42
        CustomerCode = 43
        CustomerDescription = 44
        EstimatedArrivalDate = 45
        SourceFacilityId = 46
        SourceFacilityCode = 47
        SourceFacilityDescription = 48
        DespatchDate = 49
        GlCode = 50
        ''' <summary>
        ''' ReferenceNumber at 51 and Description at 3 are the two cells that ListAsDataTable copies
        ''' into DailyChargeGrouping.
        ''' </summary>
        ReferenceNumber = 51
        NumberOfDays = 52
        InvoiceTypeId = 53
        ServiceInvoiceTemplateComment = 54
        ''' <summary>
        ''' InvoiceFooter is the last view column. Appending a column to the SELECT would give it
        ''' ordinal 56 and move IsFreight and DailyChargeGrouping to 57 and 58, which only access by
        ''' name would survive.
        ''' </summary>
        InvoiceFooter = 55
    End Enum

End Class
