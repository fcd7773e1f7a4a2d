''' <summary>
''' Reads rows of one database view into a DataTable, filtered by caller-set conditions and always
''' sorted newest harvest first. The outer class keeps the system arguments and transaction it was
''' built with and hands both to the shared data helpers, so the query runs under whatever
''' transaction the caller supplied. The nested FilterArguments class records conditions keyed by
''' the view name and a column name from FieldNames, and ListAsDataTable turns those into the WHERE
''' clause. GetPropertysFieldName maps member names to column names for filter expressions,
''' FieldNames lists the columns, and ListAsDataTableColumnIndex gives each column's position in the
''' returned table. Adding, removing or renaming a column means changing the SELECT text, the Select
''' Case, FieldNames, ToArray, OpenRecordSelect, the enum and FilterArguments together.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_BatchViewPackrunCreationInwardsReceipts
    ''' <summary>
    ''' Set only by the constructor and passed unchanged to CreateCommand and ExecuteDataTable on
    ''' every query.
    ''' </summary>
    Dim mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Passed to both data helpers so the query joins the caller's unit of work; nothing in this
    ''' class commits, rolls back or disposes it, so the caller keeps ownership.
    ''' </summary>
    Dim mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Used as the table key in every FilterArguments entry and returned by TableName; it matches
    ''' the view named in the SQL text, without the dbo schema prefix.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_BatchViewPackrunCreationInwardsReceipts"

    ''' <summary>
    ''' Maps a reflected member to the database column it stands for, so filter expressions written
    ''' against property names can be turned into column names. Matching uses the member's name
    ''' only, not its type. For example, a member named SupplierModule yields "Supplier Module",
    ''' while BatchId yields "BatchId" unchanged.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name

            Case "BatchId" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.BatchId
            Case "Batch" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.Batch
            Case "HarvestDate" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.HarvestDate
            Case "PlantingId" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.PlantingId
            Case "Planting" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.Planting
            Case "SupplierId" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.SupplierId
            Case "Supplier" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.Supplier
            Case "SupplierModuleId" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.SupplierModuleId
            ' This is the one case where member name and column name differ: the column name has a
            ' space, which the SELECT text wraps in brackets.
            Case "SupplierModule" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.SupplierModule
            Case "InwardsReceipt" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.InwardsReceipt
            Case "ReceiptedDate" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.ReceiptedDate
            Case "NumberOfPallets" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.NumberOfPallets
            Case "ProduceId" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.ProduceId
            Case "VarietyId" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.VarietyId
            Case "PlantedDate" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.PlantedDate
            Case "EndDate" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.EndDate
            Case "FacilityId" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.FacilityId
            Case "Facility" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.Facility
            Case "VarietyDescription" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.VarietyDescription
            Case "MinimumHarvestDate" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.MinimumHarvestDate
            Case "SeasonId" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.SeasonId
            Case "SeasonCode" : Return vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.SeasonCode

            Case Else
                ' Any name without a case ends up here, including TableName and the write-only
                ' list properties such as BatchIds. The message names the member so the caller can
                ' see which property was rejected.
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns only the type name, "vw_BatchViewPackrunCreationInwardsReceipts", so it identifies
    ''' the view rather than showing any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME for callers that hold an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds a fixed SELECT of all 22 view columns, gets the WHERE text from
    ''' CreateWhereFromArrayList using filterArgs, and fixes the order to HarvestDate descending. It
    ''' then lets CreateCommand combine these parts with an empty join clause and runs the command
    ''' through ExecuteDataTable. Both helper calls use the same system arguments and transaction as
    ''' the constructor. The result's columns come back in SELECT order, which is the order
    ''' ListAsDataTableColumnIndex relies on.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' Starts empty but is always replaced by the fixed HarvestDate ordering before the command
        ' is built.
        Dim CurrentSQLOrderBy As String = String.Empty
        Dim CurrentSQLWhere As String
        Dim returnDT As System.Data.DataTable
        ' Never filled in, so the query reads the view alone and no other table can be referenced
        ' by the filters.
        Dim AfterFromInnerJoins As String = String.Empty

        '***************************************************************************************************
        '   Create the SQL statement
        '***************************************************************************************************

        Dim SQLStatement As String = "SELECT  dbo.vw_BatchViewPackrunCreationInwardsReceipts.BatchId, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.Batch, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.HarvestDate, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.PlantingId, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.Planting, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.SupplierId, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.Supplier, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.SupplierModuleId, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.[Supplier Module], " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.InwardsReceipt, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.ReceiptedDate, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.NumberOfPallets, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.ProduceId, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.VarietyId, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.PlantedDate, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.EndDate, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.FacilityId, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.Facility, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.VarietyDescription, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.MinimumHarvestDate, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.SeasonId, " _
        & "dbo.vw_BatchViewPackrunCreationInwardsReceipts.SeasonCode " _
        & "FROM dbo.vw_BatchViewPackrunCreationInwardsReceipts"

        '**********************************************************************************************************************
        '   Create the filter selection.
        '**********************************************************************************************************************
        CurrentSQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        'BatchId
        'Batch
        'HarvestDate
        'PlantingId
        'Planting
        'SupplierId
        'Supplier
        'SupplierModuleId
        'Supplier Module
        'InwardsReceipt
        'ReceiptedDate
        'NumberOfPallets
        'ProduceId
        'VarietyId
        'PlantedDate
        'EndDate
        'FacilityId
        'Facility
        'VarietyDescription
        'MinimumHarvestDate
        'SeasonId
        'SeasonCode

        '*********************************************************************************************************************
        '   Order the result set.
        '*********************************************************************************************************************
        CurrentSQLOrderBy = " ORDER BY HarvestDate DESC"

        '**********************************************************************************************************************
        '   Create a command object
        '**********************************************************************************************************************
        Try
            ' CreateCommand receives the base statement, WHERE text, ORDER BY and join text as
            ' separate pieces together with filterArgs, so it can assemble them and take its
            ' parameter values from the same filter entries. The Using block disposes the command
            ' as soon as the table has been filled.
            Using dbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, Me.mdbTransaction, filterArgs, SQLStatement, _
                                                                CurrentSQLWhere, CurrentSQLOrderBy, AfterFromInnerJoins)
                ' The returned table outlives the disposed command. Column order follows the
                ' SELECT: for example, column 8 holds [Supplier Module], matching
                ' ListAsDataTableColumnIndex.SupplierModule = 8.
                returnDT = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mdbTransaction, dbCommand)
            End Using
            ' Reached only after ExecuteDataTable succeeds, so returnDT is always assigned at this
            ' point.
            Return returnDT

        Catch ex As Exception
            ' Every failure, from building or running the command, is rethrown as a plain
            ' Exception that carries only the message text. The original exception type, stack
            ' trace and inner exception do not reach the caller, so callers can only catch
            ' System.Exception here.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores both arguments as they are, without checking them; every later ListAsDataTable call
    ''' on this instance uses them.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' The class inherits directly from Object, so this call does no setup of its own.
        MyBase.New()
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Holds query conditions for this view in the BaseFilterArguments store. Each entry is keyed
    ''' by TABLE_NAME and a FieldNames column, and has a DbType, a value and an operator. Every
    ''' property setter takes an optional operator that defaults to "=". Getters ignore the operator
    ''' and pass a type-specific default to GetFilterValue: 0 for Integer, "" for String and
    ''' Date.MinValue for Date.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Of all the filter properties, only BatchId carries these two attributes; the second
        ''' pairs the view name with the BatchId column.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <Torvovia.Interfaces.RadPropertyKey("vw_BatchViewPackrunCreationInwardsReceipts", "BatchId")> _
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The arithOperator argument is not used here, so reading args.BatchId(">") looks
                ' up the same entry as args.BatchId.
                Return Me.GetFilterValue(Of Integer)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(ByVal value As Integer)
                ' For example, args.BatchId(">") = 100 records the condition BatchId > 100 as an
                ' Int32 value; plain args.BatchId = 100 records BatchId = 100.
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.BatchId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form that filters the same BatchId column with several Int32 values in
        ''' one call. It goes through a SetFilter overload that also takes the name "BatchIds"
        ''' twice. No getter exists, so a list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        Public Property Batch(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.Batch, "")
            End Get
            Set(ByVal value As String)
                ' Text columns are sent as AnsiString, that is, non-Unicode strings, and this
                ' holds for every String property in this class.
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.Batch, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the default passed to GetFilterValue for every Date property in
                ' this class.
                Return Me.GetFilterValue(Of Date)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.HarvestDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.HarvestDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records both bounds on HarvestDate in one call through SetDateRange. It takes no
        ''' operator argument, so the comparison used is decided by SetDateRange.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.PlantingId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.PlantingId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' Same list pattern as BatchIds, aimed at the PlantingId column.
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        Public Property Planting(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.Planting, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.Planting, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SupplierId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' Filters several SupplierId values at once; setting it alongside SupplierId
                ' records two entries for the same column.
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.Supplier, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.Supplier, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SupplierModuleId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SupplierModuleId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        Public Property SupplierModule(Optional ByVal arithOperator As String = "=") As String
            Get
                ' This is the one filter key containing a space, "Supplier Module", taken from
                ' FieldNames.SupplierModule.
                Return Me.GetFilterValue(Of String)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SupplierModule, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SupplierModule, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceipt(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.InwardsReceipt, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.InwardsReceipt, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.ReceiptedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.ReceiptedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Range counterpart of ReceiptedDate; like the other RangeSet methods, it passes the
            ' view name, the column, fromDate and toDate to SetDateRange.
            SetDateRange(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' NumberOfPallets is the only Integer column with no matching list property, so it can
        ''' only be filtered one value at a time.
        ''' </summary>
        Public Property NumberOfPallets(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.NumberOfPallets, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.NumberOfPallets, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.ProduceId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' List filter on ProduceId, built the same way as the other Ids properties.
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.VarietyId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' List filter on VarietyId, built the same way as the other Ids properties.
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property PlantedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.PlantedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.PlantedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub PlantedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Each of the five Date columns has a RangeSet method like this one.
            SetDateRange(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.PlantedDate, fromDate, toDate)
        End Sub

        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.EndDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.EndDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.EndDate, fromDate, toDate)
        End Sub

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.FacilityId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' List filter on FacilityId, built the same way as the other Ids properties.
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Property Facility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.Facility, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.Facility, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.VarietyDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MinimumHarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.MinimumHarvestDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Filters on MinimumHarvestDate, a separate column from HarvestDate; the result
                ' ordering always uses HarvestDate.
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.MinimumHarvestDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub MinimumHarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.MinimumHarvestDate, fromDate, toDate)
        End Sub

        Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SeasonId, 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SeasonId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SeasonIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' List filter on SeasonId, built the same way as the other Ids properties.
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SeasonId, DbType.Int32, value, arithOperator, "SeasonIds", "SeasonIds")
            End Set
        End Property

        Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SeasonCode, "")
            End Get
            Set(ByVal value As String)
                ' SeasonCode is the last filter property and, like the other text columns, is sent
                ' as AnsiString.
                Me.SetFilter(vw_BatchViewPackrunCreationInwardsReceipts.TABLE_NAME, FieldNames.SeasonCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names exactly as the view exposes them, used as filter keys and as results of
    ''' GetPropertysFieldName. Each constant's name matches a property of the outer filter class,
    ''' except that the SupplierModule value contains a space.
    ''' </summary>
    Public Class FieldNames
        Public Const BatchId As String = "BatchId"
        Public Const Batch As String = "Batch"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PlantingId As String = "PlantingId"
        Public Const Planting As String = "Planting"
        Public Const SupplierId As String = "SupplierId"
        Public Const Supplier As String = "Supplier"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        ''' <summary>
        ''' SQL text that uses this name needs brackets, as the SELECT strings in this class show
        ''' with [Supplier Module].
        ''' </summary>
        Public Const SupplierModule As String = "Supplier Module"
        Public Const InwardsReceipt As String = "InwardsReceipt"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const NumberOfPallets As String = "NumberOfPallets"
        Public Const ProduceId As String = "ProduceId"
        Public Const VarietyId As String = "VarietyId"
        Public Const PlantedDate As String = "PlantedDate"
        Public Const EndDate As String = "EndDate"
        Public Const FacilityId As String = "FacilityId"
        Public Const Facility As String = "Facility"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const MinimumHarvestDate As String = "MinimumHarvestDate"
        Public Const SeasonId As String = "SeasonId"
        Public Const SeasonCode As String = "SeasonCode"

        ''' <summary>
        ''' A self-contained query over the same 22 columns in the same order, using unqualified
        ''' column names. ListAsDataTable does not use it; it builds its own fully qualified SELECT.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  BatchId, Batch, HarvestDate, PlantingId, Planting, SupplierId, Supplier, SupplierModuleId, [Supplier Module], InwardsReceipt, ReceiptedDate, NumberOfPallets, ProduceId, VarietyId, PlantedDate, EndDate, FacilityId, Facility, VarietyDescription, MinimumHarvestDate, SeasonId, SeasonCode FROM dbo.vw_BatchViewPackrunCreationInwardsReceipts"

        ''' <summary>
        ''' Returns a new array of the 22 column names each time it is called, in the same order as
        ''' the SELECT list and ListAsDataTableColumnIndex. Qualified and unqualified references
        ''' resolve to the same constants, so element 8 is "Supplier Module".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
            {BatchId, vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.Batch, HarvestDate, PlantingId, vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.Planting, SupplierId, _
             vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.Supplier, SupplierModuleId, vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.SupplierModule, vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.InwardsReceipt, ReceiptedDate, NumberOfPallets, _
             ProduceId, VarietyId, PlantedDate, EndDate, FacilityId, vw_BatchViewPackrunCreationInwardsReceipts.FieldNames.Facility, VarietyDescription, MinimumHarvestDate, SeasonId, SeasonCode}
        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the table returned by ListAsDataTable. For example,
    ''' row(ListAsDataTableColumnIndex.SeasonCode) reads column 21. These positions are valid only
    ''' while the SELECT keeps this column order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        BatchId = 0
        Batch = 1
        HarvestDate = 2
        PlantingId = 3
        Planting = 4
        SupplierId = 5
        Supplier = 6
        SupplierModuleId = 7
        SupplierModule = 8
        InwardsReceipt = 9
        ReceiptedDate = 10
        NumberOfPallets = 11
        ProduceId = 12
        VarietyId = 13
        PlantedDate = 14
        EndDate = 15
        FacilityId = 16
        Facility = 17
        VarietyDescription = 18
        MinimumHarvestDate = 19
        SeasonId = 20
        ''' <summary>
        ''' The last index is 21, which gives 22 columns, the same count as FieldNames.ToArray
        ''' returns.
        ''' </summary>
        SeasonCode = 21
    End Enum

End Class
