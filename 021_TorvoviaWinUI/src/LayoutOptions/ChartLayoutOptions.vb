' Chart settings for a report: view type, label display and rotation, point and numeric label
' options, and a complete chart layout string. The whole object round-trips through Core.Util, so
' every public read-write property is part of the stored form.
Namespace LayoutOptions
<Serializable()> _
Public Class ChartLayoutOptions


  ''' <summary>
  ''' Serialized fully xml of xtrachart
  ''' </summary>
  Public Property ChartLayoutXml As String


  Private _format As Int32

  Private mViewType As DevExpress.XtraCharts.ViewType
  Private mShowLabels As Boolean
  Private mLabelRotation As Int32

  Public Property ViewType() As DevExpress.XtraCharts.ViewType
    Get
      Return mViewType
    End Get
    Set(ByVal value As DevExpress.XtraCharts.ViewType)
      mViewType = value
    End Set
  End Property

  Public Property ShowChartLabels() As Boolean
    Get
      Return mShowLabels
    End Get
    Set(ByVal value As Boolean)
      mShowLabels = value
    End Set
  End Property

  Public Property LabelRotation() As Int32
    Get
      Return mLabelRotation
    End Get
    Set(ByVal value As Int32)
      mLabelRotation = value
    End Set
  End Property

  ''' <summary>
  ''' The instance is serialized as it is, and Deserialize below restores it from the resulting
  ''' string.
  ''' </summary>
  Public Function GetSerializedString() As String
    Return Core.Util.SerializeObject(Me)
  End Function

  Public Shared Function Deserialize(ByVal xml As String) As ChartLayoutOptions
    Return Core.Util.DeSerializeObject(Of ChartLayoutOptions)(xml)
  End Function

  ''' <summary>
  ''' The initializers give new instances point options off, point view 1 and a precision of 2 for
  ''' both arguments and values.
  ''' </summary>
  Public Property UsePointOptions() As Boolean = False

  Public Property PointView() As Integer = 1

  Public Property PointOptionsPattern() As String

  Public Property ArgumentNumericOptionsFormat() As Integer = 0
  Public Property ArgumentNumericOptionsPrecision() As Integer = 2
  Public Property ValueNumericOptionsFormat() As Integer = 0
  Public Property ValueNumericOptionsPrecision() As Integer = 2

  Public Property LabelTextPattern As String
End Class
End Namespace
