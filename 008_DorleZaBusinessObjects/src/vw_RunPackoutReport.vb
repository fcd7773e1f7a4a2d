' Reads rows of the database view dbo.vw_RunPackoutReport into DataTables and describes the view's
' columns for filtering. An instance keeps the system arguments and optional transaction given to
' its constructor, and passes both to every query it runs. Each query method builds SELECT text
' from the FieldNames constants and turns the caller's filter arguments into a where clause. It
' hands select, where, order-by and group-by texts to Data.CreateCommand and fills a DataTable
' with Data.ExecuteDataTable. Two of the three query methods group rows in SQL and then rewrite
' per-packrun totals in memory. The nested FilterArguments class records filter conditions keyed
' by view and column name, and GetPropertysFieldName maps member names onto those column names.
#Region "Imports statements"
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.Web
#End Region

''' <summary>
''' The only instance state is the two private fields set in the constructor, and every query method
''' reads both. The nested FieldNames, FilterArguments and ListAsDataTableColumnIndex types are
''' shared descriptions of the same view and need no instance.
''' </summary>
<DataContract()>
Public Class vw_RunPackoutReport

#Region "Member Variables"
    ''' <summary>
    ''' System arguments passed unchanged to Data.CreateCommand and Data.ExecuteDataTable on every
    ''' query. They are assigned only in the constructor, so every call on one instance uses the
    ''' same value.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction passed to both Data calls on every query. It is Nothing unless the constructor
    ''' received one. Nothing in this class commits, rolls back or disposes it, so its lifetime
    ''' stays with the code that created it.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
#End Region

#Region "Constants Variables"
    ''' <summary>
    ''' View name used as the first argument of every GetFilterValue, SetFilter and SetDateRange
    ''' call in FilterArguments, and returned by TableName. The FROM clauses and column prefixes in
    ''' the SELECT texts spell out dbo.vw_RunPackoutReport instead of using this constant, so
    ''' renaming the view means changing both.
    ''' </summary>
    Public Const TABLE_NAME = "vw_RunPackoutReport"
#End Region


#Region "Base method overrides"

    ''' <summary>
    ''' Translates a member's name into the column name used in SQL. Only m.Name is examined, so the
    ''' member's declaring type and kind play no part. Most cases return text identical to the
    ''' member name, but seven differ in capitalisation. For example, a member named TcEs yields
    ''' FieldNames.TcEs, which is "TCEs", and MmCountMin yields "MMCountMin". A name with no case,
    ''' such as PalletIds or OpenRecordSelect, throws.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String


        ' The cases cover all 58 columns, in the same order as ListAsDataTableColumnIndex and
        ' FieldNames.ToArray. A column added to the view needs a matching case here; otherwise a
        ' filter expression naming it reaches the Case Else throw.
        Select Case m.Name

            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "Marketable"
                Return FieldNames.Marketable
            Case "IsRegrade"
                Return FieldNames.IsRegrade
            Case "WasteProduct"
                Return FieldNames.WasteProduct
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "FruitPerPack"
                Return FieldNames.FruitPerPack
            ' Maps to "PalletID" with a capital D. The list-valued PalletIds filter property has
            ' no case of its own, so only the scalar name resolves to this column.
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "PoNumber"
                Return FieldNames.PoNumber
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "PackedQuantity"
                Return FieldNames.PackedQuantity
            Case "PackedWeight"
                Return FieldNames.PackedWeight
            ' Returns "TCEs", the spelling that the aggregated ListAsDataTable uses both as its
            ' SUM alias and as the literal it reads when totalling this column in memory.
            Case "TcEs"
                Return FieldNames.TcEs
            Case "Packout"
                Return FieldNames.Packout
            Case "TotalPackedQuantity"
                Return FieldNames.TotalPackedQuantity
            Case "TotalPackedWeight"
                Return FieldNames.TotalPackedWeight
            Case "TotalTcEs"
                Return FieldNames.TotalTcEs
            Case "Inweight"
                Return FieldNames.Inweight
            Case "FruitTipped"
                Return FieldNames.FruitTipped
            Case "Count"
                Return FieldNames.Count
            ' MmCount, MmCountMin and MmCountMax map to spellings with an upper-case "MM", so the
            ' member name cannot stand in for the column name here.
            Case "MmCount"
                Return FieldNames.MmCount
            Case "MmCountMin"
                Return FieldNames.MmCountMin
            Case "MmCountMax"
                Return FieldNames.MmCountMax
            Case "IsWaste"
                Return FieldNames.IsWaste
            Case "Tag"
                Return FieldNames.Tag
            Case "ProductGroupCode"
                Return FieldNames.ProductGroupCode
            Case "ProductGroupDescription"
                Return FieldNames.ProductGroupDescription
            Case "WasteProductId"
                Return FieldNames.WasteProductId
            Case "WasteProductCode"
                Return FieldNames.WasteProductCode
            Case "WasteProductDescription"
                Return FieldNames.WasteProductDescription
            Case "WasteGradeCode"
                Return FieldNames.WasteGradeCode
            Case "WasteGradeDescription"
                Return FieldNames.WasteGradeDescription
            Case "WasteIncludeInSizeProfile"
                Return FieldNames.WasteIncludeInSizeProfile
            Case "IncludeInSizeProfile"
                Return FieldNames.IncludeInSizeProfile
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "StartDateTime"
                Return FieldNames.StartDateTime
            Case "EndDateTime"
                Return FieldNames.EndDateTime
            Case "PackrunCode"
                Return FieldNames.PackrunCode
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case "PackrunTypeDescription"
                Return FieldNames.PackrunTypeDescription
            Case "BatchCode"
                Return FieldNames.BatchCode
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "SupplierModuleDescription"
                Return FieldNames.SupplierModuleDescription
            Case "AreaPlanted"
                Return FieldNames.AreaPlanted
            Case "PlantingVarietyCode"
                Return FieldNames.PlantingVarietyCode
            Case "PlantingVarietyDescription"
                Return FieldNames.PlantingVarietyDescription
            Case "IncludeInTonnesPerHectareCalculation"
                Return FieldNames.IncludeInTonnesPerHectareCalculation
            Case "PackoutReportComments"
                Return FieldNames.PackoutReportComments

            ' An unmapped name fails with NotSupportedException naming the member, so no column
            ' name is ever produced for a member the view does not list here.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select


    End Function

    ''' <summary>
    ''' Returns the runtime type name. An instance of this class therefore prints as
    ''' vw_RunPackoutReport whatever arguments or transaction it holds, and a derived type would
    ''' print its own name.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Me.GetType.Name

    End Function

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Returns TABLE_NAME, the bare view name without the dbo schema prefix that the SELECT texts
    ''' use.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns all 58 view columns, unaggregated and unsorted, limited only by filterArgs. The
    ''' column list follows ListAsDataTableColumnIndex order, so an enum value can serve as a column
    ''' ordinal of the returned table, provided the table keeps SELECT order. For example,
    ''' ListAsDataTableColumnIndex.PackedWeight is 17, and PackedWeight is the eighteenth column
    ''' selected, at ordinal 17. Packout and the Total columns come back exactly as the view holds
    ''' them; nothing is recomputed here.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Both texts stay empty, so the command gets no ORDER BY or GROUP BY, and row order is
        ' whatever the database returns. The where clause is built next, outside the Try, so a
        ' failure while building it reaches the caller unchanged.
        Dim sqlOrderBy As String = String.Empty
        Dim sqlGroupBy As String = String.Empty

        'Create a where statement and order by from the ArrayLists (to be passed to the stored procedure)
        Dim sqlwhere As String = Data.CreateWhereFromArrayList(filterArgs)


        ' Every column is prefixed with dbo.vw_RunPackoutReport, unlike the other two query
        ' methods. The list must include every column and keep enum order for the ordinal
        ' correspondence with ListAsDataTableColumnIndex to hold.
        Dim selectCmd As String = "SELECT  dbo.vw_RunPackoutReport." & FieldNames.GradeCode & ", dbo.vw_RunPackoutReport." & FieldNames.GradeDescription & ", dbo.vw_RunPackoutReport." & FieldNames.Marketable & ", dbo.vw_RunPackoutReport." & FieldNames.IsRegrade & ", dbo.vw_RunPackoutReport." & FieldNames.WasteProduct & ", dbo.vw_RunPackoutReport." & FieldNames.ProductSizeCode & ", dbo.vw_RunPackoutReport." & FieldNames.ProductSizeDescription & ", dbo.vw_RunPackoutReport." & FieldNames.HandlingUnitCode & ", dbo.vw_RunPackoutReport." & FieldNames.HandlingUnitDescription & ", dbo.vw_RunPackoutReport." & FieldNames.ProductCode & ", dbo.vw_RunPackoutReport." & FieldNames.ProductDescription & ", dbo.vw_RunPackoutReport." & FieldNames.FruitPerPack & ", dbo.vw_RunPackoutReport." & FieldNames.PalletId & ", dbo.vw_RunPackoutReport." & FieldNames.PalletNumber & ", dbo.vw_RunPackoutReport." & FieldNames.PoNumber & ", dbo.vw_RunPackoutReport." & FieldNames.ProduceId & ", dbo.vw_RunPackoutReport." & FieldNames.PackedQuantity & ", dbo.vw_RunPackoutReport." & FieldNames.PackedWeight & ", dbo.vw_RunPackoutReport." & FieldNames.TcEs & ", dbo.vw_RunPackoutReport." & FieldNames.Packout & ", dbo.vw_RunPackoutReport." & FieldNames.TotalPackedQuantity & ", dbo.vw_RunPackoutReport." & FieldNames.TotalPackedWeight & ", dbo.vw_RunPackoutReport." & FieldNames.TotalTcEs & ", dbo.vw_RunPackoutReport." & FieldNames.Inweight & ", dbo.vw_RunPackoutReport." & FieldNames.FruitTipped & ", dbo.vw_RunPackoutReport." & FieldNames.Count & ", dbo.vw_RunPackoutReport." & FieldNames.MmCount & ", dbo.vw_RunPackoutReport." & FieldNames.MmCountMin & ", dbo.vw_RunPackoutReport." & FieldNames.MmCountMax & ", dbo.vw_RunPackoutReport." & FieldNames.IsWaste & ", dbo.vw_RunPackoutReport." & FieldNames.Tag & ", dbo.vw_RunPackoutReport." & FieldNames.ProductGroupCode & ", dbo.vw_RunPackoutReport." & FieldNames.ProductGroupDescription & ", dbo.vw_RunPackoutReport." & FieldNames.WasteProductId & ", dbo.vw_RunPackoutReport." & FieldNames.WasteProductCode & ", dbo.vw_RunPackoutReport." & FieldNames.WasteProductDescription & ", dbo.vw_RunPackoutReport." & FieldNames.WasteGradeCode & ", dbo.vw_RunPackoutReport." & FieldNames.WasteGradeDescription & ", dbo.vw_RunPackoutReport." & FieldNames.WasteIncludeInSizeProfile & ", dbo.vw_RunPackoutReport." & FieldNames.IncludeInSizeProfile & ", dbo.vw_RunPackoutReport." & FieldNames.PackrunId & ", dbo.vw_RunPackoutReport." & FieldNames.StartDateTime & ", dbo.vw_RunPackoutReport." & FieldNames.EndDateTime & ", dbo.vw_RunPackoutReport." & FieldNames.PackrunCode & ", dbo.vw_RunPackoutReport." & FieldNames.FacilityCode & ", dbo.vw_RunPackoutReport." & FieldNames.FacilityDescription & ", dbo.vw_RunPackoutReport." & FieldNames.PackrunTypeDescription & ", dbo.vw_RunPackoutReport." & FieldNames.BatchCode & ", dbo.vw_RunPackoutReport." & FieldNames.PlantingCode & ", dbo.vw_RunPackoutReport." & FieldNames.SupplierModuleCode & ", dbo.vw_RunPackoutReport." & FieldNames.SupplierCode & ", dbo.vw_RunPackoutReport." & FieldNames.SupplierDescription & ", dbo.vw_RunPackoutReport." & FieldNames.SupplierModuleDescription & ", dbo.vw_RunPackoutReport." & FieldNames.AreaPlanted & ", dbo.vw_RunPackoutReport." & FieldNames.PlantingVarietyCode & ", dbo.vw_RunPackoutReport." & FieldNames.PlantingVarietyDescription & ", dbo.vw_RunPackoutReport." & FieldNames.IncludeInTonnesPerHectareCalculation & ", dbo.vw_RunPackoutReport." & FieldNames.PackoutReportComments & " FROM dbo.vw_RunPackoutReport"
        Dim ds As DataTable

        Try
            ' The command is disposed when the Using block ends. That happens after
            ' ExecuteDataTable has filled the table, so the returned DataTable outlives the
            ' command.
            Using cmd = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectCmd, sqlwhere, sqlOrderBy, sqlGroupBy)
                ds = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return ds

        Catch ex As Exception
            ' A failure in CreateCommand, the query or the command's disposal reaches the caller
            ' as a plain Exception that carries only the original message. The original exception
            ' type and stack trace are not attached, so callers cannot catch a specific database
            ' exception type.
            Throw New Exception(ex.Message)
        End Try


    End Function


    ''' <summary>
    ''' Stores the two values every query uses. The transaction is optional; when none is given,
    ''' Nothing is what the Data calls receive. Nothing here opens a connection or checks sysArgs,
    ''' so a bad value surfaces only on the first query.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, Optional ByVal transaction As System.Data.Common.DbTransaction = Nothing)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns one row per distinct combination of the non-summed columns, with PackedWeight,
    ''' PackedQuantity, TCEs and Count summed in SQL. It then rewrites the per-packrun totals and
    ''' Packout in memory. Marketable, IsRegrade, PalletID, IsWaste, Tag and WasteProductId are
    ''' never selected, and PalletNumber is selected only when groupByPallet is True. Column
    ''' positions therefore do not follow ListAsDataTableColumnIndex, and callers must read columns
    ''' by name.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, ByVal groupByPallet As Boolean, ByVal totalTippedWeight As Decimal) As DataTable

        Dim sqlOrderBy As String = String.Empty
        Dim sqlGroupBy As String = String.Empty
        Dim groupByPalletString As String = String.Empty
        ' When groupByPallet is True, the same text is appended to both the SELECT list and the
        ' GROUP BY list, which keeps the non-aggregated PalletNumber in GROUP BY as SQL requires.
        ' When it is False, rows that differ only by pallet merge into one row whose sums cover
        ' all those pallets. The text begins with a comma because it follows the last column of
        ' each list.
        If groupByPallet Then groupByPalletString = ", " & FieldNames.PalletNumber

        'Create a where statement and order by from the ArrayLists (to be passed to the stored procedure)
        Dim sqlwhere As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The SUM aliases reuse the original column names, so the summed values land in columns
        ' named PackedWeight, PackedQuantity, TCEs and Count, which the loop below reads by those
        ' names. Packout and the three Total columns are selected and grouped as the view holds
        ' them, and they supply the columns the loop overwrites. Because they are grouped too,
        ' rows whose view values for them differ stay separate even when every other grouped
        ' column matches.
        Dim selectCmd As String = "SELECT  " & FieldNames.PackrunId & ", " & FieldNames.PackrunCode & ", " & FieldNames.PackrunTypeDescription & ", " & FieldNames.StartDateTime & ", " & FieldNames.EndDateTime & ", " & FieldNames.FacilityCode & ", " & FieldNames.FacilityDescription & ", " & FieldNames.PlantingCode & ", " & FieldNames.BatchCode & ", " & FieldNames.SupplierModuleCode & ", " & FieldNames.SupplierModuleDescription & ", " & FieldNames.SupplierCode & ", " & FieldNames.SupplierDescription & ", " & FieldNames.GradeCode & ", " & FieldNames.GradeDescription & ", " & FieldNames.ProductSizeCode & ", " & FieldNames.ProductSizeDescription & ", " & FieldNames.HandlingUnitCode & ", " & FieldNames.HandlingUnitDescription & ", " & FieldNames.ProductCode & ", " & FieldNames.ProductDescription & ", " & FieldNames.FruitPerPack & ", " & FieldNames.WasteProduct & ", " & FieldNames.PoNumber & ", " & FieldNames.ProduceId & ", SUM(" & FieldNames.PackedWeight & ") AS " & FieldNames.PackedWeight & ", SUM(" & FieldNames.PackedQuantity & ") AS " & FieldNames.PackedQuantity & ", SUM(" & FieldNames.TcEs & ") AS " & FieldNames.TcEs & ", " & FieldNames.Packout & ", " & FieldNames.TotalPackedQuantity & ", " & FieldNames.TotalPackedWeight & ", " & FieldNames.TotalTcEs & ", " & FieldNames.Inweight & ", " & FieldNames.FruitTipped & ", " & FieldNames.MmCount & ", " & FieldNames.MmCountMin & ", " & FieldNames.MmCountMax & ", SUM(" & FieldNames.Count & ") AS " & FieldNames.Count & ", " & FieldNames.ProductGroupCode & ", " & FieldNames.ProductGroupDescription & ", " & FieldNames.WasteProductCode & ", " & FieldNames.WasteProductDescription & " , " & FieldNames.WasteGradeCode & ", " & FieldNames.WasteGradeDescription & " , " & FieldNames.WasteIncludeInSizeProfile & ", " & FieldNames.IncludeInSizeProfile & " , " & FieldNames.AreaPlanted & " , " & FieldNames.PlantingVarietyCode & " , " & FieldNames.PlantingVarietyDescription & " , " & FieldNames.IncludeInTonnesPerHectareCalculation & " , " & FieldNames.PackoutReportComments & " " & groupByPalletString & " FROM dbo.vw_RunPackoutReport"
        ' Mirrors the SELECT list minus the four SUM columns, including the optional PalletNumber.
        ' Adding a plain column to one list without the other makes the database reject the query.
        sqlGroupBy = "GROUP BY  " & FieldNames.PackrunId & ", " & FieldNames.PackrunCode & ", " & FieldNames.PackrunTypeDescription & ", " & FieldNames.StartDateTime & ", " & FieldNames.EndDateTime & ", " & FieldNames.FacilityCode & ", " & FieldNames.FacilityDescription & ", " & FieldNames.PlantingCode & ", " & FieldNames.BatchCode & ", " & FieldNames.SupplierModuleCode & ", " & FieldNames.SupplierModuleDescription & ", " & FieldNames.SupplierCode & ", " & FieldNames.SupplierDescription & ", " & FieldNames.GradeCode & ", " & FieldNames.GradeDescription & ", " & FieldNames.ProductSizeCode & ", " & FieldNames.ProductSizeDescription & ", " & FieldNames.HandlingUnitCode & ", " & FieldNames.HandlingUnitDescription & ", " & FieldNames.ProductCode & ", " & FieldNames.ProductDescription & ", " & FieldNames.FruitPerPack & ", " & FieldNames.WasteProduct & ", " & FieldNames.PoNumber & ", " & FieldNames.ProduceId & ", " & FieldNames.Packout & ", " & FieldNames.TotalPackedQuantity & ", " & FieldNames.TotalPackedWeight & ", " & FieldNames.TotalTcEs & ", " & FieldNames.Inweight & ", " & FieldNames.FruitTipped & ", " & FieldNames.MmCount & ", " & FieldNames.MmCountMin & ", " & FieldNames.MmCountMax & ", " & FieldNames.ProductGroupCode & ", " & FieldNames.ProductGroupDescription & ", " & FieldNames.WasteProductCode & ", " & FieldNames.WasteProductDescription & " , " & FieldNames.WasteGradeCode & ", " & FieldNames.WasteGradeDescription & " , " & FieldNames.WasteIncludeInSizeProfile & ", " & FieldNames.IncludeInSizeProfile & " , " & FieldNames.AreaPlanted & " , " & FieldNames.PlantingVarietyCode & " , " & FieldNames.PlantingVarietyDescription & " , " & FieldNames.IncludeInTonnesPerHectareCalculation & " , " & FieldNames.PackoutReportComments & " " & groupByPalletString

        Dim ds As DataTable

        Try
            Using cmd = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectCmd, sqlwhere, sqlOrderBy, sqlGroupBy)
                ' ExecuteDataTable receives the same system arguments and transaction that
                ' CreateCommand received.
                ds = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' For each distinct ProductRun: set TotalPackedWeight/Quantity/TcEs admin pallets
            For Each o In ds.AsEnumerable.GroupBy(Function(g) g.NzInt("PackrunId"))
                ' Rows are grouped in memory by the integer that NzInt reads from PackrunId. A
                ' run's totals are therefore sums over only those of its rows present in this
                ' result, after filtering and SQL grouping. For example, run 12 with rows whose
                ' PackedWeight is 300 and 100 gets a totalPackedWeight of 400.
                Dim totalPackedQuantity = o.Sum(Function(x) x.NzDec("PackedQuantity"))
                Dim totalPackedWeight = o.Sum(Function(x) x.NzDec("PackedWeight"))
                ' Reads "TCEs", the alias given to SUM(TCEs) in the SELECT, so this sum is a total
                ' of already-summed row values.
                Dim totalTcEs = o.Sum(Function(x) x.NzDec("TCEs"))
                ' Every row of the run receives the same three totals, replacing the values the
                ' view supplied. The column names are literal strings that must stay equal to
                ' FieldNames.TotalPackedQuantity, TotalPackedWeight and TotalTcEs.
                For Each a In o
                    a("TotalPackedQuantity") = totalPackedQuantity
                    a("TotalPackedWeight") = totalPackedWeight
                    a("TotalTCEs") = totalTcEs

                    ' Set Packout if a value other than zero or the total packed weight is passed in
                    If totalTippedWeight > 0 Then
                        ' totalTippedWeight is one figure for the whole call, so when the result
                        ' holds several runs, every row's share is taken of that single weight.
                        ' For example, with totalTippedWeight 1000, rows weighing 300 and 100 get
                        ' Packout 0.3 and 0.1. The test above also keeps a zero or negative
                        ' argument from becoming the divisor.
                        a("Packout") = a.NzDec("PackedWeight") / totalTippedWeight
                    ElseIf totalPackedWeight > 0 Then
                        ' When no positive tipped weight is passed, Packout becomes the row's
                        ' share of its own run's packed weight, so a run's Packout values add up
                        ' to 1. For example, 300 / 400 = 0.75 and 100 / 400 = 0.25. The guard
                        ' prevents a decimal division by zero for a run whose rows weigh nothing.
                        ' When neither test passes, Packout keeps the value grouped from the view.
                        a("Packout") = a.NzDec("PackedWeight") / totalPackedWeight
                    Else
                        ' Do nothing (assume no packout data required)
                    End If

                Next
            Next

            ' Returns the same DataTable the query filled, with its Total and Packout cells
            ' changed in place. Nothing here writes those changes back to the database.
            Return ds

        Catch ex As Exception
            ' A failure in the query or in the in-memory pass, such as a column name the result
            ' lacks, reaches the caller as a plain Exception with only the message.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary> Fetch data required for BRADANOR Data Source file </summary>
    Public Function FetchBRADANORDataSource(ByVal filterArgs As IFilterArguments) As DataTable
        ' The result keeps Marketable and IsRegrade, which the aggregated ListAsDataTable leaves
        ' out, and omits SupplierModuleDescription, which that method returns. Per-run totals are
        ' recomputed in memory afterwards, as in that method.
        Dim sqlOrderBy As String = String.Empty
        ' Declared without a value because it is assigned unconditionally below, before any use.
        ' The order-by text stays empty, so rows come back unsorted.
        Dim sqlGroupBy As String
        'Create a where statement and order by from the ArrayLists (to be passed to the stored procedure)
        Dim sqlwhere As String = Data.CreateWhereFromArrayList(filterArgs)
        ' Only PackedWeight and PackedQuantity are summed here. No Packout, TCEs, handling unit, product or pallet
        ' columns are returned. Lines of the same run, grade, size, FruitPerPack and MMCount
        ' but with different products therefore merge into one row. Every column selected here
        ' apart from the SUMs must also appear in sqlGroupBy below.
        Dim selectCmd As String = "SELECT  " & FieldNames.PackrunId & ", " & FieldNames.PackrunCode & ", " & FieldNames.PackrunTypeDescription & ", " & FieldNames.StartDateTime & ", " & FieldNames.EndDateTime & ", " & FieldNames.FacilityCode & ", " & FieldNames.FacilityDescription & ", " & FieldNames.PlantingCode & ", " & FieldNames.BatchCode & ", " & FieldNames.SupplierModuleCode & ", " & FieldNames.SupplierCode & ", " & FieldNames.SupplierDescription & ", " & FieldNames.GradeCode & ", " & FieldNames.GradeDescription & ", " & FieldNames.ProductSizeCode & ", " & FieldNames.ProductSizeDescription & ", " & FieldNames.FruitPerPack & ", " & FieldNames.MmCount & ", " & FieldNames.Marketable & ", " & FieldNames.IsRegrade & ", SUM(" & FieldNames.PackedWeight & ") AS " & FieldNames.PackedWeight & ", SUM(" & FieldNames.PackedQuantity & ") AS " & FieldNames.PackedQuantity & ", " & FieldNames.TotalPackedQuantity & ", " & FieldNames.TotalPackedWeight & " FROM dbo.vw_RunPackoutReport"

        ' Lists exactly the non-summed SELECT columns, including TotalPackedQuantity and
        ' TotalPackedWeight as the view holds them. Rows that differ in those view totals stay
        ' separate, even though the loop below then gives every row of a run the same recomputed
        ' totals.
        sqlGroupBy = "GROUP BY  " & FieldNames.PackrunId & ", " & FieldNames.PackrunCode & ", " & FieldNames.PackrunTypeDescription & ", " & FieldNames.StartDateTime & ", " & FieldNames.EndDateTime & ", " & FieldNames.FacilityCode & ", " & FieldNames.FacilityDescription & ", " & FieldNames.PlantingCode & ", " & FieldNames.BatchCode & ", " & FieldNames.SupplierModuleCode & ", " & FieldNames.SupplierCode & ", " & FieldNames.SupplierDescription & ", " & FieldNames.GradeCode & ", " & FieldNames.GradeDescription & ", " & FieldNames.ProductSizeCode & ", " & FieldNames.ProductSizeDescription & ", " & FieldNames.FruitPerPack & ", " & FieldNames.MmCount & ", " & FieldNames.Marketable & ", " & FieldNames.IsRegrade & ", " & FieldNames.TotalPackedQuantity & ", " & FieldNames.TotalPackedWeight

        Dim ds As DataTable

        Try
            Using cmd = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectCmd, sqlwhere, sqlOrderBy, sqlGroupBy)
                ds = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' For each distinct ProductRun: set TotalPackedWeight/Quantity/TcEs admin pallets
            For Each o In ds.AsEnumerable.GroupBy(Function(g) g.NzInt("PackrunId"))
                ' Only quantity and weight are totalled, because this result has no TCEs or
                ' TotalTCEs column; a DataRow indexer throws for a column name the table lacks.
                ' For example, run 5 with a grade A row of 200 and a grade B row of 50 gets
                ' TotalPackedWeight 250 on both rows.
                Dim totalPackedQuantity = o.Sum(Function(x) x.NzDec("PackedQuantity"))
                Dim totalPackedWeight = o.Sum(Function(x) x.NzDec("PackedWeight"))
                For Each a In o
                    a("TotalPackedQuantity") = totalPackedQuantity
                    a("TotalPackedWeight") = totalPackedWeight
                Next
            Next

            ' The Total columns of the returned rows hold sums over the filtered result only. A
            ' filter that drops some grades of a run therefore lowers that run's totals as well.
            Return ds

        Catch ex As Exception
            ' A failure in the where-clause builder, which runs before the Try, propagates
            ' unchanged. Anything inside the Try reaches the caller as a plain Exception carrying
            ' only the message.
            Throw New Exception(ex.Message)
        End Try
    End Function 'FetchBRADANORDataSource

    ''' <summary>
    ''' Members take the default values 0 to 57, in the same order as the parameterless
    ''' ListAsDataTable SELECT, FieldNames.OpenRecordSelect, FieldNames.ToArray and the cases of
    ''' GetPropertysFieldName. A member's value is therefore its column's position in those lists:
    ''' GradeCode is 0, PackrunId is 40 and PackoutReportComments is 57. Inserting or reordering a
    ''' member shifts every later value, so all those lists must change together. The values do not
    ''' match column positions in the two grouped query results.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        GradeCode
        GradeDescription
        Marketable
        IsRegrade
        WasteProduct
        ProductSizeCode
        ProductSizeDescription
        HandlingUnitCode
        HandlingUnitDescription
        ProductCode
        ProductDescription
        FruitPerPack
        PalletId
        PalletNumber
        PoNumber
        ProduceId
        PackedQuantity
        PackedWeight
        TcEs
        Packout
        TotalPackedQuantity
        TotalPackedWeight
        TotalTcEs
        Inweight
        FruitTipped
        Count
        MmCount
        MmCountMin
        MmCountMax
        IsWaste
        Tag
        ProductGroupCode
        ProductGroupDescription
        WasteProductId
        WasteProductCode
        WasteProductDescription
        WasteGradeCode
        WasteGradeDescription
        WasteIncludeInSizeProfile
        IncludeInSizeProfile
        PackrunId
        StartDateTime
        EndDateTime
        PackrunCode
        FacilityCode
        FacilityDescription
        PackrunTypeDescription
        BatchCode
        PlantingCode
        SupplierModuleCode
        SupplierCode
        SupplierDescription
        SupplierModuleDescription
        AreaPlanted
        PlantingVarietyCode
        PlantingVarietyDescription
        IncludeInTonnesPerHectareCalculation
        PackoutReportComments
    End Enum

    ''' <summary>
    ''' Each property stores or reads one filter condition through the base class, keyed by
    ''' TABLE_NAME and a FieldNames column name. Setters pass a DbType chosen by the property's type
    ''' (AnsiString for text, or Int32, Decimal, Double, Boolean or DateTime) together with the
    ''' arithOperator argument, which defaults to "=". Getters ignore arithOperator and pass
    ''' GetFilterValue a per-type third argument: "", 0, False or New DateTime.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Public filter Properties"

        ''' <summary>
        ''' GradeCode is the only filter property with attributes: a RadPropertyKey built from
        ''' TABLE_NAME and the GradeCode column name, and a DisplayName whose text is "False".
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, vw_RunPackoutReport.FieldNames.GradeCode)>
        <ComponentModel.DisplayName("False")>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                ' The setter takes arithOperator from the property's index. A caller therefore
                ' writes, for example, GradeCode(">=") = value to record a comparison other than
                ' equality, while a plain assignment records "=".
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.GradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Marketable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, vw_RunPackoutReport.FieldNames.Marketable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.Marketable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IsRegrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, vw_RunPackoutReport.FieldNames.IsRegrade, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.IsRegrade, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property WasteProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteProduct, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteProduct, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductSizeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.HandlingUnitDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, vw_RunPackoutReport.FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Scalar filter on the PalletID column. The write-only PalletIds property below targets
        ''' the same column with a list of values.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the PalletId filter. It targets the same PalletID column with
        ''' DbType Int32 and passes "PalletIds" as both of the last two SetFilter arguments. Having
        ''' no getter, a list once set cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PoNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the ProduceId filter, built the same way as PalletIds, passing "ProduceIds"
        ''' as both extra arguments.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property
        Public Property PackedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackedQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackedQuantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackedWeight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackedWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, vw_RunPackoutReport.FieldNames.TcEs, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.TcEs, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Packout and the three Total filters use Double and DbType.Double, while PackedWeight,
        ''' TcEs and Inweight use Decimal. The aggregated ListAsDataTable overwrites Packout and the
        ''' Totals after the query returns, so a filter on these columns matches the view's values,
        ''' not the recomputed ones.
        ''' </summary>
        Public Property Packout(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(TABLE_NAME, vw_RunPackoutReport.FieldNames.Packout, 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.Packout, DbType.Double, value, arithOperator)
            End Set
        End Property

        Public Property TotalPackedQuantity(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(TABLE_NAME, vw_RunPackoutReport.FieldNames.TotalPackedQuantity, 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.TotalPackedQuantity, DbType.Double, value, arithOperator)
            End Set
        End Property

        Public Property TotalPackedWeight(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(TABLE_NAME, vw_RunPackoutReport.FieldNames.TotalPackedWeight, 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.TotalPackedWeight, DbType.Double, value, arithOperator)
            End Set
        End Property

        Public Property TotalTcEs(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(TABLE_NAME, vw_RunPackoutReport.FieldNames.TotalTcEs, 0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.TotalTcEs, DbType.Double, value, arithOperator)
            End Set
        End Property

        Public Property Inweight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, vw_RunPackoutReport.FieldNames.Inweight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.Inweight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property FruitTipped(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, vw_RunPackoutReport.FieldNames.FruitTipped, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.FruitTipped, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, vw_RunPackoutReport.FieldNames.Count, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.Count, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' MmCount is a text filter using AnsiString, while MmCountMin and MmCountMax are Int32
        ''' filters.
        ''' </summary>
        Public Property MmCount(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.MmCount, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.MmCount, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MmCountMin(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, vw_RunPackoutReport.FieldNames.MmCountMin, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.MmCountMin, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MmCountMax(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, vw_RunPackoutReport.FieldNames.MmCountMax, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.MmCountMax, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property IsWaste(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, vw_RunPackoutReport.FieldNames.IsWaste, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.IsWaste, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Tag(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.Tag, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.Tag, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductGroupCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductGroupDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.ProductGroupDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property WasteProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the WasteProductId filter, passing "WasteProductIds" as both extra
        ''' SetFilter arguments.
        ''' </summary>
        Public WriteOnly Property WasteProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteProductId, DbType.Int32, value, arithOperator, "WasteProductIds", "WasteProductIds")
            End Set
        End Property
        Public Property WasteProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property WasteProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property WasteGradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteGradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteGradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property WasteGradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteGradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteGradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property WasteIncludeInSizeProfile(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteIncludeInSizeProfile, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.WasteIncludeInSizeProfile, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property IncludeInSizeProfile(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, vw_RunPackoutReport.FieldNames.IncludeInSizeProfile, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.IncludeInSizeProfile, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the PackrunId filter, passing "PackrunIds" as both extra SetFilter
        ''' arguments.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property
        ''' <summary>
        ''' Date filters pass DbType.DateTime. The getter's third argument is New DateTime, the
        ''' DateTime default value.
        ''' </summary>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, vw_RunPackoutReport.FieldNames.StartDateTime, New DateTime)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.StartDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from-to condition on StartDateTime through SetDateRange instead of SetFilter,
        ''' so no arithOperator is involved. The same column can also be filtered through the
        ''' StartDateTime property.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, vw_RunPackoutReport.FieldNames.StartDateTime, fromDate, toDate)
        End Sub
        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, vw_RunPackoutReport.FieldNames.EndDateTime, New DateTime)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.EndDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same as StartDateTimeRangeSet, but applied to the EndDateTime column.
        ''' </summary>
        Public Sub EndDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, vw_RunPackoutReport.FieldNames.EndDateTime, fromDate, toDate)
        End Sub
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackrunCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackrunCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.FacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackrunTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackrunTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.BatchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.BatchCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.SupplierModuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.SupplierModuleCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.SupplierModuleDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.SupplierModuleDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property AreaPlanted(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, vw_RunPackoutReport.FieldNames.AreaPlanted, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.AreaPlanted, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PlantingVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PlantingVarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PlantingVarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PlantingVarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PlantingVarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property IncludeInTonnesPerHectareCalculation(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, vw_RunPackoutReport.FieldNames.IncludeInTonnesPerHectareCalculation, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.IncludeInTonnesPerHectareCalculation, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last filter property. FilterArguments has one property for each of the 58 names
        ''' GetPropertysFieldName accepts, plus the four list forms and the two date-range methods.
        ''' </summary>
        Public Property PackoutReportComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackoutReportComments, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_RunPackoutReport.FieldNames.PackoutReportComments, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
#End Region

    End Class

    ''' <summary>
    ''' Column names of the view as the SQL texts and the result tables spell them. Constant names
    ''' and values match except for seven capitalisation differences: PalletID, PONumber, TCEs,
    ''' TotalTCEs, MMCount, MMCountMin and MMCountMax. The query methods' in-memory code uses
    ''' literal strings equal to these values, such as "TCEs" and "TotalTCEs", so a changed value
    ''' must also be changed there.
    ''' </summary>
    Public Class FieldNames
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const Marketable As String = "Marketable"
        Public Const IsRegrade As String = "IsRegrade"
        Public Const WasteProduct As String = "WasteProduct"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const PalletId As String = "PalletID"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PoNumber As String = "PONumber"
        Public Const ProduceId As String = "ProduceId"
        Public Const PackedQuantity As String = "PackedQuantity"
        Public Const PackedWeight As String = "PackedWeight"
        ''' <summary>
        ''' Also serves as the alias of the SUM in both ListAsDataTable SELECT texts, so the summed
        ''' column keeps this name and the loop that reads "TCEs" finds it.
        ''' </summary>
        Public Const TcEs As String = "TCEs"
        Public Const Packout As String = "Packout"
        Public Const TotalPackedQuantity As String = "TotalPackedQuantity"
        Public Const TotalPackedWeight As String = "TotalPackedWeight"
        Public Const TotalTcEs As String = "TotalTCEs"
        Public Const Inweight As String = "Inweight"
        Public Const FruitTipped As String = "FruitTipped"
        Public Const Count As String = "Count"
        Public Const MmCount As String = "MMCount"
        Public Const MmCountMin As String = "MMCountMin"
        Public Const MmCountMax As String = "MMCountMax"
        Public Const IsWaste As String = "IsWaste"
        Public Const Tag As String = "Tag"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const WasteProductId As String = "WasteProductId"
        Public Const WasteProductCode As String = "WasteProductCode"
        Public Const WasteProductDescription As String = "WasteProductDescription"
        Public Const WasteGradeCode As String = "WasteGradeCode"
        Public Const WasteGradeDescription As String = "WasteGradeDescription"
        Public Const WasteIncludeInSizeProfile As String = "WasteIncludeInSizeProfile"
        Public Const IncludeInSizeProfile As String = "IncludeInSizeProfile"
        Public Const PackrunId As String = "PackrunId"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const BatchCode As String = "BatchCode"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const AreaPlanted As String = "AreaPlanted"
        Public Const PlantingVarietyCode As String = "PlantingVarietyCode"
        Public Const PlantingVarietyDescription As String = "PlantingVarietyDescription"
        Public Const IncludeInTonnesPerHectareCalculation As String = "IncludeInTonnesPerHectareCalculation"
        Public Const PackoutReportComments As String = "PackoutReportComments"

        ''' <summary>
        ''' SELECT of all 58 columns in enum order, without the dbo.vw_RunPackoutReport prefix and
        ''' with no WHERE, GROUP BY or ORDER BY. It is fixed at compile time from the constants
        ''' above, so changing a column constant changes this text too.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " &
                GradeCode & ", " &
                GradeDescription & ", " &
                Marketable & ", " &
                IsRegrade & ", " &
                WasteProduct & ", " &
                ProductSizeCode & ", " &
                ProductSizeDescription & ", " &
                HandlingUnitCode & ", " &
                HandlingUnitDescription & ", " &
                ProductCode & ", " &
                ProductDescription & ", " &
                FruitPerPack & ", " &
                PalletId & ", " &
                PalletNumber & ", " &
                PoNumber & ", " &
                ProduceId & ", " &
                PackedQuantity & ", " &
                PackedWeight & ", " &
                TcEs & ", " &
                Packout & ", " &
                TotalPackedQuantity & ", " &
                TotalPackedWeight & ", " &
                TotalTcEs & ", " &
                Inweight & ", " &
                FruitTipped & ", " &
                Count & ", " &
                MmCount & ", " &
                MmCountMin & ", " &
                MmCountMax & ", " &
                IsWaste & ", " &
                Tag & ", " &
                ProductGroupCode & ", " &
                ProductGroupDescription & ", " &
                WasteProductId & ", " &
                WasteProductCode & ", " &
                WasteProductDescription & ", " &
                WasteGradeCode & ", " &
                WasteGradeDescription & ", " &
                WasteIncludeInSizeProfile & ", " &
                IncludeInSizeProfile & ", " &
                PackrunId & ", " &
                StartDateTime & ", " &
                EndDateTime & ", " &
                PackrunCode & ", " &
                FacilityCode & ", " &
                FacilityDescription & ", " &
                PackrunTypeDescription & ", " &
                BatchCode & ", " &
                PlantingCode & ", " &
                SupplierModuleCode & ", " &
                SupplierCode & ", " &
                SupplierDescription & ", " &
                SupplierModuleDescription & ", " &
                AreaPlanted & ", " &
                PlantingVarietyCode & ", " &
                PlantingVarietyDescription & ", " &
                IncludeInTonnesPerHectareCalculation & ", " &
                PackoutReportComments &
                " FROM dbo.vw_RunPackoutReport"

        ''' <summary>
        ''' Builds a new array on every call, holding the 58 column names in enum order. A caller
        ''' can therefore alter the returned array without affecting the constants or later calls.
        ''' For example, ToArray()(ListAsDataTableColumnIndex.TcEs), at index 18, is "TCEs".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                GradeCode,
                GradeDescription,
                Marketable,
                IsRegrade,
                WasteProduct,
                ProductSizeCode,
                ProductSizeDescription,
                HandlingUnitCode,
                HandlingUnitDescription,
                ProductCode,
                ProductDescription,
                FruitPerPack,
                PalletId,
                PalletNumber,
                PoNumber,
                ProduceId,
                PackedQuantity,
                PackedWeight,
                TcEs,
                Packout,
                TotalPackedQuantity,
                TotalPackedWeight,
                TotalTcEs,
                Inweight,
                FruitTipped,
                Count,
                MmCount,
                MmCountMin,
                MmCountMax,
                IsWaste,
                Tag,
                ProductGroupCode,
                ProductGroupDescription,
                WasteProductId,
                WasteProductCode,
                WasteProductDescription,
                WasteGradeCode,
                WasteGradeDescription,
                WasteIncludeInSizeProfile,
                IncludeInSizeProfile,
                PackrunId,
                StartDateTime,
                EndDateTime,
                PackrunCode,
                FacilityCode,
                FacilityDescription,
                PackrunTypeDescription,
                BatchCode,
                PlantingCode,
                SupplierModuleCode,
                SupplierCode,
                SupplierDescription,
                SupplierModuleDescription,
                AreaPlanted,
                PlantingVarietyCode,
                PlantingVarietyDescription,
                IncludeInTonnesPerHectareCalculation,
                PackoutReportComments}
        End Function

    End Class

#End Region

End Class
