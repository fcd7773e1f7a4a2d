' Formats an unsold-product price report according to whether foreign currency is in use, a
' setting read from the application registry when the report is built. With that setting on,
' amounts print as plain numbers next to a currency column; otherwise amounts carry a currency
' symbol and the currency column is hidden.
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers
Public Class ProductPricePerformanceUnsold


    Private dTotal As Decimal
    Private _sysArgs As ISystemArguments
    Private _useForex As Boolean
    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs

        ' The setting is read only once, so a registry change after construction does not affect
        ' this report.
        Dim appReg As AppRegistryWraper = Registry.AppReg(_sysArgs)
        _useForex = appReg.UseForex
        appReg = Nothing


    End Sub
    Public Property Total() As Decimal
        Get
            Return dTotal
        End Get
        Set(ByVal Value As Decimal)
            dTotal = Value
        End Set
    End Property

    Private Sub ProductPricePerformanceUnsold_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles MyBase.BeforePrint
        If Not _useForex Then
            lblCurrencyHeader.Text = ""
        End If
        lblRowCurrency.Visible = _useForex
    End Sub
#Region "Label Format"

    Private Sub lblRowUnitPrice_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblRowUnitPrice.BeforePrint, lblRowGst.BeforePrint, lblRowTotalPrice.BeforePrint
        Try
            Dim label As XRTableCell = CType(sender, XRTableCell)
            ' If the text is blank or not numeric, the exception is swallowed and the cell prints
            ' unchanged; "12.5" becomes "12.50" with forex on.
            Dim priceValue As Decimal = CDec(label.Text)
            If _useForex Then
                label.Text = String.Format("{0:n2}", priceValue)
            Else
                label.Text = String.Format("{0:c2}", priceValue)
            End If

        Catch ex As Exception
            'Do Nothing
        End Try

    End Sub
    Private Sub lblTotalPrice_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles lblTotalPrice.BeforePrint, lblTotalPriceTotal.BeforePrint
        Try
            Dim label As XRTableCell = CType(sender, XRTableCell)
            If _useForex Then
                ' Only the summary's display format changes; the non-forex format uses a literal
                ' dollar sign, not the culture's currency symbol.
                label.Summary.FormatString = "{0:0.00}"
            Else
                label.Summary.FormatString = "{0:$0.00}"
            End If
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub
#End Region

End Class
