' Reads rows from the database view vw_BatchViewPackrunCreation into a DataTable. The caller
' builds a FilterArguments instance, setting a value or a list of values per column, and passes it
' to ListAsDataTable. ListAsDataTable turns the filters into a WHERE clause, adds a fixed column
' list and a newest-harvest-first ordering, and runs the command with the system arguments and
' transaction given to the constructor. FieldNames holds the column names that the filters, the
' SELECT and the member-name lookup share. ListAsDataTableColumnIndex gives each column's position
' in the result.
Imports FPMPWrappers = DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Reflection
Imports DorleZa.Interfaces.Models
Imports Dapper
Imports DorleZa.DapperObjects
Imports DorleZa.Models


''' <summary>
''' DataContract marks the class for data-contract serialization. No member carries a DataMember
''' attribute, so only the class itself is marked.
''' </summary>
<DataContract()>
Public Class vw_BatchViewPackrunCreation

    ''' <summary>
    ''' Set once by the constructor and passed unchanged to CreateCommand and ExecuteDataTable on
    ''' every query. It is never checked for Nothing here.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The transaction given to the constructor. It goes to both CreateCommand and ExecuteDataTable
    ''' alongside mSysArgs, so every read through this instance uses the same one.
    ''' </summary>
    Private mdbTransaction As DbTransaction


#Region " Table Name Constant "
    ''' <summary>
    ''' Every FilterArguments property uses this as the table key, and TableName returns it. It must
    ''' match the view name in the FROM clauses below.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_BatchViewPackrunCreation"
#End Region

    ''' <summary>
    ''' Maps a member's name to the column name used in SQL. Matching is on the exact,
    ''' case-sensitive Name string. For example, a member named "SupplierModule" returns "Supplier
    ''' Module", with the space, and a member named "TableName" falls through to the throw.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name

            Case "BatchId" : Return FieldNames.BatchId
            Case "Batch" : Return FieldNames.Batch
            Case "HarvestDate" : Return FieldNames.HarvestDate
            Case "PlantingId" : Return FieldNames.PlantingId
            Case "Planting" : Return FieldNames.Planting
            Case "SupplierId" : Return FieldNames.SupplierId
            Case "Supplier" : Return FieldNames.Supplier
            Case "SupplierModuleId" : Return FieldNames.SupplierModuleId
            ' This is the one case where the property name and the column name differ, because the
            ' column contains a space.
            Case "SupplierModule" : Return FieldNames.SupplierModule
            Case "NumberOfPallets" : Return FieldNames.NumberOfPallets
            Case "ProduceId" : Return FieldNames.ProduceId
            Case "VarietyId" : Return FieldNames.VarietyId
            Case "PlantedDate" : Return FieldNames.PlantedDate
            Case "EndDate" : Return FieldNames.EndDate
            Case "FacilityId" : Return FieldNames.FacilityId
            Case "Facility" : Return FieldNames.Facility
            Case "VarietyDescription" : Return FieldNames.VarietyDescription
            Case "MinimumHarvestDate" : Return FieldNames.MinimumHarvestDate
            Case "SeasonId" : Return FieldNames.SeasonId
            Case "SeasonCode" : Return FieldNames.SeasonCode
        End Select
        ' Reached only when no Case matched. The message names the member, so the caller can tell
        ' which member cannot be used in a filter.
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function


#Region " ToString "
    ''' <summary>
    ''' Returns the runtime type name, which is "vw_BatchViewPackrunCreation" for this class, rather
    ''' than any column value.
    ''' </summary>
    Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

#End Region

    ''' <summary>
    ''' An instance-level way to read TABLE_NAME, for callers that hold an object instead of the
    ''' type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#Region "Read Records"

    ''' <summary>
    ''' Returns every view column for the rows that match filterArgs. Rows are sorted by
    ''' HarvestDate, newest first. Column order follows ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim whereClause As String
        Dim orderBy As String = String.Empty
        Dim havingClause As String = String.Empty
        ' Each column is qualified with the view name, and the spaced column is bracketed as
        ' [Supplier Module]. If you add, remove or reorder a column here, also update
        ' ListAsDataTableColumnIndex, FieldNames.ToArray and OpenRecordSelect so that ordinal
        ' reads still line up.
        Dim selectStatement As String = "SELECT  dbo.vw_BatchViewPackrunCreation.BatchId, dbo.vw_BatchViewPackrunCreation.Batch, dbo.vw_BatchViewPackrunCreation.HarvestDate, dbo.vw_BatchViewPackrunCreation.PlantingId, dbo.vw_BatchViewPackrunCreation.Planting, dbo.vw_BatchViewPackrunCreation.SupplierId, dbo.vw_BatchViewPackrunCreation.Supplier, dbo.vw_BatchViewPackrunCreation.SupplierModuleId, dbo.vw_BatchViewPackrunCreation.[Supplier Module], dbo.vw_BatchViewPackrunCreation.NumberOfPallets, dbo.vw_BatchViewPackrunCreation.ProduceId, dbo.vw_BatchViewPackrunCreation.VarietyId, dbo.vw_BatchViewPackrunCreation.PlantedDate, dbo.vw_BatchViewPackrunCreation.EndDate, dbo.vw_BatchViewPackrunCreation.FacilityId, dbo.vw_BatchViewPackrunCreation.Facility, dbo.vw_BatchViewPackrunCreation.VarietyDescription, dbo.vw_BatchViewPackrunCreation.MinimumHarvestDate, dbo.vw_BatchViewPackrunCreation.SeasonId, dbo.vw_BatchViewPackrunCreation.SeasonCode FROM dbo.vw_BatchViewPackrunCreation"

        ' The WHERE text comes entirely from the filters set on filterArgs. The same filterArgs is
        ' passed to CreateCommand on the next lines.
        whereClause = CreateWhereFromArrayList(filterArgs)

        ' The sort order is fixed here, so a caller cannot change it through filterArgs.
        ' havingClause stays empty, so no HAVING clause is ever passed.
        orderBy = " ORDER BY HarvestDate DESC"
        Try
            ' Using disposes the command after ExecuteDataTable returns, or if it throws. The
            ' DataTable is returned from inside the Using block.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereClause, orderBy, havingClause)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message text.
            ' Catching a specific exception type around ListAsDataTable will not match.
            Throw New Exception(ex.Message)
        End Try

    End Function
#End Region


#Region "FilterArguments"

    ''' <summary>
    ''' Names BatchId as the default member for this filter class. Each property below stores its
    ''' value through the base class, keyed by TABLE_NAME plus a FieldNames column.
    ''' </summary>
    <DefaultMember("BatchId")>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' These two attributes apply only to BatchId. No other filter property in this class
        ''' carries them.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.BatchId)>
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' BatchId is the only getter that passes an explicit fallback of 0. The other
                ' getters call GetFilterValue with just the table and column.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(ByVal value As Integer)
                ' arithOperator defaults to "=" and is used only in the setter. For example,
                ' setting BatchId(">") = 100 stores the value 100 with the operator ">". The
                ' getter ignores the operator argument.
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only. It stores a whole list of ids against the same BatchId column as the
        ''' single-value property, with "BatchIds" passed as the two extra names. The other *Ids
        ''' properties follow this pattern for their own columns.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        ''' <summary>
        ''' Every text filter in this class is stored as DbType.AnsiString, a non-Unicode string
        ''' type. Integer ids use Int32 and dates use DateTime.
        ''' </summary>
        Public Property Batch(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Batch)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Batch, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Stores a from-to pair for HarvestDate through SetDateRange. It does not go through the
        ''' HarvestDate property and takes no operator argument.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' This getter gives no fallback value, unlike BatchId. The same holds for every
                ' other getter below.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PlantingId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        Public Property Planting(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Planting)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Planting, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Supplier)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Supplier, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierModuleId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleId, DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property

        Public Property SupplierModule(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModule)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModule, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' NumberOfPallets has a single-value filter only, with no list variant. The same is true
        ''' of the text columns and the date columns.
        ''' </summary>
        Public Property NumberOfPallets(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.NumberOfPallets)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.NumberOfPallets, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property PlantedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PlantedDate)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.PlantedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PlantedDate, EndDate and MinimumHarvestDate each get a range setter like
        ''' HarvestDateRangeSet, all routed through SetDateRange.
        ''' </summary>
        Public Sub PlantedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PlantedDate, fromDate, toDate)
        End Sub

        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.EndDate)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.EndDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.EndDate, fromDate, toDate)
        End Sub

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Property Facility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Facility)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Facility, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The filter works on the MinimumHarvestDate column as it exists in the view, separately
        ''' from HarvestDate.
        ''' </summary>
        Public Property MinimumHarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.MinimumHarvestDate)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.MinimumHarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub MinimumHarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.MinimumHarvestDate, fromDate, toDate)
        End Sub

        Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SeasonId)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SeasonId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SeasonIds adds a list filter on SeasonId, while SeasonCode below filters on the text
        ''' column.
        ''' </summary>
        Public WriteOnly Property SeasonIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SeasonId, DbType.Int32, value, arithOperator, "SeasonIds", "SeasonIds")
            End Set
        End Property

        Public Property SeasonCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SeasonCode)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SeasonCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
    End Class
#End Region

#Region " Field Names "
    ''' <summary>
    ''' Holds the SQL column names shared by GetPropertysFieldName, the filter properties and the
    ''' SELECT text. Changing a value here changes the column that all three target.
    ''' </summary>
    Public Class FieldNames
#Region " Field Name Constants "
        Public Const BatchId As String = "BatchId"
        Public Const Batch As String = "Batch"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PlantingId As String = "PlantingId"
        Public Const Planting As String = "Planting"
        Public Const SupplierId As String = "SupplierId"
        Public Const Supplier As String = "Supplier"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        ''' <summary>
        ''' The only constant whose value differs from its name. Any SQL built from it needs
        ''' brackets, as in the SELECT statements in this file.
        ''' </summary>
        Public Const SupplierModule As String = "Supplier Module"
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
#End Region
        ''' <summary>
        ''' Lists the same twenty columns as the select in ListAsDataTable, in the same order, but
        ''' without qualifying each column with the view name. It is not used elsewhere in this
        ''' file.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  BatchId, Batch, HarvestDate, PlantingId, Planting, SupplierId, Supplier, SupplierModuleId, [Supplier Module], NumberOfPallets, ProduceId, VarietyId, PlantedDate, EndDate, FacilityId, Facility, VarietyDescription, MinimumHarvestDate, SeasonId, SeasonCode FROM dbo.vw_BatchViewPackrunCreation"
        ''' <summary>
        ''' Returns the twenty column names in SELECT order, so index i here matches
        ''' ListAsDataTableColumnIndex value i.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {BatchId, Batch, HarvestDate, PlantingId, Planting, SupplierId, Supplier, SupplierModuleId, SupplierModule, NumberOfPallets, ProduceId, VarietyId, PlantedDate, EndDate, FacilityId, Facility, VarietyDescription, MinimumHarvestDate, SeasonId, SeasonCode}
        End Function
    End Class
#End Region

#Region " Column Names & Ordinals "
    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable from ListAsDataTable. They match the
    ''' order of the SELECT list, and must be renumbered if that list changes.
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
        ''' <summary>
        ''' For example, row(ListAsDataTableColumnIndex.SupplierModule) reads index 8, which is the
        ''' ninth selected column, [Supplier Module].
        ''' </summary>
        SupplierModule = 8
        NumberOfPallets = 9
        ProduceId = 10
        VarietyId = 11
        PlantedDate = 12
        EndDate = 13
        FacilityId = 14
        Facility = 15
        VarietyDescription = 16
        MinimumHarvestDate = 17
        SeasonId = 18
        SeasonCode = 19
    End Enum
#End Region


    ''' <summary>
    ''' The only constructor. Both values are kept for the lifetime of the instance and used by
    ''' every call to ListAsDataTable.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
