''' <summary>
''' Rows come from vw_CustomPalletCardData in the designer-created data source.
''' </summary>
Public Class TempPalletCard

    Sub New(ByVal nPalletNumber As Integer, ByVal szPalletType As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
