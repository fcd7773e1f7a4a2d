Option Strict On
Option Explicit On
Option Infer Off
Namespace Packing
    ''' Container Class used for the transmission of packing request arguments between the packing view controlls and business logic 
    Public Class PackingRequestArgs

        ''' Properties

        Property RequestType As PackingRequestArgsFactory.PackingRequestTypeIndex = PackingRequestArgsFactory.PackingRequestTypeIndex.None

        Private mCache As PackingRequestArgsCache
        Property Cache As PackingRequestArgsCache
            Get
                ' The getter never returns Nothing: assigning Nothing only makes the next read
                ' create a new empty cache.
                If mCache Is Nothing Then mCache = New PackingRequestArgsCache
                Return mCache
            End Get
            Set(ByVal value As PackingRequestArgsCache)
                mCache = value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to batch mode unless the caller sets it.
        ''' </summary>
        Property PackingMode As PackingRequestArgsCache.PackingModeIndex = PackingRequestArgsCache.PackingModeIndex.BatchMode
        Property GraderDropID As Integer
        Property PackJobID As Integer
        ''' <summary>
        ''' Labels are printed unless the caller turns this off.
        ''' </summary>
        Property PrintLabels As Boolean = True
        Property NumberOfPacksToCreate As Integer
        Property PalletID As Integer
        ' The PackingRequestArgsFactory determines if a pallet or bin is to be split at PackrunCreation.
        ' this allows us to cache the response and fail Validation is the item is a bin but the cache dos not contain any pallet info
        Property IsBin As Boolean
        ''' The Set NumberOfPacksToCreate depends on this value.
        Property FruitPerPack As Decimal
        Property FullPackFruit As Decimal
        Property ProductionRunBatchID As Integer

        Private mLabels As List(Of ILabelData)
        Property Labels As List(Of ILabelData)
            Get
                ' Created on first read, so callers can add labels without checking for Nothing.
                If mLabels Is Nothing Then mLabels = New List(Of ILabelData)
                Return mLabels
            End Get
            Set(ByVal value As List(Of ILabelData))
                mLabels = value
            End Set
        End Property

        ''' PrinterType is used to determine the printer type based on the comms method of the grader
        Property PrinterType As PrinterType.PrinterTypeIndex
        Property PrintingStationAreaName As String

    End Class

End Namespace
