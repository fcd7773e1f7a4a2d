<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelriVelPalletCard
    Inherits DevExpress.XtraReports.UI.XtraReport

    'XtraReport overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the XtraReport designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the XtraReport Designer
    'It can be modified using the XtraReport Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim CodeGenerator1 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator2 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator3 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator4 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator5 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator6 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator7 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator8 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator9 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator10 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator11 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator12 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator13 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim CodeGenerator14 As DevExpress.XtraPrinting.BarCode.Code128Generator = New DevExpress.XtraPrinting.BarCode.Code128Generator()
		Dim SelectQuery1 As DevExpress.DataAccess.Sql.SelectQuery = New DevExpress.DataAccess.Sql.SelectQuery()
		Dim Column1 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression1 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Table1 As DevExpress.DataAccess.Sql.Table = New DevExpress.DataAccess.Sql.Table()
		Dim Column2 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression2 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column3 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression28 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column4 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression29 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column5 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression3 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column6 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression4 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column7 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression31 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column8 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression32 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column9 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression35 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column10 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression36 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column11 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression37 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column12 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression20 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column13 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression8 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column14 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression34 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column15 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression10 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column16 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression16 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column17 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression33 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column18 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression17 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column19 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression30 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column20 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression19 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column21 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression5 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column22 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression39 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column23 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression40 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column24 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression41 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column25 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression42 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column26 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression43 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column27 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression44 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column28 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression45 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column29 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression46 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column30 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression47 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column31 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression48 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column32 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression49 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column33 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression50 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column34 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression51 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column35 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression52 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column36 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression53 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column37 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression54 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column38 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression55 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column39 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression56 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column40 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression57 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column41 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression58 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column42 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression6 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column43 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression7 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column44 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression9 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column45 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression11 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column46 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression12 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column47 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression13 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column48 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression14 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column49 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression15 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column50 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression18 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column51 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression21 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column52 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression22 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column53 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression23 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column54 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression24 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column55 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression25 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column56 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression26 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column57 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression27 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column58 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression38 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column59 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression59 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column60 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression60 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column61 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression61 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column62 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression62 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column63 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression63 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column64 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression64 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column65 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression65 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column66 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression66 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column67 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression67 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column68 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression68 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column69 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression69 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column70 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression70 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column71 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression71 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column72 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression72 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column73 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression73 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column74 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression74 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column75 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression75 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column76 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression76 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column77 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression77 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column78 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression78 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column79 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression79 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column80 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression80 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column81 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression81 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column82 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression82 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column83 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression83 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column84 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression84 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column85 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression85 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column86 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression86 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column87 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression87 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column88 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression88 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column89 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression89 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column90 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression90 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column91 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression91 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column92 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression92 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column93 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression93 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column94 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression94 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column95 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression95 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column96 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression96 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column97 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression97 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column98 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression98 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim Column99 As DevExpress.DataAccess.Sql.Column = New DevExpress.DataAccess.Sql.Column()
		Dim ColumnExpression99 As DevExpress.DataAccess.Sql.ColumnExpression = New DevExpress.DataAccess.Sql.ColumnExpression()
		Dim resources As System.ComponentModel.ComponentResourceManager = New ReportResources(GetType(SelriVelPalletCard))
		Me.Detail = New DevExpress.XtraReports.UI.DetailBand()
		Me.TopMargin = New DevExpress.XtraReports.UI.TopMarginBand()
		Me.BottomMargin = New DevExpress.XtraReports.UI.BottomMarginBand()
		Me.ReportHeader = New DevExpress.XtraReports.UI.ReportHeaderBand()
		Me.XrLabel36 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel35 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel34 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel33 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel32 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrTable1 = New DevExpress.XtraReports.UI.XRTable()
		Me.XrTableRow7 = New DevExpress.XtraReports.UI.XRTableRow()
		Me.XrTableCellTitle = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableRow1 = New DevExpress.XtraReports.UI.XRTableRow()
		Me.XrTableCell1 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableCell2 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableRow2 = New DevExpress.XtraReports.UI.XRTableRow()
		Me.XrTableCell3 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableCell4 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableRow3 = New DevExpress.XtraReports.UI.XRTableRow()
		Me.XrTableCell5 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableCell6 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableRow4 = New DevExpress.XtraReports.UI.XRTableRow()
		Me.XrTableCell7 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableCell8 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableRow5 = New DevExpress.XtraReports.UI.XRTableRow()
		Me.XrTableCell9 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableCell10 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableRow6 = New DevExpress.XtraReports.UI.XRTableRow()
		Me.XrTableCell11 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrTableCell12 = New DevExpress.XtraReports.UI.XRTableCell()
		Me.XrLabel30 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrBarCode13 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrBarCode11 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrLabel27 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrBarCode12 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrLabel29 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrBarCode9 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrLabel19 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel20 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrBarCode10 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrLabel21 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrBarCode7 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrLabel13 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel15 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrBarCode8 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrLabel17 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrBarCode5 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrLabel9 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel10 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrBarCode6 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrLabel11 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrBarCode3 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrLabel4 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrBarCode2 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrBarCode14 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.lblProdDesc3 = New DevExpress.XtraReports.UI.XRLabel()
		Me.lblProdDesc1 = New DevExpress.XtraReports.UI.XRLabel()
		Me.lblProdDesc2 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel25 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel23 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel8 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel22 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrSubProduct = New DevExpress.XtraReports.UI.XRSubreport()
		Me.XrBarCode4 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.pbCompanyLogo = New DevExpress.XtraReports.UI.XRPictureBox()
		Me.XrLabel24 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrBarCode1 = New DevExpress.XtraReports.UI.XRBarCode()
		Me.XrLabel16 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel14 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel2 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel7 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel6 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel1 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel12 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel3 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel5 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel18 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel28 = New DevExpress.XtraReports.UI.XRLabel()
		Me.XrLabel26 = New DevExpress.XtraReports.UI.XRLabel()
		Me.SqlDataSource1 = New DevExpress.DataAccess.Sql.SqlDataSource(Me.components)
		Me.CustomPalletCardDataSource1 = New DorleZa.Reporting.CustomPalletCardDataSource()
		Me.Vw_CustomPalletCardDataTableAdapter = New DorleZa.Reporting.CustomPalletCardDataSourceTableAdapters.vw_CustomPalletCardDataTableAdapter()
		CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.CustomPalletCardDataSource1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
		'
		'Detail
		'
		Me.Detail.Dpi = 100.0!
		Me.Detail.HeightF = 0.0!
		Me.Detail.Name = "Detail"
		Me.Detail.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
		Me.Detail.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		'
		'TopMargin
		'
		Me.TopMargin.Dpi = 100.0!
		Me.TopMargin.HeightF = 2.0!
		Me.TopMargin.Name = "TopMargin"
		Me.TopMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
		Me.TopMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		'
		'BottomMargin
		'
		Me.BottomMargin.Dpi = 100.0!
		Me.BottomMargin.HeightF = 1.0!
		Me.BottomMargin.Name = "BottomMargin"
		Me.BottomMargin.Padding = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 0, 0, 100.0!)
		Me.BottomMargin.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopLeft
		'
		'ReportHeader
		'
		Me.ReportHeader.Controls.AddRange(New DevExpress.XtraReports.UI.XRControl() {Me.XrLabel36, Me.XrLabel35, Me.XrLabel34, Me.XrLabel33, Me.XrLabel32, Me.XrTable1, Me.XrLabel30, Me.XrBarCode13, Me.XrBarCode11, Me.XrLabel27, Me.XrBarCode12, Me.XrLabel29, Me.XrBarCode9, Me.XrLabel19, Me.XrLabel20, Me.XrBarCode10, Me.XrLabel21, Me.XrBarCode7, Me.XrLabel13, Me.XrLabel15, Me.XrBarCode8, Me.XrLabel17, Me.XrBarCode5, Me.XrLabel9, Me.XrLabel10, Me.XrBarCode6, Me.XrLabel11, Me.XrBarCode3, Me.XrLabel4, Me.XrBarCode2, Me.XrBarCode14, Me.lblProdDesc3, Me.lblProdDesc1, Me.lblProdDesc2, Me.XrLabel25, Me.XrLabel23, Me.XrLabel8, Me.XrLabel22, Me.XrSubProduct, Me.XrBarCode4, Me.pbCompanyLogo, Me.XrLabel24, Me.XrBarCode1, Me.XrLabel16, Me.XrLabel14, Me.XrLabel2, Me.XrLabel7, Me.XrLabel6, Me.XrLabel1, Me.XrLabel12, Me.XrLabel3, Me.XrLabel5, Me.XrLabel18, Me.XrLabel28, Me.XrLabel26})
		Me.ReportHeader.Dpi = 100.0!
		Me.ReportHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ReportHeader.HeightF = 816.6667!
		Me.ReportHeader.Name = "ReportHeader"
		Me.ReportHeader.StylePriority.UseFont = False
		'
		'XrLabel36
		'
		Me.XrLabel36.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
		Me.XrLabel36.Dpi = 100.0!
		Me.XrLabel36.LocationFloat = New DevExpress.Utils.PointFloat(785.4167!, 681.8958!)
		Me.XrLabel36.Name = "XrLabel36"
		Me.XrLabel36.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel36.SizeF = New System.Drawing.SizeF(84.95837!, 23.0!)
		Me.XrLabel36.StylePriority.UseBorders = False
		Me.XrLabel36.StylePriority.UseTextAlignment = False
		Me.XrLabel36.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
		'
		'XrLabel35
		'
		Me.XrLabel35.Borders = DevExpress.XtraPrinting.BorderSide.Bottom
		Me.XrLabel35.Dpi = 100.0!
		Me.XrLabel35.LocationFloat = New DevExpress.Utils.PointFloat(785.4167!, 658.8959!)
		Me.XrLabel35.Name = "XrLabel35"
		Me.XrLabel35.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel35.SizeF = New System.Drawing.SizeF(84.95837!, 23.0!)
		Me.XrLabel35.StylePriority.UseBorders = False
		Me.XrLabel35.StylePriority.UseTextAlignment = False
		Me.XrLabel35.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
		'
		'XrLabel34
		'
		Me.XrLabel34.Dpi = 100.0!
		Me.XrLabel34.LocationFloat = New DevExpress.Utils.PointFloat(741.6668!, 681.8959!)
		Me.XrLabel34.Name = "XrLabel34"
		Me.XrLabel34.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel34.SizeF = New System.Drawing.SizeF(43.75!, 23.0!)
		Me.XrLabel34.StylePriority.UseTextAlignment = False
		Me.XrLabel34.Text = "Date:"
		Me.XrLabel34.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomRight
		'
		'XrLabel33
		'
		Me.XrLabel33.Dpi = 100.0!
		Me.XrLabel33.LocationFloat = New DevExpress.Utils.PointFloat(715.6251!, 658.8959!)
		Me.XrLabel33.Name = "XrLabel33"
		Me.XrLabel33.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel33.SizeF = New System.Drawing.SizeF(69.79163!, 22.99994!)
		Me.XrLabel33.StylePriority.UseTextAlignment = False
		Me.XrLabel33.Text = "Signature:"
		Me.XrLabel33.TextAlignment = DevExpress.XtraPrinting.TextAlignment.BottomLeft
		'
		'XrLabel32
		'
		Me.XrLabel32.Dpi = 100.0!
		Me.XrLabel32.Font = New System.Drawing.Font("Tahoma", 38.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel32.LocationFloat = New DevExpress.Utils.PointFloat(635.9893!, 738.1042!)
		Me.XrLabel32.Name = "XrLabel32"
		Me.XrLabel32.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel32.SizeF = New System.Drawing.SizeF(172.9689!, 68.83337!)
		Me.XrLabel32.StylePriority.UseFont = False
		Me.XrLabel32.StylePriority.UseTextAlignment = False
		Me.XrLabel32.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
		'
		'XrTable1
		'
		Me.XrTable1.Borders = CType((((DevExpress.XtraPrinting.BorderSide.Left Or DevExpress.XtraPrinting.BorderSide.Right) _
					Or DevExpress.XtraPrinting.BorderSide.Top) _
					Or DevExpress.XtraPrinting.BorderSide.Bottom), DevExpress.XtraPrinting.BorderSide)
		Me.XrTable1.Dpi = 100.0!
		Me.XrTable1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrTable1.LocationFloat = New DevExpress.Utils.PointFloat(883.4168!, 659.04!)
		Me.XrTable1.Name = "XrTable1"
		Me.XrTable1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 0, 0, 0, 100.0!)
		Me.XrTable1.Rows.AddRange(New DevExpress.XtraReports.UI.XRTableRow() {Me.XrTableRow7, Me.XrTableRow1, Me.XrTableRow2, Me.XrTableRow3, Me.XrTableRow4, Me.XrTableRow5, Me.XrTableRow6})
		Me.XrTable1.SizeF = New System.Drawing.SizeF(239.5833!, 121.6268!)
		Me.XrTable1.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 3, 0, 100.0!)
		Me.XrTable1.StylePriority.UseBorders = False
		Me.XrTable1.StylePriority.UseFont = False
		Me.XrTable1.StylePriority.UsePadding = False
		'
		'XrTableRow7
		'
		Me.XrTableRow7.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCellTitle})
		Me.XrTableRow7.Dpi = 100.0!
		Me.XrTableRow7.Name = "XrTableRow7"
		Me.XrTableRow7.Weight = 1.0R
		'
		'XrTableCellTitle
		'
		Me.XrTableCellTitle.Dpi = 100.0!
		Me.XrTableCellTitle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrTableCellTitle.Name = "XrTableCellTitle"
		Me.XrTableCellTitle.StylePriority.UseFont = False
		Me.XrTableCellTitle.StylePriority.UseTextAlignment = False
		Me.XrTableCellTitle.Text = "Inspected and Passed for Export"
		Me.XrTableCellTitle.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
		Me.XrTableCellTitle.Weight = 2.0R
		'
		'XrTableRow1
		'
		Me.XrTableRow1.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell1, Me.XrTableCell2})
		Me.XrTableRow1.Dpi = 100.0!
		Me.XrTableRow1.Name = "XrTableRow1"
		Me.XrTableRow1.Weight = 1.0R
		'
		'XrTableCell1
		'
		Me.XrTableCell1.CanGrow = False
		Me.XrTableCell1.Dpi = 100.0!
		Me.XrTableCell1.Name = "XrTableCell1"
		Me.XrTableCell1.Weight = 1.0R
		'
		'XrTableCell2
		'
		Me.XrTableCell2.CanGrow = False
		Me.XrTableCell2.Dpi = 100.0!
		Me.XrTableCell2.Name = "XrTableCell2"
		Me.XrTableCell2.Weight = 1.0R
		'
		'XrTableRow2
		'
		Me.XrTableRow2.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell3, Me.XrTableCell4})
		Me.XrTableRow2.Dpi = 100.0!
		Me.XrTableRow2.Name = "XrTableRow2"
		Me.XrTableRow2.Weight = 1.0R
		'
		'XrTableCell3
		'
		Me.XrTableCell3.Dpi = 100.0!
		Me.XrTableCell3.Name = "XrTableCell3"
		Me.XrTableCell3.Weight = 1.0R
		'
		'XrTableCell4
		'
		Me.XrTableCell4.Dpi = 100.0!
		Me.XrTableCell4.Name = "XrTableCell4"
		Me.XrTableCell4.Weight = 1.0R
		'
		'XrTableRow3
		'
		Me.XrTableRow3.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell5, Me.XrTableCell6})
		Me.XrTableRow3.Dpi = 100.0!
		Me.XrTableRow3.Name = "XrTableRow3"
		Me.XrTableRow3.Weight = 1.0R
		'
		'XrTableCell5
		'
		Me.XrTableCell5.Dpi = 100.0!
		Me.XrTableCell5.Name = "XrTableCell5"
		Me.XrTableCell5.Weight = 1.0R
		'
		'XrTableCell6
		'
		Me.XrTableCell6.Dpi = 100.0!
		Me.XrTableCell6.Name = "XrTableCell6"
		Me.XrTableCell6.Weight = 1.0R
		'
		'XrTableRow4
		'
		Me.XrTableRow4.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell7, Me.XrTableCell8})
		Me.XrTableRow4.Dpi = 100.0!
		Me.XrTableRow4.Name = "XrTableRow4"
		Me.XrTableRow4.Weight = 1.0R
		'
		'XrTableCell7
		'
		Me.XrTableCell7.Dpi = 100.0!
		Me.XrTableCell7.Name = "XrTableCell7"
		Me.XrTableCell7.Weight = 1.0R
		'
		'XrTableCell8
		'
		Me.XrTableCell8.Dpi = 100.0!
		Me.XrTableCell8.Name = "XrTableCell8"
		Me.XrTableCell8.Weight = 1.0R
		'
		'XrTableRow5
		'
		Me.XrTableRow5.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell9, Me.XrTableCell10})
		Me.XrTableRow5.Dpi = 100.0!
		Me.XrTableRow5.Name = "XrTableRow5"
		Me.XrTableRow5.Weight = 1.0R
		'
		'XrTableCell9
		'
		Me.XrTableCell9.Dpi = 100.0!
		Me.XrTableCell9.Name = "XrTableCell9"
		Me.XrTableCell9.Weight = 1.0R
		'
		'XrTableCell10
		'
		Me.XrTableCell10.Dpi = 100.0!
		Me.XrTableCell10.Name = "XrTableCell10"
		Me.XrTableCell10.Weight = 1.0R
		'
		'XrTableRow6
		'
		Me.XrTableRow6.Cells.AddRange(New DevExpress.XtraReports.UI.XRTableCell() {Me.XrTableCell11, Me.XrTableCell12})
		Me.XrTableRow6.Dpi = 100.0!
		Me.XrTableRow6.Name = "XrTableRow6"
		Me.XrTableRow6.Weight = 1.0R
		'
		'XrTableCell11
		'
		Me.XrTableCell11.Dpi = 100.0!
		Me.XrTableCell11.Name = "XrTableCell11"
		Me.XrTableCell11.Weight = 1.0R
		'
		'XrTableCell12
		'
		Me.XrTableCell12.Dpi = 100.0!
		Me.XrTableCell12.Name = "XrTableCell12"
		Me.XrTableCell12.Weight = 1.0R
		'
		'XrLabel30
		'
		Me.XrLabel30.Dpi = 100.0!
		Me.XrLabel30.Font = New System.Drawing.Font("Tahoma", 38.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel30.LocationFloat = New DevExpress.Utils.PointFloat(275.875!, 738.1042!)
		Me.XrLabel30.Name = "XrLabel30"
		Me.XrLabel30.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel30.SizeF = New System.Drawing.SizeF(360.1143!, 68.83337!)
		Me.XrLabel30.StylePriority.UseFont = False
		Me.XrLabel30.StylePriority.UseTextAlignment = False
		Me.XrLabel30.Text = "[LabelPrefix]"
		Me.XrLabel30.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
		Me.XrLabel30.WordWrap = False
		'
		'XrBarCode13
		'
		Me.XrBarCode13.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode13.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode13.Dpi = 100.0!
		Me.XrBarCode13.LocationFloat = New DevExpress.Utils.PointFloat(14.41714!, 738.1042!)
		Me.XrBarCode13.Name = "XrBarCode13"
		Me.XrBarCode13.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode13.ShowText = False
		Me.XrBarCode13.SizeF = New System.Drawing.SizeF(261.4579!, 68.83337!)
		Me.XrBarCode13.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 3, 0, 100.0!)
		Me.XrBarCode13.StylePriority.UseTextAlignment = False
		CodeGenerator1.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode13.Symbology = CodeGenerator1
		Me.XrBarCode13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleLeft
		'
		'XrBarCode11
		'
		Me.XrBarCode11.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode11.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode11.Dpi = 100.0!
		Me.XrBarCode11.LocationFloat = New DevExpress.Utils.PointFloat(25.70861!, 660.9376!)
		Me.XrBarCode11.Module = 1.0!
		Me.XrBarCode11.Name = "XrBarCode11"
		Me.XrBarCode11.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode11.ShowText = False
		Me.XrBarCode11.SizeF = New System.Drawing.SizeF(163.5416!, 46.95834!)
		Me.XrBarCode11.StylePriority.UseTextAlignment = False
		CodeGenerator2.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode11.Symbology = CodeGenerator2
		Me.XrBarCode11.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel27
		'
		Me.XrLabel27.Dpi = 100.0!
		Me.XrLabel27.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel27.LocationFloat = New DevExpress.Utils.PointFloat(25.70861!, 708.8959!)
		Me.XrLabel27.Name = "XrLabel27"
		Me.XrLabel27.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel27.SizeF = New System.Drawing.SizeF(163.5416!, 20.0!)
		Me.XrLabel27.StylePriority.UseFont = False
		Me.XrLabel27.StylePriority.UseTextAlignment = False
		Me.XrLabel27.Text = "[LabelPrefix]"
		Me.XrLabel27.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrBarCode12
		'
		Me.XrBarCode12.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode12.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode12.Dpi = 100.0!
		Me.XrBarCode12.LocationFloat = New DevExpress.Utils.PointFloat(211.2918!, 660.9376!)
		Me.XrBarCode12.Module = 1.0!
		Me.XrBarCode12.Name = "XrBarCode12"
		Me.XrBarCode12.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode12.ShowText = False
		Me.XrBarCode12.SizeF = New System.Drawing.SizeF(163.5416!, 46.95834!)
		Me.XrBarCode12.StylePriority.UseTextAlignment = False
		CodeGenerator3.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode12.Symbology = CodeGenerator3
		Me.XrBarCode12.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel29
		'
		Me.XrLabel29.Dpi = 100.0!
		Me.XrLabel29.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel29.LocationFloat = New DevExpress.Utils.PointFloat(211.2918!, 708.8959!)
		Me.XrLabel29.Name = "XrLabel29"
		Me.XrLabel29.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel29.SizeF = New System.Drawing.SizeF(163.5416!, 20.0!)
		Me.XrLabel29.StylePriority.UseFont = False
		Me.XrLabel29.StylePriority.UseTextAlignment = False
		Me.XrLabel29.Text = "[LabelPrefix]"
		Me.XrLabel29.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrBarCode9
		'
		Me.XrBarCode9.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode9.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode9.Dpi = 100.0!
		Me.XrBarCode9.LocationFloat = New DevExpress.Utils.PointFloat(211.4586!, 507.2919!)
		Me.XrBarCode9.Module = 1.0!
		Me.XrBarCode9.Name = "XrBarCode9"
		Me.XrBarCode9.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode9.ShowText = False
		Me.XrBarCode9.SizeF = New System.Drawing.SizeF(163.5416!, 48.95828!)
		Me.XrBarCode9.StylePriority.UseTextAlignment = False
		CodeGenerator4.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode9.Symbology = CodeGenerator4
		Me.XrBarCode9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel19
		'
		Me.XrLabel19.Dpi = 100.0!
		Me.XrLabel19.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel19.LocationFloat = New DevExpress.Utils.PointFloat(211.2918!, 556.2502!)
		Me.XrLabel19.Name = "XrLabel19"
		Me.XrLabel19.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel19.SizeF = New System.Drawing.SizeF(163.54!, 20.0!)
		Me.XrLabel19.StylePriority.UseFont = False
		Me.XrLabel19.StylePriority.UseTextAlignment = False
		Me.XrLabel19.Text = "[LabelPrefix]"
		Me.XrLabel19.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel20
		'
		Me.XrLabel20.Dpi = 100.0!
		Me.XrLabel20.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel20.LocationFloat = New DevExpress.Utils.PointFloat(211.4586!, 631.7087!)
		Me.XrLabel20.Name = "XrLabel20"
		Me.XrLabel20.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel20.SizeF = New System.Drawing.SizeF(163.5416!, 20.0!)
		Me.XrLabel20.StylePriority.UseFont = False
		Me.XrLabel20.StylePriority.UseTextAlignment = False
		Me.XrLabel20.Text = "[LabelPrefix]"
		Me.XrLabel20.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrBarCode10
		'
		Me.XrBarCode10.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode10.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode10.Dpi = 100.0!
		Me.XrBarCode10.LocationFloat = New DevExpress.Utils.PointFloat(211.4586!, 583.7504!)
		Me.XrBarCode10.Module = 1.0!
		Me.XrBarCode10.Name = "XrBarCode10"
		Me.XrBarCode10.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode10.ShowText = False
		Me.XrBarCode10.SizeF = New System.Drawing.SizeF(163.5416!, 46.95834!)
		Me.XrBarCode10.StylePriority.UseTextAlignment = False
		CodeGenerator5.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode10.Symbology = CodeGenerator5
		Me.XrBarCode10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel21
		'
		Me.XrLabel21.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel21.Dpi = 100.0!
		Me.XrLabel21.LocationFloat = New DevExpress.Utils.PointFloat(200.0003!, 583.7504!)
		Me.XrLabel21.Name = "XrLabel21"
		Me.XrLabel21.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel21.SizeF = New System.Drawing.SizeF(185.4166!, 72.1665!)
		Me.XrLabel21.StylePriority.UseBorders = False
		'
		'XrBarCode7
		'
		Me.XrBarCode7.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode7.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode7.Dpi = 100.0!
		Me.XrBarCode7.LocationFloat = New DevExpress.Utils.PointFloat(211.2918!, 351.3751!)
		Me.XrBarCode7.Module = 1.0!
		Me.XrBarCode7.Name = "XrBarCode7"
		Me.XrBarCode7.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode7.ShowText = False
		Me.XrBarCode7.SizeF = New System.Drawing.SizeF(163.5416!, 49.95837!)
		Me.XrBarCode7.StylePriority.UseTextAlignment = False
		CodeGenerator6.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode7.Symbology = CodeGenerator6
		Me.XrBarCode7.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel13
		'
		Me.XrLabel13.Dpi = 100.0!
		Me.XrLabel13.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel13.LocationFloat = New DevExpress.Utils.PointFloat(211.2918!, 401.3335!)
		Me.XrLabel13.Name = "XrLabel13"
		Me.XrLabel13.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel13.SizeF = New System.Drawing.SizeF(163.5416!, 20.0!)
		Me.XrLabel13.StylePriority.UseFont = False
		Me.XrLabel13.StylePriority.UseTextAlignment = False
		Me.XrLabel13.Text = "[LabelPrefix]"
		Me.XrLabel13.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel15
		'
		Me.XrLabel15.Dpi = 100.0!
		Me.XrLabel15.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel15.LocationFloat = New DevExpress.Utils.PointFloat(211.2921!, 482.792!)
		Me.XrLabel15.Name = "XrLabel15"
		Me.XrLabel15.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel15.SizeF = New System.Drawing.SizeF(163.5416!, 20.0!)
		Me.XrLabel15.StylePriority.UseFont = False
		Me.XrLabel15.StylePriority.UseTextAlignment = False
		Me.XrLabel15.Text = "[LabelPrefix]"
		Me.XrLabel15.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrBarCode8
		'
		Me.XrBarCode8.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode8.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode8.Dpi = 100.0!
		Me.XrBarCode8.LocationFloat = New DevExpress.Utils.PointFloat(211.2921!, 433.8336!)
		Me.XrBarCode8.Module = 1.0!
		Me.XrBarCode8.Name = "XrBarCode8"
		Me.XrBarCode8.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode8.ShowText = False
		Me.XrBarCode8.SizeF = New System.Drawing.SizeF(163.5416!, 48.95837!)
		Me.XrBarCode8.StylePriority.UseTextAlignment = False
		CodeGenerator7.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode8.Symbology = CodeGenerator7
		Me.XrBarCode8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel17
		'
		Me.XrLabel17.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel17.Dpi = 100.0!
		Me.XrLabel17.LocationFloat = New DevExpress.Utils.PointFloat(199.8337!, 429.8336!)
		Me.XrLabel17.Name = "XrLabel17"
		Me.XrLabel17.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel17.SizeF = New System.Drawing.SizeF(185.4166!, 77.45834!)
		Me.XrLabel17.StylePriority.UseBorders = False
		'
		'XrBarCode5
		'
		Me.XrBarCode5.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode5.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode5.Dpi = 100.0!
		Me.XrBarCode5.LocationFloat = New DevExpress.Utils.PointFloat(25.87522!, 507.2919!)
		Me.XrBarCode5.Module = 1.0!
		Me.XrBarCode5.Name = "XrBarCode5"
		Me.XrBarCode5.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode5.ShowText = False
		Me.XrBarCode5.SizeF = New System.Drawing.SizeF(163.5416!, 48.95828!)
		Me.XrBarCode5.StylePriority.UseTextAlignment = False
		CodeGenerator8.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode5.Symbology = CodeGenerator8
		Me.XrBarCode5.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel9
		'
		Me.XrLabel9.Dpi = 100.0!
		Me.XrLabel9.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel9.LocationFloat = New DevExpress.Utils.PointFloat(25.87522!, 556.2502!)
		Me.XrLabel9.Name = "XrLabel9"
		Me.XrLabel9.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel9.SizeF = New System.Drawing.SizeF(163.5416!, 20.0!)
		Me.XrLabel9.StylePriority.UseFont = False
		Me.XrLabel9.StylePriority.UseTextAlignment = False
		Me.XrLabel9.Text = "[LabelPrefix]"
		Me.XrLabel9.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel10
		'
		Me.XrLabel10.Dpi = 100.0!
		Me.XrLabel10.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel10.LocationFloat = New DevExpress.Utils.PointFloat(25.87547!, 631.7087!)
		Me.XrLabel10.Name = "XrLabel10"
		Me.XrLabel10.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel10.SizeF = New System.Drawing.SizeF(163.5416!, 20.0!)
		Me.XrLabel10.StylePriority.UseFont = False
		Me.XrLabel10.StylePriority.UseTextAlignment = False
		Me.XrLabel10.Text = "[LabelPrefix]"
		Me.XrLabel10.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrBarCode6
		'
		Me.XrBarCode6.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode6.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode6.Dpi = 100.0!
		Me.XrBarCode6.LocationFloat = New DevExpress.Utils.PointFloat(25.87547!, 583.7504!)
		Me.XrBarCode6.Module = 1.0!
		Me.XrBarCode6.Name = "XrBarCode6"
		Me.XrBarCode6.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode6.ShowText = False
		Me.XrBarCode6.SizeF = New System.Drawing.SizeF(163.5416!, 46.95834!)
		Me.XrBarCode6.StylePriority.UseTextAlignment = False
		CodeGenerator9.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode6.Symbology = CodeGenerator9
		Me.XrBarCode6.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel11
		'
		Me.XrLabel11.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel11.Dpi = 100.0!
		Me.XrLabel11.LocationFloat = New DevExpress.Utils.PointFloat(14.41714!, 583.7504!)
		Me.XrLabel11.Name = "XrLabel11"
		Me.XrLabel11.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel11.SizeF = New System.Drawing.SizeF(185.4166!, 72.1665!)
		Me.XrLabel11.StylePriority.UseBorders = False
		'
		'XrBarCode3
		'
		Me.XrBarCode3.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode3.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode3.Dpi = 100.0!
		Me.XrBarCode3.LocationFloat = New DevExpress.Utils.PointFloat(25.87522!, 432.8336!)
		Me.XrBarCode3.Module = 1.0!
		Me.XrBarCode3.Name = "XrBarCode3"
		Me.XrBarCode3.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode3.ShowText = False
		Me.XrBarCode3.SizeF = New System.Drawing.SizeF(163.5416!, 49.95837!)
		Me.XrBarCode3.StylePriority.UseTextAlignment = False
		CodeGenerator10.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode3.Symbology = CodeGenerator10
		Me.XrBarCode3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel4
		'
		Me.XrLabel4.Dpi = 100.0!
		Me.XrLabel4.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel4.LocationFloat = New DevExpress.Utils.PointFloat(25.87522!, 482.792!)
		Me.XrLabel4.Name = "XrLabel4"
		Me.XrLabel4.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel4.SizeF = New System.Drawing.SizeF(163.5416!, 20.0!)
		Me.XrLabel4.StylePriority.UseFont = False
		Me.XrLabel4.StylePriority.UseTextAlignment = False
		Me.XrLabel4.Text = "[LabelPrefix]"
		Me.XrLabel4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrBarCode2
		'
		Me.XrBarCode2.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode2.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode2.Dpi = 100.0!
		Me.XrBarCode2.LocationFloat = New DevExpress.Utils.PointFloat(782.4166!, 10.00001!)
		Me.XrBarCode2.Name = "XrBarCode2"
		Me.XrBarCode2.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode2.ShowText = False
		Me.XrBarCode2.SizeF = New System.Drawing.SizeF(352.1666!, 107.375!)
		Me.XrBarCode2.StylePriority.UseTextAlignment = False
		CodeGenerator11.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode2.Symbology = CodeGenerator11
		Me.XrBarCode2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrBarCode14
		'
		Me.XrBarCode14.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode14.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode14.Dpi = 100.0!
		Me.XrBarCode14.LocationFloat = New DevExpress.Utils.PointFloat(386.4583!, 10.00001!)
		Me.XrBarCode14.Name = "XrBarCode14"
		Me.XrBarCode14.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode14.ShowText = False
		Me.XrBarCode14.SizeF = New System.Drawing.SizeF(376.0416!, 107.375!)
		Me.XrBarCode14.StylePriority.UseTextAlignment = False
		CodeGenerator12.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode14.Symbology = CodeGenerator12
		Me.XrBarCode14.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'lblProdDesc3
		'
		Me.lblProdDesc3.Dpi = 100.0!
		Me.lblProdDesc3.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProdDesc3.LocationFloat = New DevExpress.Utils.PointFloat(782.4166!, 142.4583!)
		Me.lblProdDesc3.Name = "lblProdDesc3"
		Me.lblProdDesc3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.lblProdDesc3.SizeF = New System.Drawing.SizeF(352.1666!, 25.08327!)
		Me.lblProdDesc3.StylePriority.UseFont = False
		Me.lblProdDesc3.StylePriority.UseTextAlignment = False
		Me.lblProdDesc3.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
		'
		'lblProdDesc1
		'
		Me.lblProdDesc1.Dpi = 100.0!
		Me.lblProdDesc1.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProdDesc1.LocationFloat = New DevExpress.Utils.PointFloat(9.999959!, 142.4583!)
		Me.lblProdDesc1.Name = "lblProdDesc1"
		Me.lblProdDesc1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.lblProdDesc1.SizeF = New System.Drawing.SizeF(353.5417!, 25.08327!)
		Me.lblProdDesc1.StylePriority.UseFont = False
		Me.lblProdDesc1.StylePriority.UseTextAlignment = False
		Me.lblProdDesc1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
		'
		'lblProdDesc2
		'
		Me.lblProdDesc2.Dpi = 100.0!
		Me.lblProdDesc2.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProdDesc2.LocationFloat = New DevExpress.Utils.PointFloat(386.4583!, 142.4583!)
		Me.lblProdDesc2.Name = "lblProdDesc2"
		Me.lblProdDesc2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.lblProdDesc2.SizeF = New System.Drawing.SizeF(376.0416!, 25.08327!)
		Me.lblProdDesc2.StylePriority.UseFont = False
		Me.lblProdDesc2.StylePriority.UseTextAlignment = False
		Me.lblProdDesc2.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter
		'
		'XrLabel25
		'
		Me.XrLabel25.Dpi = 100.0!
		Me.XrLabel25.Font = New System.Drawing.Font("Tahoma", 38.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel25.LocationFloat = New DevExpress.Utils.PointFloat(782.4166!, 117.375!)
		Me.XrLabel25.Name = "XrLabel25"
		Me.XrLabel25.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel25.SizeF = New System.Drawing.SizeF(352.1666!, 25.08329!)
		Me.XrLabel25.StylePriority.UseFont = False
		Me.XrLabel25.StylePriority.UseTextAlignment = False
		Me.XrLabel25.Text = "[LabelPrefix]"
		Me.XrLabel25.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel23
		'
		Me.XrLabel23.Dpi = 100.0!
		Me.XrLabel23.Font = New System.Drawing.Font("Tahoma", 38.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel23.LocationFloat = New DevExpress.Utils.PointFloat(386.4583!, 117.375!)
		Me.XrLabel23.Name = "XrLabel23"
		Me.XrLabel23.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel23.SizeF = New System.Drawing.SizeF(376.0416!, 25.08329!)
		Me.XrLabel23.StylePriority.UseFont = False
		Me.XrLabel23.StylePriority.UseTextAlignment = False
		Me.XrLabel23.Text = "[LabelPrefix]"
		Me.XrLabel23.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel8
		'
		Me.XrLabel8.Dpi = 100.0!
		Me.XrLabel8.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel8.LocationFloat = New DevExpress.Utils.PointFloat(25.875!, 401.3335!)
		Me.XrLabel8.Name = "XrLabel8"
		Me.XrLabel8.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel8.SizeF = New System.Drawing.SizeF(163.5416!, 20.0!)
		Me.XrLabel8.StylePriority.UseFont = False
		Me.XrLabel8.StylePriority.UseTextAlignment = False
		Me.XrLabel8.Text = "[LabelPrefix]"
		Me.XrLabel8.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel22
		'
		Me.XrLabel22.Dpi = 100.0!
		Me.XrLabel22.Font = New System.Drawing.Font("Tahoma", 38.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel22.LocationFloat = New DevExpress.Utils.PointFloat(9.999998!, 117.375!)
		Me.XrLabel22.Name = "XrLabel22"
		Me.XrLabel22.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel22.SizeF = New System.Drawing.SizeF(353.5417!, 25.08329!)
		Me.XrLabel22.StylePriority.UseFont = False
		Me.XrLabel22.StylePriority.UseTextAlignment = False
		Me.XrLabel22.Text = "[LabelPrefix]"
		Me.XrLabel22.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrSubProduct
		'
		Me.XrSubProduct.Dpi = 100.0!
		Me.XrSubProduct.LocationFloat = New DevExpress.Utils.PointFloat(410.7707!, 390.0416!)
		Me.XrSubProduct.Name = "XrSubProduct"
		Me.XrSubProduct.SizeF = New System.Drawing.SizeF(726.8124!, 256.6672!)
		Me.XrSubProduct.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 3, 0, 100.0!)
		'
		'XrBarCode4
		'
		Me.XrBarCode4.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode4.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode4.Dpi = 100.0!
		Me.XrBarCode4.LocationFloat = New DevExpress.Utils.PointFloat(25.875!, 351.3751!)
		Me.XrBarCode4.Module = 1.0!
		Me.XrBarCode4.Name = "XrBarCode4"
		Me.XrBarCode4.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode4.ShowText = False
		Me.XrBarCode4.SizeF = New System.Drawing.SizeF(163.5416!, 49.95837!)
		Me.XrBarCode4.StylePriority.UseTextAlignment = False
		CodeGenerator13.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode4.Symbology = CodeGenerator13
		Me.XrBarCode4.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'pbCompanyLogo
		'
		Me.pbCompanyLogo.Dpi = 100.0!
		Me.pbCompanyLogo.LocationFloat = New DevExpress.Utils.PointFloat(971.0233!, 322.9583!)
		Me.pbCompanyLogo.Name = "pbCompanyLogo"
		Me.pbCompanyLogo.SizeF = New System.Drawing.SizeF(166.56!, 62.0!)
		Me.pbCompanyLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.Squeeze
		'
		'XrLabel24
		'
		Me.XrLabel24.Dpi = 100.0!
		Me.XrLabel24.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel24.LocationFloat = New DevExpress.Utils.PointFloat(410.7707!, 370.0416!)
		Me.XrLabel24.Name = "XrLabel24"
		Me.XrLabel24.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel24.SizeF = New System.Drawing.SizeF(532.3485!, 17.0!)
		Me.XrLabel24.StylePriority.UseFont = False
		Me.XrLabel24.Text = "OrgContact"
		'
		'XrBarCode1
		'
		Me.XrBarCode1.Alignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		Me.XrBarCode1.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_CustomPalletCardData.PalletNumber")})
		Me.XrBarCode1.Dpi = 100.0!
		Me.XrBarCode1.LocationFloat = New DevExpress.Utils.PointFloat(9.999959!, 10.00001!)
		Me.XrBarCode1.Name = "XrBarCode1"
		Me.XrBarCode1.Padding = New DevExpress.XtraPrinting.PaddingInfo(10, 10, 0, 0, 100.0!)
		Me.XrBarCode1.ShowText = False
		Me.XrBarCode1.SizeF = New System.Drawing.SizeF(353.5417!, 107.375!)
		Me.XrBarCode1.StylePriority.UseTextAlignment = False
		CodeGenerator14.CharacterSet = DevExpress.XtraPrinting.BarCode.Code128Charset.CharsetAuto
		Me.XrBarCode1.Symbology = CodeGenerator14
		Me.XrBarCode1.TextAlignment = DevExpress.XtraPrinting.TextAlignment.MiddleCenter
		'
		'XrLabel16
		'
		Me.XrLabel16.Dpi = 100.0!
		Me.XrLabel16.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel16.LocationFloat = New DevExpress.Utils.PointFloat(410.7707!, 322.9583!)
		Me.XrLabel16.Name = "XrLabel16"
		Me.XrLabel16.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel16.SizeF = New System.Drawing.SizeF(532.3484!, 30.08325!)
		Me.XrLabel16.SnapLineMargin = New DevExpress.XtraPrinting.PaddingInfo(0, 0, 5, 0, 100.0!)
		Me.XrLabel16.StylePriority.UseFont = False
		Me.XrLabel16.Text = "OrganisationName"
		'
		'XrLabel14
		'
		Me.XrLabel14.Dpi = 100.0!
		Me.XrLabel14.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.XrLabel14.LocationFloat = New DevExpress.Utils.PointFloat(410.7707!, 353.0416!)
		Me.XrLabel14.Name = "XrLabel14"
		Me.XrLabel14.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel14.SizeF = New System.Drawing.SizeF(532.3485!, 17.0!)
		Me.XrLabel14.StylePriority.UseFont = False
		Me.XrLabel14.Text = "OrgAddress"
		'
		'XrLabel2
		'
		Me.XrLabel2.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel2.Dpi = 100.0!
		Me.XrLabel2.LocationFloat = New DevExpress.Utils.PointFloat(14.41666!, 338.0416!)
		Me.XrLabel2.Name = "XrLabel2"
		Me.XrLabel2.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel2.SizeF = New System.Drawing.SizeF(185.4166!, 90.79202!)
		Me.XrLabel2.StylePriority.UseBorders = False
		'
		'XrLabel7
		'
		Me.XrLabel7.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel7.Dpi = 100.0!
		Me.XrLabel7.LocationFloat = New DevExpress.Utils.PointFloat(375.0!, 0.0!)
		Me.XrLabel7.Name = "XrLabel7"
		Me.XrLabel7.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel7.SizeF = New System.Drawing.SizeF(400.0!, 271.9583!)
		Me.XrLabel7.StylePriority.UseBorders = False
		'
		'XrLabel6
		'
		Me.XrLabel6.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel6.Dpi = 100.0!
		Me.XrLabel6.LocationFloat = New DevExpress.Utils.PointFloat(774.9999!, 0.0!)
		Me.XrLabel6.Name = "XrLabel6"
		Me.XrLabel6.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel6.SizeF = New System.Drawing.SizeF(362.5833!, 271.9583!)
		Me.XrLabel6.StylePriority.UseBorders = False
		'
		'XrLabel1
		'
		Me.XrLabel1.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel1.Dpi = 100.0!
		Me.XrLabel1.LocationFloat = New DevExpress.Utils.PointFloat(0.0!, 0.0!)
		Me.XrLabel1.Name = "XrLabel1"
		Me.XrLabel1.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel1.SizeF = New System.Drawing.SizeF(375.0!, 271.9583!)
		Me.XrLabel1.StylePriority.UseBorders = False
		'
		'XrLabel12
		'
		Me.XrLabel12.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel12.Dpi = 100.0!
		Me.XrLabel12.LocationFloat = New DevExpress.Utils.PointFloat(199.8335!, 338.0416!)
		Me.XrLabel12.Name = "XrLabel12"
		Me.XrLabel12.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel12.SizeF = New System.Drawing.SizeF(185.4166!, 91.79193!)
		Me.XrLabel12.StylePriority.UseBorders = False
		'
		'XrLabel3
		'
		Me.XrLabel3.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel3.Dpi = 100.0!
		Me.XrLabel3.LocationFloat = New DevExpress.Utils.PointFloat(14.4169!, 428.8336!)
		Me.XrLabel3.Name = "XrLabel3"
		Me.XrLabel3.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel3.SizeF = New System.Drawing.SizeF(185.4166!, 78.45831!)
		Me.XrLabel3.StylePriority.UseBorders = False
		'
		'XrLabel5
		'
		Me.XrLabel5.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel5.Dpi = 100.0!
		Me.XrLabel5.LocationFloat = New DevExpress.Utils.PointFloat(14.4169!, 507.2919!)
		Me.XrLabel5.Name = "XrLabel5"
		Me.XrLabel5.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel5.SizeF = New System.Drawing.SizeF(185.4166!, 76.45856!)
		Me.XrLabel5.StylePriority.UseBorders = False
		'
		'XrLabel18
		'
		Me.XrLabel18.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel18.Dpi = 100.0!
		Me.XrLabel18.LocationFloat = New DevExpress.Utils.PointFloat(200.0001!, 507.2919!)
		Me.XrLabel18.Name = "XrLabel18"
		Me.XrLabel18.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel18.SizeF = New System.Drawing.SizeF(185.4166!, 76.45856!)
		Me.XrLabel18.StylePriority.UseBorders = False
		'
		'XrLabel28
		'
		Me.XrLabel28.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel28.Dpi = 100.0!
		Me.XrLabel28.LocationFloat = New DevExpress.Utils.PointFloat(199.8335!, 655.6459!)
		Me.XrLabel28.Name = "XrLabel28"
		Me.XrLabel28.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel28.SizeF = New System.Drawing.SizeF(185.4166!, 73.24994!)
		Me.XrLabel28.StylePriority.UseBorders = False
		'
		'XrLabel26
		'
		Me.XrLabel26.Borders = DevExpress.XtraPrinting.BorderSide.None
		Me.XrLabel26.Dpi = 100.0!
		Me.XrLabel26.LocationFloat = New DevExpress.Utils.PointFloat(14.25031!, 655.6459!)
		Me.XrLabel26.Name = "XrLabel26"
		Me.XrLabel26.Padding = New DevExpress.XtraPrinting.PaddingInfo(2, 2, 0, 0, 100.0!)
		Me.XrLabel26.SizeF = New System.Drawing.SizeF(185.4166!, 73.24994!)
		Me.XrLabel26.StylePriority.UseBorders = False
		'
		'SqlDataSource1
		'
		Me.SqlDataSource1.ConnectionName = "DorleZa.Reporting.My.MySettings.ExampleConnection"
		Me.SqlDataSource1.Name = "SqlDataSource1"
		Column1.Expression = ColumnExpression1
		ColumnExpression1.ColumnName = "PalletId"
		Table1.Name = "vw_CustomPalletCardData"
		ColumnExpression1.Table = Table1
		Column2.Expression = ColumnExpression2
		ColumnExpression2.ColumnName = "PalletNumber"
		ColumnExpression2.Table = Table1
		Column3.Expression = ColumnExpression28
		ColumnExpression28.ColumnName = "PalletTypeCode"
		ColumnExpression28.Table = Table1
		Column4.Expression = ColumnExpression29
		ColumnExpression29.ColumnName = "PalletTypeDescription"
		ColumnExpression29.Table = Table1
		Column5.Expression = ColumnExpression3
		ColumnExpression3.ColumnName = "FacilityCode"
		ColumnExpression3.Table = Table1
		Column6.Expression = ColumnExpression4
		ColumnExpression4.ColumnName = "FacilityDescription"
		ColumnExpression4.Table = Table1
		Column7.Expression = ColumnExpression31
		ColumnExpression31.ColumnName = "IpNumber"
		ColumnExpression31.Table = Table1
		Column8.Expression = ColumnExpression32
		ColumnExpression32.ColumnName = "Units"
		ColumnExpression32.Table = Table1
		Column9.Expression = ColumnExpression35
		ColumnExpression35.ColumnName = "PackedOnDate"
		ColumnExpression35.Table = Table1
		Column10.Expression = ColumnExpression36
		ColumnExpression36.ColumnName = "EarliestPackedOnDate"
		ColumnExpression36.Table = Table1
		Column11.Expression = ColumnExpression37
		ColumnExpression37.ColumnName = "BestBeforeDate"
		ColumnExpression37.Table = Table1
		Column12.Expression = ColumnExpression20
		ColumnExpression20.ColumnName = "EarliestBestBeforeDate"
		ColumnExpression20.Table = Table1
		Column13.Expression = ColumnExpression8
		ColumnExpression8.ColumnName = "DisplayUntilDate"
		ColumnExpression8.Table = Table1
		Column14.Expression = ColumnExpression34
		ColumnExpression34.ColumnName = "FruitPerPack"
		ColumnExpression34.Table = Table1
		Column15.Expression = ColumnExpression10
		ColumnExpression10.ColumnName = "CustomerBarcode"
		ColumnExpression10.Table = Table1
		Column16.Expression = ColumnExpression16
		ColumnExpression16.ColumnName = "VendorNumber"
		ColumnExpression16.Table = Table1
		Column17.Expression = ColumnExpression33
		ColumnExpression33.ColumnName = "ProductCode"
		ColumnExpression33.Table = Table1
		Column18.Expression = ColumnExpression17
		ColumnExpression17.ColumnName = "ProductDescription"
		ColumnExpression17.Table = Table1
		Column19.Expression = ColumnExpression30
		ColumnExpression30.ColumnName = "BatchCode"
		ColumnExpression30.Table = Table1
		Column20.Expression = ColumnExpression19
		ColumnExpression19.ColumnName = "GrowingRegionDescription"
		ColumnExpression19.Table = Table1
		Column21.Expression = ColumnExpression5
		ColumnExpression5.ColumnName = "GrowingRegionCode"
		ColumnExpression5.Table = Table1
		Column22.Expression = ColumnExpression39
		ColumnExpression39.ColumnName = "PackTypeCode"
		ColumnExpression39.Table = Table1
		Column23.Expression = ColumnExpression40
		ColumnExpression40.ColumnName = "PackTypeDescription"
		ColumnExpression40.Table = Table1
		Column24.Expression = ColumnExpression41
		ColumnExpression41.ColumnName = "HandlingUnitDescription"
		ColumnExpression41.Table = Table1
		Column25.Expression = ColumnExpression42
		ColumnExpression42.ColumnName = "HandlingUnitCode"
		ColumnExpression42.Table = Table1
		Column26.Expression = ColumnExpression43
		ColumnExpression43.ColumnName = "ExternalProductCode"
		ColumnExpression43.Table = Table1
		Column27.Expression = ColumnExpression44
		ColumnExpression44.ColumnName = "ExternalProductBarCode"
		ColumnExpression44.Table = Table1
		Column28.Expression = ColumnExpression45
		ColumnExpression45.ColumnName = "BrandDescription"
		ColumnExpression45.Table = Table1
		Column29.Expression = ColumnExpression46
		ColumnExpression46.ColumnName = "LabelProductText"
		ColumnExpression46.Table = Table1
		Column30.Expression = ColumnExpression47
		ColumnExpression47.ColumnName = "Weight"
		ColumnExpression47.Table = Table1
		Column31.Expression = ColumnExpression48
		ColumnExpression48.ColumnName = "HarvestDate"
		ColumnExpression48.Table = Table1
		Column32.Expression = ColumnExpression49
		ColumnExpression49.ColumnName = "BrandCode"
		ColumnExpression49.Table = Table1
		Column33.Expression = ColumnExpression50
		ColumnExpression50.ColumnName = "VarietyDescription"
		ColumnExpression50.Table = Table1
		Column34.Expression = ColumnExpression51
		ColumnExpression51.ColumnName = "VarietyCode"
		ColumnExpression51.Table = Table1
		Column35.Expression = ColumnExpression52
		ColumnExpression52.ColumnName = "ProduceCode"
		ColumnExpression52.Table = Table1
		Column36.Expression = ColumnExpression53
		ColumnExpression53.ColumnName = "GradeDescription"
		ColumnExpression53.Table = Table1
		Column37.Expression = ColumnExpression54
		ColumnExpression54.ColumnName = "GradeCode"
		ColumnExpression54.Table = Table1
		Column38.Expression = ColumnExpression55
		ColumnExpression55.ColumnName = "ProductSizeDescription"
		ColumnExpression55.Table = Table1
		Column39.Expression = ColumnExpression56
		ColumnExpression56.ColumnName = "ProductSizeCode"
		ColumnExpression56.Table = Table1
		Column40.Expression = ColumnExpression57
		ColumnExpression57.ColumnName = "ProduceDescription"
		ColumnExpression57.Table = Table1
		Column41.Expression = ColumnExpression58
		ColumnExpression58.ColumnName = "CustomerProductDescription"
		ColumnExpression58.Table = Table1
		Column42.Expression = ColumnExpression6
		ColumnExpression6.ColumnName = "CustomerProductNumber"
		ColumnExpression6.Table = Table1
		Column43.Expression = ColumnExpression7
		ColumnExpression7.ColumnName = "DespatchRef"
		ColumnExpression7.Table = Table1
		Column44.Expression = ColumnExpression9
		ColumnExpression9.ColumnName = "ConsignmentNo"
		ColumnExpression9.Table = Table1
		Column45.Expression = ColumnExpression11
		ColumnExpression11.ColumnName = "EstimatedArrivalDate"
		ColumnExpression11.Table = Table1
		Column46.Expression = ColumnExpression12
		ColumnExpression12.ColumnName = "OrderNumber"
		ColumnExpression12.Table = Table1
		Column47.Expression = ColumnExpression13
		ColumnExpression13.ColumnName = "PONumber"
		ColumnExpression13.Table = Table1
		Column48.Expression = ColumnExpression14
		ColumnExpression14.ColumnName = "GTINCode"
		ColumnExpression14.Table = Table1
		Column49.Expression = ColumnExpression15
		ColumnExpression15.ColumnName = "FullPalletNumber"
		ColumnExpression15.Table = Table1
		Column50.Expression = ColumnExpression18
		ColumnExpression18.ColumnName = "TrimPalletNumber"
		ColumnExpression18.Table = Table1
		Column51.Expression = ColumnExpression21
		ColumnExpression21.ColumnName = "CustomerCode"
		ColumnExpression21.Table = Table1
		Column52.Expression = ColumnExpression22
		ColumnExpression22.ColumnName = "CustomerDescription"
		ColumnExpression22.Table = Table1
		Column53.Expression = ColumnExpression23
		ColumnExpression23.ColumnName = "SupplierModuleDescription"
		ColumnExpression23.Table = Table1
		Column54.Expression = ColumnExpression24
		ColumnExpression24.ColumnName = "SupplierModuleCode"
		ColumnExpression24.Table = Table1
		Column55.Expression = ColumnExpression25
		ColumnExpression25.ColumnName = "BlockDate"
		ColumnExpression25.Table = Table1
		Column56.Expression = ColumnExpression26
		ColumnExpression26.ColumnName = "GTINRaw"
		ColumnExpression26.Table = Table1
		Column57.Expression = ColumnExpression27
		ColumnExpression27.ColumnName = "SupplierCode"
		ColumnExpression27.Table = Table1
		Column58.Expression = ColumnExpression38
		ColumnExpression38.ColumnName = "Planting Hpin"
		ColumnExpression38.Table = Table1
		Column59.Expression = ColumnExpression59
		ColumnExpression59.ColumnName = "PlantingCode"
		ColumnExpression59.Table = Table1
		Column60.Expression = ColumnExpression60
		ColumnExpression60.ColumnName = "SupplierDescription"
		ColumnExpression60.Table = Table1
		Column61.Expression = ColumnExpression61
		ColumnExpression61.ColumnName = "Supplier Hpin"
		ColumnExpression61.Table = Table1
		Column62.Expression = ColumnExpression62
		ColumnExpression62.ColumnName = "MarketerCode"
		ColumnExpression62.Table = Table1
		Column63.Expression = ColumnExpression63
		ColumnExpression63.ColumnName = "MarketerDescription"
		ColumnExpression63.Table = Table1
		Column64.Expression = ColumnExpression64
		ColumnExpression64.ColumnName = "MarketerAddress"
		ColumnExpression64.Table = Table1
		Column65.Expression = ColumnExpression65
		ColumnExpression65.ColumnName = "SupplierModuleAddress"
		ColumnExpression65.Table = Table1
		Column66.Expression = ColumnExpression66
		ColumnExpression66.ColumnName = "ReceiptedDate"
		ColumnExpression66.Table = Table1
		Column67.Expression = ColumnExpression67
		ColumnExpression67.ColumnName = "InwardsReceiptNumber"
		ColumnExpression67.Table = Table1
		Column68.Expression = ColumnExpression68
		ColumnExpression68.ColumnName = "PackrunCode"
		ColumnExpression68.Table = Table1
		Column69.Expression = ColumnExpression69
		ColumnExpression69.ColumnName = "DespatchDocComment"
		ColumnExpression69.Table = Table1
		Column70.Expression = ColumnExpression70
		ColumnExpression70.ColumnName = "PropertyNumber"
		ColumnExpression70.Table = Table1
		Column71.Expression = ColumnExpression71
		ColumnExpression71.ColumnName = "SupplierAlias"
		ColumnExpression71.Table = Table1
		Column72.Expression = ColumnExpression72
		ColumnExpression72.ColumnName = "AddressSingleLine"
		ColumnExpression72.Table = Table1
		Column73.Expression = ColumnExpression73
		ColumnExpression73.ColumnName = "DespatchDate"
		ColumnExpression73.Table = Table1
		Column74.Expression = ColumnExpression74
		ColumnExpression74.ColumnName = "ScientificName"
		ColumnExpression74.Table = Table1
		Column75.Expression = ColumnExpression75
		ColumnExpression75.ColumnName = "DespatchPalletId"
		ColumnExpression75.Table = Table1
		Column76.Expression = ColumnExpression76
		ColumnExpression76.ColumnName = "PackrunId"
		ColumnExpression76.Table = Table1
		Column77.Expression = ColumnExpression77
		ColumnExpression77.ColumnName = "ExcludedMarkets"
		ColumnExpression77.Table = Table1
		Column78.Expression = ColumnExpression78
		ColumnExpression78.ColumnName = "WeightOrQuantity"
		ColumnExpression78.Table = Table1
		Column79.Expression = ColumnExpression79
		ColumnExpression79.ColumnName = "FormattedAddress"
		ColumnExpression79.Table = Table1
		Column80.Expression = ColumnExpression80
		ColumnExpression80.ColumnName = "AllocatedOrder"
		ColumnExpression80.Table = Table1
		Column81.Expression = ColumnExpression81
		ColumnExpression81.ColumnName = "AllocatedCustomerDescription"
		ColumnExpression81.Table = Table1
		Column82.Expression = ColumnExpression82
		ColumnExpression82.ColumnName = "AllocatedTransportCode"
		ColumnExpression82.Table = Table1
		Column83.Expression = ColumnExpression83
		ColumnExpression83.ColumnName = "AllocatedTransportCompany"
		ColumnExpression83.Table = Table1
		Column84.Expression = ColumnExpression84
		ColumnExpression84.ColumnName = "SpecWeight"
		ColumnExpression84.Table = Table1
		Column85.Expression = ColumnExpression85
		ColumnExpression85.ColumnName = "ActualPackWeight"
		ColumnExpression85.Table = Table1
		Column86.Expression = ColumnExpression86
		ColumnExpression86.ColumnName = "ReportingUnitID"
		ColumnExpression86.Table = Table1
		Column87.Expression = ColumnExpression87
		ColumnExpression87.ColumnName = "TransportCompanyCode"
		ColumnExpression87.Table = Table1
		Column88.Expression = ColumnExpression88
		ColumnExpression88.ColumnName = "TransportCompanyDescription"
		ColumnExpression88.Table = Table1
		Column89.Expression = ColumnExpression89
		ColumnExpression89.ColumnName = "Column"
		ColumnExpression89.Table = Table1
		Column90.Expression = ColumnExpression90
		ColumnExpression90.ColumnName = "Row"
		ColumnExpression90.Table = Table1
		Column91.Expression = ColumnExpression91
		ColumnExpression91.ColumnName = "Room"
		ColumnExpression91.Table = Table1
		Column92.Expression = ColumnExpression92
		ColumnExpression92.ColumnName = "CareOf"
		ColumnExpression92.Table = Table1
		Column93.Expression = ColumnExpression93
		ColumnExpression93.ColumnName = "CustomLabelText"
		ColumnExpression93.Table = Table1
		Column94.Expression = ColumnExpression94
		ColumnExpression94.ColumnName = "GardeLinAddress"
		ColumnExpression94.Table = Table1
		Column95.Expression = ColumnExpression95
		ColumnExpression95.ColumnName = "CityTown"
		ColumnExpression95.Table = Table1
		Column96.Expression = ColumnExpression96
		ColumnExpression96.ColumnName = "GrowingMethodCode"
		ColumnExpression96.Table = Table1
		Column97.Expression = ColumnExpression97
		ColumnExpression97.ColumnName = "GrowingMethodDescription"
		ColumnExpression97.Table = Table1
		Column98.Expression = ColumnExpression98
		ColumnExpression98.ColumnName = "PackHarvestDate"
		ColumnExpression98.Table = Table1
		Column99.Expression = ColumnExpression99
		ColumnExpression99.ColumnName = "EarliestHarvestDate"
		ColumnExpression99.Table = Table1
		SelectQuery1.Columns.Add(Column1)
		SelectQuery1.Columns.Add(Column2)
		SelectQuery1.Columns.Add(Column3)
		SelectQuery1.Columns.Add(Column4)
		SelectQuery1.Columns.Add(Column5)
		SelectQuery1.Columns.Add(Column6)
		SelectQuery1.Columns.Add(Column7)
		SelectQuery1.Columns.Add(Column8)
		SelectQuery1.Columns.Add(Column9)
		SelectQuery1.Columns.Add(Column10)
		SelectQuery1.Columns.Add(Column11)
		SelectQuery1.Columns.Add(Column12)
		SelectQuery1.Columns.Add(Column13)
		SelectQuery1.Columns.Add(Column14)
		SelectQuery1.Columns.Add(Column15)
		SelectQuery1.Columns.Add(Column16)
		SelectQuery1.Columns.Add(Column17)
		SelectQuery1.Columns.Add(Column18)
		SelectQuery1.Columns.Add(Column19)
		SelectQuery1.Columns.Add(Column20)
		SelectQuery1.Columns.Add(Column21)
		SelectQuery1.Columns.Add(Column22)
		SelectQuery1.Columns.Add(Column23)
		SelectQuery1.Columns.Add(Column24)
		SelectQuery1.Columns.Add(Column25)
		SelectQuery1.Columns.Add(Column26)
		SelectQuery1.Columns.Add(Column27)
		SelectQuery1.Columns.Add(Column28)
		SelectQuery1.Columns.Add(Column29)
		SelectQuery1.Columns.Add(Column30)
		SelectQuery1.Columns.Add(Column31)
		SelectQuery1.Columns.Add(Column32)
		SelectQuery1.Columns.Add(Column33)
		SelectQuery1.Columns.Add(Column34)
		SelectQuery1.Columns.Add(Column35)
		SelectQuery1.Columns.Add(Column36)
		SelectQuery1.Columns.Add(Column37)
		SelectQuery1.Columns.Add(Column38)
		SelectQuery1.Columns.Add(Column39)
		SelectQuery1.Columns.Add(Column40)
		SelectQuery1.Columns.Add(Column41)
		SelectQuery1.Columns.Add(Column42)
		SelectQuery1.Columns.Add(Column43)
		SelectQuery1.Columns.Add(Column44)
		SelectQuery1.Columns.Add(Column45)
		SelectQuery1.Columns.Add(Column46)
		SelectQuery1.Columns.Add(Column47)
		SelectQuery1.Columns.Add(Column48)
		SelectQuery1.Columns.Add(Column49)
		SelectQuery1.Columns.Add(Column50)
		SelectQuery1.Columns.Add(Column51)
		SelectQuery1.Columns.Add(Column52)
		SelectQuery1.Columns.Add(Column53)
		SelectQuery1.Columns.Add(Column54)
		SelectQuery1.Columns.Add(Column55)
		SelectQuery1.Columns.Add(Column56)
		SelectQuery1.Columns.Add(Column57)
		SelectQuery1.Columns.Add(Column58)
		SelectQuery1.Columns.Add(Column59)
		SelectQuery1.Columns.Add(Column60)
		SelectQuery1.Columns.Add(Column61)
		SelectQuery1.Columns.Add(Column62)
		SelectQuery1.Columns.Add(Column63)
		SelectQuery1.Columns.Add(Column64)
		SelectQuery1.Columns.Add(Column65)
		SelectQuery1.Columns.Add(Column66)
		SelectQuery1.Columns.Add(Column67)
		SelectQuery1.Columns.Add(Column68)
		SelectQuery1.Columns.Add(Column69)
		SelectQuery1.Columns.Add(Column70)
		SelectQuery1.Columns.Add(Column71)
		SelectQuery1.Columns.Add(Column72)
		SelectQuery1.Columns.Add(Column73)
		SelectQuery1.Columns.Add(Column74)
		SelectQuery1.Columns.Add(Column75)
		SelectQuery1.Columns.Add(Column76)
		SelectQuery1.Columns.Add(Column77)
		SelectQuery1.Columns.Add(Column78)
		SelectQuery1.Columns.Add(Column79)
		SelectQuery1.Columns.Add(Column80)
		SelectQuery1.Columns.Add(Column81)
		SelectQuery1.Columns.Add(Column82)
		SelectQuery1.Columns.Add(Column83)
		SelectQuery1.Columns.Add(Column84)
		SelectQuery1.Columns.Add(Column85)
		SelectQuery1.Columns.Add(Column86)
		SelectQuery1.Columns.Add(Column87)
		SelectQuery1.Columns.Add(Column88)
		SelectQuery1.Columns.Add(Column89)
		SelectQuery1.Columns.Add(Column90)
		SelectQuery1.Columns.Add(Column91)
		SelectQuery1.Columns.Add(Column92)
		SelectQuery1.Columns.Add(Column93)
		SelectQuery1.Columns.Add(Column94)
		SelectQuery1.Columns.Add(Column95)
		SelectQuery1.Columns.Add(Column96)
		SelectQuery1.Columns.Add(Column97)
		SelectQuery1.Columns.Add(Column98)
		SelectQuery1.Columns.Add(Column99)
		SelectQuery1.Name = "vw_CustomPalletCardData"
		SelectQuery1.Tables.Add(Table1)
		Me.SqlDataSource1.Queries.AddRange(New DevExpress.DataAccess.Sql.SqlQuery() {SelectQuery1})
		Me.SqlDataSource1.ResultSchemaSerializable = resources.GetString("SqlDataSource1.ResultSchemaSerializable")
		'
		'CustomPalletCardDataSource1
		'
		Me.CustomPalletCardDataSource1.DataSetName = "CustomPalletCardDataSource"
		Me.CustomPalletCardDataSource1.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
		'
		'Vw_CustomPalletCardDataTableAdapter
		'
		Me.Vw_CustomPalletCardDataTableAdapter.ClearBeforeFill = True
		'
		'SelriVelPalletCard
		'
		Me.Bands.AddRange(New DevExpress.XtraReports.UI.Band() {Me.Detail, Me.TopMargin, Me.BottomMargin, Me.ReportHeader})
		Me.ComponentStorage.AddRange(New System.ComponentModel.IComponent() {Me.SqlDataSource1})
		Me.Landscape = True
		Me.Margins = New System.Drawing.Printing.Margins(11, 0, 2, 1)
		Me.PageHeight = 827
		Me.PageWidth = 1169
		Me.PaperKind = System.Drawing.Printing.PaperKind.A4
		Me.ScriptLanguage = DevExpress.XtraReports.ScriptLanguage.VisualBasic
		Me.Version = "16.2"
		CType(Me.XrTable1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.CustomPalletCardDataSource1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

	End Sub
    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents TopMargin As DevExpress.XtraReports.UI.TopMarginBand
    Friend WithEvents BottomMargin As DevExpress.XtraReports.UI.BottomMarginBand
    Friend WithEvents ReportHeader As DevExpress.XtraReports.UI.ReportHeaderBand
    Friend WithEvents XrLabel16 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel14 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel7 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel24 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode1 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents SqlDataSource1 As DevExpress.DataAccess.Sql.SqlDataSource
    Friend WithEvents CustomPalletCardDataSource1 As DorleZa.Reporting.CustomPalletCardDataSource
    Friend WithEvents Vw_CustomPalletCardDataTableAdapter As DorleZa.Reporting.CustomPalletCardDataSourceTableAdapters.vw_CustomPalletCardDataTableAdapter
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents XrBarCode4 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrSubProduct As DevExpress.XtraReports.UI.XRSubreport
    Friend WithEvents XrLabel22 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel8 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProdDesc1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProdDesc3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblProdDesc2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel25 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel23 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode14 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrBarCode2 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel30 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode13 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel26 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode11 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel27 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel28 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode12 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel29 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel18 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode9 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel19 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel20 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode10 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel21 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel12 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode7 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel13 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel15 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode8 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel17 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode5 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel9 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel10 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode6 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel11 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrBarCode3 As DevExpress.XtraReports.UI.XRBarCode
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTable1 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents XrTableRow1 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow2 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell4 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow3 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell5 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell6 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow4 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell7 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell8 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow5 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell9 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell10 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrLabel32 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel36 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel35 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel34 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel33 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrTableRow7 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCellTitle As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow6 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell11 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell12 As DevExpress.XtraReports.UI.XRTableCell

End Class
