Imports DevExpress.XtraPrinting.Drawing

Public Class WatermarkGenerator
    Public Enum WaterMarkType
        Draft
    End Enum

    Public Shared Sub AddWaterMark(report As DevExpress.XtraReports.IReport, type As WaterMarkType)
        Select Case type
            Case WaterMarkType.Draft
                With report.Watermark
                    ' PadLeft(7) on the five-letter word adds two leading spaces, giving "
                    ' DRAFT".
                    .Text = "DRAFT".PadLeft(7)
                    .ForeColor = Color.Gray
                    ' False draws the text over the report content rather than behind it.
                    .ShowBehind = False
                    .ImageAlign = ContentAlignment.TopCenter
                    .TextDirection = DirectionMode.ForwardDiagonal
                    .TextTransparency = 50
                    .Font = New Font("Times New Roman", 100, FontStyle.Regular)
                End With
        End Select
    End Sub

    'For VS2019 bug preventing assignment of watermark in report.ExportOptions.Text.HtmlExportMode = HtmlExportMode.SingleFilePageByPage
    '*****NOTE: With this method the WaterMark can only be displayed once, So no point doing multiple preview*****
    Public Shared Sub AssignWaterMarkToPages(report As DevExpress.XtraReports.UI.XtraReport)
        If Not report.Watermark.IsEmpty Then
            ' Only pages already generated are covered; pages built after this call get no
            ' watermark.
            For Each pg As DevExpress.XtraPrinting.Page In report.Pages
                pg.AssignWatermark(report.Watermark)
            Next
        End If
    End Sub
End Class
