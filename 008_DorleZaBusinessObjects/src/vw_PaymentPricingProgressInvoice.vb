' Reads payment pricing data in two shapes that share one 49-column layout: the rows of the
' vw_PaymentPricingProgressInvoice view, and grouped invoice-line totals for one payment's group
' as of a date. A caller builds an instance over a transaction and fills the nested
' FilterArguments, whose setters record a column, DbType, value and operator. It then passes those
' filters to ListAsDataTable or FetchPaymentInvoiceLines, which turn them into WHERE text and run
' on the stored transaction. FieldNames, ToArray, ListAsDataTableColumnIndex and
' GetPropertysFieldName describe that column set by name, position and member mapping. Adding or
' moving a column means changing both SELECT lists, the switch, FieldNames, ToArray, the enum and
' the filter class together.
Option Strict Off
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports DorleZa.BusinessObjects.Extensions.FilterParameterExtensions
Imports System.Runtime.Serialization
Imports System.ComponentModel

''' <summary>
''' Read-only access to the vw_PaymentPricingProgressInvoice view, plus a grouped invoice-line
''' query with the same column layout. All commands run on the connection and transaction passed
''' to the constructor.
''' </summary>
<DataContract> Public Class vw_PaymentPricingProgressInvoice

''' <summary>
''' Serves as the argument passed to each Data helper call and, through its Db member, as the
''' parameter factory in FetchPaymentInvoiceLines. It is assigned only in the constructor and never
''' reassigned in this class.
''' </summary>
Private mSysArgs As ISystemArguments
''' <summary>
''' Held from construction onward and handed to both command creation and execution in both query
''' methods, so every query from one instance runs inside whatever transaction the caller supplied.
''' </summary>
Private mdbTransaction As DbTransaction

''' <summary>
''' The filter class tags every filter with this name, but ListAsDataTable spells the view name out
''' in its own SQL text. Changing this constant alone therefore does not change which object is
''' queried.
''' </summary>
Public Const TABLE_NAME As String = "vw_PaymentPricingProgressInvoice"
''' <summary>
''' Converts the passed in Member Name to the Table Column name. 
''' For example 'Id' will be returned as 'ID'.
''' </summary>
Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
	' Only m.Name is examined, so the declaring type of the member does not matter. Each listed
	' name maps to the identical column name except Id, which maps to ID. A new view column needs
	' a case here, or filtering on it throws below.
	Select Case m.Name
		Case "Id"
			Return "ID"
		Case "SupplierId"
			Return "SupplierId"
		Case "SupplierCode"
			Return "SupplierCode"
		Case "SupplierDescription"
			Return "SupplierDescription"
		Case "PaymentNote"
			Return "PaymentNote"
		Case "SupplierModuleId"
			Return "SupplierModuleId"
		Case "SupplierModuleCode"
			Return "SupplierModuleCode"
		Case "SupplierModuleDescription"
			Return "SupplierModuleDescription"
		Case "PlantingId"
			Return "PlantingId"
		Case "PlantingCode"
			Return "PlantingCode"
		Case "ProduceId"
			Return "ProduceId"
		Case "ProduceCode"
			Return "ProduceCode"
		Case "ProduceDescription"
			Return "ProduceDescription"
		Case "VarietyId"
			Return "VarietyId"
		Case "VarietyCode"
			Return "VarietyCode"
		Case "VarietyDescription"
			Return "VarietyDescription"
		Case "SubVarietyId"
			Return "SubVarietyId"
		Case "SubVarietyCode"
			Return "SubVarietyCode"
		Case "SubVarietyDescription"
			Return "SubVarietyDescription"
		Case "ReceivedUnits"
			Return "ReceivedUnits"
		Case "SoldTce"
			Return "SoldTce"
		Case "AmountToPay"
			Return "AmountToPay"
		Case "DeletedDate"
			Return "DeletedDate"
		Case "InvoiceNumber"
			Return "InvoiceNumber"
		Case "InvoiceDate"
			Return "InvoiceDate"
		Case "PaymentInvoiceId"
			Return "PaymentInvoiceId"
		Case "ExportedTime"
			Return "ExportedTime"
		Case "ExportedFile"
			Return "ExportedFile"
		Case "ExportedToBanking"
			Return "ExportedToBanking"
		Case "Emailed"
			Return "Emailed"
		Case "AdditionalNote"
			Return "AdditionalNote"
		Case "Exported"
			Return "Exported"
		Case "NetPerTce"
			Return "NetPerTce"
		Case "SalesTotal"
			Return "SalesTotal"
		Case "SalesActual"
			Return "SalesActual"
		Case "PaidToDate"
			Return "PaidToDate"
		Case "PaymentDue"
			Return "PaymentDue"
		Case "AvailableToPay"
			Return "AvailableToPay"
		Case "PaymentAccountId"
			Return "PaymentAccountId"
		Case "PaymentAccountPaymentId"
			Return "PaymentAccountPaymentId"
		Case "FreightChargeTypeId"
			Return "FreightChargeTypeId"
		Case "Type"
			Return "Type"
		Case "ReceivedTce"
			Return "ReceivedTce"
		Case "SoldUnits"
			Return "SoldUnits"
		Case "GrossSales"
			Return "GrossSales"
		Case "SoldWeight"
			Return "SoldWeight"
		Case "ReceivedWeight"
			Return "ReceivedWeight"
		Case "TotalSubsidies"
			Return "TotalSubsidies"
		Case "SubsidyId"
			Return "SubsidyId"
		' Names are matched case-sensitively, so "id" or "supplierId" also throws.
		Case Else
			Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
	End Select
End Function

''' <summary>
''' Returns the type name, not any row data.
''' </summary>
Public Overrides Function ToString() As String
	' GetType reports the runtime type, so an instance of a derived class would return that
	' class's name rather than vw_PaymentPricingProgressInvoice.
	Return Me.GetType.Name
End Function

''' <summary>
''' Exposes the shared constant through an instance, so every instance reports the same value
''' whatever transaction it holds.
''' </summary>
Public ReadOnly Property TableName() As String
	Get
		Return TABLE_NAME
	End Get
End Property

''' <summary>
''' Selects every view column in the order fixed by ListAsDataTableColumnIndex. Only the filters
''' in filterArgs narrow the rows, so with no filters the whole view is returned.
''' </summary>
Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

	Dim columns As String = String.Empty
	Dim groupBy As String = String.Empty

	' The text ends at the FROM with no WHERE; the filter clause is built separately below and
	' handed to CreateCommand. ID is selected first and SubsidyId last, which are positions 0 and
	' 48 in the enum.
	Dim sqlCommand As String = "" _
			& "SELECT " _
			 & " dbo.vw_PaymentPricingProgressInvoice.ID, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SupplierId, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SupplierCode, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SupplierDescription, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.PaymentNote, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SupplierModuleId, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SupplierModuleCode, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SupplierModuleDescription, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.PlantingId, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.PlantingCode, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.ProduceId, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.ProduceCode, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.ProduceDescription, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.VarietyId, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.VarietyCode, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.VarietyDescription, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SubVarietyId, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SubVarietyCode, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SubVarietyDescription, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.ReceivedUnits, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SoldTce, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.AmountToPay, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.DeletedDate, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.InvoiceNumber, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.InvoiceDate, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.PaymentInvoiceId, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.ExportedTime, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.ExportedFile, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.ExportedToBanking, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.Emailed, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.AdditionalNote, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.Exported, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.NetPerTce, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SalesTotal, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SalesActual, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.PaidToDate, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.PaymentDue, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.AvailableToPay, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.PaymentAccountId, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.PaymentAccountPaymentId, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.FreightChargeTypeId, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.Type, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.ReceivedTce, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SoldUnits, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.GrossSales, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SoldWeight, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.ReceivedWeight, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.TotalSubsidies, " _
			 & "dbo.vw_PaymentPricingProgressInvoice.SubsidyId " _
			& "FROM dbo.vw_PaymentPricingProgressInvoice"

	' The WHERE text is built from filterArgs, and CreateCommand receives the same filterArgs
	' alongside it.
	Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
	' Declared outside the Using so the table can be returned after the command is disposed. A
	' DataTable holds its rows in memory and stays usable once the command is gone.
	Dim dt As DataTable

	Try

		' columns and groupBy are passed empty, so the SELECT above is used as written.
		Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlCommand, whereClause, columns, groupBy)

			' Execution receives the same mSysArgs and mdbTransaction that built the command, so
			' both steps run against one transaction.
			dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)

		End Using

		Return dt
	Catch ex As Exception
		' Any failure inside the Try, whether while building the command or while executing it,
		' reaches the caller as a plain System.Exception carrying only the original message.
		' Callers therefore have to catch Exception rather than a provider-specific type.
		Throw New Exception(ex.Message)
	End Try

End Function

   ''' <summary>
   ''' Every command built by this instance is enlisted in the given transaction, so reads see
   ''' uncommitted work from the same transaction.
   ''' </summary>
   Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
       ' No argument is checked here. Both references are stored as given and used unchanged by
       ' every later query on this instance.
       mSysArgs = sysArgs
       mdbTransaction = transaction
   End Sub

   ''' <summary>
   ''' Returns one row per supplier, planting, invoice, freight type and subsidy, with amounts
   ''' summed up to paymentDate. paymentAccountPaymentId chooses which invoices show a non-zero
   ''' AmountToPay.
   ''' </summary>
   Public Function FetchPaymentInvoiceLines(paymentAccountPaymentId As Integer, paymentDate As Date, fargs As IFilterArguments) As DataTable

       ' The caller's filters are deep-copied and retagged with the CTE alias "md", so the WHERE
       ' built from them targets md columns. Because the copies are changed, the caller's fargs
       ' keep their own table names.
       Dim localFArgs As New Torvovia.Core.FilterArguments
       ' DeepCopy yields new parameter objects, so the TableName change on the next line touches
       ' only the copies. fargs must not be Nothing, because its FilterParameters member is read
       ' here; a Nothing fargs raises NullReferenceException before any SQL is built.
       Dim localParams As List(Of IFilterParameter) = fargs.FilterParameters.DeepCopy
       ' Every copy is retagged, whatever column it names. The CTE behind md selects only
       ' PaymentInvoiceId, PaymentAccountId, PlantingId, FreightChargeTypeId and PaymentGroupId. A
       ' filter on any other column, such as SupplierCode, therefore names an md column the query
       ' does not have.
       localParams.ForEach(Sub(fp) fp.TableName = "md")
       ' The WHERE built from localFArgs fills the {0} slot after the joins and before GROUP BY,
       ' so it removes lines before they are summed. Because String.Format builds the SQL, any
       ' literal brace added to it must be doubled. In the CTE, an invoice counts only while its
       ' DeletedDate is at or after the server's current time, so a NULL DeletedDate also drops
       ' it. Lines whose OverridePaymentInvoiceLineId is above 0 or NULL are skipped, and a line
       ' is dropped only when all six listed amounts are zero.
       localFArgs.FilterParameters.AddRange(localParams)

       ' The CTE keeps, for each PaymentAccountId, PlantingId, FreightChargeTypeId and
       ' PaymentGroupId, only the highest PaymentInvoiceId among payments dated on or before
       ' @PaymentDate. The outer query then totals lines from that one invoice alone, so each key
       ' reports its latest state rather than a running sum over every invoice. Example: invoices
       ' 101 and 105 both carry planting 7 with freight type 1, so only the lines of invoice 105
       ' are summed.
       Dim sql As String = String.Format("" _
           & vbNewLine _
           & vbNewLine _
           & "            WITH CTE_KeyFields AS (" _
           & vbNewLine _
           & "	            SELECT" _
           & vbNewLine _
           & "		            MAX(PaymentInvoice.PaymentInvoiceId) AS PaymentInvoiceId," _
           & vbNewLine _
           & "		            PaymentInvoice.PaymentAccountId," _
           & vbNewLine _
           & "		            PaymentInvoiceLine.PlantingId," _
           & vbNewLine _
           & "		            PaymentInvoiceLine.FreightChargeTypeId," _
           & vbNewLine _
           & "					PaymentAccountPayment.PaymentGroupId" _
           & vbNewLine _
           & "	            FROM PaymentInvoice" _
           & vbNewLine _
           & "		            INNER JOIN PaymentInvoiceLine ON PaymentInvoiceLine.PaymentInvoiceId = PaymentInvoice.PaymentInvoiceId" _
           & vbNewLine _
           & "		            INNER JOIN PaymentAccountPayment ON PaymentAccountPayment.PaymentAccountPaymentId = Paymentinvoice.PaymentAccountPaymentId" _
           & vbNewLine _
           & "	            WHERE " _
           & vbNewLine _
           & "		            PaymentAccountPayment.PaymentDate <= @PaymentDate" _
           & vbNewLine _
           & "		            AND NOT(PaymentInvoiceLine.ReceivedTce = 0 AND PaymentInvoiceLine.SoldTceUnrounded = 0 AND PaymentInvoiceLine.Total = 0 AND PaymentInvoiceLine.SalesTotal = 0 AND PaymentInvoiceLine.SubsidyAmount = 0 AND PaymentInvoiceLine.PaidToDate = 0)" _
           & vbNewLine _
           & "		            AND dbo.PaymentInvoice.DeletedDate >=GETDATE()" _
           & vbNewLine _
           & "                    AND PaymentInvoiceLine.OverridePaymentInvoiceLineId <= 0" _
           & vbNewLine _
           & "                    AND PaymentAccountPayment.PaymentGroupId = (SELECT pg.PaymentGroupId FROM PaymentAccountPayment pg WHERE pg.PaymentAccountPaymentId = @CurrentPaymentId)" _
           & vbNewLine _
           & "	            GROUP BY 	" _
           & vbNewLine _
           & "		            PaymentInvoice.PaymentAccountId," _
           & vbNewLine _
           & "		            PaymentInvoiceLine.PlantingId," _
           & vbNewLine _
           & "		            PaymentInvoiceLine.FreightChargeTypeId," _
           & vbNewLine _
           & "					PaymentAccountPayment.PaymentGroupId" _
           & vbNewLine _
           & "            )" _
           & vbNewLine _
           & "            SELECT" _
           & vbNewLine _
           & "                0 AS ID," _
           & vbNewLine _
           & "                dbo.Supplier.SupplierId," _
           & vbNewLine _
           & "                dbo.Supplier.SupplierCode," _
           & vbNewLine _
           & "                dbo.Supplier.SupplierDescription," _
           & vbNewLine _
           & "                dbo.Supplier.PaymentNote," _
           & vbNewLine _
           & "                dbo.SupplierModule.SupplierModuleId," _
           & vbNewLine _
           & "                dbo.SupplierModule.SupplierModuleCode," _
           & vbNewLine _
           & "                dbo.SupplierModule.SupplierModuleDescription," _
           & vbNewLine _
           & "                dbo.Planting.PlantingId," _
           & vbNewLine _
           & "                dbo.Planting.PlantingCode," _
           & vbNewLine _
           & "                dbo.Produce.ProduceId," _
           & vbNewLine _
           & "                dbo.Produce.ProduceCode," _
           & vbNewLine _
           & "                dbo.Produce.ProduceDescription," _
           & vbNewLine _
           & "                dbo.Variety.VarietyId," _
           & vbNewLine _
           & "                dbo.Variety.VarietyCode," _
           & vbNewLine _
           & "                dbo.Variety.VarietyDescription," _
           & vbNewLine _
           & "                dbo.SubVariety.SubVarietyId," _
           & vbNewLine _
           & "                dbo.SubVariety.SubVarietyCode," _
           & vbNewLine _
           & "                dbo.SubVariety.SubVarietyDescription," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.TotalUnits) AS ReceivedUnits," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.SoldTce) AS SoldTce," _
           & vbNewLine _
           & "                (CASE WHEN dbo.PaymentInvoice.PaymentAccountPaymentId = @CurrentPaymentId THEN SUM(dbo.PaymentInvoiceLine.Total) ELSE 0.00 END) AS AmountToPay," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.DeletedDate," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.InvoiceNumber," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.InvoiceDate," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.PaymentInvoiceId," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.ExportedTime," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.ExportedFile," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.ExportedToBanking," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.Emailed," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.AdditionalNote," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.Exported," _
           & vbNewLine _
           & "                AVG(dbo.PaymentInvoiceLine.NetPerTce) AS NetPerTce," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.SalesTotal) AS SalesTotal," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.SalesActual) AS SalesActual," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.PaidToDate) AS PaidToDate," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.PaymentDue) AS PaymentDue," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.AvailableToPay) AS AvailableToPay," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.PaymentAccountId," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.PaymentAccountPaymentId," _
           & vbNewLine _
           & "                (" _
           & vbNewLine _
           & "                    CASE WHEN md.FreightChargeTypeId = 2 THEN 2 ELSE - 1 END" _
           & vbNewLine _
           & "                ) AS FreightChargeTypeId," _
           & vbNewLine _
           & "                (" _
           & vbNewLine _
           & "                    CASE WHEN PaymentInvoiceLine.FreightChargeTypeId = 2 THEN 'Returned' ELSE '' END" _
           & vbNewLine _
           & "                ) AS Type," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.ReceivedTce) AS ReceivedTce," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.SoldUnits) AS SoldUnits," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.GrossSales) AS GrossSales," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.SoldWeight) AS SoldWeight," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.ReceivedWeight) AS ReceivedWeight," _
           & vbNewLine _
           & "                SUM(dbo.PaymentInvoiceLine.SubsidyAmount) AS TotalSubsidies," _
           & vbNewLine _
           & "                dbo.PaymentInvoiceLine.SubsidyId" _
           & vbNewLine _
           & "            FROM" _
           & vbNewLine _
           & "	            CTE_KeyFields md" _
           & vbNewLine _
           & "	            INNER JOIN PaymentInvoice ON md.PaymentInvoiceId = PaymentInvoice.PaymentInvoiceId" _
           & vbNewLine _
           & "	            INNER JOIN PaymentInvoiceLine ON PaymentInvoice.PaymentInvoiceId = PaymentInvoiceLine.PaymentInvoiceId " _
           & vbNewLine _
           & "                    AND md.PlantingId = PaymentInvoiceLine.PlantingId " _
           & vbNewLine _
           & "                    AND md.FreightChargeTypeId = PaymentInvoiceLine.FreightChargeTypeId" _
           & vbNewLine _
           & "                    AND PaymentInvoiceLine.OverridePaymentInvoiceLineId <= 0" _
           & vbNewLine _
           & "	            INNER JOIN Planting ON md.PlantingId = Planting.PlantingId" _
           & vbNewLine _
           & "	            INNER JOIN SubVariety ON SubVariety.SubVarietyId = Planting.SubVarietyId" _
           & vbNewLine _
           & "	            INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId" _
           & vbNewLine _
           & "                INNER JOIN dbo.Supplier ON SupplierModule.SupplierId = Supplier.SupplierId" _
           & vbNewLine _
           & "                INNER JOIN dbo.Produce ON Planting.ProduceId = Produce.ProduceId" _
           & vbNewLine _
           & "                INNER JOIN dbo.Variety ON dbo.Planting.VarietyId = dbo.Variety.VarietyId" _
           & vbNewLine _
           & "			{0}" _
           & vbNewLine _
           & "            GROUP BY" _
           & vbNewLine _
           & "                dbo.Supplier.SupplierId," _
           & vbNewLine _
           & "                dbo.Supplier.SupplierCode," _
           & vbNewLine _
           & "                dbo.Supplier.SupplierDescription," _
           & vbNewLine _
           & "                dbo.Supplier.PaymentNote," _
           & vbNewLine _
           & "                dbo.SupplierModule.SupplierModuleId," _
           & vbNewLine _
           & "                dbo.SupplierModule.SupplierModuleCode," _
           & vbNewLine _
           & "                dbo.SupplierModule.SupplierModuleDescription," _
           & vbNewLine _
           & "                dbo.Planting.PlantingId," _
           & vbNewLine _
           & "                dbo.Planting.PlantingCode," _
           & vbNewLine _
           & "                dbo.Produce.ProduceId," _
           & vbNewLine _
           & "                dbo.Produce.ProduceCode," _
           & vbNewLine _
           & "                dbo.Produce.ProduceDescription," _
           & vbNewLine _
           & "                dbo.Variety.VarietyId," _
           & vbNewLine _
           & "                dbo.Variety.VarietyCode," _
           & vbNewLine _
           & "                dbo.Variety.VarietyDescription," _
           & vbNewLine _
           & "                dbo.SubVariety.SubVarietyId," _
           & vbNewLine _
           & "                dbo.SubVariety.SubVarietyCode," _
           & vbNewLine _
           & "                dbo.SubVariety.SubVarietyDescription," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.DeletedDate," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.InvoiceNumber," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.InvoiceDate," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.PaymentInvoiceId," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.ExportedTime," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.ExportedFile," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.AdditionalNote," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.ExportedToBanking," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.Emailed," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.Exported," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.PaymentAccountId," _
           & vbNewLine _
           & "                dbo.PaymentInvoice.PaymentAccountPaymentId," _
           & vbNewLine _
           & "                (" _
           & vbNewLine _
           & "                    CASE WHEN md.FreightChargeTypeId = 2 THEN 2 ELSE - 1 END" _
           & vbNewLine _
           & "                )," _
           & vbNewLine _
           & "                (" _
           & vbNewLine _
           & "                    CASE WHEN PaymentInvoiceLine.FreightChargeTypeId = 2 THEN 'Returned' ELSE '' END" _
           & vbNewLine _
           & "                )," _
           & vbNewLine _
           & "                dbo.PaymentInvoiceLine.SubsidyId" _
           & vbNewLine _
           & "            ", Torvovia.Core.Data.CreateWhereFromArrayList(localFArgs))

       ' The WHERE clause is already written into the SQL, so this command must not build a
       ' second one from fargs.
       Using cmd As DbCommand = Data.CreateCommandIgnoreCreatingWhere(mSysArgs.Db, mdbTransaction, fargs, sql)
           ' DbType.DateTime with the <= comparison means a payment dated later on the same day
           ' as paymentDate is excluded whenever paymentDate carries an earlier time.
           mSysArgs.Db.AddInParameter(cmd, "@PaymentDate", DbType.DateTime, paymentDate)
           ' @CurrentPaymentId is read twice. The CTE subquery looks up its PaymentGroupId,
           ' limiting candidate invoices to payments in that group, and the outer CASE zeroes
           ' AmountToPay for any chosen invoice belonging to another payment. Example: with
           ' current payment 12, a key whose latest invoice belongs to payment 12, with line
           ' Totals 40 and 60, shows 100; if that invoice belongs to payment 9, it shows 0.00. An
           ' id with no PaymentAccountPayment row makes the subquery NULL, no CTE row matches, and
           ' the result is empty.
           mSysArgs.Db.AddInParameter(cmd, "@CurrentPaymentId", DbType.Int32, paymentAccountPaymentId)
           ' The CommandTimeout is in seconds, so this allows 300 seconds, or five minutes, for
           ' the grouped query.
           cmd.CommandTimeout = 300
           ' Each returned row has ID 0, and because SubsidyId is in GROUP BY, one key can split
           ' into several rows, one per subsidy. NetPerTce is an unweighted AVG over the joined
           ' lines: lines at 2.00 and 4.00 give 3.00 whatever their volumes, and all-zero lines on
           ' the chosen invoice still join here and count. Freight type 2 reports 2 and
           ' 'Returned', and any other type reports -1 and an empty Type; the join makes md's
           ' freight type and the line's freight type equal.
           Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
       End Using

   End Function

#Region "FilterArguments"

''' <summary>
''' Typed filters for this view. Each setter records the column, its DbType and an operator,
''' which defaults to "=". Each getter returns the recorded value, or 0, "", False or Nothing
''' when that column has no filter.
''' </summary>
Public Class FilterArguments
	Inherits BaseFilterArguments

	''' <summary>
	''' The property is named Id, but the filter is stored against column "ID" to match the
	''' view.
	''' </summary>
	<RadPropertyKey(TABLE_NAME, "ID"), DisplayName("False")> Public Property Id(Optional arithOperator As String = "=") As System.Int32
		Get
			' The getter never uses arithOperator, so f.Id(">") and f.Id read the same stored
			' value. A result of 0 may mean either no filter or a filter on 0; the getter cannot
			' tell these apart.
			Return GetFilterValue(Of Int32)(TABLE_NAME, "ID", 0)
		End Get
		Set(value As System.Int32)
			' Writing f.Id = 5 uses the default "=", while f.Id(">=") = 5 passes ">=" through to
			' SetFilter together with the value.
			SetFilter(TABLE_NAME, "ID", DbType.Int32, value, arithOperator)
		End Set
	End Property
	''' <summary>
	''' The list-valued setters filter the same column as the single-value property, under their
	''' own plural name. They are write-only, so a list filter cannot be read back here.
	''' </summary>
	Public WriteOnly Property Ids(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			' Nothing here checks for an empty or Nothing list before it is passed on, so how such
			' a list is handled rests with SetFilter.
			SetFilter(TABLE_NAME, "ID", DbType.Int32, value, arithOperator, "Ids", "Ids")
		End Set
	End Property

	Public Property SupplierId(Optional arithOperator As String = "=") As System.Int32
		Get
			Return GetFilterValue(Of Int32)(TABLE_NAME, "SupplierId", 0)
		End Get
		Set(value As System.Int32)
			' In FetchPaymentInvoiceLines this filter is retagged to md.SupplierId, which the CTE
			' does not select. It narrows rows only in ListAsDataTable, which queries the view
			' directly.
			SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property SupplierIds(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
		End Set
	End Property

	Public Property SupplierCode(Optional arithOperator As String = "=") As System.String
		Get
			' An empty string is returned both when no filter exists and when the filter was set
			' to "", so the two cases read the same.
			Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
		End Get
		Set(value As System.String)
			' AnsiString marks the parameter as non-Unicode text, and every string filter in this
			' class uses that same DbType.
			SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property SupplierDescription(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property PaymentNote(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "PaymentNote", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "PaymentNote", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property SupplierModuleId(Optional arithOperator As String = "=") As System.Int32
		Get
			Return GetFilterValue(Of Int32)(TABLE_NAME, "SupplierModuleId", 0)
		End Get
		Set(value As System.Int32)
			SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property SupplierModuleIds(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
		End Set
	End Property

	Public Property SupplierModuleCode(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property SupplierModuleDescription(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property PlantingId(Optional arithOperator As String = "=") As System.Int32
		Get
			Return GetFilterValue(Of Int32)(TABLE_NAME, "PlantingId", 0)
		End Get
		Set(value As System.Int32)
			' PlantingId is one of the columns the CTE selects, so in FetchPaymentInvoiceLines
			' this filter names a column md provides and limits keys before grouping.
			SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property PlantingIds(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
		End Set
	End Property

	Public Property PlantingCode(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property ProduceId(Optional arithOperator As String = "=") As System.Int32
		Get
			Return GetFilterValue(Of Int32)(TABLE_NAME, "ProduceId", 0)
		End Get
		Set(value As System.Int32)
			SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
		End Set
	End Property

	Public Property ProduceCode(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property ProduceDescription(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property VarietyId(Optional arithOperator As String = "=") As System.Int32
		Get
			Return GetFilterValue(Of Int32)(TABLE_NAME, "VarietyId", 0)
		End Get
		Set(value As System.Int32)
			SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property VarietyIds(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
		End Set
	End Property

	Public Property VarietyCode(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property VarietyDescription(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property SubVarietyId(Optional arithOperator As String = "=") As System.Int32
		Get
			Return GetFilterValue(Of Int32)(TABLE_NAME, "SubVarietyId", 0)
		End Get
		Set(value As System.Int32)
			SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property SubVarietyIds(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			SetFilter(TABLE_NAME, "SubVarietyId", DbType.Int32, value, arithOperator, "SubVarietyIds", "SubVarietyIds")
		End Set
	End Property

	Public Property SubVarietyCode(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property SubVarietyDescription(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "SubVarietyDescription", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property ReceivedUnits(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceivedUnits", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "ReceivedUnits", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property SoldTce(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "SoldTce", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "SoldTce", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property AmountToPay(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "AmountToPay", 0D)
		End Get
		Set(value As System.Decimal)
			' Example: AmountToPay(">") = 0D passes ">" and 0 to SetFilter, asking for rows above
			' zero. In the grouped query, AmountToPay exists only as a computed output column, not
			' in md.
			SetFilter(TABLE_NAME, "AmountToPay", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property DeletedDate(Optional arithOperator As String = "=") As System.DateTime
		Get
			' Nothing converts to DateTime.MinValue for this value type, so that is what an unset
			' DeletedDate filter reads back as.
			Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
		End Get
		Set(value As System.DateTime)
			' With the default "=" operator, this asks for an exact DeletedDate including its time
			' part; DeletedDateRangeSet covers a span instead.
			SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
		End Set
	End Property
	''' <summary>
	''' Sets a from/to range on DeletedDate through SetDateRange, instead of the single-value
	''' filter with an operator.
	''' </summary>
	Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
		' Both bounds are passed as given, and nothing here checks that fromDate precedes toDate.
		SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
	End Sub

	Public Property InvoiceNumber(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "InvoiceNumber", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "InvoiceNumber", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property InvoiceDate(Optional arithOperator As String = "=") As System.DateTime
		Get
			Return GetFilterValue(Of DateTime)(TABLE_NAME, "InvoiceDate", Nothing)
		End Get
		Set(value As System.DateTime)
			SetFilter(TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
		End Set
	End Property
	''' <summary>
	''' Sets a from/to range on InvoiceDate in the same way as DeletedDateRangeSet.
	''' </summary>
	Public Sub InvoiceDateRangeSet(fromDate As Date, toDate As Date)
		' As with DeletedDate, the two bounds go to SetDateRange unchecked. InvoiceDate is not
		' among the CTE's columns, so this range narrows rows only in ListAsDataTable.
		SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
	End Sub

	Public Property PaymentInvoiceId(Optional arithOperator As String = "=") As System.Int32
		Get
			' The CTE exposes only the highest PaymentInvoiceId per key, so in
			' FetchPaymentInvoiceLines this filter matches that chosen invoice. Example: filtering
			' on 101 when invoice 105 is the latest for a key yields no row for that key.
			Return GetFilterValue(Of Int32)(TABLE_NAME, "PaymentInvoiceId", 0)
		End Get
		Set(value As System.Int32)
			SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property PaymentInvoiceIds(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			SetFilter(TABLE_NAME, "PaymentInvoiceId", DbType.Int32, value, arithOperator, "PaymentInvoiceIds", "PaymentInvoiceIds")
		End Set
	End Property

	''' <summary>
	''' ExportedTime is filtered as an AnsiString, so a comparison here compares text, not time
	''' values.
	''' </summary>
	Public Property ExportedTime(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "ExportedTime", "")
		End Get
		Set(value As System.String)
			' Example of the text comparison: '9:00' sorts after '10:00', because the character
			' '9' follows '1'.
			SetFilter(TABLE_NAME, "ExportedTime", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property ExportedFile(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "ExportedFile", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "ExportedFile", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property ExportedToBanking(Optional arithOperator As String = "=") As System.Boolean
		Get
			' False is both the unset default and a valid filter value, so a getter result of
			' False does not show whether a filter exists. The same holds for Emailed and
			' Exported.
			Return GetFilterValue(Of Boolean)(TABLE_NAME, "ExportedToBanking", False)
		End Get
		Set(value As System.Boolean)
			SetFilter(TABLE_NAME, "ExportedToBanking", DbType.Boolean, value, arithOperator)
		End Set
	End Property

	Public Property Emailed(Optional arithOperator As String = "=") As System.Boolean
		Get
			Return GetFilterValue(Of Boolean)(TABLE_NAME, "Emailed", False)
		End Get
		Set(value As System.Boolean)
			SetFilter(TABLE_NAME, "Emailed", DbType.Boolean, value, arithOperator)
		End Set
	End Property

	Public Property AdditionalNote(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "AdditionalNote", "")
		End Get
		Set(value As System.String)
			SetFilter(TABLE_NAME, "AdditionalNote", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property Exported(Optional arithOperator As String = "=") As System.Boolean
		Get
			Return GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", False)
		End Get
		Set(value As System.Boolean)
			SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
		End Set
	End Property

	Public Property NetPerTce(Optional arithOperator As String = "=") As System.Decimal
		Get
			' NetPerTce is averaged only in the grouped query's SELECT, and the CTE has no such
			' column. A filter here therefore narrows rows only in ListAsDataTable.
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "NetPerTce", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "NetPerTce", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property SalesTotal(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "SalesTotal", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "SalesTotal", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property SalesActual(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "SalesActual", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "SalesActual", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property PaidToDate(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "PaidToDate", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "PaidToDate", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property PaymentDue(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "PaymentDue", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "PaymentDue", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property AvailableToPay(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "AvailableToPay", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "AvailableToPay", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property PaymentAccountId(Optional arithOperator As String = "=") As System.Int32
		Get
			' PaymentAccountId is in the CTE, so in the grouped query this limits which accounts'
			' keys are considered before lines are joined and summed.
			Return GetFilterValue(Of Int32)(TABLE_NAME, "PaymentAccountId", 0)
		End Get
		Set(value As System.Int32)
			SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property PaymentAccountIds(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			SetFilter(TABLE_NAME, "PaymentAccountId", DbType.Int32, value, arithOperator, "PaymentAccountIds", "PaymentAccountIds")
		End Set
	End Property

	Public Property PaymentAccountPaymentId(Optional arithOperator As String = "=") As System.Int32
		Get
			' The CTE does not select PaymentAccountPaymentId. In FetchPaymentInvoiceLines, the
			' payment is chosen by the method's own paymentAccountPaymentId argument, not by this
			' filter.
			Return GetFilterValue(Of Int32)(TABLE_NAME, "PaymentAccountPaymentId", 0)
		End Get
		Set(value As System.Int32)
			SetFilter(TABLE_NAME, "PaymentAccountPaymentId", DbType.Int32, value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property PaymentAccountPaymentIds(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			SetFilter(TABLE_NAME, "PaymentAccountPaymentId", DbType.Int32, value, arithOperator, "PaymentAccountPaymentIds", "PaymentAccountPaymentIds")
		End Set
	End Property

	Public Property FreightChargeTypeId(Optional arithOperator As String = "=") As System.Int32
		Get
			Return GetFilterValue(Of Int32)(TABLE_NAME, "FreightChargeTypeId", 0)
		End Get
		Set(value As System.Int32)
			' In FetchPaymentInvoiceLines this filter reaches md's raw freight type, while the
			' output column is rewritten. Example: filtering on 1 keeps type 1 lines, which then
			' appear with FreightChargeTypeId -1.
			SetFilter(TABLE_NAME, "FreightChargeTypeId", DbType.Int32, value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property FreightChargeTypeIds(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			SetFilter(TABLE_NAME, "FreightChargeTypeId", DbType.Int32, value, arithOperator, "FreightChargeTypeIds", "FreightChargeTypeIds")
		End Set
	End Property

	Public Property Type(Optional arithOperator As String = "=") As System.String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, "Type", "")
		End Get
		Set(value As System.String)
			' Type is computed as 'Returned' or an empty string only in the grouped query's
			' SELECT. The CTE has no Type column for a retagged filter to name.
			SetFilter(TABLE_NAME, "Type", DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property ReceivedTce(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceivedTce", 0D)
		End Get
		Set(value As System.Decimal)
			' ReceivedTce is one of the six amounts whose all-zero combination drops a line in the
			' grouped query's CTE; a filter set here is a separate condition from that rule.
			SetFilter(TABLE_NAME, "ReceivedTce", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property SoldUnits(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "SoldUnits", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "SoldUnits", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property GrossSales(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "GrossSales", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "GrossSales", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property SoldWeight(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "SoldWeight", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "SoldWeight", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property ReceivedWeight(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "ReceivedWeight", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "ReceivedWeight", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property TotalSubsidies(Optional arithOperator As String = "=") As System.Decimal
		Get
			Return GetFilterValue(Of Decimal)(TABLE_NAME, "TotalSubsidies", 0D)
		End Get
		Set(value As System.Decimal)
			SetFilter(TABLE_NAME, "TotalSubsidies", DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property SubsidyId(Optional arithOperator As String = "=") As System.Int32
		Get
			' SubsidyId is a line column in the grouped query that the CTE does not carry, so this
			' filter narrows rows only in ListAsDataTable.
			Return GetFilterValue(Of Int32)(TABLE_NAME, "SubsidyId", 0)
		End Get
		Set(value As System.Int32)
			SetFilter(TABLE_NAME, "SubsidyId", DbType.Int32, value, arithOperator)
		End Set
	End Property
	Public WriteOnly Property SubsidyIds(Optional arithOperator As String = "=") As List(Of Int32)
		Set(value As List(Of Int32))
			' Like the other list setters, this records the list against the single column
			' SubsidyId, the same column the scalar property above uses.
			SetFilter(TABLE_NAME, "SubsidyId", DbType.Int32, value, arithOperator, "SubsidyIds", "SubsidyIds")
		End Set
	End Property

End Class

#End Region

#Region "FieldNames"

''' <summary>
''' Each constant is the exact column name in the view. Id is "ID", and the rest are the same as
''' the member name.
''' </summary>
Public Class FieldNames
	''' <summary>
	''' Because these are Const values, other assemblies copy them in at compile time, so changing
	''' one requires rebuilding those assemblies for them to see it.
	''' </summary>
	Public Const Id As String = "ID"
	Public Const SupplierId As String = "SupplierId"
	Public Const SupplierCode As String = "SupplierCode"
	Public Const SupplierDescription As String = "SupplierDescription"
	Public Const PaymentNote As String = "PaymentNote"
	Public Const SupplierModuleId As String = "SupplierModuleId"
	Public Const SupplierModuleCode As String = "SupplierModuleCode"
	Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
	Public Const PlantingId As String = "PlantingId"
	Public Const PlantingCode As String = "PlantingCode"
	Public Const ProduceId As String = "ProduceId"
	Public Const ProduceCode As String = "ProduceCode"
	Public Const ProduceDescription As String = "ProduceDescription"
	Public Const VarietyId As String = "VarietyId"
	Public Const VarietyCode As String = "VarietyCode"
	Public Const VarietyDescription As String = "VarietyDescription"
	Public Const SubVarietyId As String = "SubVarietyId"
	Public Const SubVarietyCode As String = "SubVarietyCode"
	Public Const SubVarietyDescription As String = "SubVarietyDescription"
	Public Const ReceivedUnits As String = "ReceivedUnits"
	Public Const SoldTce As String = "SoldTce"
	''' <summary>
	''' From FetchPaymentInvoiceLines this column is computed rather than read, so its value depends
	''' on the paymentAccountPaymentId passed to that method.
	''' </summary>
	Public Const AmountToPay As String = "AmountToPay"
	''' <summary>
	''' Grouped rows carry only DeletedDate values at or after the server time at which the query
	''' ran, because the CTE drops other invoices.
	''' </summary>
	Public Const DeletedDate As String = "DeletedDate"
	Public Const InvoiceNumber As String = "InvoiceNumber"
	Public Const InvoiceDate As String = "InvoiceDate"
	Public Const PaymentInvoiceId As String = "PaymentInvoiceId"
	Public Const ExportedTime As String = "ExportedTime"
	Public Const ExportedFile As String = "ExportedFile"
	Public Const ExportedToBanking As String = "ExportedToBanking"
	Public Const Emailed As String = "Emailed"
	Public Const AdditionalNote As String = "AdditionalNote"
	Public Const Exported As String = "Exported"
	Public Const NetPerTce As String = "NetPerTce"
	Public Const SalesTotal As String = "SalesTotal"
	Public Const SalesActual As String = "SalesActual"
	Public Const PaidToDate As String = "PaidToDate"
	Public Const PaymentDue As String = "PaymentDue"
	Public Const AvailableToPay As String = "AvailableToPay"
	Public Const PaymentAccountId As String = "PaymentAccountId"
	Public Const PaymentAccountPaymentId As String = "PaymentAccountPaymentId"
	''' <summary>
	''' From FetchPaymentInvoiceLines this column holds only 2 or -1, whatever freight type the
	''' underlying lines carry.
	''' </summary>
	Public Const FreightChargeTypeId As String = "FreightChargeTypeId"
	Public Const Type As String = "Type"
	Public Const ReceivedTce As String = "ReceivedTce"
	Public Const SoldUnits As String = "SoldUnits"
	Public Const GrossSales As String = "GrossSales"
	Public Const SoldWeight As String = "SoldWeight"
	Public Const ReceivedWeight As String = "ReceivedWeight"
	Public Const TotalSubsidies As String = "TotalSubsidies"
	Public Const SubsidyId As String = "SubsidyId"

	''' <summary>
	''' Lists the same columns in the same order as ListAsDataTable.
	''' </summary>
	Public Const OpenRecordSelect As String = "" _
			 & "SELECT  ID, SupplierId, SupplierCode, SupplierDescription, PaymentNote, SupplierModuleId, SupplierModuleCode, SupplierModuleDescription, PlantingId, PlantingCode, ProduceId, ProduceCode, ProduceDescription, VarietyId, VarietyCode, VarietyDescription, SubVarietyId, SubVarietyCode, SubVarietyDescription, ReceivedUnits, SoldTce, AmountToPay, DeletedDate, InvoiceNumber, InvoiceDate, PaymentInvoiceId, ExportedTime, ExportedFile, ExportedToBanking, Emailed, AdditionalNote, Exported, NetPerTce, SalesTotal, SalesActual, PaidToDate, PaymentDue, AvailableToPay, PaymentAccountId, PaymentAccountPaymentId, FreightChargeTypeId, Type, ReceivedTce, SoldUnits, GrossSales, SoldWeight, ReceivedWeight, TotalSubsidies, SubsidyId FROM dbo.vw_PaymentPricingProgressInvoice"

	''' <summary>
	''' The array order matches ListAsDataTableColumnIndex, so ToArray()(i) names the column at
	''' index i.
	''' </summary>
	Public Shared Function ToArray() As String()
		' A new array is created on every call, so a caller can change the returned array without
		' affecting later calls. It holds 49 names at positions 0 to 48.
		Return { _
			Id, _
			SupplierId, _
			SupplierCode, _
			SupplierDescription, _
			PaymentNote, _
			SupplierModuleId, _
			SupplierModuleCode, _
			SupplierModuleDescription, _
			PlantingId, _
			PlantingCode, _
			ProduceId, _
			ProduceCode, _
			ProduceDescription, _
			VarietyId, _
			VarietyCode, _
			VarietyDescription, _
			SubVarietyId, _
			SubVarietyCode, _
			SubVarietyDescription, _
			ReceivedUnits, _
			SoldTce, _
			AmountToPay, _
			DeletedDate, _
			InvoiceNumber, _
			InvoiceDate, _
			PaymentInvoiceId, _
			ExportedTime, _
			ExportedFile, _
			ExportedToBanking, _
			Emailed, _
			AdditionalNote, _
			Exported, _
			NetPerTce, _
			SalesTotal, _
			SalesActual, _
			PaidToDate, _
			PaymentDue, _
			AvailableToPay, _
			PaymentAccountId, _
			PaymentAccountPaymentId, _
			FreightChargeTypeId, _
			Type, _
			ReceivedTce, _
			SoldUnits, _
			GrossSales, _
			SoldWeight, _
			ReceivedWeight, _
			TotalSubsidies, _
			SubsidyId _
		 }
	End Function

End Class

#End Region

''' <summary>
''' These are the ordinal positions of the columns in ListAsDataTable and
''' FetchPaymentInvoiceLines. Reordering either SELECT without updating these values shifts
''' every index-based read.
''' </summary>
Public Enum ListAsDataTableColumnIndex
	''' <summary>
	''' In FetchPaymentInvoiceLines this position holds the literal 0 for every row, so index 0
	''' cannot tell rows apart in that result.
	''' </summary>
	Id = 0
	SupplierId = 1
	SupplierCode = 2
	SupplierDescription = 3
	PaymentNote = 4
	SupplierModuleId = 5
	SupplierModuleCode = 6
	SupplierModuleDescription = 7
	PlantingId = 8
	PlantingCode = 9
	ProduceId = 10
	ProduceCode = 11
	ProduceDescription = 12
	VarietyId = 13
	VarietyCode = 14
	VarietyDescription = 15
	SubVarietyId = 16
	SubVarietyCode = 17
	SubVarietyDescription = 18
	ReceivedUnits = 19
	SoldTce = 20
	''' <summary>
	''' Example: row(CInt(ListAsDataTableColumnIndex.AmountToPay)) reads position 21 in either
	''' result table.
	''' </summary>
	AmountToPay = 21
	DeletedDate = 22
	InvoiceNumber = 23
	InvoiceDate = 24
	''' <summary>
	''' In the grouped result, this position holds the invoice that the CTE chose as the highest
	''' PaymentInvoiceId for the row's key.
	''' </summary>
	PaymentInvoiceId = 25
	ExportedTime = 26
	ExportedFile = 27
	ExportedToBanking = 28
	Emailed = 29
	AdditionalNote = 30
	Exported = 31
	NetPerTce = 32
	SalesTotal = 33
	SalesActual = 34
	PaidToDate = 35
	PaymentDue = 36
	AvailableToPay = 37
	PaymentAccountId = 38
	PaymentAccountPaymentId = 39
	''' <summary>
	''' Values at this position come back as 2 or -1 from FetchPaymentInvoiceLines, while the filter
	''' on this column compares the raw freight type.
	''' </summary>
	FreightChargeTypeId = 40
	Type = 41
	ReceivedTce = 42
	SoldUnits = 43
	GrossSales = 44
	SoldWeight = 45
	ReceivedWeight = 46
	TotalSubsidies = 47
	''' <summary>
	''' As the last value, 48 plus one gives the column count of 49, which the length of the ToArray
	''' result matches.
	''' </summary>
	SubsidyId = 48
End Enum

 End Class
