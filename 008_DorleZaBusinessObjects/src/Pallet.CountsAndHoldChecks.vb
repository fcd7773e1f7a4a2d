' Gives the Pallet business object its queries and record plumbing on top of BaseBusinessClass.
' Count and list helpers each fill a FilterArguments with a DeletedDate lower bound and one link
' column, then pass it to the inherited RecordCount or ListAsPallets. The hold checks work the
' same way with an id, id list or pallet number, but pass the filter to a grouped query over
' pallet indicators. mDataTableInit defines the row schema whose defaults RecordData relies on to
' decide whether a loaded record is new or deleted, and GetOpenRecordSelect lists the matching
' columns in the same order. GetPackWeight, GetPackCount, IsOnHoldCanWriteOff and the
' parameterless IsOnHold read this object's ID, while the other methods take ids as arguments;
' most queries pass this object's mDbTransaction.
Option Explicit On
Option Strict On
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports off = DorleZa.BusinessObjects
Imports DorleZa.Interfaces.BusinessObjectInterfaces
Imports DorleZa.Models

Partial Public Class Pallet
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.IBulkTransactionClass


    Private loggingDispatch As Boolean = False

    ''' <summary>
    ''' Counts pallets whose SourcePalletId equals value and whose DeletedDate is on or after
    ''' deletedDate; the other RecordCountBy methods below repeat this with a different link column.
    ''' The count is assigned to the function name, which Visual Basic returns at End Function.
    ''' </summary>
    Public Function RecordCountBySourcePalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        ' The ">=" index picks the comparison operator for the date entry, and both entries go
        ' into the same FilterArguments, so RecordCount applies the date bound and the id match in
        ' one query.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SourcePalletId = value
        RecordCountBySourcePalletId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByHarvestEventId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HarvestEventId = value
        RecordCountByHarvestEventId = RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' AllocatedPackrunId and TippedPackrunId are separate columns, so a pallet with
    ''' AllocatedPackrunId 5 and TippedPackrunId at its default of -1 is counted here for 5 but not
    ''' by RecordCountByTippedPackrunId for 5.
    ''' </summary>
    Public Function RecordCountByAllocatedPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.AllocatedPackrunId = value
        RecordCountByAllocatedPackrunId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByStorageTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.StorageTypeId = value
        RecordCountByStorageTypeId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPickTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickTypeId = value
        RecordCountByPickTypeId = RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' This filters LocationColumnId, not the separate integer LocationColumn column that is loaded
    ''' alongside it.
    ''' </summary>
    Public Function RecordCountByLocationColumnId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationColumnId = value
        RecordCountByLocationColumnId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByLocationHeightId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationHeightId = value
        RecordCountByLocationHeightId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByLocationRoomAreaId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomAreaId = value
        RecordCountByLocationRoomAreaId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        RecordCountByPalletTypeId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByPalletStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletStatusId = value
        RecordCountByPalletStatusId = RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' TippedPackrunId is also the column UpdateTippedPalletWeights joins on to reach a packrun's
    ''' packs.
    ''' </summary>
    Public Function RecordCountByTippedPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TippedPackrunId = value
        RecordCountByTippedPackrunId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        RecordCountByProductId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByLocationRowId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRowId = value
        RecordCountByLocationRowId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByLocationRoomId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomId = value
        RecordCountByLocationRoomId = RecordCount(filterArgs)
    End Function
    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        RecordCountByFacilityId = RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Lists pallets linked to the given id whose DeletedDate is on or after deletedDate. The
    ''' ListAsPalletsBy methods below differ only in which link column they filter.
    ''' </summary>
    Public Function ListAsPalletsByPalletTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Pallet)
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        Return ListAsPallets(filterArgs)
    End Function
    Public Function ListAsPalletsByPalletStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Pallet)
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletStatusId = value
        Return ListAsPallets(filterArgs)
    End Function
    Public Function ListAsPalletsByTippedPackrunId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Pallet)
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TippedPackrunId = value
        Return ListAsPallets(filterArgs)
    End Function
    Public Function ListAsPalletsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Pallet)
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ListAsPallets(filterArgs)
    End Function
    Public Function ListAsPalletsByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Pallet)
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId = value
        Return ListAsPallets(filterArgs)
    End Function
    Public Function ListAsPalletsByFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Pallet)
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.FacilityId = value
        Return ListAsPallets(filterArgs)
    End Function
    Public Function ListAsPalletsByHarvestEventId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Pallet)
        Dim filterArgs As FilterArguments = New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HarvestEventId = value
        Return ListAsPallets(filterArgs)
    End Function

#Region " New "

    ''' <summary>
    ''' Each constructor only forwards its arguments to BaseBusinessClass; the Pallet-specific setup
    ''' lives in the NewCommon override.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets the display text for the class and turns on
    ''' UsesDeletedDate, tying this class to deletion by DeletedDate, the same field RecordData
    ''' tests to set RecordIsDeleted.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

#End Region

    ''' <summary>
    ''' Returns a bare SELECT over dbo.Pallet with no WHERE or ORDER BY, so callers append any
    ''' filter. It names the fields mDataTableInit declares, in the same order, except that
    ''' PalletNumber stands where the schema's second column is DISPLAY_FIELDNAME.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        GetOpenRecordSelect = _
                "SELECT " & _
        " PalletId, PalletNumber, PalletStatusId, PalletTypeId, InwardsReceiptId, " & _
        "TippedPackrunId, DeletedDate, CreatedDateTime, ConcurTimeStamp, SortOrder, " & _
        "FacilityId, FullPalletNumber, ProductId, AllowMixedMaterial, " & _
        "MixedMaterial, LocationRoomId, LocationRowId, LocationColumn, SourcePalletId, " & _
        "PartPallet, HarvestEventId, AllocatedPackrunId, StorageTypeId, PickTypeId, " & _
        "AlternatePalletNumber, ExportedOverApi, LocationColumnId, LocationHeightId, LocationRoomAreaId, ExternalPalletNumber " &
                "FROM [dbo].[Pallet]"

    End Function

    ''' <summary>
    ''' The getter converts the current mDataRow into a dictionary. The setter copies a dictionary
    ''' into the row and then rederives the new and deleted flags, so assigning RecordData is enough
    ''' to load a record into this object.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            ' With no row yet, NewData is called first so that RecordDataToDataRow has a row to
            ' write into.
            If mDataRow Is Nothing Then
                NewData()
            End If

            RecordDataToDataRow(value, mDataRow)

            OldId = ID
            ' A PalletId of 0, which is also the column default in mDataTableInit, marks the
            ' record as not yet saved; for example 0 gives mbIsNew True and 57 gives False.
            mbIsNew = CInt(mDataRow("PalletId")) = 0

            ' DeletedDate defaults to EmptyDateValue in the schema, so any other value, meaning a
            ' delete date was stored, marks the record deleted.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Sums Weight over every pack on this pallet, using this object's ID, not a parameter. The
    ''' total is read as Decimal, so fractional weights are kept.
    ''' </summary>
    Public Function GetPackWeight() As Decimal
        Dim palletWeight As Decimal
        Dim sqlStatement As String

        ' PalletId is bound as a parameter taken from ID, so the statement text is the same for
        ' every pallet.
        sqlStatement = "SELECT SUM(Weight) AS Expr1 FROM Pack WHERE PalletId = @PalletId"
        With mSysArgs.Db
            Try
                Dim dbCommand As Common.DbCommand = .GetSqlStringCommand(sqlStatement)
                'add parameters
                .AddInParameter(dbCommand, "PalletId", DbType.Int32, CType(ID, Int32))
                ' SUM over no packs gives NULL rather than 0. The last argument, 0D, is the
                ' fallback value passed for such a result, the same convention GetLatestDespatch
                ' relies on with -1.
                palletWeight = Torvovia.Core.Data.ExecuteScalar(Of Decimal)(mSysArgs, mDbTransaction, dbCommand, 0D)
                Return palletWeight
            Catch ex As Exception
                Throw ex
            End Try
        End With
    End Function

    ''' <summary>
    ''' Counts Pack rows carrying this object's ID. COUNT(*) gives 0 when there are none, and the
    ''' Int32 count is widened to the Decimal return type.
    ''' </summary>
    Public Function GetPackCount() As Decimal
        Dim palletPackCount As Int32
        Dim sqlStatement As String

        sqlStatement = "SELECT COUNT(*) AS Expr1 FROM Pack WHERE PalletId = @PalletId"
        With mSysArgs.Db
            Try
                Dim dbCommand As Common.DbCommand = .GetSqlStringCommand(sqlStatement)
                'add parameters
                .AddInParameter(dbCommand, "PalletId", DbType.Int32, CType(ID, Int32))
                palletPackCount = Torvovia.Core.Data.ExecuteScalar(Of Int32)(mSysArgs, mDbTransaction, dbCommand, 0)
                Return palletPackCount
            Catch ex As Exception
                Throw ex
            End Try
        End With
    End Function

    ''' <summary>
    ''' Builds the in-memory schema for one pallet row. Defaults follow a pattern the rest of the
    ''' class relies on: PalletId 0 for a new record, link ids -1, flags False, text empty, and
    ''' DeletedDate EmptyDateValue for a record that is not deleted.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        Dim col As DataColumn

        mDataTable = New DataTable

        With mDataTable

            col = New DataColumn("PalletId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("PalletStatusId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("PalletTypeId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("InwardsReceiptId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("TippedPackrunId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            ' CreatedDateTime gets no default, so a fresh row holds DBNull there until a value is
            ' copied in.
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))

            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte())) 'timestamp
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("SortOrder", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("FacilityId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("FullPalletNumber", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("ProductId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("AllowMixedMaterial", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("MixedMaterial", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("LocationRoomId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("LocationRowId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            ' LocationColumn is a plain integer defaulting to 0, unlike LocationColumnId further
            ' down, which is a link id defaulting to -1.
            col = New DataColumn("LocationColumn", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("SourcePalletId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("PartPallet", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("HarvestEventId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("AllocatedPackrunId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("StorageTypeId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("PickTypeId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("AlternatePalletNumber", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("ExportedOverApi", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("LocationColumnId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("LocationHeightId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("LocationRoomAreaId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("ExternalPalletNumber", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

        End With

    End Sub

    ''' <summary>
    ''' Sets Weight on every Pack on a pallet whose TippedPackrunId is packrunId, giving each of
    ''' those packs the same weightPerPallet value. Both numbers are written into the SQL text
    ''' rather than bound as parameters. Failures come back as a Failed result carrying the
    ''' exception message instead of being thrown.
    ''' </summary>
    Public Function UpdateTippedPalletWeights(ByVal packrunId As Integer, ByVal weightPerPallet As Decimal) As IMethodResult
        Try
            Dim sqlStatement As String
            ' InvariantCulture keeps the decimal point as '.', so 12.5 becomes "12.5" even where
            ' the current culture would write "12,5", which SQL would not read as one number.
            sqlStatement = "Update Pack set Weight = " & weightPerPallet.ToString(Globalization.CultureInfo.InvariantCulture) & _
                        "
                         FROM Pack INNER JOIN
                         Pallet ON Pack.PalletID = Pallet.PalletId INNER JOIN
                         Packrun ON Pallet.TippedPackrunId = Packrun.PackrunId 						
                        where packrunid = " & packrunId.ToString
            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlStatement)
            Return New MethodResult()
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Lists pallets at one room area, row and column, each given by id. The query runs on a new
    ''' Pallet built from mSysArgs alone, without this object's mDbTransaction. Unlike the
    ''' ListAsPalletsBy methods, it sets no DeletedDate bound.
    ''' </summary>
    Friend Function GetPalletsAtLocation(ByVal roomAreaid As Int32, ByVal rowId As Int32, columid As Int32) As List(Of Pallet)
        Dim pallet As New Pallet(mSysArgs)
        Dim filterArgs As New FilterArguments
        filterArgs.LocationRoomAreaId = roomAreaid
        filterArgs.LocationRowId = rowId
        filterArgs.LocationColumnId = columid
        Return pallet.ListAsPallets(filterArgs)
    End Function

    ''' <summary>
    ''' Finds the despatch from the newest DespatchPallet row for the pallet, ordering by
    ''' DespatchPalletId descending; the inner join skips rows whose DespatchId has no Despatch. For
    ''' example, rows 10 (despatch 3) and 14 (despatch 5) give despatch 5. When no row is found, the
    ''' lookup falls back to GetAllocatedDespatch.
    ''' </summary>
    Public Function GetLatestDespatch(ByVal palletId As Integer) As Despatch
        Dim sqlSelect As String
        Dim sqlOrderBy As String

        sqlSelect = "
SELECT TOP 1
DespatchPallet.DespatchId
FROM
DespatchPallet
INNER JOIN Despatch ON DespatchPallet.DespatchId = Despatch.DespatchID
"

        sqlOrderBy = " ORDER BY DespatchPallet.DespatchPalletId DESC"

        ' The WHERE clause is built from DespatchPallet's FilterArguments type rather than
        ' Pallet's, matching the table this query selects from.
        Dim filterArgs As DespatchPallet.FilterArguments = New DespatchPallet.FilterArguments
        filterArgs.PalletId = palletId

        Using dbCommand As Common.DbCommand = CreateCommand(mSysArgs, mDbTransaction, filterArgs, sqlSelect, _
                                                CreateWhereFromArrayList(filterArgs), sqlOrderBy, _
                                                String.Empty)

            ' -1 is the fallback when no row matches, and the test below depends on that exact
            ' value.
            Dim despatchId = Torvovia.Core.Data.ExecuteScalar(Of Int32)(mSysArgs, mDbTransaction, dbCommand, -1)

            If (despatchId = -1) Then
                Return GetAllocatedDespatch(palletId)
            End If

            Dim despatch = New Despatch(mSysArgs, mDbTransaction)

            ' ThrowIfError turns a failed OpenRecord result into an exception, so a returned
            ' Despatch has been opened.
            despatch.OpenRecord(despatchId).ThrowIfError()

            Return despatch

        End Using
    End Function

    ''' <summary>
    ''' Performs the same lookup over DespatchAllocatePallet, taking the newest row by
    ''' DespatchAllocatePalletId. It returns Nothing when the pallet has no allocation row, which is
    ''' then also what GetLatestDespatch returns when neither table has a match.
    ''' </summary>
    Public Function GetAllocatedDespatch(ByVal palletId As Integer) As Despatch
        Dim sqlSelect As String
        Dim sqlOrderBy As String

        sqlSelect = "
SELECT TOP 1
DespatchAllocatePallet.DespatchId
FROM
DespatchAllocatePallet
INNER JOIN Despatch ON DespatchAllocatePallet.DespatchId = Despatch.DespatchID
"

        sqlOrderBy = " ORDER BY DespatchAllocatePallet.DespatchAllocatePalletId DESC"

        Dim filterArgs As DespatchAllocatePallet.FilterArguments = New DespatchAllocatePallet.FilterArguments
        filterArgs.PalletId = palletId

        Using dbCommand As Common.DbCommand = CreateCommand(mSysArgs, mDbTransaction, filterArgs, sqlSelect, _
                                                CreateWhereFromArrayList(filterArgs), sqlOrderBy, _
                                                String.Empty)

            Dim despatchId = Torvovia.Core.Data.ExecuteScalar(Of Int32)(mSysArgs, mDbTransaction, dbCommand, -1)

            If (despatchId = -1) Then
                Return Nothing
            End If

            Dim despatch = New Despatch(mSysArgs, mDbTransaction)

            despatch.OpenRecord(despatchId).ThrowIfError()

            Return despatch

        End Using
    End Function

    ''' <summary>
    ''' Queues only when the EnableProfitAndLossProcessQueue registry setting is on; otherwise it
    ''' reports success without queuing anything. The single id is wrapped in an array for
    ''' QueuePalletPalletLines, and any exception is returned inside the MethodResult.
    ''' </summary>
    Public Function QueuePalletPalletLinesForCostCalculation(palletId As Integer) As IMethodResult

        Try
            If Registry.AppReg(mSysArgs, mDbTransaction).EnableProfitAndLossProcessQueue Then
                Dim processQueue As New DorleZa.BusinessObjects.BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, MyBase.DbTransaction)
                Return processQueue.QueuePalletPalletLines(New Integer() {palletId})
            Else
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns one row per matching pack on the given pallets, with the pallet type's packaging
    ''' cost and the handling unit's packaging cost reached through the pack's product. Inner joins
    ''' leave out pallets with no packs and packs whose product, handling unit or packaging material
    ''' rows are missing. The ids are joined with commas into the IN list, so {4, 9} gives IN (4,9).
    ''' </summary>
    Public Function GetPalletSummaryData(ByVal palletIds As IEnumerable(Of Int32)) As DataTable

        Dim sqlStatement As String

        sqlStatement = String.Format("SELECT PalletNumber, PalletType.PalletTypeID
, PackagingMaterial.CostPerItem
, PackagingMaterial.GSTApplicable
, PackagingMaterial.ExcludeFromSummaries
, HandlingUnit.HandlingUnitId
, HandlingUnit.CountUnitsAtPalletLevel
, PackagingMaterial_1.CostPerItem AS HandlingUnitCostPerItem
, PackagingMaterial_1.GSTApplicable AS HandlingUnitGSTApplicable
, PackagingMaterial_1.ExcludeFromSummaries AS HandlingUnitExcludeFromSummaries
FROM Pallet INNER JOIN
PalletType ON Pallet.PalletTypeId = PalletType.PalletTypeID INNER JOIN
PackagingMaterial ON PalletType.PackagingMaterialId = PackagingMaterial.PackagingMaterialId INNER JOIN
Pack ON Pallet.PalletId = Pack.PalletID INNER JOIN
Product ON Pack.ProductID = Product.ProductId INNER JOIN
HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId INNER JOIN
PackagingMaterial AS PackagingMaterial_1 ON HandlingUnit.PackagingMaterialId = PackagingMaterial_1.PackagingMaterialId
WHERE (Pallet.PalletId IN ({0}))", String.Join(",", palletIds))

        With mSysArgs.Db
            Try
                Dim dbCommand As Common.DbCommand = .GetSqlStringCommand(sqlStatement)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            Catch ex As Exception
                Throw ex
            End Try
        End With

    End Function

    ''' <summary>
    ''' Checks one pallet by id; the overloads below differ only in which filter they set before
    ''' calling PalletOnHold.
    ''' </summary>
    Public Function IsOnHold(palletId As Int32, Optional holdType As PalletIndicatorType.HoldTypes = PalletIndicatorType.HoldTypes.Undefined) As Boolean
        Dim filterArgs As New FilterArguments
        filterArgs.Id = palletId
        Return PalletOnHold(filterArgs, holdType)
    End Function

    ''' <summary>
    ''' Filters on a list of ids, so True comes back when any listed pallet, or the source pallet of
    ''' any of them, is held.
    ''' </summary>
    Public Function IsOnHold(palletIDs As List(Of Int32), Optional holdType As PalletIndicatorType.HoldTypes = PalletIndicatorType.HoldTypes.Undefined) As Boolean
        Dim filterArgs As New FilterArguments
        filterArgs.PalletIDs("=") = palletIDs
        Return PalletOnHold(filterArgs, holdType)
    End Function

    Public Function IsOnHold(palletNumber As String, Optional holdType As PalletIndicatorType.HoldTypes = PalletIndicatorType.HoldTypes.Undefined) As Boolean
        Dim filterArgs As New FilterArguments
        filterArgs.PalletNumber = palletNumber
        Return PalletOnHold(filterArgs, holdType)
    End Function

    ''' <summary>
    ''' Uses this object's ID, so the answer refers to whatever record the object currently holds.
    ''' </summary>
    Public Function IsOnHold(Optional holdType As PalletIndicatorType.HoldTypes = PalletIndicatorType.HoldTypes.Undefined) As Boolean
        Dim filterArgs As New FilterArguments
        filterArgs.Id = CInt(Me.ID)
        Return PalletOnHold(filterArgs, holdType)
    End Function

    ''' <summary>
    ''' Maps holdType to the PalletIndicatorType column for that hold, then reads, per pallet,
    ''' whether indicators on it or on its source pallet set both PalletHold and that column.
    ''' Undefined, and any value not listed, keep PalletHold itself, so then only the general hold
    ''' flag counts. Only the direct source pallet is joined; its own source is not checked.
    ''' </summary>
    Private Function PalletOnHold(filterArgs As FilterArguments, Optional holdType As PalletIndicatorType.HoldTypes = PalletIndicatorType.HoldTypes.Undefined) As Boolean
        Dim sqlSelect As String
        Dim sqlFrom As String
        Dim sqlWhere As String
        Dim sqlOrder As String
        Dim sqlValidationOptionName As String = "PalletHold"
        Dim dataTable As DataTable

        Select Case holdType
            Case PalletIndicatorType.HoldTypes.Undefined
                sqlValidationOptionName = "PalletHold"
            Case PalletIndicatorType.HoldTypes.HoldTipToPackrun
                sqlValidationOptionName = "HoldTipToPackrun"
            Case PalletIndicatorType.HoldTypes.HoldAllocateToPackrun
                sqlValidationOptionName = "HoldAllocateToPackrun"
            Case PalletIndicatorType.HoldTypes.HoldWriteOff
                sqlValidationOptionName = "HoldWriteOff"
            Case PalletIndicatorType.HoldTypes.HoldAddPacks
                sqlValidationOptionName = "HoldAddPacks"
            Case PalletIndicatorType.HoldTypes.HoldRemovePacks
                sqlValidationOptionName = "HoldRemovePacks"
            Case PalletIndicatorType.HoldTypes.HoldAllocateToDespatch
                sqlValidationOptionName = "HoldAllocateToDespatch"
            Case PalletIndicatorType.HoldTypes.HoldDespatch
                sqlValidationOptionName = "HoldDespatch"
            Case PalletIndicatorType.HoldTypes.HoldLocate
                sqlValidationOptionName = "HoldLocate"
            Case PalletIndicatorType.HoldTypes.HoldRework
                sqlValidationOptionName = "HoldRework"
            Case PalletIndicatorType.HoldTypes.HoldReassignPacks
                sqlValidationOptionName = "HoldReassignPacks"
            Case PalletIndicatorType.HoldTypes.HoldPalletAttributes
                sqlValidationOptionName = "HoldPalletAttributes"
        End Select

        ' ISNULL turns the NULLs from pallets without indicators into 0, and the CAST to int lets
        ' MAX aggregate values it would not accept as bit. MAX is taken over all indicators of the
        ' pallet separately, so the two flags may come from different indicators. The hold column
        ' name is inserted once for the pallet's types and once for the source's.
        sqlSelect = String.Format("SELECT MAX(CAST(ISNULL(PalletIndicatorType.PalletHold, 0) AS int)) AS PalletHold, MAX(CAST(ISNULL(PalletIndicatorType.{0}, 0) AS int)) AS HoldType, Pallet.PalletId,
				MAX(CAST(ISNULL(SourcePalletIndicatorType.PalletHold, 0) AS int)) AS SourcePalletHold, MAX(CAST(ISNULL(SourcePalletIndicatorType.{1}, 0) AS int)) AS SourceHoldType
				FROM Pallet LEFT OUTER JOIN
				PalletToPalletIndicator ON Pallet.PalletId = PalletToPalletIndicator.PalletId LEFT OUTER JOIN
				PalletIndicator ON PalletIndicator.PalletIndicatorId = PalletToPalletIndicator.PalletIndicatorId LEFT OUTER JOIN
				PalletIndicatorType ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId LEFT OUTER JOIN
				Pallet AS SourcePallet ON Pallet.SourcePalletId = SourcePallet.PalletId LEFT OUTER JOIN
				PalletToPalletIndicator AS SourcePalletToPalletIndicator ON SourcePallet.PalletId = SourcePalletToPalletIndicator.PalletId LEFT OUTER JOIN
				PalletIndicator AS SourcePalletIndicator ON SourcePalletIndicator.PalletIndicatorId = SourcePalletToPalletIndicator.PalletIndicatorId LEFT OUTER JOIN
				PalletIndicatorType AS SourcePalletIndicatorType ON SourcePalletIndicator.PalletIndicatorTypeId = SourcePalletIndicatorType.PalletIndicatorTypeId", sqlValidationOptionName, sqlValidationOptionName)
        sqlFrom = ""
        ' sqlOrder carries the GROUP BY, which yields one row per PalletId for the aggregates
        ' above.
        sqlOrder = "GROUP BY Pallet.PalletId"
        sqlWhere = CreateWhereFromArrayList(filterArgs)

        Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb,
                                                                          mDbTransaction,
                                                                          filterArgs,
                                                                          sqlSelect,
                                                                          sqlWhere,
                                                                          sqlFrom,
                                                                          sqlOrder)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        ' Every grouped row is read, and True is returned when any one is held. No row comes back
        ' when no pallet matches the filter, and that case returns False.
        For Each row As DataRow In dataTable.Rows
            ' A pallet counts as held only when both flags are 1. With holdType HoldDespatch, for
            ' example, an indicator type with PalletHold 1 but HoldDespatch 0 leaves this False.
            Dim palletHold As Boolean = (RadExtensions.NzInt(row, "PalletHold") = 1 AndAlso RadExtensions.NzInt(row, "HoldType") = 1)
            Dim sourcePalletHold As Boolean = (RadExtensions.NzInt(row, "SourcePalletHold") = 1 AndAlso RadExtensions.NzInt(row, "SourceHoldType") = 1)
            ' If(palletHold, True, sourcePalletHold) is the same as palletHold OrElse
            ' sourcePalletHold, so a hold on the source pallet alone is enough.
            If If(palletHold, True, sourcePalletHold) Then Return True
        Next
        Return False

    End Function

    ''' <summary>
    ''' Checks this object's pallet for a hold that also sets HoldWriteOff, either on the pallet
    ''' itself or on its source pallet.
    ''' </summary>
    Public Function IsOnHoldCanWriteOff(Optional holdType As PalletIndicatorType.HoldTypes = PalletIndicatorType.HoldTypes.Undefined) As Boolean
        Dim filterArgs As New FilterArguments
        filterArgs.Id = CInt(Me.ID)
        Return PalletOnHoldCanWriteOff(filterArgs, holdType)
    End Function

    Private Function PalletOnHoldCanWriteOff(filterArgs As FilterArguments, Optional holdType As PalletIndicatorType.HoldTypes = PalletIndicatorType.HoldTypes.Undefined) As Boolean
        Dim sqlSelect As String
        Dim sqlFrom As String
        Dim sqlWhere As String
        Dim sqlOrder As String
        Dim dataTable As DataTable


        ' Unlike PalletOnHold, no column name varies, so the text is fixed. HoldType repeats
        ' PalletHold, and the WriteOff and SourceWriteOff columns carry the HoldWriteOff flag for
        ' the pallet and its source.
        sqlSelect = "SELECT MAX(CAST(ISNULL(PalletIndicatorType.PalletHold, 0) AS int)) AS PalletHold, MAX(CAST(ISNULL(PalletIndicatorType.PalletHold, 0) AS int)) AS HoldType, Pallet.PalletId, " & _
                    "				MAX(CAST(ISNULL(SourcePalletIndicatorType.PalletHold, 0) AS int)) AS SourcePalletHold, MAX(CAST(ISNULL(SourcePalletIndicatorType.PalletHold, 0) AS int)) AS SourceHoldType, MAX(CAST(ISNULL(PalletIndicatorType.HoldWriteOff, 0) AS int)) AS WriteOff, MAX(CAST(ISNULL(SourcePalletIndicatorType.HoldWriteOff, 0) AS int)) AS SourceWriteOff " & _
                    "				FROM Pallet LEFT OUTER JOIN " & _
                    "				PalletToPalletIndicator ON Pallet.PalletId = PalletToPalletIndicator.PalletId LEFT OUTER JOIN " & _
                    "				PalletIndicator ON PalletIndicator.PalletIndicatorId = PalletToPalletIndicator.PalletIndicatorId LEFT OUTER JOIN " & _
                    "				PalletIndicatorType ON PalletIndicator.PalletIndicatorTypeId = PalletIndicatorType.PalletIndicatorTypeId LEFT OUTER JOIN " & _
                    "				Pallet AS SourcePallet ON Pallet.SourcePalletId = SourcePallet.PalletId LEFT OUTER JOIN " & _
                    "				PalletToPalletIndicator AS SourcePalletToPalletIndicator ON SourcePallet.PalletId = SourcePalletToPalletIndicator.PalletId LEFT OUTER JOIN " & _
                    "				PalletIndicator AS SourcePalletIndicator ON SourcePalletIndicator.PalletIndicatorId = SourcePalletToPalletIndicator.PalletIndicatorId LEFT OUTER JOIN " & _
                    "				PalletIndicatorType AS SourcePalletIndicatorType ON SourcePalletIndicator.PalletIndicatorTypeId = SourcePalletIndicatorType.PalletIndicatorTypeId"
        sqlFrom = ""
        sqlOrder = "GROUP BY Pallet.PalletId"
        sqlWhere = CreateWhereFromArrayList(filterArgs)

        Using cmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb,
                                                                          mDbTransaction,
                                                                          filterArgs,
                                                                          sqlSelect,
                                                                          sqlWhere,
                                                                          sqlFrom,
                                                                          sqlOrder)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        ' Only the first row is read; with the single Id filter from IsOnHoldCanWriteOff, grouping
        ' by PalletId leaves at most one row. No row, as when the id matches no pallet, returns
        ' False.
        If dataTable.Rows.Count > 0 Then
            ' All three flags must be 1 on one side; for example PalletHold 1 and WriteOff 0 on
            ' the pallet, with nothing on the source, returns False.
            Dim palletHold As Boolean = (RadExtensions.NzInt(dataTable.Rows(0), "PalletHold") = 1 AndAlso RadExtensions.NzInt(dataTable.Rows(0), "HoldType") = 1 AndAlso RadExtensions.NzInt(dataTable.Rows(0), "WriteOff") = 1)
            Dim sourcePalletHold As Boolean = (RadExtensions.NzInt(dataTable.Rows(0), "SourcePalletHold") = 1 AndAlso RadExtensions.NzInt(dataTable.Rows(0), "SourceHoldType") = 1 AndAlso RadExtensions.NzInt(dataTable.Rows(0), "SourceWriteOff") = 1)
            Return If(palletHold, True, sourcePalletHold)
        Else
            Return False
        End If
    End Function

End Class
