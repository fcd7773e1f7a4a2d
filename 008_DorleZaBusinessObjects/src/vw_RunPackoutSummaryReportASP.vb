' Reads rows of the dbo.vw_RunPackoutSummaryReportASP view into a DataTable, narrowed by a typed
' set of criteria. A caller creates an instance with system arguments and a transaction, fills a
' FilterArguments object through its properties, and passes that object to ListAsDataTable. Each
' property setter hands the inherited SetFilter a column name, a DbType, a value and a comparison
' operator. ListAsDataTable gets a WHERE clause for those filters from CreateWhereFromArrayList,
' builds a command with CreateCommand and runs it with ExecuteDataTable, passing the stored
' arguments and transaction each time. FieldNames, GetPropertysFieldName,
' ListAsDataTableColumnIndex and the two SELECT strings all describe the same column list in the
' same order, so a column added to the view must be added to every one of them.
#Region " Imports "

Option Explicit On

Imports System.Collections.Generic
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel

#End Region

''' <summary>
''' The class holds no row data of its own: its only state is the two values a query needs, and
''' results come back as a detached DataTable. No member carries DataMemberAttribute, so
''' DataContractSerializer writes none of the two private fields.
''' </summary>
<System.Runtime.Serialization.DataContractAttribute()>
Public Class vw_RunPackoutSummaryReportASP
    ''' <summary>
    ''' Set only by the constructor and forwarded unchanged to both CreateCommand and
    ''' ExecuteDataTable. It is never read or replaced anywhere else in the class, so one instance
    ''' always queries with the arguments it was built with.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Forwarded to CreateCommand and ExecuteDataTable on every ListAsDataTable call. The class
    ''' never commits, rolls back or disposes it, so its lifetime belongs to whoever passed it to
    ''' the constructor.
    ''' </summary>
    Private mdbTransaction As DbTransaction

#Region " Constants "

    ''' <summary>
    ''' Every filter property in FilterArguments passes this value as the table key, and TableName
    ''' returns it. It matches the view name in both FROM clauses, so renaming the view means
    ''' changing this constant and both SELECT strings.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RunPackoutSummaryReportASP"

    ''' <summary>
    ''' Each constant holds the column spelling the database uses, which sometimes differs in case
    ''' from the .NET member name. Code that builds SQL or reads columns out of the returned
    ''' DataTable should use these constants rather than the property names.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const TotalPackedQuantity As String = "TotalPackedQuantity"
        Public Const TotalPackedWeight As String = "TotalPackedWeight"
        ''' <summary>
        ''' The constant is named TotalTcEs but holds "TotalTCEs". The same split between member
        ''' name and column spelling recurs for MmCount, MmCountMax and MmCountMin ("MM..."),
        ''' PackrunTypeId ("PackrunTypeID"), TcEs and ProductTcEs.
        ''' </summary>
        Public Const TotalTcEs As String = "TotalTCEs"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const GradeId As String = "GradeId"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const PackedWeight As String = "PackedWeight"
        Public Const PackedQuantity As String = "PackedQuantity"
        Public Const Packout As String = "Packout"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const BatchCode As String = "BatchCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Marketable As String = "Marketable"
        Public Const IsRegrade As String = "IsRegrade"
        Public Const MmCount As String = "MMCount"
        Public Const MmCountMax As String = "MMCountMax"
        Public Const MmCountMin As String = "MMCountMin"
        Public Const IncludeInSizeProfile As String = "IncludeInSizeProfile"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const ProduceDescription As String = "ProduceDescription"
        ''' <summary>
        ''' The value ends in a capital D, "PackrunTypeID", while the sibling PackrunChargeTypeId
        ''' keeps "Id". The FilterArguments property uses the same "PackrunTypeID" spelling, so the
        ''' two stay in step.
        ''' </summary>
        Public Const PackrunTypeId As String = "PackrunTypeID"
        Public Const PackrunChargeTypeDescription As String = "PackrunChargeTypeDescription"
        Public Const PackrunChargeTypeId As String = "PackrunChargeTypeId"
        Public Const MailingAddress1 As String = "MailingAddress1"
        Public Const MailingAddress2 As String = "MailingAddress2"
        Public Const IsWaste As String = "IsWaste"
        Public Const EntityName As String = "EntityName"
        Public Const Tag As String = "Tag"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const Inweight As String = "Inweight"
        Public Const TippedQuantity As String = "TippedQuantity"
        Public Const TcEs As String = "TCEs"
        Public Const ProductTcEs As String = "ProductTCEs"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const Comments As String = "Comments"
        Public Const PlantingId As String = "PlantingId"
        Public Const FillByWeight As String = "FillByWeight"
        Public Const SeasonId As String = "SeasonId"
        Public Const ReportingCode As String = "ReportingCode"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const SupplierId As String = "SupplierId"
        Public Const PackoutReportComments As String = "PackoutReportComments"

        ''' <summary>
        ''' Lists the view's columns unqualified, in the same order as ToArray and
        ''' ListAsDataTableColumnIndex. ListAsDataTable does not read this constant; it builds its
        ''' own table-qualified copy of the same list, so a column change has to be made in both
        ''' strings.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, StartDateTime, EndDateTime, TotalPackedQuantity, TotalPackedWeight, TotalTCEs, PackrunCode, PackrunTypeDescription, FacilityCode, FacilityDescription, GradeId, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, ProductSizeCode, ProductSizeDescription, PackedWeight, PackedQuantity, Packout, PlantingCode, BatchCode, SupplierModuleCode, SupplierCode, SupplierDescription, FruitPerPack, Marketable, IsRegrade, MMCount, MMCountMax, MMCountMin, IncludeInSizeProfile, VarietyDescription, ProduceDescription, PackrunTypeID, PackrunChargeTypeDescription, PackrunChargeTypeId, MailingAddress1, MailingAddress2, IsWaste, EntityName, Tag, ProductGroupCode, ProductGroupDescription, Inweight, TippedQuantity, TCEs, ProductTCEs, ProductCode, ProductDescription, HarvestDate, Comments, PlantingId, FillByWeight, SeasonId, ReportingCode, HandlingUnitId, SupplierId, PackoutReportComments FROM dbo.vw_RunPackoutSummaryReportASP"

        ''' <summary>
        ''' Returns a freshly built array on each call, so a caller can modify it without affecting
        ''' anyone else. Position i holds the column whose ListAsDataTableColumnIndex value is i;
        ''' for example, index 5 is "TotalTCEs" and index 58 is "PackoutReportComments".
        ''' </summary>
        Public Shared Function [ToArray]() As String()
            ' The entries are the FieldNames constants rather than literals, so the array carries
            ' database spellings such as "MMCountMax" and "PackrunTypeID". Keep this list, the
            ' enum and both SELECT lists in the same order.
            Return New String() {PackrunId, StartDateTime, EndDateTime, TotalPackedQuantity, TotalPackedWeight, TotalTcEs, PackrunCode, PackrunTypeDescription, FacilityCode, FacilityDescription, GradeId, GradeCode, GradeDescription, HandlingUnitCode, HandlingUnitDescription, ProductSizeCode, ProductSizeDescription, PackedWeight, PackedQuantity, Packout, PlantingCode, BatchCode, SupplierModuleCode, SupplierCode, SupplierDescription, FruitPerPack, Marketable, IsRegrade, MmCount, MmCountMax, MmCountMin, IncludeInSizeProfile, VarietyDescription, ProduceDescription, PackrunTypeId, PackrunChargeTypeDescription, PackrunChargeTypeId, MailingAddress1, MailingAddress2, IsWaste, EntityName, Tag, ProductGroupCode, ProductGroupDescription, Inweight, TippedQuantity, TcEs, ProductTcEs, ProductCode, ProductDescription, HarvestDate, Comments, PlantingId, FillByWeight, SeasonId, ReportingCode, HandlingUnitId, SupplierId, PackoutReportComments}
        End Function
    End Class

    ''' <summary>
    ''' Translates a reflected member into the database column name for use in a filter expression.
    ''' Matching uses m.Name alone, so the member's declaring type plays no part: a MemberInfo named
    ''' "MmCount" yields "MMCount" whatever class it came from. Passing Nothing fails when m.Name is
    ''' read, before any case is tried.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Used only on the Case Else path, to build the exception message.
        Dim sMsg As String
        Select Case m.Name
            ' The case labels follow the FilterArguments property names one for one and in the
            ' same order. When a property is added or renamed there, a matching case is needed
            ' here, or the member reaches Case Else.
            Case "PackrunId"
                Return FieldNames.PackrunId

            Case "StartDateTime"
                Return FieldNames.StartDateTime

            Case "EndDateTime"
                Return FieldNames.EndDateTime

            Case "TotalPackedQuantity"
                Return FieldNames.TotalPackedQuantity

            Case "TotalPackedWeight"
                Return FieldNames.TotalPackedWeight

            ' The label uses the member spelling "TotalTcEs" while the result is the column
            ' spelling "TotalTCEs". Renaming either side means updating both this label and the
            ' FieldNames constant.
            Case "TotalTcEs"
                Return FieldNames.TotalTcEs

            Case "PackrunCode"
                Return FieldNames.PackrunCode

            Case "PackrunTypeDescription"
                Return FieldNames.PackrunTypeDescription

            Case "FacilityCode"
                Return FieldNames.FacilityCode

            Case "FacilityDescription"
                Return FieldNames.FacilityDescription

            Case "GradeId"
                Return FieldNames.GradeId

            Case "GradeCode"
                Return FieldNames.GradeCode

            Case "GradeDescription"
                Return FieldNames.GradeDescription

            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode

            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription

            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode

            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription

            Case "PackedWeight"
                Return FieldNames.PackedWeight

            Case "PackedQuantity"
                Return FieldNames.PackedQuantity

            Case "Packout"
                Return FieldNames.Packout

            Case "PlantingCode"
                Return FieldNames.PlantingCode

            Case "BatchCode"
                Return FieldNames.BatchCode

            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode

            Case "SupplierCode"
                Return FieldNames.SupplierCode

            Case "SupplierDescription"
                Return FieldNames.SupplierDescription

            Case "FruitPerPack"
                Return FieldNames.FruitPerPack

            Case "Marketable"
                Return FieldNames.Marketable

            Case "IsRegrade"
                Return FieldNames.IsRegrade

            ' A member named "MmCount" returns "MMCount". The result is the column name only; the
            ' property is String-typed while MmCountMax and MmCountMin are Int32, which this
            ' method does not reflect.
            Case "MmCount"
                Return FieldNames.MmCount

            Case "MmCountMax"
                Return FieldNames.MmCountMax

            Case "MmCountMin"
                Return FieldNames.MmCountMin

            Case "IncludeInSizeProfile"
                Return FieldNames.IncludeInSizeProfile

            Case "VarietyDescription"
                Return FieldNames.VarietyDescription

            Case "ProduceDescription"
                Return FieldNames.ProduceDescription

            ' The label "PackrunTypeId" maps to "PackrunTypeID", keeping the database's capital D
            ' in the returned column name.
            Case "PackrunTypeId"
                Return FieldNames.PackrunTypeId

            Case "PackrunChargeTypeDescription"
                Return FieldNames.PackrunChargeTypeDescription

            Case "PackrunChargeTypeId"
                Return FieldNames.PackrunChargeTypeId

            Case "MailingAddress1"
                Return FieldNames.MailingAddress1

            Case "MailingAddress2"
                Return FieldNames.MailingAddress2

            Case "IsWaste"
                Return FieldNames.IsWaste

            Case "EntityName"
                Return FieldNames.EntityName

            Case "Tag"
                Return FieldNames.Tag

            Case "ProductGroupCode"
                Return FieldNames.ProductGroupCode

            Case "ProductGroupDescription"
                Return FieldNames.ProductGroupDescription

            Case "Inweight"
                Return FieldNames.Inweight

            Case "TippedQuantity"
                Return FieldNames.TippedQuantity

            Case "TcEs"
                Return FieldNames.TcEs

            Case "ProductTcEs"
                Return FieldNames.ProductTcEs

            Case "ProductCode"
                Return FieldNames.ProductCode

            Case "ProductDescription"
                Return FieldNames.ProductDescription

            Case "HarvestDate"
                Return FieldNames.HarvestDate

            Case "Comments"
                Return FieldNames.Comments

            Case "PlantingId"
                Return FieldNames.PlantingId

            Case "FillByWeight"
                Return FieldNames.FillByWeight

            Case "SeasonId"
                Return FieldNames.SeasonId

            Case "ReportingCode"
                Return FieldNames.ReportingCode

            Case "HandlingUnitId"
                Return FieldNames.HandlingUnitId

            Case "SupplierId"
                Return FieldNames.SupplierId

            Case "PackoutReportComments"
                Return FieldNames.PackoutReportComments

            ' Any name not listed above, such as a property added to FilterArguments without a
            ' matching case, throws NotSupportedException. The message carries the offending name,
            ' e.g. "Using the property 'Foo' in filter expressions is not supported."
            Case Else
                sMsg = ("Using the property '" & m.Name & "' in filter expressions is not supported.")
                Throw New System.NotSupportedException(sMsg)
        End Select

    End Function

    ''' <summary>
    ''' Numbers the columns 0 to 58 in the order strSQL selects them, which is also the order of
    ''' OpenRecordSelect and FieldNames.ToArray. Inserting a column anywhere but the end shifts
    ''' every later ordinal, so code indexing the returned DataTable by these values must be rebuilt
    ''' with it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunId = 0
        StartDateTime = 1
        EndDateTime = 2
        TotalPackedQuantity = 3
        TotalPackedWeight = 4
        TotalTcEs = 5
        PackrunCode = 6
        PackrunTypeDescription = 7
        FacilityCode = 8
        FacilityDescription = 9
        GradeId = 10
        GradeCode = 11
        GradeDescription = 12
        HandlingUnitCode = 13
        HandlingUnitDescription = 14
        ProductSizeCode = 15
        ProductSizeDescription = 16
        PackedWeight = 17
        PackedQuantity = 18
        Packout = 19
        PlantingCode = 20
        BatchCode = 21
        SupplierModuleCode = 22
        SupplierCode = 23
        SupplierDescription = 24
        FruitPerPack = 25
        Marketable = 26
        IsRegrade = 27
        MmCount = 28
        MmCountMax = 29
        MmCountMin = 30
        IncludeInSizeProfile = 31
        VarietyDescription = 32
        ProduceDescription = 33
        PackrunTypeId = 34
        PackrunChargeTypeDescription = 35
        PackrunChargeTypeId = 36
        MailingAddress1 = 37
        MailingAddress2 = 38
        IsWaste = 39
        EntityName = 40
        Tag = 41
        ProductGroupCode = 42
        ProductGroupDescription = 43
        Inweight = 44
        TippedQuantity = 45
        TcEs = 46
        ProductTcEs = 47
        ProductCode = 48
        ProductDescription = 49
        HarvestDate = 50
        Comments = 51
        PlantingId = 52
        FillByWeight = 53
        SeasonId = 54
        ReportingCode = 55
        HandlingUnitId = 56
        SupplierId = 57
        ''' <summary>
        ''' This is the last ordinal, 58. A column appended to the end of both SELECT lists and
        ''' ToArray would take 59 here, leaving every existing value unchanged.
        ''' </summary>
        PackoutReportComments = 58
    End Enum

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Returns the runtime type name, which for this class is "vw_RunPackoutSummaryReportASP", the
    ''' same text as TABLE_NAME. The class is not NotInheritable, so a derived class would report
    ''' its own name here while TableName stays fixed.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance-level access to TABLE_NAME, for code that holds an object rather than naming the
    ''' type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the full-column SELECT against the view, narrowed by whatever filterArgs holds, and
    ''' returns the rows as a DataTable. The base query text, the WHERE clause and the empty GROUP
    ''' BY and ORDER BY strings go to CreateCommand as separate arguments together with filterArgs.
    ''' The resulting command is then executed with the same system arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' Both strings stay empty on every call: this method adds no grouping or ordering text of
        ' its own. Any sorting a caller needs has to come from the filter object or be applied to
        ' the returned table.
        Dim groupByClause As String = String.Empty
        Dim orderByClause As String = String.Empty

        ' Assigned only inside the Using block. If ExecuteDataTable throws, control goes to the
        ' Catch, which always rethrows, so the Return never sees an unassigned value.
        Dim dtRecords As DataTable
        ' Built from filterArgs before the Try starts. Any exception raised while creating the
        ' WHERE clause therefore reaches the caller with its original type, unlike failures during
        ' command creation or execution.
        Dim sWhereClause As String

        '+++ Get Record Select Statement 
        Dim strSQL As String = "SELECT  dbo.vw_RunPackoutSummaryReportASP.PackrunId, dbo.vw_RunPackoutSummaryReportASP.StartDateTime, dbo.vw_RunPackoutSummaryReportASP.EndDateTime, dbo.vw_RunPackoutSummaryReportASP.TotalPackedQuantity, dbo.vw_RunPackoutSummaryReportASP.TotalPackedWeight, dbo.vw_RunPackoutSummaryReportASP.TotalTCEs, dbo.vw_RunPackoutSummaryReportASP.PackrunCode, dbo.vw_RunPackoutSummaryReportASP.PackrunTypeDescription, dbo.vw_RunPackoutSummaryReportASP.FacilityCode, dbo.vw_RunPackoutSummaryReportASP.FacilityDescription, dbo.vw_RunPackoutSummaryReportASP.GradeId, dbo.vw_RunPackoutSummaryReportASP.GradeCode, dbo.vw_RunPackoutSummaryReportASP.GradeDescription, dbo.vw_RunPackoutSummaryReportASP.HandlingUnitCode, dbo.vw_RunPackoutSummaryReportASP.HandlingUnitDescription, dbo.vw_RunPackoutSummaryReportASP.ProductSizeCode, dbo.vw_RunPackoutSummaryReportASP.ProductSizeDescription, dbo.vw_RunPackoutSummaryReportASP.PackedWeight, dbo.vw_RunPackoutSummaryReportASP.PackedQuantity, dbo.vw_RunPackoutSummaryReportASP.Packout, dbo.vw_RunPackoutSummaryReportASP.PlantingCode, dbo.vw_RunPackoutSummaryReportASP.BatchCode, dbo.vw_RunPackoutSummaryReportASP.SupplierModuleCode, dbo.vw_RunPackoutSummaryReportASP.SupplierCode, dbo.vw_RunPackoutSummaryReportASP.SupplierDescription, dbo.vw_RunPackoutSummaryReportASP.FruitPerPack, dbo.vw_RunPackoutSummaryReportASP.Marketable, dbo.vw_RunPackoutSummaryReportASP.IsRegrade, dbo.vw_RunPackoutSummaryReportASP.MMCount, dbo.vw_RunPackoutSummaryReportASP.MMCountMax, dbo.vw_RunPackoutSummaryReportASP.MMCountMin, dbo.vw_RunPackoutSummaryReportASP.IncludeInSizeProfile, dbo.vw_RunPackoutSummaryReportASP.VarietyDescription, dbo.vw_RunPackoutSummaryReportASP.ProduceDescription, dbo.vw_RunPackoutSummaryReportASP.PackrunTypeID, dbo.vw_RunPackoutSummaryReportASP.PackrunChargeTypeDescription, dbo.vw_RunPackoutSummaryReportASP.PackrunChargeTypeId, dbo.vw_RunPackoutSummaryReportASP.MailingAddress1, dbo.vw_RunPackoutSummaryReportASP.MailingAddress2, dbo.vw_RunPackoutSummaryReportASP.IsWaste, dbo.vw_RunPackoutSummaryReportASP.EntityName, dbo.vw_RunPackoutSummaryReportASP.Tag, dbo.vw_RunPackoutSummaryReportASP.ProductGroupCode, dbo.vw_RunPackoutSummaryReportASP.ProductGroupDescription, dbo.vw_RunPackoutSummaryReportASP.Inweight, dbo.vw_RunPackoutSummaryReportASP.TippedQuantity, dbo.vw_RunPackoutSummaryReportASP.TCEs, dbo.vw_RunPackoutSummaryReportASP.ProductTCEs, dbo.vw_RunPackoutSummaryReportASP.ProductCode, dbo.vw_RunPackoutSummaryReportASP.ProductDescription, dbo.vw_RunPackoutSummaryReportASP.HarvestDate, dbo.vw_RunPackoutSummaryReportASP.Comments, dbo.vw_RunPackoutSummaryReportASP.PlantingId, dbo.vw_RunPackoutSummaryReportASP.FillByWeight, dbo.vw_RunPackoutSummaryReportASP.SeasonId, dbo.vw_RunPackoutSummaryReportASP.ReportingCode, dbo.vw_RunPackoutSummaryReportASP.HandlingUnitId, dbo.vw_RunPackoutSummaryReportASP.SupplierId, dbo.vw_RunPackoutSummaryReportASP.PackoutReportComments FROM dbo.vw_RunPackoutSummaryReportASP"

        '+++ Add any where clause
        sWhereClause = CreateWhereFromArrayList(filterArgs)

        ' Covers both command creation and execution. The stored mSysArgs and mdbTransaction go
        ' into both calls, so the command and its execution share the transaction the instance was
        ' constructed with.
        Try
            '+++ Bulid DataTable
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction,
                                                   filterArgs, strSQL, sWhereClause, groupByClause, orderByClause)
                ' The command lives in a Using block, so it is disposed as soon as
                ' ExecuteDataTable returns or throws. The DataTable is returned after that
                ' disposal, so it must already hold its rows rather than depend on the command
                ' staying open.
                dtRecords = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            ' Reached only after End Using has disposed the command, on the success path.
            Return dtRecords
        Catch ex As Exception
            ' Callers receive a plain System.Exception whose Message matches the original text.
            ' The original exception is not attached as InnerException, so its type and stack
            ' trace do not travel past this method.
            Throw New System.Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' This is the only constructor, so every instance receives both values up front. They are
    ''' stored without checks and handed on to CreateCommand and ExecuteDataTable on every
    ''' ListAsDataTable call.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Typed filter builder for this view. Each property names one view column and passes
    ''' TABLE_NAME as the table key. Its setter hands SetFilter a value, a DbType and a comparison
    ''' operator, and its getter reads back through GetFilterValue with a type-specific fallback.
    ''' The optional arithOperator defaults to "=": filters.GradeId = 3 passes "=" and 3, while
    ''' filters.GradeId("&gt;") = 3 passes "&gt;" and 3.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Properties "

        ''' <summary>
        ''' Only PackrunId carries these attributes. DisplayName sets its ComponentModel display
        ''' name to the literal text "False", and RadPropertyKey is given TABLE_NAME and the column
        ''' name "PackrunId".
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "PackrunId")>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The getter ignores its arithOperator parameter: only the table, the column and
                ' the fallback 0 reach GetFilterValue. Reading PackrunId(">") therefore passes
                ' exactly the same arguments as reading PackrunId.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Int32)
                ' Passes DbType.Int32 and the caller's operator string as given. This code
                ' performs no check on the operator, so whatever text the caller supplies goes
                ' straight to SetFilter.
                SetFilter(TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the PackrunId filter. It targets the same "PackrunId" column and
        ''' DbType.Int32 but passes the whole List, plus the name "PackrunIds" twice as extra
        ''' SetFilter arguments. Because it shares the column with PackrunId, setting both gives
        ''' SetFilter two values for one column, and how those combine is left to SetFilter.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ' Start Date and Time of run.

        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is the fallback handed to GetFilterValue; DateTime is a value
                ' type, so it has no separate Nothing value to use instead.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "StartDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' Date filters pass DbType.DateTime, so the value carries its time part as well as
                ' the date.
                SetFilter(TABLE_NAME, "StartDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form of the StartDateTime filter. Both bounds go to SetDateRange for the
        ''' "StartDateTime" column. No order check happens here, so a fromDate later than toDate is
        ''' passed on exactly as given.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

        ' Stop Date and Time of run.

        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "EndDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "EndDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same shape as StartDateTimeRangeSet, applied to the "EndDateTime" column, with the
        ''' bounds passed through unchecked.
        ''' </summary>
        Public Sub EndDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
        End Sub

        ' Total Packed Quantity on run.

        Public Property TotalPackedQuantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "TotalPackedQuantity", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "TotalPackedQuantity", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' Total Packed Weight on run.

        Public Property TotalPackedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Decimal filters pass DbType.Decimal. The fallback is written as the Integer
                ' literal 0, which VB widens to Decimal 0.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TotalPackedWeight", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TotalPackedWeight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ' Total TcEs on run.

        Public Property TotalTcEs(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The member is named TotalTcEs, but both the getter and the setter use the
                ' database spelling "TotalTCEs", matching FieldNames.TotalTcEs.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "TotalTCEs", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "TotalTCEs", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String filters pass DbType.AnsiString, the non-Unicode string parameter type, with an
        ''' empty string as the getter fallback. Every String property in this class follows that
        ''' pattern, including MmCount.
        ''' </summary>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunTypeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "GradeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list pattern as PackrunIds, for the "GradeId" column with the extra name
        ''' "GradeIds". It shares its column with the scalar GradeId property.
        ''' </summary>
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "GradeId", System.Data.DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        ' The code of the Grade (e.g. CLA1).

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GradeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' The description of the Grade (e.g. Class I.

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "GradeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' The code of the handling used as the containers.

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' The description of the handling unit.

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' The code of the ProductSize produced when packing the fruit.

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' The code of the ProductSize produced when packing the fruit (e.g. Size 6).

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' The weight packed.

        Public Property PackedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackedWeight", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PackedWeight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ' The quantity packed.

        Public Property PackedQuantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PackedQuantity", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "PackedQuantity", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' The calculated Packout for the run.

        Public Property Packout(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Packout", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Packout", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PlantingCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BatchCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "BatchCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' Code of Suply.

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' The name of the Supplier.

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' The number of fruit in each pack.

        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "FruitPerPack", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' If fruit is marketable.

        Public Property Marketable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Boolean filters pass DbType.Boolean. The fallback is written as the Integer 0,
                ' which VB converts to False before GetFilterValue(Of Boolean) receives it.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Marketable", 0)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Marketable", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ' If fruit is a regrade, ie has been recycled through the washing machine.

        Public Property IsRegrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsRegrade", 0)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IsRegrade", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ' Size of each piece of fruit, measured as unit of length in Milimmeters.

        Public Property MmCount(Optional ByVal arithOperator As String = "=") As String
            Get
                ' MmCount is a String filter sent as AnsiString, while MmCountMax and MmCountMin
                ' below are Int32. Callers therefore pass text here, not a number, and the
                ' comparison operator applies to that text value.
                Return GetFilterValue(Of String)(TABLE_NAME, "MMCount", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "MMCount", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' The Maximun MM Count of the product presumed that the product sizes are all in MM units.

        Public Property MmCountMax(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The getter and setter use the database spelling "MMCountMax"; MmCountMin below
                ' does the same with "MMCountMin".
                Return GetFilterValue(Of Int32)(TABLE_NAME, "MMCountMax", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "MMCountMax", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' The Minimum MM Count of the product presumed that the product sizes are all in MM units.

        Public Property MmCountMin(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "MMCountMin", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "MMCountMin", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' Is the Product Size to be included in the Size Profile.

        Public Property IncludeInSizeProfile(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IncludeInSizeProfile", 0)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IncludeInSizeProfile", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' Name of the Produce Rootstock with optional Brand.

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Both accessors use "PackrunTypeID", the spelling held in FieldNames, and the
                ' list property PackrunTypeIds targets the same column.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PackrunTypeID", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "PackrunTypeID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of PackrunTypeId, passing the extra name "PackrunTypeIds". Being write-only,
        ''' it offers no way to read the list back through this class.
        ''' </summary>
        Public WriteOnly Property PackrunTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "PackrunTypeID", System.Data.DbType.Int32, value, arithOperator, "PackrunTypeIds", "PackrunTypeIds")
            End Set
        End Property

        Public Property PackrunChargeTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunChargeTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunChargeTypeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunChargeTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PackrunChargeTypeId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "PackrunChargeTypeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of PackrunChargeTypeId for the "PackrunChargeTypeId" column, with the extra
        ''' name "PackrunChargeTypeIds".
        ''' </summary>
        Public WriteOnly Property PackrunChargeTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "PackrunChargeTypeId", System.Data.DbType.Int32, value, arithOperator, "PackrunChargeTypeIds", "PackrunChargeTypeIds")
            End Set
        End Property

        Public Property MailingAddress1(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "MailingAddress1", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "MailingAddress1", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MailingAddress2(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "MailingAddress2", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "MailingAddress2", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property IsWaste(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsWaste", 0)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IsWaste", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ' The Name of the Entity to be billed for the treatment (e.g. Name).

        Public Property EntityName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EntityName", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "EntityName", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' The tag associated with Entity used to group the summary statistics.

        Public Property Tag(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Tag", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Tag", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductGroupCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductGroupCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductGroupDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductGroupDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Inweight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Inweight", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Inweight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ' Quantity of fruit stored in container.

        Public Property TippedQuantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "TippedQuantity", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "TippedQuantity", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' The personal TCE (to carry forward).

        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' TcEs is filtered as Int32, whereas ProductTcEs below is Decimal. A fractional
                ' comparison value can therefore only be passed through ProductTcEs.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "TCEs", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "TCEs", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ' The product TCE (to carry forward).

        Public Property ProductTcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The member is named ProductTcEs but the column string is "ProductTCEs", in both
                ' the getter and the setter.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ProductTCEs", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ProductTCEs", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ' Name of the Product.

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "HarvestDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "HarvestDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same shape as StartDateTimeRangeSet, for the "HarvestDate" column. Both DateTime bounds
        ''' go to SetDateRange as given.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub

        ' Comments on Treaytment.

        Public Property Comments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Comments", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Comments", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "PlantingId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each Int32 Id property in this class has a write-only list companion: PackrunIds,
        ''' GradeIds, PackrunTypeIds, PackrunChargeTypeIds, PlantingIds, SeasonIds, HandlingUnitIds
        ''' and SupplierIds. Each one passes its List and its own name twice to SetFilter, on the
        ''' same column as the scalar property.
        ''' </summary>
        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "PlantingId", System.Data.DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        ' Is this Variety Fill by Weight.

        Public Property FillByWeight(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "FillByWeight", 0)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "FillByWeight", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "SeasonId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "SeasonId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of SeasonId for the "SeasonId" column, with the extra name "SeasonIds"; it
        ''' shares its column with the scalar SeasonId property.
        ''' </summary>
        Public WriteOnly Property SeasonIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "SeasonId", System.Data.DbType.Int32, value, arithOperator, "SeasonIds", "SeasonIds")
            End Set
        End Property

        Public Property ReportingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ReportingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ReportingCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "HandlingUnitId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of HandlingUnitId, passing the extra name "HandlingUnitIds" on the
        ''' "HandlingUnitId" column.
        ''' </summary>
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "HandlingUnitId", System.Data.DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of SupplierId, passing the extra name "SupplierIds" on the "SupplierId"
        ''' column. This is the last of the list properties.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        ' Comments to be put on the Report.

        Public Property PackoutReportComments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackoutReportComments", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackoutReportComments", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

#Region " Constructors / Destructors "

        ''' <summary>
        ''' Only calls the base constructor. FilterArguments declares no fields of its own, so every
        ''' filter value set through its properties is kept wherever BaseFilterArguments keeps it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

#End Region

    End Class

#End Region

End Class
