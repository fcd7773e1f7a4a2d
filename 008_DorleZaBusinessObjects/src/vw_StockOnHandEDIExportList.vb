' Reads stock-on-hand rows from the database view vw_StockOnHandEDIExportList into DataTables for
' an EDI export. A nested FilterArguments type collects per-column filter values, and a FieldNames
' type holds the view's column names. Each list method builds a SELECT over the view and appends
' the WHERE text that Torvovia.Core.Data.CreateWhereFromArrayList produces from the filter
' arguments. When the arguments are exactly this file's FilterArguments and ShowInwardsProduct is
' False, it also adds an InwardsProduct exclusion, then runs the command with the constructor's
' system arguments and transaction. The summary and export overloads then run a second query for
' pallet indicators of EDI-included types, add two columns per indicator type filled by
' PackrunCode and ProductId, and can drop rows whose indicator ids are not in a caller's list.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Wraps one database view for reading; the system arguments and transaction given to the
''' constructor are kept in private fields that only the constructor sets, so every query an
''' instance runs uses that same pair.
''' </summary>
<DataContract()>
Public Class vw_StockOnHandEDIExportList
    ''' <summary>
    ''' System arguments passed to every CreateCommand and ExecuteDataTable call and to the
    ''' PalletIndicatorType lookup in the list methods.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction handed to every command this class builds and to every ExecuteDataTable call, so
    ''' all reads of one instance go through the transaction it was created with.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' View name returned by TableName and used by every FilterArguments property as the table key
    ''' for its filter entry.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_StockOnHandEDIExportList"

    ''' <summary>
    ''' Maps a member's name to the view column it filters on, so a member named GradeId resolves to
    ''' FieldNames.GradeId. Each case returns the constant of the same name, which equals the member
    ''' name in every case but BrandId. Any other name, ShowInwardsProduct or the plural id-list
    ''' properties included, falls through to the exception below.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "PackrunCode"
                Return FieldNames.PackrunCode
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "SupplierModuleId"
                Return FieldNames.SupplierModuleId
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "GradeId"
                Return FieldNames.GradeId
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "ProductSizeId"
                Return FieldNames.ProductSizeId
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            ' The spelling changes here: the member is BrandId but the returned column name is
            ' "BrandID", matching the SELECT lists below.
            Case "BrandId"
                Return FieldNames.BrandId
            Case "BrandCode"
                Return FieldNames.BrandCode
            Case "PackTypeId"
                Return FieldNames.PackTypeId
            Case "PackTypeCode"
                Return FieldNames.PackTypeCode
            Case "HandlingUnitId"
                Return FieldNames.HandlingUnitId
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "PackedOnDate"
                Return FieldNames.PackedOnDate
            Case "BatchId"
                Return FieldNames.BatchId
            Case "BatchCode"
                Return FieldNames.BatchCode
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "ProduceCode"
                Return FieldNames.ProduceCode
            Case "ProductId"
                Return FieldNames.ProductId
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "Packs"
                Return FieldNames.Packs
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "InwardsProduct"
                Return FieldNames.InwardsProduct
            Case "PlantingId"
                Return FieldNames.PlantingId
            Case "ExternalProductCode"
                Return FieldNames.ExternalProductCode
            Case "IsBinPalletType"
                Return FieldNames.IsBinPalletType
            Case "Weight"
                Return FieldNames.Weight
            Case "FruitPerPack"
                Return FieldNames.FruitPerPack
            Case "PalletStatusId"
                Return FieldNames.PalletStatusId

            Case Else
                ' Reached for any name without a case above, such as TableName or FacilityIds; the
                ' message reports the unsupported name to the caller.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returns only the type name, "vw_StockOnHandEDIExportList", not any row or filter content.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME, so code holding an instance gets the view name without naming
    ''' the constant.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Zero-based positions of the 40 columns in the one-argument ListAsDataTable result, in the
    ''' same order as FieldNames.ToArray; for example BrandId is 14, the position of BrandID in that
    ''' SELECT. The four-argument overload returns a different set and order, with PlantingId at
    ''' position 7 instead of PlantingCode, and the summary returns grouped columns, so these values
    ''' do not index those tables.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        FacilityId = 0
        FacilityCode = 1
        PackrunCode = 2
        SupplierId = 3
        SupplierCode = 4
        SupplierModuleId = 5
        SupplierModuleCode = 6
        PlantingCode = 7
        VarietyId = 8
        VarietyCode = 9
        GradeId = 10
        GradeCode = 11
        ProductSizeId = 12
        ProductSizeCode = 13
        BrandId = 14
        BrandCode = 15
        PackTypeId = 16
        PackTypeCode = 17
        HandlingUnitId = 18
        HandlingUnitCode = 19
        PackrunId = 20
        PackedOnDate = 21
        BatchId = 22
        BatchCode = 23
        ProduceId = 24
        ProduceCode = 25
        ProductId = 26
        ProductCode = 27
        ProductDescription = 28
        Packs = 29
        HarvestDate = 30
        PalletNumber = 31
        SupplierDescription = 32
        InwardsProduct = 33
        PlantingId = 34
        ExternalProductCode = 35
        IsBinPalletType = 36
        Weight = 37
        FruitPerPack = 38
        PalletStatusId = 39
    End Enum

    ''' <summary>
    ''' Returns every column of the view for the rows passing the filter, one table row per view
    ''' row. Both the group and order texts stay empty, so there is no grouping or sorting.
    ''' filterArgs must not be Nothing, because its type is read before the query runs.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim groupByCode As String = String.Empty
        Dim orderByCode As String = String.Empty
        ' The column order here is the order ListAsDataTableColumnIndex, FieldNames.ToArray and
        ' FieldNames.OpenRecordSelect follow, so adding, removing or moving a column means
        ' changing all of them together.
        Dim sql As String = "SELECT  dbo.vw_StockOnHandEDIExportList.FacilityId, dbo.vw_StockOnHandEDIExportList.FacilityCode, dbo.vw_StockOnHandEDIExportList.PackrunCode, " _
                                   & "dbo.vw_StockOnHandEDIExportList.SupplierId, dbo.vw_StockOnHandEDIExportList.SupplierCode, dbo.vw_StockOnHandEDIExportList.SupplierModuleId, " _
                                   & "dbo.vw_StockOnHandEDIExportList.SupplierModuleCode, dbo.vw_StockOnHandEDIExportList.PlantingCode, dbo.vw_StockOnHandEDIExportList.VarietyId, " _
                                   & "dbo.vw_StockOnHandEDIExportList.VarietyCode, dbo.vw_StockOnHandEDIExportList.GradeId, dbo.vw_StockOnHandEDIExportList.GradeCode, " _
                                   & "dbo.vw_StockOnHandEDIExportList.ProductSizeId, dbo.vw_StockOnHandEDIExportList.ProductSizeCode, dbo.vw_StockOnHandEDIExportList.BrandID, " _
                                   & "dbo.vw_StockOnHandEDIExportList.BrandCode, dbo.vw_StockOnHandEDIExportList.PackTypeId, dbo.vw_StockOnHandEDIExportList.PackTypeCode, " _
                                   & "dbo.vw_StockOnHandEDIExportList.HandlingUnitId, dbo.vw_StockOnHandEDIExportList.HandlingUnitCode, dbo.vw_StockOnHandEDIExportList.PackrunId, " _
                                   & "dbo.vw_StockOnHandEDIExportList.PackedOnDate, dbo.vw_StockOnHandEDIExportList.BatchId, dbo.vw_StockOnHandEDIExportList.BatchCode, " _
                                   & "dbo.vw_StockOnHandEDIExportList.ProduceId, dbo.vw_StockOnHandEDIExportList.ProduceCode, dbo.vw_StockOnHandEDIExportList.ProductId, " _
                                   & "dbo.vw_StockOnHandEDIExportList.ProductCode, dbo.vw_StockOnHandEDIExportList.ProductDescription, dbo.vw_StockOnHandEDIExportList.Packs, " _
                                   & "dbo.vw_StockOnHandEDIExportList.HarvestDate, dbo.vw_StockOnHandEDIExportList.PalletNumber, dbo.vw_StockOnHandEDIExportList.SupplierDescription, " _
                                   & "dbo.vw_StockOnHandEDIExportList.InwardsProduct, dbo.vw_StockOnHandEDIExportList.PlantingId, dbo.vw_StockOnHandEDIExportList.ExternalProductCode, " _
                                   & "dbo.vw_StockOnHandEDIExportList.IsBinPalletType, dbo.vw_StockOnHandEDIExportList.Weight, dbo.vw_StockOnHandEDIExportList.FruitPerPack, " _
                                   & "dbo.vw_StockOnHandEDIExportList.PalletStatusId " _
                                   & "FROM dbo.vw_StockOnHandEDIExportList"

        ' WHERE text built from the filters set on filterArgs; the inward product condition below
        ' is appended to it with a leading AND.
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The test is exact type equality, so a subclass of FilterArguments, or any other
        ' IFilterArguments, never gets the inward product clause and is not restricted by
        ' ShowInwardsProduct.
        If filterArgs.GetType = GetType(vw_StockOnHandEDIExportList.FilterArguments) Then
            Dim fa As New vw_StockOnHandEDIExportList.FilterArguments
            ' ShowInwardsProduct is a plain Boolean that starts False, so unless a caller sets it
            ' to True only rows with InwardsProduct = 0 come back.
            If Not CType(filterArgs, vw_StockOnHandEDIExportList.FilterArguments).ShowInwardsProduct Then sqlWhere += " AND dbo.vw_StockOnHandEDIExportList.InwardsProduct = CAST (0 AS BIT)"
        End If

        Try
            Dim dt As DataTable
            ' The command lives in a Using block so it is disposed as soon as the table is filled;
            ' the DataTable itself outlives the block and is returned.
            Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, sqlWhere, groupByCode, orderByCode)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Any failure from building or running the query reaches the caller as a plain
            ' System.Exception holding only the original message, whatever the original exception
            ' type was.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores the system arguments and transaction used by every query from this instance; neither
    ''' is checked here.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns stock grouped by product and packing attributes with Packs summed per group, then
    ''' appends pallet indicator columns and can filter rows by indicator id. sendBinsAsKgs switches
    ''' bin pallet groups to summed Weight. palIndFilterList must not be Nothing, since its Count is
    ''' read; when it is empty no rows are dropped.
    ''' </summary>
    Public Function ListSummaryAsDataTable(filterArgs As IFilterArguments, sendBinsAsKgs As Boolean, palIndFilterList As List(Of Integer)) As DataTable
        Dim groupByCode As String = String.Empty
        Dim orderByCode As String = String.Empty

        ' Default aggregate: the sum of Packs in each group, returned under the column name Packs.
        Dim packs As String = ", SUM(dbo.vw_StockOnHandEDIExportList.Packs) AS Packs"
        ' With bins sent as kilograms, a group whose IsBinPalletType is 1 reports SUM(Weight) in
        ' the Packs column instead. Example: two bin rows weighing 400 and 350 and one carton row
        ' of 60 packs, otherwise equal, become two rows, one with Packs 750 and one with Packs 60,
        ' because bin and non-bin rows fall in different groups.
        If sendBinsAsKgs Then packs = ", CASE IsBinPalletType WHEN 1 THEN SUM(Weight) ELSE SUM(Packs) END AS Packs"

        ' Codes and the product description are selected, plus ProductId and InwardsProduct; the
        ' other id columns are left out, so view rows that differ only in an omitted column are
        ' merged. ProductId is kept because the indicator step below matches rows on PackrunCode
        ' and ProductId.
        Dim sql As String = "SELECT dbo.vw_StockOnHandEDIExportList.FacilityCode, dbo.vw_StockOnHandEDIExportList.PackrunCode, dbo.vw_StockOnHandEDIExportList.SupplierCode," _
                            & " dbo.vw_StockOnHandEDIExportList.SupplierModuleCode, dbo.vw_StockOnHandEDIExportList.PlantingCode, dbo.vw_StockOnHandEDIExportList.VarietyCode," _
                            & " dbo.vw_StockOnHandEDIExportList.GradeCode, dbo.vw_StockOnHandEDIExportList.ProductSizeCode, dbo.vw_StockOnHandEDIExportList.BrandCode," _
                            & " dbo.vw_StockOnHandEDIExportList.PackTypeCode, dbo.vw_StockOnHandEDIExportList.HandlingUnitCode, dbo.vw_StockOnHandEDIExportList.PackedOnDate," _
                            & " dbo.vw_StockOnHandEDIExportList.BatchCode, dbo.vw_StockOnHandEDIExportList.ProduceCode, dbo.vw_StockOnHandEDIExportList.ProductId," _
                            & " dbo.vw_StockOnHandEDIExportList.ProductCode, dbo.vw_StockOnHandEDIExportList.ProductDescription" & packs _
                            & ", dbo.vw_StockOnHandEDIExportList.InwardsProduct FROM dbo.vw_StockOnHandEDIExportList"

        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Every non-aggregated column in the SELECT appears here, as SQL requires. IsBinPalletType
        ' is grouped too, though not selected, because the CASE in the Packs expression tests it;
        ' this also splits bin and non-bin rows into separate result rows that look alike apart
        ' from Packs.
        groupByCode = "Group By FacilityCode, PackrunCode, SupplierCode, SupplierModuleCode, PlantingCode, VarietyCode, GradeCode, ProductSizeCode, BrandCode," _
                            & " PackTypeCode, HandlingUnitCode, PackedOnDate, BatchCode, ProduceCode, ProductId, ProductCode, ProductDescription, InwardsProduct, IsBinPalletType"


        ' Same exact-type test as in ListAsDataTable: only this file's FilterArguments can add the
        ' inward product exclusion.
        If filterArgs.GetType = GetType(vw_StockOnHandEDIExportList.FilterArguments) Then
            Dim fa As New vw_StockOnHandEDIExportList.FilterArguments
            If Not CType(filterArgs, vw_StockOnHandEDIExportList.FilterArguments).ShowInwardsProduct Then sqlWhere += " AND dbo.vw_StockOnHandEDIExportList.InwardsProduct = CAST (0 AS BIT)"
        End If

        Try
            Dim dt As DataTable
            ' Fills dt with the grouped rows; the indicator columns are added to this same table
            ' afterwards, so the caller receives a single table.
            Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, sqlWhere, orderByCode, groupByCode)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using

            ' Loads the pallet indicator types flagged for EDI; this list is read only by the row
            ' filter at the end, to know which "<type code>Id" columns to test.
            Dim palIndTyList As New PalletIndicatorType(mSysArgs)
            Dim palInTyListForEdi As List(Of PalletIndicatorType) = palIndTyList.ListAsPalletIndicatorTypesByIncludeInEDI
            Dim packList As New List(Of String)
            ' Collects the packrun codes present in the result so the indicator query can be
            ' limited to them; a code is added once per grouped row, so the IN list may repeat
            ' codes, which SQL IN tolerates.
            For Each dr As DataRow In dt.Rows
                ' Rows whose packrun code is "N/A" are left out of the IN list, so no indicator
                ' row comes back for them and they keep empty indicator columns.
                If dr.NzStr("PackrunCode") <> "N/A" Then
                    packList.Add(dr.NzStr("PackrunCode"))
                End If
            Next

            ' Lists each combination of packrun code, product, indicator and indicator type found
            ' on pallets through their packs, once per combination because of the GROUP BY.
            ' IncludeInEDISOH is grouped though not selected, because SQL lets a HAVING condition
            ' test a non-aggregated column only when it is grouped.
            Dim packNumTemp As String = "SELECT Packrun.PackrunCode, PackJob.ProductID, PalletIndicator.PalletIndicatorId, PalletIndicatorType.PalletIndicatorTypeId, " _
                                        & "PalletIndicator.PalletIndicatorCode, PalletIndicatorType.PalletIndicatorTypeCode " _
                                        & "FROM Pallet INNER JOIN " _
                                        & "Pack INNER JOIN " _
                                        & "Packrun INNER JOIN " _
                                        & "PackJob ON Packrun.PackrunId = PackJob.PackrunID ON Pack.PackJobID = PackJob.PackJobID AND " _
                                        & "Pack.PackJobID = PackJob.PackJobID ON Pallet.PalletId = Pack.PalletID AND " _
                                        & "Pallet.PalletId = Pack.PalletID INNER JOIN " _
                                        & "PalletToPalletIndicator INNER JOIN " _
                                        & "PalletIndicatorType INNER JOIN " _
                                        & "PalletIndicator ON PalletIndicatorType.PalletIndicatorTypeId = PalletIndicator.PalletIndicatorTypeId ON " _
                                        & "PalletToPalletIndicator.PalletIndicatorId = PalletIndicator.PalletIndicatorId ON " _
                                        & "Pallet.PalletId = PalletToPalletIndicator.PalletId " _
                                        & "GROUP BY Packrun.PackrunCode, PackJob.ProductID, PalletIndicator.PalletIndicatorId, PalletIndicatorType.PalletIndicatorTypeId, " _
                                        & "PalletIndicator.PalletIndicatorCode, PalletIndicatorType.PalletIndicatorTypeCode, PalletIndicatorType.IncludeInEDISOH "

            ' The condition starts with HAVING rather than WHERE and is passed in the position the
            ' filter text takes in the first command. It keeps only EDI-included indicator types
            ' and the packrun codes collected above. Example: codes P1 and O'K become IN ('P1',
            ' 'O''K').
            Dim packsWhere As String = String.Format(" HAVING PalletIndicatorType.IncludeInEDISOH = 1 AND PackrunCode in ('{0}')", GetDelimmetedString(packList, "', '"))

            Dim newDt As New DataTable
            ' Runs the indicator query with the same system arguments, transaction and filterArgs,
            ' and with empty group and order texts since the grouping is already in the SQL.
            Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, packNumTemp, packsWhere, "", "")
                newDt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using


            ' Type codes that already have columns, so each type gets its pair of columns once
            ' even though many indicator rows share it.
            Dim colNames As New List(Of String)
            For Each r As DataRow In newDt.Rows
                ' On the first row of a type, two columns are added to the result: "_" plus the
                ' type code, holding the indicator code as text, and the type code plus "Id",
                ' holding the indicator id as Int32. Example: type code COL adds _COL and COLId.
                ' Result rows that no indicator matches keep DBNull in both.
                If Not colNames.Contains(r.NzStr("PalletIndicatorTypeCode")) Then
                    dt.Columns.Add(New DataColumn("_" & r.NzStr("PalletIndicatorTypeCode"), GetType(System.String)))
                    dt.Columns.Add(New DataColumn(r.NzStr("PalletIndicatorTypeCode") & "Id", GetType(System.Int32)))
                    colNames.Add(r.NzStr("PalletIndicatorTypeCode"))
                End If

                ' Copies the indicator onto every result row with the same packrun code and
                ' product id; each indicator row scans the whole result table, so the work grows
                ' as result rows times indicator rows.
                For Each lne As DataRow In dt.Rows
                    If lne.NzStr("PackrunCode") = r.NzStr("PackrunCode") AndAlso lne.NzInt("ProductId") = r.NzInt("ProductID") Then
                        ' If one row matches several indicators of the same type, each later one
                        ' overwrites the earlier values, so a row ends with the last indicator
                        ' read for each type.
                        lne("_" & r.NzStr("PalletIndicatorTypeCode")) = r.NzStr("PalletIndicatorCode")
                        lne(r.NzStr("PalletIndicatorTypeCode") & "Id") = r.NzStr("PalletIndicatorId")
                    End If
                Next

            Next

            ' An empty filter list skips this step and keeps every row.
            If palIndFilterList.Count > 0 Then
                Dim i As Integer
                ' Walks backwards because RemoveAt shifts later rows down; starting from the end
                ' keeps the indexes still to be visited pointing at the right rows.
                For i = dt.Rows.Count - 1 To 0 Step -1
                    Dim palIndsList As New List(Of Integer)
                    ' For each EDI-included type, reads the row's "<type code>Id" value and
                    ' records it if the caller listed it. A row survives when at least one of its
                    ' indicator ids is in the list. Example: with the list {12}, a row with COLId
                    ' 12 stays, and a row whose only id is 7 is removed.
                    For Each t As PalletIndicatorType In palInTyListForEdi
                        If palIndFilterList.Contains(dt.Rows(i).NzInt(t.PalletIndicatorTypeCode & "Id")) AndAlso Not palIndsList.Contains(dt.Rows(i).NzInt(t.PalletIndicatorTypeCode & "Id")) Then
                            palIndsList.Add(dt.Rows(i).NzInt(t.PalletIndicatorTypeCode & "Id"))
                        End If
                    Next
                    ' palIndsList only avoids recording the same id twice; this test just asks
                    ' whether any listed id was found.
                    If palIndsList.Count < 1 Then
                        dt.Rows.RemoveAt(i)
                    End If
                Next
            End If

            ' The returned table has the grouped columns followed by two columns per indicator
            ' type found, in the order the types first appear in the indicator result.
            Return dt
        Catch ex As Exception
            ' As in the other list methods, the failure reaches the caller as a plain Exception
            ' with only the original message.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Export overload that returns ungrouped rows with a reduced column set. It can substitute the
    ''' external product code, and weight for packs on bin pallets, then adds the same pallet
    ''' indicator columns and id filter as ListSummaryAsDataTable. The indicator text columns here
    ''' are named by the bare type code, without the "_" prefix.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments, useExternalProductCode As Boolean, sendBinsAsKgs As Boolean, palIndFilterList As List(Of Integer)) As DataTable
        Dim groupByCode As String = String.Empty
        Dim orderByCode As String = String.Empty

        Dim prodCode As String = ", dbo.vw_StockOnHandEDIExportList.ProductCode"
        Dim packs As String = ", dbo.vw_StockOnHandEDIExportList.Packs"
        ' With external codes on, ProductCode becomes ExternalProductCode unless that equals the
        ' empty literal, in which case the internal code is used. The alias keeps the column name
        ' ProductCode for readers of the table. Under standard SQL null comparison, a NULL
        ' ExternalProductCode fails the test and yields NULL.
        If useExternalProductCode Then prodCode = ", CASE WHEN dbo.vw_StockOnHandEDIExportList.ExternalProductCode = '' THEN dbo.vw_StockOnHandEDIExportList.ProductCode ELSE dbo.vw_StockOnHandEDIExportList.ExternalProductCode END AS ProductCode"
        ' Row-level form of the summary's switch: a bin pallet row reports its Weight in the Packs
        ' column, any other row its Packs.
        If sendBinsAsKgs Then packs = ", CASE IsBinPalletType WHEN 1 THEN Weight ELSE Packs END AS Packs"

        ' Column order differs from the one-argument overload: PlantingId follows
        ' SupplierModuleCode, and ExternalProductCode, IsBinPalletType, Weight and PalletStatusId
        ' are not returned as columns of their own. ListAsDataTableColumnIndex does not describe
        ' this table.
        Dim sql As String = "SELECT  dbo.vw_StockOnHandEDIExportList.FacilityId, dbo.vw_StockOnHandEDIExportList.FacilityCode, dbo.vw_StockOnHandEDIExportList.PackrunCode, " _
                                   & "dbo.vw_StockOnHandEDIExportList.SupplierId, dbo.vw_StockOnHandEDIExportList.SupplierCode, dbo.vw_StockOnHandEDIExportList.SupplierModuleId, " _
                                   & "dbo.vw_StockOnHandEDIExportList.SupplierModuleCode, dbo.vw_StockOnHandEDIExportList.PlantingId, dbo.vw_StockOnHandEDIExportList.PlantingCode, dbo.vw_StockOnHandEDIExportList.VarietyId, " _
                                   & "dbo.vw_StockOnHandEDIExportList.VarietyCode, dbo.vw_StockOnHandEDIExportList.GradeId, dbo.vw_StockOnHandEDIExportList.GradeCode, " _
                                   & "dbo.vw_StockOnHandEDIExportList.ProductSizeId, dbo.vw_StockOnHandEDIExportList.ProductSizeCode, dbo.vw_StockOnHandEDIExportList.BrandID, " _
                                   & "dbo.vw_StockOnHandEDIExportList.BrandCode, dbo.vw_StockOnHandEDIExportList.PackTypeId, dbo.vw_StockOnHandEDIExportList.PackTypeCode, " _
                                   & "dbo.vw_StockOnHandEDIExportList.HandlingUnitId, dbo.vw_StockOnHandEDIExportList.HandlingUnitCode, dbo.vw_StockOnHandEDIExportList.PackrunId, " _
                                   & "dbo.vw_StockOnHandEDIExportList.PackedOnDate, dbo.vw_StockOnHandEDIExportList.BatchId, dbo.vw_StockOnHandEDIExportList.BatchCode, " _
                                   & "dbo.vw_StockOnHandEDIExportList.ProduceId, dbo.vw_StockOnHandEDIExportList.ProduceCode, dbo.vw_StockOnHandEDIExportList.ProductId" & prodCode _
                                   & ", dbo.vw_StockOnHandEDIExportList.ProductDescription" & packs & ", " _
                                   & "dbo.vw_StockOnHandEDIExportList.HarvestDate, dbo.vw_StockOnHandEDIExportList.PalletNumber, dbo.vw_StockOnHandEDIExportList.SupplierDescription, " _
                                   & "dbo.vw_StockOnHandEDIExportList.InwardsProduct, dbo.vw_StockOnHandEDIExportList.FruitPerPack " _
                                   & "FROM dbo.vw_StockOnHandEDIExportList"

        ' WHERE text from filterArgs; for this file's FilterArguments with ShowInwardsProduct
        ' False, the check below appends the InwardsProduct = 0 condition.
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        If filterArgs.GetType = GetType(vw_StockOnHandEDIExportList.FilterArguments) Then
            Dim fa As New vw_StockOnHandEDIExportList.FilterArguments
            If Not CType(filterArgs, vw_StockOnHandEDIExportList.FilterArguments).ShowInwardsProduct Then sqlWhere += " AND dbo.vw_StockOnHandEDIExportList.InwardsProduct = CAST (0 AS BIT)"
        End If

        Try

            Dim dt As DataTable
            ' No grouping or ordering: both texts stay empty, so rows come back in whatever order
            ' the database returns them.
            Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, sqlWhere, groupByCode, orderByCode)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using

            ' Same EDI indicator type list as in the summary; read only by the id filter at the
            ' end.
            Dim palIndTyList As New PalletIndicatorType(mSysArgs)
            Dim palInTyListForEdi As List(Of PalletIndicatorType) = palIndTyList.ListAsPalletIndicatorTypesByIncludeInEDI
            Dim packList As New List(Of String)
            ' PackrunCode comes straight from the view here, one entry per row, so the IN list may
            ' repeat codes; "N/A" rows are skipped and never receive indicator values.
            For Each dr As DataRow In dt.Rows
                If dr.NzStr("PackrunCode") <> "N/A" Then
                    packList.Add(dr.NzStr("PackrunCode"))
                End If
            Next

            ' Identical to the summary's indicator query; both methods read the same result
            ' columns by name: PackrunCode, ProductID, PalletIndicatorTypeCode,
            ' PalletIndicatorCode and PalletIndicatorId.
            Dim packNumTemp As String = "SELECT Packrun.PackrunCode, PackJob.ProductID, PalletIndicator.PalletIndicatorId, PalletIndicatorType.PalletIndicatorTypeId, " _
                                        & "PalletIndicator.PalletIndicatorCode, PalletIndicatorType.PalletIndicatorTypeCode " _
                                        & "FROM Pallet INNER JOIN " _
                                        & "Pack INNER JOIN " _
                                        & "Packrun INNER JOIN " _
                                        & "PackJob ON Packrun.PackrunId = PackJob.PackrunID ON Pack.PackJobID = PackJob.PackJobID AND " _
                                        & "Pack.PackJobID = PackJob.PackJobID ON Pallet.PalletId = Pack.PalletID AND " _
                                        & "Pallet.PalletId = Pack.PalletID INNER JOIN " _
                                        & "PalletToPalletIndicator INNER JOIN " _
                                        & "PalletIndicatorType INNER JOIN " _
                                        & "PalletIndicator ON PalletIndicatorType.PalletIndicatorTypeId = PalletIndicator.PalletIndicatorTypeId ON " _
                                        & "PalletToPalletIndicator.PalletIndicatorId = PalletIndicator.PalletIndicatorId ON " _
                                        & "Pallet.PalletId = PalletToPalletIndicator.PalletId " _
                                        & "GROUP BY Packrun.PackrunCode, PackJob.ProductID, PalletIndicator.PalletIndicatorId, PalletIndicatorType.PalletIndicatorTypeId, " _
                                        & "PalletIndicator.PalletIndicatorCode, PalletIndicatorType.PalletIndicatorTypeCode, PalletIndicatorType.IncludeInEDISOH "

            ' Keeps only EDI-included types and the collected packrun codes, with any quote in a
            ' code doubled by GetDelimmetedString.
            Dim packsWhere As String = String.Format(" HAVING PalletIndicatorType.IncludeInEDISOH = 1 AND PackrunCode in ('{0}')", GetDelimmetedString(packList, "', '"))

            Dim newDt As New DataTable
            Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, packNumTemp, packsWhere, "", "")
                newDt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using
            ' Tracks type codes already given columns, as in the summary, so each pair is added
            ' once.
            Dim colNames As New List(Of String)
            For Each r As DataRow In newDt.Rows
                If Not colNames.Contains(r.NzStr("PalletIndicatorTypeCode")) Then
                    ' The text column is named by the bare type code, so type code COL yields
                    ' columns COL and COLId. The row filter below reads only the Id column, whose
                    ' name is the same in both methods.
                    dt.Columns.Add(New DataColumn(r.NzStr("PalletIndicatorTypeCode"), GetType(System.String)))
                    dt.Columns.Add(New DataColumn(r.NzStr("PalletIndicatorTypeCode") & "Id", GetType(System.Int32)))
                    colNames.Add(r.NzStr("PalletIndicatorTypeCode"))
                End If

                For Each lne As DataRow In dt.Rows
                    ' Since this table is ungrouped, every view row for that packrun and product
                    ' receives the same indicator, and the last indicator read of a given type is
                    ' the one that stays.
                    If lne.NzStr("PackrunCode") = r.NzStr("PackrunCode") AndAlso lne.NzInt("ProductId") = r.NzInt("ProductID") Then
                        lne(r.NzStr("PalletIndicatorTypeCode")) = r.NzStr("PalletIndicatorCode")
                        lne(r.NzStr("PalletIndicatorTypeCode") & "Id") = r.NzStr("PalletIndicatorId")
                    End If
                Next

            Next

            ' Same id filter as in the summary: an empty list keeps all rows; otherwise a row
            ' stays only if one of its EDI indicator type Id columns holds a listed id.
            If palIndFilterList.Count > 0 Then
                Dim i As Integer
                ' The backward loop keeps the remaining indexes valid while rows are removed.
                For i = dt.Rows.Count - 1 To 0 Step -1
                    Dim palIndsList As New List(Of Integer)
                    For Each t As PalletIndicatorType In palInTyListForEdi
                        If palIndFilterList.Contains(dt.Rows(i).NzInt(t.PalletIndicatorTypeCode & "Id")) AndAlso Not palIndsList.Contains(dt.Rows(i).NzInt(t.PalletIndicatorTypeCode & "Id")) Then
                            palIndsList.Add(dt.Rows(i).NzInt(t.PalletIndicatorTypeCode & "Id"))
                        End If
                    Next
                    If palIndsList.Count < 1 Then
                        dt.Rows.RemoveAt(i)
                    End If
                Next
            End If

            ' The table holds the selected view columns followed by the indicator pairs, in the
            ' order the types first appear in the indicator result.
            Return dt
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Joins the strings with the delimiter between items and none before the first or after the
    ''' last, doubling each single quote the way a quote is written inside a SQL string literal.
    ''' Example: {"A", "B'C"} with "', '" gives A', 'B''C, and the caller's surrounding quotes turn
    ''' that into 'A', 'B''C'.
    ''' </summary>
    Private Function GetDelimmetedString(strList As List(Of String), delimiter As String) As String
        Dim stringBuilder As New StringBuilder
        For Each word As String In strList
            If stringBuilder.Length > 0 Then stringBuilder.Append(delimiter)
            ' Replace is the Visual Basic string function here; it returns the word with every '
            ' turned into ''.
            stringBuilder.Append(Replace(word, "'", "''"))
        Next
        Return stringBuilder.ToString
    End Function

    ''' <summary>
    ''' Object used to define arguments that will be used to filter 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Not stored through SetFilter like the properties below; the list methods read it
        ''' directly by casting, and while it is False, which is its initial value, they exclude
        ''' inward product rows.
        ''' </summary>
        Public Property ShowInwardsProduct As Boolean


        ''' <summary>
        ''' SuppressMessage only silences a code analysis rule and DisplayName only sets the name
        ''' seen through System.ComponentModel; neither changes how the filter value is stored or
        ''' read.
        ''' </summary>
        <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_StockOnHandEDIExportList", "FacilityId")>
        Property [FacilityId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Each getter asks the base class for the value stored under this view's name and
                ' field, with a default for when none is set: 0 for numbers, "" for text, False
                ' for flags and #12:00:00 AM# for dates. The arithOperator argument plays no part
                ' in the getter.
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                ' The setter hands the value, its DbType and the operator to SetFilter; the
                ' operator defaults to "=", and a caller can pass another, for example
                ' FacilityId(">") = 3.
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.FacilityId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form: sends a list of ids for the same FacilityId column to SetFilter,
        ''' with the property name given twice; having no getter, a list filter cannot be read back
        ''' through this property.
        ''' </summary>
        WriteOnly Property [FacilityIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.FacilityId, Global.System.Data.DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Text filters default to "" when unset and pass DbType.String along with the operator.
        ''' </summary>
        Property [FacilityCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.FacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.FacilityCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [PackrunCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackrunCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackrunCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [SupplierId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [SupplierIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierId, Global.System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Property [SupplierCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [SupplierModuleId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierModuleId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierModuleId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [SupplierModuleIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierModuleId, Global.System.Data.DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        Property [SupplierModuleCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierModuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierModuleCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [PlantingCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PlantingCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [VarietyId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.VarietyId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [VarietyIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.VarietyId, Global.System.Data.DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Property [VarietyCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.VarietyCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [GradeId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.GradeId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [GradeIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.GradeId, Global.System.Data.DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Property [GradeCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.GradeCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [ProductSizeId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductSizeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductSizeId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [ProductSizeIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductSizeId, Global.System.Data.DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Property [ProductSizeCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductSizeCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [BrandId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.BrandId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.BrandId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [BrandIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.BrandId, Global.System.Data.DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        Property [BrandCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.BrandCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.BrandCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [PackTypeId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackTypeId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [PackTypeIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackTypeId, Global.System.Data.DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        Property [PackTypeCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackTypeCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [HandlingUnitId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.HandlingUnitId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [HandlingUnitIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.HandlingUnitId, Global.System.Data.DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Property [HandlingUnitCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.HandlingUnitCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [PackrunId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackrunId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [PackrunIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackrunId, Global.System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Date filter; the default #12:00:00 AM# is midnight on 1 January of year 1, the same
        ''' value as Date.MinValue.
        ''' </summary>
        Property [PackedOnDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackedOnDate, #12:00:00 AM#)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackedOnDate, Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on PackedOnDate through the base class's SetDateRange instead of a
        ''' single value with an operator.
        ''' </summary>
        Sub PackedOnDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        Property [BatchId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.BatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.BatchId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [BatchIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.BatchId, Global.System.Data.DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        Property [BatchCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.BatchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.BatchCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [ProduceId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProduceId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [ProduceIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProduceId, Global.System.Data.DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Property [ProduceCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProduceCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProduceCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [ProductId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [ProductIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductId, Global.System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Property [ProductCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [ProductDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ProductDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [Packs](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.Packs, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.Packs, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property [HarvestDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.HarvestDate, #12:00:00 AM#)
            End Get
            Set(ByVal value As Date)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.HarvestDate, Global.System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range form as PackedOnDateRangeSet, applied to HarvestDate.
        ''' </summary>
        Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Property [PalletNumber](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PalletNumber, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [SupplierDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.SupplierDescription, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Separate from ShowInwardsProduct: this property goes through SetFilter with the other
        ''' column filters, while ShowInwardsProduct is read directly by the list methods.
        ''' </summary>
        Property [InwardsProduct](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.InwardsProduct, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.InwardsProduct, Global.System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Property [PlantingId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PlantingId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PlantingId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        WriteOnly Property [PlantingIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PlantingId, Global.System.Data.DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        Property [ExternalProductCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ExternalProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.ExternalProductCode, Global.System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Property [IsBinPalletType](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.IsBinPalletType, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.IsBinPalletType, Global.System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Weight is the only Decimal filter; its default is 0 and it passes DbType.Decimal.
        ''' </summary>
        Property [Weight](Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.Weight, Global.System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Property [FruitPerPack](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.FruitPerPack, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Property [PalletStatusId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PalletStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PalletStatusId, Global.System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like the other plural properties, this targets the same column as its singular property,
        ''' here PalletStatusId.
        ''' </summary>
        WriteOnly Property [PalletStatusIds](Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandEDIExportList.TABLE_NAME, vw_StockOnHandEDIExportList.FieldNames.PalletStatusId, Global.System.Data.DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Public class that holds field name constants used to address database fields.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames
        ''' <summary>
        ''' Column names as they appear in the view; GetPropertysFieldName, every FilterArguments
        ''' property and ToArray read these constants, so renaming a view column means changing its
        ''' constant here.
        ''' </summary>
        Public Const FacilityId As String = "FacilityId"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const GradeId As String = "GradeId"
        Public Const GradeCode As String = "GradeCode"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        ''' <summary>
        ''' Spelled BrandID to match the view column as written in the SELECT lists; the constant
        ''' name BrandId differs only in case.
        ''' </summary>
        Public Const BrandId As String = "BrandID"
        Public Const BrandCode As String = "BrandCode"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const PackrunId As String = "PackrunId"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const BatchId As String = "BatchId"
        Public Const BatchCode As String = "BatchCode"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const Packs As String = "Packs"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const InwardsProduct As String = "InwardsProduct"
        Public Const PlantingId As String = "PlantingId"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const IsBinPalletType As String = "IsBinPalletType"
        Public Const Weight As String = "Weight"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const PalletStatusId As String = "PalletStatusId"

        ''' <summary>
        ''' Returns an array of FieldNames.
        ''' </summary>
        ''' <returns>Returns and array of all the FieldNames constants.</returns>
        ''' <remarks></remarks>
        Public Shared Function ToArray() As String()
            ' Returns the 40 constants in ListAsDataTableColumnIndex order, so element 11 is
            ' "GradeCode", matching ListAsDataTableColumnIndex.GradeCode = 11; a new array is
            ' built on each call.
            Return {FacilityId,
                    FacilityCode,
                    PackrunCode,
                    SupplierId,
                    SupplierCode,
                    SupplierModuleId,
                    SupplierModuleCode,
                    PlantingCode,
                    VarietyId,
                    VarietyCode,
                    GradeId,
                    GradeCode,
                    ProductSizeId,
                    ProductSizeCode,
                    BrandId,
                    BrandCode,
                    PackTypeId,
                    PackTypeCode,
                    HandlingUnitId,
                    HandlingUnitCode,
                    PackrunId,
                    PackedOnDate,
                    BatchId,
                    BatchCode,
                    ProduceId,
                    ProduceCode,
                    ProductId,
                    ProductCode,
                    ProductDescription,
                    Packs,
                    HarvestDate,
                    PalletNumber,
                    SupplierDescription,
                    InwardsProduct,
                    PlantingId,
                    ExternalProductCode,
                    IsBinPalletType,
                    Weight,
                    FruitPerPack,
                    PalletStatusId}
        End Function

        ''' <summary>
        ''' Unqualified SELECT of all 40 columns in the same order as the one-argument
        ''' ListAsDataTable, with no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  FacilityId, FacilityCode, PackrunCode, SupplierId, SupplierCode, SupplierModuleId, SupplierModuleCode, PlantingCode, " _
                                                & "VarietyId, VarietyCode, GradeId, GradeCode, ProductSizeId, ProductSizeCode, BrandID, BrandCode, PackTypeId, PackTypeCode, " _
                                                & "HandlingUnitId, HandlingUnitCode, PackrunId, PackedOnDate, BatchId, BatchCode, ProduceId, ProduceCode, ProductId, ProductCode, " _
                                                & "ProductDescription, Packs, HarvestDate, PalletNumber, SupplierDescription, InwardsProduct, PlantingId, ExternalProductCode, " _
                                                & "IsBinPalletType, Weight, FruitPerPack, PalletStatusId " _
                                                & "FROM dbo.vw_StockOnHandEDIExportList"
    End Class


End Class
