' Runs read-only queries against the vw_OperationalCostCharacteristics view and returns each
' result as a DataTable. The constructor stores the system arguments and transaction, and every
' query method passes both to Torvovia.Core.Data. Each query method builds a select statement, a
' where clause from the caller's filter arguments and, for the two bulk methods, GROUP BY text,
' then has Torvovia.Core.Data build and run the command. FilterArguments records the column
' conditions that become that where clause. FieldNames, ListAsDataTableColumnIndex and
' GetPropertysFieldName list the same nineteen columns in the same order as ListAsDataTable's
' select.
Imports System.ComponentModel
<System.Runtime.Serialization.DataContract()>
Public Class vw_OperationalCostCharacteristics

    ''' <summary>
    ''' Set only by the constructor and passed to both CreateCommand and ExecuteDataTable in every
    ''' query method.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Passed with every command so the queries run inside the caller's transaction; this class
    ''' never commits, rolls back or disposes it.
    ''' </summary>
    Private mdbTransaction As Data.Common.DbTransaction
    ''' <summary>
    ''' Name of the database table that this object represents. Useful for passing around
    ''' object references (arguments).
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OperationalCostCharacteristics"

    ''' <summary>
    ''' Maps a member to its view column for filter expressions. Each supported name maps to itself,
    ''' so a member named "Rate" gives "Rate". Any other name, including "TableName", throws. A
    ''' column added to the view must also get a Case here, or filter expressions on it will throw.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "OperationalCostCharacteristicId"
                Return "OperationalCostCharacteristicId"
            Case "CharacteristicTypeId"
                Return "CharacteristicTypeId"
            Case "CharacteristicParentId"
                Return "CharacteristicParentId"
            Case "UniqueParentId"
                Return "UniqueParentId"
            Case "CharacteristicValueIds"
                Return "CharacteristicValueIds"
            Case "FromDate"
                Return "FromDate"
            Case "ToDate"
                Return "ToDate"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "SundryCostTypeId"
                Return "SundryCostTypeId"
            Case "ParentId"
                Return "ParentId"
            Case "Rate"
                Return "Rate"
            Case "Quantity"
                Return "Quantity"
            Case "GstApplicable"
                Return "GstApplicable"
            Case "CharacteristicValues"
                Return "CharacteristicValues"
            Case "ParentCode"
                Return "ParentCode"
            Case "CharacteristicTypeDescription"
                Return "CharacteristicTypeDescription"
            Case "CostId"
                Return "CostId"
            Case Else
                ' The message names the member, so the failing expression can be found from the
                ' error text alone.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Uses the runtime type, so a derived class reports its own name rather than TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return [GetType]().Name
    End Function

    ''' <summary>
    ''' Name of the database table that this object represents. Useful for passing around
    ''' object references (arguments). Property access for generic programming.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Each property stores or reads one column condition, keyed by TABLE_NAME and the column name,
    ''' through the base class. The optional arithOperator defaults to "=" and is stored with the
    ''' value. Each getter passes GetFilterValue a fallback of the column's type: 0, "" or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' No other property in this class carries these two attributes.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "OperationalCostCharacteristicId")> _
        <DisplayName("False")> _
        Public Property OperationalCostCharacteristicId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The fallback 0 cannot be told apart from a stored filter value of 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OperationalCostCharacteristicId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OperationalCostCharacteristicId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only, so a list filter cannot be read back here. It targets the same column key as
        ''' the single-value property above and adds the plural name twice as extra arguments to
        ''' SetFilter.
        ''' </summary>
        Public WriteOnly Property OperationalCostCharacteristicIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OperationalCostCharacteristicId", DbType.Int32, value, arithOperator, "OperationalCostCharacteristicIds", "OperationalCostCharacteristicIds")
            End Set
        End Property
        Public Property CharacteristicTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CharacteristicTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CharacteristicTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property CharacteristicTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CharacteristicTypeId", DbType.Int32, value, arithOperator, "CharacteristicTypeIds", "CharacteristicTypeIds")
            End Set
        End Property
        Public Property CharacteristicParentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CharacteristicParentId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CharacteristicParentId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property CharacteristicParentIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CharacteristicParentId", DbType.Int32, value, arithOperator, "CharacteristicParentIds", "CharacteristicParentIds")
            End Set
        End Property
        Public Property UniqueParentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "UniqueParentId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "UniqueParentId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property UniqueParentIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "UniqueParentId", DbType.Int32, value, arithOperator, "UniqueParentIds", "UniqueParentIds")
            End Set
        End Property
        ''' <summary>
        ''' Filtered as a non-Unicode string, not as a list of integers, because this column is
        ''' declared as text here.
        ''' </summary>
        Public Property CharacteristicValueIds(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CharacteristicValueIds", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CharacteristicValueIds", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FromDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing converted to Date is DateTime.MinValue, so that is the fallback passed
                ' for date columns.
                Return GetFilterValue(Of Date)(TABLE_NAME, "FromDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "FromDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The parameters are the lower and upper bounds of the range. Both apply to the FromDate
        ''' column, not to the FromDate and ToDate columns.
        ''' </summary>
        Public Sub FromDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "FromDate", fromDate, toDate)
        End Sub
        Public Property ToDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "ToDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "ToDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Both bounds apply to the ToDate column alone. A range spanning FromDate to ToDate needs
        ''' separate conditions on each column.
        ''' </summary>
        Public Sub ToDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "ToDate", fromDate, toDate)
        End Sub
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range on DeletedDate only, handled by the same base-class routine as the other date
        ''' ranges.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range on CreatedDateTime, with both bounds applying to that one column.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Byte array compared as DbType.Binary. The fallback is Nothing, not an empty array.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same plural pattern as the other id lists, on the SundryCostTypeId column.
        ''' </summary>
        Public WriteOnly Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
            End Set
        End Property
        Public Property ParentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ParentId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ParentId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ParentIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ParentId", DbType.Int32, value, arithOperator, "ParentIds", "ParentIds")
            End Set
        End Property
        ''' <summary>
        ''' Decimal columns are passed as DbType.Decimal, so Rate and Quantity comparisons are not
        ''' done in floating point.
        ''' </summary>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Nothing converted to Boolean is False, so the fallback reads the same as a
                ' stored False.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "GstApplicable", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property CharacteristicValues(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CharacteristicValues", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CharacteristicValues", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ParentCode is compared as a non-Unicode string using the stored operator.
        ''' </summary>
        Public Property ParentCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ParentCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ParentCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CharacteristicTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CharacteristicTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CharacteristicTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CostId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CostId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CostId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for CostId, the column both bulk query methods select first or group on.
        ''' </summary>
        Public WriteOnly Property CostIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CostId", DbType.Int32, value, arithOperator, "CostIds", "CostIds")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column names as constants, so callers can name columns without hard-coded strings. Each
    ''' value equals its constant name.
    ''' </summary>
    Public Class FieldNames
        Public Const OperationalCostCharacteristicId As String = "OperationalCostCharacteristicId"
        Public Const CharacteristicTypeId As String = "CharacteristicTypeId"
        Public Const CharacteristicParentId As String = "CharacteristicParentId"
        Public Const UniqueParentId As String = "UniqueParentId"
        Public Const CharacteristicValueIds As String = "CharacteristicValueIds"
        Public Const FromDate As String = "FromDate"
        Public Const ToDate As String = "ToDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const ParentId As String = "ParentId"
        Public Const Rate As String = "Rate"
        Public Const Quantity As String = "Quantity"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const CharacteristicValues As String = "CharacteristicValues"
        Public Const ParentCode As String = "ParentCode"
        Public Const CharacteristicTypeDescription As String = "CharacteristicTypeDescription"
        Public Const CostId As String = "CostId"

        ''' <summary>
        ''' Uses unqualified column names in the same order as ToArray and
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  OperationalCostCharacteristicId, CharacteristicTypeId, CharacteristicParentId, UniqueParentId, CharacteristicValueIds, FromDate, ToDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, SundryCostTypeId, ParentId, Rate, Quantity, GstApplicable, CharacteristicValues, ParentCode, CharacteristicTypeDescription, CostId FROM dbo.vw_OperationalCostCharacteristics"
        ''' <summary>
        ''' Builds a new array on each call, so a caller may change the result without affecting
        ''' other callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {OperationalCostCharacteristicId, CharacteristicTypeId, CharacteristicParentId, UniqueParentId, CharacteristicValueIds, FromDate, ToDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, SundryCostTypeId, ParentId, Rate, Quantity, GstApplicable, CharacteristicValues, ParentCode, CharacteristicTypeDescription, CostId}
        End Function
    End Class
    ''' <summary>
    ''' Zero-based positions of the columns in ListAsDataTable's result, for example
    ''' OperationalCostCharacteristicId = 0, Rate = 12 and CostId = 18. They do not match the two
    ''' bulk methods, which select different columns in a different order.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        OperationalCostCharacteristicId
        CharacteristicTypeId
        CharacteristicParentId
        UniqueParentId
        CharacteristicValueIds
        FromDate
        ToDate
        DeletedDate
        CreatedDateTime
        ConcurTimeStamp
        SundryCostTypeId
        ParentId
        Rate
        Quantity
        GstApplicable
        CharacteristicValues
        ParentCode
        CharacteristicTypeDescription
        CostId
    End Enum

    ''' <summary>
    ''' Selects all nineteen view columns, qualified by schema and view. columnList and
    ''' tableFilterSql stay empty, so no grouping is added and one row is returned per matching view
    ''' row.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Data.DataTable
        Dim columnList As String = String.Empty
        Dim tableFilterSql As String = String.Empty
        Dim proformaSelect As String = "SELECT  dbo.vw_OperationalCostCharacteristics.OperationalCostCharacteristicId, dbo.vw_OperationalCostCharacteristics.CharacteristicTypeId, dbo.vw_OperationalCostCharacteristics.CharacteristicParentId, dbo.vw_OperationalCostCharacteristics.UniqueParentId, dbo.vw_OperationalCostCharacteristics.CharacteristicValueIds, dbo.vw_OperationalCostCharacteristics.FromDate, dbo.vw_OperationalCostCharacteristics.ToDate, dbo.vw_OperationalCostCharacteristics.DeletedDate, dbo.vw_OperationalCostCharacteristics.CreatedDateTime, dbo.vw_OperationalCostCharacteristics.ConcurTimeStamp, dbo.vw_OperationalCostCharacteristics.SundryCostTypeId, dbo.vw_OperationalCostCharacteristics.ParentId, dbo.vw_OperationalCostCharacteristics.Rate, dbo.vw_OperationalCostCharacteristics.Quantity, dbo.vw_OperationalCostCharacteristics.GstApplicable, dbo.vw_OperationalCostCharacteristics.CharacteristicValues, dbo.vw_OperationalCostCharacteristics.ParentCode, dbo.vw_OperationalCostCharacteristics.CharacteristicTypeDescription, dbo.vw_OperationalCostCharacteristics.CostId FROM dbo.vw_OperationalCostCharacteristics"
        ' Built outside the Try, so an exception from building the where clause reaches the caller
        ' with its original type.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once the DataTable has been returned.
            Using cmd As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, proformaSelect, whereClause, columnList, tableFilterSql)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message. The original
            ' exception is not attached as InnerException, so catching a specific provider
            ' exception type here is not possible.
            Throw New Exception(ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' The only constructor, so every instance has the arguments and transaction that the query
    ''' methods read.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns eight columns, starting with CostId. Two columns are renamed with aliases containing
    ''' spaces, so callers must read them as "Characteristic Type" and "Characteristic Value" rather
    ''' than by their view column names.
    ''' </summary>
    Public Function FetchBulkUpdateOperationalCostCharacteristicsDataSource(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Data.DataTable
        Dim columnList As String = String.Empty
        Dim tableFilterSql As String = String.Empty
        Dim proformaSelect As String = "SELECT  dbo.vw_OperationalCostCharacteristics.CostId, dbo.vw_OperationalCostCharacteristics.CharacteristicTypeId, dbo.vw_OperationalCostCharacteristics.CharacteristicTypeDescription AS [Characteristic Type], dbo.vw_OperationalCostCharacteristics.CharacteristicParentId, dbo.vw_OperationalCostCharacteristics.CharacteristicValueIds, dbo.vw_OperationalCostCharacteristics.FromDate, dbo.vw_OperationalCostCharacteristics.ToDate, dbo.vw_OperationalCostCharacteristics.CharacteristicValues AS [Characteristic Value] FROM dbo.vw_OperationalCostCharacteristics"
        ' Groups by exactly the eight selected columns with no aggregates, which collapses
        ' duplicates like DISTINCT. For example, two view rows that differ only in ParentId or
        ' Rate come back as one row. The aliases cannot be used in GROUP BY, so the underlying
        ' column names appear here.
        tableFilterSql = " GROUP BY  dbo.vw_OperationalCostCharacteristics.CostId, dbo.vw_OperationalCostCharacteristics.CharacteristicTypeId, dbo.vw_OperationalCostCharacteristics.CharacteristicParentId, dbo.vw_OperationalCostCharacteristics.CharacteristicValueIds, dbo.vw_OperationalCostCharacteristics.FromDate, dbo.vw_OperationalCostCharacteristics.ToDate, dbo.vw_OperationalCostCharacteristics.CharacteristicTypeDescription, dbo.vw_OperationalCostCharacteristics.CharacteristicValues"
        ' The GROUP BY is kept in tableFilterSql and passed to CreateCommand separately from the
        ' select text and this where clause.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' Same command creation and execution path as ListAsDataTable, differing only in the
            ' SQL text supplied.
            Using cmd As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, proformaSelect, whereClause, columnList, tableFilterSql)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

        Catch ex As Exception
            ' Rethrown as a plain Exception with only the message, the same as in the other query
            ' methods.
            Throw New Exception(ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Adds cost type and charge method details to each view row. Both joins are inner, so a row is
    ''' dropped if its SundryCostTypeId has no SundryCostType row, or if that cost type's
    ''' ChargeMethodId matches no ChargeMethod.
    ''' </summary>
    Public Function FetchBulkUpdateOperationalCostCharacteristicsBreakdownDataSource(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Data.DataTable
        Dim columnList As String = String.Empty
        Dim tableFilterSql As String = String.Empty
        ' A multi-line string literal, so its line breaks and tabs become part of the SQL. The
        ' view and joined tables are named without the dbo prefix used by the other two methods.
        Dim proformaSelect As String =
         "
			SELECT
				vw_OperationalCostCharacteristics.ParentId,
				vw_OperationalCostCharacteristics.ParentCode AS Reference,
				SundryCostType.SundryCostTypeId,
				SundryCostType.SundryCostTypeCode AS [Operational Cost Type Code],
				SundryCostType.SundryCostTypeDescription AS [Operational Cost Type Description],
				ChargeMethod.ChargeMethodCode AS [Charge Method Code],
				ChargeMethod.ChargeMethodDescription AS [Charge Method Description],
				vw_OperationalCostCharacteristics.Rate,
				vw_OperationalCostCharacteristics.Quantity,
				vw_OperationalCostCharacteristics.GstApplicable AS [GST Applicable],
				vw_OperationalCostCharacteristics.CharacteristicTypeDescription AS [Characteristic Type],
				vw_OperationalCostCharacteristics.CharacteristicValues AS [Characteristic Values]
			FROM
				vw_OperationalCostCharacteristics
				INNER JOIN SundryCostType ON vw_OperationalCostCharacteristics.SundryCostTypeId = SundryCostType.SundryCostTypeId
				INNER JOIN ChargeMethod ON SundryCostType.ChargeMethodId = ChargeMethod.ChargeMethodID
				AND SundryCostType.ChargeMethodId = ChargeMethod.ChargeMethodID
			"

        ' Lists the same twelve columns as the select, with GstApplicable moved last. There are no
        ' aggregates, so each distinct combination of these twelve values produces one row.
        tableFilterSql = "
			GROUP BY
				vw_OperationalCostCharacteristics.ParentId,
				vw_OperationalCostCharacteristics.ParentCode,
				SundryCostType.SundryCostTypeId,
				SundryCostType.SundryCostTypeCode,
				SundryCostType.SundryCostTypeDescription,
				ChargeMethod.ChargeMethodCode,
				ChargeMethod.ChargeMethodDescription,
				vw_OperationalCostCharacteristics.Rate,
				vw_OperationalCostCharacteristics.Quantity,
				vw_OperationalCostCharacteristics.CharacteristicTypeDescription,
				vw_OperationalCostCharacteristics.CharacteristicValues,
				vw_OperationalCostCharacteristics.GstApplicable

		"
        ' Filters stored under TABLE_NAME become conditions in the where clause for this joined
        ' query as well.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The joined select, the where clause and the GROUP BY text are combined into one
            ' command by Torvovia.Core.Data.
            Using cmd As Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, proformaSelect, whereClause, columnList, tableFilterSql)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

        Catch ex As Exception
            ' Same rethrow as above: only the message survives, under the general Exception type.
            Throw New Exception(ex.Message)

        End Try
    End Function

End Class
