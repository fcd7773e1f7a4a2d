' Fills a barcode and its action label from the constructor arguments, optionally switching the
' barcode to a two-dimensional encoding.
Imports DevExpress.XtraPrinting.BarCode

Public Class QuickScanBarcode

    Public Sub New(ByVal barcode As String, ByVal action As String, ByVal twoDCode As Boolean)
        InitializeComponent()
        XrBarCode1.Text = barcode
        lblBarcodeAction.Text = action
        ' The designer's symbology is kept unless twoDCode is True, which replaces it with PDF417.
        If twoDCode Then
            Me.XrBarCode1.Symbology = New PDF417Generator()
        End If

    End Sub


End Class
