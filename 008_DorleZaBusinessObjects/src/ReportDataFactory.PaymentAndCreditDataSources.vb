' Builds the data sources behind a set of payment, credit, packing and invoice reports by querying
' database views and returning ADO.NET tables or data sets. Most reports come as a pair: a
' ByColumn function that lists the distinct values of one view column, and a DataSource function
' that turns a criteria object into a WHERE clause and runs a command through the shared Data
' helpers. Each two-argument overload forwards to the transaction overload with Nothing. The
' invoice-style functions first run a header query and then, unless only a summary is wanted, run
' detail queries restricted to the same header rows. Those detail tables are moved into the header
' table's DataSet.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Torvovia.Core.Data
Imports FRESH.BusinessObjects
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports System.Data.SqlClient

Partial Public Class ReportDataFactory
      Implements IReportDataFactory

#Region "Report : Rice Remittance Report"

      ''' <summary>
      ''' Returns one row per distinct value of the named column in
      ''' vw_PaymentPricingBinAdvanceInvoices, sorted ascending. Grouping on the single selected
      ''' column drops duplicates, so a view with values A, B, A yields two rows, A and B. All NULLs
      ''' fall into one group.
      ''' </summary>
      Public Shared Function GetRiceRemittanceAdviceDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.Yes) As DataTable
          ' Doubles any closing bracket so the name stays inside the bracket-delimited identifier.
          ' For example, a]b becomes [a]]b] in the SQL text.
          Dim quotedColumn As String = Replace(columnName, "]", "]]")
          Dim sql As String = "SELECT [" + quotedColumn + "] FROM vw_PaymentPricingBinAdvanceInvoices GROUP BY [" + quotedColumn + "] ORDER BY [" + quotedColumn + "]"

          ' The raw text runs through the provider with no parameters and no transaction, so it
          ' does not see uncommitted work from a caller's transaction.
          Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
          ' The result column is looked up by the original, unescaped name, because the server
          ' labels the column with the identifier itself rather than its escaped spelling.
          Dim dataType As String = dt.Columns(columnName).DataType.Name
          ' Only string columns get the extra item from AddItemToDataTable. Numeric or date
          ' columns come back holding only their distinct values, whatever addItem says.
          If dataType = "String" Then
              Data.AddItemToDataTable(dt, addItem)
          End If


          Return dt

      End Function
      ''' <summary>
      ''' Convenience overload that runs without a transaction by passing Nothing to the overload
      ''' below.
      ''' </summary>
      Public Shared Function GetRiceRemittanceAdviceDataSource(ByVal sysArgs As ISystemArguments, ByVal args As RiceRemittanceAdviceCriteriaArguments) As DataTable
          Return GetRiceRemittanceAdviceDataSource(sysArgs, Nothing, args)
      End Function
      ''' <summary>
      ''' Builds a WHERE clause from the criteria and returns every column of the view for the
      ''' matching rows. The same args object goes to both CreateWhereFromArrayList and
      ''' CreateCommand, so the clause text and the command are built from one criteria source.
      ''' </summary>
      Public Shared Function GetRiceRemittanceAdviceDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As RiceRemittanceAdviceCriteriaArguments) As DataTable

          Dim selectCriteria As String = "SELECT  *  FROM dbo.vw_PaymentPricingBinAdvanceInvoices"

          Dim groupByCriteria As String = ""
          Dim orderByCriteria As String = ""
          ' The WHERE text is derived from args, so the filtering depends entirely on what the
          ' criteria object holds.
          Dim whereCriteria As String = Data.CreateWhereFromArrayList(args)

          Dim dt As DataTable
          ' The Using block disposes the command once the table is filled. The returned DataTable
          ' stays usable after disposal because it holds its own rows.
          Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectCriteria, whereCriteria, groupByCriteria, orderByCriteria)
              dt = Data.ExecuteDataTable(sysArgs, transaction, cmd)

          End Using

          Return dt

      End Function
#End Region

#Region "Report : Payment Account Summary"

      ''' <summary>
      ''' Distinct-value list for vw_PaymentAccountSummary. The escaping, grouping and string-only
      ''' extra item work as in the rice remittance version.
      ''' </summary>
      Public Shared Function GetPaymentAccountSummaryDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.Yes) As DataTable
          Dim quotedColumn As String = Replace(columnName, "]", "]]")
          Dim sql As String = "SELECT [" + quotedColumn + "] FROM vw_PaymentAccountSummary GROUP BY [" + quotedColumn + "] ORDER BY [" + quotedColumn + "]"

          Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
          Dim dataType As String = dt.Columns(columnName).DataType.Name
          If dataType = "String" Then
              Data.AddItemToDataTable(dt, addItem)
          End If


          Return dt

      End Function
      ''' <summary>
      ''' Forwards with a Nothing transaction.
      ''' </summary>
      Public Shared Function GetPaymentAccountSummaryDataSource(ByVal sysArgs As ISystemArguments, ByVal args As PaymentAccountSummaryCriteriaArguments) As DataTable
          Return GetPaymentAccountSummaryDataSource(sysArgs, Nothing, args)
      End Function
      ''' <summary>
      ''' Returns the payment account summary rows that match the criteria.
      ''' </summary>
      Public Shared Function GetPaymentAccountSummaryDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As PaymentAccountSummaryCriteriaArguments) As DataTable

          ' An explicit column list, unlike the SELECT * reports, fixes the column set and order
          ' even if the view gains columns. A renamed view column makes this query fail at run
          ' time.
          Dim selectCriteria As String = "SELECT SupplierCode, SupplierDescription, PlantingCode, VarietyCode, VarietyDescription, SubVarietyCode, SubVarietyDescription, SeasonCode, " & _
          "PaymentAccountCode, PaymentAccountDescription, PackTypeCode, PackTypeDescription, GradeCode, GradeDescription, ProductSizeCode, ProductSizeDescription, " & _
          "HandlingUnitCode, HandlingUnitDescription, BrandCode, BrandDescription, ProductVarietyId, ProductVarietyCode, ProductVarietyDescription, ProduceCode, ProduceDescription, " & _
          "ProductWeight, ReceivedTce, ReceivedWeight, InwardsReceiptNumber, ReceiptedDate, SoldTce, SoldUnits, UnitPrice, PerCWT, GrossSales, SalesTotal, SalesActual, " & _
          "PaidToDate, PaymentDue FROM dbo.vw_PaymentAccountSummary"

          Dim groupByCriteria As String = ""
          Dim orderByCriteria As String = ""
          Dim whereCriteria As String = Data.CreateWhereFromArrayList(args)

          Dim dt As DataTable
          Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectCriteria, whereCriteria, groupByCriteria, orderByCriteria)
              dt = Data.ExecuteDataTable(sysArgs, transaction, cmd)

          End Using

          Return dt

      End Function
#End Region

#Region "Report : Debit Summary Report"

      ''' <summary>
      ''' Distinct-value list for vw_DebitSummaryReport, returned sorted, with the extra item added
      ''' only for string columns.
      ''' </summary>
      Public Shared Function GetDebitSummaryReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.Yes) As DataTable
          Dim quotedColumn As String = Replace(columnName, "]", "]]")
          Dim sql As String = "SELECT [" + quotedColumn + "] FROM vw_DebitSummaryReport GROUP BY [" + quotedColumn + "] ORDER BY [" + quotedColumn + "]"

          Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
          Dim dataType As String = dt.Columns(columnName).DataType.Name
          If dataType = "String" Then
              Data.AddItemToDataTable(dt, addItem)
          End If


          Return dt

      End Function
      ''' <summary>
      ''' Forwards to the transaction overload of GetDebitSummaryReportDataSource with Nothing as
      ''' the transaction.
      ''' </summary>
      Public Shared Function GetDebitSummaryReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As DebitSummaryReportCriteriaArguments) As DataTable
          Return GetDebitSummaryReportDataSource(sysArgs, Nothing, args)
      End Function

#End Region

#Region "Report: Packing Downtime"

      ''' <summary>
      ''' Distinct-value list for vw_PackrunDowntimePivot. A column name such as Packrun Type works
      ''' here because it is always wrapped in brackets.
      ''' </summary>
      Public Shared Function GetPackingDowntimeDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.Yes) As DataTable
          Dim quotedColumn As String = Replace(columnName, "]", "]]")
          Dim sql As String = "SELECT [" + quotedColumn + "] FROM vw_PackrunDowntimePivot GROUP BY [" + quotedColumn + "] ORDER BY [" + quotedColumn + "]"

          Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
          Dim dataType As String = dt.Columns(columnName).DataType.Name
          If dataType = "String" Then
              Data.AddItemToDataTable(dt, addItem)
          End If


          Return dt

      End Function
      ''' <summary>
      ''' Forwards with a Nothing transaction.
      ''' </summary>
      Public Shared Function GetPackingDowntimeDataSource(ByVal sysArgs As ISystemArguments, ByVal args As PackingDowntimeCriteriaArguments) As DataTable
          Return GetPackingDowntimeDataSource(sysArgs, Nothing, args)
      End Function
      ''' <summary>
      ''' Returns downtime rows from the pivot view that match the criteria.
      ''' </summary>
      Public Shared Function GetPackingDowntimeDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As PackingDowntimeCriteriaArguments) As DataTable

          ' [Packrun Type] needs brackets because the name contains a space. The other names are
          ' plain identifiers.
          Dim selectCriteria As String = "SELECT PackrunCode, [Packrun Type], FacilityCode, FacilityDescription, DowntimeReasonCode, DowntimeReasonDescription, SupplierCode, SupplierDescription, SupplierModuleCode, SupplierModuleDescription, PlantingCode, StartDateTime, EndDateTime, Duration, Comments FROM dbo.vw_PackrunDowntimePivot"


          Dim groupByCriteria As String = ""
          Dim orderByCriteria As String = ""
          Dim whereCriteria As String = Data.CreateWhereFromArrayList(args)

          Dim dt As DataTable
          Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectCriteria, whereCriteria, groupByCriteria, orderByCriteria)
              dt = Data.ExecuteDataTable(sysArgs, transaction, cmd)

          End Using

          Return dt

      End Function

#End Region

#Region " Report : Credit Limit Report"

      ''' <summary>
      ''' Distinct-value list for vw_CreditLimitReport.
      ''' </summary>
      Public Shared Function GetCreditLimitReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.Yes) As DataTable
          Dim quotedColumn As String = Replace(columnName, "]", "]]")
          Dim sql As String = "SELECT [" + quotedColumn + "] FROM vw_CreditLimitReport GROUP BY [" + quotedColumn + "] ORDER BY [" + quotedColumn + "]"

          Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
          Dim dataType As String = dt.Columns(columnName).DataType.Name
          If dataType = "String" Then
              Data.AddItemToDataTable(dt, addItem)
          End If


          Return dt

      End Function
      ''' <summary>
      ''' Forwards with a Nothing transaction.
      ''' </summary>
      Public Shared Function GetCreditLimitReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As CreditLimitReportCriteriaArguments) As DataTable
          Return GetCreditLimitReportDataSource(sysArgs, Nothing, args)
      End Function
      ''' <summary>
      ''' Returns the credit limit rows that match the criteria, including the limit, current
      ''' amount, warning percentage and date range columns.
      ''' </summary>
      Public Shared Function GetCreditLimitReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As CreditLimitReportCriteriaArguments) As DataTable

          Dim selectCriteria As String = "SELECT CustomerCode, CustomerDescription, CustomerGroupCode, CustomerGroupDescription, EntityCode, EntityName, CurrencyCode, " & _
          "CurrencyDescription, CreditLimitAmount, CurrentCreditAmount, WarningLevelPercentage, FromDate, ToDate FROM dbo.vw_CreditLimitReport"

          Dim groupByCriteria As String = ""
          Dim orderByCriteria As String = ""
          Dim whereCriteria As String = Data.CreateWhereFromArrayList(args)

          Dim dt As DataTable
          Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectCriteria, whereCriteria, groupByCriteria, orderByCriteria)
              dt = Data.ExecuteDataTable(sysArgs, transaction, cmd)

          End Using

          Return dt

      End Function
#End Region
#Region " Report : Instore Product Summary Pivot"

      ''' <summary>
      ''' Distinct-value list for vw_InstoreProductSummaryPivot.
      ''' </summary>
      Public Shared Function GetInstoreProductSummaryPivotDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.Yes) As DataTable
          Dim quotedColumn As String = Replace(columnName, "]", "]]")
          Dim sql As String = "SELECT [" + quotedColumn + "] FROM vw_InstoreProductSummaryPivot GROUP BY [" + quotedColumn + "] ORDER BY [" + quotedColumn + "]"

          Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
          Dim dataType As String = dt.Columns(columnName).DataType.Name
          If dataType = "String" Then
              Data.AddItemToDataTable(dt, addItem)
          End If


          Return dt

      End Function
      ''' <summary>
      ''' Forwards with a Nothing transaction.
      ''' </summary>
      Public Shared Function GetInstoreProductSummaryPivotDataSource(ByVal sysArgs As ISystemArguments, ByVal args As InstoreProductSummaryPivotCriteriaArguments) As DataTable
          Return GetInstoreProductSummaryPivotDataSource(sysArgs, Nothing, args)
      End Function
      Public Shared Function GetInstoreProductSummaryPivotDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As InstoreProductSummaryPivotCriteriaArguments) As DataTable


          ' SELECT * returns whatever columns the pivot view currently exposes, so the table's
          ' shape follows the view.
          Dim selectCriteria As String = "SELECT * FROM dbo.vw_InstoreProductSummaryPivot"

          Dim groupByCriteria As String = ""
          Dim orderByCriteria As String = ""
          Dim whereCriteria As String = Data.CreateWhereFromArrayList(args)

          Dim dt As DataTable
          Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectCriteria, whereCriteria, groupByCriteria, orderByCriteria)
              dt = Data.ExecuteDataTable(sysArgs, transaction, cmd)

          End Using

          Return dt

      End Function
#End Region
#Region " Report : Customer Credit Debit Pallet Report"

      ''' <summary>
      ''' Distinct-value list for vw_CreditDebitPalletReport.
      ''' </summary>
      Public Shared Function GetCreditDebitPalletReportDataSourceByColumn(ByVal sysArgs As ISystemArguments, ByVal columnName As String, Optional ByVal addItem As addItemIndex = addItemIndex.Yes) As DataTable
          Dim quotedColumn As String = Replace(columnName, "]", "]]")
          Dim sql As String = "SELECT [" + quotedColumn + "] FROM vw_CreditDebitPalletReport GROUP BY [" + quotedColumn + "] ORDER BY [" + quotedColumn + "]"

          Dim dt As DataTable = sysArgs.DalvaVanProvider.ExecuteDataTable(sql, Nothing, "", "")
          Dim dataType As String = dt.Columns(columnName).DataType.Name
          If dataType = "String" Then
              Data.AddItemToDataTable(dt, addItem)
          End If


          Return dt

      End Function
      ''' <summary>
      ''' Forwards with a Nothing transaction.
      ''' </summary>
      Public Shared Function GetCreditDebitPalletReportDataSource(ByVal sysArgs As ISystemArguments, ByVal args As CreditDebitPalletReportCriteriaArguments) As DataTable
          Return GetCreditDebitPalletReportDataSource(sysArgs, Nothing, args)
      End Function
      ''' <summary>
      ''' Returns the credit and debit pallet rows that match the criteria.
      ''' </summary>
      Public Shared Function GetCreditDebitPalletReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As CreditDebitPalletReportCriteriaArguments) As DataTable


          Dim selectCriteria As String = "SELECT CreditDebitRef, CreditDebitDate, CreditDebitType, PalletNumber, VarietyCode, VarietyDescription, ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, ProductCode, ProductDescription, HandlingUnitCode, HandlingUnitDescription, Rate, Quantity, CustomerCode, CustomerDescription, DespatchRef, DespatchDate, OrderNumber, PONumber, OrderDate, Total FROM dbo.vw_CreditDebitPalletReport"

          Dim groupByCriteria As String = ""
          Dim orderByCriteria As String = ""
          Dim whereCriteria As String = Data.CreateWhereFromArrayList(args)

          Dim dt As DataTable
          Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectCriteria, whereCriteria, groupByCriteria, orderByCriteria)
              dt = Data.ExecuteDataTable(sysArgs, transaction, cmd)

          End Using

          Return dt

      End Function

#End Region

      ''' <summary>
      ''' Assembles the data set for the supplier payment advice. Table 0 holds the invoice header
      ''' rows. When SummaryOnly is false, tables 1 to 3 hold inwards bins, packed product and
      ''' deductions, each limited to the headers selected by the same criteria.
      ''' </summary>
      Public Shared Function GetSupplierPaymentAdviceDataSourceAsDataSet(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As SupplierPaymentAdviceCriteriaArguments) As DataSet
          Dim whereCriteria As String = Data.CreateWhereFromArrayList(args)
          Dim cmd As DbCommand

          Dim dt1 As DataTable
          ' The header query is ordered by supplier description and then supplier module code.
          Using cmd2 As DbCommand = Data.CreateCommand(sysArgs, transaction, args, "SELECT * FROM vw_InvoiceReport", whereCriteria, " order by SupplierDescription,SupplierModuleCode", String.Empty)
              dt1 = Data.ExecuteDataTable(sysArgs, transaction, cmd2)
          End Using
          ' The header table is reached through dt1.DataSet, so ExecuteDataTable's table must
          ' belong to a DataSet. Renaming it gives it a fixed name for anything that looks tables
          ' up by name.
          dt1.DataSet.Tables(0).TableName = "vw_InvoiceReport"

          ' With SummaryOnly set, the returned DataSet holds only the header table.
          If Not args.SummaryOnly Then
              Dim whereInvoices As String
              ' The header WHERE clause is reused inside an IN subquery, so bins are kept only for
              ' packruns that appear in the filtered header rows.
              whereInvoices = String.Format("  where PackrunId in (SELECT PackrunId FROM vw_InvoiceReport {0})", whereCriteria)
              ' args.FilterParameters is passed so the parameters referenced in the reused
              ' whereCriteria can be supplied with this command too.
              cmd = Data.CreateCommand(sysArgs, transaction, args.FilterParameters, "select * from vw_InwardsBinsforInvoice", whereInvoices, " Order By PackrunID,ProductDescription")
              Dim dt2 As DataTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
              ' This command is not in a Using block, so it is disposed explicitly after its table
              ' is filled.
              cmd.Dispose()
              ' An ADO.NET DataTable can belong to only one DataSet. The table has to leave the
              ' DataSet it was filled into before Tables.Add accepts it, or the add throws.
              dt2.DataSet.Tables.Remove(dt2)
              dt1.DataSet.Tables.Add(dt2)
              ' Renaming by index relies on the add order: bins go to index 1, packed product to 2
              ' and deductions to 3.
              dt1.DataSet.Tables(1).TableName = "vw_InwardsBinsforInvoice"

              ' Packed product and deductions are keyed by GrowerPaymentId rather than PackrunId,
              ' taking the payment ids from the same filtered header rows.
              whereInvoices = String.Format("  where GrowerPaymentId in (SELECT GrowerPaymentId FROM vw_InvoiceReport {0})", whereCriteria)
              cmd = Data.CreateCommand(sysArgs, transaction, args.FilterParameters, "select * from [vw_PackedProductforInvoiceReport]", whereInvoices, " Order By GrowerPaymentId,PaymentMethodDescription,ProductDescription")

              Dim dt3 As DataTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
              cmd.Dispose()
              dt3.DataSet.Tables.Remove(dt3)
              dt1.DataSet.Tables.Add(dt3)
              dt1.DataSet.Tables(2).TableName = "vw_PackedProductforInvoiceReport"

              whereInvoices = String.Format("  where GrowerPaymentId in (SELECT GrowerPaymentId FROM Vw_InvoiceReport {0})", whereCriteria)
              cmd = Data.CreateCommand(sysArgs, transaction, args.FilterParameters, "select * from [vw_GrowerPaymentDeductions]", whereInvoices, " Order By GrowerPaymentId,DeductionTypeDescription")

              Dim dt4 As DataTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
              cmd.Dispose()
              dt4.DataSet.Tables.Remove(dt4)
              dt1.DataSet.Tables.Add(dt4)
              dt1.DataSet.Tables(3).TableName = "vw_GrowerPaymentDeductions"

          End If
          ' Returns the header table's DataSet, which after the detail steps holds all four
          ' tables.
          Return dt1.DataSet
      End Function

      ''' <summary>
      ''' Builds the same four-table invoice data set as the supplier payment advice, driven by
      ''' InvoiceReportCriteriaArguments and its SummaryOnly flag.
      ''' </summary>
      Public Shared Function GetInvoiceReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As InvoiceReportCriteriaArguments) As DataSet
          Dim selectCriteria As String = "SELECT * FROM vw_InvoiceReport"
          Dim orderByCriteria As String = " order by SupplierDescription,SupplierModuleCode"
          Dim groupByCriteria As String = ""

          Dim whereCriteria As String = Data.CreateWhereFromArrayList(args)
          Dim cmd As DbCommand

          Dim dt1 As DataTable
          Using cmd2 As DbCommand = Data.CreateCommand(sysArgs, transaction, args, selectCriteria, whereCriteria, orderByCriteria, groupByCriteria)
              dt1 = Data.ExecuteDataTable(sysArgs, transaction, cmd2)
          End Using
          dt1.DataSet.Tables(0).TableName = "vw_InvoiceReport"

          ' The detail queries repeat the IN-subquery pattern, so the detail rows are limited to
          ' the invoices the header query selected.
          If Not args.SummaryOnly Then
              Dim whereInvoices As String
              whereInvoices = String.Format("  where PackrunId in (SELECT PackrunId FROM vw_InvoiceReport {0})", whereCriteria)
              cmd = Data.CreateCommand(sysArgs, transaction, args.FilterParameters, "select * from vw_InwardsBinsforInvoice", whereInvoices, " Order By PackrunID,ProductDescription")
              Dim dt2 As DataTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
              cmd.Dispose()
              ' The table is detached from its original DataSet before it is added to the header's
              ' DataSet.
              dt2.DataSet.Tables.Remove(dt2)
              dt1.DataSet.Tables.Add(dt2)
              dt1.DataSet.Tables(1).TableName = "vw_InwardsBinsforInvoice"

              whereInvoices = String.Format("  where GrowerPaymentId in (SELECT GrowerPaymentId FROM vw_InvoiceReport {0})", whereCriteria)
              cmd = Data.CreateCommand(sysArgs, transaction, args.FilterParameters, "select * from [vw_PackedProductforInvoiceReport]", whereInvoices, " Order By GrowerPaymentId,PaymentMethodDescription,ProductDescription")

              Dim dt3 As DataTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
              cmd.Dispose()
              dt3.DataSet.Tables.Remove(dt3)
              dt1.DataSet.Tables.Add(dt3)
              dt1.DataSet.Tables(2).TableName = "vw_PackedProductforInvoiceReport"

              whereInvoices = String.Format("  where GrowerPaymentId in (SELECT GrowerPaymentId FROM Vw_InvoiceReport {0})", whereCriteria)
              cmd = Data.CreateCommand(sysArgs, transaction, args.FilterParameters, "select * from [vw_GrowerPaymentDeductions]", whereInvoices, " Order By GrowerPaymentId,DeductionTypeDescription")

              Dim dt4 As DataTable = Data.ExecuteDataTable(sysArgs, transaction, cmd)
              cmd.Dispose()
              dt4.DataSet.Tables.Remove(dt4)
              dt1.DataSet.Tables.Add(dt4)
              dt1.DataSet.Tables(3).TableName = "vw_GrowerPaymentDeductions"

          End If
          Return dt1.DataSet
      End Function
      ''' <summary>
      ''' Builds its filters from the receipt criteria itself rather than from a prepared list. Each
      ''' unset criterion adds nothing, so with every criterion unset the filter list stays empty.
      ''' </summary>
      Public Shared Function GetReceiptReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As ReceiptReportCriteriaArguments) As DataTable
          Dim selectCriteria As String
          Dim filterParameters As New List(Of IFilterParameter)

          With args
              ' An InwardsReceiptId of zero means no receipt filter.
              If .InwardsReceiptId <> 0 Then
                  filterParameters.Add(New FilterParameter("InwardsReceiptId", DbType.Int32, .InwardsReceiptId))
              End If
              ' EmptyDateValue marks an unset bound. Either bound can be used alone, giving an
              ' open-ended range.
              If .FromReceieptedDate <> EmptyDateValue Then
                  Dim filterParam As New FilterParameter("ReceieptedDate", DbType.DateTime, .FromReceieptedDate, ">=")
                  ' Both date filters target the ReceieptedDate column. Distinct parameter names
                  ' keep the lower and upper bounds from colliding when both are set.
                  filterParam.ParameterName = "FromReceieptedDate"
                  filterParameters.Add(filterParam)
              End If
              If .ToReceieptedDate <> EmptyDateValue Then
                  Dim filterParam As New FilterParameter("ReceieptedDate", DbType.DateTime, .ToReceieptedDate, "<=")
                  filterParam.ParameterName = "ToReceieptedDate"
                  filterParameters.Add(filterParam)
              End If
              ' Any means no filter. Yes or No is sent as its Int32 enum value through CInt, and
              ' the same rule applies to the two flags below.
              If .ChargableFreight <> YesNoAnyState.Any Then
                  filterParameters.Add(New FilterParameter("ChargableFreight", DbType.Int32, CInt(.ChargableFreight)))
              End If
              If .ConsignmentRequiresUpdate <> YesNoAnyState.Any Then
                  filterParameters.Add(New FilterParameter("ConsignmentRequiresUpdate", DbType.Int32, CInt(.ConsignmentRequiresUpdate)))
              End If
              If .Consigned <> YesNoAnyState.Any Then
                  filterParameters.Add(New FilterParameter("Consigned", DbType.Int32, CInt(.Consigned)))
              End If
          End With
          selectCriteria = "SELECT BinNumber, Quantity, HarvestDate, Module, Supplier, ProductDescription, ProductCode, Receipt, Truck, Driver, ReceieptedDate, ChargableFreight, ConsignmentRequiresUpdate, ConsignmentNo, Consigned, InwardsReceiptId FROM vw_ReceiptReport"

          ' The WHERE clause comes from the locally built list, so only the criteria that were
          ' actually set appear in it.
          Dim whereCriteria As String = Data.CreateWhereFromArrayList(filterParameters)
          Dim dt As DataTable

          Dim orderByCriteria As String = ""
          ' The same filterParameters list supplies both the clause text and the command, keeping
          ' the two matched.
          Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, filterParameters, selectCriteria, whereCriteria, orderByCriteria)
              dt = Data.ExecuteDataTable(sysArgs, transaction, cmd)
          End Using

          Return dt
      End Function
      ''' <summary>
      ''' Returns one data set of four tables for a contract packing invoice: header and address,
      ''' inwards bins, packout, and deductions.
      ''' </summary>
      Public Shared Function GetContractPackingInvoiceReportDataSource(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction, ByVal args As ContractPackingInvoiceReportCriteriaArguments) As DataSet
          Dim filterParameters As New List(Of IFilterParameter)
          With args
              ' A PackrunId of zero adds no filter to the list.
              If .PackrunId <> 0 Then
                  filterParameters.Add(New FilterParameter("PackrunId", DbType.Int32, .PackrunId))
              End If
          End With

          ' Each statement appends its own WHERE clause built from the same list, so all four
          ' result sets are filtered by the same packrun when one is given.
          Dim selectCriteria = "SELECT EntityAddressId, InvoiceNumber, StartDateTime, SupplierCode, SupplierDescription, StreetNumber, StreetRoad, Suburb, CityTown, Country, PostalCode, POBOX, PackrunCode FROM dbo.vw_ContractPackingInvoiceReport" + Data.CreateWhereFromArrayList(filterParameters)
          ' The statements are joined with semicolons into one batch, so one command returns
          ' several result sets.
          selectCriteria += ";SELECT Quantity, ProductId, ProductCode, ProductDescription, GradeId, GradeCode, InwardsBinId, PackrunId, HandlingUnitCode, BinNumber, ExternalReference FROM vw_InwardsBinsforInvoice" + Data.CreateWhereFromArrayList(filterParameters)
          selectCriteria += ";SELECT PackedOnDate, BestBeforeDate, Product, Weight, Count, Crates, PackrunID, ProductDescription, Grouping, PaymentMethodID, Units FROM vw_GrowerPackoutOutDS" + Data.CreateWhereFromArrayList(filterParameters)
          selectCriteria += ";SELECT ChargeMethodID, DeductionTypeDescription, ChargeMethodDescription, Total, GST, Quantity, Rate FROM vw_ContractPackingInvoiceDeductions" + Data.CreateWhereFromArrayList(filterParameters)


          Dim ds As DataSet
          ' Empty strings are passed for the clause arguments because the filtering is already
          ' inside each statement of the batch.
          Using cmd As DbCommand = Data.CreateCommand(sysArgs, transaction, filterParameters, selectCriteria, "", "")
              ' ExecuteDataSet receives the four result sets of the batch, in statement order.
              ds = Data.ExecuteDataSet(sysArgs, transaction, cmd)
          End Using

          ' The tables carry no explicit names here, so callers reach them by their position in
          ' the batch.
          Return ds
      End Function

  End Class
