' Reads pallet pack rows from the vw_PalletPacks view, or from vw_PalletWriteOffPacks for
' written-off pallets, into DataTables, and reshapes them into grouped lines with a quantity for a
' pallet enquiry grid. The system arguments and transaction given to the constructor are shared by
' every query method, which all follow the same path: filter arguments become a where clause
' through the Data helpers, and that clause plus fixed SELECT text go to a command that fills a
' DataTable. GetPalletLinesDataSource sits on top of ListAsDataTable or GetWriteOffPacksData. It
' looks up inwards receipt packs row by row to stamp a receipt number on each row, then collapses
' rows into groups. The nested FilterArguments class records filters against TABLE_NAME and the
' FieldNames constants, and GetPropertysFieldName maps property names to those same column names.
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Reflection

<DataContract()>
Public Class vw_PalletPacks
	''' <summary>
	''' Both fields are set only by the constructor and passed to every Data call, so every query
	''' from one instance uses the same system arguments and the same transaction object.
	''' </summary>
	Private mSysArgs As ISystemArguments
	Private mdbTransaction As DbTransaction

	''' <summary>
	''' This constant is the key under which FilterArguments stores its filters, and it is the text
	''' that GetWriteOffPacksData replaces in the where clause, so renaming it changes both
	''' behaviours at once.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_PalletPacks"

	''' <summary>
	''' Maps a property name to its view column name for filter expressions. Most names pass through
	''' unchanged, but PackId, PalletId and ReportingUnitId become PackID, PalletID and
	''' ReportingUnitID, matching FieldNames. For example, a MemberInfo named "ReportingUnitId"
	''' returns "ReportingUnitID". Any new column needs a case here as well as in FieldNames.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Select Case m.Name
			Case "PackId" : Return "PackID"
			Case "PackNumber" : Return "PackNumber"
			Case "PackedOnDate" : Return "PackedOnDate"
			Case "BestBeforeDate" : Return "BestBeforeDate"
			Case "Product" : Return "Product"
			Case "PalletId" : Return "PalletID"
			Case "ProduceImage" : Return "ProduceImage"
			Case "ProductSizeCode" : Return "ProductSizeCode"
			Case "HandlingUnitCode" : Return "HandlingUnitCode"
			Case "InwardsProduct" : Return "InwardsProduct"
			Case "Weight" : Return "Weight"
			Case "BatchCode" : Return "BatchCode"
			Case "ProductId" : Return "ProductId"
			Case "OrderNumber" : Return "OrderNumber"
			Case "DisplayUntilDate" : Return "DisplayUntilDate"
			Case "PalletNumber" : Return "PalletNumber"
			Case "PackrunCode" : Return "PackrunCode"
			Case "ProductDescription" : Return "ProductDescription"
			Case "PlantingCode" : Return "PlantingCode"
			Case "SupplierCode" : Return "SupplierCode"
			Case "ReportingUnitId" : Return "ReportingUnitID"
			Case "LotNumber" : Return "LotNumber"
			Case "FruitPerPack" : Return "FruitPerPack"
			Case "FillByWeight" : Return "FillByWeight"
			Case "TempPalletId" : Return "TempPalletId"
			Case "SupplierModuleDescription" : Return "SupplierModuleDescription"
			Case "HarvestDate" : Return "HarvestDate"
			Case "MarketerCode" : Return "MarketerCode"
			Case "SubVarietyCode" : Return "SubVarietyCode"
			' Names not listed throw, and this includes the list-valued filter properties such as
			' PackIds or PalletNumbers, so those cannot be used in filter expressions.
			Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function


       ''' <summary>
       ''' Returns the runtime type name, so a derived class reports its own name rather than
       ''' vw_PalletPacks.
       ''' </summary>
       Public Overrides Function ToString() As String
           Return Me.GetType.Name
       End Function

	Public ReadOnly Property TableName As String
		Get
			Return vw_PalletPacks.TABLE_NAME
		End Get
	End Property

	''' <summary>
	''' Selects every view column with no ORDER BY and no limit, so row order is whatever the
	''' database returns. The columns come back in the positions given by
	''' ListAsDataTableColumnIndex.
	''' </summary>
	Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim strWhere, strSqlOrderBy, strSqlLimit As String
		strSqlOrderBy = String.Empty
		strSqlLimit = String.Empty
		' This column order must stay in step with ListAsDataTableColumnIndex, FieldNames.ToArray
		' and FieldNames.OpenRecordSelect. Adding or moving a column here without updating them
		' shifts every index-based read.
		Dim sql As String = "SELECT  dbo.vw_PalletPacks.PackID, dbo.vw_PalletPacks.PackNumber, dbo.vw_PalletPacks.PackedOnDate, dbo.vw_PalletPacks.BestBeforeDate, dbo.vw_PalletPacks.Product, dbo.vw_PalletPacks.PalletID, dbo.vw_PalletPacks.ProduceImage, dbo.vw_PalletPacks.ProductSizeCode, dbo.vw_PalletPacks.HandlingUnitCode, dbo.vw_PalletPacks.InwardsProduct, dbo.vw_PalletPacks.Weight, dbo.vw_PalletPacks.BatchCode, dbo.vw_PalletPacks.ProductId, dbo.vw_PalletPacks.OrderNumber, dbo.vw_PalletPacks.DisplayUntilDate, dbo.vw_PalletPacks.PalletNumber, dbo.vw_PalletPacks.PackrunCode, dbo.vw_PalletPacks.ProductDescription, dbo.vw_PalletPacks.PlantingCode, dbo.vw_PalletPacks.SupplierCode, dbo.vw_PalletPacks.ReportingUnitID, dbo.vw_PalletPacks.LotNumber, dbo.vw_PalletPacks.FruitPerPack, dbo.vw_PalletPacks.FillByWeight, dbo.vw_PalletPacks.TempPalletId, dbo.vw_PalletPacks.SupplierModuleDescription, dbo.vw_PalletPacks.HarvestDate, dbo.vw_PalletPacks.MarketerCode, dbo.vw_PalletPacks.SubVarietyCode FROM dbo.vw_PalletPacks"

		strWhere = Data.CreateWhereFromArrayList(filterArgs)
		Try
			' The order-by and limit strings are passed empty, so CreateCommand receives only the
			' select text and the filter-derived where clause.
			Using dbCmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, strWhere, strSqlOrderBy, strSqlLimit)
				Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
			End Using
		Catch ex As Exception
			' Callers receive a plain Exception that carries only the message text, so they cannot
			' catch a database-specific exception type from this method.
			Throw New Exception(ex.Message)
		End Try
	End Function

       ''' <summary>
       ''' The transaction reference is kept and reused by every later query, so it has to remain
       ''' usable for as long as this instance issues queries.
       ''' </summary>
       Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
           mSysArgs = sysArgs
           mdbTransaction = transaction
       End Sub

       ''' <summary>
       ''' Recursive function to get the latest iPack record based upon the created date time and iPack number
       ''' </summary>
       ''' <param name="iPack"> This paramter needs to be the latest returned InwardsReceiptPack in the recrusvie function</param>
       ''' <returns></returns>
       ''' <remarks></remarks>
       Private Function GetLatestIPackRecord(iPack As InwardsReceiptPack) As InwardsReceiptPack
           ' A fresh record object is opened on each call, so every level of the recursion makes
           ' its own database lookup.
           Dim latestIPack As New InwardsReceiptPack
           Dim iPackArgs As New InwardsReceiptPack.FilterArguments
           ' The filter asks for a record with the same PackId but a strictly later
           ' CreatedDateTime. Each step therefore moves forward in time and the recursion ends
           ' once no later record exists. For example, with records for one pack created at 09:00,
           ' 10:00 and 11:00, starting from 09:00 the walk cannot stop until it reaches 11:00.
           iPackArgs.PackId("=") = iPack.PackId
           iPackArgs.CreatedDateTime(">") = iPack.CreatedDateTime
           If latestIPack.OpenRecordByFilterArguments(iPackArgs).Result = IMethodResult.MethodResultStatus.Success Then
               Return GetLatestIPackRecord(latestIPack)
           Else
               ' When nothing later is found, the record passed in is returned unchanged,
               ' including one that was never successfully opened.
               Return iPack
           End If
       End Function

       ''' <summary>
       ''' Returns a DataTable of the PalletPacks
       ''' Shows a Quantity column based on the below calculations
       ''' </summary>
       ''' <param name="args">The Pallet record based on the selected PalletID</param>
       ''' <param name="writeOffPallet">Is This a writeOff pallet</param>
       ''' <returns>DataTable which can be bound to the Pallet Enquiry DGV</returns>
       ''' <remarks>
       ''' Group by PackrunCode, LotNumber, Product and BatchCode
       ''' reportingUnitID is in Kg - > Total weight per Group = quantity
       ''' reporingUnitId is Cartons or Trays -> Repeat count per Group = quantity
       ''' all other  - > Repeat count per Group = quantity
       ''' </remarks>
       Public Function GetPalletLinesDataSource(ByVal args As FilterArguments, ByVal writeOffPallet As Boolean) As DataTable
           ' dt holds one row per pack from the chosen view; newDt holds one row per group with
           ' the added Quantity column.
           Dim dt As DataTable
           Dim newDt As DataTable
           Try

               ' The write-off view's SELECT has 24 columns and lacks FillByWeight, TempPalletId,
               ' SupplierModuleDescription, HarvestDate and SubVarietyCode. The rest of this
               ' method reads only columns present in both views.
               If writeOffPallet = True Then '//-> Get the data for the write off pallet enquiry
                   dt = GetWriteOffPacksData(args)
               Else '//-> Get the data for the normal palletEnquiry screen
                   dt = ListAsDataTable(args)
               End If

               ' The "N/A" default covers rows that are never assigned below, which includes every
               ' write-off row. Because the column is added before dt.Clone, newDt inherits the
               ' column and its default.
               Dim newColumn As New DataColumn("InwardsReceiptNumber", GetType(String))
               newColumn.DefaultValue = "N/A"
               dt.Columns.Add(newColumn)
               'Add all of the HasResults InwardsReceiptNumbers
               If Not (writeOffPallet) Then 'writeoff pallets do not have any iReceipts - not sure about this?
                   ' Key fields make the anonymous type compare by value, so every row with the
                   ' same PalletID and SupplierCode lands in one group. All rows in that group end
                   ' up with one shared receipt number: the receipt with the latest
                   ' CreatedDateTime among its packs.
                   For Each group In dt.AsEnumerable.GroupBy(Function(dr) New With {Key .PalletId = dr("PalletID"), Key .Supplier = dr("SupplierCode")})
                       ' New DateTime is DateTime.MinValue, so the first receipt with any real
                       ' creation time replaces it.
                       Dim lastDate As DateTime = New DateTime
                       Dim iReceiptNumber As String = ""
                       ' For example, if pack A has no receipt, pack B has receipt R1 created at
                       ' 10:00 and pack C has receipt R2 created at 09:00, then A sets "N/A", B
                       ' replaces it with R1 and lastDate becomes 10:00, and C is not later. All
                       ' three rows get R1.
                       For Each dr In group
                           Dim iPack As New InwardsReceiptPack
                           Dim iArgs As New InwardsReceiptPack.FilterArguments
                           ' CInt fails on a DBNull PackId, and that failure surfaces through the
                           ' outer Catch. The result of this open is not checked;
                           ' GetLatestIPackRecord starts from whatever state the record is left
                           ' in.
                           iArgs.PackId("=") = CInt(dr("PackId"))
                           iPack.OpenRecordByFilterArguments(iArgs)

                           ' This costs at least one lookup per pack plus one per later record
                           ' found, so run time grows with the number of packs on the pallet.
                           iPack = GetLatestIPackRecord(iPack)
                           ' An InwardsReceiptId of -1 is treated as the pack having no receipt.
                           If iPack.InwardsReceiptId <> -1 Then

                               ' The comparison uses the receipt's creation time, not the pack
                               ' record's, so the newest receipt wins even when an older receipt's
                               ' pack record is newer.
                               Dim currentIDateTime As DateTime = iPack.InwardsReceipt.CreatedDateTime

                               If currentIDateTime > lastDate Then
                                   lastDate = currentIDateTime
                                   iReceiptNumber = iPack.InwardsReceipt.InwardsReceiptNumber
                               End If
                           Else
                               ' A pack without a receipt sets "N/A" only while no receipt number
                               ' has been found in the group. A later pack in the group whose
                               ' receipt is newer than lastDate sets it back to a receipt number.
                               If iReceiptNumber = "" Then iReceiptNumber = "N/A"
                           End If

                       Next
                       ' A second pass is needed because the group's receipt number is known only
                       ' after every row in it has been examined.
                       For Each dr In group
                           dr("InwardsReceiptNumber") = iReceiptNumber
                       Next
                   Next
               End If

               'Create the DataTable with an additional quantity column in the format of the Pallet Enquiry screen
               newDt = dt.Clone
               ' Quantity exists only in newDt, so each source ItemArray is one value short.
               ' LoadDataRow fills the leading columns and leaves Quantity to be set below.
               newDt.Columns.Add(New DataColumn("Quantity", GetType(Decimal)))

               ' Only one output row is produced per group, and it is copied from the group's
               ' first row. Values that differ within a group, such as PackNumber, PalletID or
               ' InwardsReceiptNumber, survive only from that first row. Because PalletID is not
               ' part of the key, packs from different pallets with equal keys merge into one
               ' line.
               For Each grp In dt.AsEnumerable.GroupBy(Function(dr) New With {Key .Packrun = dr("PackrunCode"), Key .QCLot = dr("LotNumber"), Key .Product = dr("Product"), Key .Batch = dr("BatchCode")})

                   ' Passing True to LoadDataRow accepts the change, so the new row starts in the
                   ' Unchanged state.
                   Dim row As DataRow = newDt.LoadDataRow(grp.First().ItemArray(), True)
                   ' The registry flag is read again for each group. When it is off, every group's
                   ' quantity is its row count, whatever the unit.
                   If Registry.AppReg(mSysArgs).ModifyPalletEnquiryOnReportingUnit Then  'Quantity based on ReportingUnitID
                       ' The unit comes from the group's first row only, and CInt throws if that
                       ' value is DBNull.
                       Select Case CInt(row("ReportingUnitID"))

                           ' For example, three packs weighing 10.5, 10.2 and 9.8 with
                           ' ReportingUnitID 1 give a Quantity of 30.5. With any other unit ID the
                           ' same group gives 3.
                           Case 1 : row.Item("Quantity") = grp.Sum(Function(dr) dr.NzDec("Weight"))  'ReportingUnitID 1 = Kg -> Total weight of the records = quantity
                           Case Else : row.Item("Quantity") = grp.Count 'Default, Cartons or Tray -> Quantity = row Count

                       End Select

                   Else : row.Item("Quantity") = grp.Count 'Default, not using Quantity based on Reportingunit ID

                   End If

               Next

               ' The per-pack table dt is discarded; only the grouped copy is returned.
               Return newDt

           Catch ex As Exception
               ' Any failure in the lookups, casts or grouping reaches the caller as a plain
               ' Exception with only the message kept.
               Throw New Exception(ex.Message)
           End Try
       End Function

       ''' <summary>
       ''' Queries the write-off view with the same FilterArguments type built for vw_PalletPacks.
       ''' Filters should only name columns that this 24-column view also has, such as PalletID. A
       ''' filter on a column like HarvestDate would still be written into the where clause.
       ''' </summary>
       Public Function GetWriteOffPacksData(ByVal filterArgs As IFilterArguments) As DataTable
           Dim strWhere, strSqlOrderBy, strSqlLimit As String
           strSqlOrderBy = String.Empty
           strSqlLimit = String.Empty

           Dim sql As String = "SELECT  dbo.vw_PalletWriteOffPacks.PackID, dbo.vw_PalletWriteOffPacks.PackNumber, dbo.vw_PalletWriteOffPacks.PackedOnDate, dbo.vw_PalletWriteOffPacks.BestBeforeDate, dbo.vw_PalletWriteOffPacks.Product, dbo.vw_PalletWriteOffPacks.PalletID, dbo.vw_PalletWriteOffPacks.ProduceImage, dbo.vw_PalletWriteOffPacks.ProductSizeCode, dbo.vw_PalletWriteOffPacks.HandlingUnitCode, dbo.vw_PalletWriteOffPacks.InwardsProduct, dbo.vw_PalletWriteOffPacks.Weight, dbo.vw_PalletWriteOffPacks.BatchCode, dbo.vw_PalletWriteOffPacks.ProductId, dbo.vw_PalletWriteOffPacks.OrderNumber, dbo.vw_PalletWriteOffPacks.DisplayUntilDate, dbo.vw_PalletWriteOffPacks.PalletNumber, dbo.vw_PalletWriteOffPacks.PackrunCode, dbo.vw_PalletWriteOffPacks.ProductDescription, dbo.vw_PalletWriteOffPacks.PlantingCode, dbo.vw_PalletWriteOffPacks.SupplierCode, dbo.vw_PalletWriteOffPacks.ReportingUnitID, dbo.vw_PalletWriteOffPacks.LotNumber, dbo.vw_PalletWriteOffPacks.FruitPerPack, dbo.vw_PalletWriteOffPacks.MarketerCode FROM dbo.vw_PalletWriteOffPacks"

           strWhere = Data.CreateWhereFromArrayList(filterArgs)

           ' The Replace is a case-sensitive substring swap over the whole where text, so a clause
           ' qualified as vw_PalletPacks.PalletID becomes vw_PalletWriteOffPacks.PalletID. The
           ' filterArgs object itself is still passed to CreateCommand unchanged.
           strWhere = strWhere.Replace(vw_PalletPacks.TABLE_NAME, "vw_PalletWriteOffPacks")
           Try

               Using dbCmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, strWhere, strSqlOrderBy, strSqlLimit)
                   Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
               End Using

           Catch ex As Exception
               Throw New Exception(ex.Message)
           End Try
       End Function
       ''' <summary>
       ''' Runs the same filter path as ListAsDataTable but returns only the PackNumber column.
       ''' </summary>
       Public Function GetPalletPacksData(ByVal args As vw_PalletPacks.FilterArguments) As DataTable
           Dim strWhere, strSqlOrderBy, strSqlLimit As String
           strSqlOrderBy = String.Empty
           strSqlLimit = String.Empty
           Dim sql As String = "SELECT  dbo.vw_PalletPacks.PackNumber FROM dbo.vw_PalletPacks"

           strWhere = Data.CreateWhereFromArrayList(args)
           Try
               ' Visual Basic names are case-insensitive, so mDbTransaction here is the same field
               ' as mdbTransaction.
               Using dbCmd As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, args, sql, strWhere, strSqlOrderBy, strSqlLimit)
                   Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
               End Using
           Catch ex As Exception
               Throw New Exception(ex.Message)
           End Try


       End Function

	''' <summary>
	''' Each property writes one filter entry under TABLE_NAME and a FieldNames column, with the
	''' index argument choosing the comparison operator, "=" by default. Getters pass GetFilterValue
	''' a fallback of the property's type (0, an empty string, DateTime.MinValue, False or Nothing),
	''' and they do not pass the operator on.
	''' </summary>
	Public Class FilterArguments
		Inherits BaseFilterArguments
		Public Sub New()
			MyBase.New()

		End Sub

		''' <summary>
		''' The last two arguments are the column name with an s appended, "PalletNumbers", the same
		''' form the other list properties pass as literals.
		''' </summary>
		Public WriteOnly Property PalletNumbers(Optional ByVal arithOperator As String = "=") As List(Of String)
			Set(value As List(Of String))
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.PalletNumber, DbType.String, value, arithOperator,  vw_PalletPacks.FieldNames.PalletNumber & "s", vw_PalletPacks.FieldNames.PalletNumber & "s")
			End Set
		End Property

		''' <summary>
		''' The property name PackId differs in case from the stored column name PackID, which comes
		''' from FieldNames.
		''' </summary>
		Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, vw_PalletPacks.FieldNames.PackId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.PackId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' List filters are write-only because no getter is defined for them; the whole list is
		''' handed to SetFilter in one call.
		''' </summary>
		Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
			End Set
		End Property

		Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.PackNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.PackNumber, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, vw_PalletPacks.FieldNames.PackedOnDate, DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Passes both bounds to SetDateRange together rather than as two separate operator
		''' filters.
		''' </summary>
		Public Sub PackedOnDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, vw_PalletPacks.FieldNames.PackedOnDate, fromDate, toDate)
		End Sub

		Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, vw_PalletPacks.FieldNames.BestBeforeDate, DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.BestBeforeDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub BestBeforeDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, vw_PalletPacks.FieldNames.BestBeforeDate, fromDate, toDate)
		End Sub

		Public Property Product(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.Product, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.Product, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, vw_PalletPacks.FieldNames.PalletId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.PalletId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
			End Set
		End Property

		''' <summary>
		''' Binary comparison uses DbType.Binary, and the getter's fallback is Nothing rather than
		''' an empty array.
		''' </summary>
		Public Property ProduceImage(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return Me.GetFilterValue(Of Byte())(TABLE_NAME, vw_PalletPacks.FieldNames.ProduceImage, Nothing)
			End Get
			Set(value As Byte())
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.ProduceImage, DbType.Binary, value, arithOperator)
			End Set
		End Property

		Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.ProductSizeCode, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.HandlingUnitCode, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Boolean filters fall back to False, so reading an unset filter cannot be told apart from
		''' a filter explicitly set to False.
		''' </summary>
		Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, vw_PalletPacks.FieldNames.InwardsProduct, False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.InwardsProduct, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' The Decimal fallback 0D likewise looks the same as an explicit filter on zero weight.
		''' </summary>
		Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
			Get
				Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, vw_PalletPacks.FieldNames.Weight, 0D)
			End Get
			Set(value As Decimal)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.Weight, DbType.Decimal, value, arithOperator)
			End Set
		End Property

		Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.BatchCode, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.BatchCode, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, vw_PalletPacks.FieldNames.ProductId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.ProductId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
			End Set
		End Property

		Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.OrderNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.OrderNumber, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, vw_PalletPacks.FieldNames.DisplayUntilDate, DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.DisplayUntilDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub DisplayUntilDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, vw_PalletPacks.FieldNames.DisplayUntilDate, fromDate, toDate)
		End Sub

		Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.PalletNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.PalletNumber, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.PackrunCode, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.PackrunCode, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.ProductDescription, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.ProductDescription, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.PlantingCode, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.PlantingCode, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.SupplierCode, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.SupplierCode, DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' ReportingUnitId is the value GetPalletLinesDataSource compares against 1 when choosing
		''' between summed weight and row count.
		''' </summary>
		Public Property ReportingUnitId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, vw_PalletPacks.FieldNames.ReportingUnitId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.ReportingUnitId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public WriteOnly Property ReportingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.ReportingUnitId, DbType.Int32, value, arithOperator, "ReportingUnitIds", "ReportingUnitIds")
			End Set
		End Property

		Public Property LotNumber(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.LotNumber, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.LotNumber, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, vw_PalletPacks.FieldNames.FruitPerPack, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property FillByWeight(Optional ByVal arithOperator As String = "=") As Boolean
			Get
				Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, vw_PalletPacks.FieldNames.FillByWeight, False)
			End Get
			Set(value As Boolean)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.FillByWeight, DbType.Boolean, value, arithOperator)
			End Set
		End Property

		Public Property TempPalletId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return Me.GetFilterValue(Of Integer)(TABLE_NAME, vw_PalletPacks.FieldNames.TempPalletId, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.TempPalletId, DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Like the other list setters, the last two arguments repeat the property name.
		''' </summary>
		Public WriteOnly Property TempPalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
			Set(value As List(Of Integer))
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.TempPalletId, DbType.Int32, value, arithOperator, "TempPalletIds", "TempPalletIds")
			End Set
		End Property

		Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.SupplierModuleDescription, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.SupplierModuleDescription, DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
			Get
				Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, vw_PalletPacks.FieldNames.HarvestDate, DateTime.MinValue)
			End Get
			Set(value As DateTime)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
			SetDateRange(TABLE_NAME, vw_PalletPacks.FieldNames.HarvestDate, fromDate, toDate)
		End Sub

		Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.MarketerCode, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.MarketerCode, DbType.String, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' This is the last column in the view's order, matching index 28 in
		''' ListAsDataTableColumnIndex.
		''' </summary>
		Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
			Get
				Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_PalletPacks.FieldNames.SubVarietyCode, "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, vw_PalletPacks.FieldNames.SubVarietyCode, DbType.String, value, arithOperator)
			End Set
		End Property

	End Class
	''' <summary>
	''' These constants are the view's column names. PackID, PalletID and ReportingUnitID differ in
	''' case from their member names and from the matching FilterArguments properties.
	''' </summary>
	Public Class FieldNames
		Public Const PackId As String = "PackID"
           Public Const PackNumber As String = "PackNumber"
		Public Const PackedOnDate As String = "PackedOnDate"
		Public Const BestBeforeDate As String = "BestBeforeDate"
		Public Const Product As String = "Product"
		Public Const PalletId As String = "PalletID"
		Public Const ProduceImage As String = "ProduceImage"
		Public Const ProductSizeCode As String = "ProductSizeCode"
		Public Const HandlingUnitCode As String = "HandlingUnitCode"
		Public Const InwardsProduct As String = "InwardsProduct"
		Public Const Weight As String = "Weight"
		Public Const BatchCode As String = "BatchCode"
           Public Const ProductId As String = "ProductId"
		Public Const OrderNumber As String = "OrderNumber"
		Public Const DisplayUntilDate As String = "DisplayUntilDate"
		Public Const PalletNumber As String = "PalletNumber"
		Public Const PackrunCode As String = "PackrunCode"
		Public Const ProductDescription As String = "ProductDescription"
		Public Const PlantingCode As String = "PlantingCode"
           Public Const SupplierCode As String = "SupplierCode"
		Public Const ReportingUnitId As String = "ReportingUnitID"
		Public Const LotNumber As String = "LotNumber"
		Public Const FruitPerPack As String = "FruitPerPack"
           Public Const FillByWeight As String = "FillByWeight"
           Public Const TempPalletId As String = "TempPalletId"
           Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
           Public Const HarvestDate As String = "HarvestDate"
           Public Const MarketerCode As String = "MarketerCode"
           Public Const SubVarietyCode As String = "SubVarietyCode"
           ''' <summary>
           ''' Selects the same 29 columns in the same order as ListAsDataTable, but without table
           ''' prefixes.
           ''' </summary>
           Public Const OpenRecordSelect As String = "SELECT  PackID, PackNumber, PackedOnDate, BestBeforeDate, Product, PalletID, ProduceImage, ProductSizeCode, HandlingUnitCode, InwardsProduct, Weight, BatchCode, ProductId, OrderNumber, DisplayUntilDate, PalletNumber, PackrunCode, ProductDescription, PlantingCode, SupplierCode, ReportingUnitID, LotNumber, FruitPerPack, FillByWeight, TempPalletId, SupplierModuleDescription, HarvestDate, MarketerCode, SubVarietyCode FROM dbo.vw_PalletPacks"

		''' <summary>
		''' A new array is built on each call, in the same column order as
		''' ListAsDataTableColumnIndex.
		''' </summary>
		Public Shared Function ToArray() As String()
			Return New String() {vw_PalletPacks.FieldNames.PackId, vw_PalletPacks.FieldNames.PackNumber, vw_PalletPacks.FieldNames.PackedOnDate, vw_PalletPacks.FieldNames.BestBeforeDate, vw_PalletPacks.FieldNames.Product, vw_PalletPacks.FieldNames.PalletId, vw_PalletPacks.FieldNames.ProduceImage, vw_PalletPacks.FieldNames.ProductSizeCode, vw_PalletPacks.FieldNames.HandlingUnitCode, vw_PalletPacks.FieldNames.InwardsProduct, vw_PalletPacks.FieldNames.Weight, vw_PalletPacks.FieldNames.BatchCode, vw_PalletPacks.FieldNames.ProductId, vw_PalletPacks.FieldNames.OrderNumber, vw_PalletPacks.FieldNames.DisplayUntilDate, vw_PalletPacks.FieldNames.PalletNumber, vw_PalletPacks.FieldNames.PackrunCode, vw_PalletPacks.FieldNames.ProductDescription, vw_PalletPacks.FieldNames.PlantingCode, vw_PalletPacks.FieldNames.SupplierCode, vw_PalletPacks.FieldNames.ReportingUnitId, vw_PalletPacks.FieldNames.LotNumber, vw_PalletPacks.FieldNames.FruitPerPack, vw_PalletPacks.FieldNames.FillByWeight, vw_PalletPacks.FieldNames.TempPalletId, vw_PalletPacks.FieldNames.SupplierModuleDescription, vw_PalletPacks.FieldNames.HarvestDate, vw_PalletPacks.FieldNames.MarketerCode, vw_PalletPacks.FieldNames.SubVarietyCode}
		End Function
	End Class
       ''' <summary>
       ''' Positions of columns in the table from ListAsDataTable. They also hold for
       ''' GetWriteOffPacksData only up to FruitPerPack (22); there, MarketerCode sits at 23, where
       ''' this enum has FillByWeight. In GetPalletLinesDataSource's non-write-off result,
       ''' InwardsReceiptNumber follows at 29 and Quantity at 30.
       ''' </summary>
       Public Enum ListAsDataTableColumnIndex
           PackId = 0
           PackNumber = 1
           PackedOnDate = 2
           BestBeforeDate = 3
           Product = 4
           PalletId = 5
           ProduceImage = 6
           ProductSizeCode = 7
           HandlingUnitCode = 8
           InwardsProduct = 9
           Weight = 10
           BatchCode = 11
           ProductId = 12
           OrderNumber = 13
           DisplayUntilDate = 14
           PalletNumber = 15
           PackrunCode = 16
           ProductDescription = 17
           PlantingCode = 18
           SupplierCode = 19
           ReportingUnitId = 20
           LotNumber = 21
           FruitPerPack = 22
           FillByWeight = 23
           TempPalletId = 24
           SupplierModuleDescription = 25
           HarvestDate = 26
           MarketerCode = 27
           SubVarietyCode = 28
       End Enum
   End Class
