' Fills the page header of a DevExpress pallet card from its bound DataTable of pallet rows and a
' PalletCardFormat of display options. Each header print runs a fixed chain of steps that set
' logo, print time, sizes, marketer, inspection text, handling unit, a grower-line sub-report,
' earliest dates and the packhouse address. The steps share _cardFormat and _sysArgs, which only
' the two-argument constructor sets, so that constructor must be used before printing. The logo
' step runs before the marketer step so a marketer logo can replace the card logo.
Imports DorleZa
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Drawing.Printing
Imports System.IO
Imports System.Drawing
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Public Class TalveVikPalletCard
    ''' <summary>
    ''' Display switches and texts read by every population step; the header handler reads it
    ''' outside any Try.
    ''' </summary>
    Private _cardFormat As PalletCardFormat
    ''' <summary>
    ''' Passed to data queries and the supplier lookup, and used to log sub-report failures.
    ''' </summary>
    Private _sysArgs As ISystemArguments

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(sysArgs As ISystemArguments, cardFormat As PalletCardFormat)
        InitializeComponent()
        _cardFormat = cardFormat
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' Order matters: PopulateLogo leaves the image alone when ShowMarketer is set, so
    ''' PopulateMarketerData, which runs later, supplies it.
    ''' </summary>
    Private Sub PageHeader_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles PageHeader.BeforePrint
        PopulateLabelPrefix()
        PopulateLogo(_cardFormat.ShowMarketer)
        SetPrintedTime()
        PopulateSizeLabels()
        PopulateMarketerData()
        PopulateInspectionText()
        PopulateHandlingUnitData()

        ' The report must be bound to a DataTable; CType throws for any other source.
        Dim dt = CType(DataSource, DataTable)

        If dt.Rows.Count > 0 Then
            CreateSubReport(dt.Rows(0).NzStr("PalletNumber"))
        End If

        ' Earliest harvest and pack dates across all rows, not just the first, shown as
        ' day/month/year.
        Me.XrLabel18.Text = Format(dt.AsEnumerable().Select(Function(row) row("PackHarvestDate")).Min, "dd/MM/yyyy")
        Me.XrLabel19.Text = Format(dt.AsEnumerable().Select(Function(row) row("PackedOnDate")).Min, "dd/MM/yyyy")

        PopulateAddress()
    End Sub

    Private Sub PopulateInspectionText()
        ' Without the flag the designer's inspection text stays as it is.
        If _cardFormat.ReplaceInspectionText Then
            Me.txtInspectionText.Multiline = True
            Me.txtInspectionText.Text = _cardFormat.InspectionText
        End If
    End Sub

    Private Sub PopulateAddress()
        ' The label and its value are hidden together; the address text is set either way.
        Me.lblPackhouseAddress.Visible = _cardFormat.IncludePackhouseAddress
        Me.txtPackhouseAddress.Visible = _cardFormat.IncludePackhouseAddress

        Me.txtPackhouseAddress.Text = _cardFormat.PackhouseAddress
    End Sub

    Private Sub PopulateLabelPrefix()
        Dim labelPrefix As String = _cardFormat.LabelPrefix

        ' Fills up to ten controls named txtLabelPrefix1 to txtLabelPrefix10. A missing name gives
        ' Nothing and the Text assignment throws, which is swallowed, so layouts with fewer prefix
        ' labels still print.
        For i = 1 To 10
            Try
                CType(MyBase.FindControl(String.Format("txtLabelPrefix{0}", i), True), XRLabel).Text = labelPrefix
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Shows the card's own logo bytes. Null bytes clear the image, and unreadable image data is
    ''' caught and also clears it.
    ''' </summary>
    Private Sub PopulateLogo(ByVal showMarketer As Boolean)
        Try
            If showMarketer = True Then
                Exit Sub
            End If
            Dim ms As MemoryStream = If(_cardFormat.PalletCardLogo Is Nothing, Nothing, New MemoryStream(_cardFormat.PalletCardLogo))
            pbCompanyLogo.Image = If(ms Is Nothing, Nothing, Image.FromStream(ms))
        Catch ex As Exception
            pbCompanyLogo.Image = Nothing
        End Try
    End Sub

    Private Sub SetPrintedTime()
        Try
            ' Time of printing only, 24-hour clock.
            txtPrintedTime.Text = Now.ToString("HH:mm:ss")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Binds the grower-line sub-report to this pallet's rows, capped at 14. TotalRowCount is set
    ''' only when a 14th row is reached, e.g. 20 rows gives 14 shown and TotalRowCount 20, while 10
    ''' rows leaves it unset.
    ''' </summary>
    Private Sub CreateSubReport(ByVal palletNumber As String)
        Try
            Dim growerLineSubReport As New TalveVikGrowerLineSubReport
            Me.txtPalletNumber.Text = palletNumber

            Dim dt As New DataTable
            Dim args As New vw_GrowerLineReport.FilterArguments
            args.PalletNumber("=") = palletNumber
            dt = (New vw_GrowerLineReport(_sysArgs, Nothing)).ListAsDataTable(args)

            ' Clone copies only the schema, so rows are copied in one by one below.
            Dim reportTable As DataTable = dt.Clone()
            Dim rowCount = 1
            For Each r As DataRow In dt.Rows
                Dim nr = reportTable.NewRow()
                nr.ItemArray = r.ItemArray
                reportTable.Rows.Add(nr)
                If rowCount = 14 Then
                    growerLineSubReport.TotalRowCount = dt.Rows.Count
                    Exit For
                End If
                rowCount += 1
            Next
            growerLineSubReport.DataSource = reportTable
            ' Cleared so the sub-report binds straight to reportTable.
            growerLineSubReport.DataAdapter = Nothing
            growerLineSubReport.DataMember = ""
            subGrowerLines.ReportSource = growerLineSubReport
            If dt.Rows.Count > 0 Then
                Me.lblGrowerLineTotal.Text = "Total"
                ' The total sums Quantity over every fetched row, including rows beyond the 14
                ' shown.
                Me.txtGrowerLineTotal.Text = dt.AsEnumerable().Sum(Function(row) row.NzInt("Quantity"))
            End If
        Catch ex As Exception
            ' Logged so the failure is recorded; the card still prints, without grower lines.
            _sysArgs.LogError(ex)
        End Try
    End Sub

    Private Sub txtOrigin_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles txtOrigin.BeforePrint
        Try
            ' An empty Origin keeps the designer's text.
            If Not String.IsNullOrEmpty(_cardFormat.Origin) Then
                Me.txtOrigin.Text = _cardFormat.Origin
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Groups rows by ProductSizeCode and sums Units, then sorts descending so row 0 is the
    ''' dominant size. Example: sizes 70 (30+10) and 80 (25) give row 0 = 70 (40 units), and mixed
    ''' display shows "70/80".
    ''' </summary>
    Private Sub PopulateSizeLabels()
        Dim dt = CType(DataSource, DataTable)

        '//Group by Size
        Dim sizeTable As DataTable = dt.Clone()
        For Each grp In dt.AsEnumerable().GroupBy(Function(g) g("ProductSizeCode"))
            Dim r = sizeTable.NewRow
            ' Other columns, including FruitPerPack, come from the group's first source row.
            r.ItemArray = grp(0).ItemArray.Clone()
            r("ProductSizeCode") = grp.Key
            r("Units") = grp.Sum(Function(s) CType(s("Units"), Integer))
            sizeTable.Rows.Add(r)
        Next

        Dim dv = sizeTable.DefaultView
        dv.Sort = "Units desc"
        sizeTable = dv.ToTable()

        Dim size1 As String
        Dim contsize As String

        size1 = String.Format("{0}", sizeTable.Rows(0)("ProductSizeCode"))
        ' contsize is always the dominant size alone, even when labels 1 to 4 show a mixed pair.
        contsize = String.Format("{0}", sizeTable.Rows(0)("ProductSizeCode"))

        If _cardFormat.ShowMixedSize = True Then
            ' Each grouped row is a distinct size, so a count above 1 guarantees Rows(1) exists;
            ' only the top two sizes are shown.
            If sizeTable.AsEnumerable().Select(Function(s) s("ProductSizeCode")).Distinct().Count() > 1 Then
                'multiple product size
                Me.lblProductSize1.TextAlignment = TextAlignment.TopLeft
                Me.lblProductSize1.Font = New Font("Tahoma", 85, FontStyle.Regular)
                Me.lblProductSize2.TextAlignment = TextAlignment.MiddleCenter
                Me.lblProductSize2.Font = New Font("Tahoma", 62, FontStyle.Regular)
                size1 = String.Format("{0}/{1}", sizeTable.Rows(0)("ProductSizeCode"), sizeTable.Rows(1)("ProductSizeCode"))

                Me.lblProductSize1.Text = size1
                Me.lblProductSize2.Text = size1
                Me.lblProductSize3.Text = size1
                Me.lblProductSize4.Text = size1
            Else
                Me.lblProductSize1.TextAlignment = TextAlignment.TopCenter
                Me.lblProductSize1.Text = size1
                Me.lblProductSize2.TextAlignment = TextAlignment.MiddleCenter
                Me.lblProductSize2.Text = size1
                Me.lblProductSize3.Text = size1
                Me.lblProductSize4.Text = size1
            End If
        Else
            Me.lblProductSize1.TextAlignment = TextAlignment.TopCenter
            Me.lblProductSize1.Text = size1
            Me.lblProductSize2.TextAlignment = TextAlignment.MiddleCenter
            Me.lblProductSize2.Text = size1
            Me.lblProductSize3.Text = size1
            Me.lblProductSize4.Text = size1
        End If
        Me.lblProductSize5.Text = contsize
        Me.lblProductSize6.Text = contsize
        Me.lblProductSize7.Text = contsize
        Me.lblProductSize8.Text = contsize

        ' Labels 3, 4, 7 and 8 then show the dominant size row's FruitPerPack in place of the
        ' size.
        If _cardFormat.ShowCountWithSize Then
            Me.lblProductSize7.Text = String.Format("{0}", sizeTable.Rows(0)("FruitPerPack"))
            Me.lblProductSize8.Text = String.Format("{0}", sizeTable.Rows(0)("FruitPerPack"))

            Me.lblProductSize3.Text = String.Format("{0}", sizeTable.Rows(0)("FruitPerPack"))
            Me.lblProductSize4.Text = String.Format("{0}", sizeTable.Rows(0)("FruitPerPack"))
        End If
    End Sub

    Private Sub PopulateMarketerData()
        If _cardFormat.ShowMarketer Then
            Dim dt = CType(DataSource, DataTable)

            ' The supplier comes from the single row with the most Units, not from summed totals;
            ' on a tie the first such row wins.
            Dim maxUnit = dt.AsEnumerable().Select(Function(row) row.NzInt("Units")).Max
            Dim dr = dt.AsEnumerable().Where(Function(row) row.NzInt("Units") = maxUnit).Select(Function(row) row.NzStr("SupplierCode")).FirstOrDefault()
            Dim gradeCode = dt.AsEnumerable().Select(Function(row) row.NzStr("GradeCode")).Distinct()
            If Not String.IsNullOrEmpty(dr) Then
                Dim sup As New Supplier(_sysArgs)
                ' If the supplier cannot be opened, marketer labels and logo are left untouched.
                If sup.OpenRecordBySupplierCode(dr).Result = IMethodResult.MethodResultStatus.Ok Then
                    If sup.MarketerId > 0 Then
                        Me.lblMarketer.Text = "MKTR"
                        ' The parent marketer's code and logo are used only when some row carries
                        ' the session's default export grade and a parent marketer exists.
                        If gradeCode.Count > 0 AndAlso gradeCode.Contains(BusinessObjects.Application.SessionCache.DefaultExportGradeCode) AndAlso sup.Marketer.ParentMarketerId > 0 Then
                            Me.txtMarketer.Text = sup.Marketer.ParentMarketer.MarketerCode
                            Dim mm As MemoryStream = If(sup.Marketer.ParentMarketer.Logo Is Nothing, Nothing, New MemoryStream(sup.Marketer.ParentMarketer.Logo))
                            pbCompanyLogo.Image = If(mm Is Nothing, Nothing, Image.FromStream(mm))
                        Else
                            Me.txtMarketer.Text = sup.Marketer.MarketerCode
                            Dim mm As MemoryStream = If(sup.Marketer.Logo Is Nothing, Nothing, New MemoryStream(sup.Marketer.Logo))
                            pbCompanyLogo.Image = If(mm Is Nothing, Nothing, Image.FromStream(mm))
                        End If
                    Else
                        Me.lblMarketer.Text = String.Empty
                        Me.txtMarketer.Text = String.Empty
                        ' False bypasses the early exit, so the card's own logo is shown when the
                        ' supplier has no marketer.
                        PopulateLogo(False)
                    End If
                End If

            End If
        End If
    End Sub

    Private Sub PopulateHandlingUnitData()
        If _cardFormat.ShowHandlingUnit Then
            Dim dt = CType(DataSource, DataTable)

            Dim hu As String = ""
            Dim quantity As Decimal = 0

            ' Picks the handling unit with the largest summed Units. The strict comparison keeps
            ' the first group on a tie, e.g. A 40, B 40 gives A. If no group totals above zero, hu
            ' stays empty.
            For Each grp In dt.AsEnumerable().GroupBy(Function(s) s("HandlingUnitCode"))
                Dim q = grp.Sum(Function(x) CType(x("Units"), Decimal))
                If q > quantity Then
                    hu = grp(0)("HandlingUnitCode")
                    quantity = q
                End If
            Next

            Me.lblHandlingUnit.Text = "Hand Unit"
            Me.txtHandlingUnit.Text = hu
        End If
    End Sub

End Class
