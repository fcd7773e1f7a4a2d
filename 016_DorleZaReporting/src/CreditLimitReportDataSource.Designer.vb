''' <summary>
''' Typed DataSet of the vw_CreditLimitReport table that the reports bind; their callers hand them the data.
''' </summary>
Public Class CreditLimitReportDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("CreditLimitReportDataSource",
            NewTable("vw_CreditLimitReport", "CustomerCode", "CustomerDescription", "CustomerGroupCode", "CustomerGroupDescription", "EntityCode",
                "EntityName", "CurrencyCode", "CurrencyDescription", "CreditLimitAmount", "CurrentCreditAmount",
                "WarningLevelPercentage", "FromDate", "ToDate"))
    End Sub

End Class

Namespace CreditLimitReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_CreditLimitReport table from the vw_CreditLimitReport view.
    ''' </summary>
    Public Class vw_CreditLimitReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_CreditLimitReport")
        End Sub

    End Class

End Namespace
