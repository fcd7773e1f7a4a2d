' Reads rows of the database view vw_PrintingStationConfiguration, whose columns describe a
' printing station's layout, packrun, pack job, product and label settings, and returns them
' either as a DataTable or as a compressed snapshot that is sent again only when it has changed.
' An instance keeps the system arguments and transaction given to its constructor, and every query
' it runs goes through them. Callers fill a nested FilterArguments, whose properties store column
' conditions, and pass it to ListAsDataTable, which turns those conditions into the WHERE clause
' of a fixed SELECT. GetConfigurationForCurrentlyActivatedPackrun builds on that: it finds the
' station's grader and that grader's active packrun, runs the query, and compares the result with
' the caller's last snapshot. FieldNames holds the column-name strings that the filter properties
' and GetPropertysFieldName share.
Imports System.Data.SqlClient
Imports System.Data.Linq.Mapping
Imports System.Runtime.Serialization
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Public Class vw_PrintingStationConfiguration

    ''' <summary>
    ''' System arguments passed to every Torvovia.Core.Data call and to the PrintingStation lookup.
    ''' Only the constructor sets this field.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction passed to both command creation and execution, so this instance's reads run
    ''' under whatever transaction the caller supplied. It is stored exactly as given.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Name of the view. TableName returns it, every FilterArguments property uses it as the table
    ''' part of its filter key, and FieldNames.OpenRecordSelect ends with it.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PrintingStationConfiguration"

    ''' <summary>
    ''' Translates a member's name into the column name used in filter expressions. Each listed case
    ''' returns a FieldNames constant whose value equals the member name, so the name comes back
    ''' unchanged; for example, a member called GradeCode yields "GradeCode". Any name not listed
    ''' falls to Case Else and raises NotSupportedException. That includes view columns that
    ''' ListAsDataTable selects but FieldNames lacks, such as LabelTypeId or VarietyDescription.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case vw_PrintingStationConfiguration.FieldNames.PackrunId
                Return vw_PrintingStationConfiguration.FieldNames.PackrunId
            Case vw_PrintingStationConfiguration.FieldNames.BackColour
                Return vw_PrintingStationConfiguration.FieldNames.BackColour
            Case vw_PrintingStationConfiguration.FieldNames.RowIndex
                Return vw_PrintingStationConfiguration.FieldNames.RowIndex
            Case vw_PrintingStationConfiguration.FieldNames.ColumnIndex
                Return vw_PrintingStationConfiguration.FieldNames.ColumnIndex
            Case vw_PrintingStationConfiguration.FieldNames.PrintingStationName
                Return vw_PrintingStationConfiguration.FieldNames.PrintingStationName
            ' The literal label matches a member spelled PrintingStationId, and the return value
            ' gives the column's spelling, PrintingStationID, which is the same string as
            ' FieldNames.PrintingStationId.
            Case "PrintingStationId"
                Return "PrintingStationID"
            Case vw_PrintingStationConfiguration.FieldNames.PrintingStationAreaId
                Return vw_PrintingStationConfiguration.FieldNames.PrintingStationAreaId
            Case vw_PrintingStationConfiguration.FieldNames.PackJobId
                Return vw_PrintingStationConfiguration.FieldNames.PackJobId
            Case vw_PrintingStationConfiguration.FieldNames.GradeCode
                Return vw_PrintingStationConfiguration.FieldNames.GradeCode
            Case vw_PrintingStationConfiguration.FieldNames.VarietyCode
                Return vw_PrintingStationConfiguration.FieldNames.VarietyCode
            Case vw_PrintingStationConfiguration.FieldNames.ProduceCode
                Return vw_PrintingStationConfiguration.FieldNames.ProduceCode
            Case vw_PrintingStationConfiguration.FieldNames.HandlingUnitCode
                Return vw_PrintingStationConfiguration.FieldNames.HandlingUnitCode
            Case vw_PrintingStationConfiguration.FieldNames.ProductCode
                Return vw_PrintingStationConfiguration.FieldNames.ProductCode
            Case vw_PrintingStationConfiguration.FieldNames.ProductSizeCode
                Return vw_PrintingStationConfiguration.FieldNames.ProductSizeCode
            Case vw_PrintingStationConfiguration.FieldNames.LabelTypeDescription
                Return vw_PrintingStationConfiguration.FieldNames.LabelTypeDescription
            Case vw_PrintingStationConfiguration.FieldNames.PackrunCode
                Return vw_PrintingStationConfiguration.FieldNames.PackrunCode
            Case vw_PrintingStationConfiguration.FieldNames.BatchCode
                Return vw_PrintingStationConfiguration.FieldNames.BatchCode
            Case vw_PrintingStationConfiguration.FieldNames.PrintingAreaDisplayModeId
                Return vw_PrintingStationConfiguration.FieldNames.PrintingAreaDisplayModeId
            Case vw_PrintingStationConfiguration.FieldNames.FruitPerPack
                Return vw_PrintingStationConfiguration.FieldNames.FruitPerPack
            Case vw_PrintingStationConfiguration.FieldNames.PackTypeCode
                Return vw_PrintingStationConfiguration.FieldNames.PackTypeCode
            Case vw_PrintingStationConfiguration.FieldNames.ProductImage
                Return vw_PrintingStationConfiguration.FieldNames.ProductImage
            Case vw_PrintingStationConfiguration.FieldNames.BrandCode
                Return vw_PrintingStationConfiguration.FieldNames.BrandCode
            Case vw_PrintingStationConfiguration.FieldNames.PrintInnerLabels
                Return vw_PrintingStationConfiguration.FieldNames.PrintInnerLabels
            Case vw_PrintingStationConfiguration.FieldNames.HandlingUnitDescription
                Return vw_PrintingStationConfiguration.FieldNames.HandlingUnitDescription
            Case vw_PrintingStationConfiguration.FieldNames.BrandDescription
                Return vw_PrintingStationConfiguration.FieldNames.BrandDescription
            Case vw_PrintingStationConfiguration.FieldNames.MarketDescription
                Return vw_PrintingStationConfiguration.FieldNames.MarketDescription
            Case vw_PrintingStationConfiguration.FieldNames.ProductSizeDescription
                Return vw_PrintingStationConfiguration.FieldNames.ProductSizeDescription
            Case vw_PrintingStationConfiguration.FieldNames.FirstQuantity
                Return vw_PrintingStationConfiguration.FieldNames.FirstQuantity
            Case vw_PrintingStationConfiguration.FieldNames.SecondQuantity
                Return vw_PrintingStationConfiguration.FieldNames.SecondQuantity
            Case vw_PrintingStationConfiguration.FieldNames.ListenOnComPort
                Return vw_PrintingStationConfiguration.FieldNames.ListenOnComPort
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' VB names are case-insensitive, so this lower-case toString still overrides Object.ToString.
    ''' GetType gives the runtime type, so a derived class reports its own name.
    ''' </summary>
    Public Overrides Function toString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME for code that holds an object rather than naming the type.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns one station's configuration rows for its grader's currently active packrun as
    ''' compressed bytes, or Nothing when they equal the snapshot the caller already holds. bytes is
    ''' that earlier snapshot in the form GetCompressedDataTableBytes produces. An empty array means
    ''' no snapshot is held, so a fresh one always comes back. bytes must not be Nothing, because
    ''' its Length is read before anything else. For example, a client polls with the bytes it
    ''' received last time; if the view has not changed, it gets Nothing and keeps its copy.
    ''' </summary>
    Public Function GetConfigurationForCurrentlyActivatedPackrun(ByVal printingStationId As Integer, ByVal bytes As Byte()) As Byte()
        Dim filterArgs As New vw_PrintingStationConfiguration.FilterArguments
        Dim station As New PrintingStation(mSysArgs)
        ' The station record supplies GraderId, which the packrun lookup needs. If the record
        ' cannot be opened, the method stops with an ApplicationException instead of querying for
        ' an unknown grader.
        If station.OpenRecord(printingStationId).Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException("Failed to open print station grader record. Could not find configuration.")
        End If
        ' Two filters are stored: this station's id, and the packrun that
        ' GetCurrentActivePackrunForGrader returns for the station's grader.
        filterArgs.PrintingStationId = printingStationId
        filterArgs.PackrunId = Util.GetCurrentActivePackrunForGrader(station.GraderId, mSysArgs)
        ' Copy makes a separate DataTable with the same schema and rows, and only that copy is
        ' renamed. The name PrintStationData is set before both the comparison and the
        ' compression, so every snapshot built here carries the same table name.
        Dim configTable As DataTable = ListAsDataTable(filterArgs).Copy()
        configTable.TableName = "PrintStationData"
        ' AndAlso skips decompression when bytes is empty, so a first request never tries to read
        ' an empty snapshot. If DataTablesEqual reports any difference, the Else branch builds a
        ' new snapshot.
        If bytes.Length > 0 AndAlso Util.DataTablesEqual(configTable, Util.GetDataTableFromCompressedBytes(bytes)) Then
            ' Nothing, not an empty array, is the "unchanged" signal, so callers must test for it
            ' before using the result.
            Return Nothing
        Else
            Return Util.GetCompressedDataTableBytes(configTable)
        End If
    End Function

    ''' <summary>
    ''' Runs the fixed SELECT over the view with the conditions stored in filterArgs. The WHERE text
    ''' comes from CreateWhereFromArrayList and is passed to CreateCommand together with filterArgs
    ''' and the empty ORDER BY and GROUP BY strings, so no ordering or grouping is requested. The
    ''' SELECT lists 40 columns, ten more than FieldNames knows. Those ten can be read from the
    ''' result but cannot be filtered through FilterArguments.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim whereClause As String
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim resultTable As DataTable
        ' VarietyDescription sits between VarietyCode and ProduceCode in this list. From
        ' ProduceCode onward, each column's position in this result is therefore one greater than
        ' its position in FieldNames.ToArray. The last nine columns appear nowhere else in this
        ' class.
        Dim sql As String = "SELECT  dbo.vw_PrintingStationConfiguration.PackrunId, dbo.vw_PrintingStationConfiguration.BackColour, dbo.vw_PrintingStationConfiguration.RowIndex, dbo.vw_PrintingStationConfiguration.ColumnIndex, dbo.vw_PrintingStationConfiguration.PrintingStationName, dbo.vw_PrintingStationConfiguration.PrintingStationID, dbo.vw_PrintingStationConfiguration.PrintingStationAreaId, dbo.vw_PrintingStationConfiguration.PackJobId, dbo.vw_PrintingStationConfiguration.GradeCode, dbo.vw_PrintingStationConfiguration.VarietyCode, dbo.vw_PrintingStationConfiguration.VarietyDescription, dbo.vw_PrintingStationConfiguration.ProduceCode, dbo.vw_PrintingStationConfiguration.HandlingUnitCode, dbo.vw_PrintingStationConfiguration.ProductCode, dbo.vw_PrintingStationConfiguration.ProductSizeCode, dbo.vw_PrintingStationConfiguration.LabelTypeDescription, dbo.vw_PrintingStationConfiguration.PackrunCode, dbo.vw_PrintingStationConfiguration.BatchCode, dbo.vw_PrintingStationConfiguration.PrintingAreaDisplayModeId, dbo.vw_PrintingStationConfiguration.FruitPerPack, dbo.vw_PrintingStationConfiguration.PackTypeCode, dbo.vw_PrintingStationConfiguration.ProductImage, dbo.vw_PrintingStationConfiguration.BrandCode, dbo.vw_PrintingStationConfiguration.PrintInnerLabels, dbo.vw_PrintingStationConfiguration.HandlingUnitDescription, dbo.vw_PrintingStationConfiguration.BrandDescription, dbo.vw_PrintingStationConfiguration.MarketDescription, dbo.vw_PrintingStationConfiguration.ProductSizeDescription, dbo.vw_PrintingStationConfiguration.FirstQuantity, dbo.vw_PrintingStationConfiguration.SecondQuantity, dbo.vw_PrintingStationConfiguration.ListenOnComPort, dbo.vw_PrintingStationConfiguration.LabelTypeId, dbo.vw_PrintingStationConfiguration.TileSizeId, dbo.vw_PrintingStationConfiguration.PlantingCode, dbo.vw_PrintingStationConfiguration.ProductColourCode, dbo.vw_PrintingStationConfiguration.ProductColourDescription, dbo.vw_PrintingStationConfiguration.ProductId, dbo.vw_PrintingStationConfiguration.PromptForPackQuantity, dbo.vw_PrintingStationConfiguration.PromptForPalletType, dbo.vw_PrintingStationConfiguration.PalletTypeId FROM dbo.vw_PrintingStationConfiguration"
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' Using disposes the command once the table has been filled. The DataTable itself is
            ' returned to the caller and outlives the command.
            Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderBy, groupBy)
                resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
            Return resultTable
        Catch ex As Exception
            ' The caller receives a plain Exception that carries only the original message text;
            ' neither the original exception type nor the original exception is passed on.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are stored as given, and every query this instance runs uses them. The
    ''' PrintingStation opened by GetConfigurationForCurrentlyActivatedPackrun receives only
    ''' sysArgs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Typed front end over BaseFilterArguments: each property reads or writes one stored filter,
    ''' keyed by TABLE_NAME and a column name. A setter records the value together with its DbType
    ''' and a comparison operator that defaults to "=". For example, f.FruitPerPack("&gt;") = 12
    ''' stores FruitPerPack with operator "&gt;" and value 12. Each getter passes a fallback of 0,
    ''' "" or Nothing to GetFilterValue. ListAsDataTable turns the stored filters into its WHERE
    ''' clause.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackrunId)>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Int32)
                ' The operator string is passed through unchanged, so whatever the caller writes
                ' in the parentheses goes into the stored filter.
                Me.SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of PackrunId. This write-only property registers a whole list of values
        ''' against the same PackrunId column and passes "PackrunIds" as both of the extra names
        ''' that the list overload of SetFilter takes. Every list property in this class sits on an
        ''' integer column.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                Me.SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property
        ''' <summary>
        ''' Integer columns pass 0 as the getter fallback, so reading an unset filter gives the same
        ''' result as reading a stored 0.
        ''' </summary>
        Public Property BackColour(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.BackColour, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.BackColour, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property RowIndex(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.RowIndex, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.RowIndex, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ColumnIndex(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ColumnIndex, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.ColumnIndex, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' String columns pass "" as the getter fallback, so an unset filter and an empty-string
        ''' filter read back the same.
        ''' </summary>
        Public Property PrintingStationName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PrintingStationName, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.PrintingStationName, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Uses the literal "PrintingStationID", the same string as FieldNames.PrintingStationId,
        ''' so this filter key matches the column spelling that GetPropertysFieldName returns for
        ''' this member.
        ''' </summary>
        Public Property PrintingStationId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, "PrintingStationID", 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME, "PrintingStationID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for several stations, keyed on the same "PrintingStationID" column spelling as
        ''' the single-value property.
        ''' </summary>
        Public WriteOnly Property PrintingStationIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                Me.SetFilter(TABLE_NAME, "PrintingStationID", DbType.Int32, value, arithOperator, "PrintingStationIds", "PrintingStationIds")
            End Set
        End Property
        Public Property PrintingStationAreaId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PrintingStationAreaId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.PrintingStationAreaId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PrintingStationAreaIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                Me.SetFilter(TABLE_NAME, FieldNames.PrintingStationAreaId, DbType.Int32, value, arithOperator, "PrintingStationAreaIds", "PrintingStationAreaIds")
            End Set
        End Property
        Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PackJobId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                Me.SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator, "PackJobIds", "PackJobIds")
            End Set
        End Property
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ProduceCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property LabelTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelTypeDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.LabelTypeDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.PackrunCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PrintingAreaDisplayModeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PrintingAreaDisplayModeId, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.PrintingAreaDisplayModeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PrintingAreaDisplayModeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                Me.SetFilter(TABLE_NAME, FieldNames.PrintingAreaDisplayModeId, DbType.Int32, value, arithOperator, "PrintingAreaDisplayModeIds", "PrintingAreaDisplayModeIds")
            End Set
        End Property
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.PackTypeCode, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters on the image bytes as DbType.Binary. Its getter falls back to Nothing rather
        ''' than to an empty array.
        ''' </summary>
        Public Property ProductImage(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ProductImage, Nothing)
            End Get
            Set(ByVal value As Byte())
                Me.SetFilter(TABLE_NAME, FieldNames.ProductImage, DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandCode, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.BrandCode, DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The fallback argument 0 is converted to Boolean False, so an unset PrintInnerLabels
        ''' filter reads back the same as an explicit False filter.
        ''' </summary>
        Public Property PrintInnerLabels(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.PrintInnerLabels, 0)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(TABLE_NAME, FieldNames.PrintInnerLabels, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.BrandDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.MarketDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property FirstQuantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.FirstQuantity, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.FirstQuantity, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property SecondQuantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.SecondQuantity, 0)
            End Get
            Set(ByVal value As Int32)
                Me.SetFilter(TABLE_NAME, FieldNames.SecondQuantity, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Behaves like PrintInnerLabels: an unset filter reads back as False, and the setter
        ''' stores the value as DbType.Boolean.
        ''' </summary>
        Public Property ListenOnComPort(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.ListenOnComPort, 0)
            End Get
            Set(ByVal value As Boolean)
                Me.SetFilter(TABLE_NAME, FieldNames.ListenOnComPort, DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants for the 30 columns that the filters and GetPropertysFieldName
    ''' understand, in the same order as OpenRecordSelect, ToArray and ListAsDataTableColumnIndex.
    ''' Each value equals its constant's name except PrintingStationId, whose value ends in a
    ''' capital D.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const BackColour As String = "BackColour"
        Public Const RowIndex As String = "RowIndex"
        Public Const ColumnIndex As String = "ColumnIndex"
        Public Const PrintingStationName As String = "PrintingStationName"
        ''' <summary>
        ''' This exact spelling, "PrintingStationID", is repeated as a literal in FilterArguments
        ''' and in GetPropertysFieldName, so a change here must be matched in both places.
        ''' </summary>
        Public Const PrintingStationId As String = "PrintingStationID"
        Public Const PrintingStationAreaId As String = "PrintingStationAreaId"
        Public Const PackJobId As String = "PackJobId"
        Public Const GradeCode As String = "GradeCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const LabelTypeDescription As String = "LabelTypeDescription"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const BatchCode As String = "BatchCode"
        Public Const PrintingAreaDisplayModeId As String = "PrintingAreaDisplayModeId"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const ProductImage As String = "ProductImage"
        Public Const BrandCode As String = "BrandCode"
        Public Const PrintInnerLabels As String = "PrintInnerLabels"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const MarketDescription As String = "MarketDescription"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const FirstQuantity As String = "FirstQuantity"
        Public Const SecondQuantity As String = "SecondQuantity"
        Public Const ListenOnComPort As String = "ListenOnComPort"

        ''' <summary>
        ''' Builds a SELECT of these 30 unqualified columns from dbo.vw_PrintingStationConfiguration
        ''' with no WHERE clause. Because every part is a constant, the whole string is a
        ''' compile-time constant. It does not include the ten extra columns that ListAsDataTable
        ''' reads.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & FieldNames.PackrunId & ", " & FieldNames.BackColour & ", " & FieldNames.RowIndex & ", " & FieldNames.ColumnIndex & ", " & FieldNames.PrintingStationName & ", " & FieldNames.PrintingStationId & ", " & FieldNames.PrintingStationAreaId & ", " & FieldNames.PackJobId & ", " & FieldNames.GradeCode & ", " & FieldNames.VarietyCode & ", " & FieldNames.ProduceCode & ", " & FieldNames.HandlingUnitCode & ", " & FieldNames.ProductCode & ", " & FieldNames.ProductSizeCode & ", " & FieldNames.LabelTypeDescription & ", " & FieldNames.PackrunCode & ", " & FieldNames.BatchCode & ", " & FieldNames.PrintingAreaDisplayModeId & ", " & FieldNames.FruitPerPack & ", " & FieldNames.PackTypeCode & ", " & FieldNames.ProductImage & ", " & FieldNames.BrandCode & ", " & FieldNames.PrintInnerLabels & ", " & FieldNames.HandlingUnitDescription & ", " & FieldNames.BrandDescription & ", " & FieldNames.MarketDescription & ", " & FieldNames.ProductSizeDescription & ", " & FieldNames.FirstQuantity & ", " & FieldNames.SecondQuantity & ", " & FieldNames.ListenOnComPort & " FROM dbo." & TABLE_NAME

        ''' <summary>
        ''' Builds a new array on every call, so a caller may change its copy without affecting
        ''' others. The order matches OpenRecordSelect and ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PackrunId, FieldNames.BackColour, FieldNames.RowIndex, FieldNames.ColumnIndex, FieldNames.PrintingStationName, FieldNames.PrintingStationId, FieldNames.PrintingStationAreaId, FieldNames.PackJobId, FieldNames.GradeCode, FieldNames.VarietyCode, FieldNames.ProduceCode, FieldNames.HandlingUnitCode, FieldNames.ProductCode, FieldNames.ProductSizeCode, FieldNames.LabelTypeDescription, FieldNames.PackrunCode, FieldNames.BatchCode, FieldNames.PrintingAreaDisplayModeId, FieldNames.FruitPerPack, FieldNames.PackTypeCode, FieldNames.ProductImage, FieldNames.BrandCode, FieldNames.PrintInnerLabels, FieldNames.HandlingUnitDescription, FieldNames.BrandDescription, FieldNames.MarketDescription, FieldNames.ProductSizeDescription, FieldNames.FirstQuantity, FieldNames.SecondQuantity, FieldNames.ListenOnComPort}
        End Function

    End Class

    ''' <summary>
    ''' Ordinals follow FieldNames.ToArray: PackrunId is 0, PrintingStationId is 5 and
    ''' ListenOnComPort is 29. They give correct column positions only in a result whose columns
    ''' come in that order, such as one read with FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackrunId
        BackColour
        RowIndex
        ColumnIndex
        PrintingStationName
        PrintingStationId
        PrintingStationAreaId
        PackJobId
        GradeCode
        VarietyCode
        ProduceCode
        HandlingUnitCode
        ProductCode
        ProductSizeCode
        LabelTypeDescription
        PackrunCode
        BatchCode
        PrintingAreaDisplayModeId
        FruitPerPack
        PackTypeCode
        ProductImage
        BrandCode
        PrintInnerLabels
        HandlingUnitDescription
        BrandDescription
        MarketDescription
        ProductSizeDescription
        FirstQuantity
        SecondQuantity
        ListenOnComPort
    End Enum

End Class
