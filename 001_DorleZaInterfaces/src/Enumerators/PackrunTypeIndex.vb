Namespace Enumerators

    ''' <summary>
    ''' Packrun type ids (Packrun.PackrunTypeId). Purchase is 1, the type intake packruns are created with; no code
    ''' states the ids of the others, which are numbered from 2.
    ''' </summary>
    Public Enum PackrunTypeIndex
        Purchase = 1
        Contract = 2
        DegreeningPackrun = 3
        EnterReturnToSupplier = 4
        InternalSale = 5
        KeepSeperate = 6
        MixedProduce = 7
        Pack = 8
        Packout = 9
        Packrun = 10
        PrepackRetip = 11
        Regrade = 12
        ReturnedToSupplier = 13
        ReworkPackrun = 14
        SingleCropJobCard = 15
        Standard = 16
        SupplierProduce = 17
        Repack = 18 ' value not given by any caller
    End Enum

End Namespace
