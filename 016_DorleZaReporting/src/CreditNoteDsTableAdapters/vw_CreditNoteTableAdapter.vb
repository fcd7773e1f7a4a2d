Namespace CreditNoteDsTableAdapters

    ''' <summary>
    ''' Fills the report's vw_CreditNote table from the vw_CreditNote view.
    ''' </summary>
    Public Class vw_CreditNoteTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_CreditNote")
        End Sub

    End Class

End Namespace
