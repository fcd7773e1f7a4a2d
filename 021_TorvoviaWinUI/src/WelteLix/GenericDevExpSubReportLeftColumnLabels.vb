' Builds the layout of a subreport at run time from a DataTable with one row. Each visible column
' gets a bold caption on the left and a bound value control on the right, stacked down the detail
' band. Init is the entry point: it copies the host subreport's width and the parent report's
' unit, then calls CreateControls. CreateControls measures every caption with a temporary screen
' Graphics to size the caption column, then places the controls. DetailY carries the running top
' position through that layout, and both fonts are shared by all created controls until Dispose.
Imports System.Data
Imports System.Drawing
Imports System.ComponentModel
Imports DevExpress.XtraReports.UI

Namespace WelteLix
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class GenericDevExpSubReportLeftColumnLabels
	Inherits XtraReport

	'XtraReport overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
		' The fonts are shared by every generated caption, label and checkbox, so they are freed
		' only after the base class has disposed those controls.
		If disposing Then
			_headerFont.Dispose()
			_detailFont.Dispose()
		End If
	End Sub

	'Required by the XtraReport Designer
	Private components As IContainer

	'NOTE: The following procedure is required by the XtraReport Designer
	'It can be modified using the XtraReport Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
		Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
		Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
		CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
		'
		'Detail
		'
		Me.Detail.HeightF = 15.0!
		Me.Detail.Name = "Detail"
		Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
		Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		'
		'TopMargin
		'
		Me.TopMargin.HeightF = 14.0!
		Me.TopMargin.Name = "TopMargin"
		Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
		Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.TopMargin.Visible = False
		'
		'BottomMargin
		'
		Me.BottomMargin.HeightF = 25.0!
		Me.BottomMargin.Name = "BottomMargin"
		Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
		Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		Me.BottomMargin.Visible = False
		'
		'GenericDevExpSubReportLeftColumnLabels
		'
		Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin})
		Me.Margins = New System.Drawing.Printing.Margins(24, 28, 14, 25)
		Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
		Me.Version = "15.2"
		CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

	End Sub
	Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
	Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
	Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand

	''' <summary>
	''' Live only while CreateControls runs, and CalcTextWidth depends on it.
	''' </summary>
	Private Gr As Graphics = Nothing
	''' <summary>
	''' Converts measured inches or millimetres into report units: 100 for hundredths of an inch, 10
	''' for tenths of a millimetre.
	''' </summary>
	Private factor As Int32
	Private _headerFont As New Font("Arial", 8, FontStyle.Bold)
	Private _detailFont As New Font("Arial", 8, FontStyle.Regular)
	Private DetailY As Integer
	Private Const ControlHeightInTenthsMM As Integer = 42

	Public Sub Init(ByVal datTable As DataTable, ByVal subReport As XRSubreport)
		' Every control binds to the table and shows one record, so zero or several rows raise
		' ApplicationException.
		If datTable.Rows.Count <> 1 Then Throw New ApplicationException("SubReport DataTable must have one row.")
		PageWidth = CInt(subReport.WidthF)
		' Must be set before CreateControls, which picks the measuring unit and factor from it.
		ReportUnit = CType(subReport.Report, XtraReport).ReportUnit
		CreateControls(datTable.Rows(0), CInt(subReport.WidthF))
		DataSource = datTable
		subReport.ReportSource = Me
	End Sub

	Private Sub CreateControls(ByVal datRow As DataRow, ByVal maxWidth As Int32)
		Dim maxLabelWidth As Int32
		Try
			Gr = Graphics.FromHwnd(IntPtr.Zero)
			If ReportUnit = DevExpress.XtraReports.UI.ReportUnit.HundredthsOfAnInch Then
				Gr.PageUnit = GraphicsUnit.Inch
				factor = 100
			Else
				Gr.PageUnit = GraphicsUnit.Millimeter
				factor = 10
			End If
			'=== Calculate column containing Labels width ========================================================================================
			For Each col As DataColumn In datRow.Table.Columns
				' Hidden columns are skipped in both loops, so the caption width matches what is
				' drawn.
				If col.ColumnMapping = MappingType.Hidden Then Continue For
				Dim lblWidth As Int32 = CalcTextWidth(col.Caption)
				If lblWidth > maxLabelWidth Then maxLabelWidth = lblWidth
			Next
			Dim X As Int32 = 2 'Add 2 for Offset
			Dim detailWidth As Int32 = maxLabelWidth + 4 'Add 4 to include "Shadow" width
			' Value controls start at maxLabelWidth + 4 and end 2 short of maxWidth. For example,
			' maxWidth 300 and a widest caption of 80 give x 84 and width 214. Note that
			' detailWidth is passed as x and labelWidth as the width.
			Dim labelWidth As Int32 = maxWidth - detailWidth - 2
			For Each col As DataColumn In datRow.Table.Columns
				If col.ColumnMapping = MappingType.Hidden Then Continue For
				CreateLabelCaption(Detail, col.Caption, maxLabelWidth, X, DetailY)
				Dim tpe As String = col.DataType.Name
				Dim formatString As String = String.Empty
				' Dates show day/month/two-digit year; every other type is bound unformatted.
				If tpe = "DateTime" Then formatString = "{0:dd/MM/yy}"
				Dim ctrl As XRControl
				If tpe = "Boolean" Then
					ctrl = CreateDetailCheckBox(Detail, col, labelWidth, detailWidth, DetailY)
				Else
					ctrl = CreateDetailLabel(Detail, col, labelWidth, detailWidth, DetailY, formatString)
				End If
				Detail.Controls.Add(ctrl)
				' A text row advances 22 (height 20 + 2) and a checkbox row 21, since its fixed
				' SizeF is 19 high.
				DetailY += (ctrl.Height + 2) '(2 extra whitespace between Controls)
			Next
			' For example, two text columns leave DetailY at 44, giving a band 46 high.
			Detail.HeightF = DetailY + 2
		Catch ex As Exception
			Throw ex
		Finally
			If Gr IsNot Nothing Then Gr.Dispose()
		End Try
	End Sub

	Private Sub CreateLabelCaption(band As DetailBand, textValue As String, width As Integer, x As Int32, y As Int32)
		Dim Lbl As New XRLabel
		Lbl.HeightF = 20
		Lbl.Font = _headerFont
		Lbl.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
		Lbl.Width = width
		Lbl.Text = textValue
		Lbl.TopF = y
		Lbl.Left = x
		Lbl.Visible = True
		band.Controls.Add(Lbl)
	End Sub

	''' <summary>
	''' Binds Text to the column through the table, so the value comes from the report's single data
	''' row.
	''' </summary>
	Private Function CreateDetailLabel(detail As DetailBand, datcolumn As DataColumn, width As Integer, x As Int32, y As Int32, Optional ByVal formatString As String = "") As XRLabel
		Dim Lbl As New XRLabel() With {.HeightF = 20, _
								  .Name = [String].Format("Lbl{0}", datcolumn.Ordinal), _
								  .BorderDashStyle = DevExpress.XtraPrinting.BorderDashStyle.Solid, _
								  .BorderWidth = 1, _
								  .Borders = DevExpress.XtraPrinting.BorderSide.None, _
								  .Top = y, _
								  .Left = x, _
								  .Font = _detailFont, _
								  .TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft, _
								  .Width = width}
		Lbl.DataBindings.Add(New XRBinding("Text", datcolumn.Table, datcolumn.ColumnName, formatString))
		Lbl.Visible = True
		Return Lbl
	End Function

	Private Function CreateDetailCheckBox(detail As DetailBand, datcolumn As DataColumn, columnWidth As Int32, x As Int32, y As Int32) As XRCheckBox
		Dim Chk As New XRCheckBox()
		With Chk
			.HeightF = 20
			.DataBindings.AddRange(New XRBinding() {New XRBinding("Checked", datcolumn.Table, datcolumn.ColumnName)})
			.Font = _detailFont
			.Name = [String].Format("Chk{0}", datcolumn.Ordinal)
			' The size is fixed at this value whatever column width the caller passes.
			.SizeF = New SizeF(46.33331F, 19.0!)
			.StylePriority.UseFont = False
			.StylePriority.UseTextAlignment = False
			.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
			.Borders = DevExpress.XtraPrinting.BorderSide.None
			.Top = y
			.Left = x
			.Visible = True
		End With
		Return Chk
	End Function

	Private Function CalcTextWidth(ByVal text As String) As Int32
		' Multiplies the width in inches or millimetres by factor and rounds it, so 0.8 inch
		' becomes 80.
		Return Convert.ToInt32(Gr.MeasureString(text, _headerFont).Width * factor)
	End Function
End Class
End Namespace
