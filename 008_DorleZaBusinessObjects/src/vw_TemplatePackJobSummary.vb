' Reads rows of the database view dbo.vw_TemplatePackJobSummary into a DataTable, optionally
' filtered. A caller builds the class with system arguments and a transaction, fills a nested
' FilterArguments object with column conditions, and passes it to ListAsDataTable. That method
' turns the filters into a where clause, runs a fixed SELECT of seventeen view columns through the
' shared data helpers, and appends one extra string column. GetPropertysFieldName, FieldNames,
' OpenRecordSelect and ListAsDataTableColumnIndex each repeat the same seventeen column names in
' the same order, so a view column change must be made in all of them together.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports DorleZa.ModelsExtensions
Imports DorleZa.Models
Imports System.Reflection

<DataContract()> Public Class vw_TemplatePackJobSummary
    ''' <summary>
    ''' Set only by the constructor and handed unchanged, together with the transaction below, to
    ''' every data helper call in ListAsDataTable.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Acts as a whitelist for filter expressions. Each supported member name maps to identical
    ''' column text, so a member named Weight returns "Weight". Any other name, for example
    ''' TableName, falls to Case Else and throws.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Select Case m.Name
            Case "TemplateGraderSetupId"
                Return "TemplateGraderSetupId"
            Case "LabelTypeDescription"
                Return "LabelTypeDescription"
            Case "PackTypeCode"
                Return "PackTypeCode"
            Case "HandlingUnitCode"
                Return "HandlingUnitCode"
            Case "ProductSizeCode"
                Return "ProductSizeCode"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "ProductCode"
                Return "ProductCode"
            Case "TemplatePackJobId"
                Return "TemplatePackJobId"
            Case "Count"
                Return "Count"
            Case "GraderDescription"
                Return "GraderDescription"
            Case "BrandDescription"
                Return "BrandDescription"
            Case "GradeDescription"
                Return "GradeDescription"
            Case "PalletiseModeDescription"
                Return "PalletiseModeDescription"
            Case "TemplatePackJobColour"
                Return "TemplatePackJobColour"
            Case "PalletCardFormatCode"
                Return "PalletCardFormatCode"
            Case "DistancePerBin"
                Return "DistancePerBin"
            Case "Weight"
                Return "Weight"
            Case Else
                ' The message names the rejected member, so the caller can see which property was
                ' used in the filter.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type's name, so a derived class reports its own name rather than
    ''' vw_TemplatePackJobSummary.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' The key under which every FilterArguments condition is stored; the TableName property
    ''' exposes the same text.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_TemplatePackJobSummary"

    Public ReadOnly Property TableName As String
        Get
            Return vw_TemplatePackJobSummary.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the where clause, builds the command, runs it and loads a DataTable, then appends
    ''' PrintingStationAreaName. Nothing is cached, so each call queries the database again.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' Both stay empty, so this method passes the helper no extra join or ordering text; only
        ' the fixed SQL and the where clause shape the query.
        Dim fromClause As String = String.Empty
        Dim orderByClause As String = String.Empty

        ' Column order here fixes DataTable column positions and matches
        ' ListAsDataTableColumnIndex: TemplateGraderSetupId is index 0 and Weight is index 16.
        ' Each column is qualified with the view name, unlike OpenRecordSelect.
        Dim sql = "SELECT  dbo.vw_TemplatePackJobSummary.TemplateGraderSetupId, dbo.vw_TemplatePackJobSummary.LabelTypeDescription, dbo.vw_TemplatePackJobSummary.PackTypeCode, dbo.vw_TemplatePackJobSummary.HandlingUnitCode, dbo.vw_TemplatePackJobSummary.ProductSizeCode, dbo.vw_TemplatePackJobSummary.ProductDescription, dbo.vw_TemplatePackJobSummary.ProductCode, dbo.vw_TemplatePackJobSummary.TemplatePackJobId, dbo.vw_TemplatePackJobSummary.Count, dbo.vw_TemplatePackJobSummary.GraderDescription, dbo.vw_TemplatePackJobSummary.BrandDescription, dbo.vw_TemplatePackJobSummary.GradeDescription, dbo.vw_TemplatePackJobSummary.PalletiseModeDescription, dbo.vw_TemplatePackJobSummary.TemplatePackJobColour, dbo.vw_TemplatePackJobSummary.PalletCardFormatCode, dbo.vw_TemplatePackJobSummary.DistancePerBin, dbo.vw_TemplatePackJobSummary.Weight FROM dbo.vw_TemplatePackJobSummary"

        ' The where clause is computed from the same filterArgs that are passed again to
        ' CreateCommand on the next call, so both see one set of conditions.
        Dim whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            Dim dt As DataTable
            ' The Using block disposes the command as soon as the table is loaded; the DataTable
            ' itself outlives it and is returned.
            Using cmd = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, fromClause, orderByClause)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' The view does not supply this column; it is added after loading, so it lands at
            ' index 17, one past Weight, and has no enum member. The empty-string DefaultValue is
            ' set on the column after Add returns, so it applies to rows created after this point.
            dt.Columns.Add("PrintingStationAreaName", GetType(System.String)).DefaultValue = ""

            Return dt
        Catch ex As Exception
            ' Any failure, from building the where clause to adding the column, is rethrown as a
            ' plain System.Exception carrying only the message. Callers cannot catch the helpers'
            ' specific exception types or see the original inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores both arguments without checking them; ListAsDataTable is the only member here that
    ''' reads them.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Each property stores or reads a condition keyed by TABLE_NAME and a column name through the
    ''' base class. The setter passes the DbType matching the column and the optional arithOperator,
    ''' which defaults to "=". For example, Weight("&gt;") = 10.5D records a Decimal condition
    ''' Weight &gt; 10.5. Getters ignore arithOperator and return whatever GetFilterValue yields for
    ''' that column.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' These two attributes appear on this property only; no other filter property carries
        ''' them.
        ''' </summary>
        <DisplayName("False"), Torvovia.Interfaces.RadPropertyKey("vw_TemplatePackJobSummary", "TemplateGraderSetupId")>
        Public Property TemplateGraderSetupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_TemplatePackJobSummary.TABLE_NAME, "TemplateGraderSetupId")
            End Get
            Set(value As Integer)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "TemplateGraderSetupId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Targets the same TemplateGraderSetupId column as the scalar property above but passes a
        ''' list plus two extra name arguments. It is write-only, so a stored list cannot be read
        ''' back through this class.
        ''' </summary>
        Public WriteOnly Property TemplateGraderSetupIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "TemplateGraderSetupId", System.Data.DbType.Int32, value, arithOperator, "TemplateGraderSetupIds", "TemplateGraderSetupIds")
            End Set
        End Property

        ''' <summary>
        ''' String columns are all sent as DbType.AnsiString, not DbType.String.
        ''' </summary>
        Public Property LabelTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TemplatePackJobSummary.TABLE_NAME, "LabelTypeDescription")
            End Get
            Set(value As String)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "LabelTypeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TemplatePackJobSummary.TABLE_NAME, "PackTypeCode")
            End Get
            Set(value As String)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "PackTypeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TemplatePackJobSummary.TABLE_NAME, "HandlingUnitCode")
            End Get
            Set(value As String)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "HandlingUnitCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TemplatePackJobSummary.TABLE_NAME, "ProductSizeCode")
            End Get
            Set(value As String)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "ProductSizeCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TemplatePackJobSummary.TABLE_NAME, "ProductDescription")
            End Get
            Set(value As String)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "ProductDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TemplatePackJobSummary.TABLE_NAME, "ProductCode")
            End Get
            Set(value As String)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "ProductCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Int32 filter on TemplatePackJobId; the plural TemplatePackJobIds below supplies the list
        ''' form for the same column.
        ''' </summary>
        Public Property TemplatePackJobId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_TemplatePackJobSummary.TABLE_NAME, "TemplatePackJobId")
            End Get
            Set(value As Integer)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "TemplatePackJobId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like TemplateGraderSetupIds, this writes a list condition to the singular column name
        ''' TemplatePackJobId and adds the plural name twice as extra arguments.
        ''' </summary>
        Public WriteOnly Property TemplatePackJobIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "TemplatePackJobId", System.Data.DbType.Int32, value, arithOperator, "TemplatePackJobIds", "TemplatePackJobIds")
            End Set
        End Property

        ''' <summary>
        ''' Count is a column of the view; this property filters on that column's value as an Int32.
        ''' </summary>
        Public Property Count(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_TemplatePackJobSummary.TABLE_NAME, "Count")
            End Get
            Set(value As Integer)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "Count", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property GraderDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TemplatePackJobSummary.TABLE_NAME, "GraderDescription")
            End Get
            Set(value As String)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "GraderDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TemplatePackJobSummary.TABLE_NAME, "BrandDescription")
            End Get
            Set(value As String)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "BrandDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TemplatePackJobSummary.TABLE_NAME, "GradeDescription")
            End Get
            Set(value As String)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "GradeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletiseModeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TemplatePackJobSummary.TABLE_NAME, "PalletiseModeDescription")
            End Get
            Set(value As String)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "PalletiseModeDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The colour column is filtered as an Int32, not as text.
        ''' </summary>
        Public Property TemplatePackJobColour(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_TemplatePackJobSummary.TABLE_NAME, "TemplatePackJobColour")
            End Get
            Set(value As Integer)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "TemplatePackJobColour", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletCardFormatCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_TemplatePackJobSummary.TABLE_NAME, "PalletCardFormatCode")
            End Get
            Set(value As String)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "PalletCardFormatCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DistancePerBin and Weight below are the two columns filtered as DbType.Decimal.
        ''' </summary>
        Public Property DistancePerBin(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_TemplatePackJobSummary.TABLE_NAME, "DistancePerBin")
            End Get
            Set(value As Decimal)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "DistancePerBin", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_TemplatePackJobSummary.TABLE_NAME, "Weight")
            End Get
            Set(value As Decimal)
                SetFilter(vw_TemplatePackJobSummary.TABLE_NAME, "Weight", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property


    End Class

    ''' <summary>
    ''' String constants for the seventeen view column names, so callers can name columns without
    ''' literal strings; each value equals its constant's name.
    ''' </summary>
    Public Class FieldNames
        Public Const TemplateGraderSetupId As String = "TemplateGraderSetupId"
        Public Const LabelTypeDescription As String = "LabelTypeDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductCode As String = "ProductCode"
        Public Const TemplatePackJobId As String = "TemplatePackJobId"
        Public Const Count As String = "Count"
        Public Const GraderDescription As String = "GraderDescription"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const PalletiseModeDescription As String = "PalletiseModeDescription"
        Public Const TemplatePackJobColour As String = "TemplatePackJobColour"
        Public Const PalletCardFormatCode As String = "PalletCardFormatCode"
        Public Const DistancePerBin As String = "DistancePerBin"
        Public Const Weight As String = "Weight"

        ''' <summary>
        ''' Builds a new array on every call, in the same order as the SELECT in ListAsDataTable.
        ''' PrintingStationAreaName is not included.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {TemplateGraderSetupId, LabelTypeDescription, PackTypeCode, HandlingUnitCode, ProductSizeCode, ProductDescription, ProductCode, TemplatePackJobId, Count, GraderDescription, BrandDescription, GradeDescription, PalletiseModeDescription, TemplatePackJobColour, PalletCardFormatCode, DistancePerBin, Weight}
        End Function

        ''' <summary>
        ''' A second SELECT over the same seventeen columns with unqualified names and no where
        ''' clause. ListAsDataTable does not use it; it builds its own SQL text.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
        & " TemplateGraderSetupId" _
        & ", LabelTypeDescription" _
        & ", PackTypeCode" _
        & ", HandlingUnitCode" _
        & ", ProductSizeCode" _
        & ", ProductDescription" _
        & ", ProductCode" _
        & ", TemplatePackJobId" _
        & ", Count" _
        & ", GraderDescription" _
        & ", BrandDescription" _
        & ", GradeDescription" _
        & ", PalletiseModeDescription" _
        & ", TemplatePackJobColour" _
        & ", PalletCardFormatCode" _
        & ", DistancePerBin" _
        & ", Weight" _
        & " FROM dbo.vw_TemplatePackJobSummary"


    End Class

    ''' <summary>
    ''' Members take default values 0 to 16 in declaration order, so each value is the position of
    ''' that column in the DataTable returned by ListAsDataTable; for example, Weight is 16.
    ''' Reordering the SELECT there without reordering these members would shift every index.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex

        TemplateGraderSetupId
        LabelTypeDescription
        PackTypeCode
        HandlingUnitCode
        ProductSizeCode
        ProductDescription
        ProductCode
        TemplatePackJobId
        Count
        GraderDescription
        BrandDescription
        GradeDescription
        PalletiseModeDescription
        TemplatePackJobColour
        PalletCardFormatCode
        DistancePerBin
        Weight
    End Enum


End Class
