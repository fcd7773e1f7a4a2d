' A startup splash form whose HTML content is bound to a DataContext holding a loading message and
' a percentage. SetProgress swaps in a new context and sets the width of the "progress-bar"
' element to that percentage. On the first paint it shows "Loading..." at 0% and applies any logo
' size that was set. Logo images come from either a bitmap or an SVG collection, picked through
' UseSvgImages.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.Utils.Html

Public Class StartupLoadingScreen
    Implements IStartupLoadingScreen

    Private _initialized As Boolean = False
    ''' <summary>
    ''' The object the HTML template binds to. A new instance replaces the old one on each update.
    ''' </summary>
    Public Class DataContext
        Public Property LoadingText As String
        Public Property Percentage As Decimal
    End Class


    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property Images As ImageCollection
        Get
            Return ImageCollection1
        End Get
    End Property

    Public ReadOnly Property SvgImages As SvgImageCollection
        Get
            Return SvgImageCollection1
        End Get
    End Property

    ''' <summary>
    ''' Chooses which collection the HTML img tags take their images from.
    ''' </summary>
    Public WriteOnly Property UseSvgImages As Boolean
        Set(value As Boolean)
            If value = True Then
                HtmlContentControl1.HtmlImages = SvgImageCollection1
            Else
                HtmlContentControl1.HtmlImages = ImageCollection1
            End If
        End Set
    End Property

    Public Sub OpenForm() Implements IStartupLoadingScreen.OpenForm
        InitDefaultApplicationStyles()
        ' ShowDialog blocks the calling thread until CloseForm closes the form.
        Me.ShowDialog()
    End Sub

    Public Sub CloseForm() Implements IStartupLoadingScreen.CloseForm
        Me.Close()
    End Sub

    Public Sub InitDefaultApplicationStyles()
        Me.Icon = BaseForms.BaseForm.ApplicationIcon
    End Sub

    Public Sub SetProgress(ByVal message As String, ByVal percent As Decimal) Implements IStartupLoadingScreen.SetProgress
        Me.UpdateDataContext(New DataContext With {.LoadingText = message, .Percentage = percent})
    End Sub

    Public Sub UpdateDataContext(ctx As DataContext)
        Me.HtmlContentControl1.DataContext = ctx

        ' Does nothing if the template has no element with the class "progress-bar".
        Dim progressBar As DxHtmlElement = HtmlContentControl1.FindElementsByClass("progress-bar")?.FirstOrDefault
        If progressBar IsNot Nothing Then
            ' Invariant culture keeps the dot as the decimal separator whatever the locale. For
            ' example, 42.5 becomes "42.5%", never "42,5%".
            progressBar.Style.SetProperty("width", $"{ctx.Percentage.ToString(System.Globalization.CultureInfo.InvariantCulture)}%")
        End If
    End Sub

    ''' <summary>
    ''' Zero leaves that dimension at the template's own size. SetLogoSize applies each value only
    ''' when it is positive.
    ''' </summary>
    Public Property LogoWidthInPixels As Integer = 0
    Public Property LogoHeightInPixels As Integer = 0

    Private Sub SetLogoSize()
        Dim header As DxHtmlElement = HtmlContentControl1.FindElementById("header")
        If header IsNot Nothing Then
            Dim img As DxHtmlElement = header.FindElementsByTag("img")?.FirstOrDefault
            If img IsNot Nothing Then
                If LogoWidthInPixels > 0 Then img.Style.SetProperty("width", $"{LogoWidthInPixels}px")
                If LogoHeightInPixels > 0 Then img.Style.SetProperty("height", $"{LogoHeightInPixels}px")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches the content to the SVG collection and adds the image under the key "logo".
    ''' </summary>
    Public Sub SetLogo(ByVal image As DevExpress.Utils.Svg.SvgImage) Implements IStartupLoadingScreen.SetLogo
        UseSvgImages = True
        Me.SvgImageCollection1.Add("logo", image)
    End Sub

    Private Sub HtmlContentControl1_Paint(sender As Object, e As PaintEventArgs) Handles HtmlContentControl1.Paint
        ' The flag makes this run on the first paint only, so later repaints don't reset progress
        ' set through SetProgress.
        If _initialized = False Then
            Me.UpdateDataContext(New DataContext With {.LoadingText = "Loading...", .Percentage = 0})
            If LogoHeightInPixels > 0 Or LogoWidthInPixels > 0 Then SetLogoSize()
            _initialized = True
        End If

    End Sub

End Class
