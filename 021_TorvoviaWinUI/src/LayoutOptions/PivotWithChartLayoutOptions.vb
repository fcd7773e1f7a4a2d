' Settings for a report made of a pivot table and a chart. These are the filter area flag, a
' display mode index, the pivot layout string, merge and new-value flags, and a nested
' ChartLayoutOptions. The whole object, the nested chart options included, round-trips through
' Core.Util.
Namespace LayoutOptions
''' <summary>
''' Опции отчета состоящего из грида и чарта
''' </summary>
<Serializable()> _
Public Class PivotWithChartLayoutOptions

  Private mPivotGridLayoutString As String
  Private mChartLayoutOptions As ChartLayoutOptions
  Private mPivotGridShowFilterArea As Boolean
  Private mDisplayModeIndex As Int32

  ''' <summary>
  ''' The constructor creates the chart options, so a new instance never has them null. The setter
  ''' below can still assign Nothing.
  ''' </summary>
  Public Sub New()
    NewCommon()
  End Sub
  Private Sub NewCommon()
    mChartLayoutOptions = New ChartLayoutOptions()
  End Sub

  ''' <summary>
  ''' Область фильтров на пивот-таблице
  ''' </summary>
  Public Property PivotGridShowFilterArea() As Boolean
    Get
      Return mPivotGridShowFilterArea
    End Get
    Set(ByVal value As Boolean)
      mPivotGridShowFilterArea = value
    End Set
  End Property ' PivotGridShowFilterArea

  Public Property DisplayModeIndex() As Int32
    Get
      Return mDisplayModeIndex
    End Get
    Set(ByVal value As Int32)
      mDisplayModeIndex = value
    End Set
  End Property

  Public Property ChartLayoutOptions() As ChartLayoutOptions
    Get
      Return mChartLayoutOptions
    End Get
    Set(ByVal value As ChartLayoutOptions)
      mChartLayoutOptions = value
    End Set
  End Property

  ''' <summary>
  ''' Starts as False on a new instance.
  ''' </summary>
  Public Property ShowNewValues As Boolean

  ''' <summary>
  ''' The attribute only records metadata. It is the initializer that makes a new instance start as
  ''' True.
  ''' </summary>
  <System.ComponentModel.DefaultValue(True)>
  Public Property MergeRowFieldValues As Boolean = True

  ''' <summary>
  ''' Сериализованные настройки пивот-таблицы
  ''' </summary>
  Public Property PivotGridLayoutString() As String
    Get
      Return mPivotGridLayoutString
    End Get
    Set(ByVal value As String)
      mPivotGridLayoutString = value
    End Set
  End Property

  Public Function GetSerializedString() As String
    Return Core.Util.SerializeObject(Me)
  End Function

  Public Shared Function Deserialize(ByVal xml As String) As PivotWithChartLayoutOptions
    Return Core.Util.DeSerializeObject(Of PivotWithChartLayoutOptions)(xml)
  End Function
End Class
End Namespace
