' Summarises bin-advance rows from the vw_RiceBinAdvanceRemittanceAdvice view, one row per invoice
' line group. The constructor captures the system arguments and the database transaction.
' GetBinAdvanceInfoForInvoice reuses both when it builds and runs its command, so an instance
' stays tied to the transaction it was created with. The query text is split into SELECT, GROUP BY
' and ORDER BY fragments. The filter arguments supply the WHERE part and are also handed to
' command creation along with those fragments.
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class vw_RiceBinAdvanceRemittanceAdvice

	''' <summary>
	''' Every FieldNames-based filter property passes this as its table argument, and TableName
	''' returns it.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_RiceBinAdvanceRemittanceAdvice"

#Region "Class variables"

	''' <summary>
	''' Set only in the constructor and passed unchanged to CreateCommand and ExecuteDataTable by
	''' both query methods.
	''' </summary>
	Private mSysArgs As ISystemArguments
	''' <summary>
	''' Both query methods hand this same transaction to command creation and execution, so querying
	''' under a different transaction needs a new instance.
	''' </summary>
	Private mdbTransaction As Common.DbTransaction

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)

		MyBase.New

		mSysArgs = sysArgs
		mdbTransaction = transaction

	End Sub

	''' <summary>
	''' Returns aggregated rows. Every descriptive column is grouped and the quantity and money
	''' columns are summed, so view rows sharing invoice, supplier, module, planting, produce,
	''' variety, sub-variety, account, GL code, season, Type, invoice date and creation time
	''' collapse into one row.
	''' </summary>
	Public Function GetBinAdvanceInfoForInvoice(ByVal filterArgs As IFilterArguments) As DataTable
		Try
			' SortValue joins four descriptions and Type with +, so under SQL Server's default
			' null handling a NULL in any of them makes SortValue NULL. NetPerTce is a ratio of
			' sums, not a sum of ratios: SalesTotal 1000 and 500 with SoldTce 10 and 5 give 1500 /
			' 15 = 100. The CASE yields 0 when summed SoldTce is 0, so no division by zero occurs.
			Dim sqlCommand As String = "
			SELECT
				dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentInvoiceId,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierId,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierCode,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierDescription,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentNote,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierModuleId,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierModuleCode,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierModuleDescription,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.PlantingId,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.PlantingCode,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.ProduceId,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.ProduceCode,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.ProduceDescription,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.VarietyId,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.VarietyCode,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.VarietyDescription,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.SubVarietyId,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.SubVarietyCode,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.SubVarietyDescription,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentAccountId,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentAccountCode,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentAccountDescription,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.GLCode,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.GLDescription,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.SeasonCode,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.InvoiceDate,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.Type,
				dbo.vw_RiceBinAdvanceRemittanceAdvice.CreatedDateTime,
				(dbo.vw_RiceBinAdvanceRemittanceAdvice.ProduceDescription + dbo.vw_RiceBinAdvanceRemittanceAdvice.VarietyDescription + dbo.vw_RiceBinAdvanceRemittanceAdvice.SubVarietyDescription + dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierModuleDescription + dbo.vw_RiceBinAdvanceRemittanceAdvice.Type) AS SortValue,
				'Bin Advance' AS InvoiceType,
				SUM(dbo.vw_RiceBinAdvanceRemittanceAdvice.ReceivedUnits) AS ReceivedUnits,
				SUM(dbo.vw_RiceBinAdvanceRemittanceAdvice.ReceivedTCE) AS ReceivedTCE,
				SUM(dbo.vw_RiceBinAdvanceRemittanceAdvice.TotalToPay) AS TotalToPay,
				SUM(dbo.vw_RiceBinAdvanceRemittanceAdvice.SoldTce) AS SoldTce,
				SUM(dbo.vw_RiceBinAdvanceRemittanceAdvice.SalesActual) AS SalesActual,
				SUM(dbo.vw_RiceBinAdvanceRemittanceAdvice.SalesTotal) AS SalesTotal,
				(CASE WHEN SUM(dbo.vw_RiceBinAdvanceRemittanceAdvice.SoldTce) = 0 THEN 0 ELSE SUM(dbo.vw_RiceBinAdvanceRemittanceAdvice.SalesTotal)/SUM(dbo.vw_RiceBinAdvanceRemittanceAdvice.SoldTce) END) AS NetPerTce,
				SUM(dbo.vw_RiceBinAdvanceRemittanceAdvice.TotalAdvanced) AS TotalAdvanced
			FROM
				dbo.vw_RiceBinAdvanceRemittanceAdvice"
			' Must name every non-aggregated SELECT column, including those feeding SortValue; SQL
			' Server rejects the query if a column is added to the SELECT but not here.
			Dim groupBy As String = "
				GROUP BY
					dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentInvoiceId,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierId,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierCode,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierDescription,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentNote,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierModuleId,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierModuleCode,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierModuleDescription,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.PlantingId,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.PlantingCode,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.ProduceId,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.ProduceCode,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.ProduceDescription,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.VarietyId,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.VarietyCode,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.VarietyDescription,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.SubVarietyId,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.SubVarietyCode,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.SubVarietyDescription,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentAccountId,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentAccountCode,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.PaymentAccountDescription,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.GLCode,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.GLDescription,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.SeasonCode,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.Type,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.InvoiceDate,
					dbo.vw_RiceBinAdvanceRemittanceAdvice.CreatedDateTime"
			' Orders by the four descriptions only. Type is in SortValue but not in this ordering,
			' so rows that differ only in Type have no defined relative order.
			Dim orderBy As String = " Order By dbo.vw_RiceBinAdvanceRemittanceAdvice.ProduceDescription asc, dbo.vw_RiceBinAdvanceRemittanceAdvice.VarietyDescription asc, dbo.vw_RiceBinAdvanceRemittanceAdvice.SubVarietyDescription asc, dbo.vw_RiceBinAdvanceRemittanceAdvice.SupplierModuleDescription asc "
			' SQL applies WHERE to individual view rows before GROUP BY, so a filter on SoldTce or
			' TotalToPay tests row values, not the summed ones.
			Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
			Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlCommand, whereClause, orderBy, groupBy)
				' Gives the grouped query 120 seconds, whereas ListAsDataTable leaves the
				' provider's default timeout.
				dbCommand.CommandTimeout = 120
				Return ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
			End Using
		Catch ex As Exception
			' Callers receive a plain Exception carrying only the original message, without the
			' original exception type or an inner exception.
			Throw New Exception(ex.Message)
		End Try
	End Function

#End Region

End Class
