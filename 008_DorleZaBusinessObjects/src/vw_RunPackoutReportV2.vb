' Reads rows of the dbo.vw_RunPackoutReportV2 view into DataTables. An instance is built with
' system arguments and a transaction, and every query passes both to CreateCommand and
' ExecuteDataTable. The caller fills a FilterArguments object, CreateWhereFromArrayList turns its
' recorded conditions into a WHERE clause, and one of the two ListAsDataTable overloads supplies
' the SELECT text. The first overload returns the view's columns as they are, while the second
' aggregates in SQL and then recomputes per-packrun totals and packout shares in memory.
' FieldNames, the column-index enum and GetPropertysFieldName tie property names to the view's own
' column spellings.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces


<System.Runtime.Serialization.DataContract()> _
Public Partial Class vw_RunPackoutReportV2


    ''' <summary>
    ''' System arguments supplied at construction and handed unchanged to CreateCommand and
    ''' ExecuteDataTable by both list methods; nothing in this file assigns it afterwards.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction supplied at construction and passed with every command; nothing in this file
    ''' commits, rolls back or disposes it, so the caller keeps ownership of it.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' Maps a member to the view column it stands for, for use in filter expressions. Most names
    ''' map to themselves, but the ones that differ in casing return the view's spelling, e.g.
    ''' PoNumber gives PONumber and TcEs gives TCEs. A rename on either side must therefore be
    ''' mirrored here, in FieldNames and in the keys FilterArguments passes to SetFilter. Any member
    ''' not listed, such as TableName, raises NotSupportedException instead of returning a name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackrunId" : Return "PackrunId"
            Case "PackrunCode" : Return "PackrunCode"
            Case "StartDateTime" : Return "StartDateTime"
            Case "EndDateTime" : Return "EndDateTime"
            Case "FacilityCode" : Return "FacilityCode"
            Case "FacilityDescription" : Return "FacilityDescription"
            Case "PackrunTypeDescription" : Return "PackrunTypeDescription"
            Case "PlantingCode" : Return "PlantingCode"
            Case "BatchCode" : Return "BatchCode"
            Case "SupplierModuleCode" : Return "SupplierModuleCode"
            Case "SupplierModuleDescription" : Return "SupplierModuleDescription"
            Case "SupplierCode" : Return "SupplierCode"
            Case "SupplierDescription" : Return "SupplierDescription"
            Case "GradeCode" : Return "GradeCode"
            Case "GradeDescription" : Return "GradeDescription"
            Case "Marketable" : Return "Marketable"
            Case "IsRegrade" : Return "IsRegrade"
            Case "WasteProduct" : Return "WasteProduct"
            Case "ProductSizeCode" : Return "ProductSizeCode"
            Case "ProductSizeDescription" : Return "ProductSizeDescription"
            Case "HandlingUnitCode" : Return "HandlingUnitCode"
            Case "HandlingUnitDescription" : Return "HandlingUnitDescription"
            ' The property is PoNumber but the view column is PONumber; this case and the
            ' TotalTCEs, MMCount, MMCountMin, PalletID and TCEs cases below return the view's
            ' casing.
            Case "PoNumber" : Return "PONumber"
            Case "ProduceId" : Return "ProduceId"
            Case "Packout" : Return "Packout"
            Case "TotalPackedQuantity" : Return "TotalPackedQuantity"
            Case "TotalPackedWeight" : Return "TotalPackedWeight"
            Case "TotalTcEs" : Return "TotalTCEs"
            Case "Inweight" : Return "Inweight"
            Case "FruitTipped" : Return "FruitTipped"
            Case "MmCount" : Return "MMCount"
            Case "MmCountMin" : Return "MMCountMin"
            Case "PalletId" : Return "PalletID"
            Case "FruitPerPack" : Return "FruitPerPack"
            Case "ProductCode" : Return "ProductCode"
            Case "ProductDescription" : Return "ProductDescription"
            Case "PalletNumber" : Return "PalletNumber"
            Case "PackedQuantity" : Return "PackedQuantity"
            Case "PackedWeight" : Return "PackedWeight"
            Case "TcEs" : Return "TCEs"
            Case "Count" : Return "Count"
            Case "VarietyCode" : Return "VarietyCode"
            Case "VarietyDescription" : Return "VarietyDescription"
            Case "WasteProductId" : Return "WasteProductId"
            Case "WasteProductCode" : Return "WasteProductCode"
            Case "WasteProductDescription" : Return "WasteProductDescription"
            Case "PackoutReportComments" : Return "PackoutReportComments"
            ' Every name not matched above ends here, so callers building expressions must either
            ' stay within the listed members or catch NotSupportedException.
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the bare type name, vw_RunPackoutReportV2, not any row data, so logging an instance
    ''' shows only which report object it is.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function


    ''' <summary>
    ''' View name used both as the table key for every condition FilterArguments records and, with
    ''' the dbo schema, as the FROM target of the SQL text in this file.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RunPackoutReportV2"

    ''' <summary>
    ''' Instance access to TABLE_NAME; it always returns the same constant.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
        
    End Property


    ''' <summary>
    ''' Ordinals follow the column order of the first ListAsDataTable overload's SELECT and of
    ''' FieldNames.ToArray, so PackrunId is 0 and PackoutReportComments is 46. The grouped overload
    ''' selects fewer columns in a different order, so these indexes do not line up with its table
    ''' and its columns should be read by name.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackrunId
        PackrunCode
        StartDateTime
        EndDateTime
        FacilityCode
        FacilityDescription
        PackrunTypeDescription
        PlantingCode
        BatchCode
        SupplierModuleCode
        SupplierModuleDescription
        SupplierCode
        SupplierDescription
        GradeCode
        GradeDescription
        Marketable
        IsRegrade
        WasteProduct
        ProductSizeCode
        ProductSizeDescription
        HandlingUnitCode
        HandlingUnitDescription
        PoNumber
        ProduceId
        Packout
        TotalPackedQuantity
        TotalPackedWeight
        TotalTcEs
        Inweight
        FruitTipped
        MmCount
        MmCountMin
        PalletId
        FruitPerPack
        ProductCode
        ProductDescription
        PalletNumber
        PackedQuantity
        PackedWeight
        TcEs
        Count
        VarietyCode
        VarietyDescription
        WasteProductId
        WasteProductCode
        WasteProductDescription
        PackoutReportComments
    End Enum
    ''' <summary>
    ''' Returns every view column for the rows that match filterArgs, one DataTable row per view row
    ''' with no aggregation or recalculation. top and groupByClause stay empty, so the row count is
    ''' limited only by the WHERE clause.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim whereClause As String
        Dim top As String = String.Empty
        Dim groupByClause As String = String.Empty
        ' Columns are schema- and view-qualified and listed in the enum's order; PONumber,
        ' TotalTCEs, MMCount, MMCountMin, PalletID and TCEs keep the view's casing, and those
        ' spellings become the DataTable column names.
        Dim selectClause As String = "SELECT  dbo.vw_RunPackoutReportV2.PackrunId, dbo.vw_RunPackoutReportV2.PackrunCode, dbo.vw_RunPackoutReportV2.StartDateTime, dbo.vw_RunPackoutReportV2.EndDateTime, dbo.vw_RunPackoutReportV2.FacilityCode, dbo.vw_RunPackoutReportV2.FacilityDescription, dbo.vw_RunPackoutReportV2.PackrunTypeDescription, dbo.vw_RunPackoutReportV2.PlantingCode, dbo.vw_RunPackoutReportV2.BatchCode, dbo.vw_RunPackoutReportV2.SupplierModuleCode, dbo.vw_RunPackoutReportV2.SupplierModuleDescription, dbo.vw_RunPackoutReportV2.SupplierCode, dbo.vw_RunPackoutReportV2.SupplierDescription, dbo.vw_RunPackoutReportV2.GradeCode, dbo.vw_RunPackoutReportV2.GradeDescription, dbo.vw_RunPackoutReportV2.Marketable, dbo.vw_RunPackoutReportV2.IsRegrade, dbo.vw_RunPackoutReportV2.WasteProduct, dbo.vw_RunPackoutReportV2.ProductSizeCode, dbo.vw_RunPackoutReportV2.ProductSizeDescription, dbo.vw_RunPackoutReportV2.HandlingUnitCode, dbo.vw_RunPackoutReportV2.HandlingUnitDescription, dbo.vw_RunPackoutReportV2.PONumber, dbo.vw_RunPackoutReportV2.ProduceId, dbo.vw_RunPackoutReportV2.Packout, dbo.vw_RunPackoutReportV2.TotalPackedQuantity, dbo.vw_RunPackoutReportV2.TotalPackedWeight, dbo.vw_RunPackoutReportV2.TotalTCEs, dbo.vw_RunPackoutReportV2.Inweight, dbo.vw_RunPackoutReportV2.FruitTipped, dbo.vw_RunPackoutReportV2.MMCount, dbo.vw_RunPackoutReportV2.MMCountMin, dbo.vw_RunPackoutReportV2.PalletID, dbo.vw_RunPackoutReportV2.FruitPerPack, dbo.vw_RunPackoutReportV2.ProductCode, dbo.vw_RunPackoutReportV2.ProductDescription, dbo.vw_RunPackoutReportV2.PalletNumber, dbo.vw_RunPackoutReportV2.PackedQuantity, dbo.vw_RunPackoutReportV2.PackedWeight, dbo.vw_RunPackoutReportV2.TCEs, dbo.vw_RunPackoutReportV2.Count, dbo.vw_RunPackoutReportV2.VarietyCode, dbo.vw_RunPackoutReportV2.VarietyDescription, dbo.vw_RunPackoutReportV2.WasteProductId, dbo.vw_RunPackoutReportV2.WasteProductCode, dbo.vw_RunPackoutReportV2.WasteProductDescription, dbo.vw_RunPackoutReportV2.PackoutReportComments FROM dbo.vw_RunPackoutReportV2"

        ' The WHERE text is built from the conditions recorded in filterArgs; the same filterArgs
        ' object is then passed to CreateCommand together with that text.
        whereClause = CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable
        Try
            ' The command is disposed when the Using block ends, after ExecuteDataTable has filled
            ' the table, while the DataTable itself is returned to the caller.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, top, groupByClause)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Stores the system arguments and transaction that every later query uses; neither is checked
    ''' here, and both are kept for the life of the object.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New()
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Returns report rows aggregated in SQL and then re-totalled per packrun in memory. SUM is
    ''' taken over PackedWeight, PackedQuantity, TCEs and Count, with every other selected column in
    ''' the GROUP BY, so view rows that differ only in unselected columns (Marketable, IsRegrade,
    ''' PalletID, VarietyCode, VarietyDescription, WasteProductId, PackoutReportComments) are merged
    ''' into one. When groupByPallet is True, PalletNumber joins both lists and each pallet gets its
    ''' own row within a group; when False, pallets are merged too.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, groupByPallet As Boolean) As DataTable

        Dim whereClause As String
        Dim top As String = String.Empty
        Dim groupByClause As String = String.Empty
        ' palletNum and groupBy_Pallet hold the same text; each starts with a comma so it can be
        ' appended after the last column of the SELECT list and of the GROUP BY list.
        Dim palletNum = ""
        Dim groupBy_Pallet = ""
        If groupByPallet Then
            palletNum = ", PalletNumber"
            groupBy_Pallet = palletNum
        End If

        ' Column order here differs from the enum (PackrunTypeDescription comes third), and the
        ' aggregated columns keep their original names through AS, so code reading by name, as the
        ' loop below does, sees PackedWeight, PackedQuantity, TCEs and Count as sums. Each
        ' non-aggregated column here must also appear in groupByClause, or SQL Server rejects the
        ' query.
        Dim selectClause As String = "SELECT  PackrunId, PackrunCode, PackrunTypeDescription, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PlantingCode, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, GradeCode, GradeDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, ProductCode, ProductDescription, FruitPerPack, WasteProduct, PONumber, ProduceId, SUM(PackedWeight) AS PackedWeight, SUM(PackedQuantity) AS PackedQuantity, SUM(TCEs) AS TCEs, Packout, TotalPackedQuantity, TotalPackedWeight, TotalTCEs, Inweight, FruitTipped, MMCount, MMCountMin, SUM(Count) AS Count, WasteProductCode, WasteProductDescription" & palletNum & " FROM dbo.vw_RunPackoutReportV2"
        ' Must list exactly the non-aggregated columns of selectClause. Packout and the three
        ' Total columns are grouped on as the view supplies them; after the query the Total
        ' columns are always overwritten and Packout is overwritten whenever the packrun's weight
        ' sum is positive.
        groupByClause = "GROUP BY  PackrunId, PackrunCode, PackrunTypeDescription, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PlantingCode, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, GradeCode, GradeDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, ProductCode, ProductDescription, FruitPerPack, WasteProduct, PONumber, ProduceId, Packout, TotalPackedQuantity, TotalPackedWeight, TotalTCEs, Inweight, FruitTipped, MMCount, MMCountMin, WasteProductCode, WasteProductDescription" & groupBy_Pallet
        ' The filter becomes a WHERE clause rather than HAVING, so conditions apply to individual
        ' view rows before grouping and summing.
        whereClause = CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable
        Try
            ' Same command path as the ungrouped overload; only the SELECT and GROUP BY text
            ' differ.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, top, groupByClause)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' Groups the returned rows by PackrunId in memory, even when groupByPallet is True, so
            ' each total covers every row of a packrun across grades, sizes, products and pallets.
            ' The sums are taken after filtering, so a filter on GradeCode, for example, makes the
            ' totals and packout shares cover only the matching grades.
            For Each palletNumGroup In dt.AsEnumerable().GroupBy(Function(x) x.NzInt("PackrunId"))
                ' Each sum adds the NzDec value of every row in the group, giving Decimal totals
                ' that replace the TotalPackedQuantity, TotalPackedWeight and TotalTCEs values the
                ' view supplied.
                Dim sumPackedQuantity = palletNumGroup.Sum(Function(x) x.NzDec("PackedQuantity"))
                Dim sumPackedWeight = palletNumGroup.Sum(Function(x) x.NzDec("PackedWeight"))
                Dim sumTcEs = palletNumGroup.Sum(Function(x) x.NzDec("TCEs"))
                ' Rows are changed in place inside dt, so these writes are what the caller sees in
                ' the returned table.
                For Each row As DataRow In palletNumGroup
                    row("TotalPackedQuantity") = sumPackedQuantity
                    row("TotalPackedWeight") = sumPackedWeight
                    row("TotalTCEs") = sumTcEs
                    ' This guard prevents division by zero: when a packrun's summed weight is 0 or
                    ' less, Packout keeps the value the view returned for that row.
                    If sumPackedWeight > 0 Then
                        ' Packout becomes this row's share of its packrun's packed weight, as a
                        ' fraction rather than a percentage: rows weighing 30 and 70 in one
                        ' packrun give a total of 100 and packouts of 0.3 and 0.7.
                        row("Packout") = row.NzDec("PackedWeight") / sumPackedWeight
                    End If
                Next
            Next

            Return dt
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try

    End Function
    Partial Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
        ''' <summary>
        ''' FilterArguments records one condition per view column through SetFilter, keyed by
        ''' TABLE_NAME and the view's column spelling, and the list methods hand the object to
        ''' CreateWhereFromArrayList and CreateCommand. Each property takes an optional operator
        ''' string, "=" by default, that is passed to SetFilter unchanged. Getters pass a type
        ''' default (0, empty string, DateTime.MinValue, False, 0.0, 0D) to GetFilterValue, so
        ''' reading a property back cannot tell an unset filter from one set to that default.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey("vw_RunPackoutReportV2", "PackrunId")> _
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(value As Integer)
                ' Example: args.PackrunId(">=") = 100 records a PackrunId condition with operator
                ' >= and DbType.Int32.
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form of PackrunId: the whole list goes to SetFilter under the same
        ''' PackrunId column, with PackrunIds passed as the two extra name arguments. With no
        ''' getter, a list once set cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32,  value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        
        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(value As String)
                ' Strings are sent as DbType.AnsiString, a non-Unicode parameter type, as they are
                ' for every String filter in this class.
                SetFilter(TABLE_NAME, "PackrunCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property StartDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                    Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "StartDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                ' A single DateTime condition; with the default "=" it compares the exact value,
                ' time of day included.
                SetFilter(TABLE_NAME, "StartDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to range on StartDateTime through SetDateRange instead of a single
        ''' operator; the bounds are passed in the given order without checking that fromDate
        ''' precedes toDate.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(fromDate as DateTime , toDate as DateTime) 
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub
        
        Public Property EndDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                    Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "EndDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "EndDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper for EndDateTime. Start and end are filtered independently, so limiting
        ''' runs to ones that both start and end inside a period takes both range setters.
        ''' </summary>
        Public Sub EndDateTimeRangeSet(fromDate as DateTime , toDate as DateTime) 
            SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
        End Sub
        
        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property PackrunTypeDescription(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackrunTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackrunTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property BatchCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "BatchCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BatchCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property SupplierModuleDescription(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        ''' <summary>
        ''' The grouped overload does not select Marketable, IsRegrade, PalletID, VarietyCode,
        ''' VarietyDescription, WasteProductId or PackoutReportComments, but filters on them still
        ''' take effect there, because they become WHERE conditions that run before grouping.
        ''' </summary>
        Public Property Marketable(Optional arithOperator As String = "=") As Boolean
            Get
                    Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Marketable", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "Marketable", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        
        Public Property IsRegrade(Optional arithOperator As String = "=") As Boolean
            Get
                    Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "IsRegrade", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "IsRegrade", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        
        Public Property WasteProduct(Optional arithOperator As String = "=") As Boolean
            Get
                    Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "WasteProduct", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "WasteProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        
        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        ''' <summary>
        ''' Property name PoNumber, column key PONumber: the key must use the view's spelling,
        ''' matching GetPropertysFieldName and FieldNames.PoNumber.
        ''' </summary>
        Public Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form for ProduceId, built the same way as PackrunIds.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32,  value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        
        ''' <summary>
        ''' Packout, TotalPackedQuantity, TotalPackedWeight and TotalTCEs filter on the view's
        ''' stored values. The grouped overload recomputes these columns after the query, so such a
        ''' filter matches the view's numbers, not the values in the returned table.
        ''' </summary>
        Public Property Packout(Optional arithOperator As String = "=") As Double
            Get
                    Return Me.GetFilterValue(Of Double)(TABLE_NAME, "Packout", 0.0)
            End Get
            Set(value As Double)
                SetFilter(TABLE_NAME, "Packout", DbType.Double, value, arithOperator)
            End Set
        End Property
        
        Public Property TotalPackedQuantity(Optional arithOperator As String = "=") As Double
            Get
                    Return Me.GetFilterValue(Of Double)(TABLE_NAME, "TotalPackedQuantity", 0.0)
            End Get
            Set(value As Double)
                SetFilter(TABLE_NAME, "TotalPackedQuantity", DbType.Double, value, arithOperator)
            End Set
        End Property
        
        Public Property TotalPackedWeight(Optional arithOperator As String = "=") As Double
            Get
                    Return Me.GetFilterValue(Of Double)(TABLE_NAME, "TotalPackedWeight", 0.0)
            End Get
            Set(value As Double)
                SetFilter(TABLE_NAME, "TotalPackedWeight", DbType.Double, value, arithOperator)
            End Set
        End Property
        
        Public Property TotalTcEs(Optional arithOperator As String = "=") As Double
            Get
                    Return Me.GetFilterValue(Of Double)(TABLE_NAME, "TotalTCEs", 0.0)
            End Get
            Set(value As Double)
                SetFilter(TABLE_NAME, "TotalTCEs", DbType.Double, value, arithOperator)
            End Set
        End Property
        
        ''' <summary>
        ''' Inweight, PackedWeight and TCEs use Decimal with DbType.Decimal, while Packout and the
        ''' Total columns above use Double; a new filter should copy the type of the view column it
        ''' targets.
        ''' </summary>
        Public Property Inweight(Optional arithOperator As String = "=") As Decimal
            Get
                    Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "Inweight", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Inweight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        
        Public Property FruitTipped(Optional arithOperator As String = "=") As Integer
            Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FruitTipped", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FruitTipped", DbType.Int32, value, arithOperator)
            End Set
        End Property
        
        ''' <summary>
        ''' MMCount takes a String sent as AnsiString, while MMCountMin below takes an Integer.
        ''' </summary>
        Public Property MmCount(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "MMCount", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "MMCount", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property MmCountMin(Optional arithOperator As String = "=") As Integer
            Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "MMCountMin", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "MMCountMin", DbType.Int32, value, arithOperator)
            End Set
        End Property
        
        ''' <summary>
        ''' Key is PalletID with a capital D, the view's spelling; PalletIds below passes the same
        ''' key.
        ''' </summary>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form for PalletID, built the same way as PackrunIds.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "PalletID", DbType.Int32,  value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        
        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property
        
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        ''' <summary>
        ''' PalletNumber can be filtered with either list overload; in the grouped one it is
        ''' returned as a column only when groupByPallet is True, but the filter applies in both
        ''' cases.
        ''' </summary>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        ''' <summary>
        ''' PackedQuantity and Count take Integer here although the grouped overload returns their
        ''' SUM; a filter compares each view row's own value before summing, not the summed result.
        ''' </summary>
        Public Property PackedQuantity(Optional arithOperator As String = "=") As Integer
            Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackedQuantity", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackedQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        
        ''' <summary>
        ''' Filters on PackedWeight match individual view rows, so in the grouped overload they also
        ''' narrow the rows that feed the per-packrun weight total and therefore every Packout
        ''' share.
        ''' </summary>
        Public Property PackedWeight(Optional arithOperator As String = "=") As Decimal
            Get
                    Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "PackedWeight", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PackedWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        
        Public Property TcEs(Optional arithOperator As String = "=") As Decimal
            Get
                    Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "TCEs", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "TCEs", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        
        Public Property Count(Optional arithOperator As String = "=") As Integer
            Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "Count", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "Count", DbType.Int32, value, arithOperator)
            End Set
        End Property
        
        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        ''' <summary>
        ''' WasteProductId can be filtered although the grouped overload does not return it; the
        ''' WHERE clause still limits which rows are summed.
        ''' </summary>
        Public Property WasteProductId(Optional arithOperator As String = "=") As Integer
            Get
                    Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "WasteProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "WasteProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form for WasteProductId, built the same way as PackrunIds.
        ''' </summary>
        Public WriteOnly Property WasteProductIds(Optional arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, "WasteProductId", DbType.Int32,  value, arithOperator, "WasteProductIds", "WasteProductIds")
            End Set
        End Property

        
        Public Property WasteProductCode(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "WasteProductCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "WasteProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        Public Property WasteProductDescription(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "WasteProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "WasteProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
        ''' <summary>
        ''' Last view column. A new view column needs a property here plus matching entries in
        ''' GetPropertysFieldName, the enum, FieldNames, OpenRecordSelect, ToArray and the first
        ''' overload's SELECT, all in the same order where order matters.
        ''' </summary>
        Public Property PackoutReportComments(Optional arithOperator As String = "=") As String
            Get
                    Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackoutReportComments", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackoutReportComments", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        
    End Class

    ''' <summary>
    ''' String constants holding the view's column spellings, one per column and in the enum's
    ''' order; reading DataTable columns through these avoids casing slips, e.g. FieldNames.TcEs
    ''' gives TCEs.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const BatchCode As String = "BatchCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const Marketable As String = "Marketable"
        Public Const IsRegrade As String = "IsRegrade"
        Public Const WasteProduct As String = "WasteProduct"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        ''' <summary>
        ''' The constant name is PoNumber but its value is the view's PONumber; the same holds for
        ''' TotalTcEs, MmCount, MmCountMin, PalletId and TcEs.
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        Public Const ProduceId As String = "ProduceId"
        Public Const Packout As String = "Packout"
        Public Const TotalPackedQuantity As String = "TotalPackedQuantity"
        Public Const TotalPackedWeight As String = "TotalPackedWeight"
        Public Const TotalTcEs As String = "TotalTCEs"
        Public Const Inweight As String = "Inweight"
        Public Const FruitTipped As String = "FruitTipped"
        Public Const MmCount As String = "MMCount"
        Public Const MmCountMin As String = "MMCountMin"
        Public Const PalletId As String = "PalletID"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PackedQuantity As String = "PackedQuantity"
        Public Const PackedWeight As String = "PackedWeight"
        Public Const TcEs As String = "TCEs"
        Public Const Count As String = "Count"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const WasteProductId As String = "WasteProductId"
        Public Const WasteProductCode As String = "WasteProductCode"
        Public Const WasteProductDescription As String = "WasteProductDescription"
        Public Const PackoutReportComments As String = "PackoutReportComments"

        ''' <summary>
        ''' Unqualified SELECT of all 47 view columns in the same order as the enum and ToArray,
        ''' with no WHERE clause of its own.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, PackrunCode, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, PlantingCode, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, GradeCode, GradeDescription, Marketable, IsRegrade, WasteProduct, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, " & _
                                                "PONumber, ProduceId, Packout, TotalPackedQuantity, TotalPackedWeight, TotalTCEs, Inweight, FruitTipped, MMCount, MMCountMin, PalletID, FruitPerPack, ProductCode, ProductDescription, PalletNumber, PackedQuantity, PackedWeight, TCEs, Count, VarietyCode, VarietyDescription, WasteProductId, WasteProductCode, WasteProductDescription, PackoutReportComments " & _
                                                "FROM dbo.vw_RunPackoutReportV2"

        ''' <summary>
        ''' Builds a new array on each call, so callers may change it freely. Its order matches the
        ''' enum, so ToArray()(ListAsDataTableColumnIndex.TcEs) returns TCEs.
        ''' </summary>
        Public Shared Function ToArray() As String()
        Return New String() {PackrunId, PackrunCode, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, PlantingCode, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, GradeCode, GradeDescription, Marketable, IsRegrade, WasteProduct, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, PoNumber, ProduceId, Packout, TotalPackedQuantity, TotalPackedWeight, TotalTcEs, Inweight, FruitTipped, MmCount, MmCountMin, PalletId, FruitPerPack, ProductCode, ProductDescription, PalletNumber, PackedQuantity, PackedWeight, TcEs, Count, VarietyCode, VarietyDescription, WasteProductId, WasteProductCode, WasteProductDescription, PackoutReportComments}
        End Function
    End Class
End Class
