''' <summary>
''' Hosts a rich text editor, RichEdtText, beside a token selection control, and Init gives that
''' control the same editor so chosen tokens can be inserted into the text. EditValue carries the
''' RTF markup, while Text carries plain text. ReadOnly is applied to both child controls.
''' </summary>
Public Class RsRichEditWithTokens
    Inherits rsBaseEdit


    Private _SysArgs As Interfaces.ISystemArguments

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

    ''' <summary>
    ''' The resulting rich text edit is loaded with tokens that can be inserted
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Public Sub Init(sysArgs As Interfaces.ISystemArguments)
        _SysArgs = sysArgs
        ' Init must run before tokens can be offered, because it hands the system arguments and
        ' the editor to the selector.
        RsTextTokenSelectControl1.Init(sysArgs, RichEdtText)
    End Sub

    Public Overrides Property EditValue() As Object
        Get
            Return RichEdtText.RtfText
        End Get
        Set(ByVal Value As Object)
            ' Nothing becomes empty RTF. Any other object is stored through ToString, so plain
            ' text is handed to RtfText as it is.
            If Value Is Nothing Then
                RichEdtText.RtfText = String.Empty
            Else
                RichEdtText.RtfText = Value.ToString
            End If
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return RichEdtText.Text
        End Get
        Set(ByVal Value As String)
            RichEdtText.Text = Value
        End Set
    End Property

    Private _ReadOnly As Boolean = False
    <System.ComponentModel.DefaultValue(False)> _
    Public Overrides Property [ReadOnly] As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(value As Boolean)
            _ReadOnly = value
            RichEdtText.ReadOnly = value
            ' The token selector is locked too, so tokens cannot be inserted into a read-only
            ' editor.
            RsTextTokenSelectControl1.ReadOnly = value
        End Set
    End Property

    Public ReadOnly Property BaseControl() As DevExpress.XtraRichEdit.RichEditControl
        Get
            Return RichEdtText
        End Get
    End Property

    Private Sub MEdtText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichEdtText.TextChanged
        ' Each text change is passed on with this control as sender.
        evtEditValueChanged(Me, e)
    End Sub

    Public Sub Close()
        ' Close acts only on the token selector and leaves the editor untouched.
        RsTextTokenSelectControl1.Close()
    End Sub

End Class
