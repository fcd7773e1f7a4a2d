' Reads pack rows for payroll export from the SQL view dbo.vw_MontagePayrollExport and returns
' them as a DataTable, with optional dynamic filtering. The caller builds a FilterArguments object
' and sets its properties; each setter records a condition keyed by TABLE_NAME and a FieldNames
' column. ListAsDataTable then passes those arguments, the fixed SELECT text and the stored system
' arguments and transaction to CreateWhereFromArrayList, CreateCommand and ExecuteDataTable. The
' constructor must run first, because it supplies the arguments and transaction every query uses.
' FieldNames, GetPropertysFieldName and ListAsDataTableColumnIndex keep the column names and
' positions in one place for other code.
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces

#Region " Data Class "

''' <summary>
''' Marked as a data contract, but it declares no data members of its own; an instance holds only
''' the query context given to the constructor.
''' </summary>
<Runtime.Serialization.DataContractAttribute()>
Public Class vw_MontagePayrollExport

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to both CreateCommand and ExecuteDataTable
    ''' on every ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed unchanged, together with mSysArgs, to command creation and execution, so every query
    ''' from this instance uses the transaction supplied at construction.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' Returns the type name, for example "vw_MontagePayrollExport", rather than any row or filter
    ''' content.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Me.GetType.Name

    End Function

#End Region

#Region "Property to Field Mapping"

    ''' <summary>
    ''' Maps a member name to its view column by reading only m.Name, so a MemberInfo from any type
    ''' works if its name matches. Most names map to themselves; PackId becomes PackID and
    ''' PackStatusId becomes PackStatusID, matching FieldNames. Any other name throws, including
    ''' PackIds or TableName.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim PropertyName As String = m.Name
        Dim FieldName As String

        Select Case PropertyName
            Case "PackId"
                FieldName = "PackID"

            Case "BadFieldPack"
                FieldName = "BadFieldPack"

            Case "PickRate"
                FieldName = "PickRate"

            Case "PayrollExported"
                FieldName = "PayrollExported"

            Case "Weight"
                FieldName = "Weight"

            Case "PayrollCode"
                FieldName = "PayrollCode"

            Case "SupplierModuleCode"
                FieldName = "SupplierModuleCode"

            Case "HarvestDate"
                FieldName = "HarvestDate"

            Case "FieldPackNumber"
                FieldName = "FieldPackNumber"

            Case "ScanTime"
                FieldName = "ScanTime"

            Case "PackStatusId"
                FieldName = "PackStatusID"

            Case "PickerGroupId"
                FieldName = "PickerGroupId"

            Case "PickerGroupCode"
                FieldName = "PickerGroupCode"

            Case "VarietyCode"
                FieldName = "VarietyCode"

            Case "VarietyDescription"
                FieldName = "VarietyDescription"

            Case Else
                ' A name outside the list stops the caller with NotSupportedException instead of
                ' producing a column name the view might not have.
                Throw New NotSupportedException("Using the property '" & PropertyName & "' in filter expressions is not supported.")

        End Select

        ' Only reached when a Case matched, so FieldName is always assigned here.
        Return FieldName

    End Function

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Both values are stored as given without any check; they are read on each later
    ''' ListAsDataTable call.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region "ListAsDataTable Method"

    ''' <summary>
    ''' Creates a datatable of a requested dataview
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        '-----------------------------------------------------------------------------------
        'Variable to hold the actual SELECT SQL statements.
        '-----------------------------------------------------------------------------------
        Dim strSelect As String

        '-----------------------------------------------------------------------------------
        'Variable to hold the full WHERE clause SQL statements.
        '-----------------------------------------------------------------------------------
        Dim strWhere As String

        '-----------------------------------------------------------------------------------
        'Variable to hold the actual GROUP BY and ORDER BY SQL statements.
        '-----------------------------------------------------------------------------------
        Dim strGroupBy As String = String.Empty
        ' Both stay empty, so this method adds no GROUP BY or ORDER BY text of its own when it
        ' builds the command.
        Dim strOrderBy As String = String.Empty

        '-----------------------------------------------------------------------------------
        'Variable to hold the result table.
        '-----------------------------------------------------------------------------------
        Dim dt As DataTable

        '-----------------------------------------------------------------------------------
        'Set the SQL statements.
        '-----------------------------------------------------------------------------------
        strSelect = "SELECT " & _
                         " dbo.vw_MontagePayrollExport.PackID," & _
                         " dbo.vw_MontagePayrollExport.FieldPackNumber," & _
                         " dbo.vw_MontagePayrollExport.BadFieldPack," & _
                         " 0 AS Imported," & _
                         " dbo.vw_MontagePayrollExport.Weight," & _
                         " dbo.vw_MontagePayrollExport.PickRate," & _
                         " dbo.vw_MontagePayrollExport.PayrollExported," & _
                         " dbo.vw_MontagePayrollExport.PayrollCode," & _
                         " dbo.vw_MontagePayrollExport.SupplierModuleCode," & _
                         " CONVERT(VARCHAR(19), dbo.vw_MontagePayrollExport.HarvestDate, 121) AS HarvestDate," & _
                         " CONVERT(VARCHAR(19), dbo.vw_MontagePayrollExport.ScanTime, 121) AS ScanTime," & _
                         " dbo.vw_MontagePayrollExport.VarietyCode," & _
                         " dbo.vw_MontagePayrollExport.VarietyDescription " & _
                    "FROM dbo.vw_MontagePayrollExport"

        '-----------------------------------------------------------------------------------
        'Use the common function to generate the WHERE clause.
        '-----------------------------------------------------------------------------------
        strWhere = CreateWhereFromArrayList(filterArgs)

        '-----------------------------------------------------------------------------------
        'Specify the database transaction in the transaction manager.
        'Use the common function to set up the command with dynamic filtering.
        'Execute the statement.
        '-----------------------------------------------------------------------------------
        Try
            ' The SELECT above returns 13 columns: a constant 0 AS Imported, and HarvestDate and
            ' ScanTime converted with style 121 into VARCHAR(19), so 2024-03-05 14:07:09.123 comes
            ' back as the string '2024-03-05 14:07:09' without milliseconds. PackStatusID,
            ' PickerGroupId and PickerGroupCode can be filtered on but are not returned. The Using
            ' block disposes the command once ExecuteDataTable has returned or thrown.
            Using cmdToExecute As Common.DbCommand = CreateCommand(mSysArgs,
                                                                   mdbTransaction,
                                                                   filterArgs,
                                                                   strSelect,
                                                                   strWhere,
                                                                   strGroupBy,
                                                                   strOrderBy)

                '-----------------------------------------------------------------------------------
                'Execute the command and return the result table.
                '-----------------------------------------------------------------------------------
                dt = ExecuteDataTable(mSysArgs,
                                                     mdbTransaction,
                                                     cmdToExecute)

            End Using

            ' dt is only assigned inside the Using block, so this line is reached only when
            ' ExecuteDataTable returned without throwing.
            Return dt

        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception that carries only the message
            ' text; the original exception type and its stack are not attached, so callers cannot
            ' catch a specific database exception type here.
            Throw New System.Exception(ex.Message)

        End Try

    End Function

#End Region

#Region "FilterArguments Object"

    ''' <summary>
    ''' The SearchField is an internal data-transfer-mechanism that supports dynamic filtering. It describes a single row in the filter fields of the user interface.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The getter ignores arithOperator and returns 0 when no PackID filter value is stored;
        ''' the setter records the value with the given operator, "=" by default, as an Int32
        ''' condition.
        ''' </summary>
        <ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackId)>
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the PackId filter; it targets the same PackID column and passes
        ''' the extra name "PackIds" twice to SetFilter.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        ''' <summary>
        ''' String filter sent as DbType.AnsiString; the getter returns "" when no value is stored.
        ''' </summary>
        Public Property BadFieldPack(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BadFieldPack, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BadFieldPack, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PickRate is filtered as a string with DbType.AnsiString, not as a number, so the value
        ''' is passed to SetFilter as text.
        ''' </summary>
        Public Property PickRate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickRate, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PickRate, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter returns False both when no filter is set and when the filter value is False,
        ''' so the two cases cannot be told apart here.
        ''' </summary>
        Public Property PayrollExported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.PayrollExported, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.PayrollExported, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filter; the getter returns 0 when no value is stored, the same as a stored zero.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AnsiString filter on PayrollCode; "" is returned when none is stored.
        ''' </summary>
        Public Property PayrollCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PayrollCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PayrollCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AnsiString filter on SupplierModuleCode; "" is returned when none is stored.
        ''' </summary>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date.MinValue is the getter's result when no HarvestDate filter is stored; the setter
        ''' records a DateTime condition with the chosen operator.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds at once through SetDateRange on the HarvestDate column; whether the
        ''' ends are inclusive is decided there.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' AnsiString filter on FieldPackNumber; "" is returned when none is stored.
        ''' </summary>
        Public Property FieldPackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FieldPackNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FieldPackNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Works like HarvestDate: DateTime condition on ScanTime, Date.MinValue when none is
        ''' stored.
        ''' </summary>
        Public Property ScanTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ScanTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.ScanTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range form for ScanTime, passing both bounds to SetDateRange.
        ''' </summary>
        Public Sub ScanTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.ScanTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on PackStatusID, a column that ListAsDataTable does not return, so results can
        ''' be narrowed by status without showing it.
        ''' </summary>
        Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for PackStatusID, sharing its column with PackStatusId and passing
        ''' "PackStatusIds" as the extra names.
        ''' </summary>
        Public WriteOnly Property PackStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackStatusId, DbType.Int32, value, arithOperator, "PackStatusIds", "PackStatusIds")
            End Set
        End Property

        ''' <summary>
        ''' Int32 filter on PickerGroupId; 0 is returned when none is stored. This column is also
        ''' not in the ListAsDataTable output.
        ''' </summary>
        Public Property PickerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PickerGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickerGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for PickerGroupId, passing "PickerGroupIds" as the extra names.
        ''' </summary>
        Public WriteOnly Property PickerGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PickerGroupId, DbType.Int32, value, arithOperator, "PickerGroupIds", "PickerGroupIds")
            End Set
        End Property

        ''' <summary>
        ''' AnsiString filter on PickerGroupCode, another column filtered but not returned by
        ''' ListAsDataTable.
        ''' </summary>
        Public Property PickerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerGroupCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PickerGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AnsiString filter on VarietyCode; "" is returned when none is stored.
        ''' </summary>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AnsiString filter on VarietyDescription; "" is returned when none is stored.
        ''' </summary>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

    ''' <summary>
    ''' Key used by every filter property and by TableName. The SQL strings name
    ''' dbo.vw_MontagePayrollExport on their own, so changing this constant does not change the
    ''' queried view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_MontagePayrollExport"

    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Column names used as filter keys and in the SQL; the ID casing here must match what
    ''' GetPropertysFieldName returns.
    ''' </summary>
    Public Class FieldNames
        Public Const PackId As String = "PackID"
        Public Const BadFieldPack As String = "BadFieldPack"
        Public Const PickRate As String = "PickRate"
        Public Const PayrollExported As String = "PayrollExported"
        Public Const Weight As String = "Weight"
        Public Const PayrollCode As String = "PayrollCode"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const FieldPackNumber As String = "FieldPackNumber"
        Public Const ScanTime As String = "ScanTime"
        Public Const PackStatusId As String = "PackStatusID"
        Public Const PickerGroupId As String = "PickerGroupId"
        Public Const PickerGroupCode As String = "PickerGroupCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        ''' <summary>
        ''' Lists all 15 columns in raw form, with HarvestDate and ScanTime left unconverted and no
        ''' Imported column, in the same order as ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " &
                                                  " PackID," &
                                                  " BadFieldPack," &
                                                  " PickRate," &
                                                  " PayrollExported," &
                                                  " Weight," &
                                                  " PayrollCode," &
                                                  " SupplierModuleCode," &
                                                  " HarvestDate," &
                                                  " FieldPackNumber," &
                                                  " ScanTime," &
                                                  " PackStatusID," &
                                                  " PickerGroupId," &
                                                  " PickerGroupCode," &
                                                  " VarietyCode," &
                                                  " VarietyDescription " &
                                              "FROM dbo.vw_MontagePayrollExport"

        ''' <summary>
        ''' Dim array(14) gives 15 slots, indices 0 to 14, one per column constant; adding a column
        ''' means raising this bound and adding an assignment.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Dim array(14) As String

            array(0) = PackId
            array(1) = BadFieldPack
            array(2) = PickRate
            array(3) = PayrollExported
            array(4) = Weight
            array(5) = PayrollCode
            array(6) = SupplierModuleCode
            array(7) = HarvestDate
            array(8) = FieldPackNumber
            array(9) = ScanTime
            array(10) = PackStatusId
            array(11) = PickerGroupId
            array(12) = PickerGroupCode
            array(13) = VarietyCode
            array(14) = VarietyDescription

            Return array

        End Function

    End Class

    ''' <summary>
    ''' Numbering follows the positions in FieldNames.ToArray and OpenRecordSelect, from PackId at 0
    ''' to VarietyDescription at 14.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackId = 0
        BadFieldPack = 1
        PickRate = 2
        PayrollExported = 3
        Weight = 4
        PayrollCode = 5
        SupplierModuleCode = 6
        HarvestDate = 7
        FieldPackNumber = 8
        ScanTime = 9
        PackStatusId = 10
        PickerGroupId = 11
        PickerGroupCode = 12
        VarietyCode = 13
        VarietyDescription = 14
    End Enum

End Class
