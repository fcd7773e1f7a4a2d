Namespace FreightForwarderDespatchNoteDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_FreightForwarderDespatchNote table from the vw_FreightForwarderDespatchNote view.
    ''' </summary>
    Public Class vw_FreightForwarderDespatchNoteTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_FreightForwarderDespatchNote")
        End Sub

    End Class

End Namespace
