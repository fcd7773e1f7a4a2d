' Builds a portrait report of supplier deductions. Rows are grouped by one of five criteria taken
' from the arguments, and the report prints a per-group average rate and a grand average rate.
' When product details are on, each detail row can expand into a nested sub-report. The
' constructor stores the arguments and then calls Init, which sets the group field, the header
' binding and the width of the show/hide column. While printing, Detail_BeforePrint narrows the
' shared criteria object to the current row and fetches that row's sub-report data.
' collapsedValues is toggled by clicks in the preview and followed by CreateDocument; it decides
' which image each row shows and which sub-reports are cancelled.
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core

Public Class SupplierDeductionsSummary
    Inherits BaseReportPortrait

    Private mReportArgs As DorleZa.BusinessObjects.ReportDataFactory.SupplierDeductionsSummaryCriteriaArguments
    ''' <summary>
    ''' Payment-run grouping is only the starting value; the constructor replaces it with the
    ''' caller's choice.
    ''' </summary>
    Private mGroupBy As DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex = DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupByPaymentRun
    Private mShowProductDetails As Boolean = False
    ''' <summary>
    ''' Holds the UniqueRowID strings of rows whose product details are collapsed. It is an instance
    ''' field, so it survives the CreateDocument rebuilds triggered by clicks.
    ''' </summary>
    Private collapsedValues As New ArrayList

    Private ReadOnly Property ReportDS() As DataTable
        Get
            ' If DataSource is not a DataTable, the failed cast is caught and Nothing is returned,
            ' so callers check for Nothing instead of handling an exception.
            Try
                Return CType(Me.DataSource, DataTable)
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal szReportTitle As String, ByVal args As DorleZa.BusinessObjects.ReportDataFactory.SupplierDeductionsSummaryCriteriaArguments)
        MyBase.New(sysArgs, szReportTitle)
        InitializeComponent()

        mGroupBy = args.GroupByCriteria
        mSysArgs = sysArgs
        mReportArgs = args
        mShowProductDetails = args.ShowProductDetails

        ' Init reads mGroupBy and mShowProductDetails, so it must run after both are assigned
        ' above.
        Init()
    End Sub

    ''' <summary>
    ''' Each call adds another group field and another header binding, so calling it again after
    ''' construction would add a second grouping level.
    ''' </summary>
    Public Sub Init()
        Dim gf As New DevExpress.XtraReports.UI.GroupField()
        Select Case mGroupBy
            Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupByDeductionType
                gf.FieldName = "DeductionTypeID"
                lblGroupByHeader.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_GrowerDeductionsSummary.DeductionTypeCode"))
            Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupByChargeMethod
                gf.FieldName = "ChargeMethodID"
                lblGroupByHeader.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_GrowerDeductionsSummary.ChargeMethodDescription"))
            Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupBySupplier
                gf.FieldName = "SupplierID"
                lblGroupByHeader.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_GrowerDeductionsSummary.SupplierDescription"))
            Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupBySupplierModule
                gf.FieldName = "SupplierModuleID"
                lblGroupByHeader.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_GrowerDeductionsSummary.SupplierModuleCode"))
            ' Covers payment-run grouping and any value not listed above.
            Case Else
                gf.FieldName = "PaymentRunID"
                lblGroupByHeader.DataBindings.Add(New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_GrowerDeductionsSummary.PaymentRunNumber"))
        End Select
        GroupHeader1.GroupFields.Add(gf)

        ' Setting the width to zero as well as hiding the cells means the hidden column takes no
        ' space in the table.
        If Me.mShowProductDetails = False Then
            xrtcShowHide.Visible = False
            xrtcShowHide.WidthF = 0.0
            xrtcShowHideHeader.Visible = False
            xrtcShowHideHeader.WidthF = 0.0
        End If
    End Sub

    Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint
        ' The footer is cancelled outright for deduction-type and payment-run grouping. As a
        ' result, those two branches of the Select below are never reached.
        If mGroupBy = DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupByDeductionType OrElse mGroupBy = DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupByPaymentRun Then
            e.Cancel = True
            Exit Sub
        End If

        If ReportDS IsNot Nothing AndAlso ReportDS.Rows.Count > 0 Then
            Dim criteria As String = ""
            Select Case mGroupBy
                Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupByDeductionType
                    criteria = "DeductionTypeID = " & CStr(Me.GetCurrentColumnValue("DeductionTypeID"))
                Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupByChargeMethod
                    criteria = "ChargeMethodID = " & CStr(Me.GetCurrentColumnValue("ChargeMethodID"))
                Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupBySupplier
                    criteria = "SupplierID = " & CStr(Me.GetCurrentColumnValue("SupplierID"))
                Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupBySupplierModule
                    criteria = "SupplierModuleID = " & CStr(Me.GetCurrentColumnValue("SupplierModuleID"))
                Case Else
                    criteria = "PaymentRunID = " & CStr(Me.GetCurrentColumnValue("PaymentRunID"))
            End Select

            ' Compute returns DBNull when no rows match or every value is null, so the average is
            ' only written when both sums exist. For example, Total 150 and Quantity 40 give
            ' "3.750", and 0.5 formats as ".500".
            If IsDBNull(ReportDS.Compute("Sum(Quantity)", criteria)) = False AndAlso IsDBNull(ReportDS.Compute("Sum(Total)", criteria)) = False Then
                xrtcAverageRate.Text = String.Format("{0:#.000}", CDbl(ReportDS.Compute("Sum(Total)", criteria)) / CDbl(ReportDS.Compute("Sum(Quantity)", criteria)))
            End If

        End If


    End Sub

    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Detail.BeforePrint
        ' All of the detail-row work below, including the sub-report fetch, is skipped when
        ' product details are off.
        If Me.mShowProductDetails Then
            xrtblDetailLine.BackColor = System.Drawing.Color.PapayaWhip

            If collapsedValues.Contains(CStr(Me.GetCurrentColumnValue("UniqueRowID"))) Then
                imgShowHide.Image = My.Resources.btn_Maximise
            Else
                imgShowHide.Image = My.Resources.btn_Minimise
            End If

            ' mReportArgs is the same object for every row, so the filters set here carry over to
            ' later rows. The deduction type is always narrowed; the second filter depends on the
            ' grouping.
            With mReportArgs
                .DeductionTypeId("=") = CInt(Me.GetCurrentColumnValue("DeductionTypeID"))
                Select Case mGroupBy
                    Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupByPaymentRun
                        .PaymentRunId("=") = CInt(Me.GetCurrentColumnValue("PaymentRunID"))
                    Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupByChargeMethod
                        .ChargeMethodId("=") = CInt(Me.GetCurrentColumnValue("ChargeMethodID"))
                    Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupBySupplier
                        .SupplierId("=") = CInt(Me.GetCurrentColumnValue("SupplierID"))
                    Case DorleZaConstants.SupplierDeductionsSummaryGroupByCriteriaIndex.fpSupplierDeductionsSummaryGroupBySupplierModule
                        .SupplierModuleId("=") = CInt(Me.GetCurrentColumnValue("SupplierModuleID"))
                End Select
            End With

            ' A new sub-report is built and its data is queried for every detail row, using the
            ' filters just set.
            Dim subReport As New SupplierDeductionsSubReport
            subReport.DataSource = DorleZa.BusinessObjects.ReportDataFactory.GetSupplierDeductionsSummaryDataSource(mSysArgs, mReportArgs)

            xrsrProductDetails.ReportSource = subReport
        End If

    End Sub

    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        If ReportDS IsNot Nothing AndAlso ReportDS.Rows.Count > 0 Then
            ' An empty filter string makes Compute sum across every row, which gives the grand
            ' average rate.
            If IsDBNull(ReportDS.Compute("Sum(Quantity)", "")) = False AndAlso IsDBNull(ReportDS.Compute("Sum(Total)", "")) = False Then
                lblRateTotal.Text = String.Format("{0:#.000}", CDbl(ReportDS.Compute("Sum(Total)", "")) / CDbl(ReportDS.Compute("Sum(Quantity)", "")))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The brick value is compared with the UniqueRowID strings that Detail_BeforePrint and
    ''' xrsrProductDetails_BeforePrint look up. Clicking once adds the ID to collapsedValues and
    ''' clicking again removes it.
    ''' </summary>
    Private Sub imgShowHide_PreviewClick(ByVal sender As Object, ByVal e As DevExpress.XtraReports.UI.PreviewMouseEventArgs) Handles imgShowHide.PreviewMouseUp
        If collapsedValues.Contains(CStr(e.Brick.Value)) Then
            collapsedValues.Remove(CStr(e.Brick.Value))
        Else
            collapsedValues.Add(CStr(e.Brick.Value))
        End If
        ' The document is rebuilt so that the BeforePrint handlers run again and pick up the new
        ' collapsed state.
        Me.CreateDocument()
    End Sub

    Private Sub imgShowHide_PreviewMouseMove(ByVal sender As Object, ByVal e As DevExpress.XtraReports.UI.PreviewMouseEventArgs) Handles imgShowHide.PreviewMouseMove
        ' Shows a hand cursor over the toggle image so it reads as clickable in the preview.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Hand
    End Sub

    ''' <summary>
    ''' Cancelling here stops the sub-report for a collapsed row from printing, although
    ''' Detail_BeforePrint has already fetched its data.
    ''' </summary>
    Private Sub xrsrProductDetails_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles xrsrProductDetails.BeforePrint
        If collapsedValues.Contains(CStr(Me.GetCurrentColumnValue("UniqueRowID"))) Then
            e.Cancel = True
        End If
    End Sub

End Class
