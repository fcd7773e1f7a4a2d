' Reads rows from a database view into a DataTable, with optional typed filters. The constructor
' stores the system arguments and an optional transaction. ListAsDataTable pairs a fixed 40-column
' SELECT with a WHERE clause built from a FilterArguments instance, then hands both to the shared
' Data helpers to build and run the command. FilterArguments records each condition in its base
' class, keyed by TABLE_NAME and a column name. FieldNames, ListAsDataTableColumnIndex and
' GetPropertysFieldName repeat the same 40 column names, so all of them must change together
' whenever the view's columns change.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Reflection

#Region "File Level Enumerations"

#End Region
''' <summary>
'''  A class which represents a Data Row in the vw_RunPackoutReportTreeRunTipped table.
''' </summary>
<Runtime.Serialization.DataContractAttribute()> _
Public Class vw_RunPackoutReportTreeRunTipped


#Region "Table Level Properties"

    ''' <summary>
    ''' Used as the table key in every SetFilter, GetFilterValue and SetDateRange call and returned
    ''' by TableName. Both SELECT strings spell the view name out with its dbo schema, so changing
    ''' this constant alone leaves the queried view the same while moving the filter keys.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RunPackoutReportTreeRunTipped"

    ''' <summary>
    ''' Maps a member to the column name used in filter expressions by a case-by-case string match.
    ''' Every supported name maps to the identical string: a MemberInfo named "HarvestDate" returns
    ''' "HarvestDate". Any name outside the 40 listed columns throws, including TableName and the
    ''' list setters such as PackrunIds. A new view column therefore needs its own Case here before
    ''' it can be used in a filter expression.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackrunId"
                Return "PackrunId"
            Case "StartDateTime"
                Return "StartDateTime"
            Case "EndDateTime"
                Return "EndDateTime"
            Case "FacilityCode"
                Return "FacilityCode"
            Case "FacilityDescription"
                Return "FacilityDescription"
            Case "PackrunTypeDescription"
                Return "PackrunTypeDescription"
            Case "RequiresInwardsWeights"
                Return "RequiresInwardsWeights"
            Case "Units"
                Return "Units"
            Case "PackCount"
                Return "PackCount"
            Case "TippedWeight"
                Return "TippedWeight"
            Case "ProductCode"
                Return "ProductCode"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "PackWeight"
                Return "PackWeight"
            Case "ProductWeight"
                Return "ProductWeight"
            Case "Bins"
                Return "Bins"
            Case "Crates"
                Return "Crates"
            Case "HandlingUnitDescription"
                Return "HandlingUnitDescription"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "SupplierModuleCode"
                Return "SupplierModuleCode"
            Case "SupplierModuleDescription"
                Return "SupplierModuleDescription"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "VarietyId"
                Return "VarietyId"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "SubVarietyCode"
                Return "SubVarietyCode"
            Case "SubVarietyDescription"
                Return "SubVarietyDescription"
            Case "InwardsReceiptNumber"
                Return "InwardsReceiptNumber"
            Case "ReceiptedDate"
                Return "ReceiptedDate"
            Case "PickTypeId"
                Return "PickTypeId"
            Case "PickTypeCode"
                Return "PickTypeCode"
            Case "PickTypeDescription"
                Return "PickTypeDescription"
            Case "PackTypeId"
                Return "PackTypeId"
            Case "PackTypeCode"
                Return "PackTypeCode"
            Case "PackTypeDescription"
                Return "PackTypeDescription"
            Case "LocationRoomId"
                Return "LocationRoomId"
            Case "LocationRoomCode"
                Return "LocationRoomCode"
            Case "ProductSizeCode"
                Return "ProductSizeCode"
            Case "ProductSizeDescription"
                Return "ProductSizeDescription"
            Case "Bushels"
                Return "Bushels"
            ' The message names the rejected member, so the failing property is visible without a
            ' stack trace.
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Reports the runtime type name rather than TABLE_NAME, so a derived class would print its own
    ''' name; the view name is available from TableName.
    ''' </summary>
    Public Overrides Function toString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance wrapper around the shared TABLE_NAME constant, for callers that hold an object
    ''' rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the command from the fixed SELECT, the WHERE text derived from filterArgs, and empty
    ''' column and sort lists, then returns the DataTable produced by Data.ExecuteDataTable. The
    ''' query runs under mSysArgs and, when one was given to the constructor, inside mdbTransaction.
    ''' Column positions in the result follow the SELECT order described by
    ''' ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' Both stay empty and are passed unchanged to CreateCommand; this method supplies no
        ' column override and no sort order.
        Dim columnNames As String = String.Empty
        Dim sortFields As String = String.Empty

        ' Each column is qualified with dbo and the view name. The order here defines the result's
        ' column positions and must match ListAsDataTableColumnIndex, for example Bushels as the
        ' 40th column at index 39.
        Dim sql As String = "SELECT  dbo.vw_RunPackoutReportTreeRunTipped.PackrunId, dbo.vw_RunPackoutReportTreeRunTipped.StartDateTime, dbo.vw_RunPackoutReportTreeRunTipped.EndDateTime, dbo.vw_RunPackoutReportTreeRunTipped.FacilityCode, dbo.vw_RunPackoutReportTreeRunTipped.FacilityDescription, dbo.vw_RunPackoutReportTreeRunTipped.PackrunTypeDescription, dbo.vw_RunPackoutReportTreeRunTipped.RequiresInwardsWeights, dbo.vw_RunPackoutReportTreeRunTipped.Units, dbo.vw_RunPackoutReportTreeRunTipped.PackCount, dbo.vw_RunPackoutReportTreeRunTipped.TippedWeight, dbo.vw_RunPackoutReportTreeRunTipped.ProductCode, dbo.vw_RunPackoutReportTreeRunTipped.ProductDescription, dbo.vw_RunPackoutReportTreeRunTipped.PackWeight, dbo.vw_RunPackoutReportTreeRunTipped.ProductWeight, dbo.vw_RunPackoutReportTreeRunTipped.Bins, dbo.vw_RunPackoutReportTreeRunTipped.Crates, dbo.vw_RunPackoutReportTreeRunTipped.HandlingUnitDescription, dbo.vw_RunPackoutReportTreeRunTipped.HarvestDate, dbo.vw_RunPackoutReportTreeRunTipped.SupplierModuleCode, dbo.vw_RunPackoutReportTreeRunTipped.SupplierModuleDescription, dbo.vw_RunPackoutReportTreeRunTipped.SupplierCode, dbo.vw_RunPackoutReportTreeRunTipped.SupplierDescription, dbo.vw_RunPackoutReportTreeRunTipped.VarietyId, dbo.vw_RunPackoutReportTreeRunTipped.VarietyCode, dbo.vw_RunPackoutReportTreeRunTipped.VarietyDescription, dbo.vw_RunPackoutReportTreeRunTipped.SubVarietyCode, dbo.vw_RunPackoutReportTreeRunTipped.SubVarietyDescription, dbo.vw_RunPackoutReportTreeRunTipped.InwardsReceiptNumber, dbo.vw_RunPackoutReportTreeRunTipped.ReceiptedDate, dbo.vw_RunPackoutReportTreeRunTipped.PickTypeId, dbo.vw_RunPackoutReportTreeRunTipped.PickTypeCode, dbo.vw_RunPackoutReportTreeRunTipped.PickTypeDescription, dbo.vw_RunPackoutReportTreeRunTipped.PackTypeId, dbo.vw_RunPackoutReportTreeRunTipped.PackTypeCode, dbo.vw_RunPackoutReportTreeRunTipped.PackTypeDescription, dbo.vw_RunPackoutReportTreeRunTipped.LocationRoomId, dbo.vw_RunPackoutReportTreeRunTipped.LocationRoomCode, dbo.vw_RunPackoutReportTreeRunTipped.ProductSizeCode, dbo.vw_RunPackoutReportTreeRunTipped.ProductSizeDescription, dbo.vw_RunPackoutReportTreeRunTipped.Bushels FROM dbo.vw_RunPackoutReportTreeRunTipped"

        ' Built outside the Try, so an exception from CreateWhereFromArrayList reaches the caller
        ' with its original type instead of being rewrapped below.
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Try
            Dim dt As System.Data.DataTable


            ' The Using block disposes the command once ExecuteDataTable returns or throws; the
            ' DataTable assigned inside it is returned after disposal.
            Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, sqlWhere, columnNames, sortFields)
                dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            Return dt

        Catch ex As Exception
            ' Callers receive a plain System.Exception that carries only the original message; the
            ' original exception type and stack trace are not attached as an inner exception, so
            ' handlers cannot catch a more specific type from here.
            Throw New System.Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Zero-based positions of the columns in the table returned by ListAsDataTable, in SELECT
    ''' order. For example, row(ListAsDataTableColumnIndex.TippedWeight) reads index 9, the tenth
    ''' selected column. Reordering either the SELECT or this enum without the other makes index
    ''' reads return the wrong column.
    ''' </summary>
    Enum ListAsDataTableColumnIndex As Integer
        PackrunId = 0
        StartDateTime = 1
        EndDateTime = 2
        FacilityCode = 3
        FacilityDescription = 4
        PackrunTypeDescription = 5
        RequiresInwardsWeights = 6
        Units = 7
        PackCount = 8
        TippedWeight = 9
        ProductCode = 10
        ProductDescription = 11
        PackWeight = 12
        ProductWeight = 13
        Bins = 14
        Crates = 15
        HandlingUnitDescription = 16
        HarvestDate = 17
        SupplierModuleCode = 18
        SupplierModuleDescription = 19
        SupplierCode = 20
        SupplierDescription = 21
        VarietyId = 22
        VarietyCode = 23
        VarietyDescription = 24
        SubVarietyCode = 25
        SubVarietyDescription = 26
        InwardsReceiptNumber = 27
        ReceiptedDate = 28
        PickTypeId = 29
        PickTypeCode = 30
        PickTypeDescription = 31
        PackTypeId = 32
        PackTypeCode = 33
        PackTypeDescription = 34
        LocationRoomId = 35
        LocationRoomCode = 36
        ProductSizeCode = 37
        ProductSizeDescription = 38
        Bushels = 39
    End Enum

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Typed filter builder passed to ListAsDataTable. Each property setter records a condition
    ''' through the base class SetFilter with TABLE_NAME, the column name, a DbType, the value and
    ''' an operator that defaults to "=". Each getter reads the stored value through GetFilterValue,
    ''' passing a type-specific fallback as the third argument: 0, an empty string, False or
    ''' DateTime.MinValue. Date columns also get a range method that delegates to SetDateRange.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Only PackrunId carries these two attributes; the key attribute names the view and the
        ''' column exactly as TABLE_NAME and the column string used below.
        ''' </summary>
        <RadPropertyKey("vw_RunPackoutReportTreeRunTipped", "PackrunId")> _
        <System.ComponentModel.DisplayName("False")> _
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator; reading PackrunId(">") and PackrunId("=")
                ' looks up the same stored value under the same table and column key.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                ' For example, filter.PackrunId(">=") = 100 records column PackrunId with DbType
                ' Int32, value 100 and operator ">=".
                SetFilter(TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form for the same PackrunId column. It passes the whole list plus two
        ''' extra "PackrunIds" strings to a different SetFilter overload, and has no getter to read
        ''' the list back.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' Date filter using DbType.DateTime, with DateTime.MinValue as the getter's fallback.
        ''' </summary>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "StartDateTime", System.DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(TABLE_NAME, "StartDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a StartDateTime range in one call through SetDateRange; fromDate and
        ''' toDate are passed through in the order given, without being compared here.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(fromDate As System.DateTime, toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Same pattern as StartDateTime, with its own range method for EndDateTime below.
        ''' </summary>
        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "EndDateTime", System.DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(TABLE_NAME, "EndDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range counterpart for EndDateTime, delegating to SetDateRange with the same table key.
        ''' </summary>
        Public Sub EndDateTimeRangeSet(fromDate As System.DateTime, toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' String columns are sent as DbType.AnsiString, a non-Unicode parameter type, with an
        ''' empty string as the getter's fallback.
        ''' </summary>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same AnsiString pattern; the column name string must match the SELECT and FieldNames
        ''' exactly.
        ''' </summary>
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' String filter on the run type text, stored under the PackrunTypeDescription key.
        ''' </summary>
        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackrunTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackrunTypeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Boolean filter sent as DbType.Boolean; the getter's fallback is False.
        ''' </summary>
        Public Property RequiresInwardsWeights(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "RequiresInwardsWeights", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "RequiresInwardsWeights", System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Integer columns use DbType.Int32 with 0 as the getter's fallback.
        ''' </summary>
        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Units", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Units", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Int32 filter on PackCount, following the Units pattern.
        ''' </summary>
        Public Property PackCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackCount", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackCount", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Decimal columns use DbType.Decimal; the Integer literal 0 widens to a Decimal fallback.
        ''' </summary>
        Public Property TippedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TippedWeight", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "TippedWeight", System.Data.DbType.Decimal, value, arithOperator)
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
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter; a value such as 12.5D keeps its fraction because both the property and
        ''' the DbType are Decimal.
        ''' </summary>
        Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackWeight", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PackWeight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter on ProductWeight, same pattern as PackWeight.
        ''' </summary>
        Public Property ProductWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ProductWeight", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ProductWeight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Int32 filter on Bins with 0 fallback.
        ''' </summary>
        Public Property Bins(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Bins", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Bins", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Int32 filter on Crates with 0 fallback.
        ''' </summary>
        Public Property Crates(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Crates", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Crates", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' AnsiString filter on the handling unit text.
        ''' </summary>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date filter on HarvestDate, paired with HarvestDateRangeSet below.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "HarvestDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(TABLE_NAME, "HarvestDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for HarvestDate through SetDateRange.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As System.DateTime, toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' String filters for the supplier module and supplier columns follow the AnsiString
        ''' pattern.
        ''' </summary>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierModuleCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierModuleDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierModuleDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Single-value Int32 filter on VarietyId; VarietyIds below writes a list for the same
        ''' column.
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for VarietyId, using the same overload and extra-name arguments as PackrunIds.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", System.Data.DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        ''' String filters for the variety and sub-variety columns follow the AnsiString pattern.
        ''' </summary>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "VarietyCode", System.Data.DbType.AnsiString, value, arithOperator)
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
        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SubVarietyCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SubVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SubVarietyDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SubVarietyDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The inwards receipt number is filtered as a string, not a number, matching its
        ''' AnsiString DbType.
        ''' </summary>
        Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "InwardsReceiptNumber", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date filter on ReceiptedDate, paired with ReceiptedDateRangeSet below.
        ''' </summary>
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "ReceiptedDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(TABLE_NAME, "ReceiptedDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for ReceiptedDate through SetDateRange.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(fromDate As System.DateTime, toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Single-value filter on PickTypeId; PickTypeIds below writes a list for the same column.
        ''' </summary>
        Public Property PickTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PickTypeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for PickTypeId, same overload and argument pattern as the other Ids setters.
        ''' </summary>
        Public WriteOnly Property PickTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PickTypeId", System.Data.DbType.Int32, value, arithOperator, "PickTypeIds", "PickTypeIds")
            End Set
        End Property

        Public Property PickTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PickTypeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PickTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PickTypeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Single-value filter on PackTypeId; PackTypeIds below writes a list for the same column.
        ''' </summary>
        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackTypeId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for PackTypeId, write-only like the other Ids setters.
        ''' </summary>
        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackTypeId", System.Data.DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackTypeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PackTypeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Single-value filter on LocationRoomId; LocationRoomIds below writes a list for the same
        ''' column.
        ''' </summary>
        Public Property LocationRoomId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "LocationRoomId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "LocationRoomId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for LocationRoomId, the last of the five Ids setters.
        ''' </summary>
        Public WriteOnly Property LocationRoomIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "LocationRoomId", System.Data.DbType.Int32, value, arithOperator, "LocationRoomIds", "LocationRoomIds")
            End Set
        End Property

        Public Property LocationRoomCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LocationRoomCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "LocationRoomCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' String filters on product size code and description.
        ''' </summary>
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Decimal filter on Bushels, the last column in the SELECT and at index 39 in the column
        ''' enum.
        ''' </summary>
        Public Property Bushels(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Bushels", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Bushels", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property
    End Class

#End Region

#Region "Field Names"

    ''' <summary>
    ''' Column name constants for callers that need names without string literals; each value equals
    ''' its constant's name and the view's column name.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const RequiresInwardsWeights As String = "RequiresInwardsWeights"
        Public Const Units As String = "Units"
        Public Const PackCount As String = "PackCount"
        Public Const TippedWeight As String = "TippedWeight"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const PackWeight As String = "PackWeight"
        Public Const ProductWeight As String = "ProductWeight"
        Public Const Bins As String = "Bins"
        Public Const Crates As String = "Crates"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const SubVarietyCode As String = "SubVarietyCode"
        Public Const SubVarietyDescription As String = "SubVarietyDescription"
        Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const PickTypeId As String = "PickTypeId"
        Public Const PickTypeCode As String = "PickTypeCode"
        Public Const PickTypeDescription As String = "PickTypeDescription"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const LocationRoomId As String = "LocationRoomId"
        Public Const LocationRoomCode As String = "LocationRoomCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const Bushels As String = "Bushels"

        ''' <summary>
        ''' The same 40 columns in the same order as ListAsDataTable, but unqualified. The
        ''' WHERE-building path in this class does not use this string.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, RequiresInwardsWeights, Units, PackCount, TippedWeight, ProductCode, ProductDescription, PackWeight, ProductWeight, Bins, Crates, HandlingUnitDescription, HarvestDate, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, VarietyId, VarietyCode, VarietyDescription, SubVarietyCode, SubVarietyDescription, InwardsReceiptNumber, ReceiptedDate, PickTypeId, PickTypeCode, PickTypeDescription, PackTypeId, PackTypeCode, PackTypeDescription, LocationRoomId, LocationRoomCode, ProductSizeCode, ProductSizeDescription, Bushels FROM dbo.vw_RunPackoutReportTreeRunTipped"

        ''' <summary>
        ''' Builds a new 40-element array on each call, in the same order as
        ''' ListAsDataTableColumnIndex, so ToArray()(i) names the column at index i of the
        ''' DataTable.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, RequiresInwardsWeights, Units, PackCount, TippedWeight, ProductCode, ProductDescription, PackWeight, ProductWeight, Bins, Crates, HandlingUnitDescription, HarvestDate, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, VarietyId, VarietyCode, VarietyDescription, SubVarietyCode, SubVarietyDescription, InwardsReceiptNumber, ReceiptedDate, PickTypeId, PickTypeCode, PickTypeDescription, PackTypeId, PackTypeCode, PackTypeDescription, LocationRoomId, LocationRoomCode, ProductSizeCode, ProductSizeDescription, Bushels}
        End Function

    End Class
#End Region

#Region "Data Members"

    ''' <summary>
    ''' Set only by the constructor and passed to both CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Nothing unless the constructor receives a transaction; when set, it is passed to both Data
    ''' calls so the query runs inside the caller's transaction.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

#End Region

#Region "New"
    ''' <summary>
    ''' Stores both arguments as given, without validating them; a query issued later uses whatever
    ''' was stored here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByVal transaction As System.Data.Common.DbTransaction = Nothing)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

End Class
