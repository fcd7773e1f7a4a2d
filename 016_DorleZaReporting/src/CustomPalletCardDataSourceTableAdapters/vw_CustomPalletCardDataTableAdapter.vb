Namespace CustomPalletCardDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_CustomPalletCardData table from the vw_CustomPalletCardData view.
    ''' </summary>
    Public Class vw_CustomPalletCardDataTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_CustomPalletCardData")
        End Sub

    End Class

End Namespace
