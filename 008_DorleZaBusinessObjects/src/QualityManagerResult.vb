''' <summary>
''' Serializable result objects that carry quality-check data about a packrun batch.
''' GetBatchStatusInfoResult reports a batch's packing and sampling figures, and its message
''' constructor marks the object as an error. QualitySampleResult holds one sample's packrun and
''' batch codes, sample counts, defects and the major and minor requirement IDs;
''' RecordQualityManagerSample.RecordResult reads these to update the batch's QC lot and its
''' markets. The requirement ID lists exist from construction and refuse duplicates only when
''' entries are added through the Add methods.
''' </summary>
<Serializable()> _
Public Class GetBatchStatusInfoResult

    Public Sub New()
        TCEsPacked = 0D
        TotalPhytoFruitSampled = 0
    End Sub

    ''' <summary>
    ''' The error constructor zeroes the same two figures as the default constructor and sets
    ''' HasError, so any result built from a message reports failure.
    ''' </summary>
    Public Sub New(ByVal errorMessage As String)
        TCEsPacked = 0D
        TotalPhytoFruitSampled = 0
        HasError = True
        Me.ErrorMessage = errorMessage
    End Sub

    Public Property HasError() As Boolean
    Public Property ErrorMessage() As String
    Public Property HasMarketGroups() As Boolean
    Public Property MinTCEsPerBatch() As Integer
    Public Property MaxFruitPerBatch() As Integer
    Public Property TCEsPacked() As Double
    Public Property TotalPhytoFruitSampled As Integer
    Public Property BatchPackedPercentage() As Double
    Public Property BatchSampledPercentage() As Double
    Public Property PackrunCode() As String
    Public Property PackrunBatchCode() As String
    Public Property ExcludedMarkets() As String
End Class

<Serializable()> _
Public Class MarketHoldDefectItem
    Public Property Code() As String
    Public Property Description() As String
    Public Property TotalQuantity() As Decimal
    Public Property IsPhyto() As Boolean

    Public Sub New()
    End Sub

    ''' <summary>
    ''' IsPhyto is not a parameter, so it stays False unless set afterwards.
    ''' </summary>
    Public Sub New(ByVal code As String, ByVal description As String, ByVal qty As Decimal)
        Me.Code = code
        Me.Description = description
        Me.TotalQuantity = qty
    End Sub
End Class

<Serializable()> _
Public Class QualitySampleResult
    ''' <summary>
    ''' These lists are created with the object, so MajorRequirementIds and MinorRequirementIds
    ''' never return Nothing.
    ''' </summary>
    Private _majorRequirementIds As New List(Of String)
    Private _minorRequirementIds As New List(Of String)
    Private _defectsFound As List(Of MarketHoldDefectItem)

    Public Sub New()
    End Sub

    Public Sub New(ByVal packrunCode As String, ByVal batchCode As String)
        Me.PackrunCode = packrunCode
        Me.BatchCode = batchCode
    End Sub

    Public Property TotalBatchPhytoSampleCount As Integer
    Public Property TotalBatchNonPhytoSampleCount As Integer

    Public Property QmReference As String

    Public Property PackrunCode As String

    Public Property BatchCode As String

    Public Property DefectsFound As List(Of MarketHoldDefectItem)
        Get
            ' Created lazily, so the getter never returns Nothing; assigning Nothing through the
            ' setter just makes the next read return a new empty list.
            If _defectsFound Is Nothing Then
                _defectsFound = New List(Of MarketHoldDefectItem)
            End If
            Return _defectsFound
        End Get
        Set(ByVal value As List(Of MarketHoldDefectItem))
            _defectsFound = value
        End Set
    End Property

    Public Property MajorMarketList As String
    Public Property MinorMarketList As String

    Public ReadOnly Property MajorRequirementIds As List(Of String)
        Get
            ' The live field is returned, so adding to it directly skips the duplicate check in
            ' AddMajorRequirementId.
            Return _majorRequirementIds
        End Get
    End Property

    Public Sub AddMajorRequirementId(requirementId As String)
        ' Contains uses ordinary case-sensitive string equality with no trimming, so adding "EU"
        ' twice keeps one entry, but "eu" and "EU " are kept as separate entries.
        If Not _majorRequirementIds.Contains(requirementId) Then _majorRequirementIds.Add(requirementId)
    End Sub

    Public ReadOnly Property MinorRequirementIds As List(Of String)
        Get
            Return _minorRequirementIds
        End Get
    End Property

    Public Sub AddMinorRequirementId(requirementId As String)
        If Not _minorRequirementIds.Contains(requirementId) Then _minorRequirementIds.Add(requirementId)

    End Sub
End Class
