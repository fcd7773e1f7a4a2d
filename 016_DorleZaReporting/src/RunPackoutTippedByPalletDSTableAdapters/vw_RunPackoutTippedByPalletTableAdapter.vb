Namespace RunPackoutTippedByPalletDSTableAdapters

    ''' <summary>
    ''' Fills the report's vw_RunPackoutTippedByPallet table from the vw_RunPackoutTippedByPallet view.
    ''' </summary>
    Public Class vw_RunPackoutTippedByPalletTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_RunPackoutTippedByPallet")
        End Sub

    End Class

End Namespace
