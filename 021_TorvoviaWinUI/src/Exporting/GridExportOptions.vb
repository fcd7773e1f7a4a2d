Imports DevExpress.XtraPrinting

Namespace Exporting

    ''' <summary>
    ''' POCO object for grid export options
    ''' </summary>
    Public Class GridExportOptions

        Public XlsExportOptions As XlsExportOptions
        Public XlsxExportOptions As XlsxExportOptions
        Public PdfExportOptions As PdfExportOptions
        ''' <summary>
        ''' Worker through which export progress is reported in the background.
        ''' </summary>
        Public BgwProgress As System.ComponentModel.BackgroundWorker

    End Class

End Namespace
