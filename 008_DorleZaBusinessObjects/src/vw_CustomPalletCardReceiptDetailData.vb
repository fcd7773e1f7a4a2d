' Reads rows from dbo.vw_CustomPalletCardReceiptDetailData into DataTables. It can return the
' stored columns unchanged, or reshape them for a printed pallet card using a weight, unit count
' and pack date that the caller supplies. An instance holds system arguments and a transaction for
' its lifetime. Both ListAsDataTable overloads pass those two values, the caller's FilterArguments
' and the WHERE text built from those arguments to CreateCommand, then fill the table with
' ExecuteDataTable. FilterArguments stores each criterion under TABLE_NAME and a view column name,
' and those names are the FieldNames constants. GetPropertysFieldName maps filter property names
' onto the same constants, while FieldNames.ToArray and ListAsDataTableColumnIndex describe the
' plain query's 85 columns by name and by position.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.Serialization

<DataContract()>
Public Class vw_CustomPalletCardReceiptDetailData

    ''' <summary>
    ''' These system arguments are supplied at construction and reused for every query and every
    ''' settings lookup this instance makes.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The same transaction is passed to every command this instance creates, so all reads use the
    ''' transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As DbTransaction

#Region " Constants "

    ''' <summary>
    ''' This is the key under which every filter in FilterArguments is stored. The SELECT statements
    ''' spell the view name out themselves, so changing this constant does not change which view is
    ''' queried.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomPalletCardReceiptDetailData"

#End Region

#Region " Property Name With Field Name Mapping "

    ''' <summary>
    ''' This maps a property name to its database field name. Most names map unchanged. The
    ''' exceptions are PlantingHpin and SupplierHpin, which gain a space, SmutCertNumber, which
    ''' becomes SMUTCertNumber, and ReportingUnitId and ProductTce, which take upper-case endings. A
    ''' new view column needs a case here, a FieldNames constant, a filter property and an enum
    ''' entry, or filter expressions on it will throw.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        ' Only m.Name is compared, so a field or any other member with a listed name maps exactly
        ' as the property does, and the declaring type is never checked. A Nothing m fails with
        ' NullReferenceException when m.Name is read, before any case is tried.
        Select Case m.Name
            ' The cases run in the same order as FieldNames.ToArray and
            ' ListAsDataTableColumnIndex, so a missing or duplicated entry is easiest to spot by
            ' comparing the three lists side by side.
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "PalletTypeCode"
                Return FieldNames.PalletTypeCode
            Case "PalletTypeDescription"
                Return FieldNames.PalletTypeDescription
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case "IpNumber"
                Return FieldNames.IpNumber
            Case "FruitPerPack"
                Return FieldNames.FruitPerPack
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "BatchCode"
                Return FieldNames.BatchCode
            Case "GrowingRegionDescription"
                Return FieldNames.GrowingRegionDescription
            Case "GrowingRegionCode"
                Return FieldNames.GrowingRegionCode
            Case "PackTypeCode"
                Return FieldNames.PackTypeCode
            Case "PackTypeDescription"
                Return FieldNames.PackTypeDescription
            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "ExternalProductCode"
                Return FieldNames.ExternalProductCode
            Case "ExternalProductBarCode"
                Return FieldNames.ExternalProductBarCode
            Case "BrandDescription"
                Return FieldNames.BrandDescription
            Case "LabelProductText"
                Return FieldNames.LabelProductText
            Case "Weight"
                Return FieldNames.Weight
            Case "BrandCode"
                Return FieldNames.BrandCode
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "ProduceCode"
                Return FieldNames.ProduceCode
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "ProduceDescription"
                Return FieldNames.ProduceDescription
            Case "FullPalletNumber"
                Return FieldNames.FullPalletNumber
            Case "TrimPalletNumber"
                Return FieldNames.TrimPalletNumber
            Case "SupplierModuleDescription"
                Return FieldNames.SupplierModuleDescription
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "BlockDate"
                Return FieldNames.BlockDate
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            ' The value returned here contains a space, so any SQL that embeds it must put it in
            ' brackets, as both select lists do with [Planting Hpin].
            Case "PlantingHpin"
                Return FieldNames.PlantingHpin
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "SupplierHpin"
                Return FieldNames.SupplierHpin
            Case "SupplierModuleAddress"
                Return FieldNames.SupplierModuleAddress
            Case "ReceiptedDate"
                Return FieldNames.ReceiptedDate
            Case "InwardsReceiptNumber"
                Return FieldNames.InwardsReceiptNumber
            Case "ExternalLoadNumber"
                Return FieldNames.ExternalLoadNumber
            Case "ExternalLoadRef"
                Return FieldNames.ExternalLoadRef
            Case "PropertyNumber"
                Return FieldNames.PropertyNumber
            Case "SupplierAlias"
                Return FieldNames.SupplierAlias
            Case "ScientificName"
                Return FieldNames.ScientificName
            Case "ExcludedMarkets"
                Return FieldNames.ExcludedMarkets
            Case "SpecWeight"
                Return FieldNames.SpecWeight
            Case "ReportingUnitId"
                Return FieldNames.ReportingUnitId
            ' The bare word Column is returned without brackets. SQL built from this value has to
            ' add them, just as both select lists write [Column].
            Case "Column"
                Return FieldNames.Column
            Case "Row"
                Return FieldNames.Row
            Case "Room"
                Return FieldNames.Room
            Case "CustomLabelText"
                Return FieldNames.CustomLabelText
            Case "GrowingMethodCode"
                Return FieldNames.GrowingMethodCode
            Case "GrowingMethodDescription"
                Return FieldNames.GrowingMethodDescription
            Case "HarvestEventCode"
                Return FieldNames.HarvestEventCode
            Case "BinCardComment"
                Return FieldNames.BinCardComment
            Case "SeedBatchCode"
                Return FieldNames.SeedBatchCode
            Case "SubVarietyCode"
                Return FieldNames.SubVarietyCode
            Case "PlantingTableCode"
                Return FieldNames.PlantingTableCode
            ' CertifiedSmutFree maps unchanged, although its neighbour SmutCertNumber does not, so
            ' check the FieldNames constant rather than assuming the property name for each
            ' column.
            Case "CertifiedSmutFree"
                Return FieldNames.CertifiedSmutFree
            Case "SmutCertNumber"
                Return FieldNames.SmutCertNumber
            Case "Units"
                Return FieldNames.Units
            ' Only the single-value InwardsReceiptId maps. The list forms InwardsReceiptIds,
            ' ProductIds, PalletIds, BatchIds and ReceiptPickTypeIds have no case and reach Case
            ' Else, like ReportingUnitIds.
            Case "InwardsReceiptId"
                Return FieldNames.InwardsReceiptId
            Case "ProductId"
                Return FieldNames.ProductId
            Case "PalletId"
                Return FieldNames.PalletId
            Case "BatchId"
                Return FieldNames.BatchId
            Case "StorageTypeCode"
                Return FieldNames.StorageTypeCode
            Case "StorageTypeDescription"
                Return FieldNames.StorageTypeDescription
            Case "PickTypeCode"
                Return FieldNames.PickTypeCode
            Case "PickTypeDescription"
                Return FieldNames.PickTypeDescription
            ' This maps to the view name Comment even though the card result calls that column
            ' InwardsReceiptComment, so an expression used with the card overload still names
            ' Comment.
            Case "Comment"
                Return FieldNames.Comment
            Case "LatestReceiptedDate"
                Return FieldNames.LatestReceiptedDate
            Case "AlternatePalletNumber"
                Return FieldNames.AlternatePalletNumber
            Case "CountryOfOriginCode"
                Return FieldNames.CountryOfOriginCode
            Case "CountryOfOriginDescription"
                Return FieldNames.CountryOfOriginDescription
            Case "ProductColourCode"
                Return FieldNames.ProductColourCode
            Case "ProductColourDescription"
                Return FieldNames.ProductColourDescription
            Case "ProductTce"
                Return FieldNames.ProductTce
            ' FillByWeight can be used in an expression even though only the plain query returns
            ' it. The card query uses it only inside its WeightOrQuantityHU calculation.
            Case "FillByWeight"
                Return FieldNames.FillByWeight
            ' This maps even though the card query never selects ReceiptPickTypeId, so an
            ' expression on it narrows card rows without the value appearing in them.
            Case "ReceiptPickTypeId"
                Return FieldNames.ReceiptPickTypeId
            Case "ReceiptPickTypeCode"
                Return FieldNames.ReceiptPickTypeCode
            Case "ReceiptPickTypeDescription"
                Return FieldNames.ReceiptPickTypeDescription
            Case Else
                ' Any member not listed above, including the list-valued filter properties such as
                ' ReportingUnitIds and the computed columns WeightOrQuantity and PackedOnDate,
                ' cannot be used in a filter expression and raises NotSupportedException naming
                ' the member.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

    ''' <summary>
    ''' This returns the type name rather than any row data, so logging an instance shows only the
    ''' class name.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType returns the runtime type, so an instance of a derived class would report that
        ' class's name rather than this one.
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' This always returns the view name constant. It does not reflect the text of the queries.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' Every filter setter in FilterArguments uses this same constant as its table key, so
            ' this property and the stored filters always name the same table.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' With no access modifier this method is Public, the Visual Basic default for a method in a
    ''' class. Unlike the card overload it reads no site settings, so its column set is fixed at 85
    ''' columns in ListAsDataTableColumnIndex order, whatever the settings say.
    ''' </summary>
    Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' This returns every view column under its own name, including the stored Weight, Units
        ' and Comment. The column order here is the one ListAsDataTableColumnIndex and
        ' FieldNames.ToArray rely on, so adding or moving a column means updating both. Column is
        ' a T-SQL reserved word and the two Hpin names contain spaces, so they must stay
        ' bracketed.
        Dim commandText As String = "SELECT  dbo.vw_CustomPalletCardReceiptDetailData.PalletNumber, dbo.vw_CustomPalletCardReceiptDetailData.PalletTypeCode, dbo.vw_CustomPalletCardReceiptDetailData.PalletTypeDescription, dbo.vw_CustomPalletCardReceiptDetailData.FacilityCode, dbo.vw_CustomPalletCardReceiptDetailData.FacilityDescription, dbo.vw_CustomPalletCardReceiptDetailData.IpNumber, dbo.vw_CustomPalletCardReceiptDetailData.FruitPerPack, dbo.vw_CustomPalletCardReceiptDetailData.ProductCode, dbo.vw_CustomPalletCardReceiptDetailData.ProductDescription, dbo.vw_CustomPalletCardReceiptDetailData.BatchCode, dbo.vw_CustomPalletCardReceiptDetailData.GrowingRegionDescription, dbo.vw_CustomPalletCardReceiptDetailData.GrowingRegionCode, dbo.vw_CustomPalletCardReceiptDetailData.PackTypeCode, dbo.vw_CustomPalletCardReceiptDetailData.PackTypeDescription, dbo.vw_CustomPalletCardReceiptDetailData.HandlingUnitDescription, dbo.vw_CustomPalletCardReceiptDetailData.HandlingUnitCode, dbo.vw_CustomPalletCardReceiptDetailData.ExternalProductCode, dbo.vw_CustomPalletCardReceiptDetailData.ExternalProductBarCode, dbo.vw_CustomPalletCardReceiptDetailData.BrandDescription, dbo.vw_CustomPalletCardReceiptDetailData.LabelProductText, dbo.vw_CustomPalletCardReceiptDetailData.Weight, dbo.vw_CustomPalletCardReceiptDetailData.BrandCode, dbo.vw_CustomPalletCardReceiptDetailData.VarietyDescription, dbo.vw_CustomPalletCardReceiptDetailData.VarietyCode, dbo.vw_CustomPalletCardReceiptDetailData.ProduceCode, dbo.vw_CustomPalletCardReceiptDetailData.GradeDescription, dbo.vw_CustomPalletCardReceiptDetailData.GradeCode, dbo.vw_CustomPalletCardReceiptDetailData.ProductSizeDescription, dbo.vw_CustomPalletCardReceiptDetailData.ProductSizeCode, dbo.vw_CustomPalletCardReceiptDetailData.ProduceDescription, dbo.vw_CustomPalletCardReceiptDetailData.FullPalletNumber, dbo.vw_CustomPalletCardReceiptDetailData.TrimPalletNumber, dbo.vw_CustomPalletCardReceiptDetailData.SupplierModuleDescription, dbo.vw_CustomPalletCardReceiptDetailData.SupplierModuleCode, dbo.vw_CustomPalletCardReceiptDetailData.BlockDate, dbo.vw_CustomPalletCardReceiptDetailData.SupplierCode, dbo.vw_CustomPalletCardReceiptDetailData.[Planting Hpin], dbo.vw_CustomPalletCardReceiptDetailData.PlantingCode, dbo.vw_CustomPalletCardReceiptDetailData.SupplierDescription, dbo.vw_CustomPalletCardReceiptDetailData.[Supplier Hpin], dbo.vw_CustomPalletCardReceiptDetailData.SupplierModuleAddress, dbo.vw_CustomPalletCardReceiptDetailData.ReceiptedDate, dbo.vw_CustomPalletCardReceiptDetailData.InwardsReceiptNumber, dbo.vw_CustomPalletCardReceiptDetailData.ExternalLoadNumber, dbo.vw_CustomPalletCardReceiptDetailData.ExternalLoadRef, dbo.vw_CustomPalletCardReceiptDetailData.PropertyNumber, dbo.vw_CustomPalletCardReceiptDetailData.SupplierAlias, dbo.vw_CustomPalletCardReceiptDetailData.ScientificName, dbo.vw_CustomPalletCardReceiptDetailData.ExcludedMarkets, dbo.vw_CustomPalletCardReceiptDetailData.SpecWeight, dbo.vw_CustomPalletCardReceiptDetailData.ReportingUnitID, dbo.vw_CustomPalletCardReceiptDetailData.[Column], dbo.vw_CustomPalletCardReceiptDetailData.[Row], dbo.vw_CustomPalletCardReceiptDetailData.Room, dbo.vw_CustomPalletCardReceiptDetailData.CustomLabelText, dbo.vw_CustomPalletCardReceiptDetailData.GrowingMethodCode, dbo.vw_CustomPalletCardReceiptDetailData.GrowingMethodDescription, dbo.vw_CustomPalletCardReceiptDetailData.HarvestEventCode, dbo.vw_CustomPalletCardReceiptDetailData.BinCardComment, dbo.vw_CustomPalletCardReceiptDetailData.SeedBatchCode, dbo.vw_CustomPalletCardReceiptDetailData.SubVarietyCode, dbo.vw_CustomPalletCardReceiptDetailData.PlantingTableCode, dbo.vw_CustomPalletCardReceiptDetailData.CertifiedSmutFree, dbo.vw_CustomPalletCardReceiptDetailData.SMUTCertNumber, dbo.vw_CustomPalletCardReceiptDetailData.Units, dbo.vw_CustomPalletCardReceiptDetailData.InwardsReceiptId, dbo.vw_CustomPalletCardReceiptDetailData.ProductId, dbo.vw_CustomPalletCardReceiptDetailData.PalletId, dbo.vw_CustomPalletCardReceiptDetailData.BatchId, dbo.vw_CustomPalletCardReceiptDetailData.StorageTypeCode, dbo.vw_CustomPalletCardReceiptDetailData.StorageTypeDescription, dbo.vw_CustomPalletCardReceiptDetailData.PickTypeCode, dbo.vw_CustomPalletCardReceiptDetailData.PickTypeDescription, dbo.vw_CustomPalletCardReceiptDetailData.Comment, dbo.vw_CustomPalletCardReceiptDetailData.LatestReceiptedDate, dbo.vw_CustomPalletCardReceiptDetailData.AlternatePalletNumber, dbo.vw_CustomPalletCardReceiptDetailData.CountryOfOriginCode, dbo.vw_CustomPalletCardReceiptDetailData.CountryOfOriginDescription, dbo.vw_CustomPalletCardReceiptDetailData.ProductColourCode, dbo.vw_CustomPalletCardReceiptDetailData.ProductColourDescription, dbo.vw_CustomPalletCardReceiptDetailData.ProductTCE, dbo.vw_CustomPalletCardReceiptDetailData.FillByWeight, dbo.vw_CustomPalletCardReceiptDetailData.ReceiptPickTypeId, dbo.vw_CustomPalletCardReceiptDetailData.ReceiptPickTypeCode, dbo.vw_CustomPalletCardReceiptDetailData.ReceiptPickTypeDescription FROM dbo.vw_CustomPalletCardReceiptDetailData"

        ' The WHERE text comes from the filter arguments. Filters name view columns, so a filter
        ' on Units or Weight tests the stored values, not the overrides in the other overload.
        Dim whereString As String = CreateWhereFromArrayList(filterArgs)

        ' No ordering or grouping is requested, so rows come back in whatever order the database
        ' returns them.
        Dim orderByString As String = String.Empty
        ' Both empty strings are passed to CreateCommand by position, after whereString and in the
        ' order order-by then group-by. Keep that order if either clause is ever filled in.
        Dim groupByString As String = String.Empty

        ' This is assigned inside the Using block and returned from it. The command has therefore
        ' been disposed by the time the caller receives the table.
        Dim dataReturned As DataTable

        ' CreateWhereFromArrayList has already run before this Try, so an exception it raises
        ' reaches the caller with its own type. Only failures inside CreateCommand or
        ' ExecuteDataTable are rewrapped below.
        Try
            ' The command is disposed as soon as the table has been filled. The returned DataTable
            ' holds its own copy of the rows, so it stays usable after disposal.
            Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, commandText, whereString, orderByString, groupByString)
                ' The same system arguments and transaction go to both CreateCommand and
                ' ExecuteDataTable, so building and running the command both use the caller's
                ' transaction.
                dataReturned = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using

            ' This method adds no check for an empty result. When no view row matches the filters,
            ' the caller receives whatever ExecuteDataTable produced for that read.
            Return dataReturned

        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception carrying only the original
            ' message text, so callers cannot catch by the original exception type.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Both values are stored as given, without checks. One instance keeps the same system
    ''' arguments and transaction for its lifetime.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' No check is made here. A Nothing value is held as given and first reaches CreateCommand,
        ' ExecuteDataTable or AppReg when a query runs.
        Me.mSysArgs = sysArgs
        ' A Nothing transaction is stored just the same, and every command this instance creates
        ' then receives Nothing as its transaction argument.
        Me.mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' This builds the data for a printed pallet card. It returns the view's descriptive columns
    ''' with the caller's weight, unit count and pack date in place of the stored values. It also
    ''' adds an empty Printer column, and InwardsReceiptComment in place of Comment. FillByWeight,
    ''' Comment and the view's own Units are not returned by this overload.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments, weight As Decimal, units As Integer, packDate As Date) As DataTable

        ' Each optional fragment starts empty, so when its setting is off the concatenation into
        ' commandText adds nothing and leaves no stray comma.
        Dim specifyIntendedStorage As String = String.Empty
        ' The pallet pick-type fragment is built independently of the storage fragment, so none,
        ' either or both can end up in the select list.
        Dim pickType As String = String.Empty

        ' The site settings are read on every call, so the shape of the returned table can change
        ' between calls if the settings change. Both storage columns depend on one flag. The
        ' pallet pick type and the receipt pick type are separate flags and can be on
        ' independently.
        If AppReg(mSysArgs).SpecifyIntendedStorageAtReceipt Then
            ' Storage columns are added only when the site setting is on. When it is off,
            ' StorageTypeCode and StorageTypeDescription are absent from the result, so a report
            ' that binds to them fails rather than printing blanks. A code of 'N/A' blanks both
            ' the code and the description, and the description is tested on the code, not on
            ' itself. A NULL code fails the equality test and comes through unchanged as NULL.
            specifyIntendedStorage = ", CASE WHEN dbo.vw_CustomPalletCardReceiptDetailData.StorageTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardReceiptDetailData.StorageTypeCode END AS StorageTypeCode, CASE WHEN dbo.vw_CustomPalletCardReceiptDetailData.StorageTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardReceiptDetailData.StorageTypeDescription END AS StorageTypeDescription"
        End If

        ' AppReg(mSysArgs) is called again for each flag rather than once, so each of the three
        ' tests reads through the system arguments separately.
        If AppReg(mSysArgs).PickTypeOnPallet Then
            ' This works the same way as the storage columns, but is gated by PickTypeOnPallet. A
            ' pallet pick-type code of 'N/A' prints as blank for both code and description, and
            ' the columns are missing entirely when the setting is off.
            pickType = ", CASE WHEN dbo.vw_CustomPalletCardReceiptDetailData.PickTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardReceiptDetailData.PickTypeCode END AS PickTypeCode, CASE WHEN dbo.vw_CustomPalletCardReceiptDetailData.PickTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardReceiptDetailData.PickTypeDescription END AS PickTypeDescription"
        End If

        ' This fragment is concatenated last of the three, so with every setting on the select
        ' list holds the storage columns, then the pallet pick-type columns, then
        ' ReceiptPickTypeCode and ReceiptPickTypeDescription.
        Dim receiptPickType As String = String.Empty

        ' Each of the three settings adds two columns. With every setting off the card result has
        ' 81 columns; with all three on it has 87.
        If AppReg(mSysArgs).PickTypeOnReceipt Then
            ' The receipt-level pick type is passed through as the view holds it, without the
            ' 'N/A' blanking applied to the pallet pick type. ReceiptPickTypeId is never selected
            ' here, although it can still be used in a filter because the WHERE clause runs
            ' against the view.
            receiptPickType = ", dbo.vw_CustomPalletCardReceiptDetailData.ReceiptPickTypeCode, dbo.vw_CustomPalletCardReceiptDetailData.ReceiptPickTypeDescription"
        End If


        ' String.Format fills {0} with weight, {1} with units and {2} with the pack date as
        ' yyyy-MM-dd text. The three fragments join the format string before formatting, so a
        ' brace inside a fragment would be read as a placeholder; none of the current fragments
        ' contains one. As an example, take weight 812.5, units 48 and FruitPerPack 12.
        ' ReportingUnitID 3 gives WeightOrQuantity 48, ReportingUnitID 2 gives 12 * 48 = 576, and
        ' 1, any other value or NULL gives 812.5. WeightOrQuantityHU is 812.5 when FillByWeight is
        ' 1 and 48 when it is 0 or NULL.
        Dim commandText As String = String.Format("SELECT  dbo.vw_CustomPalletCardReceiptDetailData.PalletNumber, dbo.vw_CustomPalletCardReceiptDetailData.PalletTypeCode, dbo.vw_CustomPalletCardReceiptDetailData.Comment AS InwardsReceiptComment, dbo.vw_CustomPalletCardReceiptDetailData.PalletTypeDescription, dbo.vw_CustomPalletCardReceiptDetailData.FacilityCode, dbo.vw_CustomPalletCardReceiptDetailData.FacilityDescription, dbo.vw_CustomPalletCardReceiptDetailData.IpNumber, dbo.vw_CustomPalletCardReceiptDetailData.FruitPerPack, dbo.vw_CustomPalletCardReceiptDetailData.ProductCode, dbo.vw_CustomPalletCardReceiptDetailData.ProductDescription, dbo.vw_CustomPalletCardReceiptDetailData.BatchCode, dbo.vw_CustomPalletCardReceiptDetailData.GrowingRegionDescription, dbo.vw_CustomPalletCardReceiptDetailData.GrowingRegionCode, dbo.vw_CustomPalletCardReceiptDetailData.PackTypeCode, dbo.vw_CustomPalletCardReceiptDetailData.PackTypeDescription, dbo.vw_CustomPalletCardReceiptDetailData.HandlingUnitDescription, dbo.vw_CustomPalletCardReceiptDetailData.HandlingUnitCode, dbo.vw_CustomPalletCardReceiptDetailData.ExternalProductCode, dbo.vw_CustomPalletCardReceiptDetailData.ExternalProductBarCode, dbo.vw_CustomPalletCardReceiptDetailData.BrandDescription, dbo.vw_CustomPalletCardReceiptDetailData.LabelProductText, {0} AS Weight, CASE dbo.vw_CustomPalletCardReceiptDetailData.ReportingUnitID WHEN 3 THEN {1} WHEN 2 THEN (dbo.vw_CustomPalletCardReceiptDetailData.FruitPerPack * {1}) ELSE {0} END AS WeightOrQuantity, CASE WHEN dbo.vw_CustomPalletCardReceiptDetailData.FillByWeight = 1 THEN {0} ELSE {1} END AS WeightOrQuantityHU, dbo.vw_CustomPalletCardReceiptDetailData.BrandCode, dbo.vw_CustomPalletCardReceiptDetailData.VarietyDescription, dbo.vw_CustomPalletCardReceiptDetailData.VarietyCode, dbo.vw_CustomPalletCardReceiptDetailData.ProduceCode, dbo.vw_CustomPalletCardReceiptDetailData.GradeDescription, dbo.vw_CustomPalletCardReceiptDetailData.GradeCode, dbo.vw_CustomPalletCardReceiptDetailData.ProductSizeDescription, dbo.vw_CustomPalletCardReceiptDetailData.ProductSizeCode, dbo.vw_CustomPalletCardReceiptDetailData.ProduceDescription, dbo.vw_CustomPalletCardReceiptDetailData.FullPalletNumber, dbo.vw_CustomPalletCardReceiptDetailData.TrimPalletNumber, dbo.vw_CustomPalletCardReceiptDetailData.SupplierModuleDescription, dbo.vw_CustomPalletCardReceiptDetailData.SupplierModuleCode, dbo.vw_CustomPalletCardReceiptDetailData.BlockDate, dbo.vw_CustomPalletCardReceiptDetailData.SupplierCode, dbo.vw_CustomPalletCardReceiptDetailData.[Planting Hpin], dbo.vw_CustomPalletCardReceiptDetailData.PlantingCode, dbo.vw_CustomPalletCardReceiptDetailData.SupplierDescription, dbo.vw_CustomPalletCardReceiptDetailData.[Supplier Hpin], dbo.vw_CustomPalletCardReceiptDetailData.SupplierModuleAddress, dbo.vw_CustomPalletCardReceiptDetailData.ReceiptedDate, dbo.vw_CustomPalletCardReceiptDetailData.InwardsReceiptNumber, dbo.vw_CustomPalletCardReceiptDetailData.ExternalLoadNumber, dbo.vw_CustomPalletCardReceiptDetailData.ExternalLoadRef, dbo.vw_CustomPalletCardReceiptDetailData.PropertyNumber, dbo.vw_CustomPalletCardReceiptDetailData.SupplierAlias, dbo.vw_CustomPalletCardReceiptDetailData.ScientificName, dbo.vw_CustomPalletCardReceiptDetailData.ExcludedMarkets, dbo.vw_CustomPalletCardReceiptDetailData.SpecWeight, dbo.vw_CustomPalletCardReceiptDetailData.ReportingUnitID, dbo.vw_CustomPalletCardReceiptDetailData.[Column], dbo.vw_CustomPalletCardReceiptDetailData.Row, dbo.vw_CustomPalletCardReceiptDetailData.Room, dbo.vw_CustomPalletCardReceiptDetailData.CustomLabelText, dbo.vw_CustomPalletCardReceiptDetailData.GrowingMethodCode, dbo.vw_CustomPalletCardReceiptDetailData.GrowingMethodDescription, dbo.vw_CustomPalletCardReceiptDetailData.HarvestEventCode, dbo.vw_CustomPalletCardReceiptDetailData.BinCardComment, dbo.vw_CustomPalletCardReceiptDetailData.SeedBatchCode, dbo.vw_CustomPalletCardReceiptDetailData.SubVarietyCode, dbo.vw_CustomPalletCardReceiptDetailData.PlantingTableCode, dbo.vw_CustomPalletCardReceiptDetailData.CertifiedSmutFree, dbo.vw_CustomPalletCardReceiptDetailData.SMUTCertNumber, {1} AS Units" + specifyIntendedStorage + pickType + receiptPickType + ", dbo.vw_CustomPalletCardReceiptDetailData.InwardsReceiptId, dbo.vw_CustomPalletCardReceiptDetailData.ProductId, dbo.vw_CustomPalletCardReceiptDetailData.PalletId, dbo.vw_CustomPalletCardReceiptDetailData.BatchId, CAST('{2}' AS DATETIME) AS PackedOnDate, '' AS Printer, dbo.vw_CustomPalletCardReceiptDetailData.LatestReceiptedDate, dbo.vw_CustomPalletCardReceiptDetailData.AlternatePalletNumber, dbo.vw_CustomPalletCardReceiptDetailData.CountryOfOriginCode, dbo.vw_CustomPalletCardReceiptDetailData.CountryOfOriginDescription, dbo.vw_CustomPalletCardReceiptDetailData.ProductTCE, dbo.vw_CustomPalletCardReceiptDetailData.ProductColourCode, dbo.vw_CustomPalletCardReceiptDetailData.ProductColourDescription FROM dbo.vw_CustomPalletCardReceiptDetailData", weight, units, packDate.ToString("yyyy-MM-dd"))

        ' The filters apply to the view's raw columns, not to this overload's output. Filtering on
        ' StorageTypeCode 'N/A' still matches rows that print with a blank code, and filtering on
        ' Comment still works although the output renames it InwardsReceiptComment.
        Dim whereString As String = CreateWhereFromArrayList(filterArgs)

        ' As in the other overload, no ORDER BY or GROUP BY is added. Callers that print several
        ' cards must sort the rows themselves if order matters.
        Dim orderByString As String = String.Empty
        ' Both strings are empty, so CreateCommand receives the same clause arguments as in the
        ' plain overload and differs only in commandText.
        Dim groupByString As String = String.Empty

        ' Every row in this table carries the same Weight, Units and PackedOnDate, because those
        ' values come from the arguments and not from the view. PackedOnDate is midnight on the
        ' packDate day: the yyyy-MM-dd text drops any time of day before CAST turns it back into
        ' DATETIME.
        Dim dataReturned As DataTable

        ' The AppReg reads and String.Format have also run before this Try, so a failure while
        ' reading settings or formatting the text surfaces with its own exception type rather than
        ' being rewrapped.
        Try
            ' The weight, unit count and date are already written into commandText as literal
            ' text. CreateCommand receives only the filter arguments besides the SQL and the empty
            ' clauses.
            Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, commandText, whereString, orderByString, groupByString)
                ' Column names in the returned table come from the AS aliases. Reports therefore
                ' bind by name to Weight, Units, InwardsReceiptComment, WeightOrQuantity,
                ' WeightOrQuantityHU, PackedOnDate and Printer.
                dataReturned = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using

            ' Counting from zero, Units sits at ordinal 67. InwardsReceiptId follows at 68 with
            ' every setting off, 70 with one on, 72 with two and 74 with all three, which is why
            ' this result should be read by name.
            Return dataReturned

        Catch ex As Exception
            ' As above, the caller sees a plain Exception with the original message and nothing
            ' else.
            Throw New Exception(ex.Message)
        End Try
    End Function

#Region " Class FilterArgument "

    ''' <summary>
    ''' These filter criteria are for this view. Each property stores a filter under TABLE_NAME and
    ''' the view column name, with an optional comparison operator that defaults to "=". A getter
    ''' reads back the filter stored under the same key its setter writes, so the two names must
    ''' stay identical.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Properties - Filter "

        ''' <summary>
        ''' As the default property, this lets a filter be set by indexing the arguments with an
        ''' operator, for example filterArgs("&lt;&gt;") = value, which filters on PalletNumber.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PalletNumber")>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter ignores arithOperator. Reading PalletNumber("<>") returns the same
                ' stored value as PalletNumber, because only the table and column key are passed
                ' to GetFilterValue.
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PalletNumber", "")
            End Get
            Set(value As String)
                ' The value is sent as a non-Unicode string parameter, like every other text
                ' filter in this class.
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This column is at plain index 1 and card ordinal 1. InwardsReceiptComment follows it in
        ''' the card result, so from the next column on the two queries' ordinals differ.
        ''' </summary>
        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PalletTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This column is at plain index 2 but card ordinal 3. From here through LabelProductText,
        ''' every card ordinal is one higher than its ListAsDataTableColumnIndex value.
        ''' </summary>
        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PalletTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PalletTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like every text filter here, the getter passes an empty string as its fallback argument.
        ''' The integer and decimal filters pass 0, and the date and Boolean filters pass Nothing.
        ''' </summary>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "FacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' IpNumber is sent as an ANSI string like the other text filters, whatever the values look
        ''' like, so callers pass it as text rather than as a number.
        ''' </summary>
        Public Property IpNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "IpNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "IpNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FruitPerPack is the multiplier used when ReportingUnitID is 2, so filtering on it also
        ''' narrows which rows take that branch.
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(of Int32)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(value As Int32)
                ' The value goes through as DbType.Int32, one of the few whole-number filters in
                ' this class, along with HarvestEventCode, Column and the ID filters.
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Plain index 7, card ordinal 8. The ProductIds list form filters on a different column,
        ''' ProductId, not on this code.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BatchCode is a text column. Filtering by the numeric key uses BatchId or its list form
        ''' BatchIds instead.
        ''' </summary>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BatchCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BatchCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingRegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GrowingRegionDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GrowingRegionDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingRegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GrowingRegionCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GrowingRegionCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackTypeCode is at plain index 12 and card ordinal 13, one of the columns the
        ''' InwardsReceiptComment insertion shifts by one.
        ''' </summary>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PackTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PackTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ExternalProductCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ExternalProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ExternalProductBarCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ExternalProductBarCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BrandDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' LabelProductText is the last column that shifts by one in the card result: plain index
        ''' 19, card ordinal 20. The three weight columns follow it there.
        ''' </summary>
        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "LabelProductText", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "LabelProductText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This filters the stored view weight. The card query replaces Weight in its output, but
        ''' its WHERE clause still tests this stored value.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(of Decimal)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Weight", 0)
            End Get
            Set(value As Decimal)
                ' The value is sent as DbType.Decimal against the stored column, so it can select
                ' rows whatever weight argument is later printed on them.
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BrandCode is at plain index 21 but card ordinal 24, because Weight, WeightOrQuantity and
        ''' WeightOrQuantityHU sit before it in the card query. That +3 shift holds through
        ''' SMUTCertNumber.
        ''' </summary>
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BrandCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProduceCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GradeDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FullPalletNumber and TrimPalletNumber are separate text columns with their own keys,
        ''' independent of the PalletNumber default property.
        ''' </summary>
        Public Property FullPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "FullPalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "FullPalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TrimPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "TrimPalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "TrimPalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' BlockDate is a String property sent as DbType.AnsiString, not as a date, so callers
        ''' supply it as text in whatever form the view column holds.
        ''' </summary>
        Public Property BlockDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BlockDate", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BlockDate", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingHpin(Optional ByVal arithOperator As String = "=") As String
            Get
                ' This key has a space because the view column has one. It must match
                ' FieldNames.PlantingHpin exactly, or the getter and the where clause will not
                ' find the filter.
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Planting Hpin", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Planting Hpin", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PlantingCode has no space in its key, unlike its neighbour Planting Hpin, so the two
        ''' must not be written the same way.
        ''' </summary>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PlantingCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierHpin is at plain index 39 and card ordinal 42, following the +3 shift after the
        ''' weight columns.
        ''' </summary>
        Public Property SupplierHpin(Optional ByVal arithOperator As String = "=") As String
            Get
                ' This key has a space in it to match the view column, just as Planting Hpin does.
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Supplier Hpin", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Supplier Hpin", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierModuleAddress", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierModuleAddress", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Nothing here is the DateTime default value, the first day of year 1, because DateTime is
        ''' a value type.
        ''' </summary>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReceiptedDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This sets a from/to pair on ReceiptedDate in a single call, rather than two operator
        ''' filters.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Both dates go to SetDateRange as given, and this method does not check their order;
            ' how an inverted pair is treated is left to SetDateRange.
            SetDateRange(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' InwardsReceiptNumber is the text receipt number. The numeric receipt key is filtered
        ''' through InwardsReceiptId or InwardsReceiptIds.
        ''' </summary>
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "InwardsReceiptNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ExternalLoadNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ExternalLoadNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExternalLoadRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ExternalLoadRef", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ExternalLoadRef", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PropertyNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PropertyNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PropertyNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierAlias(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierAlias", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SupplierAlias", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ScientificName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ScientificName", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ScientificName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExcludedMarkets(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ExcludedMarkets", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ExcludedMarkets", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SpecWeight is a stored view value and is never replaced in the card query, unlike
        ''' Weight, so a filter on it and the printed SpecWeight always refer to the same column.
        ''' </summary>
        Public Property SpecWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(of Decimal)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SpecWeight", 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SpecWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The key uses the view's spelling ReportingUnitID. This column decides which branch
        ''' WeightOrQuantity takes in the card query.
        ''' </summary>
        Public Property ReportingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(of Integer)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReportingUnitID", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReportingUnitID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This writes a whole list of values against the same ReportingUnitID column as the
        ''' single-value property above. It is write-only, and filter expressions cannot use it
        ''' because the name mapping has no case for it.
        ''' </summary>
        Public WriteOnly Property ReportingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' This writes under the same ReportingUnitID key as the single-value property,
                ' passing its own name twice as the last two arguments.
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReportingUnitID", DbType.Int32, value, arithOperator, "ReportingUnitIds", "ReportingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' Column is filtered as DbType.Int32 while Row and Room are text, so the three location
        ''' filters take different value types.
        ''' </summary>
        Public Property Column(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(of Integer)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Column", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Column", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Row is at plain index 52 and card ordinal 55.
        ''' </summary>
        Public Property Row(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Row", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Row", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Room(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Room", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Room", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomLabelText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "CustomLabelText", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "CustomLabelText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GrowingMethodCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GrowingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GrowingMethodDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "GrowingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HarvestEventCode is typed Int32 and sent as DbType.Int32 despite its name, unlike the
        ''' other code filters, which are text.
        ''' </summary>
        Public Property HarvestEventCode(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(of Int32)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "HarvestEventCode", 0)
            End Get
            Set(value As Int32)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "HarvestEventCode", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property BinCardComment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BinCardComment", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BinCardComment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SeedBatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SeedBatchCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SeedBatchCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SubVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingTableCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PlantingTableCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PlantingTableCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CertifiedSmutFree is filtered as text, so callers pass the string form the view holds
        ''' and not a Boolean.
        ''' </summary>
        Public Property CertifiedSmutFree(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "CertifiedSmutFree", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "CertifiedSmutFree", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SmutCertNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The key uses the view's upper-case spelling SMUTCertNumber, while the property
                ' name does not.
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SMUTCertNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "SMUTCertNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This filters the view's stored Units as a decimal, not the unit count passed to the card
        ''' query.
        ''' </summary>
        Public Property Units(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(of Decimal)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Units", 0)
            End Get
            Set(value As Decimal)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Units", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' InwardsReceiptId is at plain index 65. In the card result its ordinal moves with the
        ''' optional columns, from 68 up to 74.
        ''' </summary>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(of Integer)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is a list form of InwardsReceiptId and targets the same column. It is write-only.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' This writes under the InwardsReceiptId key with its own name twice as trailing
                ' arguments, so it and the single-value property share one column.
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        ''' <summary>
        ''' ProductId is selected by both queries, at plain index 66 and card ordinal 69 with every
        ''' setting off.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(of Integer)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is a list form of ProductId, against the same ProductId column.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' PalletId is selected by both queries, at plain index 67 and card ordinal 70 with every
        ''' setting off.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(of Integer)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PalletId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is a list form of PalletId, against the same PalletId column.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' BatchId is the last column before PackedOnDate and Printer in the card query, at ordinal
        ''' 71 with every setting off.
        ''' </summary>
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(of Integer)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is a list form of BatchId, against the same BatchId column.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        ''' <summary>
        ''' This tests the raw view value, so 'N/A' still matches even though the card query prints
        ''' it blank. It can be used whether or not the storage setting adds the column to the
        ''' output.
        ''' </summary>
        Public Property StorageTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "StorageTypeCode", "")
            End Get
            Set(value As String)
                ' The filter applies whether or not SpecifyIntendedStorageAtReceipt is on, because
                ' the WHERE clause runs against the view rather than the select list.
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "StorageTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' StorageTypeDescription filters the stored description. In the card output that
        ''' description is blanked whenever the code is 'N/A', whatever the description holds.
        ''' </summary>
        Public Property StorageTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "StorageTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "StorageTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This tests the raw pallet pick-type code, including 'N/A', whether or not
        ''' PickTypeOnPallet adds the column to the output.
        ''' </summary>
        Public Property PickTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PickTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PickTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PickTypeDescription filters the stored description, which the card query blanks whenever
        ''' PickTypeCode is 'N/A'.
        ''' </summary>
        Public Property PickTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PickTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "PickTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This filters the view's Comment column. The card query returns that column as
        ''' InwardsReceiptComment, but the filter key stays Comment.
        ''' </summary>
        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Comment", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "Comment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Nothing here is the DateTime default value, the first day of year 1, as with
        ''' ReceiptedDate.
        ''' </summary>
        Public Property LatestReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "LatestReceiptedDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "LatestReceiptedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is the range form for LatestReceiptedDate, with the same from/to pair as
        ''' ReceiptedDateRangeSet.
        ''' </summary>
        Public Sub LatestReceiptedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' LatestReceiptedDate is returned by both queries, at plain index 74 and, with every
            ' setting off, card ordinal 74 as well.
            SetDateRange(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "LatestReceiptedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' AlternatePalletNumber is a text column of its own, independent of the PalletNumber
        ''' default property.
        ''' </summary>
        Public Property AlternatePalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "AlternatePalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "AlternatePalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "CountryOfOriginCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "CountryOfOriginCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CountryOfOriginDescription is at plain index 77 and card ordinal 77 with every setting
        ''' off, because the card query's extra and missing columns balance out by this point.
        ''' </summary>
        Public Property CountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "CountryOfOriginDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "CountryOfOriginDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductColourCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductColourCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductColourDescription is the last column in the card query but comes before
        ''' ProductTce and FillByWeight in the plain one.
        ''' </summary>
        Public Property ProductColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductColourDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductColourDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The key uses the view's upper-case spelling ProductTCE, and the value is compared as a
        ''' decimal.
        ''' </summary>
        Public Property ProductTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(of Decimal)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductTCE", 0)
            End Get
            Set(value As Decimal)
                ' The value goes through as DbType.Decimal. ProductTCE is returned by both
                ' queries, at plain index 80 and card ordinal 78 with every setting off.
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ProductTCE", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Nothing here is the Boolean default, False. This column decides whether
        ''' WeightOrQuantityHU shows weight or units in the card query.
        ''' </summary>
        Public Property FillByWeight(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(of Boolean)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "FillByWeight", Nothing)
            End Get
            Set(value As Boolean)
                ' The value is sent as DbType.Boolean. A True filter keeps exactly the rows whose
                ' card WeightOrQuantityHU shows the weight argument, and a False filter keeps
                ' those that show the unit count.
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "FillByWeight", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This can filter rows even though neither query changes it and the card query does not
        ''' return it.
        ''' </summary>
        Public Property ReceiptPickTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter passes 0 as its fallback, like the other integer filters. The key
                ' ReceiptPickTypeId keeps its property spelling, without an upper-case ending.
                Return GetFilterValue(of Integer)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReceiptPickTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReceiptPickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is a list form of ReceiptPickTypeId, against the same column. That column can be
        ''' filtered on even though the card query does not return it.
        ''' </summary>
        Public WriteOnly Property ReceiptPickTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReceiptPickTypeId", DbType.Int32, value, arithOperator, "ReceiptPickTypeIds", "ReceiptPickTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' The card query returns ReceiptPickTypeCode only when PickTypeOnReceipt is on, but this
        ''' filter narrows rows either way.
        ''' </summary>
        Public Property ReceiptPickTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReceiptPickTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReceiptPickTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ReceiptPickTypeDescription is the last filter and the last plain column, at index 84.
        ''' </summary>
        Public Property ReceiptPickTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(of String)(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReceiptPickTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(vw_CustomPalletCardReceiptDetailData.TABLE_NAME, "ReceiptPickTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Defines the field names for use with ListAsDataTable
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Each value is the exact view column name, which is also the key the filter properties
        ''' use. Changing a value here without changing the view and the SELECT text breaks both the
        ''' filters and the column lookups.
        ''' </summary>
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const PalletTypeDescription As String = "PalletTypeDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const IpNumber As String = "IpNumber"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const BatchCode As String = "BatchCode"
        Public Const GrowingRegionDescription As String = "GrowingRegionDescription"
        Public Const GrowingRegionCode As String = "GrowingRegionCode"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const LabelProductText As String = "LabelProductText"
        ''' <summary>
        ''' In the card result this name is an alias over the weight argument. A lookup by
        ''' FieldNames.Weight therefore reads the caller's value there and the stored value in the
        ''' plain result.
        ''' </summary>
        Public Const Weight As String = "Weight"
        Public Const BrandCode As String = "BrandCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const FullPalletNumber As String = "FullPalletNumber"
        Public Const TrimPalletNumber As String = "TrimPalletNumber"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const BlockDate As String = "BlockDate"
        Public Const SupplierCode As String = "SupplierCode"
        ''' <summary>
        ''' Together with SupplierHpin this is one of two values here containing a space, so this
        ''' name cannot be written into SQL without brackets.
        ''' </summary>
        Public Const PlantingHpin As String = "Planting Hpin"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const SupplierHpin As String = "Supplier Hpin"
        Public Const SupplierModuleAddress As String = "SupplierModuleAddress"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ExternalLoadNumber As String = "ExternalLoadNumber"
        Public Const ExternalLoadRef As String = "ExternalLoadRef"
        Public Const PropertyNumber As String = "PropertyNumber"
        Public Const SupplierAlias As String = "SupplierAlias"
        Public Const ScientificName As String = "ScientificName"
        Public Const ExcludedMarkets As String = "ExcludedMarkets"
        Public Const SpecWeight As String = "SpecWeight"
        ''' <summary>
        ''' Code that reads rows by this name gets the view's spelling ReportingUnitID, which both
        ''' select lists use, rather than the property spelling ReportingUnitId.
        ''' </summary>
        Public Const ReportingUnitId As String = "ReportingUnitID"
        ''' <summary>
        ''' Column is a T-SQL reserved word, so wherever this value is written into SQL it needs
        ''' brackets.
        ''' </summary>
        Public Const Column As String = "Column"
        Public Const Row As String = "Row"
        Public Const Room As String = "Room"
        Public Const CustomLabelText As String = "CustomLabelText"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
        Public Const HarvestEventCode As String = "HarvestEventCode"
        Public Const BinCardComment As String = "BinCardComment"
        Public Const SeedBatchCode As String = "SeedBatchCode"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const PlantingTableCode As String = "PlantingTableCode"
        Public Const CertifiedSmutFree As String = "CertifiedSmutFree"
        ''' <summary>
        ''' The name matches the SMUTCertNumber column in both select lists, so row lookups and
        ''' filter keys use the upper-case form.
        ''' </summary>
        Public Const SmutCertNumber As String = "SMUTCertNumber"
        ''' <summary>
        ''' As with Weight, a lookup by this name in a card result reads the unit argument, while
        ''' the plain result holds the stored value.
        ''' </summary>
        Public Const Units As String = "Units"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const ProductId As String = "ProductId"
        Public Const PalletId As String = "PalletId"
        Public Const BatchId As String = "BatchId"
        ''' <summary>
        ''' With SpecifyIntendedStorageAtReceipt off, a card result has no column by this name.
        ''' DataRow's string indexer throws ArgumentException for a missing column, so reading it by
        ''' name fails there.
        ''' </summary>
        Public Const StorageTypeCode As String = "StorageTypeCode"
        Public Const StorageTypeDescription As String = "StorageTypeDescription"
        Public Const PickTypeCode As String = "PickTypeCode"
        Public Const PickTypeDescription As String = "PickTypeDescription"
        ''' <summary>
        ''' No card result column carries this name; the same view value appears there as
        ''' InwardsReceiptComment at ordinal 2.
        ''' </summary>
        Public Const Comment As String = "Comment"
        Public Const LatestReceiptedDate As String = "LatestReceiptedDate"
        Public Const AlternatePalletNumber As String = "AlternatePalletNumber"
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const ProductColourDescription As String = "ProductColourDescription"
        ''' <summary>
        ''' The name matches ProductTCE in both select lists, while the filter property and enum
        ''' entry keep the spelling ProductTce.
        ''' </summary>
        Public Const ProductTce As String = "ProductTCE"
        ''' <summary>
        ''' Only the plain result has a column by this name. The card query reads it inside the
        ''' WeightOrQuantityHU CASE without selecting it.
        ''' </summary>
        Public Const FillByWeight As String = "FillByWeight"
        ''' <summary>
        ''' As with FillByWeight, this name exists only in the plain result. The card query selects
        ''' ReceiptPickTypeCode and ReceiptPickTypeDescription but never this id.
        ''' </summary>
        Public Const ReceiptPickTypeId As String = "ReceiptPickTypeId"
        Public Const ReceiptPickTypeCode As String = "ReceiptPickTypeCode"
        Public Const ReceiptPickTypeDescription As String = "ReceiptPickTypeDescription"

        ''' <summary>
        ''' This lists the same 85 names in ToArray order, written without the dbo view prefix on
        ''' each column. Being a Const string, it is fixed when compiled, unlike the command texts
        ''' built inside the methods.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletNumber, PalletTypeCode, PalletTypeDescription, FacilityCode, FacilityDescription, IpNumber, FruitPerPack, ProductCode, ProductDescription, BatchCode, GrowingRegionDescription, GrowingRegionCode, PackTypeCode, PackTypeDescription, HandlingUnitDescription, HandlingUnitCode, ExternalProductCode, ExternalProductBarCode, BrandDescription, LabelProductText, Weight, BrandCode, VarietyDescription, VarietyCode, ProduceCode, GradeDescription, GradeCode, ProductSizeDescription, ProductSizeCode, ProduceDescription, FullPalletNumber, TrimPalletNumber, SupplierModuleDescription, SupplierModuleCode, BlockDate, SupplierCode, Planting Hpin, PlantingCode, SupplierDescription, Supplier Hpin, SupplierModuleAddress, ReceiptedDate, InwardsReceiptNumber, ExternalLoadNumber, ExternalLoadRef, PropertyNumber, SupplierAlias, ScientificName, ExcludedMarkets, SpecWeight, ReportingUnitID, Column, Row, Room, CustomLabelText, GrowingMethodCode, GrowingMethodDescription, HarvestEventCode, BinCardComment, SeedBatchCode, SubVarietyCode, PlantingTableCode, CertifiedSmutFree, SMUTCertNumber, Units, InwardsReceiptId, ProductId, PalletId, BatchId, StorageTypeCode, StorageTypeDescription, PickTypeCode, PickTypeDescription, Comment, LatestReceiptedDate, AlternatePalletNumber, CountryOfOriginCode, CountryOfOriginDescription, ProductColourCode, ProductColourDescription, ProductTCE, FillByWeight, ReceiptPickTypeId, ReceiptPickTypeCode, ReceiptPickTypeDescription FROM dbo.vw_CustomPalletCardReceiptDetailData"

        ''' <summary>
        ''' Returns the database field names in an array
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' This creates a new array on every call, in the same order as
            ' ListAsDataTableColumnIndex. The values are database names, so the two Hpin entries
            ' contain spaces.
            Return New String() _
                                 {PalletNumber, PalletTypeCode, PalletTypeDescription, FacilityCode, FacilityDescription, IpNumber, FruitPerPack, ProductCode, ProductDescription, BatchCode, GrowingRegionDescription, GrowingRegionCode, PackTypeCode, PackTypeDescription, HandlingUnitDescription, HandlingUnitCode, ExternalProductCode, ExternalProductBarCode, BrandDescription, LabelProductText, Weight, BrandCode, VarietyDescription, VarietyCode, ProduceCode, GradeDescription, GradeCode, ProductSizeDescription, ProductSizeCode, ProduceDescription, FullPalletNumber, TrimPalletNumber, SupplierModuleDescription, SupplierModuleCode, BlockDate, SupplierCode, PlantingHpin, PlantingCode, SupplierDescription, SupplierHpin, SupplierModuleAddress, ReceiptedDate, InwardsReceiptNumber, ExternalLoadNumber, ExternalLoadRef, PropertyNumber, SupplierAlias, ScientificName, ExcludedMarkets, SpecWeight, ReportingUnitId, Column, Row, Room, CustomLabelText, GrowingMethodCode, GrowingMethodDescription, HarvestEventCode, BinCardComment, SeedBatchCode, SubVarietyCode, PlantingTableCode, CertifiedSmutFree, SmutCertNumber, Units, InwardsReceiptId, ProductId, PalletId, BatchId, StorageTypeCode, StorageTypeDescription, PickTypeCode, PickTypeDescription, Comment, LatestReceiptedDate, AlternatePalletNumber, CountryOfOriginCode, CountryOfOriginDescription, ProductColourCode, ProductColourDescription, ProductTce, FillByWeight, ReceiptPickTypeId, ReceiptPickTypeCode, ReceiptPickTypeDescription}
        End Function

    End Class

    ''' <summary>
    ''' These indexes follow the column order of the one-argument ListAsDataTable and of
    ''' FieldNames.ToArray. The overload that takes weight, units and packDate returns a different
    ''' column order: InwardsReceiptComment is inserted at position 2, WeightOrQuantity and
    ''' WeightOrQuantityHU follow Weight, and the storage and pick-type columns come and go with the
    ''' site settings. Read that result by column name, not by these indexes.
    ''' </summary>
    Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Values start at 0 because DataTable column ordinals are zero-based, so
        ''' row(CInt(ListAsDataTableColumnIndex.PalletNumber)) reads the first plain column.
        ''' </summary>
        PalletNumber = 0
        PalletTypeCode = 1
        ''' <summary>
        ''' At ordinal 2 a card result holds InwardsReceiptComment, not PalletTypeDescription, so
        ''' this index reads the wrong column there.
        ''' </summary>
        PalletTypeDescription = 2
        FacilityCode = 3
        FacilityDescription = 4
        IpNumber = 5
        FruitPerPack = 6
        ProductCode = 7
        ProductDescription = 8
        BatchCode = 9
        GrowingRegionDescription = 10
        GrowingRegionCode = 11
        PackTypeCode = 12
        PackTypeDescription = 13
        HandlingUnitDescription = 14
        HandlingUnitCode = 15
        ExternalProductCode = 16
        ExternalProductBarCode = 17
        BrandDescription = 18
        LabelProductText = 19
        ''' <summary>
        ''' In a card result ordinal 20 is LabelProductText, and Weight sits at 21.
        ''' </summary>
        Weight = 20
        ''' <summary>
        ''' BrandCode is at card ordinal 24, after Weight, WeightOrQuantity and WeightOrQuantityHU.
        ''' </summary>
        BrandCode = 21
        VarietyDescription = 22
        VarietyCode = 23
        ProduceCode = 24
        GradeDescription = 25
        GradeCode = 26
        ProductSizeDescription = 27
        ProductSizeCode = 28
        ProduceDescription = 29
        FullPalletNumber = 30
        TrimPalletNumber = 31
        SupplierModuleDescription = 32
        SupplierModuleCode = 33
        BlockDate = 34
        SupplierCode = 35
        PlantingHpin = 36
        PlantingCode = 37
        SupplierDescription = 38
        SupplierHpin = 39
        SupplierModuleAddress = 40
        ReceiptedDate = 41
        InwardsReceiptNumber = 42
        ExternalLoadNumber = 43
        ExternalLoadRef = 44
        PropertyNumber = 45
        SupplierAlias = 46
        ScientificName = 47
        ExcludedMarkets = 48
        SpecWeight = 49
        ''' <summary>
        ''' ReportingUnitId reads the same ReportingUnitID value in both results, but at card
        ''' ordinal 53 rather than 50.
        ''' </summary>
        ReportingUnitId = 50
        Column = 51
        Row = 52
        Room = 53
        CustomLabelText = 54
        GrowingMethodCode = 55
        GrowingMethodDescription = 56
        HarvestEventCode = 57
        BinCardComment = 58
        SeedBatchCode = 59
        SubVarietyCode = 60
        PlantingTableCode = 61
        CertifiedSmutFree = 62
        SmutCertNumber = 63
        ''' <summary>
        ''' In the card result Units is at ordinal 67 and holds the unit argument rather than the
        ''' stored value.
        ''' </summary>
        Units = 64
        InwardsReceiptId = 65
        ProductId = 66
        PalletId = 67
        BatchId = 68
        ''' <summary>
        ''' In a card result with the storage setting on, StorageTypeCode directly follows Units at
        ''' ordinal 68.
        ''' </summary>
        StorageTypeCode = 69
        StorageTypeDescription = 70
        PickTypeCode = 71
        PickTypeDescription = 72
        ''' <summary>
        ''' No card column has this name; InwardsReceiptComment carries the same view value at card
        ''' ordinal 2.
        ''' </summary>
        Comment = 73
        LatestReceiptedDate = 74
        AlternatePalletNumber = 75
        CountryOfOriginCode = 76
        CountryOfOriginDescription = 77
        ProductColourCode = 78
        ProductColourDescription = 79
        ''' <summary>
        ''' The plain order puts ProductColourCode and ProductColourDescription before ProductTce,
        ''' while the card query places ProductTCE ahead of those two.
        ''' </summary>
        ProductTce = 80
        ''' <summary>
        ''' FillByWeight has no position at all in a card result, which reads it only inside the
        ''' WeightOrQuantityHU calculation.
        ''' </summary>
        FillByWeight = 81
        ReceiptPickTypeId = 82
        ReceiptPickTypeCode = 83
        ''' <summary>
        ''' The highest value is 84, so the plain result has 85 columns, and a column appended to
        ''' that SELECT would take index 85 here and the same place in ToArray.
        ''' </summary>
        ReceiptPickTypeDescription = 84
    End Enum

#End Region

End Class
