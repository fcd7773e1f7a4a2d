Namespace ConsignmentNoteDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_ConsignmentNote table from the vw_ConsignmentNote view.
    ''' </summary>
    Public Class vw_ConsignmentNoteTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_ConsignmentNote")
        End Sub

    End Class

End Namespace
