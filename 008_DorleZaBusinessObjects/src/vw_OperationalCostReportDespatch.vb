' Runs the operational-cost report query over the vw_OperationalCostReportDespatch view and
' returns the rows as a DataTable. The constructor stores the class-level system arguments and
' transaction. ListAsDataTable passes both, with the caller's filter arguments, to
' Torvovia.Core.Data to build the where text, create the command and fill the table.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.DapperObjects
Partial Public Class vw_OperationalCostReportDespatch


    ''' <summary>
    ''' GetType().Name is evaluated at run time, so a derived class would report its own name. For
    ''' this class it yields the same text as TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            ' Reads the shared constant through Me; the value is identical for every instance.
            Return Me.TABLE_NAME
        End Get
    End Property

    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim groupBy As String = String.Empty
        Dim selection As String = String.Empty
        ' filterArgs is passed again to CreateCommand below, so the where text and the command
        ' come from the same instance.
        Dim whereStr As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Renames three columns: Type becomes CostLineType, and the sundry cost type code and
        ' description become OperationalCostType names. It also reads VendorDueDate,
        ' CreditToCustomer, the accounting columns, LoadingComplete and Finalised, none of which
        ' has a FieldNames constant or filter, and it omits the Id columns. Total casts Rate times
        ' Quantity to DECIMAL(16, 6), so Rate 2.5 and Quantity 4 give 10.000000.
        selection = "SELECT  dbo.vw_OperationalCostReportDespatch.Type AS CostLineType, dbo.vw_OperationalCostReportDespatch.InvoiceNumber, dbo.vw_OperationalCostReportDespatch.Comment, dbo.vw_OperationalCostReportDespatch.Reference, dbo.vw_OperationalCostReportDespatch.VendorDueDate, dbo.vw_OperationalCostReportDespatch.Rate, " &
                 "dbo.vw_OperationalCostReportDespatch.Quantity, dbo.vw_OperationalCostReportDespatch.Number, dbo.vw_OperationalCostReportDespatch.DespatchDate, dbo.vw_OperationalCostReportDespatch.OrderDate, " &
                 "dbo.vw_OperationalCostReportDespatch.EstimatedArrivalDate, dbo.vw_OperationalCostReportDespatch.RequiredDate, dbo.vw_OperationalCostReportDespatch.PackrunStartDate, " &
                 "dbo.vw_OperationalCostReportDespatch.PackrunEndDate, dbo.vw_OperationalCostReportDespatch.ReceiptedDate, dbo.vw_OperationalCostReportDespatch.CustomerCode, dbo.vw_OperationalCostReportDespatch.CustomerDescription, " &
                 "dbo.vw_OperationalCostReportDespatch.SupplierCode, dbo.vw_OperationalCostReportDespatch.SupplierDescription, dbo.vw_OperationalCostReportDespatch.FacilityCode, dbo.vw_OperationalCostReportDespatch.FacilityDescription, " &
                 "dbo.vw_OperationalCostReportDespatch.GraderCode, dbo.vw_OperationalCostReportDespatch.GraderDescription, dbo.vw_OperationalCostReportDespatch.ExternalReference, " &
                 "dbo.vw_OperationalCostReportDespatch.ExternalLoadNumber, dbo.vw_OperationalCostReportDespatch.SundryCostTypeCode AS OperationalCostTypeCode, " &
                 "dbo.vw_OperationalCostReportDespatch.SundryCostTypeDescription AS OperationalCostTypeDescription, dbo.vw_OperationalCostReportDespatch.OperationalCostGroupCode, dbo.vw_OperationalCostReportDespatch.OperationalCostGroupDescription, " &
                 "dbo.vw_OperationalCostReportDespatch.ChargeMethodCode, dbo.vw_OperationalCostReportDespatch.ChargeMethodDescription, dbo.vw_OperationalCostReportDespatch.VendorCode, dbo.vw_OperationalCostReportDespatch.VendorDescription, " &
                 "dbo.vw_OperationalCostReportDespatch.GstApplicable, " &
                 "CAST(dbo.vw_OperationalCostReportDespatch.Rate * dbo.vw_OperationalCostReportDespatch.Quantity AS DECIMAL(16, 6)) AS Total, " &
                 "dbo.vw_OperationalCostReportDespatch.ChargeToCustomer, dbo.vw_OperationalCostReportDespatch.Exported, " &
                 "dbo.vw_OperationalCostReportDespatch.Paid, dbo.vw_OperationalCostReportDespatch.VendorRate, dbo.vw_OperationalCostReportDespatch.CreditToCustomer, " &
                 "dbo.vw_OperationalCostReportDespatch.AccountingCode, dbo.vw_OperationalCostReportDespatch.AccountingDescription, " &
                 "dbo.vw_OperationalCostReportDespatch.AccountingTaxType, dbo.vw_OperationalCostReportDespatch.AlternateAccountingCode, " &
                 "dbo.vw_OperationalCostReportDespatch.AlternateAccountingTaxType, dbo.vw_OperationalCostReportDespatch.LoadingComplete, " &
                 "dbo.vw_OperationalCostReportDespatch.Finalised " &
                 "FROM dbo.vw_OperationalCostReportDespatch"

        ' Groups by every selected column except the computed Total, which is built from the
        ' grouped Rate and Quantity. With no aggregate, rows agreeing on all these columns come
        ' back once. Since no Id column is selected, two cost lines with identical values here
        ' collapse into one row.
        groupBy = "GROUP BY vw_OperationalCostReportDespatch.Type, vw_OperationalCostReportDespatch.InvoiceNumber, vw_OperationalCostReportDespatch.Comment, vw_OperationalCostReportDespatch.Reference, vw_OperationalCostReportDespatch.VendorDueDate, vw_OperationalCostReportDespatch.Rate, vw_OperationalCostReportDespatch.Quantity, vw_OperationalCostReportDespatch.Number, " &
                    "vw_OperationalCostReportDespatch.DespatchDate, vw_OperationalCostReportDespatch.OrderDate, vw_OperationalCostReportDespatch.EstimatedArrivalDate, vw_OperationalCostReportDespatch.RequiredDate, vw_OperationalCostReportDespatch.PackrunStartDate, " &
                    "vw_OperationalCostReportDespatch.PackrunEndDate, vw_OperationalCostReportDespatch.ReceiptedDate, vw_OperationalCostReportDespatch.CustomerCode, vw_OperationalCostReportDespatch.CustomerDescription, vw_OperationalCostReportDespatch.SupplierCode, " &
                    "vw_OperationalCostReportDespatch.SupplierDescription, vw_OperationalCostReportDespatch.FacilityCode, vw_OperationalCostReportDespatch.FacilityDescription, vw_OperationalCostReportDespatch.GraderCode, " &
                    "vw_OperationalCostReportDespatch.GraderDescription, vw_OperationalCostReportDespatch.ExternalReference, vw_OperationalCostReportDespatch.ExternalLoadNumber, vw_OperationalCostReportDespatch.SundryCostTypeCode, vw_OperationalCostReportDespatch.SundryCostTypeDescription, " &
                    "vw_OperationalCostReportDespatch.OperationalCostGroupCode, vw_OperationalCostReportDespatch.OperationalCostGroupDescription, vw_OperationalCostReportDespatch.ChargeMethodCode, vw_OperationalCostReportDespatch.ChargeMethodDescription, " &
                    "vw_OperationalCostReportDespatch.VendorCode, vw_OperationalCostReportDespatch.VendorDescription, vw_OperationalCostReportDespatch.GstApplicable, vw_OperationalCostReportDespatch.ChargeToCustomer, " &
                    "vw_OperationalCostReportDespatch.Exported, vw_OperationalCostReportDespatch.Paid, vw_OperationalCostReportDespatch.VendorRate, vw_OperationalCostReportDespatch.CreditToCustomer, " &
                    "vw_OperationalCostReportDespatch.AccountingCode, vw_OperationalCostReportDespatch.AccountingDescription, vw_OperationalCostReportDespatch.AccountingTaxType, vw_OperationalCostReportDespatch.AlternateAccountingCode, " &
                    "vw_OperationalCostReportDespatch.AlternateAccountingTaxType, vw_OperationalCostReportDespatch.LoadingComplete, vw_OperationalCostReportDespatch.Finalised"


        Try

            Dim dt As DataTable

            ' The empty string fills the argument slot between the where text and the group-by
            ' text. The command is disposed when the Using block ends, after ExecuteDataTable has
            ' produced dt.
            Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs,
                                                                             mdbTransaction,
                                                                             filterArgs,
                                                                             selection,
                                                                             whereStr,
                                                                             String.Empty,
                                                                             groupBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs,
                                                         mdbTransaction,
                                                         cmd)
            End Using
            Return dt

        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception carrying only the message. The
            ' original exception type, stack trace and inner exception are not attached.
            Throw New Exception(ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Stores the two values ListAsDataTable passes to every query; both are kept exactly as given.
    ''' </summary>
    Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
