' Reads bin-card rows from the dbo.vw_BinCardData view and builds a table with one row per pallet
' number in a range. The constructor stores the system arguments and the transaction, and every
' query in the class passes them to the Torvovia data helpers. ListAsDataTable runs a filtered
' SELECT over the view's columns and returns the result. CreateBinCardDatasource calls
' ListAsDataTable and takes the first returned row as a template. It copies that row once per
' number, giving each copy its own pallet number built from a packing code and lengths read from
' the registry.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers

<System.Runtime.Serialization.DataContractAttribute()> Partial Public Class vw_BinCardData

    ''' <summary>
    ''' Set only by the constructor. It is passed to each data helper call and to the registry
    ''' lookups for pallet and packing code lengths.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Set only by the constructor. It is handed to CreateCommand and ExecuteDataTable so that each
    ''' query is tied to the caller's transaction.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    Public Const TABLE_NAME As String = "vw_BinCardData"

    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' The group-by and order-by clauses stay empty, so rows come back unsorted in whatever order
    ''' the view returns. Any failure reaches the caller as a plain System.Exception that carries
    ''' only the original message.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments _
        ) As System.Data.DataTable
        Dim groupByClause As String = String.Empty
        Dim orderByClause As String = String.Empty

        ' The column order here must match ListAsDataTableColumnIndex. Two column names contain
        ' spaces, so they are bracketed.
        Const sqlSelect As String = "SELECT  dbo.vw_BinCardData.HarvestEventId, dbo.vw_BinCardData.PalletNumber, dbo.vw_BinCardData.PalletTypeCode, dbo.vw_BinCardData.PalletTypeDescription, dbo.vw_BinCardData.FacilityCode, dbo.vw_BinCardData.FacilityDescription, dbo.vw_BinCardData.IpNumber, dbo.vw_BinCardData.Units, dbo.vw_BinCardData.PackedOnDate, dbo.vw_BinCardData.BestBeforeDate, dbo.vw_BinCardData.FruitPerPack, dbo.vw_BinCardData.CustomerBarcode, dbo.vw_BinCardData.VendorNumber, dbo.vw_BinCardData.ProductCode, dbo.vw_BinCardData.ProductDescription, dbo.vw_BinCardData.BatchCode, dbo.vw_BinCardData.GrowingRegionCode, dbo.vw_BinCardData.GrowingRegionDescription, dbo.vw_BinCardData.PackTypeCode, dbo.vw_BinCardData.PackTypeDescription, dbo.vw_BinCardData.HandlingUnitDescription, dbo.vw_BinCardData.HandlingUnitCode, dbo.vw_BinCardData.ExternalProductCode, dbo.vw_BinCardData.ExternalProductBarCode, dbo.vw_BinCardData.BrandDescription, dbo.vw_BinCardData.LabelProductText, dbo.vw_BinCardData.Weight, dbo.vw_BinCardData.HarvestDate, dbo.vw_BinCardData.BrandCode, dbo.vw_BinCardData.VarietyDescription, dbo.vw_BinCardData.VarietyCode, dbo.vw_BinCardData.ProduceCode, dbo.vw_BinCardData.GradeDescription, dbo.vw_BinCardData.GradeCode, dbo.vw_BinCardData.ProductSizeDescription, dbo.vw_BinCardData.ProductSizeCode, dbo.vw_BinCardData.ProduceDescription, dbo.vw_BinCardData.CustomerProductDescripton, dbo.vw_BinCardData.DespatchRef, dbo.vw_BinCardData.ConsignmentNo, dbo.vw_BinCardData.EstimatedArrivalDate, dbo.vw_BinCardData.OrderNumber, dbo.vw_BinCardData.PONumber, dbo.vw_BinCardData.GTINCode, dbo.vw_BinCardData.FullPalletNumber, dbo.vw_BinCardData.CustomerCode, dbo.vw_BinCardData.CustomerDescription, dbo.vw_BinCardData.SupplierModuleCode, dbo.vw_BinCardData.SupplierModuleDescription, dbo.vw_BinCardData.BlockDate, dbo.vw_BinCardData.CustomerProductNumber, dbo.vw_BinCardData.GTINRaw, dbo.vw_BinCardData.[Planting Hpin], dbo.vw_BinCardData.SupplierCode, dbo.vw_BinCardData.SupplierDescription, dbo.vw_BinCardData.PlantingCode, dbo.vw_BinCardData.[Supplier Hpin], dbo.vw_BinCardData.GrowingMethodCode, dbo.vw_BinCardData.HarvestEventCode, dbo.vw_BinCardData.BinCardComment FROM dbo.vw_BinCardData"

        ' The text clause is built from filterArgs, and filterArgs is also passed to CreateCommand
        ' with it.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim dt As System.Data.DataTable
        Try
            Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand( _
                mSysArgs, _
                mdbTransaction, _
                filterArgs, _
                sqlSelect, _
                whereClause, _
                groupByClause, _
                orderByClause _
            )

                ' The command is disposed when the Using block ends, but the filled table outlives
                ' it and is returned.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using

            Return dt
        Catch expMess As System.Exception
            Throw New System.Exception(expMess.Message)
        End Try
    End Function

    ''' <summary>
    ''' Each value is the zero-based position of a column in the SELECT list. Adding, removing or
    ''' reordering a column in sqlSelect means shifting these numbers to match.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        HarvestEventId = 0
        PalletNumber = 1
        PalletTypeCode = 2
        PalletTypeDescription = 3
        FacilityCode = 4
        FacilityDescription = 5
        IpNumber = 6
        Units = 7
        PackedOnDate = 8
        BestBeforeDate = 9
        FruitPerPack = 10
        CustomerBarcode = 11
        VendorNumber = 12
        ProductCode = 13
        ProductDescription = 14
        BatchCode = 15
        GrowingRegionCode = 16
        GrowingRegionDescription = 17
        PackTypeCode = 18
        PackTypeDescription = 19
        HandlingUnitDescription = 20
        HandlingUnitCode = 21
        ExternalProductCode = 22
        ExternalProductBarCode = 23
        BrandDescription = 24
        LabelProductText = 25
        Weight = 26
        HarvestDate = 27
        BrandCode = 28
        VarietyDescription = 29
        VarietyCode = 30
        ProduceCode = 31
        GradeDescription = 32
        GradeCode = 33
        ProductSizeDescription = 34
        ProductSizeCode = 35
        ProduceDescription = 36
        CustomerProductDescripton = 37
        DespatchRef = 38
        ConsignmentNo = 39
        EstimatedArrivalDate = 40
        OrderNumber = 41
        PoNumber = 42
        GtinCode = 43
        FullPalletNumber = 44
        CustomerCode = 45
        CustomerDescription = 46
        SupplierModuleCode = 47
        SupplierModuleDescription = 48
        BlockDate = 49
        CustomerProductNumber = 50
        GtinRaw = 51
        PlantingHpin = 52
        SupplierCode = 53
        SupplierDescription = 54
        PlantingCode = 55
        SupplierHpin = 56
        GrowingMethodCode = 57
        HarvestEventCode = 58
        BinCardComment = 59
    End Enum

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New()
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Builds one row for each number from startNumber to endNumber inclusive. For example, 5 to 7
    ''' gives three rows. If endNumber is less than startNumber, the loop never runs and an empty
    ''' table is returned. The filter must match at least one row, because Rows(0) is read on every
    ''' pass.
    ''' </summary>
    Public Function CreateBinCardDatasource(ByVal startNumber As Integer, ByVal endNumber As Integer, ByVal packingCode As String, ByVal args As FilterArguments) As System.Data.DataTable
        Dim mRows As DataTable
        Dim mReturnRows As DataTable
        Dim Pallets As Integer

        mRows = Me.ListAsDataTable(args)
        ' Clone copies the schema but no rows, so the result starts empty with the same columns.
        mReturnRows = mRows.Clone()

        Dim palletLength As Integer = Registry.AppReg(mSysArgs).PalletNumberLength
        Dim packingCodeLength As Integer = Registry.AppReg(mSysArgs).PackingCodeLength

        Pallets = startNumber

        For countPalletLoop As Integer = startNumber To endNumber
            Dim palletNumber As String
            Dim extra0s As String
            extra0s = ""
            ' Builds palletLength minus packingCodeLength zeros. For example, lengths 10 and 4
            ' give "000000".
            For extraLoop As Integer = 0 To palletLength - packingCodeLength - 1
                extra0s = extra0s & "0"
            Next
            ' The zeros become a custom numeric format that pads the counter. With packing code
            ' "ABCD" and counter 42, the result is "ABCD000042". A counter with more digits than
            ' the zeros is printed in full, not cut short.
            palletNumber = String.Format("{0}{1:" & extra0s & "}", packingCode, Pallets)
            ' When start and end are equal, the loop runs only once, so skipping the increment
            ' changes nothing.
            If Not startNumber = endNumber Then
                Pallets = Pallets + 1
            End If

            mRows.Rows(0)("PalletNumber") = ""
            ' The template row is changed in place, and ImportRow copies its current values. Each
            ' imported row therefore keeps its own pallet number, while every other column repeats
            ' the first row from the view.
            mRows.Rows(0)("PalletNumber") = palletNumber
            mReturnRows.ImportRow(mRows.Rows(0))
        Next

        Return mReturnRows

    End Function

End Class
