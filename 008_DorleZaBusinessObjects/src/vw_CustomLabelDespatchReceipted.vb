' Turns filter settings into a query on one database view and returns the matching rows as a
' DataTable. A caller builds a FilterArguments object, where each setter records a condition under
' TABLE_NAME and a FieldNames column, and passes it to ListAsDataTable. ListAsDataTable turns it
' into WHERE text, builds a command with the system arguments and transaction held since
' construction, and fills a table. The FieldNames constants, FieldNames.ToArray, the SELECT lists,
' the column-index enum and GetPropertysFieldName all follow one column order and spelling and
' must change together. The second ListAsDataTable overload changes the column set:
' caller-supplied date SQL, vendor-suffixed GS1 columns and an extra registry-valued column added
' after the query.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Torvovia.Interfaces

''' <summary>
''' Reads label rows from the view of the same name. Each instance keeps the system arguments and
''' transaction it was constructed with and passes both to every query. Nothing here commits, rolls
''' back or disposes that transaction; the caller keeps ownership of it.
''' </summary>
<DataContract()> _
Public Class vw_CustomLabelDespatchReceipted

    ''' <summary>
    ''' Passed unchanged to CreateCommand and ExecuteDataTable on every query, and in the override
    ''' overload also to Registry.AppReg to read the extra column's value.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Passed to both CreateCommand and ExecuteDataTable in each query, so the command is built
    ''' for, and run inside, the same caller-held transaction.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

#Region " Constructors "

    ''' <summary>
    ''' Both arguments are stored as given, without checks, and reused by every ListAsDataTable call
    ''' on this instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Only the constructor assigns these two fields, so an instance stays bound to one
        ' transaction for its whole life. Reading under a different transaction needs a new
        ' instance.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region " Public Constants "

    ''' <summary>
    ''' Both query strings spell out dbo.vw_CustomLabelDespatchReceipted instead of using this
    ''' constant. Renaming the view therefore means changing the constant and both SELECT strings.
    ''' Every FilterArguments member also passes this value as the table part of its filter.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomLabelDespatchReceipted"

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Maps a member name from a filter expression to the view column it filters. The Case labels
    ''' are member names, and the returned strings are column names. These differ in places:
    ''' "PackId" gives "PackID", "MmCount" gives "MMCount", "IcaNumber" gives "ICANumber", and
    ''' "ProductGS1NoBarcode" gives "Product GS1 No Barcode". Adding a filterable column means
    ''' adding a Case here, a FieldNames constant, a FilterArguments property and, to keep positions
    ''' right, an enum entry in SELECT order.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Passing Nothing for m throws a NullReferenceException at m.Name before any Case is
        ' tried. Further member-to-column spelling differences are "PalletId" to "PalletID",
        ' "CustomerGroupId" to "CustomerGroupID", "DespatchId" to "DespatchID", "DespatchPoNumber"
        ' to "DespatchPONumber", "PoNumber" to "PONumber" and "PackrunQcLot" to "PackrunQCLot".
        ' There are 97 Cases, one for each FieldNames column constant.
        Select Case m.Name
            ' Each branch returns a FieldNames constant rather than a literal. Changing a column's
            ' spelling in FieldNames therefore changes this mapping as well, while the Case label
            ' keeps matching the FilterArguments member name.
            Case "PackNumber"
                Return FieldNames.PackNumber
            Case "PackedOnDate"
                Return FieldNames.PackedOnDate
            Case "BestBeforeDate"
                Return FieldNames.BestBeforeDate
            Case "DisplayUntilDate"
                Return FieldNames.DisplayUntilDate
            Case "FruitPerPack"
                Return FieldNames.FruitPerPack
            Case "CustomerBarcode"
                Return FieldNames.CustomerBarcode
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "ProduceCode"
                Return FieldNames.ProduceCode
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "ProduceDescription"
                Return FieldNames.ProduceDescription
            ' The single-value member maps to "PackID". The list setter PackIds filters the same
            ' column but has no Case, so only this member can be resolved here.
            Case "PackId"
                Return FieldNames.PackId
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "Weight"
                Return FieldNames.Weight
            Case "LabelProductText"
                Return FieldNames.LabelProductText
            Case "BrandCode"
                Return FieldNames.BrandCode
            Case "BrandDescription"
                Return FieldNames.BrandDescription
            Case "ExternalProductBarCode"
                Return FieldNames.ExternalProductBarCode
            Case "ExternalProductCode"
                Return FieldNames.ExternalProductCode
            Case "PackrunCode"
                Return FieldNames.PackrunCode
            Case "GraderCode"
                Return FieldNames.GraderCode
            Case "GraderDescription"
                Return FieldNames.GraderDescription
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription
            Case "PackTypeDescription"
                Return FieldNames.PackTypeDescription
            Case "PackTypeCode"
                Return FieldNames.PackTypeCode
            Case "GrowingRegionCode"
                Return FieldNames.GrowingRegionCode
            Case "GrowingRegionDescription"
                Return FieldNames.GrowingRegionDescription
            Case "LabelAddressText"
                Return FieldNames.LabelAddressText
            Case "PalletId"
                Return FieldNames.PalletId
            Case "CustomerProductDescription"
                Return FieldNames.CustomerProductDescription
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "SupplierModuleDescription"
                Return FieldNames.SupplierModuleDescription
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "ProductOfText"
                Return FieldNames.ProductOfText
            Case "CustomerProductNumber"
                Return FieldNames.CustomerProductNumber
            Case "CustomerGroupId"
                Return FieldNames.CustomerGroupId
            Case "Hpin"
                Return FieldNames.Hpin
            Case "HandlingUnitTypeDescription"
                Return FieldNames.HandlingUnitTypeDescription
            Case "SupplierModuleAddress"
                Return FieldNames.SupplierModuleAddress
            Case "ExtraText"
                Return FieldNames.ExtraText
            Case "LargeText"
                Return FieldNames.LargeText
            Case "Grower"
                Return FieldNames.Grower
            Case "PackAlias"
                Return FieldNames.PackAlias
            Case "GrowerDetail"
                Return FieldNames.GrowerDetail
            Case "PropertyNumber"
                Return FieldNames.PropertyNumber
            Case "ExportLabelCode"
                Return FieldNames.ExportLabelCode
            Case "NzGapNumber"
                Return FieldNames.NzGapNumber
            Case "NzGapExpiryDate"
                Return FieldNames.NzGapExpiryDate
            Case "InwardsReceiptNumber"
                Return FieldNames.InwardsReceiptNumber
            Case "BatchCode"
                Return FieldNames.BatchCode
            Case "DespatchPoNumber"
                Return FieldNames.DespatchPoNumber
            Case "DespatchOrderNumber"
                Return FieldNames.DespatchOrderNumber
            Case "DespatchFacilityCode"
                Return FieldNames.DespatchFacilityCode
            ' The Case label must match the member name letter for letter, including the "Facilty"
            ' spelling shared by the member, the constant and the view column.
            Case "DespatchFaciltyDescription"
                Return FieldNames.DespatchFaciltyDescription
            Case "DespatchLabelAddressText"
                Return FieldNames.DespatchLabelAddressText
            Case "DespatchMarketerCode"
                Return FieldNames.DespatchMarketerCode
            Case "DespatchMarketerDescriptoin"
                Return FieldNames.DespatchMarketerDescriptoin
            Case "DespatchMarketerAddress"
                Return FieldNames.DespatchMarketerAddress
            Case "IpNumber"
                Return FieldNames.IpNumber
            Case "DespatchVendorNumber"
                Return FieldNames.DespatchVendorNumber
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case "JulianPackDate"
                Return FieldNames.JulianPackDate
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            ' The matching FilterArguments.MmCount is a String property, so a filter resolved
            ' through this branch compares the column with a text parameter.
            Case "MmCount"
                Return FieldNames.MmCount
            Case "ProductGS1NoBarcode"
                Return FieldNames.ProductGS1NoBarcode
            Case "ProductGS1NoBarcodeReadable"
                Return FieldNames.ProductGS1NoBarcodeReadable
            Case "PackerLabelAddressText"
                Return FieldNames.PackerLabelAddressText
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case "PoNumber"
                Return FieldNames.PoNumber
            Case "MarketerCode"
                Return FieldNames.MarketerCode
            Case "MarketerDescription"
                Return FieldNames.MarketerDescription
            Case "CustomerCode"
                Return FieldNames.CustomerCode
            Case "CustomerDescription"
                Return FieldNames.CustomerDescription
            Case "VendorNumber"
                Return FieldNames.VendorNumber
            Case "DespatchDate"
                Return FieldNames.DespatchDate
            Case "EstimatedArrivalDate"
                Return FieldNames.EstimatedArrivalDate
            Case "PackRunHarvestDate"
                Return FieldNames.PackRunHarvestDate
            Case "IcaNumber"
                Return FieldNames.IcaNumber
            Case "MarketerAddress"
                Return FieldNames.MarketerAddress
            Case "PackHarvestDate"
                Return FieldNames.PackHarvestDate
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "TempPalletNumber"
                Return FieldNames.TempPalletNumber
            ' The picker columns resolve here like any other column and can be filtered on. They
            ' appear only in the single-argument overload's result, at 90 to 93.
            Case "PickerCode"
                Return FieldNames.PickerCode
            Case "PickerFirstName"
                Return FieldNames.PickerFirstName
            Case "PickerLastName"
                Return FieldNames.PickerLastName
            Case "PickerPayrollCode"
                Return FieldNames.PickerPayrollCode
            ' PackrunQCLot also resolves here. It sits at 94 in the first overload's result, and
            ' the override overload does not select it.
            Case "PackrunQcLot"
                Return FieldNames.PackrunQcLot
            Case "CountryOfOriginCode"
                Return FieldNames.CountryOfOriginCode
            Case "CountryOfOriginDescription"
                Return FieldNames.CountryOfOriginDescription
            ' Any name without a Case throws. This includes the list setters PackIds, PalletIds,
            ' CustomerGroupIds and DespatchIds, and the two GTIN columns, which have no member at
            ' all. So none of these can be used in filter expressions resolved through this
            ' method.
            Case Else
                ' The message names the member as given. For example, m.Name "PackIds" gives
                ' "Using the property 'PackIds' in filter expressions is not supported."
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name, which equals TABLE_NAME only because the class carries the view's
    ''' name.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType returns the runtime type, so if a class ever derives from this one, ToString
        ' gives the derived class's name rather than TABLE_NAME.
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' Reads only the constant and no instance state, so any two instances return the same
            ' text.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns every view column for the rows matching filterArgs, with positions 0 to 96 as in
    ''' ListAsDataTableColumnIndex and the two GTIN columns at 97 and 98. The GS1 columns come back
    ''' exactly as the view holds them, without the vendor number the other overload appends.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' result and dt end up referring to the same table. They are split only so the assignment
        ' to result happens after the Using block has closed.
        Dim result As System.Data.DataTable
        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty
        Dim dt As System.Data.DataTable
        ' The order of this list is what ListAsDataTableColumnIndex relies on. A column added
        ' anywhere but after GTINCodePackrun shifts every later index. The two GS1 names contain
        ' spaces and must stay in square brackets. GTINRawPackrun and GTINCodePackrun are selected
        ' but have no FieldNames constant, filter property or enum entry.
        Dim sql As String = "SELECT  dbo.vw_CustomLabelDespatchReceipted.PackNumber, dbo.vw_CustomLabelDespatchReceipted.PackedOnDate, dbo.vw_CustomLabelDespatchReceipted.BestBeforeDate, dbo.vw_CustomLabelDespatchReceipted.DisplayUntilDate, dbo.vw_CustomLabelDespatchReceipted.FruitPerPack, dbo.vw_CustomLabelDespatchReceipted.CustomerBarcode, dbo.vw_CustomLabelDespatchReceipted.ProductCode, dbo.vw_CustomLabelDespatchReceipted.ProductDescription, dbo.vw_CustomLabelDespatchReceipted.ProduceCode, dbo.vw_CustomLabelDespatchReceipted.ProductSizeCode, dbo.vw_CustomLabelDespatchReceipted.ProductSizeDescription, dbo.vw_CustomLabelDespatchReceipted.GradeCode, dbo.vw_CustomLabelDespatchReceipted.GradeDescription, dbo.vw_CustomLabelDespatchReceipted.ProduceDescription, dbo.vw_CustomLabelDespatchReceipted.PackID, dbo.vw_CustomLabelDespatchReceipted.VarietyCode, dbo.vw_CustomLabelDespatchReceipted.VarietyDescription, dbo.vw_CustomLabelDespatchReceipted.HarvestDate, dbo.vw_CustomLabelDespatchReceipted.Weight, dbo.vw_CustomLabelDespatchReceipted.LabelProductText, dbo.vw_CustomLabelDespatchReceipted.BrandCode, dbo.vw_CustomLabelDespatchReceipted.BrandDescription, dbo.vw_CustomLabelDespatchReceipted.ExternalProductBarCode, dbo.vw_CustomLabelDespatchReceipted.ExternalProductCode, dbo.vw_CustomLabelDespatchReceipted.PackrunCode, dbo.vw_CustomLabelDespatchReceipted.GraderCode, dbo.vw_CustomLabelDespatchReceipted.GraderDescription, dbo.vw_CustomLabelDespatchReceipted.HandlingUnitCode, dbo.vw_CustomLabelDespatchReceipted.HandlingUnitDescription, dbo.vw_CustomLabelDespatchReceipted.PackTypeDescription, dbo.vw_CustomLabelDespatchReceipted.PackTypeCode, dbo.vw_CustomLabelDespatchReceipted.GrowingRegionCode, dbo.vw_CustomLabelDespatchReceipted.GrowingRegionDescription, dbo.vw_CustomLabelDespatchReceipted.LabelAddressText, dbo.vw_CustomLabelDespatchReceipted.PalletID, dbo.vw_CustomLabelDespatchReceipted.CustomerProductDescription, dbo.vw_CustomLabelDespatchReceipted.SupplierModuleCode, dbo.vw_CustomLabelDespatchReceipted.SupplierModuleDescription, dbo.vw_CustomLabelDespatchReceipted.PlantingCode, dbo.vw_CustomLabelDespatchReceipted.ProductOfText, dbo.vw_CustomLabelDespatchReceipted.CustomerProductNumber, dbo.vw_CustomLabelDespatchReceipted.CustomerGroupID, dbo.vw_CustomLabelDespatchReceipted.Hpin, dbo.vw_CustomLabelDespatchReceipted.HandlingUnitTypeDescription, dbo.vw_CustomLabelDespatchReceipted.SupplierModuleAddress, dbo.vw_CustomLabelDespatchReceipted.ExtraText, dbo.vw_CustomLabelDespatchReceipted.LargeText, dbo.vw_CustomLabelDespatchReceipted.Grower, dbo.vw_CustomLabelDespatchReceipted.PackAlias, dbo.vw_CustomLabelDespatchReceipted.GrowerDetail, dbo.vw_CustomLabelDespatchReceipted.PropertyNumber, dbo.vw_CustomLabelDespatchReceipted.ExportLabelCode, dbo.vw_CustomLabelDespatchReceipted.NzGapNumber, dbo.vw_CustomLabelDespatchReceipted.NzGapExpiryDate, dbo.vw_CustomLabelDespatchReceipted.InwardsReceiptNumber, dbo.vw_CustomLabelDespatchReceipted.BatchCode, dbo.vw_CustomLabelDespatchReceipted.DespatchPONumber, dbo.vw_CustomLabelDespatchReceipted.DespatchOrderNumber, dbo.vw_CustomLabelDespatchReceipted.DespatchFacilityCode, dbo.vw_CustomLabelDespatchReceipted.DespatchFaciltyDescription, dbo.vw_CustomLabelDespatchReceipted.DespatchLabelAddressText, dbo.vw_CustomLabelDespatchReceipted.DespatchMarketerCode, dbo.vw_CustomLabelDespatchReceipted.DespatchMarketerDescriptoin, dbo.vw_CustomLabelDespatchReceipted.DespatchMarketerAddress, dbo.vw_CustomLabelDespatchReceipted.IpNumber, dbo.vw_CustomLabelDespatchReceipted.DespatchVendorNumber, dbo.vw_CustomLabelDespatchReceipted.DespatchID, dbo.vw_CustomLabelDespatchReceipted.JulianPackDate, dbo.vw_CustomLabelDespatchReceipted.SupplierCode, dbo.vw_CustomLabelDespatchReceipted.SupplierDescription, dbo.vw_CustomLabelDespatchReceipted.MMCount, dbo.vw_CustomLabelDespatchReceipted.[Product GS1 No Barcode], dbo.vw_CustomLabelDespatchReceipted.[Product GS1 No Barcode Readable], dbo.vw_CustomLabelDespatchReceipted.PackerLabelAddressText, dbo.vw_CustomLabelDespatchReceipted.FacilityCode, dbo.vw_CustomLabelDespatchReceipted.FacilityDescription, dbo.vw_CustomLabelDespatchReceipted.PONumber, dbo.vw_CustomLabelDespatchReceipted.MarketerCode, dbo.vw_CustomLabelDespatchReceipted.MarketerDescription, dbo.vw_CustomLabelDespatchReceipted.CustomerCode, dbo.vw_CustomLabelDespatchReceipted.CustomerDescription, dbo.vw_CustomLabelDespatchReceipted.VendorNumber, dbo.vw_CustomLabelDespatchReceipted.DespatchDate, dbo.vw_CustomLabelDespatchReceipted.EstimatedArrivalDate, dbo.vw_CustomLabelDespatchReceipted.PackRunHarvestDate, dbo.vw_CustomLabelDespatchReceipted.ICANumber, dbo.vw_CustomLabelDespatchReceipted.MarketerAddress, dbo.vw_CustomLabelDespatchReceipted.PackHarvestDate, dbo.vw_CustomLabelDespatchReceipted.PalletNumber, dbo.vw_CustomLabelDespatchReceipted.TempPalletNumber, dbo.vw_CustomLabelDespatchReceipted.PickerCode, dbo.vw_CustomLabelDespatchReceipted.PickerFirstName, dbo.vw_CustomLabelDespatchReceipted.PickerLastName, dbo.vw_CustomLabelDespatchReceipted.PickerPayrollCode, dbo.vw_CustomLabelDespatchReceipted.PackrunQCLot, dbo.vw_CustomLabelDespatchReceipted.CountryOfOriginCode, dbo.vw_CustomLabelDespatchReceipted.CountryOfOriginDescription, dbo.vw_CustomLabelDespatchReceipted.GTINRawPackrun, dbo.vw_CustomLabelDespatchReceipted.GTINCodePackrun FROM dbo.vw_CustomLabelDespatchReceipted"
        ' Built before the Try, so a failure while turning filterArgs into WHERE text reaches the
        ' caller with its own exception type and stack trace rather than the rewrapped one.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The protected region covers only command creation, execution and the hand-off to result.
        ' Building the SQL and WHERE text happens before it.
        Try
            ' ORDER BY and GROUP BY are passed as empty strings; this method never asks for
            ' sorting or grouping, so callers should not depend on row order. The command is
            ' disposed on leaving the Using block. The filled DataTable holds its own rows and
            ' remains usable afterwards.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderByClause, groupByClause)
                ' The table is filled inside the Using block because the command must still be
                ' alive while ExecuteDataTable runs it. Moving the fill after End Using would run
                ' a disposed command.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' result is set only after ExecuteDataTable returns, and the Catch always throws. So
            ' Return result is never reached with result unassigned.
            result = dt
        Catch ex As Exception
            ' Every failure inside the Try reaches the caller as a plain Exception carrying only
            ' the message. The original exception type, stack trace and inner exception are not
            ' kept, so callers cannot catch a more specific type. Code in the Try that throws on
            ' purpose will be rewrapped the same way.
            Throw New Exception(ex.Message)
        End Try
        ' No columns are renamed or retyped here, so the table's column names are the view's
        ' spellings, such as "PackID" and "MMCount", not the member names.
        Return result
    End Function

    ''' <summary>
    ''' This overload returns the same rows as the first but a different column set. The caller may
    ''' replace the three date columns, and the session vendor number is appended to both GS1
    ''' columns. The picker columns and PackrunQCLot are left out, and a constant "IPV Number Field"
    ''' column is added after the query. Passing Nothing for overrideValues gives the view's own
    ''' three dates.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal overrideValues As DorleZa.Interfaces.ILabelPrintOverrideValues) As System.Data.DataTable
        ' These locals play the same roles as in the first overload. Only the SQL text and the
        ' column added after the fill differ.
        Dim result As System.Data.DataTable
        Dim whereClause As String
        Dim orderByClause As String = String.Empty
        Dim groupByClause As String = String.Empty
        Dim dt As System.Data.DataTable
        ' Holds raw SQL that is spliced into the statement, so the columns it yields appear in the
        ' result under whatever names that text gives them.
        Dim overrideSql As String
        ' Nothing is the only case tested here. Any other object's text is used as returned. For
        ' example, four columns in it would put FruitPerPack at 5 and MMCount at 71, so every enum
        ' index from 4 upward would be off by one.
        If overrideValues Is Nothing Then
            ' The leading comma is required because this text is spliced directly after
            ' "PackNumber" and before ", dbo.vw_CustomLabelDespatchReceipted.FruitPerPack".
            ' Whatever CreateOverrideSqlString returns must have the same shape, a comma before
            ' each column, or the statement will not parse. Unqualified names work here because
            ' the view is the only source in FROM.
            overrideSql = ", PackedOnDate, BestBeforeDate, DisplayUntilDate"
        Else
            ' The number of columns in this string decides where every later column lands. Only
            ' three columns keep positions 0 to 70 lined up with the enum. If it yields two
            ' columns, FruitPerPack moves from index 4 to 3 and every later index drops by one.
            overrideSql = overrideValues.CreateOverrideSqlString()
        End If
        ' As in the first overload, the WHERE text is built outside the Try, so its failures are
        ' not rewrapped.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Column positions in this result differ from ListAsDataTableColumnIndex after MMCount.
        ' With the default three date columns, PackNumber to MMCount sit at 0 to 70 as the enum
        ' says. PackerLabelAddressText then sits at 71 (enum 73) and VendorNumber at 79 (enum 81).
        ' The two GS1 columns follow at 80 and 81 (enum 71 and 72). DespatchDate to
        ' TempPalletNumber sit at 82 to 89, and CountryOfOriginCode and CountryOfOriginDescription
        ' at 90 and 91 (enum 95 and 96). GTINRawPackrun and GTINCodePackrun are at 92 and 93, and
        ' the added "IPV Number Field" at 94. The picker columns and PackrunQCLot are not selected
        ' here, so reading this table by enum index past 70 picks the wrong column; read it by
        ' name.
        Dim sql As String = "SELECT  dbo.vw_CustomLabelDespatchReceipted.PackNumber" & overrideSql & ", dbo.vw_CustomLabelDespatchReceipted.FruitPerPack, dbo.vw_CustomLabelDespatchReceipted.CustomerBarcode, dbo.vw_CustomLabelDespatchReceipted.ProductCode, dbo.vw_CustomLabelDespatchReceipted.ProductDescription, dbo.vw_CustomLabelDespatchReceipted.ProduceCode, dbo.vw_CustomLabelDespatchReceipted.ProductSizeCode, dbo.vw_CustomLabelDespatchReceipted.ProductSizeDescription, dbo.vw_CustomLabelDespatchReceipted.GradeCode, dbo.vw_CustomLabelDespatchReceipted.GradeDescription, dbo.vw_CustomLabelDespatchReceipted.ProduceDescription, dbo.vw_CustomLabelDespatchReceipted.PackID, dbo.vw_CustomLabelDespatchReceipted.VarietyCode, dbo.vw_CustomLabelDespatchReceipted.VarietyDescription, dbo.vw_CustomLabelDespatchReceipted.HarvestDate, dbo.vw_CustomLabelDespatchReceipted.Weight, dbo.vw_CustomLabelDespatchReceipted.LabelProductText, dbo.vw_CustomLabelDespatchReceipted.BrandCode, dbo.vw_CustomLabelDespatchReceipted.BrandDescription, dbo.vw_CustomLabelDespatchReceipted.ExternalProductBarCode, dbo.vw_CustomLabelDespatchReceipted.ExternalProductCode, dbo.vw_CustomLabelDespatchReceipted.PackrunCode, dbo.vw_CustomLabelDespatchReceipted.GraderCode, dbo.vw_CustomLabelDespatchReceipted.GraderDescription, dbo.vw_CustomLabelDespatchReceipted.HandlingUnitCode, dbo.vw_CustomLabelDespatchReceipted.HandlingUnitDescription, dbo.vw_CustomLabelDespatchReceipted.PackTypeDescription, dbo.vw_CustomLabelDespatchReceipted.PackTypeCode, dbo.vw_CustomLabelDespatchReceipted.GrowingRegionCode, dbo.vw_CustomLabelDespatchReceipted.GrowingRegionDescription, dbo.vw_CustomLabelDespatchReceipted.LabelAddressText, dbo.vw_CustomLabelDespatchReceipted.PalletID, dbo.vw_CustomLabelDespatchReceipted.CustomerProductDescription, dbo.vw_CustomLabelDespatchReceipted.SupplierModuleCode, dbo.vw_CustomLabelDespatchReceipted.SupplierModuleDescription, dbo.vw_CustomLabelDespatchReceipted.PlantingCode, dbo.vw_CustomLabelDespatchReceipted.ProductOfText, dbo.vw_CustomLabelDespatchReceipted.CustomerProductNumber, dbo.vw_CustomLabelDespatchReceipted.CustomerGroupID, dbo.vw_CustomLabelDespatchReceipted.Hpin, dbo.vw_CustomLabelDespatchReceipted.HandlingUnitTypeDescription, dbo.vw_CustomLabelDespatchReceipted.SupplierModuleAddress, dbo.vw_CustomLabelDespatchReceipted.ExtraText, dbo.vw_CustomLabelDespatchReceipted.LargeText, dbo.vw_CustomLabelDespatchReceipted.Grower, dbo.vw_CustomLabelDespatchReceipted.PackAlias, dbo.vw_CustomLabelDespatchReceipted.GrowerDetail, dbo.vw_CustomLabelDespatchReceipted.PropertyNumber, dbo.vw_CustomLabelDespatchReceipted.ExportLabelCode, dbo.vw_CustomLabelDespatchReceipted.NzGapNumber, dbo.vw_CustomLabelDespatchReceipted.NzGapExpiryDate, dbo.vw_CustomLabelDespatchReceipted.InwardsReceiptNumber, dbo.vw_CustomLabelDespatchReceipted.BatchCode, dbo.vw_CustomLabelDespatchReceipted.DespatchPONumber, dbo.vw_CustomLabelDespatchReceipted.DespatchOrderNumber, dbo.vw_CustomLabelDespatchReceipted.DespatchFacilityCode, dbo.vw_CustomLabelDespatchReceipted.DespatchFaciltyDescription, dbo.vw_CustomLabelDespatchReceipted.DespatchLabelAddressText, dbo.vw_CustomLabelDespatchReceipted.DespatchMarketerCode, dbo.vw_CustomLabelDespatchReceipted.DespatchMarketerDescriptoin, dbo.vw_CustomLabelDespatchReceipted.DespatchMarketerAddress, dbo.vw_CustomLabelDespatchReceipted.IpNumber, dbo.vw_CustomLabelDespatchReceipted.DespatchVendorNumber, dbo.vw_CustomLabelDespatchReceipted.DespatchID, dbo.vw_CustomLabelDespatchReceipted.JulianPackDate, dbo.vw_CustomLabelDespatchReceipted.SupplierCode, dbo.vw_CustomLabelDespatchReceipted.SupplierDescription, dbo.vw_CustomLabelDespatchReceipted.MMCount, dbo.vw_CustomLabelDespatchReceipted.PackerLabelAddressText, dbo.vw_CustomLabelDespatchReceipted.FacilityCode, dbo.vw_CustomLabelDespatchReceipted.FacilityDescription, dbo.vw_CustomLabelDespatchReceipted.PONumber, dbo.vw_CustomLabelDespatchReceipted.MarketerCode, dbo.vw_CustomLabelDespatchReceipted.MarketerDescription, dbo.vw_CustomLabelDespatchReceipted.CustomerCode, dbo.vw_CustomLabelDespatchReceipted.CustomerDescription, dbo.vw_CustomLabelDespatchReceipted.VendorNumber" & String.Format(", dbo.vw_CustomLabelDespatchReceipted.[Product GS1 No Barcode] + '{0}' AS [Product GS1 No Barcode]", String.Format("{0}", Application.SessionCache.VendorNumber).Replace("'", "''")) & String.Format(", dbo.vw_CustomLabelDespatchReceipted.[Product GS1 No Barcode Readable] + '{0}' AS [Product GS1 No Barcode Readable]", String.Format("{0}", Application.SessionCache.VendorNumber).Replace("'", "''")) & ", dbo.vw_CustomLabelDespatchReceipted.DespatchDate, dbo.vw_CustomLabelDespatchReceipted.EstimatedArrivalDate, dbo.vw_CustomLabelDespatchReceipted.PackRunHarvestDate, dbo.vw_CustomLabelDespatchReceipted.ICANumber, dbo.vw_CustomLabelDespatchReceipted.MarketerAddress, dbo.vw_CustomLabelDespatchReceipted.PackHarvestDate, dbo.vw_CustomLabelDespatchReceipted.PalletNumber, dbo.vw_CustomLabelDespatchReceipted.TempPalletNumber, dbo.vw_CustomLabelDespatchReceipted.CountryOfOriginCode, dbo.vw_CustomLabelDespatchReceipted.CountryOfOriginDescription, dbo.vw_CustomLabelDespatchReceipted.GTINRawPackrun, dbo.vw_CustomLabelDespatchReceipted.GTINCodePackrun FROM dbo.vw_CustomLabelDespatchReceipted"
        ' By this point the SQL already holds the session vendor number twice, once per GS1
        ' column, as a quoted literal rather than a parameter. Doubling each single quote keeps it
        ' one literal, so a vendor number AB'C is written as 'AB''C'. The value is read while the
        ' string is built, so both columns carry what the session held at that moment.
        Try
            ' The same transaction goes to both calls, so the read runs inside the caller's
            ' transaction, as in the first overload.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderByClause, groupByClause)
                ' dt is used right after this for Columns.Add. If ExecuteDataTable ever returned
                ' Nothing, the resulting NullReferenceException would be caught and rewrapped
                ' below.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' The column is added after the query has run, so it is always the last column and is
            ' not part of the SQL; a filter cannot refer to it. The registry value is read once
            ' per call. Every row of the returned table carries that same value, including rows
            ' already loaded, because adding a column with a DefaultValue fills existing rows.
            dt.Columns.Add(New System.Data.DataColumn("IPV Number Field", GetType(String)) With {.DefaultValue = Registry.AppReg(mSysArgs).IPVNumberField})
            ' result receives the table only after the extra column is in place, so no caller sees
            ' this table without "IPV Number Field".
            result = dt
        Catch ex As Exception
            ' Unlike the first overload, this Catch also covers the Registry.AppReg read and the
            ' column add. A failure in either reaches the caller as a plain Exception carrying
            ' only the message.
            Throw New Exception(ex.Message)
        End Try
        ' The added column is last, so its index equals the number of SQL columns: 94 with the
        ' three default date columns, and 95 if the override text yields four.
        Return result
    End Function

#End Region

#Region " Public FieldNames Class "

    ''' <summary>
    ''' Each constant is a column name spelt exactly as the view and the SELECT lists spell it,
    ''' including case such as "PackID", "MMCount" and "PONumber". Names such as
    ''' "DespatchFaciltyDescription" and "DespatchMarketerDescriptoin" must keep the view's
    ''' spelling. Changing any value here without changing the view stops filters and name lookups
    ''' from finding the column.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' FilterArguments.PackNumber's RadPropertyKey names this column with the literal
        ''' "PackNumber", not this constant. Renaming the constant alone leaves that attribute on
        ''' the old name.
        ''' </summary>
        Public Const PackNumber As String = "PackNumber"
        ''' <summary>
        ''' These three date columns are the ones the override overload may replace in its SELECT. A
        ''' filter on them still tests the view's stored values, because a WHERE clause cannot see
        ''' SELECT aliases.
        ''' </summary>
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const DisplayUntilDate As String = "DisplayUntilDate"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const CustomerBarcode As String = "CustomerBarcode"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProduceDescription As String = "ProduceDescription"
        ''' <summary>
        ''' Columns ending in an identifier use an upper-case "ID": PackID, PalletID,
        ''' CustomerGroupID and DespatchID. Their constants keep the member-style "Id" names.
        ''' </summary>
        Public Const PackId As String = "PackID"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const Weight As String = "Weight"
        Public Const LabelProductText As String = "LabelProductText"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const GraderCode As String = "GraderCode"
        Public Const GraderDescription As String = "GraderDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const GrowingRegionCode As String = "GrowingRegionCode"
        Public Const GrowingRegionDescription As String = "GrowingRegionDescription"
        Public Const LabelAddressText As String = "LabelAddressText"
        Public Const PalletId As String = "PalletID"
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const ProductOfText As String = "ProductOfText"
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        Public Const CustomerGroupId As String = "CustomerGroupID"
        Public Const Hpin As String = "Hpin"
        Public Const HandlingUnitTypeDescription As String = "HandlingUnitTypeDescription"
        Public Const SupplierModuleAddress As String = "SupplierModuleAddress"
        Public Const ExtraText As String = "ExtraText"
        Public Const LargeText As String = "LargeText"
        Public Const Grower As String = "Grower"
        Public Const PackAlias As String = "PackAlias"
        Public Const GrowerDetail As String = "GrowerDetail"
        Public Const PropertyNumber As String = "PropertyNumber"
        Public Const ExportLabelCode As String = "ExportLabelCode"
        Public Const NzGapNumber As String = "NzGapNumber"
        Public Const NzGapExpiryDate As String = "NzGapExpiryDate"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const BatchCode As String = "BatchCode"
        ''' <summary>
        ''' Both purchase-order columns spell "PO" in capitals, here and in PONumber below, while
        ''' the constant and member names use "Po".
        ''' </summary>
        Public Const DespatchPoNumber As String = "DespatchPONumber"
        Public Const DespatchOrderNumber As String = "DespatchOrderNumber"
        Public Const DespatchFacilityCode As String = "DespatchFacilityCode"
        Public Const DespatchFaciltyDescription As String = "DespatchFaciltyDescription"
        Public Const DespatchLabelAddressText As String = "DespatchLabelAddressText"
        Public Const DespatchMarketerCode As String = "DespatchMarketerCode"
        Public Const DespatchMarketerDescriptoin As String = "DespatchMarketerDescriptoin"
        Public Const DespatchMarketerAddress As String = "DespatchMarketerAddress"
        Public Const IpNumber As String = "IpNumber"
        Public Const DespatchVendorNumber As String = "DespatchVendorNumber"
        Public Const DespatchId As String = "DespatchID"
        Public Const JulianPackDate As String = "JulianPackDate"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const MmCount As String = "MMCount"
        ''' <summary>
        ''' These two are the only names containing spaces. Any SQL built from them needs square
        ''' brackets, as the ListAsDataTable queries use.
        ''' </summary>
        Public Const ProductGS1NoBarcode As String = "Product GS1 No Barcode"
        Public Const ProductGS1NoBarcodeReadable As String = "Product GS1 No Barcode Readable"
        Public Const PackerLabelAddressText As String = "PackerLabelAddressText"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const PoNumber As String = "PONumber"
        Public Const MarketerCode As String = "MarketerCode"
        Public Const MarketerDescription As String = "MarketerDescription"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        ''' <summary>
        ''' This is the view's own VendorNumber column. The suffix the override overload appends to
        ''' the GS1 columns comes from Application.SessionCache.VendorNumber, not from this column.
        ''' </summary>
        Public Const VendorNumber As String = "VendorNumber"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const PackRunHarvestDate As String = "PackRunHarvestDate"
        ''' <summary>
        ''' Spelt "ICANumber" in the view and both SELECT lists; the member and constant name is
        ''' IcaNumber.
        ''' </summary>
        Public Const IcaNumber As String = "ICANumber"
        Public Const MarketerAddress As String = "MarketerAddress"
        Public Const PackHarvestDate As String = "PackHarvestDate"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const TempPalletNumber As String = "TempPalletNumber"
        ''' <summary>
        ''' The four picker columns and PackrunQCLot are in the first overload's SELECT,
        ''' OpenRecordSelect and ToArray, but not in the override overload's SELECT.
        ''' </summary>
        Public Const PickerCode As String = "PickerCode"
        Public Const PickerFirstName As String = "PickerFirstName"
        Public Const PickerLastName As String = "PickerLastName"
        Public Const PickerPayrollCode As String = "PickerPayrollCode"
        Public Const PackrunQcLot As String = "PackrunQCLot"
        ''' <summary>
        ''' The last two constants are at 95 and 96 in the first overload and at 90 and 91 in the
        ''' override overload, which leaves out the five columns listed just above them.
        ''' </summary>
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"

        ''' <summary>
        ''' Lists the same 97 columns, in the same order as ListAsDataTableColumnIndex, unqualified
        ''' and without the two GTIN columns. It has no WHERE or ORDER BY text, so appending
        ''' conditions is left to whoever uses it. The two GS1 names are bracketed here as well.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackNumber, PackedOnDate, BestBeforeDate, DisplayUntilDate, FruitPerPack," & _
" CustomerBarcode, ProductCode, ProductDescription, ProduceCode, ProductSizeCode," & _
" ProductSizeDescription, GradeCode, GradeDescription, ProduceDescription, PackID," & _
" VarietyCode, VarietyDescription, HarvestDate, Weight, LabelProductText, BrandCode," & _
" BrandDescription, ExternalProductBarCode, ExternalProductCode, PackrunCode," & _
" GraderCode, GraderDescription, HandlingUnitCode, HandlingUnitDescription," & _
" PackTypeDescription, PackTypeCode, GrowingRegionCode, GrowingRegionDescription," & _
" LabelAddressText, PalletID, CustomerProductDescription, SupplierModuleCode," & _
" SupplierModuleDescription, PlantingCode, ProductOfText, CustomerProductNumber," & _
" CustomerGroupID, Hpin, HandlingUnitTypeDescription, SupplierModuleAddress," & _
" ExtraText, LargeText, Grower, PackAlias, GrowerDetail, PropertyNumber," & _
" ExportLabelCode, NzGapNumber, NzGapExpiryDate, InwardsReceiptNumber, BatchCode," & _
" DespatchPONumber, DespatchOrderNumber, DespatchFacilityCode," & _
" DespatchFaciltyDescription, DespatchLabelAddressText, DespatchMarketerCode," & _
" DespatchMarketerDescriptoin, DespatchMarketerAddress, IpNumber," & _
" DespatchVendorNumber, DespatchID, JulianPackDate, SupplierCode, SupplierDescription," & _
" MMCount, [Product GS1 No Barcode], [Product GS1 No Barcode Readable], PackerLabelAddressText, FacilityCode," & _
" FacilityDescription, PONumber, MarketerCode, MarketerDescription, CustomerCode," & _
" CustomerDescription, VendorNumber, DespatchDate, EstimatedArrivalDate," & _
" PackRunHarvestDate, ICANumber, MarketerAddress, PackHarvestDate, PalletNumber," & _
" TempPalletNumber, PickerCode, PickerFirstName, PickerLastName, PickerPayrollCode," & _
" PackrunQCLot, CountryOfOriginCode, CountryOfOriginDescription FROM dbo.vw_CustomLabelDespatchReceipted"

        ''' <summary>
        ''' Builds a new array on each call, so callers may change it without affecting others. The
        ''' 97 names are in the same order as ListAsDataTableColumnIndex, so
        ''' FieldNames.ToArray()(ListAsDataTableColumnIndex.PackId) is "PackID". The GTIN columns
        ''' are not included, so this array cannot name columns 97 and 98 of the first overload's
        ''' result.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Because the array is built from the constants, a respelled constant shows up here
            ' automatically. Its length, 97, is the first overload's column count of 99 minus the
            ' two GTIN columns.
            Return New String() {FieldNames.PackNumber, FieldNames.PackedOnDate, FieldNames.BestBeforeDate, FieldNames.DisplayUntilDate, FieldNames.FruitPerPack, FieldNames.CustomerBarcode, FieldNames.ProductCode, FieldNames.ProductDescription, FieldNames.ProduceCode, FieldNames.ProductSizeCode, FieldNames.ProductSizeDescription, FieldNames.GradeCode, FieldNames.GradeDescription, FieldNames.ProduceDescription, FieldNames.PackId, FieldNames.VarietyCode, FieldNames.VarietyDescription, FieldNames.HarvestDate, FieldNames.Weight, FieldNames.LabelProductText, FieldNames.BrandCode, FieldNames.BrandDescription, FieldNames.ExternalProductBarCode, FieldNames.ExternalProductCode, FieldNames.PackrunCode, FieldNames.GraderCode, FieldNames.GraderDescription, FieldNames.HandlingUnitCode, FieldNames.HandlingUnitDescription, FieldNames.PackTypeDescription, FieldNames.PackTypeCode, FieldNames.GrowingRegionCode, FieldNames.GrowingRegionDescription, FieldNames.LabelAddressText, FieldNames.PalletId, FieldNames.CustomerProductDescription, FieldNames.SupplierModuleCode, FieldNames.SupplierModuleDescription, FieldNames.PlantingCode, FieldNames.ProductOfText, FieldNames.CustomerProductNumber, FieldNames.CustomerGroupId, FieldNames.Hpin, FieldNames.HandlingUnitTypeDescription, FieldNames.SupplierModuleAddress, FieldNames.ExtraText, FieldNames.LargeText, FieldNames.Grower, FieldNames.PackAlias, FieldNames.GrowerDetail, FieldNames.PropertyNumber, FieldNames.ExportLabelCode, FieldNames.NzGapNumber, FieldNames.NzGapExpiryDate, FieldNames.InwardsReceiptNumber, FieldNames.BatchCode, FieldNames.DespatchPoNumber, FieldNames.DespatchOrderNumber, FieldNames.DespatchFacilityCode, FieldNames.DespatchFaciltyDescription, FieldNames.DespatchLabelAddressText, FieldNames.DespatchMarketerCode, FieldNames.DespatchMarketerDescriptoin, FieldNames.DespatchMarketerAddress, FieldNames.IpNumber, FieldNames.DespatchVendorNumber, FieldNames.DespatchId, FieldNames.JulianPackDate, FieldNames.SupplierCode, FieldNames.SupplierDescription, FieldNames.MmCount, FieldNames.ProductGS1NoBarcode, FieldNames.ProductGS1NoBarcodeReadable, FieldNames.PackerLabelAddressText, FieldNames.FacilityCode, FieldNames.FacilityDescription, FieldNames.PoNumber, FieldNames.MarketerCode, FieldNames.MarketerDescription, FieldNames.CustomerCode, FieldNames.CustomerDescription, FieldNames.VendorNumber, FieldNames.DespatchDate, FieldNames.EstimatedArrivalDate, FieldNames.PackRunHarvestDate, FieldNames.IcaNumber, FieldNames.MarketerAddress, FieldNames.PackHarvestDate, FieldNames.PalletNumber, FieldNames.TempPalletNumber, FieldNames.PickerCode, FieldNames.PickerFirstName, FieldNames.PickerLastName, FieldNames.PickerPayrollCode, FieldNames.PackrunQcLot, FieldNames.CountryOfOriginCode, FieldNames.CountryOfOriginDescription}
        End Function

    End Class

#End Region

    ''' <summary>
    ''' One property per view column. Each getter passes a fallback to GetFilterValue: "" for text,
    ''' 0 for Int32 and Decimal, and Nothing for DateTime, which is DateTime.MinValue rather than a
    ''' null. The optional arithOperator travels with the value to SetFilter. For example,
    ''' filter.FruitPerPack("&gt;") = 6 stores 6 with "&gt;" instead of the default "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region " PackNumber Property "

        ''' <summary>
        ''' PackNumber is the only member marked with RadPropertyKey, which names this table and the
        ''' PackNumber column.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PackNumber"), DisplayName("False")> _
        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter never reads arithOperator, so PackNumber(">") returns the same stored
                ' value as PackNumber. Every getter in this class behaves this way, and only
                ' setters pass the operator on.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackNumber, "")
            End Get
            Set(ByVal value As String)
                ' Text filters are sent as DbType.AnsiString, a non-Unicode parameter type. Every
                ' String property in this class does the same.
                SetFilter(TABLE_NAME, FieldNames.PackNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PackedOnDate Property "

        ''' <summary>
        ''' Date filters are sent as DbType.DateTime. For DateTime, Nothing is its default value, so
        ''' the getter's fallback is DateTime.MinValue.
        ''' </summary>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Index 1 in the first overload. In the override overload, index 1 holds the first
                ' column of the override text, which is PackedOnDate only when overrideValues is
                ' Nothing or its text starts with that column.
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackedOnDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                ' All nine DateTime properties here are sent as DbType.DateTime, and each of them
                ' has a matching RangeSet method.
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the same PackedOnDate column as the property above, taking the lower bound first
        ''' and the upper bound second. The other RangeSet methods follow the same argument order.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Nothing here compares the two bounds. A fromDate later than toDate is passed to
            ' SetDateRange in the order given.
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

#End Region

#Region " BestBeforeDate Property "

        ''' <summary>
        ''' BestBeforeDate sits at index 2 in the first overload and, with the default date text, in
        ''' the override overload too.
        ''' </summary>
        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.BestBeforeDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.BestBeforeDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like the other RangeSet methods it targets the view column. With an override in the
        ''' second overload, rows are still chosen by the view's BestBeforeDate even when the
        ''' returned value comes from the override text.
        ''' </summary>
        Public Sub BestBeforeDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.BestBeforeDate, fromDate, toDate)
        End Sub

#End Region

#Region " DisplayUntilDate Property "

        ''' <summary>
        ''' Index 3, the last of the three columns the override overload may replace. FruitPerPack
        ''' follows directly after the override text.
        ''' </summary>
        Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DisplayUntilDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DisplayUntilDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same bound order as PackedOnDateRangeSet, applied to DisplayUntilDate.
        ''' </summary>
        Public Sub DisplayUntilDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DisplayUntilDate, fromDate, toDate)
        End Sub

#End Region

#Region " FruitPerPack Property "

        ''' <summary>
        ''' Int32 filters fall back to 0 when read. FruitPerPack, PackId, PalletId, CustomerGroupId,
        ''' DespatchId and JulianPackDate all follow this pattern.
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' A stored filter of 0 and no filter at all both read back as 0, so the getter
                ' cannot tell the two apart. The same holds for "" on String properties.
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Int32)
                ' FruitPerPack is at index 4 in the first overload and also in the override
                ' overload when the override text yields three columns. It has no list setter,
                ' unlike PackId.
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region " CustomerBarcode Property "

        ''' <summary>
        ''' Index 5 in both overloads when the default date text is used. Spelt "Barcode" with a
        ''' lower-case c, unlike ExternalProductBarCode.
        ''' </summary>
        Public Property CustomerBarcode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerBarcode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerBarcode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ProductCode Property "

        ''' <summary>
        ''' ProductCode is at index 6; the ProduceCode column at 8 is a separate column despite the
        ''' similar name.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ProductDescription Property "

        ''' <summary>
        ''' Index 7. CustomerProductDescription at 35 is a separate column with its own filter.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ProduceCode Property "

        ''' <summary>
        ''' ProduceCode is at index 8, while its description, ProduceDescription, is at 13 rather
        ''' than next to it.
        ''' </summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ProductSizeCode Property "

        ''' <summary>
        ''' Index 9, followed by ProductSizeDescription at 10.
        ''' </summary>
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ProductSizeDescription Property "

        ''' <summary>
        ''' Index 10 in the first overload, and in the override overload when three date columns are
        ''' used.
        ''' </summary>
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " GradeCode Property "

        ''' <summary>
        ''' Index 11, with GradeDescription at 12.
        ''' </summary>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " GradeDescription Property "

        ''' <summary>
        ''' Index 12. Filters compare against the view's GradeDescription text as sent with
        ''' DbType.AnsiString.
        ''' </summary>
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ProduceDescription Property "

        ''' <summary>
        ''' Index 13, five positions after ProduceCode, with product columns in between.
        ''' </summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PackId Property "

        ''' <summary>
        ''' Single-value filter on PackID, index 14. GetPropertysFieldName maps this member but not
        ''' the list form PackIds.
        ''' </summary>
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.PackId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list filter on the same PackID column as PackId. The last two arguments
        ''' repeat the property name, as every list setter in this class does; a new list setter
        ''' should follow that pattern. "PackIds" has no Case in GetPropertysFieldName.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' The list is handed to SetFilter as given. Nothing here checks it for Nothing,
                ' emptiness or duplicates.
                SetFilter(TABLE_NAME, FieldNames.PackId, System.Data.DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

#End Region

#Region " VarietyCode Property "

        ''' <summary>
        ''' Index 15, with VarietyDescription at 16.
        ''' </summary>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " VarietyDescription Property "

        ''' <summary>
        ''' Index 16 in both overloads when the default date text is used.
        ''' </summary>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " HarvestDate Property "

        ''' <summary>
        ''' HarvestDate at 17 is one of three distinct harvest columns; PackRunHarvestDate is at 84
        ''' and PackHarvestDate at 87.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.HarvestDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters only HarvestDate. The pack-run and pack harvest dates each have their own
        ''' RangeSet method.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

#End Region

#Region " Weight Property "

        ''' <summary>
        ''' Weight is the only Decimal filter; it is sent as DbType.Decimal and falls back to 0 when
        ''' read.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Weight is at index 18. Its fallback of 0 is Decimal zero, so an unset filter and
                ' a stored 0 look alike.
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

#End Region

#Region " LabelProductText Property "

        ''' <summary>
        ''' Index 19.
        ''' </summary>
        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelProductText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelProductText, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " BrandCode Property "

        ''' <summary>
        ''' Index 20, with BrandDescription at 21.
        ''' </summary>
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " BrandDescription Property "

        ''' <summary>
        ''' Index 21.
        ''' </summary>
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ExternalProductBarCode Property "

        ''' <summary>
        ''' Index 22. "BarCode" has a capital C here and in the view, unlike CustomerBarcode at 5.
        ''' </summary>
        Public Property ExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalProductBarCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalProductBarCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ExternalProductCode Property "

        ''' <summary>
        ''' Index 23, directly after ExternalProductBarCode.
        ''' </summary>
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalProductCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PackrunCode Property "

        ''' <summary>
        ''' Index 24. "Packrun" has a lower-case r here, while PackRunHarvestDate uses a capital R;
        ''' each constant keeps the view's spelling.
        ''' </summary>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " GraderCode Property "

        ''' <summary>
        ''' Index 25.
        ''' </summary>
        Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " GraderDescription Property "

        ''' <summary>
        ''' Index 26.
        ''' </summary>
        Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " HandlingUnitCode Property "

        ''' <summary>
        ''' Index 27.
        ''' </summary>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " HandlingUnitDescription Property "

        ''' <summary>
        ''' Index 28. HandlingUnitTypeDescription at 43 is a different column.
        ''' </summary>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PackTypeDescription Property "

        ''' <summary>
        ''' Index 29. In the SELECT order the description comes before its code, which is at 30.
        ''' </summary>
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PackTypeCode Property "

        ''' <summary>
        ''' Index 30, one after PackTypeDescription.
        ''' </summary>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " GrowingRegionCode Property "

        ''' <summary>
        ''' Index 31.
        ''' </summary>
        Public Property GrowingRegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingRegionCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " GrowingRegionDescription Property "

        ''' <summary>
        ''' Index 32.
        ''' </summary>
        Public Property GrowingRegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingRegionDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " LabelAddressText Property "

        ''' <summary>
        ''' LabelAddressText is at 33. DespatchLabelAddressText at 60 and PackerLabelAddressText at
        ''' 73 are separate columns.
        ''' </summary>
        Public Property LabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelAddressText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelAddressText, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PalletId Property "

        ''' <summary>
        ''' PalletID is an Int32 column at 34, separate from the text columns PalletNumber at 88 and
        ''' TempPalletNumber at 89.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List filter on the PalletID column, following the same pattern as PackIds.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' As with PackIds, the list is passed to SetFilter unchecked, and "PalletIds"
                ' cannot be resolved by GetPropertysFieldName.
                SetFilter(TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

#End Region

#Region " CustomerProductDescription Property "

        ''' <summary>
        ''' Index 35.
        ''' </summary>
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerProductDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " SupplierModuleCode Property "

        ''' <summary>
        ''' Index 36.
        ''' </summary>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " SupplierModuleDescription Property "

        ''' <summary>
        ''' Index 37.
        ''' </summary>
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PlantingCode Property "

        ''' <summary>
        ''' Index 38.
        ''' </summary>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ProductOfText Property "

        ''' <summary>
        ''' Index 39.
        ''' </summary>
        Public Property ProductOfText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductOfText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductOfText, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " CustomerProductNumber Property "

        ''' <summary>
        ''' Index 40. Although named a number, it is a String filter sent as DbType.AnsiString.
        ''' </summary>
        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerProductNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerProductNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " CustomerGroupId Property "

        ''' <summary>
        ''' Int32 filter on CustomerGroupID at index 41.
        ''' </summary>
        Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.CustomerGroupId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List filter on the CustomerGroupID column, following the same pattern as PackIds.
        ''' </summary>
        Public WriteOnly Property CustomerGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' Same list pattern as PackIds. The single-value CustomerGroupId is the form
                ' GetPropertysFieldName resolves.
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, System.Data.DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
            End Set
        End Property

#End Region

#Region " Hpin Property "

        ''' <summary>
        ''' Index 42, spelt "Hpin" identically in the member, the constant and the view.
        ''' </summary>
        Public Property Hpin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Hpin, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Hpin, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " HandlingUnitTypeDescription Property "

        ''' <summary>
        ''' Index 43.
        ''' </summary>
        Public Property HandlingUnitTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitTypeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " SupplierModuleAddress Property "

        ''' <summary>
        ''' Index 44.
        ''' </summary>
        Public Property SupplierModuleAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleAddress, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ExtraText Property "

        ''' <summary>
        ''' Index 45.
        ''' </summary>
        Public Property ExtraText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExtraText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExtraText, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " LargeText Property "

        ''' <summary>
        ''' Index 46.
        ''' </summary>
        Public Property LargeText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.LargeText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LargeText, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " Grower Property "

        ''' <summary>
        ''' Grower is at 47; GrowerDetail at 49 is a separate column.
        ''' </summary>
        Public Property Grower(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.Grower, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Grower, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PackAlias Property "

        ''' <summary>
        ''' Index 48.
        ''' </summary>
        Public Property PackAlias(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackAlias, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackAlias, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " GrowerDetail Property "

        ''' <summary>
        ''' Index 49.
        ''' </summary>
        Public Property GrowerDetail(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowerDetail, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowerDetail, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PropertyNumber Property "

        ''' <summary>
        ''' Index 50.
        ''' </summary>
        Public Property PropertyNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PropertyNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PropertyNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ExportLabelCode Property "

        ''' <summary>
        ''' Index 51.
        ''' </summary>
        Public Property ExportLabelCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExportLabelCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExportLabelCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " NzGapNumber Property "

        ''' <summary>
        ''' Index 52, with NzGapExpiryDate following at 53.
        ''' </summary>
        Public Property NzGapNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.NzGapNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.NzGapNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " NzGapExpiryDate Property "

        ''' <summary>
        ''' Index 53. It is the only date column between LabelProductText and DespatchDate that has
        ''' a RangeSet method.
        ''' </summary>
        Public Property NzGapExpiryDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.NzGapExpiryDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.NzGapExpiryDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same column as NzGapExpiryDate, with the lower bound first.
        ''' </summary>
        Public Sub NzGapExpiryDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.NzGapExpiryDate, fromDate, toDate)
        End Sub

#End Region

#Region " InwardsReceiptNumber Property "

        ''' <summary>
        ''' Index 54, a String filter.
        ''' </summary>
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.InwardsReceiptNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.InwardsReceiptNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " BatchCode Property "

        ''' <summary>
        ''' Index 55.
        ''' </summary>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DespatchPoNumber Property "

        ''' <summary>
        ''' Index 56. The member uses "Po" but the column is "DespatchPONumber".
        ''' </summary>
        Public Property DespatchPoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchPoNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchPoNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DespatchOrderNumber Property "

        ''' <summary>
        ''' Index 57.
        ''' </summary>
        Public Property DespatchOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchOrderNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchOrderNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DespatchFacilityCode Property "

        ''' <summary>
        ''' Index 58.
        ''' </summary>
        Public Property DespatchFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchFacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchFacilityCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DespatchFaciltyDescription Property "

        ''' <summary>
        ''' Index 59, with the "Facilty" spelling. FacilityDescription at 75 is a different column
        ''' spelt normally.
        ''' </summary>
        Public Property DespatchFaciltyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchFaciltyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchFaciltyDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DespatchLabelAddressText Property "

        ''' <summary>
        ''' Index 60.
        ''' </summary>
        Public Property DespatchLabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchLabelAddressText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchLabelAddressText, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DespatchMarketerCode Property "

        ''' <summary>
        ''' Index 61.
        ''' </summary>
        Public Property DespatchMarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchMarketerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchMarketerCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DespatchMarketerDescriptoin Property "

        ''' <summary>
        ''' Index 62, with the "Descriptoin" spelling kept in the member, the constant and the view.
        ''' </summary>
        Public Property DespatchMarketerDescriptoin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchMarketerDescriptoin, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchMarketerDescriptoin, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DespatchMarketerAddress Property "

        ''' <summary>
        ''' DespatchMarketerAddress is at 63; MarketerAddress at 86 is a separate column.
        ''' </summary>
        Public Property DespatchMarketerAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchMarketerAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchMarketerAddress, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " IpNumber Property "

        ''' <summary>
        ''' Index 64.
        ''' </summary>
        Public Property IpNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.IpNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.IpNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DespatchVendorNumber Property "

        ''' <summary>
        ''' DespatchVendorNumber is at 65; VendorNumber is at 81 in the first overload and 79 in the
        ''' override overload.
        ''' </summary>
        Public Property DespatchVendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchVendorNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchVendorNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DespatchId Property "

        ''' <summary>
        ''' Int32 filter on DespatchID at index 66.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List filter on the DespatchID column, following the same pattern as PackIds.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' Same list pattern as PackIds. "DespatchIds" has no Case in
                ' GetPropertysFieldName.
                SetFilter(TABLE_NAME, FieldNames.DespatchId, System.Data.DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

#End Region

#Region " JulianPackDate Property "

        ''' <summary>
        ''' JulianPackDate is at 67 and is an Int32, not a DateTime. It therefore has no RangeSet
        ''' method and is sent as DbType.Int32.
        ''' </summary>
        Public Property JulianPackDate(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.JulianPackDate, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.JulianPackDate, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region " SupplierCode Property "

        ''' <summary>
        ''' Index 68.
        ''' </summary>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " SupplierDescription Property "

        ''' <summary>
        ''' Index 69.
        ''' </summary>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " MmCount Property "

        ''' <summary>
        ''' MmCount is filtered as text (AnsiString), unlike the Int32 columns, so its value is sent
        ''' as a string parameter.
        ''' </summary>
        Public Property MmCount(Optional ByVal arithOperator As String = "=") As String
            Get
                ' MMCount at 70 is the last column whose index is the same in both overloads
                ' before the GS1 columns move.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.MmCount, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MmCount, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ProductGS1NoBarcode Property "

        ''' <summary>
        ''' The WHERE clause tests the view column itself. A SELECT alias is not visible in WHERE,
        ''' so a filter here never sees the vendor number that the override-values overload appends.
        ''' To match a value returned by that overload, strip the vendor number first.
        ''' </summary>
        Public Property ProductGS1NoBarcode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' At 71 in the first overload and at 80 in the override overload, where the vendor
                ' number is appended.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGS1NoBarcode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductGS1NoBarcode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " ProductGS1NoBarcodeReadable Property "

        ''' <summary>
        ''' As with ProductGS1NoBarcode, this filter compares against the view's value without the
        ''' appended vendor number.
        ''' </summary>
        Public Property ProductGS1NoBarcodeReadable(Optional ByVal arithOperator As String = "=") As String
            Get
                ' At 72 in the first overload and at 81 in the override overload.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGS1NoBarcodeReadable, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductGS1NoBarcodeReadable, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PackerLabelAddressText Property "

        ''' <summary>
        ''' At 73 in the first overload, and at 71 in the override overload, where it directly
        ''' follows MMCount.
        ''' </summary>
        Public Property PackerLabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackerLabelAddressText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackerLabelAddressText, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " FacilityCode Property "

        ''' <summary>
        ''' At 74 in the first overload and at 72 in the override overload.
        ''' </summary>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " FacilityDescription Property "

        ''' <summary>
        ''' At 75 in the first overload and at 73 in the override overload.
        ''' </summary>
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PoNumber Property "

        ''' <summary>
        ''' At 76 in the first overload and at 74 in the override overload. The column is spelt
        ''' "PONumber".
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PoNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " MarketerCode Property "

        ''' <summary>
        ''' At 77 in the first overload and at 75 in the override overload.
        ''' </summary>
        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MarketerCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " MarketerDescription Property "

        ''' <summary>
        ''' At 78 in the first overload and at 76 in the override overload.
        ''' </summary>
        Public Property MarketerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketerDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MarketerDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " CustomerCode Property "

        ''' <summary>
        ''' At 79 in the first overload and at 77 in the override overload.
        ''' </summary>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " CustomerDescription Property "

        ''' <summary>
        ''' At 80 in the first overload and at 78 in the override overload.
        ''' </summary>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " VendorNumber Property "

        ''' <summary>
        ''' At 81 in the first overload and at 79 in the override overload, where the two GS1
        ''' columns follow it.
        ''' </summary>
        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VendorNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DespatchDate Property "

        ''' <summary>
        ''' DespatchDate is at 82 in both overloads, since the two GS1 columns moved back ahead of
        ''' it in the override SELECT.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DespatchDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DespatchDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same column as DespatchDate, with the lower bound first.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
        End Sub

#End Region

#Region " EstimatedArrivalDate Property "

        ''' <summary>
        ''' Index 83 in both overloads.
        ''' </summary>
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.EstimatedArrivalDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.EstimatedArrivalDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same bound order as the other RangeSet methods, applied to EstimatedArrivalDate.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.EstimatedArrivalDate, fromDate, toDate)
        End Sub

#End Region

#Region " PackRunHarvestDate Property "

        ''' <summary>
        ''' Index 84 in both overloads.
        ''' </summary>
        Public Property PackRunHarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackRunHarvestDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.PackRunHarvestDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters PackRunHarvestDate only, not HarvestDate or PackHarvestDate.
        ''' </summary>
        Public Sub PackRunHarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.PackRunHarvestDate, fromDate, toDate)
        End Sub

#End Region

#Region " IcaNumber Property "

        ''' <summary>
        ''' Index 85 in both overloads; the column is spelt "ICANumber".
        ''' </summary>
        Public Property IcaNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.IcaNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.IcaNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " MarketerAddress Property "

        ''' <summary>
        ''' Index 86 in both overloads.
        ''' </summary>
        Public Property MarketerAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketerAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MarketerAddress, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PackHarvestDate Property "

        ''' <summary>
        ''' Index 87 in both overloads.
        ''' </summary>
        Public Property PackHarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackHarvestDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.PackHarvestDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters PackHarvestDate only.
        ''' </summary>
        Public Sub PackHarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.PackHarvestDate, fromDate, toDate)
        End Sub

#End Region

#Region " PalletNumber Property "

        ''' <summary>
        ''' PalletNumber is at 88 in both overloads and is text, unlike the Int32 PalletID.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " TempPalletNumber Property "

        ''' <summary>
        ''' Index 89, the last position shared by both overloads.
        ''' </summary>
        Public Property TempPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.TempPalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.TempPalletNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PickerCode Property "

        ''' <summary>
        ''' PickerCode is at 90 and appears only in the first overload's result. A filter on it
        ''' still narrows the override overload's rows, since WHERE can name view columns the SELECT
        ''' leaves out.
        ''' </summary>
        Public Property PickerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PickerCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PickerFirstName Property "

        ''' <summary>
        ''' Index 91 in the first overload only.
        ''' </summary>
        Public Property PickerFirstName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerFirstName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PickerFirstName, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PickerLastName Property "

        ''' <summary>
        ''' Index 92 in the first overload only.
        ''' </summary>
        Public Property PickerLastName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerLastName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PickerLastName, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PickerPayrollCode Property "

        ''' <summary>
        ''' Index 93 in the first overload only.
        ''' </summary>
        Public Property PickerPayrollCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerPayrollCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PickerPayrollCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " PackrunQcLot Property "

        ''' <summary>
        ''' Index 94 in the first overload only. The column is spelt "PackrunQCLot".
        ''' </summary>
        Public Property PackrunQcLot(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunQcLot, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunQcLot, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " CountryOfOriginCode Property "

        ''' <summary>
        ''' At 95 in the first overload and at 90 in the override overload.
        ''' </summary>
        Public Property CountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CountryOfOriginCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CountryOfOriginCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " CountryOfOriginDescription Property "

        ''' <summary>
        ''' At 96 in the first overload and at 91 in the override overload, followed there by the
        ''' two GTIN columns and "IPV Number Field".
        ''' </summary>
        Public Property CountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.CountryOfOriginDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CountryOfOriginDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Sets no filters of its own. Every condition comes from property setters and RangeSet
        ''' calls made after construction.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    ''' <summary>
    ''' Zero-based positions of the columns returned by the single-argument ListAsDataTable, in its
    ''' SELECT order. There are 97 entries, 0 to 96. The two GTIN columns that follow at 97 and 98
    ''' have no entry. For the overload that takes override values, only 0 to 70 (PackNumber to
    ''' MmCount) line up, and only when the override text yields exactly three columns. Any column
    ''' inserted into that SELECT list other than at the end shifts every later value here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' No values are written out, so each entry is one more than the line above, starting at 0.
        ''' Inserting a line renumbers every entry below it.
        ''' </summary>
        PackNumber
        PackedOnDate
        BestBeforeDate
        DisplayUntilDate
        FruitPerPack
        CustomerBarcode
        ProductCode
        ProductDescription
        ProduceCode
        ProductSizeCode
        ProductSizeDescription
        GradeCode
        GradeDescription
        ProduceDescription
        PackId
        VarietyCode
        VarietyDescription
        HarvestDate
        Weight
        LabelProductText
        BrandCode
        BrandDescription
        ExternalProductBarCode
        ExternalProductCode
        PackrunCode
        GraderCode
        GraderDescription
        HandlingUnitCode
        HandlingUnitDescription
        PackTypeDescription
        PackTypeCode
        GrowingRegionCode
        GrowingRegionDescription
        LabelAddressText
        PalletId
        CustomerProductDescription
        SupplierModuleCode
        SupplierModuleDescription
        PlantingCode
        ProductOfText
        CustomerProductNumber
        CustomerGroupId
        Hpin
        HandlingUnitTypeDescription
        SupplierModuleAddress
        ExtraText
        LargeText
        Grower
        PackAlias
        GrowerDetail
        PropertyNumber
        ExportLabelCode
        NzGapNumber
        NzGapExpiryDate
        InwardsReceiptNumber
        BatchCode
        DespatchPoNumber
        DespatchOrderNumber
        DespatchFacilityCode
        DespatchFaciltyDescription
        DespatchLabelAddressText
        DespatchMarketerCode
        DespatchMarketerDescriptoin
        DespatchMarketerAddress
        IpNumber
        DespatchVendorNumber
        DespatchId
        JulianPackDate
        SupplierCode
        SupplierDescription
        ''' <summary>
        ''' MmCount = 70 is the last entry before the GS1 columns, which the override overload moves
        ''' to after VendorNumber.
        ''' </summary>
        MmCount
        ''' <summary>
        ''' 71 and 72 here. In the override overload these two columns sit at 80 and 81.
        ''' </summary>
        ProductGS1NoBarcode
        ProductGS1NoBarcodeReadable
        PackerLabelAddressText
        FacilityCode
        FacilityDescription
        PoNumber
        MarketerCode
        MarketerDescription
        CustomerCode
        CustomerDescription
        VendorNumber
        ''' <summary>
        ''' DespatchDate through TempPalletNumber, 82 to 89, give the same positions in both
        ''' overloads when three date columns are used.
        ''' </summary>
        DespatchDate
        EstimatedArrivalDate
        PackRunHarvestDate
        IcaNumber
        MarketerAddress
        PackHarvestDate
        PalletNumber
        TempPalletNumber
        ''' <summary>
        ''' PickerCode through PackrunQcLot, 90 to 94, exist only in the first overload. In the
        ''' override overload, position 90 holds CountryOfOriginCode.
        ''' </summary>
        PickerCode
        PickerFirstName
        PickerLastName
        PickerPayrollCode
        PackrunQcLot
        CountryOfOriginCode
        ''' <summary>
        ''' The last entry is 96. The GTIN columns at 97 and 98 of the first overload must be read
        ''' by name.
        ''' </summary>
        CountryOfOriginDescription
    End Enum

End Class
