Public Class RsDateTimeRangeControl
    Inherits rsDateRangeControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Defaults to "g", the short date plus short time pattern, so the time part is kept in
    ''' criteria text.
    ''' </summary>
    Private _CriteriaFormatString As String = "g"
    Public Overrides Property CriteriaFormatString() As String
        Get
            Return _CriteriaFormatString
        End Get
        Set(ByVal Value As String)
            _CriteriaFormatString = Value
        End Set
    End Property
End Class
