Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Text
Imports System.Drawing.Printing

Namespace WelteLix
''' <summary>
''' CreateControls(...) creates from scratch (copes with dynamic structure). It uses the fonts and measures 
''' widths of columns, returning a max value for each column which is then used to create the subreport
'''  DO NOT DELETE this
''' </summary>
Public Class GenericDevExpSubReport
    ''' <summary>
    ''' All widths are measured with this bold font, including detail text, so the regular detail
    ''' font fits within the measured width.
    ''' </summary>
    Private _headerFont As Font = New Font("Arial", 8, FontStyle.Bold)
    Private _detailFont As Font = New Font("Arial", 8, FontStyle.Regular)
    Private _headerY As Integer

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        TopMargin.Visible = False
        BottomMargin.Visible = False

    End Sub

    Public Sub Init(datTable As DataTable, subReport As XRSubreport)

        Try
            'DO NOT DELETE this
            'CreateControls creates from screatch (copes with dynamic structure). It uses the fonts and measures 
            'widths of columns, returning a max value for each column which is then used to create the subreport
            Dim maxWidthSumF = subReport.WidthF
            Me.PageWidth = CInt(maxWidthSumF)
            ' headerY is the group header height minus the detail height. Header labels start this
            ' far down the band.
            CreateControls((Me.GroupHeader1.Height - Me.Detail.Height), datTable, Me.GroupHeader1, maxWidthSumF)
            Me.DataSource = datTable
            subReport.ReportSource = Me
        Catch ex As Exception
            ' If an exception is thrown, the steps after the failing one are skipped and its full
            ' text appears in LblErrMsg.
            With LblErrMsg
                .Text = ex.ToString
                .Visible = True
            End With
            subReport.ReportSource = Me
        End Try

    End Sub

    Private firstcol As Boolean = True
    Private Gr As Graphics = Nothing
    Private factor As Int32

    ''' <summary>
    ''' Create the controls for a subreport pass in the header Y location.
    ''' </summary>
    ''' <param name="headerY">
    ''' top of header so that it sits at the bottom of the grphHeaderBad
    ''' </param>
    Public Sub CreateControls(ByVal headerY As Integer, ByVal datTable As DataTable, grpHeaderBand As GroupHeaderBand, maxWidthF As Single)

        Dim XCoord As Integer
        _headerY = headerY 'drop down from attached line by a few pixels
        'the following code makes it possible to measure the width of a string

        Try

            Gr = Graphics.FromHwnd(IntPtr.Zero)

            ' Any unit other than hundredths of an inch is treated as tenths of a millimetre.
            If Me.ReportUnit = DevExpress.XtraReports.UI.ReportUnit.HundredthsOfAnInch Then
                Gr.PageUnit = System.Drawing.GraphicsUnit.Inch
                factor = 100
            Else
                Gr.PageUnit = System.Drawing.GraphicsUnit.Millimeter
                factor = 10
            End If

            'allocate column widths for all columns
            '----------------------------------------------------------------

            For Each datcolumn As DataColumn In datTable.Columns

                ' This must run after Gr and factor are set above, because measuring uses both. It
                ' also runs for hidden columns even though they get no controls.
                Dim maxWidthOfCurrentColumn = GetMaxWidthForColumn(datcolumn, datTable) 'work this one out FIRST
                Dim textalign As TextAlignment
                Dim datType = datcolumn.DataType.Name

                Dim formatString = String.Empty
                Select Case datType
                    Case "DateTime"
                        formatString = "{0:dd/MM/yy}"
                        textalign = TextAlignment.MiddleLeft
                    Case "Double", "Int32"
                        textalign = TextAlignment.MiddleRight
                    Case Else 'string
                        textalign = TextAlignment.MiddleLeft
                End Select

                'now create the headers and detail label for the details and the headers
                '----------------------------------------------------------------
                If datcolumn.ColumnMapping <> MappingType.Hidden Then

                    CreateHeaderLabel(grpHeaderBand, datcolumn.ColumnName, maxWidthOfCurrentColumn, XCoord, TextAlignment.TopCenter)

                    If datType = "Boolean" Then
                        CreateDetailCheckBox(Me.Detail, datcolumn, maxWidthOfCurrentColumn, XCoord)
                    Else
                        ' A "TextAlign" extended property overrides the per-type default
                        ' alignment. The stored value must be a valid TextAlignment number. It is
                        ' ignored for Boolean columns.
                        If datcolumn.ExtendedProperties.ContainsKey("TextAlign") Then textalign = CInt(datcolumn.ExtendedProperties.Item("TextAlign"))
                        CreateDetailLabel(Me.Detail, datcolumn, maxWidthOfCurrentColumn, XCoord, textalign, formatString)
                    End If

                    XCoord += maxWidthOfCurrentColumn
                    ' The gap is added in report units.
                    XCoord += 3 'three pixel gap
                End If

            Next

        Catch ex As Exception
            Throw ex
        Finally
            ' Gr is released here, so CalcTextWidth must not be called after CreateControls
            ' returns.
            If Gr IsNot Nothing Then
                Gr.Dispose()
            End If
        End Try

    End Sub

    Private Function CalcTextWidth(text As String) As Integer
        ' MeasureString returns inches or millimetres, depending on Gr.PageUnit. Multiplying by
        ' factor gives report units: 0.8 in × 100 = 80 hundredths of an inch, and 20 mm × 10 = 200
        ' tenths of a millimetre. This only works while CreateControls holds Gr open.
        Return Convert.ToInt32(Gr.MeasureString(text, _headerFont).Width * factor)
    End Function


    ''' <param name="datColumn">the column we are handling the width for</param>
    ''' <param name="datTable">the table we need to interogate</param>
    ''' <remarks>Gets the maxWidth for this column is the longest of the column title word or the maximum occurance of characters in the column!</remarks>
    Private Function GetMaxWidthForColumn(datColumn As DataColumn, datTable As DataTable) As Integer
        Dim maxWidthInPixels As Integer

        Dim maxWordWidth As Integer
        Dim longestWord As String = String.Empty

        Dim longestString As String = String.Empty
        ' The longest single word is used rather than the whole caption, so a multi-word caption
        ' can wrap onto several lines in the header.
        For Each word As String In Split(datColumn.Caption, " ")
            If maxWordWidth < word.Length Then
                maxWordWidth = word.Length
                longestWord = word
            End If
        Next

        Select Case datColumn.DataType.Name
            Case "DateTime"
                ' These are fixed samples of the widest expected text. The date sample matches the
                ' dd/MM/yy format applied to the detail label.
                longestString = "88/88/88"
            Case "Double"
                longestString = "99,999,999.00"
            Case "Int32"
                longestString = "99,999,999"
            Case "String"
                Dim currentColumnValueLength As Integer
                Dim rowIndex As Integer
                Dim longestIndex = -1
                For Each datRow As DataRow In datTable.Rows
                    If Not IsDBNull(datRow(datColumn)) Then
                        currentColumnValueLength = CStr(datRow(datColumn)).Length
                        ' maxWordWidth already holds the longest caption word's length. So a row
                        ' is recorded only when its value is longer than that word.
                        If maxWordWidth < currentColumnValueLength Then
                            maxWordWidth = currentColumnValueLength
                            longestIndex = rowIndex
                        End If
                    End If
                    rowIndex += 1
                Next
                ' If every value is null or no longer than the longest caption word, longestString
                ' stays empty and the caption word sets the width.
                If longestIndex > -1 Then
                    longestString = CStr(datTable.Rows(longestIndex).Item((datColumn))) 'the longest field value
                End If
            Case Else
                longestString = New String("X"c, 12)
        End Select

        ' Character counts are compared here, not measured widths. On a tie, the caption word is
        ' measured.
        If longestString.Length > longestWord.Length Then
            maxWidthInPixels = CalcTextWidth(longestString)
        Else
            maxWidthInPixels = CalcTextWidth(longestWord)
        End If

        Return maxWidthInPixels

    End Function

    Private Sub CreateHeaderLabel(ByVal grpHeaderBand As DevExpress.XtraReports.UI.GroupHeaderBand, ByVal textValue As String, ByVal width As Integer, ByVal x As Integer, ByVal align As TextAlignment)

        'create the column header
        Dim lblHeader = New XRLabel
        With lblHeader

            .BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Solid
            .BorderWidth = 1
            .Borders = BorderSide.Bottom
            .Font = _headerFont
            .TextAlignment = align
            .Width = width
            .Height = grpHeaderBand.Height
            .Text = textValue

            ' Every header label is shortened by _headerY, so every label's bottom edge meets the
            ' band bottom. firstcol is never
            ' reset.
            If firstcol = True Then
                .TopF = _headerY
                .Height = .Height - _headerY
                firstcol = False
            Else
                .TopF = _headerY 'drop down as the next line will have a carriage return 
                .Height = .Height - _headerY
            End If

            .Left = x
            .Visible = True

        End With
        grpHeaderBand.Controls.Add(lblHeader)

    End Sub

    Private Sub CreateDetailLabel(ByVal detail As DevExpress.XtraReports.UI.DetailBand, ByVal datcolumn As DataColumn, ByVal width As Integer, ByVal x As Integer, ByVal align As TextAlignment, Optional formatString As String = "")

        Dim lblControl = New XRLabel
        With lblControl
            .Name = String.Format("Lbl{0}", datcolumn.Ordinal)
            .BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Solid
            .BorderWidth = 1
            .Borders = BorderSide.None
            .Top = 0
            .Left = x
            .Height = detail.Height
            .Font = _detailFont
            .TextAlignment = align
            .Width = width

            Dim bind = New XRBinding("Text", datcolumn.Table, datcolumn.ColumnName, formatString)
            .DataBindings.Add(bind)
            .Visible = True
        End With
        detail.Controls.Add(lblControl)

    End Sub

    Private Sub CreateDetailCheckBox(ByVal detail As DevExpress.XtraReports.UI.DetailBand, ByVal datcolumn As DataColumn, ByVal columnWidth As Integer, ByVal x As Integer)

        Dim chkControl = New XRCheckBox
        With chkControl
            .DataBindings.AddRange(New XRBinding() {New XRBinding("Checked", datcolumn.Table, datcolumn.ColumnName)})
            .Font = _detailFont
            .Name = String.Format("Chk{0}", datcolumn.Ordinal)
            .SizeF = New System.Drawing.SizeF(46.33331!, 19.0!)
            .StylePriority.UseFont = False
            .StylePriority.UseTextAlignment = False
            .TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleJustify
            .Borders = BorderSide.None
            .Top = 0
            ' The check box's left edge is placed at the column midpoint.
            .Left = x + columnWidth \ 2
            .Height = detail.Height
            .Visible = True
        End With
        detail.Controls.Add(chkControl)
    End Sub


End Class
End Namespace
