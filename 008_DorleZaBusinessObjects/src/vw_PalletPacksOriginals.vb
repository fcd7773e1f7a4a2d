' Reads pallet pack rows into DataTables, either from the vw_PalletPacksOriginals view or, for
' written-off pallets, from the vw_PalletWriteOffPacks view. It can also roll those rows up into
' one line per packrun, lot, product and batch for the pallet enquiry grid. Callers fill a nested
' FilterArguments, whose properties register each column filter under TABLE_NAME. The Data helpers
' turn those filters into the WHERE clause and run the command with the system arguments and
' transaction captured by the constructor. FieldNames, GetPropertysFieldName and
' ListAsDataTableColumnIndex describe the column names and positions of the originals query.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports DorleZa.RegistryWrappers

''' <summary>
''' Represents the [dbo.vw_PalletPacksOriginals]
''' </summary>
''' <remarks></remarks>
<DataContract()>
Public Class vw_PalletPacksOriginals
    ''' <summary>
    ''' Set only by the constructor and then passed to every Data helper call and to
    ''' Registry.AppReg, so an instance must be constructed with valid arguments before any query
    ''' method is used.
    ''' </summary>
    Private mSysArgs As ISystemArguments   'Holds the system Arguments (current state)
    ''' <summary>
    ''' Handed to both CreateCommand and ExecuteDataTable in every query, so each command is built
    ''' and executed against the same transaction reference the caller supplied.
    ''' </summary>
    Private mdbTransaction As DbTransaction 'Only set if transaction is active (else nothing)

#Region "Shared methods and properties"

    ''' <summary>
    ''' Every FilterArguments property registers its column under this name, and
    ''' GetWriteOffPacksData replaces this exact text in the generated WHERE clause, so changing it
    ''' affects both the filter keys and that rewrite.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletPacksOriginals"

    ''' <summary>
    ''' Maps a property's member name to its database column name for filter expressions. Only
    ''' PackId and ReportingUnitId differ, and only in case ("PackID", "ReportingUnitID"). Any other
    ''' name, such as the list properties PackIds or PalletIds, throws NotSupportedException. The
    ''' InwardsReceiptNumber column selected by ListAsDataTable has no entry either.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "PackId" : Return "PackID"
            Case "PackNumber" : Return "PackNumber"
            Case "PackedOnDate" : Return "PackedOnDate"
            Case "BestBeforeDate" : Return "BestBeforeDate"
            Case "Product" : Return "Product"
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
            Case "PalletId" : Return "PalletId"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Unique columns and filter arguments for this dataset"

    ''' <summary>
    ''' Uses the runtime type name rather than TABLE_NAME, so a derived class would report its own
    ''' name here.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return [GetType]().Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the same kind of filtered query as ListAsDataTable, but against the write-off view,
    ''' reusing filter arguments built for the originals view.
    ''' </summary>
    Public Function GetWriteOffPacksData(filterArgs As IFilterArguments) As DataTable
        Dim groupBy As String = String.Empty
        Dim orderBy As String = String.Empty
        ' This select has 23 columns. It has no FillByWeight, TempPalletId,
        ' SupplierModuleDescription or InwardsReceiptNumber, and PalletID sits in sixth position
        ' after Product. ListAsDataTableColumnIndex therefore does not describe the positions in
        ' this result; read columns by name.
        Dim sql As String = "SELECT  dbo.vw_PalletWriteOffPacks.PackID, dbo.vw_PalletWriteOffPacks.PackNumber, dbo.vw_PalletWriteOffPacks.PackedOnDate, dbo.vw_PalletWriteOffPacks.BestBeforeDate, dbo.vw_PalletWriteOffPacks.Product, dbo.vw_PalletWriteOffPacks.PalletID, dbo.vw_PalletWriteOffPacks.ProduceImage, dbo.vw_PalletWriteOffPacks.ProductSizeCode, dbo.vw_PalletWriteOffPacks.HandlingUnitCode, dbo.vw_PalletWriteOffPacks.InwardsProduct, dbo.vw_PalletWriteOffPacks.Weight, dbo.vw_PalletWriteOffPacks.BatchCode, dbo.vw_PalletWriteOffPacks.ProductId, dbo.vw_PalletWriteOffPacks.OrderNumber, dbo.vw_PalletWriteOffPacks.DisplayUntilDate, dbo.vw_PalletWriteOffPacks.PalletNumber, dbo.vw_PalletWriteOffPacks.PackrunCode, dbo.vw_PalletWriteOffPacks.ProductDescription, dbo.vw_PalletWriteOffPacks.PlantingCode, dbo.vw_PalletWriteOffPacks.SupplierCode, dbo.vw_PalletWriteOffPacks.ReportingUnitID, dbo.vw_PalletWriteOffPacks.LotNumber, dbo.vw_PalletWriteOffPacks.FruitPerPack FROM dbo.vw_PalletWriteOffPacks"
        ' The filters were registered under TABLE_NAME, so the clause is first generated for the
        ' originals view.
        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)
        ' A plain text replacement that retargets every occurrence of the originals view name in
        ' the clause at the write-off view. Filters on columns that the write-off view lacks would
        ' still be emitted.
        where = where.Replace(TABLE_NAME, "vw_PalletWriteOffPacks")
        Try
            ' The Using block disposes the command once the table has been filled, including when
            ' execution throws.
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, where, groupBy, orderBy)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Rewraps any failure as a plain Exception carrying only the message, so callers
            ' cannot catch by the original type and lose the original stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Walks forward through InwardsReceiptPack records that share the given PackId, each time
    ''' asking for one created strictly after the current record. It recurses until no newer record
    ''' is found and then returns the last one reached. For records created at 10:00, 11:00 and
    ''' 12:00, starting at 10:00 ends on 12:00 whichever newer record the open returns first. The
    ''' strict "&gt;" guarantees each step moves later in time, so the recursion ends.
    ''' </summary>
    Private Function GetLatestIPackRecord(iPack As InwardsReceiptPack) As InwardsReceiptPack
        Dim iPackNew As New InwardsReceiptPack
        Dim iPackArgs As New InwardsReceiptPack.FilterArguments
        With iPackArgs
            .PackId = iPack.PackId
            ' The indexed setter passes ">" as the operator, turning this into a "created after"
            ' filter rather than an equality test.
            .CreatedDateTime(">") = iPack.CreatedDateTime 'get the latest iPack record (highst ID) not overwritten in other sections of code
            ' Any result status other than SuccessWithResult, including a failed open, ends the
            ' walk and keeps the current record.
            If iPackNew.OpenRecordByFilterArguments(iPackArgs).Result = IMethodResult.MethodResultStatus.SuccessWithResult Then
                Return GetLatestIPackRecord(iPackNew)
            End If
        End With
        Return iPack
    End Function

    ''' <summary>
    ''' Loads the pack rows from the source chosen by writeOffPallet, then collapses them to one row
    ''' per group with an added Quantity column. Rows come back in the order each group first
    ''' appears, because LINQ GroupBy keeps first-appearance order.
    ''' </summary>
    Public Function GetPalletLinesDataSource(args As FilterArguments, writeOffPallet As Boolean) As DataTable
        'The pallet enquriy is used to expand the pallets grid view
        Try
            Dim dt As DataTable
            ' Both sources return the grouping columns (PackrunCode, LotNumber, Product,
            ' BatchCode) and the ReportingUnitID and Weight columns used below, so either table
            ' works with the loop. The column sets otherwise differ, so dtReturn's shape depends
            ' on this flag.
            If writeOffPallet Then
                dt = GetWriteOffPacksData(args)
            Else
                dt = ListAsDataTable(args)
            End If
            ' Clone copies only the schema, giving an empty table with the same columns, in the
            ' same order, as the source.
            Dim dtReturn As DataTable = dt.Clone
            ' Quantity is appended last, so each source ItemArray is one element short and the new
            ' row's Quantity starts empty until it is set below.
            dtReturn.Columns.Add(New DataColumn("Quantity", GetType(Decimal)))
            ' Anonymous types with Key fields compare by value, so two rows fall into the same
            ' group only when all four column values are equal. Rows that differ in any other
            ' column, such as PackNumber or Weight, are merged, and only the first row's values
            ' are kept for those columns.
            For Each grp In dt.AsEnumerable.GroupBy(Function(p_dr) New With {Key .Packrun = p_dr!PackrunCode, Key .QCLot = p_dr!LotNumber, Key .Product = p_dr!Product, Key .Batch = p_dr!BatchCode})
                ' Passing True accepts the row straight away, so the returned table holds
                ' unchanged rows rather than added ones.
                Dim dr As DataRow = dtReturn.LoadDataRow(grp.First.ItemArray, True)
                ' The application registry setting is read again for every group. When it is off,
                ' every group is counted regardless of unit.
                If Registry.AppReg(mSysArgs).ModifyPalletEnquiryOnReportingUnit Then
                    ' The unit is taken from the group's first row only. CInt on a DBNull value
                    ' throws, which the catch below rewraps.
                    Select Case CInt(dr!ReportingUnitID)
                        ' With unit 1, a group of three packs weighing 10.5, 12 and 11.5 gets
                        ' Quantity 34. NzDec is applied to each row's Weight before summing.
                        Case 1 : dr!Quantity = grp.Sum(Function(p_dr) NzDec(p_dr, "Weight")) 'Sum by Weight
                        ' Any other unit gets the number of rows, so the same three packs would
                        ' get Quantity 3.
                        Case Else : dr!Quantity = grp.Count 'Count lines
                    End Select
                Else
                    dr!Quantity = grp.Count 'Count lines
                End If
            Next
            ' An empty source yields an empty table that still has the Quantity column.
            Return dtReturn
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Runs the filtered select against the originals view and returns every matching row, or an
    ''' empty table when nothing matches.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim groupBy As String = String.Empty
        Dim orderBy As String = String.Empty
        ' The first 26 columns follow the order of ListAsDataTableColumnIndex.
        ' InwardsReceiptNumber is appended as a 27th column, which FieldNames, the enum and
        ' GetPropertysFieldName do not cover.
        Dim sql As String = "SELECT  dbo.vw_PalletPacksOriginals.PackID, dbo.vw_PalletPacksOriginals.PackNumber, dbo.vw_PalletPacksOriginals.PackedOnDate, dbo.vw_PalletPacksOriginals.BestBeforeDate, dbo.vw_PalletPacksOriginals.Product, dbo.vw_PalletPacksOriginals.ProduceImage, dbo.vw_PalletPacksOriginals.ProductSizeCode, dbo.vw_PalletPacksOriginals.HandlingUnitCode, dbo.vw_PalletPacksOriginals.InwardsProduct, dbo.vw_PalletPacksOriginals.Weight, dbo.vw_PalletPacksOriginals.BatchCode, dbo.vw_PalletPacksOriginals.ProductId, dbo.vw_PalletPacksOriginals.OrderNumber, dbo.vw_PalletPacksOriginals.DisplayUntilDate, dbo.vw_PalletPacksOriginals.PalletNumber, dbo.vw_PalletPacksOriginals.PackrunCode, dbo.vw_PalletPacksOriginals.ProductDescription, dbo.vw_PalletPacksOriginals.PlantingCode, dbo.vw_PalletPacksOriginals.SupplierCode, dbo.vw_PalletPacksOriginals.ReportingUnitID, dbo.vw_PalletPacksOriginals.LotNumber, dbo.vw_PalletPacksOriginals.FruitPerPack, dbo.vw_PalletPacksOriginals.FillByWeight, dbo.vw_PalletPacksOriginals.TempPalletId, dbo.vw_PalletPacksOriginals.SupplierModuleDescription, dbo.vw_PalletPacksOriginals.PalletId, dbo.vw_PalletPacksOriginals.InwardsReceiptNumber FROM dbo.vw_PalletPacksOriginals"
        ' Built from whatever filters have been set on filterArgs. The clause's contents,
        ' including when no filter is set, come from the Data helper.
        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)
        Try
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, where, groupBy, orderBy)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region "Column Constant definitions for the [dbo.vw_PalletPacksOriginals] table"

    ''' <summary>
    ''' Field names as constants (Allows for IntelliCode)
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Holds the database column names, which GetPropertysFieldName and the filter properties
        ''' also use. Only PackId and ReportingUnitId differ in case from their member names.
        ''' </summary>
        Public Const PackId As String = "PackID"
        Public Const PackNumber As String = "PackNumber"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const Product As String = "Product"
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
        Public Const PalletId As String = "PalletId"

        ''' <summary>
        ''' A 26-column select in enum order. It leaves out InwardsReceiptNumber, unlike the select
        ''' in ListAsDataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackID, PackNumber, PackedOnDate, BestBeforeDate, Product, ProduceImage, ProductSizeCode, HandlingUnitCode, InwardsProduct, Weight, BatchCode, ProductId, OrderNumber, DisplayUntilDate, PalletNumber, PackrunCode, ProductDescription, PlantingCode, SupplierCode, ReportingUnitID, LotNumber, FruitPerPack, FillByWeight, TempPalletId, SupplierModuleDescription, PalletId FROM dbo.vw_PalletPacksOriginals"
        ''' <summary>
        ''' Returns the 26 column names in the same order as ListAsDataTableColumnIndex, so an enum
        ''' value can index into this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PackId, PackNumber, PackedOnDate, BestBeforeDate, Product, ProduceImage, ProductSizeCode, HandlingUnitCode, InwardsProduct, Weight, BatchCode, ProductId, OrderNumber, DisplayUntilDate, PalletNumber, PackrunCode, ProductDescription, PlantingCode, SupplierCode, ReportingUnitId, LotNumber, FruitPerPack, FillByWeight, TempPalletId, SupplierModuleDescription, PalletId}
        End Function
    End Class

    ''' <summary>
    ''' Filter arguments definition for the Filter() method
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        ''' <summary>
        ''' Each scalar filter is an indexed property whose optional argument is the comparison
        ''' operator. Writing args.PackId("&gt;=") = 100 registers PackID with "&gt;=", while the
        ''' default is "=". The getter reads back the stored filter value under the same table and
        ''' column key, passing 0 as the fallback argument.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "PackID")>
        <DisplayName("False")>
        Public Property PackId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only companion that sets a filter on the PackID column from a list of ids, passing
        ''' "PackIds" as the two extra names to SetFilter. Nothing can be read back through it.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Property PackNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date filters pass Date.MinValue as the fallback when read back.
        ''' </summary>
        Public Property PackedOnDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "PackedOnDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "PackedOnDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to filter on PackedOnDate through the base class, instead of setting
        ''' PackedOnDate twice with two operators.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "PackedOnDate", fromDate, toDate)
        End Sub

        Public Property BestBeforeDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "BestBeforeDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "BestBeforeDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub BestBeforeDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "BestBeforeDate", fromDate, toDate)
        End Sub

        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Product", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Product", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Binary filter on the image column; its getter passes Nothing as the fallback.
        ''' </summary>
        Public Property ProduceImage(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ProduceImage", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ProduceImage", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters pass False as the fallback, so reading back cannot tell an unset filter
        ''' from one set to False.
        ''' </summary>
        Public Property InwardsProduct(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "InwardsProduct", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "InwardsProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property BatchCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BatchCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BatchCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "OrderNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DisplayUntilDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DisplayUntilDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DisplayUntilDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DisplayUntilDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DisplayUntilDate", fromDate, toDate)
        End Sub

        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackrunCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PlantingCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is named ReportingUnitId, but the key and column are "ReportingUnitID",
        ''' matching FieldNames.ReportingUnitId.
        ''' </summary>
        Public Property ReportingUnitId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ReportingUnitID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ReportingUnitID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a filter on ReportingUnitID from a list of unit ids, in the same way as PackIds.
        ''' </summary>
        Public WriteOnly Property ReportingUnitIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "ReportingUnitID", DbType.Int32, value, arithOperator, "ReportingUnitIds", "ReportingUnitIds")
            End Set
        End Property

        Public Property LotNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LotNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LotNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property FillByWeight(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "FillByWeight", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "FillByWeight", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property TempPalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TempPalletId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TempPalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property TempPalletIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "TempPalletId", DbType.Int32, value, arithOperator, "TempPalletIds", "TempPalletIds")
            End Set
        End Property

        Public Property SupplierModuleDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' The column positions of the table are registered in the Enum below
    ''' </summary>
    ''' <remarks>These are positions *only* affected when the database (SQL) table is modified</remarks>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Values start at 0 and follow the column order of FieldNames.ToArray, OpenRecordSelect
        ''' and the first 26 columns of ListAsDataTable. They do not match GetWriteOffPacksData,
        ''' where PalletID sits in sixth position.
        ''' </summary>
        PackId
        PackNumber
        PackedOnDate
        BestBeforeDate
        Product
        ProduceImage
        ProductSizeCode
        HandlingUnitCode
        InwardsProduct
        Weight
        BatchCode
        ProductId
        OrderNumber
        DisplayUntilDate
        PalletNumber
        PackrunCode
        ProductDescription
        PlantingCode
        SupplierCode
        ReportingUnitId
        LotNumber
        FruitPerPack
        FillByWeight
        TempPalletId
        SupplierModuleDescription
        PalletId
    End Enum
#End Region

#Region "All updates and properties must be called within a Begin Trans and a Commit or Rollback of the transaction. The transaction must have been activated using the server Reset method"

    ''' <summary>
    ''' Stores the two values that every query and the registry lookup use. Nothing in this class
    ''' replaces them afterwards.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

End Class
