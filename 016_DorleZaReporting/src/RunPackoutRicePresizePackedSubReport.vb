' A DevExpress sub-report for packed presize rice data that hides repeated variety headers and
' fills percentage and net-bushel summary labels. The header handler keeps the last variety code
' and a hide flag in fields between PrintOnPage calls, so its result depends on the order in which
' the rows print. Each label handler reads the whole bound DataTable and compares it with the
' current row's column values through GetCurrentColumnValue. It writes an empty string when there
' is no table or it has no rows.
Imports DevExpress.XtraReports.UI

Public Class RunPackoutRicePresizePackedSubReport

#Region "Member Variables"
    Private _sysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Holds the VarietyCode of the last header printed, despite its name; an empty value means no
    ''' header has been recorded yet.
    ''' </summary>
    Private _oldGrade As String = String.Empty
    ''' <summary>
    ''' Set when the previous call hid the header, so that the next call on a later page shows it
    ''' again.
    ''' </summary>
    Private _hideHeader As Boolean = False
#End Region

#Region "Constructor"
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
    End Sub
#End Region

#Region "Events"

    Private Sub tblHeader_PrintOnPage(ByVal sender As Object, ByVal e As PrintOnPageEventArgs) Handles tblHeader.PrintOnPage
        ' Don't print the header if it is the same as the header printed before, this is to handle page breaks
        Dim data As DataTable = DataSource

        If data IsNot Nothing Then
            If data.Rows.Count > 0 Then
                ' A hide lasts for one call only: when the header was hidden and the report is
                ' past the first page, the header is shown again and the flag is cleared.
                If _hideHeader AndAlso e.PageIndex > 0 Then
                    Me.tblHeader.Visible = True
                    _hideHeader = False
                Else
                    If e.PageIndex >= 0 Then
                        ' The first call only records the variety and leaves the header's
                        ' visibility unchanged.
                        If String.IsNullOrEmpty(_oldGrade) Then
                            _oldGrade = GetCurrentColumnValue("VarietyCode")
                        Else
                            ' The same variety as the last header hides this one; a new variety
                            ' shows the header and becomes the one to compare against.
                            If _oldGrade = GetCurrentColumnValue("VarietyCode") Then
                                Me.tblHeader.Visible = False
                                _hideHeader = True
                            Else
                                Me.tblHeader.Visible = True
                                _hideHeader = False

                                _oldGrade = GetCurrentColumnValue("VarietyCode")
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub lblPackPercent_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles lblPackPercent.BeforePrint
        Dim data As DataTable = DataSource

        If data IsNot Nothing Then
            If data.Rows.Count > 0 Then
                ' A row counts only when all seven key columns equal the current row's values. For
                ' example, with packed weights 30, 20 and 50 where only the 20 matches, the result
                ' is 20 / 100 * 100 = 20.00%.
                Dim packedWeight = data.AsEnumerable.Where(Function(w) CBool(w.Item("VarietyCode") = GetCurrentColumnValue("VarietyCode")) AndAlso CBool(w.Item("GradeCode") = GetCurrentColumnValue("GradeCode")) AndAlso CBool(w.Item("PackTypeCode") = GetCurrentColumnValue("PackTypeCode")) AndAlso CBool(w.Item("HandlingUnitCode") = GetCurrentColumnValue("HandlingUnitCode")) AndAlso CBool(w.Item("ItemBrandCode") = GetCurrentColumnValue("ItemBrandCode")) AndAlso CBool(w.Item("ProductSizeCode") = GetCurrentColumnValue("ProductSizeCode")) AndAlso CBool(w.Item("LabelTypeDescription") = GetCurrentColumnValue("LabelTypeDescription"))).Sum(Function(s) CDec(s.Item("PackedWeight")))
                Dim total = data.AsEnumerable.Sum(Function(s) CDec(s.Item("PackedWeight")))
                Dim percentage = (packedWeight / total) * 100

                lblPackPercent.Text = $"{Format(percentage, "n2")}%"
            Else
                lblPackPercent.Text = String.Empty
            End If
        Else
            lblPackPercent.Text = String.Empty
        End If
    End Sub

    Private Sub lblPackPercentVariety_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles lblPackPercentVariety.BeforePrint
        Dim data As DataTable = DataSource

        If data IsNot Nothing Then
            If data.Rows.Count > 0 Then
                ' Unlike the row percentage, this matches on VarietyCode alone, so it gives the
                ' variety's share of the total packed weight.
                Dim packedWeight = data.AsEnumerable.Where(Function(w) w.Item("VarietyCode") = GetCurrentColumnValue("VarietyCode")).Sum(Function(s) CDec(s.Item("PackedWeight")))
                Dim total = data.AsEnumerable.Sum(Function(s) CDec(s.Item("PackedWeight")))
                Dim percentage = (packedWeight / total) * 100

                lblPackPercentVariety.Text = $"{Format(percentage, "n2")}%"
            Else
                lblPackPercentVariety.Text = String.Empty
            End If
        Else
            lblPackPercentVariety.Text = String.Empty
        End If
    End Sub

    Private Sub lblNetBUVariety_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles lblNetBUVariety.BeforePrint
        Dim total As Decimal = 0
        Dim bushels As Decimal = 0
        Dim netBU As Decimal = 0
        Dim totalBushels As Decimal = 0

        Dim data As DataTable = DataSource

        If data IsNot Nothing Then
            If data.Rows.Count > 0 Then
                Dim dt = data.AsEnumerable.Where(Function(w) w.Item("VarietyCode") = GetCurrentColumnValue("VarietyCode")).CopyToDataTable
                ' The anonymous type uses Key fields, so groups compare by the six column values
                ' rather than by instance.
                Dim results = dt.AsEnumerable.GroupBy(Function(g) New With {Key .Grade = g.Item("GradeCode"), Key .PackType = g.Item("PackTypeCode"), Key .HandlingUnit = g.Item("HandlingUnitCode"), Key .ItemBrand = g.Item("ItemBrandCode"), Key .ProductSize = g.Item("ProductSizeCode"), Key .LabelType = g.Item("LabelTypeDescription")})

                For Each row In results
                    bushels = row.Sum(Function(g) CDec(g.Item("Bushels")))
                    ' NetBu is read from the first row of each group, and the other rows' values
                    ' are not used.
                    netBU = CDec(row(0).Item("NetBu"))

                    totalBushels += bushels
                    total += (bushels * netBU)
                Next
                ' This is a bushel-weighted average. For example, a group of 10 bushels at NetBu
                ' 40 and one of 30 at 50 give (400 + 1500) / 40 = 47.5.
                lblNetBUVariety.Text = Format(total / totalBushels, "n1")
            Else
                lblNetBUVariety.Text = String.Empty
            End If
        Else
            lblNetBUVariety.Text = String.Empty
        End If
    End Sub
#End Region

End Class
