''' <summary>
''' Typed DataSet of the vw_ContainerLoadoutSheet table that the reports bind; their callers hand them the data.
''' </summary>
Public Class ContainerLoadoutDataSource
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("ContainerLoadoutDataSource",
            NewTable("vw_ContainerLoadoutSheet", "DespatchID"))
    End Sub

End Class

Namespace ContainerLoadoutDataSourceTableAdapters

    ''' <summary>
    ''' Fills the report's vw_ContainerLoadoutSheet table from the vw_ContainerLoadoutSheet view.
    ''' </summary>
    Public Class vw_ContainerLoadoutSheetTableAdapter
        Inherits ReportTableAdapter

        Public Sub New()
            MyBase.New("vw_ContainerLoadoutSheet")
        End Sub

    End Class

End Namespace
