' Reads rows from the dbo.vw_TippedSummaryApiExport database view into a DataTable, with the rows
' narrowed by conditions collected in the nested FilterArguments object. A caller builds the class
' with system arguments and a transaction, sets column conditions on a FilterArguments instance,
' then calls ListAsDataTable. That method turns the conditions into a WHERE clause and runs a
' fixed SELECT through the Torvovia.Core.Data helpers. FieldNames and ListAsDataTableColumnIndex
' follow the SELECT's column order, so result columns can be read by name or by position.
' GetPropertysFieldName maps member names to column names for filter expressions and rejects any
' other name.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.Runtime.Serialization


''' <summary>
''' Marked as a data contract so that DataContractSerializer can handle the type.
''' </summary>
<DataContract()>
Public Class vw_TippedSummaryApiExport
    Inherits BaseViewObject

#Region "Class Declarations"
    ''' <summary>
    ''' The same value serves as the TableName override and as the table key passed to every
    ''' FilterArguments getter and setter. The SELECT text in ListAsDataTable and
    ''' FieldNames.OpenRecordSelect spells the view name out separately, so renaming the view means
    ''' editing all of these places.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_TippedSummaryApiExport"
    ''' <summary>
    ''' Kept from the constructor so that ListAsDataTable hands the same system arguments and
    ''' transaction to both CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction
#End Region

#Region "Property Attributes"
    ''' <summary>
    ''' Each supported member name maps to an identical column name. Any other name, for example
    ''' "ToString", throws NotSupportedException, so a new view column needs a new Case here before
    ''' it can be used in filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackrunId"
                Return "PackrunId"
            Case "PackrunCode"
                Return "PackrunCode"
            Case "BinsTipped"
                Return "BinsTipped"
            Case "PackrunStartDate"
                Return "PackrunStartDate"
            Case "PlantingCode"
                Return "PlantingCode"
            Case "PackrunTypeDescription"
                Return "PackrunTypeDescription"
            Case "GradeId"
                Return "GradeId"
            Case "VarietyId"
                Return "VarietyId"
            Case "MarketerCode"
                Return "MarketerCode"
            Case "Reference"
                Return "Reference"
            Case "SourcePalletId"
                Return "SourcePalletId"
            Case "PalletId"
                Return "PalletId"
            Case "OriginalPalletId"
                Return "OriginalPalletId"
            Case "Weight"
                Return "Weight"
            Case "ExportedOverApi"
                Return "ExportedOverApi"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "Class Methods"
    ''' <summary>
    ''' The arguments go to the base class and are also stored locally for the query helpers used by
    ''' ListAsDataTable.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)

        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns the type name "vw_TippedSummaryApiExport" rather than any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Builds a fresh 15-element array on each call, in the same order as the SELECT columns.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' The filter and order-by strings are passed to CreateCommand empty, so this method adds no
    ''' ORDER BY of its own. Only the WHERE clause built from filterArgs changes the query. Any
    ''' failure is rethrown as a plain Exception carrying only the original message, so callers see
    ''' neither the original exception type nor its stack trace.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim filter As String = String.Empty
        Dim orderby As String = String.Empty
        ' The column order here must match ListAsDataTableColumnIndex and FieldNames.ToArray.
        ' Reordering or inserting a column shifts every index-based read of the returned table.
        Dim recSelect As String = "SELECT " & " dbo.vw_TippedSummaryApiExport.PackrunId, dbo.vw_TippedSummaryApiExport.PackrunCode, dbo.vw_TippedSummaryApiExport.BinsTipped, dbo.vw_TippedSummaryApiExport.PackrunStartDate, dbo.vw_TippedSummaryApiExport.PlantingCode, dbo.vw_TippedSummaryApiExport.PackrunTypeDescription, dbo.vw_TippedSummaryApiExport.GradeId, dbo.vw_TippedSummaryApiExport.VarietyId, dbo.vw_TippedSummaryApiExport.MarketerCode, dbo.vw_TippedSummaryApiExport.Reference, dbo.vw_TippedSummaryApiExport.SourcePalletId, dbo.vw_TippedSummaryApiExport.PalletId, dbo.vw_TippedSummaryApiExport.OriginalPalletId, dbo.vw_TippedSummaryApiExport.Weight, dbo.vw_TippedSummaryApiExport.ExportedOverApi" & " FROM dbo.vw_TippedSummaryApiExport"
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable has returned its table,
            ' including when the call throws.
            Using sqlCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, recSelect, whereClause, orderby, filter)
                Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, sqlCommand)
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function
#End Region

#Region "FilterArguments Class"
    ''' <summary>
    ''' Each property records or reads one column condition, keyed by TABLE_NAME and the column
    ''' name, together with a DbType and a comparison operator that defaults to "=". For example,
    ''' setting GradeId("&gt;=") = 3 stores a GradeId condition with operator "&gt;=" and value 3.
    ''' ListAsDataTable then turns that condition into its WHERE clause.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Properties"
        ''' <summary>
        ''' PackrunId is the one property that carries these attributes. It is also the one getter
        ''' that passes an explicit default, 0, to GetFilterValue.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(vw_TippedSummaryApiExport.TABLE_NAME, "PackrunId")>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_TippedSummaryApiExport.TABLE_NAME, "PackrunId", 0)
            End Get
            Set(m_value As Integer)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "PackrunId", DbType.Int32, m_value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Registers a list of values against the same PackrunId column as the single-value
        ''' property, with "PackrunIds" passed as both extra names. It has no getter, so the list
        ''' cannot be read back through this property.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(m_value As List(Of Integer))
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "PackrunId", DbType.Int32, m_value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        ''' <summary>
        ''' String columns such as this one are sent as DbType.AnsiString, not as a Unicode string
        ''' type.
        ''' </summary>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TippedSummaryApiExport.TABLE_NAME, "PackrunCode")
            End Get
            Set(m_value As String)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "PackrunCode", DbType.AnsiString, m_value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A fractional count, so the filter value is typed Double and sent as DbType.Double.
        ''' </summary>
        Public Property BinsTipped(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(vw_TippedSummaryApiExport.TABLE_NAME, "BinsTipped")
            End Get
            Set(m_value As Double)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "BinsTipped", DbType.Double, m_value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Setting this property once records a single comparison on the date. Use
        ''' PackrunStartDateRangeSet when both a lower and an upper bound are needed.
        ''' </summary>
        Public Property PackrunStartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(vw_TippedSummaryApiExport.TABLE_NAME, "PackrunStartDate")
            End Get
            Set(m_value As Date)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "PackrunStartDate", DbType.DateTime, m_value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of the date range in one call through SetDateRange, rather than through
        ''' the single-operator PackrunStartDate property.
        ''' </summary>
        Public Sub PackrunStartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(vw_TippedSummaryApiExport.TABLE_NAME, "PackrunStartDate", fromDate, toDate)
        End Sub

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TippedSummaryApiExport.TABLE_NAME, "PlantingCode")
            End Get
            Set(m_value As String)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "PlantingCode", DbType.AnsiString, m_value, arithOperator)
            End Set
        End Property

        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TippedSummaryApiExport.TABLE_NAME, "PackrunTypeDescription")
            End Get
            Set(m_value As String)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "PackrunTypeDescription", DbType.AnsiString, m_value, arithOperator)
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_TippedSummaryApiExport.TABLE_NAME, "GradeId")
            End Get
            Set(m_value As Integer)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "GradeId", DbType.Int32, m_value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Like PackrunIds, this property writes a list under the singular GradeId column and
        ''' cannot be read back.
        ''' </summary>
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(m_value As List(Of Integer))
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "GradeId", DbType.Int32, m_value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_TippedSummaryApiExport.TABLE_NAME, "VarietyId")
            End Get
            Set(m_value As Integer)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "VarietyId", DbType.Int32, m_value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' A list of varieties is stored under the VarietyId column, with "VarietyIds" passed as
        ''' both extra names.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(m_value As List(Of Integer))
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "VarietyId", DbType.Int32, m_value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TippedSummaryApiExport.TABLE_NAME, "MarketerCode")
            End Get
            Set(m_value As String)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "MarketerCode", DbType.AnsiString, m_value, arithOperator)
            End Set
        End Property

        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TippedSummaryApiExport.TABLE_NAME, "Reference")
            End Get
            Set(m_value As String)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "Reference", DbType.AnsiString, m_value, arithOperator)
            End Set
        End Property

        Public Property SourcePalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_TippedSummaryApiExport.TABLE_NAME, "SourcePalletId")
            End Get
            Set(m_value As Integer)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "SourcePalletId", DbType.Int32, m_value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' A write-only list filter on SourcePalletId, following the same pattern as the other Ids
        ''' properties.
        ''' </summary>
        Public WriteOnly Property SourcePalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(m_value As List(Of Integer))
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "SourcePalletId", DbType.Int32, m_value, arithOperator, "SourcePalletIds", "SourcePalletIds")
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_TippedSummaryApiExport.TABLE_NAME, "PalletId")
            End Get
            Set(m_value As Integer)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "PalletId", DbType.Int32, m_value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' A write-only list filter on PalletId, with "PalletIds" passed as both extra names.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(m_value As List(Of Integer))
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "PalletId", DbType.Int32, m_value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property OriginalPalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_TippedSummaryApiExport.TABLE_NAME, "OriginalPalletId")
            End Get
            Set(m_value As Integer)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "OriginalPalletId", DbType.Int32, m_value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' A write-only list filter on OriginalPalletId, stored under the singular column name.
        ''' </summary>
        Public WriteOnly Property OriginalPalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(m_value As List(Of Integer))
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "OriginalPalletId", DbType.Int32, m_value, arithOperator, "OriginalPalletIds", "OriginalPalletIds")
            End Set
        End Property

        ''' <summary>
        ''' Weight is filtered as Decimal with DbType.Decimal, keeping exact precision instead of
        ''' the Double used for BinsTipped.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_TippedSummaryApiExport.TABLE_NAME, "Weight")
            End Get
            Set(m_value As Decimal)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "Weight", DbType.Decimal, m_value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A Boolean flag column, sent as DbType.Boolean. For example, setting ExportedOverApi =
        ''' False stores an equality condition on False.
        ''' </summary>
        Public Property ExportedOverApi(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_TippedSummaryApiExport.TABLE_NAME, "ExportedOverApi")
            End Get
            Set(m_value As Boolean)
                MyBase.SetFilter(vw_TippedSummaryApiExport.TABLE_NAME, "ExportedOverApi", DbType.Boolean, m_value, arithOperator)
            End Set
        End Property

#End Region

    End Class
#End Region

#Region "FieldNames Class"
    ''' <summary>
    ''' Column names as constants, so callers can index DataTable rows by name without string
    ''' literals.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const BinsTipped As String = "BinsTipped"
        Public Const PackrunStartDate As String = "PackrunStartDate"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        Public Const GradeId As String = "GradeId"
        Public Const VarietyId As String = "VarietyId"
        Public Const MarketerCode As String = "MarketerCode"
        Public Const Reference As String = "Reference"
        Public Const SourcePalletId As String = "SourcePalletId"
        Public Const PalletId As String = "PalletId"
        Public Const OriginalPalletId As String = "OriginalPalletId"
        Public Const Weight As String = "Weight"
        Public Const ExportedOverApi As String = "ExportedOverApi"

        ''' <summary>
        ''' Selects the same columns without the dbo.vw_TippedSummaryApiExport qualifier.
        ''' ListAsDataTable builds its own qualified SELECT and does not use this constant.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & " PackrunId, PackrunCode, BinsTipped, PackrunStartDate, PlantingCode, PackrunTypeDescription, GradeId, VarietyId, MarketerCode, Reference, SourcePalletId, PalletId, OriginalPalletId, Weight, ExportedOverApi" & " FROM dbo.vw_TippedSummaryApiExport"

        ''' <summary>
        ''' Keeps the SELECT column order. GetFieldNames returns this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PackrunId, PackrunCode, BinsTipped, PackrunStartDate, PlantingCode, PackrunTypeDescription, GradeId, VarietyId, MarketerCode, Reference, SourcePalletId, PalletId, OriginalPalletId, Weight, ExportedOverApi}
        End Function

    End Class
#End Region

#Region "ListAsDataTable ColumnIndex Enum"
    ''' <summary>
    ''' Values run from 0 to 14 in SELECT order, so they can index the columns of the table from
    ''' ListAsDataTable directly. For example, ListAsDataTableColumnIndex.Weight is 13, the
    ''' fourteenth selected column.
    ''' </summary>
    Enum ListAsDataTableColumnIndex
        PackrunId
        PackrunCode
        BinsTipped
        PackrunStartDate
        PlantingCode
        PackrunTypeDescription
        GradeId
        VarietyId
        MarketerCode
        Reference
        SourcePalletId
        PalletId
        OriginalPalletId
        Weight
        ExportedOverApi
    End Enum
#End Region

End Class
