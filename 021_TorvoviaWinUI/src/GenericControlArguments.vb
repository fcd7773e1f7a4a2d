''' <summary>
''' Tracks where the next control goes in a layout of columns. Column x positions are registered
''' with AddControlColumn, and the current column index picks the caption and edit-control x.
''' ControlColumnIncrement wraps past the last column to a new row, moving y1 down by
''' MaxEditControlHeightInPixels. At least one column must be added before any X1 property is read.
''' </summary>
Public Class GenericControlArguments

#Region "Public Functions"

    Public Sub AddControlColumn(ByVal x1 As Integer)
        _ControlColumnX1s.Add(x1)
    End Sub

#End Region

#Region "Public Properties"

    Public tabIndex As Integer
    Public maxLabelWidth As Integer
    Public addEditControlsHorizontally As Boolean = False

    Private _y1 As Integer
    Public Property y1() As Integer
        Get
            Return _y1
        End Get
        Set(value As Integer)
            _y1 = value
            ' maxFormHeight only grows, so lowering y1 leaves it unchanged.
            If value > maxFormHeight Then maxFormHeight = value
        End Set
    End Property

    Public ReadOnly Property CaptionControlX1 As Integer
        Get
            Return _ControlColumnX1s.Item(_ControlColumnIndex)
        End Get
    End Property

    Public ReadOnly Property LastColumnX1 As Integer
        Get
            Return _ControlColumnX1s.Item(_ControlColumnX1s.Count - 1)
        End Get
    End Property

    Public ReadOnly Property EditControlX1 As Integer
        Get
            ' The edit control sits maxLabelWidth right of its caption, e.g. column x 10 with
            ' width 120 gives 130.
            Return _ControlColumnX1s.Item(_ControlColumnIndex) + maxLabelWidth
        End Get
    End Property

    Public ReadOnly Property NextX1 As Integer
        Get
            Dim c As Integer = _ControlColumnIndex + 1
            ' With three columns and index 2 this wraps to column 0's x.
            If c > _ControlColumnX1s.Count - 1 Then c = 0
            Return _ControlColumnX1s.Item(c)
        End Get
    End Property

    Public ReadOnly Property ControlColumnIndex As Integer
        Get
            Return _ControlColumnIndex
        End Get
    End Property

    Public Sub ControlColumnIncrement()
        _ControlColumnIndex += 1
        If _ControlColumnIndex > _ControlColumnX1s.Count - 1 Then
            ControlColumnReset()
        End If
    End Sub

    Public Sub ControlColumnReset()
        _ControlColumnIndex = 0
        ' This goes through the y1 setter so maxFormHeight grows too, and the height is then
        ' cleared for the next row.
        y1 = y1 + MaxEditControlHeightInPixels
        MaxEditControlHeightInPixels = 0
    End Sub

    Public Sub New()
        GenericControlsAreFilters = False
    End Sub

    Public MaxEditControlHeightInPixels As Integer
    Public maxFormWidth As Integer
    Public maxFormHeight As Integer

    Public HeightAllowanceForBottomControls As Integer

    ' Set this value while adding controls which are filter and restore afterwards
    Public Property GenericControlsAreFilters As Boolean

    Public isFirstControl As Boolean = True

#End Region

#Region "Private Properties"

    Private _ControlColumnX1s As New List(Of Integer)
    Private _ControlColumnIndex As Integer = 0

#End Region

End Class
