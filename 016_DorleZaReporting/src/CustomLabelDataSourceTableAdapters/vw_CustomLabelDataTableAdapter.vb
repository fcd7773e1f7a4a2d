Namespace CustomLabelDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_CustomLabelData table from the vw_CustomLabelData view.
    ''' </summary>
    Public Class vw_CustomLabelDataTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_CustomLabelData")
        End Sub

    End Class

End Namespace
