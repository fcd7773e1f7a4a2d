Namespace Enumerators

    ''' <summary>
    ''' Fixed label template ids (FixedLabelTemplate.ID). NoLabel is 0, the id a pallet card format holds when it has
    ''' no fixed template; no code states the ids of the others, which are numbered from 1.
    ''' </summary>
    Public Enum FixedLabelTemplateIndex
        NoLabel = 0
        GalterioAvocadoCartonTemplate = 1
        PalletCardGrower = 2
        PalletCardSummaryDEVT = 3
        PalletCardTemplate = 4
        PalletLabel = 5
        PrcAndOnpCartonTempTemplate = 6
        PrcAndPmBLabelTemplate = 7
        PrcAndPmCartonTempTemplate = 8
    End Enum

End Namespace
