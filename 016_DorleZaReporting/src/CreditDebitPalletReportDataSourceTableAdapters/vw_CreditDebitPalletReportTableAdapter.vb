Namespace CreditDebitPalletReportDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_CreditDebitPalletReport table from the vw_CreditDebitPalletReport view.
    ''' </summary>
    Public Class vw_CreditDebitPalletReportTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_CreditDebitPalletReport")
        End Sub

    End Class

End Namespace
