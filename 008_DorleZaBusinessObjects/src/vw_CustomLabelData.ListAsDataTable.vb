' Reads label data from the database view vw_CustomLabelData into a DataTable, through two
' overloads of ListAsDataTable that share the system arguments and transaction stored by the
' constructor. Both overloads build a SELECT as text, turn filterArgs into a WHERE clause with
' CreateWhereFromArrayList, and pass both to CreateCommand and ExecuteDataTable. The one-argument
' overload returns the view's listed columns unchanged. The other overload builds a shorter column
' list. Extra columns depend on session-cache settings and an optional override object, and
' session values such as the export year code go straight into the SQL text. It then rewrites
' date, size, alias and GAP values row by row and adds constant-valued columns before returning.
Imports System.Data.Common
Imports Torvovia.Core.Data
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports Torvovia.Core

Partial Public Class vw_CustomLabelData

  ''' <summary>
  ''' Returns the runtime type name, so an instance of a derived class reports the derived name. VB
  ''' matches member names without regard to case, so this lower-case declaration still overrides
  ''' Object.ToString.
  ''' </summary>
  Public Overrides Function toString() As String
    Return Me.GetType.Name
  End Function

  ''' <summary>
  ''' Exposes the TABLE_NAME constant from elsewhere in this partial class. The SQL text in this
  ''' file names the view directly and does not use this property, so changing the constant leaves
  ''' these queries as they are.
  ''' </summary>
  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Returns the view columns as stored, with no post-processing of rows. Rows are limited by the
  ''' WHERE text built from filterArgs.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    Dim mySqlString As String
    Dim myOrderbyClause As String
    Dim myWhereClause As String
    Dim myGroupByClause As String
    Dim dtReturn As DataTable

    ' Both are passed empty to CreateCommand, so this method asks for no ordering and no grouping
    ' of its own.
    myOrderbyClause = String.Empty
    myGroupByClause = String.Empty

    ' The list maps one to one onto view columns with no aliases or computed values, so the
    ' result's column names are the view's names. Names that contain spaces, such as Product GS1
    ' No Barcode, need the square brackets. Nothing later in this overload reads a column by name,
    ' so a column added here simply appears in the result.
    mySqlString = "SELECT " _
     & " dbo.vw_CustomLabelData.PackNumber, " _
     & " dbo.vw_CustomLabelData.PackedOnDate, " _
     & " dbo.vw_CustomLabelData.BestBeforeDate, " _
     & " dbo.vw_CustomLabelData.DisplayUntilDate, " _
     & " dbo.vw_CustomLabelData.FruitPerPack, " _
     & " dbo.vw_CustomLabelData.CustomerBarcode, " _
     & " dbo.vw_CustomLabelData.VendorNumber, " _
     & " dbo.vw_CustomLabelData.FacilityCode, " _
     & " dbo.vw_CustomLabelData.ProductCode, " _
     & " dbo.vw_CustomLabelData.ProductDescription, " _
     & " dbo.vw_CustomLabelData.BatchCode, " _
     & " dbo.vw_CustomLabelData.ProduceCode, " _
     & " dbo.vw_CustomLabelData.ProductSizeCode, " _
     & " dbo.vw_CustomLabelData.ProductSizeDescription, " _
     & " dbo.vw_CustomLabelData.GradeCode, " _
     & " dbo.vw_CustomLabelData.GradeDescription, " _
     & " dbo.vw_CustomLabelData.ProduceDescription, " _
     & " dbo.vw_CustomLabelData.FacilityDescription, " _
     & " dbo.vw_CustomLabelData.PackID, " _
     & " dbo.vw_CustomLabelData.VarietyCode, " _
     & " dbo.vw_CustomLabelData.VarietyDescription, " _
     & " dbo.vw_CustomLabelData.IpNumber, " _
     & " dbo.vw_CustomLabelData.HarvestDate, " _
     & " dbo.vw_CustomLabelData.Weight, " _
     & " dbo.vw_CustomLabelData.LabelProductText, " _
     & " dbo.vw_CustomLabelData.BrandCode, " _
     & " dbo.vw_CustomLabelData.BrandDescription, " _
     & " dbo.vw_CustomLabelData.ExternalProductCode, " _
     & " dbo.vw_CustomLabelData.PackrunCode, " _
     & " dbo.vw_CustomLabelData.GraderCode, " _
     & " dbo.vw_CustomLabelData.GraderDescription, " _
     & " dbo.vw_CustomLabelData.HandlingUnitCode, " _
     & " dbo.vw_CustomLabelData.HandlingUnitDescription, " _
     & " dbo.vw_CustomLabelData.PackTypeDescription, " _
     & " dbo.vw_CustomLabelData.PackTypeCode, " _
     & " dbo.vw_CustomLabelData.GrowingRegionCode, " _
     & " dbo.vw_CustomLabelData.GrowingRegionDescription, " _
     & " dbo.vw_CustomLabelData.LabelAddressText, " _
     & " dbo.vw_CustomLabelData.PalletID, " _
     & " dbo.vw_CustomLabelData.CustomerProductDescription, " _
     & " dbo.vw_CustomLabelData.SupplierModuleCode, " _
     & " dbo.vw_CustomLabelData.SupplierModuleDescription, " _
     & " dbo.vw_CustomLabelData.SupplierModuleHPin, " _
     & " dbo.vw_CustomLabelData.PlantingCode, " _
     & " dbo.vw_CustomLabelData.PackerLabelAddressText, " _
     & " dbo.vw_CustomLabelData.ProductOfText, " _
     & " dbo.vw_CustomLabelData.CustomerProductNumber, " _
     & " dbo.vw_CustomLabelData.Hpin, " _
     & " dbo.vw_CustomLabelData.OrderNumber, " _
     & " dbo.vw_CustomLabelData.CustomerCode, " _
     & " dbo.vw_CustomLabelData.CustomerDescription, " _
     & " dbo.vw_CustomLabelData.MarketerCode, " _
     & " dbo.vw_CustomLabelData.MarketerDescription, " _
     & " dbo.vw_CustomLabelData.MarketerAddress, " _
     & " dbo.vw_CustomLabelData.SupplierModuleAddress, " _
     & " dbo.vw_CustomLabelData.HandlingUnitTypeDescription, " _
     & " dbo.vw_CustomLabelData.PONumber, " _
     & " dbo.vw_CustomLabelData.ExtraText, " _
     & " dbo.vw_CustomLabelData.LargeText, " _
     & " dbo.vw_CustomLabelData.Grower, " _
     & " dbo.vw_CustomLabelData.PackAlias, " _
     & " dbo.vw_CustomLabelData.GrowerDetail, " _
     & " dbo.vw_CustomLabelData.PropertyNumber, " _
     & " dbo.vw_CustomLabelData.ExportLabelCode, " _
     & " dbo.vw_CustomLabelData.NzGapNumber, " _
     & " dbo.vw_CustomLabelData.NzGapExpiryDate, " _
     & " dbo.vw_CustomLabelData.InwardsReceiptNumber, " _
     & " dbo.vw_CustomLabelData.DespatchPONumber, " _
     & " dbo.vw_CustomLabelData.DespatchOrderNumber, " _
     & " dbo.vw_CustomLabelData.DespatchFacilityCode, " _
     & " dbo.vw_CustomLabelData.DespatchFacilityDescription, " _
     & " dbo.vw_CustomLabelData.DespatchLabelAddressText, " _
     & " dbo.vw_CustomLabelData.DespatchOrderDate, " _
     & " dbo.vw_CustomLabelData.DespatchMarketerCode, " _
     & " dbo.vw_CustomLabelData.DespatchMarketerDescription, " _
     & " dbo.vw_CustomLabelData.DespatchMarketerAddress, " _
     & " dbo.vw_CustomLabelData.DespatchVendorNumber, " _
     & " dbo.vw_CustomLabelData.JulianPackDate, " _
     & " dbo.vw_CustomLabelData.SupplierCode, " _
     & " dbo.vw_CustomLabelData.SupplierDescription, " _
     & " dbo.vw_CustomLabelData.MMCount, " _
     & " dbo.vw_CustomLabelData.[Product GS1 No Barcode], " _
     & " dbo.vw_CustomLabelData.[Product GS1 No Barcode Readable], " _
     & " dbo.vw_CustomLabelData.SupplierHpin, " _
     & " dbo.vw_CustomLabelData.PackWeight, " _
     & " dbo.vw_CustomLabelData.WeightOrQuantity, " _
     & " dbo.vw_CustomLabelData.DespatchDate, " _
     & " dbo.vw_CustomLabelData.EstimatedArrivalDate, " _
     & " dbo.vw_CustomLabelData.PackJobHarvestDate, " _
     & " dbo.vw_CustomLabelData.ICANumber, " _
     & " dbo.vw_CustomLabelData.CustomLabelText, " _
    & " dbo.vw_CustomLabelData.GrowingMethodCode, " _
    & " dbo.vw_CustomLabelData.GrowingMethodDescription, " _
    & " dbo.vw_CustomLabelData.PackHarvestDate, " _
    & " dbo.vw_CustomLabelData.AvoPickCode, " _
    & " dbo.vw_CustomLabelData.PalletNumber, " _
    & " dbo.vw_CustomLabelData.TempPalletNumber, " _
    & " dbo.vw_CustomLabelData.OriginalPalletNumber, " _
    & " dbo.vw_CustomLabelData.PackrunQCLot, " _
    & " dbo.vw_CustomLabelData.PickerCode, " _
    & " dbo.vw_CustomLabelData.PickerFirstName, " _
    & " dbo.vw_CustomLabelData.PickerLastName, " _
    & " dbo.vw_CustomLabelData.PickerPayrollCode, " _
    & " dbo.vw_CustomLabelData.ProductColourCode, " _
    & " dbo.vw_CustomLabelData.ProductColourDescription, " _
    & " dbo.vw_CustomLabelData.PackJobID, " _
    & " dbo.vw_CustomLabelData.ExternalProductBarCode, " _
    & " dbo.vw_CustomLabelData.SequenceNumber, " _
    & " dbo.vw_CustomLabelData.AvoPackDate, " _
    & " dbo.vw_CustomLabelData.SizeOrCount, " _
    & " dbo.vw_CustomLabelData.PackerCode, " _
    & " dbo.vw_CustomLabelData.CustomerGroupLabelAddressText, " _
    & " dbo.vw_CustomLabelData.SeedBatchCode, " _
    & " dbo.vw_CustomLabelData.SubVarietyCode, " _
    & " dbo.vw_CustomLabelData.PlantingTableCode, " _
    & " dbo.vw_CustomLabelData.PackJobMarketCode, " _
    & " dbo.vw_CustomLabelData.PackjobMarketDescription, " _
    & " dbo.vw_CustomLabelData.CertifiedSmutFree, " _
    & " dbo.vw_CustomLabelData.SMUTCertNumber, " _
    & " dbo.vw_CustomLabelData.PrintingStation, " _
    & " dbo.vw_CustomLabelData.GerminationDate, " _
    & " dbo.vw_CustomLabelData.SeedBatchPlantingDatePutOut, " _
    & " dbo.vw_CustomLabelData.SeedingDate, " _
    & " dbo.vw_CustomLabelData.QuantityPutOut, " _
    & " dbo.vw_CustomLabelData.QuantitySeeded, " _
    & " dbo.vw_CustomLabelData.PutOutBy, " _
    & " dbo.vw_CustomLabelData.PrintingStationAreaName, " _
    & " dbo.vw_CustomLabelData.PackJobOrderDate, " _
    & " dbo.vw_CustomLabelData.PackJobOrderRequiredBy, " _
    & " dbo.vw_CustomLabelData.SeedBatchRoomCode, " _
    & " dbo.vw_CustomLabelData.SeedBatchRoomDescription, " _
    & " dbo.vw_CustomLabelData.SeedBatchPlantingTable, " _
    & " dbo.vw_CustomLabelData.PackrunId, " _
    & " dbo.vw_CustomLabelData.ProductionArea, " _
    & " dbo.vw_CustomLabelData.OrderlineProductCode, " _
    & " dbo.vw_CustomLabelData.OrderlineProductDescription, " _
    & " dbo.vw_CustomLabelData.OrderlineHandlingUnitCode, " _
    & " dbo.vw_CustomLabelData.OrderlineHandlingUnitDescription, " _
    & " dbo.vw_CustomLabelData.OrderlineGradeCode, " _
    & " dbo.vw_CustomLabelData.OrderlineGradeDescription, " _
    & " dbo.vw_CustomLabelData.OrderlineSizeCode, " _
    & " dbo.vw_CustomLabelData.OrderlineSizeDescription, " _
    & " dbo.vw_CustomLabelData.OrderlineProduceCode, " _
    & " dbo.vw_CustomLabelData.OrderlineProduceDescription, " _
    & " dbo.vw_CustomLabelData.OrderlineVarietyCode, " _
    & " dbo.vw_CustomLabelData.OrderlineVarietyDescription, " _
    & " dbo.vw_CustomLabelData.OrderlinePackTypeCode, " _
    & " dbo.vw_CustomLabelData.OrderlinePackTypeDescription, " _
    & " dbo.vw_CustomLabelData.OrderlineBrandCode, " _
    & " dbo.vw_CustomLabelData.OrderlineBrandDescription, " _
    & " dbo.vw_CustomLabelData.OrderlineColourCode, " _
    & " dbo.vw_CustomLabelData.OrderlineColourDescription, " _
    & " dbo.vw_CustomLabelData.OrderlineCustomLabelText, " _
    & " dbo.vw_CustomLabelData.OrderlineLargeText, " _
    & " dbo.vw_CustomLabelData.OrderlineGrowingMethodCode, " _
    & " dbo.vw_CustomLabelData.OrderlineGrowingMethodDescription, " _
    & " dbo.vw_CustomLabelData.OrderlineTCE, " _
    & " dbo.vw_CustomLabelData.OrderlineWeight, " _
    & " dbo.vw_CustomLabelData.OrderlineCount, " _
    & " dbo.vw_CustomLabelData.OrderlineLabelProductText, " _
    & " dbo.vw_CustomLabelData.OrderlineExternalProductCode, " _
    & " dbo.vw_CustomLabelData.OrderlineExternalProductBarCode, " _
    & " dbo.vw_CustomLabelData.OrderlineBestBeforeDays, " _
    & " dbo.vw_CustomLabelData.OrderlineDisplayUntilDays, " _
    & " dbo.vw_CustomLabelData.OrderlineProductOf, " _
    & " dbo.vw_CustomLabelData.FruitLabelCode, " _
    & " dbo.vw_CustomLabelData.FruitLabelDescription, " _
    & " dbo.vw_CustomLabelData.FruitLabelPLU, " _
    & " dbo.vw_CustomLabelData.FruitLabelDatabar, " _
    & " dbo.vw_CustomLabelData.ItemBrandCode, " _
    & " dbo.vw_CustomLabelData.ItemBrandDescription, " _
    & " dbo.vw_CustomLabelData.SubVarietyGroupCode, " _
    & " dbo.vw_CustomLabelData.SubVarietyGroupDescription, " _
    & " dbo.vw_CustomLabelData.GTINRawPackrun, " _
    & " dbo.vw_CustomLabelData.GTINCodePackrun, " _
    & " dbo.vw_CustomLabelData.CountryOfOriginCode, " _
    & " dbo.vw_CustomLabelData.CountryOfOriginDescription, " _
    & " dbo.vw_CustomLabelData.SeasonCode, " _
    & " dbo.vw_CustomLabelData.LIDLLotHyphenated, " _
    & " dbo.vw_CustomLabelData.LIDLLot, " _
    & " dbo.vw_CustomLabelData.SubVarietyDescription, " _
    & " dbo.vw_CustomLabelData.PackrunStartDate, " _
    & " dbo.vw_CustomLabelData.ExternalLoadNumber, " _
    & " dbo.vw_CustomLabelData.ExternalLoadRef " _
    & " FROM dbo.vw_CustomLabelData"

    ' The WHERE text comes only from filterArgs. The same filterArgs object is also handed to
    ' CreateCommand together with the text it produced.
    myWhereClause = CreateWhereFromArrayList(filterArgs)

    Try

      ' The command is disposed once the table is filled. The returned DataTable does not depend
      ' on it.
      Using oCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, mySqlString, myWhereClause, myOrderbyClause, myGroupByClause)
        dtReturn = ExecuteDataTable(mSysArgs, mdbTransaction, oCmd)
      End Using
      Return dtReturn
    Catch ex As Exception
      ' Whatever is thrown, database errors included, leaves as a new plain Exception that carries
      ' only the original message. Callers cannot catch a more specific exception type from this
      ' method, and the original exception is not attached as an inner exception.
      Throw New Exception(ex.Message)
    End Try

  End Function

  ''' <summary>
  ''' Every command in this class runs with this system-arguments object and this transaction, so
  ''' reads see whatever the caller's transaction sees.
  ''' </summary>
  Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  ''' <summary>
  ''' This overload selects a reduced column list plus optional columns chosen by session settings.
  ''' It then post-processes every row and adds label-only columns, so its output differs from the
  ''' other overload's in both shape and values.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, ByVal printFromDespatch As Boolean, Optional overrideValues As ILabelPrintOverrideValues = Nothing) As DataTable
    Dim mySqlString As String
    Dim myOrderbyClause As String
    Dim myWhereClause As String
    Dim myGroupByClause As String
    Dim dtReturn As DataTable
    ' Collects the optional columns and the despatch columns that are joined on after
    ' ExternalLoadRef, the last fixed column, with no separator. For that reason each fragment
    ' added to it starts with ", ". With UsePackAlias and ProductionAreaOnPackrun on and
    ' UseNzGapNumber off, it holds PackAlias, then ProductionArea, then the ten despatch columns.
    Dim additionalFieldssqlstring As String
    ' Holds the column text placed right after PackNumber. It is either the class-level default or
    ' the text produced by the caller's override object, and it decides which of the date columns
    ' the query returns.
    Dim overideStr As String

    ' Passed empty, as in the other overload, so this query adds no ordering or grouping of its
    ' own.
    myOrderbyClause = String.Empty
    myGroupByClause = String.Empty
    additionalFieldssqlstring = String.Empty
    'Depending on what fields are shared from the override form
    If overrideValues Is Nothing Then
      ' With no override object the class-level default text is used, so printing without
      ' overrides gets the same date column set on every call.
      overideStr = OverideableFieldSqlString
    Else
      ' The text returned here goes into the SELECT exactly as it is. It therefore has to be valid
      ' column syntax for this view, in the comma form described where it is placed.
      overideStr = overrideValues.CreateOverrideSqlString
    End If


    'Assuming for now customer labels have Pack Alias and NzGap
    'Add Pack Alias if it is being used
    If Application.SessionCache.UsePackAlias Then
      ' PackAlias is not in the fixed column list. With this setting off, the result has no
      ' PackAlias column at all, not even an empty one.
      additionalFieldssqlstring += ", dbo.vw_CustomLabelData.PackAlias"
    End If

    'Add NzGap if it is being used
    If Application.SessionCache.UseNzGapNumber Then
      ' GlobalGapNumber is a second copy of the raw number. The loop below rewrites only
      ' NzGapNumber, so GlobalGapNumber keeps the plain value without the "NZ Gap No" prefix.
      additionalFieldssqlstring += ", dbo.vw_CustomLabelData.NzGapNumber, dbo.vw_CustomLabelData.NzGapNumber AS GlobalGapNumber, dbo.vw_CustomLabelData.NzGapExpiryDate"
    End If

    'Add PackingArea if it is being used
    If Application.SessionCache.ProductionAreaOnPackrun Then
      ' ProductionArea is not among the fixed columns either. When this setting is off the result
      ' has no ProductionArea column, and any code that reads it by name fails.
      additionalFieldssqlstring += ", dbo.vw_CustomLabelData.ProductionArea"
    End If

    ' These despatch columns are always appended, whatever the settings. None of them are in the
    ' fixed list below, so appending them adds no duplicate column names.
    additionalFieldssqlstring += ", dbo.vw_CustomLabelData.DespatchOrderDate, dbo.vw_CustomLabelData.DespatchFacilityCode, dbo.vw_CustomLabelData.DespatchFacilityDescription, dbo.vw_CustomLabelData.InwardsReceiptNumber, dbo.vw_CustomLabelData.DespatchLabelAddressText, dbo.vw_CustomLabelData.DespatchMarketerCode, dbo.vw_CustomLabelData.DespatchMarketerDescription, " _
                      & "dbo.vw_CustomLabelData.DespatchMarketerAddress, dbo.vw_CustomLabelData.DespatchPONumber, dbo.vw_CustomLabelData.DespatchVendorNumber"


    ' overideStr is placed straight after PackNumber and before the next ", ", so it must begin
    ' with a comma and must not end with one. With the default constant the text reads
    ' "PackNumber, PackedOnDate, BestBeforeDate, DisplayUntilDate, PackJobHarvestDate, ICANumber,
    ' FruitPerPack".
    mySqlString = "SELECT " _
                  & " dbo.vw_CustomLabelData.PackNumber" & overideStr & ", " _
                  & " dbo.vw_CustomLabelData.FruitPerPack, " _
                  & " dbo.vw_CustomLabelData.CustomerBarcode, " _
                  & " dbo.vw_CustomLabelData.ProductCode, " _
                  & " dbo.vw_CustomLabelData.ProductDescription, " _
                  & " dbo.vw_CustomLabelData.BatchCode, " _
                  & " dbo.vw_CustomLabelData.ProduceCode, " _
                  & " dbo.vw_CustomLabelData.ProductSizeCode, " _
                  & " dbo.vw_CustomLabelData.ProductSizeDescription, " _
                  & " dbo.vw_CustomLabelData.GradeCode, " _
                  & " dbo.vw_CustomLabelData.GradeDescription, " _
                  & " dbo.vw_CustomLabelData.ProduceDescription, " _
                  & " dbo.vw_CustomLabelData.PackID, " _
                  & " dbo.vw_CustomLabelData.VarietyCode, " _
                  & " dbo.vw_CustomLabelData.VarietyDescription, " _
                  & " dbo.vw_CustomLabelData.IpNumber, " _
                  & " dbo.vw_CustomLabelData.HarvestDate, " _
                  & " dbo.vw_CustomLabelData.Weight, " _
                  & " dbo.vw_CustomLabelData.LabelProductText, " _
                  & " dbo.vw_CustomLabelData.BrandCode, " _
                  & " dbo.vw_CustomLabelData.BrandDescription, " _
                  & " dbo.vw_CustomLabelData.ExternalProductBarCode, " _
                  & " dbo.vw_CustomLabelData.ExternalProductCode, " _
                  & " dbo.vw_CustomLabelData.GraderCode, " _
                  & " dbo.vw_CustomLabelData.GraderDescription, " _
                  & " dbo.vw_CustomLabelData.HandlingUnitCode, " _
                  & " dbo.vw_CustomLabelData.HandlingUnitDescription, " _
                  & " dbo.vw_CustomLabelData.PackTypeDescription, " _
                  & " dbo.vw_CustomLabelData.PackTypeCode, " _
                  & " dbo.vw_CustomLabelData.GrowingRegionCode, " _
                  & " dbo.vw_CustomLabelData.GrowingRegionDescription, " _
                  & " dbo.vw_CustomLabelData.LabelAddressText, " _
                  & " dbo.vw_CustomLabelData.PalletID, " _
                  & " dbo.vw_CustomLabelData.CustomerProductDescription, " _
                  & " dbo.vw_CustomLabelData.SupplierModuleCode, " _
                  & " dbo.vw_CustomLabelData.SupplierModuleDescription, " _
                  & " dbo.vw_CustomLabelData.PlantingCode, " _
                  & " dbo.vw_CustomLabelData.ProductOfText, " _
                  & " dbo.vw_CustomLabelData.CustomerProductNumber, " _
                  & " dbo.vw_CustomLabelData.Hpin, " _
                  & " dbo.vw_CustomLabelData.OrderNumber, " _
                  & " dbo.vw_CustomLabelData.CustomerCode, " _
                  & " dbo.vw_CustomLabelData.CustomerDescription, " _
                  & " dbo.vw_CustomLabelData.SupplierModuleAddress, " _
                  & " dbo.vw_CustomLabelData.HandlingUnitTypeDescription, " _
                  & " dbo.vw_CustomLabelData.ExtraText, " _
                  & " dbo.vw_CustomLabelData.LargeText, " _
                  & " dbo.vw_CustomLabelData.Grower, " _
                  & " dbo.vw_CustomLabelData.GrowerDetail, " _
                  & " dbo.vw_CustomLabelData.PropertyNumber + '-' + dbo.vw_CustomLabelData.ExportLabelCode + '-' + '" & Replace(Application.SessionCache.ExportYearCode, "'", "''") & "' AS [PropertyNumber], " _
                  & " dbo.vw_CustomLabelData.ExportLabelCode, " _
                  & " dbo.vw_CustomLabelData.FacilityCode, " _
                  & " dbo.vw_CustomLabelData.FacilityDescription, " _
                  & " dbo.vw_CustomLabelData.PackrunCode, " _
                  & " dbo.vw_CustomLabelData.PackerLabelAddressText, " _
                  & " dbo.vw_CustomLabelData.MarketerCode, " _
                  & " dbo.vw_CustomLabelData.MarketerDescription, " _
                  & " dbo.vw_CustomLabelData.MarketerAddress, " _
                  & " dbo.vw_CustomLabelData.PONumber, " _
                  & " dbo.vw_CustomLabelData.VendorNumber" _
                  & String.Format(", '{0}-TCPACK-{1}' AS PackhouseNumber", Replace(Application.SessionCache.ExportPackhouseNo, "'", "''"), Replace(Application.SessionCache.ExportYearCode, "'", "''")) & ", " _
                  & " dbo.vw_CustomLabelData.JulianPackDate, " _
                  & " dbo.vw_CustomLabelData.MMCount, " _
                  & " dbo.vw_CustomLabelData.SupplierCode, " _
                  & " dbo.vw_CustomLabelData.SupplierDescription, " _
                  & " dbo.vw_CustomLabelData.SupplierHpin" _
                  & String.Format(", dbo.vw_CustomLabelData.[Product GS1 No Barcode] + '{0}' AS [Product GS1 No Barcode]", Replace(Application.SessionCache.VendorNumber, "'", "''")) _
                  & String.Format(", dbo.vw_CustomLabelData.[Product GS1 No Barcode Readable] + '{0}' AS [Product GS1 No Barcode Readable]", Replace(Application.SessionCache.VendorNumber, "'", "''")) _
                  & ", dbo.vw_CustomLabelData.PackWeight, " _
                  & " dbo.vw_CustomLabelData.WeightOrQuantity, " _
                  & " dbo.vw_CustomLabelData.DespatchDate, " _
                  & " dbo.vw_CustomLabelData.EstimatedArrivalDate, " _
                  & " dbo.vw_CustomLabelData.CustomLabelText, " _
                  & " dbo.vw_CustomLabelData.GrowingMethodCode, " _
                  & " dbo.vw_CustomLabelData.GrowingMethodDescription, " _
                  & " dbo.vw_CustomLabelData.PackHarvestDate, " _
                  & " dbo.vw_CustomLabelData.AvoPickCode, " _
                  & " dbo.vw_CustomLabelData.PalletNumber, " _
                  & " dbo.vw_CustomLabelData.TempPalletNumber, " _
                  & " dbo.vw_CustomLabelData.OriginalPalletNumber, " _
                  & " dbo.vw_CustomLabelData.PickerCode, " _
                  & " dbo.vw_CustomLabelData.PickerFirstName, " _
                  & " dbo.vw_CustomLabelData.PickerLastName, " _
                  & " dbo.vw_CustomLabelData.PickerPayrollCode, " _
                  & " dbo.vw_CustomLabelData.PackrunQCLot, " _
                  & " dbo.vw_CustomLabelData.PackrunId, " _
                  & " dbo.vw_CustomLabelData.ProductColourCode, " _
                  & " dbo.vw_CustomLabelData.ProductColourDescription, " _
                  & " dbo.vw_CustomLabelData.SequenceNumber, " _
                  & " dbo.vw_CustomLabelData.AvoPackDate, " _
                  & " dbo.vw_CustomLabelData.SizeOrCount, " _
                  & " dbo.vw_CustomLabelData.PackerCode, " _
                  & " dbo.vw_CustomLabelData.CustomerGroupLabelAddressText, " _
                  & " dbo.vw_CustomLabelData.SeedBatchCode, " _
                  & " dbo.vw_CustomLabelData.SubVarietyCode, " _
                  & " dbo.vw_CustomLabelData.SubVarietyDescription, " _
                  & " dbo.vw_CustomLabelData.SubVarietyGroupCode, " _
                  & " dbo.vw_CustomLabelData.SubVarietyGroupDescription, " _
                  & " dbo.vw_CustomLabelData.PlantingTableCode, " _
                  & " dbo.vw_CustomLabelData.PackjobMarketCode, " _
                  & " dbo.vw_CustomLabelData.PackjobMarketDescription, " _
                  & " dbo.vw_CustomLabelData.CertifiedSmutFree, " _
                  & " dbo.vw_CustomLabelData.SMUTCertNumber, " _
                  & " dbo.vw_CustomLabelData.PrintingStation, " _
                  & " dbo.vw_CustomLabelData.GerminationDate, " _
                  & " dbo.vw_CustomLabelData.SeedBatchPlantingDatePutOut, " _
                  & " dbo.vw_CustomLabelData.SeedingDate, " _
                  & " dbo.vw_CustomLabelData.QuantityPutOut, " _
                  & " dbo.vw_CustomLabelData.QuantitySeeded, " _
                  & " dbo.vw_CustomLabelData.PrintingStationAreaName, " _
                  & " dbo.vw_CustomLabelData.PackJobOrderDate, " _
                  & " dbo.vw_CustomLabelData.PackJobOrderRequiredBy, " _
                  & " dbo.vw_CustomLabelData.SeedBatchRoomCode, " _
                  & " dbo.vw_CustomLabelData.SeedBatchRoomDescription, " _
                  & " dbo.vw_CustomLabelData.SeedBatchPlantingTable, " _
                  & " dbo.vw_CustomLabelData.OrderlineProductCode, " _
                  & " dbo.vw_CustomLabelData.OrderlineProductDescription, " _
                  & " dbo.vw_CustomLabelData.OrderlineHandlingUnitCode, " _
                  & " dbo.vw_CustomLabelData.OrderlineHandlingUnitDescription, " _
                  & " dbo.vw_CustomLabelData.OrderlineGradeCode, " _
                  & " dbo.vw_CustomLabelData.OrderlineGradeDescription, " _
                  & " dbo.vw_CustomLabelData.OrderlineSizeCode, " _
                  & " dbo.vw_CustomLabelData.OrderlineSizeDescription, " _
                  & " dbo.vw_CustomLabelData.OrderlineProduceCode, " _
                  & " dbo.vw_CustomLabelData.OrderlineProduceDescription, " _
                  & " dbo.vw_CustomLabelData.OrderlineVarietyCode, " _
                  & " dbo.vw_CustomLabelData.OrderlineVarietyDescription, " _
                  & " dbo.vw_CustomLabelData.OrderlinePackTypeCode, " _
                  & " dbo.vw_CustomLabelData.OrderlinePackTypeDescription, " _
                  & " dbo.vw_CustomLabelData.OrderlineBrandCode, " _
                  & " dbo.vw_CustomLabelData.OrderlineBrandDescription, " _
                  & " dbo.vw_CustomLabelData.OrderlineColourCode, " _
                  & " dbo.vw_CustomLabelData.OrderlineColourDescription, " _
                  & " dbo.vw_CustomLabelData.OrderlineCustomLabelText, " _
                  & " dbo.vw_CustomLabelData.OrderlineLargeText, " _
                  & " dbo.vw_CustomLabelData.OrderlineGrowingMethodCode, " _
                  & " dbo.vw_CustomLabelData.OrderlineGrowingMethodDescription, " _
                  & " dbo.vw_CustomLabelData.OrderlineTCE, " _
                  & " dbo.vw_CustomLabelData.OrderlineWeight, " _
                  & " dbo.vw_CustomLabelData.OrderlineCount, " _
                  & " dbo.vw_CustomLabelData.OrderlineLabelProductText, " _
                  & " dbo.vw_CustomLabelData.OrderlineExternalProductCode, " _
                  & " dbo.vw_CustomLabelData.OrderlineExternalProductBarCode, " _
                  & " dbo.vw_CustomLabelData.OrderlineBestBeforeDays, " _
                  & " dbo.vw_CustomLabelData.OrderlineDisplayUntilDays, " _
                  & " dbo.vw_CustomLabelData.OrderlineProductOf, " _
                  & " dbo.vw_CustomLabelData.FruitLabelCode, " _
                  & " dbo.vw_CustomLabelData.FruitLabelDescription, " _
                  & " dbo.vw_CustomLabelData.FruitLabelPLU, " _
                  & " dbo.vw_CustomLabelData.FruitLabelDatabar, " _
                  & " dbo.vw_CustomLabelData.ItemBrandCode, " _
                  & " dbo.vw_CustomLabelData.ItemBrandDescription, " _
                  & " dbo.vw_CustomLabelData.GTINRawPackrun, " _
                  & " dbo.vw_CustomLabelData.GTINCodePackrun, " _
                  & " dbo.vw_CustomLabelData.CountryOfOriginCode, " _
                  & " dbo.vw_CustomLabelData.CountryOfOriginDescription, " _
                  & " dbo.vw_CustomLabelData.SeasonCode, " _
                  & " dbo.vw_CustomLabelData.LIDLLotHyphenated, " _
                  & " dbo.vw_CustomLabelData.LIDLLot, " _
                  & " dbo.vw_CustomLabelData.PackrunStartDate, " _
                  & " dbo.vw_CustomLabelData.ExternalLoadNumber, " _
                  & " dbo.vw_CustomLabelData.ExternalLoadRef" _
                  & additionalFieldssqlstring _
                  & " FROM dbo.vw_CustomLabelData"

    ' By this point the SELECT text holds session values as SQL string literals, with single
    ' quotes doubled so each stays one literal. For example, year code 24 with PropertyNumber P1
    ' and ExportLabelCode E2 gives P1-E2-24 under the PropertyNumber name. If either view column
    ' is NULL, SQL Server's default concatenation makes the whole value NULL. PackhouseNumber uses
    ' only session values, so every row gets the same text, such as 12-TCPACK-24 for packhouse 12
    ' and year 24. Both GS1 columns get the session vendor number appended but keep their original
    ' names.
    myWhereClause = CreateWhereFromArrayList(filterArgs)

    ' The row rewriting and the column additions are inside this Try too. A bad value in any
    ' single row therefore ends the whole call with a plain Exception, and no partial table is
    ' returned.
    Try

      ' Only the SELECT text differs from the first overload. The filter, the transaction and the
      ' system arguments are passed in the same way.
      Using oCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, mySqlString, myWhereClause, myOrderbyClause, myGroupByClause)
        dtReturn = ExecuteDataTable(mSysArgs, mdbTransaction, oCmd)
      End Using

      ' Rows are changed in place. This loop reads PackHarvestDate, PackedOnDate, ProductSizeCode,
      ' FruitPerPack, PackJobOrderDate and PackJobOrderRequiredBy by name, so dropping any of them
      ' from the select fails here at run time.
      For Each drCustomPrintData As DataRow In dtReturn.Rows
        'if pack harvest and pack date is the same then set the value of avopick and packdate to be tomorrow
        drCustomPrintData("AvoPickCode") = CreateAvoPickDate(drCustomPrintData("PackHarvestDate"))
        ' PackedOnDate is not in the fixed column list. It reaches the result only through
        ' overideStr, so an override string without it makes this indexer throw.
        drCustomPrintData("AvoPackDate") = CreateAvoPickDate(drCustomPrintData("PackedOnDate"))
        ' Recomputed per row from the size code and fruit count, so the view's own SizeOrCount
        ' value is replaced.
        drCustomPrintData("SizeOrCount") = SizeOrCountValue(drCustomPrintData.NzStr("ProductSizeCode"), drCustomPrintData.NzStr("FruitPerPack"))

        ' PackAlias is selected only when this same setting is on, so this check and the one at
        ' query build must stay in step, or the indexer fails.
        If Application.SessionCache.UsePackAlias Then
          ' The view's alias is read as text before the row value is overwritten, so the date code
          ' is appended once to the stored alias with no separator. An alias A1 with date code 07
          ' becomes A107. A new Pack object is created for each row, using this instance's system
          ' arguments and transaction.
          Dim pPackAlias As String = drCustomPrintData.NzStr("PackAlias")

          ' The date code comes from the current clock, not from the pack date. Printing the same
          ' pack on another day can therefore give a different alias suffix.
          drCustomPrintData("PackAlias") = pPackAlias & New Pack(mSysArgs, mdbTransaction).GetDateCode(Now)
        End If

        ' NzGapNumber and NzGapExpiryDate exist in the row only when this flag was on at query
        ' build, as with PackAlias above.
        If Application.SessionCache.UseNzGapNumber Then
          'Blank the GAP number if the taget is has not been enterred
          If IsDBNull(drCustomPrintData("NzGapExpiryDate")) OrElse drCustomPrintData.NzDate("NzGapExpiryDate") = Constants.EmptyDateValue Then
            ' IsDBNull is tested first, and OrElse stops there, so NzDate is reached only for
            ' non-null values. Clearing the expiry keeps the empty-date sentinel off the label,
            ' and the number is replaced by the bare prefix.
            drCustomPrintData("NzGapExpiryDate") = DBNull.Value
            drCustomPrintData("NzGapNumber") = "NZ GAP No "
          ElseIf Supplier.NzGapHasExipred(drCustomPrintData("NzGapExpiryDate")) Then
            ' An expired certificate keeps its expiry date in the row but loses its number,
            ' leaving only the prefix. Supplier.NzGapHasExipred decides expiry from the row's
            ' stored date value.
            drCustomPrintData("NzGapNumber") = "NZ GAP No "
          Else
            ' Only a present, unexpired expiry date keeps the number. A number 12345 becomes NZ
            ' Gap No 12345. The two blank cases above use the capitalised NZ GAP No prefix, so the
            ' prefix spelling differs between the blank and filled cases.
            drCustomPrintData("NzGapNumber") = String.Format("NZ Gap No {0}", drCustomPrintData.NzStr("NzGapNumber"))
          End If
        End If

        ' Expects the view to return a date here. CDate of DBNull throws, so a NULL in this column
        ' ends the whole call.
        If CDate(drCustomPrintData("PackJobOrderDate")) = Constants.EmptyDateValue Then
          ' Blanks the empty-date sentinel so the label shows nothing instead of that date.
          drCustomPrintData("PackJobOrderDate") = DBNull.Value
        End If

        ' Checked on its own, so one row can have its order date blanked while keeping its
        ' required-by date, or the other way round.
        If CDate(drCustomPrintData("PackJobOrderRequiredBy")) = Constants.EmptyDateValue Then
          drCustomPrintData("PackJobOrderRequiredBy") = DBNull.Value
        End If

      Next
      'Adding the old NIP Off Pallet Data LeadPeriod to be used with the vw_Custom PD
      dtReturn.Columns.Add(New DataColumn("IPV Number Field", GetType(String)) With {.DefaultValue = Registry.AppReg(mSysArgs).IPVNumberField})
      ' Uses this instance's _ICANumber field as it stands when the method runs. It is separate
      ' from the ICANumber view column, which reaches the result only if the override text selects
      ' it. The space in the new name keeps the two from clashing.
      dtReturn.Columns.Add(New DataColumn("ICA Number", GetType(String)) With {.DefaultValue = Me._ICANumber})

      'added for seed batches
      If Application.SessionCache.UseSeedBatches Then
        ' These are empty placeholders, so label layouts that refer to these names find a column
        ' when seed batches are on.
        dtReturn.Columns.Add(New DataColumn("DateToHarvest", GetType(String)) With {.DefaultValue = ""})
        ' When seed batches are off, these three names are absent. The table's shape therefore
        ' depends on this setting at the time of the call.
        dtReturn.Columns.Add(New DataColumn("SeedBatchSpacingDate", GetType(String)) With {.DefaultValue = ""})
        dtReturn.Columns.Add(New DataColumn("SeededBy", GetType(String)) With {.DefaultValue = ""})
      End If

      ' The caller gets the selected view columns in SELECT order, followed by the added constant
      ' columns. The exact shape varies with the override text and the UsePackAlias,
      ' UseNzGapNumber, ProductionAreaOnPackrun and UseSeedBatches settings.
      Return dtReturn
    Catch ex As Exception
      ' As in the first overload, any failure surfaces as a plain Exception carrying only the
      ' message. This includes a NULL order date or a column missing from the row loop.
      Throw New Exception(ex.Message)
    End Try

  End Function


End Class
