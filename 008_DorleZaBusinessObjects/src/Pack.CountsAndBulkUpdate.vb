' Pack's query, record-mapping and bulk-update helpers. The filtered list and count wrappers each
' build a FilterArguments with a DeletedDate lower bound plus, in most cases, one equality filter
' on a foreign key, then pass it to a base query method. GetOpenRecordSelect and mDataTableInit
' define the column set and the in-memory defaults, and RecordData moves values between a
' dictionary and that row. Two raw SQL summaries join Pack to related tables. The bulk-update path
' loads packs in batches and stamps target values onto them. It then limits each pack's save to
' those columns through BulkUpdateFieldsEx, GetListOfChangedFields and SaveRecordUpdateSQLGet.
Imports System.Data.Common
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap

Partial Public Class Pack
    Inherits BaseBusinessClass

#Region "Filtered Lists"

    ''' <summary>
    ''' All wrappers in this region share one shape: the deleted-date bound uses "&gt;=", so the
    ''' caller's date decides which deleted packs are included, and the id is matched with "=". The
    ''' wrappers differ only in the base method that receives the filter. ListAsPacks gives entity
    ''' objects, ListAsDataTable a table, FetchListForComboControl a combo source and Packs a
    ''' queryable.
    ''' </summary>
    Public Function ListAsPacksByPickRateId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Pack)
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickRateId("=") = value
        Return ListAsPacks(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter as ListAsPacksByPickRateId, but the result is shaped by FetchListForComboControl
    ''' into a DataTable for a combo control rather than Pack objects.
    ''' </summary>
    Public Function FetchListForComboControlByPickRateId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickRateId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns whatever queryable the base Packs method builds from the filter, so callers can
    ''' compose further query operators on it.
    ''' </summary>
    Public Function PacksByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Pack)
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId("=") = value
        Return Packs(filterArgs)
    End Function

    Public Function ListAsDataTableByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPacksByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Pack)
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId("=") = value
        Return ListAsPacks(filterArgs)
    End Function

    Public Function FetchListForComboControlByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Payment pool filters follow the same pattern as the printing station area ones above; only
    ''' the FilterArguments property that receives the "=" value changes.
    ''' </summary>
    Public Function PacksByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Pack)
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return Packs(filterArgs)
    End Function

    Public Function ListAsDataTableByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPacksByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Pack)
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return ListAsPacks(filterArgs)
    End Function

    Public Function FetchListForComboControlByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Payment account variants: the id must match exactly and the deleted-date bound is still
    ''' applied.
    ''' </summary>
    Public Function PacksByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Pack)
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentAccountId("=") = value
        Return Packs(filterArgs)
    End Function

    Public Function ListAsDataTableByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentAccountId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPacksByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Pack)
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentAccountId("=") = value
        Return ListAsPacks(filterArgs)
    End Function

    Public Function FetchListForComboControlByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentAccountId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region "Record Counts"

    ''' <summary>
    ''' Every count here builds the same two-part filter as the list wrappers and returns the base
    ''' RecordCount for it. Adding a new foreign key means adding a wrapper with the matching
    ''' FilterArguments property.
    ''' </summary>
    Public Function RecordCountByPackStatusId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackStatusId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackJobId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackJobId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackedOrderLineId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackedOrderLineId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Unlike its neighbours, this count has no id filter, so it counts all packs whose DeletedDate
    ''' is on or after the given value, whatever their other keys.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByReasonForLossId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ReasonForLossId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByReworkRunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ReworkRunId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackrunQcLotId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunQcLotId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPickerId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickerId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByFieldPackQualityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FieldPackQualityId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPickRateId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickRateId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPrintingStationAreaId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId("=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPaymentAccountId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New Pack.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentAccountId("=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructors"
    ''' <summary>
    ''' Each constructor only forwards to the base. Shared setup for the class is done in the
    ''' NewCommon override below.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Base setup runs first, then Pack-specific flags are set. UsesDeletedDate = True matches the
    ''' DeletedDate column that RecordData uses to set RecordIsDeleted.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Class constants"

#End Region

#Region "Record Data Access"

    ''' <summary>
    ''' The column order follows mDataTableInit except in the second position: the table schema has
    ''' a DISPLAY_FIELDNAME column where this select lists PackNumber. When adding a column, update
    ''' both lists.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PackID, PackNumber, PackedOnDate, BestBeforeDate, PackStatusID, ProductID, " &
               "PackJobID, PlantingID, PalletID, PackedOrderLineID, DeletedDate, CreatedDateTime, ConcurTimeStamp, " &
               "ReasonForLossID, WriteOffValue, Reprint, Contract, FacilityId, Weight, BatchId, ReworkRunId, " &
               "PackrunQcLotId, DisplayUntilDate, ExternalPackNumber, PickerId, PayrollExported, FieldPackQualityId, " &
               "PickRateId, HarvestDate, TempPalletId, SequenceNumber, PrintingStationAreaId, PaymentPoolId, " &
               "PoolManuallyAssigned, FairTrade, PaymentAccountId " &
               "FROM [dbo].[Pack]"
    End Function

    ''' <summary>
    ''' The getter turns the current row into a dictionary. The setter creates a row through NewData
    ''' when none exists, then copies the dictionary into it. The derived state must be read after
    ''' the copy. For example, a dictionary with PackID 0 marks the record as new. A DeletedDate
    ''' other than Constants.EmptyDateValue marks it deleted.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(Value, mDataRow)
            ' we could have a new ID for an existing record if an indentity column was omitted from columns
            OldId = ID
            ' 0 is also the PackID column default, so a row whose incoming values leave PackID
            ' unset counts as new.
            mbIsNew = CInt(mDataRow("PackID")) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the row schema and defaults: -1 for the optional foreign keys, 0 for PackStatusID,
    ''' TempPalletId, SequenceNumber and the decimals, Constants.EmptyDateValue for the dates, and
    ''' False for the flags. GetPacksForBulkUpdate clones this schema, so these defaults also fill
    ''' any column that the bulk select does not return.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim oColumn As DataColumn

        mDataTable = New DataTable()
        With mDataTable
            oColumn = New DataColumn("PackID", GetType(Integer))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)

            oColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            oColumn.DefaultValue = ""
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PackedOnDate", GetType(Date))
            oColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oColumn)

            oColumn = New DataColumn("BestBeforeDate", GetType(Date))
            oColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PackStatusID", GetType(Integer))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)

            oColumn = New DataColumn("ProductID", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PackJobID", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PlantingID", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PalletID", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PackedOrderLineID", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("DeletedDate", GetType(Date))
            oColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oColumn)

            ' This column has no default, so a new row holds DBNull here until a value is
            ' assigned.
            oColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(oColumn)

            ' A byte array column with no value until one is loaded. The bulk-update select always
            ' fetches it alongside PackID.
            oColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            oColumn.DefaultValue = Nothing
            .Columns.Add(oColumn)

            oColumn = New DataColumn("ReasonForLossID", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("WriteOffValue", GetType(Decimal))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)

            oColumn = New DataColumn("Reprint", GetType(Boolean))
            oColumn.DefaultValue = False
            .Columns.Add(oColumn)

            oColumn = New DataColumn("Contract", GetType(Boolean))
            oColumn.DefaultValue = False
            .Columns.Add(oColumn)

            oColumn = New DataColumn("FacilityId", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("Weight", GetType(Decimal))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)

            oColumn = New DataColumn("BatchId", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("ReworkRunId", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PackrunQcLotId", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("DisplayUntilDate", GetType(Date))
            oColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oColumn)

            oColumn = New DataColumn("ExternalPackNumber", GetType(String))
            oColumn.DefaultValue = ""
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PickerId", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PayrollExported", GetType(Boolean))
            oColumn.DefaultValue = False
            .Columns.Add(oColumn)

            oColumn = New DataColumn("FieldPackQualityId", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PickRateId", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("HarvestDate", GetType(Date))
            oColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(oColumn)

            oColumn = New DataColumn("TempPalletId", GetType(Integer))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)

            oColumn = New DataColumn("SequenceNumber", GetType(Integer))
            oColumn.DefaultValue = 0
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PrintingStationAreaId", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PaymentPoolId", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PoolManuallyAssigned", GetType(Boolean))
            oColumn.DefaultValue = False
            .Columns.Add(oColumn)

            oColumn = New DataColumn("FairTrade", GetType(Boolean))
            oColumn.DefaultValue = False
            .Columns.Add(oColumn)

            oColumn = New DataColumn("PaymentAccountId", GetType(Integer))
            oColumn.DefaultValue = -1
            .Columns.Add(oColumn)

        End With
    End Sub

#End Region
    ''' <summary>
    ''' The inner joins keep only packs whose product has a handling unit with a packaging material.
    ''' The select has no DISTINCT, so each surviving pack gives its own row. For example, three
    ''' packs of the same product return three identical rows of handling unit cost, GST and exclude
    ''' flags.
    ''' </summary>
    Public Function GetPackSummaryData(packIds As IEnumerable(Of Integer)) As DataTable
        Dim selectStatement = "SELECT HandlingUnit.HandlingUnitId
, HandlingUnit.CountUnitsAtPalletLevel
, PackagingMaterial_1.CostPerItem AS HandlingUnitCostPerItem
, PackagingMaterial_1.GSTApplicable AS HandlingUnitGSTApplicable
, PackagingMaterial_1.ExcludeFromSummaries AS HandlingUnitExcludeFromSummaries
FROM
Pack INNER JOIN
Product ON Pack.ProductID = Product.ProductId INNER JOIN
HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN
PackagingMaterial AS PackagingMaterial_1 ON HandlingUnit.PackagingMaterialId = PackagingMaterial_1.PackagingMaterialId"
        Dim filter = New FilterArguments()
        ' The pack ids go in as a single IN filter on Pack.PackID. The command is built from the
        ' filter and the fixed select text.
        filter.AddParameter(TableName, "PackID", DbType.Int32, packIds, "IN")
        Using dataCommand = CreateCommand(mSysArgs, mDbTransaction, filter, selectStatement)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, dataCommand)
        End Using
    End Function


    ''' <summary>
    ''' Counts distinct packs per pallet type, keeping only pallet types linked to the given product
    ''' in ProductToPalletType. For example, packs 1, 2 and 3 on pallets of types A, A and B, with
    ''' the product mapped only to A, give one row: A with count 2. Packs without a pallet drop out
    ''' of the inner join.
    ''' </summary>
    Public Function GetProductToPalletTypeCount(packIds As IEnumerable(Of Integer), productId As Integer) As DataTable
        Dim selectStr = "SELECT Pallet.PalletTypeId, COUNT(DISTINCT Pack.PackID) AS RecordCount
                FROM Pack INNER JOIN
                Pallet ON Pack.PalletID = Pallet.PalletId AND Pack.PalletID = Pallet.PalletId INNER JOIN
                ProductToPalletType ON Pallet.PalletTypeId = ProductToPalletType.PalletTypeId"
        Dim groupByStr = " GROUP BY Pallet.PalletTypeId"

        Dim filters = New FilterArguments()
        filters.AddParameter(TABLE_NAME, "PackID", DbType.Int32, packIds, "IN")
        ' The second filter targets the ProductToPalletType table by name, so the product
        ' restriction applies to the join table rather than to Pack.ProductID.
        filters.AddParameter("[dbo].[ProductToPalletType]", "ProductId", DbType.Int32, productId, "=")

        ' The WHERE text is built from the same filters that are passed to CreateCommand, so the
        ' text and the command parameters come from one source. The GROUP BY is passed separately
        ' and follows the WHERE clause.
        Dim where = CreateWhereFromArrayList(filters)

        Using comm = CreateCommand(mSysArgs, mDbTransaction, filters, selectStr, where, "", groupByStr)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, comm)
        End Using
    End Function

#Region "Bulk Update Pack"

    ''' <summary>
    ''' When BulkUpdateFieldsEx holds names, it replaces the base change tracking, so a save writes
    ''' exactly those columns whether or not their values changed. A null or empty list falls back
    ''' to the base behaviour.
    ''' </summary>
    Public Overrides Function GetListOfChangedFields() As List(Of String)
        If Me.BulkUpdateFieldsEx Is Nothing OrElse
           Me.BulkUpdateFieldsEx.Count = 0 Then

            Return MyBase.GetListOfChangedFields
        Else
            Return Me.BulkUpdateFieldsEx
        End If
    End Function

    ''' <summary>
    ''' The bulk-update column list. Null and empty both mean a normal save.
    ''' GetPackFromDataRowForBulkUpdate sets it to the caller's field names.
    ''' </summary>
    Public Property BulkUpdateFieldsEx As List(Of String)

    Protected Overrides Function SaveRecordUpdateSQLGet() As String
        If Me.BulkUpdateFieldsEx Is Nothing OrElse
           Me.BulkUpdateFieldsEx.Count = 0 Then

            Return MyBase.SaveRecordUpdateSQLGet()
        Else
            Dim sb As New StringBuilder()
            Dim changedFields = GetListOfChangedFields()

            ' This guard applies to the result of GetListOfChangedFields. In this branch that is
            ' BulkUpdateFieldsEx, which the branch condition already requires to be non-empty.
            If changedFields Is Nothing OrElse changedFields.Count = 0 Then Return ""
            Dim nonUpdateFields = GetNonUpdateableColumns()
            For Each item In changedFields
                If Not nonUpdateFields.Any(Function(s) s = item) Then
                    If sb.Length > 0 Then
                        sb.Append(",")
                    End If
                    sb.Append($"{item} = @{item} ")
                End If
            Next

            ' If every requested field is non-updateable, the builder stays empty and an empty
            ' string is returned.
            Return sb.ToString()
        End If
    End Function

    ''' <summary>
    ''' Builds a standalone Pack from one merged row and passes "CreatedDateTime" to
    ''' PopulatePropertiesFromDataRow along with it. The Pack is created with the parameterless
    ''' constructor. It receives its own copy of the field names, so changing one pack's list does
    ''' not affect the others.
    ''' </summary>
    Private Function GetPackFromDataRowForBulkUpdate(dr As DataRow, fields As Dictionary(Of String, Integer)) As Pack
        Dim result As New Pack()

        result.PopulatePropertiesFromDataRow(dr, "CreatedDateTime")
        result.BulkUpdateFieldsEx = fields.Keys.ToList()
        Return result
    End Function


    ''' <summary>
    ''' Works by schema defaults. The clone copies the columns but no rows. Each target column's
    ''' default is set to the requested value, and the rows merged in from the database carry only
    ''' the selected columns. Merge fills every other column with its default, so every loaded pack
    ''' carries the target values. An additional select field that is also a target column brings
    ''' back the database value instead.
    ''' </summary>
    Friend Function GetPacksForBulkUpdate(transPack As List(Of TransPack), fields As Dictionary(Of String, Integer), Optional additionalSelectFields As IEnumerable(Of String) = Nothing) As IEnumerable(Of Pack)
        Dim dt = mDataTable.Clone()
        For Each item In fields
            ' Values are integers only. A key that is not a column name makes the Columns lookup
            ' return Nothing, so setting DefaultValue then throws.
            dt.Columns(item.Key).DefaultValue = item.Value
        Next
        Dim selectFields As New List(Of String)
        ' PackID identifies each row, and ConcurTimeStamp keeps the row's current timestamp with
        ' each pack it builds.
        selectFields.Add("PackID")
        selectFields.Add("ConcurTimeStamp")
        If additionalSelectFields IsNot Nothing Then
            selectFields.AddRange(additionalSelectFields)
        End If
        Dim selectBase = $"SELECT {String.Join(",", selectFields)} FROM Pack "
        ' Ids are queried 2000 at a time so each IN list stays bounded. An empty transPack runs no
        ' query and yields an empty list. Ids with no Pack row produce no pack.
        For Each batch As IEnumerable(Of TransPack) In transPack.InBatches(2000)
            Dim ids = batch.Select(Function(t) t.PackId)
            ' The ids are integers joined straight into the SQL text, so this query has no
            ' parameters.
            Dim wherePart As String = $"WHERE PackId In ({String.Join(Of Integer)(",", ids)})"
            Dim batchDt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, selectBase & wherePart)
            ' The clone has no primary key, so Merge appends rows instead of matching them. An id
            ' that appears in two batches yields two packs.
            dt.Merge(batchDt)
        Next

        ' ToList builds the packs immediately, so the returned sequence does not go back to the
        ' database when it is enumerated.
        Return dt.AsEnumerable().Select(Function(dr) GetPackFromDataRowForBulkUpdate(dr, fields)).ToList()
    End Function

#End Region

End Class
