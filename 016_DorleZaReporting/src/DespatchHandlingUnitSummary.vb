''' <summary>
''' DespatchHandlingUnitSummary: its designer layout is not kept; ReportLayout builds the bands and controls it declares.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class DespatchHandlingUnitSummary
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' The consignment note and PDL layouts print the summary of the table they hand over; without
    ''' one (and for NTL) the DataSource the caller set stays.
    ''' </summary>
    Public Sub ConsignmentNoteChange(ByVal dataSource As DataTable)
        If dataSource IsNot Nothing Then Me.DataSource = dataSource
    End Sub

    Public Sub NTLChange()
        ConsignmentNoteChange(Nothing)
    End Sub

    Public Sub ObneTiaPDLChange(Optional ByVal dataSource As DataTable = Nothing)
        ConsignmentNoteChange(dataSource)
    End Sub

    Private Sub InitializeComponent()
        ReportLayout.Create(Me)
    End Sub

End Class
