' Maps one row of the [Core].[Statistic] table onto a business object whose values live in a
' single DataRow, mDataRow, whose columns mDataTableInit defines; typed properties read and write
' that row. The nested FilterArguments class turns property assignments into column filters, which
' the open, count, list and delete methods hand to base-class and Data helpers. Saving, deleting
' and listing branch on client type: web and other clients pass the work to DalvaVanProvider.
' Direct clients validate, build parameterized INSERT or UPDATE commands with a timestamp
' concurrency check, and copy the output parameters back into the row. RunQuery runs the stored
' Query after GetFullQuery puts the WhereCondition and the current user's saved filters into its
' {0} placeholder and ValidateQuery screens the merged text. The merged text is cached per
' instance until resetCache is passed.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Data.Linq
Imports Torvovia.Interfaces
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.Math
Imports System.Data.SqlClient
Imports System.ComponentModel.DataAnnotations.Schema

<DataContract>
Partial Public Class Statistic
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which then appears in the error messages built
    ''' by StatisticTy, DrillDownStatistic and DeleteRecordOK.
    ''' </summary>
    Public Const ClassNameToText As String = "Statistic"
    ''' <summary>
    ''' Every FilterArguments property and every RadPropertyKey attribute keys its column by this
    ''' table name, so filters built here only apply to this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[Statistic]"
    Public Const DISPLAY_FIELDNAME As String = "Title"
    ''' <summary>
    ''' Used only by the direct-client branch of ListAsDataTable. The bracketed aliases give the
    ''' columns readable headers with spaces. CreatedDateTime and ConcurTimeStamp are left out of
    ''' this list.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT StatisticId, Title AS [Title], Description AS [Description], Version AS [Version], StatisticType AS [Statistic Type], Query AS [Query], DrillDownStatisticId AS [Drill Down Statistic Id], ExpiresAfterNMinutes AS [Expires After N Minutes], WhereCondition AS [Where Condition], LayoutXML AS [Layout XML] FROM [Core].[Statistic]"
    ''' <summary>
    ''' The leading space matters because the text is joined straight onto the select and where
    ''' clauses.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Title"
#End Region

    'Filter method that return the Filter Argument class for this business object
    Public Overloads Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Lets base-class generic code build filters for this table without knowing the concrete
        ' filter type.
        Return New FilterArguments
    End Function
#Region "FilterArguments"
    ''' <summary>
    ''' Each property pair records or reads back one column filter. The setter registers the value
    ''' together with an optional comparison operator, and the getter returns the stored value or a
    ''' type default when no filter is set. Because the operator is an optional index argument, a
    ''' caller can write .Id("&lt;&gt;") = 5 to get a not-equal filter, as
    ''' ValidateRecordUsingDatabase does.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Public properties"
        ''' <summary>
        ''' Filters on the StatisticId column. The property name differs from the column, so
        ''' GetPropertysFieldName maps "ID" to StatisticId.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "StatisticId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "StatisticId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Title(Optional arithOperator As String = "=") As String
            Get
                ' Title is addressed through DISPLAY_FIELDNAME so the filter column matches the
                ' one used by the Title property itself.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property Description(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Description", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Description", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property Version(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Version", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Version", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property StatisticType(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "StatisticType", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "StatisticType", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Query(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Query", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Query", DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DrillDownStatisticId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DrillDownStatisticId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DrillDownStatisticId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' A single comparison on the creation time. CreatedDateTimeRangeSet below covers the
        ''' between-two-dates case.
        ''' </summary>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from–to range on CreatedDateTime through the base SetDateRange, instead of a
        ''' single operator comparison.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' A binary filter. IsTimeStampCurrent pairs it with an Id filter to check that the stored
        ''' row still has the version this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property ExpiresAfterNMinutes(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ExpiresAfterNMinutes", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ExpiresAfterNMinutes", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property WhereCondition(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "WhereCondition", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "WhereCondition", DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The property is LayoutXml but the database column is spelled LayoutXML. Both filter
        ''' calls use the column spelling.
        ''' </summary>
        Public Property LayoutXml(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LayoutXML", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "LayoutXML", DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Always reads DateTime.MinValue and discards any assignment, so no deleted-date filter is
        ''' ever registered; this matches UsesDeletedDate being False in NewCommon.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return DateTime.MinValue
            End Get
            Set(value As DateTime)
            End Set
        End Property
#End Region

    End Class
#End Region
    Partial Public Class FieldNames
        ''' <summary>
        ''' Each constant holds a property name. LayoutXml keeps the property casing even though the
        ''' column is LayoutXML.
        ''' </summary>
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const Description As String = "Description"
        Public Const DrillDownStatisticId As String = "DrillDownStatisticId"
        Public Const ExpiresAfterNMinutes As String = "ExpiresAfterNMinutes"
        Public Const LayoutXml As String = "LayoutXml"
        Public Const Query As String = "Query"
        Public Const StatisticType As String = "StatisticType"
        Public Const Version As String = "Version"
        Public Const WhereCondition As String = "WhereCondition"
        ''' <summary>
        ''' Returns twelve names in column order. StatisticId and Title are literals because there
        ''' are no constants for them here. InitDataRow and GetFieldNames both rely on this list, so
        ''' a new column must be added here as well as in mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"StatisticId", "Title", Description, Version, StatisticType, Query, DrillDownStatisticId, CreatedDateTime, ConcurTimeStamp, ExpiresAfterNMinutes, WhereCondition, LayoutXml}
        End Function
    End Class
    ''' <summary>
    ''' Translates a member used in a filter expression into its database column. ID becomes
    ''' StatisticId, LayoutXml becomes LayoutXML, and the other listed names pass through unchanged.
    ''' Any other member, for example a navigation property such as DrillDownStatistic, raises
    ''' NotSupportedException instead of producing SQL for a column that does not exist.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "StatisticId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "Description"
                Return "Description"
            Case "Version"
                Return "Version"
            Case "StatisticType"
                Return "StatisticType"
            Case "Query"
                Return "Query"
            Case "DrillDownStatisticId"
                Return "DrillDownStatisticId"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "ExpiresAfterNMinutes"
                Return "ExpiresAfterNMinutes"
            Case "WhereCondition"
                Return "WhereCondition"
            Case "LayoutXml"
                Return "LayoutXML"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returning False opts this type out of the base class's generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so the text shown for a Statistic is its Title.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The builder starts empty, so no separator is added and the result equals the Title
            ' text.
            Dim sb = New StringBuilder()
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Title)
            Return sb.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both point at StatisticId, so list controls bind their
    ''' value to the same key that OpenRecord expects.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "StatisticId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "StatisticId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Defers entirely to the base implementation.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' The key is exposed as Object so the base class can treat all business objects alike. A
    ''' DBNull key reads as 0, which OpenRecord treats as "not specified", and Nothing or DBNull
    ''' written here is stored as DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            'NOTE: by overriding {Property} properties you need not worry about Nulls
            If IsDBNull(Me.mDataRow("StatisticId")) Then
                Return 0
            Else
                Return Me.mDataRow("StatisticId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                Me.mDataRow("StatisticId") = DBNull.Value
            Else
                Me.mDataRow("StatisticId") = value
            End If
        End Set
    End Property
#Region " Public Properties"
    'Valid Values
    '  Any string of length {Length} characters
    '    String?.Length
    <DisplayName("Title")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(100)>
    <Required(ErrorMessage:="Title is required")>
    Public Property Title As String
        Get
            ' The column defaults to an empty string, so new rows read as "". A DBNull loaded from
            ' the database would make CType raise InvalidCastException.
            Return CType(Me.mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(value As String)
            ' Trim returns an empty string for Nothing, so assigning Nothing stores "" and
            ' ValidateRecord's empty check still catches it.
            Me.mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property
    'Valid Values
    '  Any string of length {Length} characters
    '    String?.Length
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, "Description")>
    <StringLength(100)>
    <Required(ErrorMessage:="Description is required")>
    Public Property Description As String
        Get
            Return CType(Me.mDataRow("Description"), String)
        End Get
        Set(value As String)
            Me.mDataRow("Description") = Trim(value)
        End Set
    End Property
    'Valid Values
    '  Any string of length {Length} characters
    '    String?.Length
    <DisplayName("Version")>
    <RadPropertyKey(TABLE_NAME, "Version")>
    <StringLength(10)>
    <Required(ErrorMessage:="Version is required")>
    Public Property Version As String
        Get
            Return CType(Me.mDataRow("Version"), String)
        End Get
        Set(value As String)
            Me.mDataRow("Version") = Trim(value)
        End Set
    End Property
    '  Valid Range
    '     Minimum StatisticType value : 0
    '     Maximum StatisticType value : Max Value of Data Type
    <DisplayName("Type")>
    <RadPropertyKey(TABLE_NAME, "StatisticType")>
    <Required(ErrorMessage:="Type is required")>
    <UIHint("DDLStatisticTypes")>
    <RadListFilter(True, 0)>
    Public Property StatisticType As Integer
        Get
            ' Holds the key of the related StatisticType record. It is 0 after AddNew, and
            ' ValidateRecord rejects 0.
            Return CType(Me.mDataRow("StatisticType"), Integer)
        End Get
        Set(value As Integer)
            Me.mDataRow("StatisticType") = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the related StatisticType object between reads so that repeated reads with an
    ''' unchanged key do not touch the database.
    ''' </summary>
    Private mStatisticTy As StatisticType
    ''' <summary>
    ''' Creates the related object on first use, sharing this object's system arguments and
    ''' transaction, and starts it as a new record. On each read it compares the loaded ID with
    ''' StatisticType: a match is returned as is, -1 gives a blank new record, and any other value
    ''' opens that record. For example, with StatisticType = 3 and a blank cached record, the first
    ''' read calls OpenRecord(3); later reads with the key still 3 return the cached object.
    ''' </summary>
    Public ReadOnly Property StatisticTy() As StatisticType
        Get
            If mStatisticTy Is Nothing Then
                mStatisticTy = New StatisticType(Me.mSysArgs, Me.mDbTransaction)
                mStatisticTy.AddNew()
            End If
            With mStatisticTy
                If CType(.ID, Integer) = Me.StatisticType Then
                    'The correct record is already loaded
                Else
                    If Me.StatisticType = -1 Then
                        'The default record is required
                        .AddNew()
                    Else
                        'Get the specified record
                        Dim result = .OpenRecord(Me.StatisticType)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            'Opps, record could not be opened
                            mStatisticTy = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me.mStatisticTy
        End Get
    End Property
    'Valid Values
    '  Any string of length {Length} characters
    '    String?.Length
    <DisplayName("Query")>
    <RadPropertyKey(TABLE_NAME, "Query")>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Query is required")>
    Public Property Query As String
        Get
            Return CType(Me.mDataRow("Query"), String)
        End Get
        Set(value As String)
            Me.mDataRow("Query") = Trim(value)
        End Set
    End Property
    '  Valid Range
    '     Minimum DrillDownStatisticId value : Min Value of Data Type
    '     Maximum DrillDownStatisticId value : Max Value of Data Type
    <DisplayName("Drill Down")>
    <RadPropertyKey(TABLE_NAME, "DrillDownStatisticId")>
    <UIHint("DDLStatistics")>
    <RadListFilter(True, 0)>
    Public Property DrillDownStatisticId As Integer?
        Get
            ' A DBNull column becomes Nothing, so callers test HasValue instead of checking for
            ' DBNull.
            Return If(IsDBNull(Me.mDataRow("DrillDownStatisticId")), CType(Nothing, Integer?), CType(Me.mDataRow("DrillDownStatisticId"), Integer?))
        End Get
        Set(value As Integer?)
            ' Nothing is stored as DBNull, which is also the column default, meaning no drill-down
            ' statistic.
            If Not value.HasValue Then
                Me.mDataRow("DrillDownStatisticId") = DBNull.Value
            Else
                Me.mDataRow("DrillDownStatisticId") = value
            End If
        End Set
    End Property
    Private mDrillDownStatistic As Statistic
    ''' <summary>
    ''' Same caching pattern as StatisticTy, but the key may be Nothing: no value or -1 gives a
    ''' blank new Statistic, and a match against a non-Nothing cached ID returns the cache. The
    ''' target is another row of this same table.
    ''' </summary>
    Public ReadOnly Property DrillDownStatistic() As Statistic
        Get
            If mDrillDownStatistic Is Nothing Then
                mDrillDownStatistic = New Statistic(Me.mSysArgs, Me.mDbTransaction)
                mDrillDownStatistic.AddNew()
            End If
            With mDrillDownStatistic
                If Me.DrillDownStatisticId.HasValue AndAlso .ID IsNot Nothing AndAlso CType(.ID, Integer) = Me.DrillDownStatisticId.Value Then
                    'The correct record is already loaded
                Else
                    If Not Me.DrillDownStatisticId.HasValue OrElse Me.DrillDownStatisticId.Value = -1 Then
                        'The default record is required
                        .AddNew()
                    Else
                        'Get the specified record
                        Dim result = .OpenRecord(Me.DrillDownStatisticId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            'Opps, record could not be opened
                            mDrillDownStatistic = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me.mDrillDownStatistic
        End Get
    End Property
    'Valid Values
    '  Valid Range
    '     Minimum CreatedDateTime value : Min Value of Data Type
    '     Maximum CreatedDateTime value : Max Value of Data Type
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' Read-only here. AddNew stamps DateTime.Now, loaded rows carry the stored value, and
            ' a DBNull reads as DateTime.MinValue. The insert and update commands do not send this
            ' column, so the in-memory stamp is never written.
            Return If(IsDBNull(Me.mDataRow("CreatedDateTime")), DateTime.MinValue, CType(Me.mDataRow("CreatedDateTime"), DateTime))
        End Get
    End Property
    '  Valid Values
    '    Byte() byte array
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Row version used for optimistic concurrency. A DBNull reads as Nothing, which is
            ' what a new, unsaved record holds.
            Return If(IsDBNull(Me.mDataRow("ConcurTimeStamp")), Nothing, CType(Me.mDataRow("ConcurTimeStamp"), Byte()))
        End Get
        Set(value As Byte())
            Me.mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
    '  Valid Range
    '     Minimum ExpiresAfterNMinutes value : Min Value of Data Type
    '     Maximum ExpiresAfterNMinutes value : Max Value of Data Type
    <DisplayName("Expires After NMinutes")>
    <RadPropertyKey(TABLE_NAME, "ExpiresAfterNMinutes")>
    Public Property ExpiresAfterNMinutes As Integer
        Get
            ' AddNew sets this to 15. RunQuery passes it to the services Dashboard.GetData call
            ' together with the query text.
            Return CType(Me.mDataRow("ExpiresAfterNMinutes"), Integer)
        End Get
        Set(value As Integer)
            Me.mDataRow("ExpiresAfterNMinutes") = value
        End Set
    End Property
    'Valid Values
    '  Any string of length {Length} characters
    '    String?.Length
    <DisplayName("Where Condition")>
    <RadPropertyKey(TABLE_NAME, "WhereCondition")>
    <StringLength(1000)>
    Public Property WhereCondition As String
        Get
            ' When non-empty, GetFullQuery puts this text into Query's {0} placeholder, and
            ' ValidateRecord then requires that placeholder. GetFullQuery also appends " AND "
            ' plus user filters, so the text is expected to begin with its own WHERE clause.
            Return CType(Me.mDataRow("WhereCondition"), String)
        End Get
        Set(value As String)
            Me.mDataRow("WhereCondition") = Trim(value)
        End Set
    End Property
    'Valid Values
    '  Any string of length {Length} characters
    '    String?.Length
    Public Property LayoutXml As String
        Get
            ' No validation attributes apply here, so any string, including an empty one, is
            ' accepted. The value is trimmed on write like the other text fields.
            Return CType(Me.mDataRow("LayoutXML"), String)
        End Get
        Set(value As String)
            Me.mDataRow("LayoutXML") = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Kept only to satisfy callers. The table has no deleted-date column, so reads return
    ''' DateTime.MinValue and writes are ignored.
    ''' </summary>
    Public Property DeletedDate As DateTime
        Get
            Return DateTime.MinValue
        End Get
        Set(value As DateTime)

        End Set
    End Property

    'Statistic has a link table record in table StatisticCanvasLayoutToPanel where StatisticId matches this Statistic record's StatisticId
    Public ReadOnly Property StatisticCanvasLayoutToPanels As List(Of StatisticCanvasLayoutToPanel)
        Get
            ' Not cached: every read builds a new child manager and queries the link rows for the
            ' current ID.
            Dim child As New StatisticCanvasLayoutToPanel(Me.mSysArgs, Me.mDbTransaction)
            Return child.ListAsStatisticCanvasLayoutToPanelsByStatisticId(Me.ID)
        End Get
    End Property
    'Statistic has a link table record in table StatisticFilter where StatisticId matches this Statistic record's StatisticId
    Public ReadOnly Property StatisticFilters As List(Of StatisticFilter)
        Get
            ' Not cached. CreatedDateTime is passed as the second argument to the child query
            ' together with the ID.
            Dim child As New StatisticFilter(Me.mSysArgs, Me.mDbTransaction)
            Return child.ListAsStatisticFiltersByStatisticId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property
#End Region
#Region "Methods Not Requiring SQL"
    ''' <summary>
    ''' Starts a fresh unsaved record. mbIsNew makes the next save build an INSERT, OldId 0 clears
    ''' any previous update target, and CreateDataRow yields the defaults from mDataTableInit. The
    ''' explicit defaults are Version "1" and a 15-minute expiry; StatisticType stays 0, so a caller
    ''' must set it before ValidateRecord will pass.
    ''' </summary>
    Public Overrides Sub AddNew()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        Me.mDataRow = Me.CreateDataRow()
        Me.mDataRow("CreatedDateTime") = DateTime.Now
        Me.Version = "1"
        Me.ExpiresAfterNMinutes = 15
    End Sub
    ''' <summary>
    ''' Keeps every current field value but marks the object as new with key 0, so the next
    ''' SaveRecord inserts a copy. The held ConcurTimeStamp is not sent, because insert commands
    ''' make that parameter output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow("StatisticId") = 0
    End Sub
    ''' <summary>
    ''' Passes the filter straight to the base existence check.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        'Returns True is the record exists
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull short-circuits to False without a query. Otherwise the value is assigned to the
    ''' Integer Id filter, so Nothing becomes 0 and other values go through VB's implicit
    ''' conversion.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(Value As Object) As Boolean
        'Returns True is the record exists
        If IsDBNull(Value) Then
            Return False
        End If
        Dim FilterArgs As New Statistic.FilterArguments
        With FilterArgs
            .ClearFilterParameters()
            .Id = Value
            Return Me.RecordExists(CType(FilterArgs, IFilterArguments))
        End With
    End Function
    ''' <summary>
    ''' Builds the template row from a second Statistic's table so the row carries this class's
    ''' column defaults. The base method then initialises the caller's row from that template for
    ''' the names in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim mgr = New Statistic(mSysArgs, mDbTransaction)
        MyBase.InitDataRow(dataRow, mgr.mDataTable.NewRow, FieldNames.ToArray)
    End Sub
    ''' <summary>
    ''' Shadows the base member to fix the key type to Integer.
    ''' </summary>
    Public Shadows Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
#End Region
#Region "Methods Requiring SQL"

#Region "Load Data"
    ''' <summary>
    ''' The value is converted to Integer first, so Nothing or 0 returns FailedError without a
    ''' query. Any other value becomes an Id filter on StatisticId.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedError, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
            Return Me.OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
        End With
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by an equality filter on Title. ValidateRecordUsingDatabase keeps titles unique when
    ''' saving through this class.
    ''' </summary>
    Public Function OpenRecordByTitle(title As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Title = title
            Return Me.OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
        End With
    End Function
    ''' <summary>
    ''' Equality test on Title, using the same filter as OpenRecordByTitle.
    ''' </summary>
    Public Function RecordExistsForTitle(title As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Title = title
            Return Me.RecordExists(CType(filterArgs, IFilterArguments))
        End With
    End Function
#End Region

#Region "Save Data"
    ''' <summary>
    ''' Delegates to the base parameterless save.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Records whether this is an insert or an update before saving, because mbIsNew is cleared
    ''' once a save succeeds. Web and other clients hand the whole save to DalvaVanProvider. Other
    ''' clients validate first, skip unchanged records, run the command, then copy the new key and
    ''' timestamp back into the row.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        SaveRecord = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        If Me.mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Inserted
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Updated
        End If
        Select Case Me.mSysArgs.ClientType
            ' The provider fills returnVal.ErrorMessage by reference. Events are broadcast only
            ' after a successful provider save, and no local validation runs on this path.
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Other
                Dim returnVal As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), returnVal.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(zalbeRexAction, Me.ID)
                    returnVal.Result = IMethodResult.MethodResultStatus.Success
                Else
                    returnVal.Result = IMethodResult.MethodResultStatus.FailedDataProvider
                End If
                Return returnVal
            Case Else
                ' Cleared at the start so that only a zero-row update in this call leaves it True.
                Me.ReOpenRequired = False

                'Run some validation
                Dim validationResults = Me.ValidateRecord()
                ' Both checks collect into one list before any write, so the caller receives every
                ' field error, a duplicate title and a stale timestamp together.
                Me.ValidateRecordUsingDatabase(validationResults)
                If validationResults.Count > 0 Then
                    Return New MethodResult(validationResults)
                End If
                ' An unchanged record returns Success without a command, audit entry or broadcast.
                If Not Me.HasChanges Then
                    'No need to save
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                'Validation with no errors but record fetched from Db does not pass IsDataUnchanged so try save
                Try
                    Dim myDbCmd As DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)
                    ' Zero rows means the UPDATE's StatisticId-plus-timestamp condition matched
                    ' nothing. ReOpenRequired tells the caller to reload the record before
                    ' retrying.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCmd) = 0 Then
                        'No rows changed
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRowsChangedUpdateFailed)
                    End If

                    'Update the Id of this new record (if it is a new record)
                    If Me.mbIsNew Then Me.mDataRow("StatisticId") = CInt(mDb.GetParameterValue(myDbCmd, "ReturnId"))

                    If "ConcurTimeStamp".Length > 0 Then
                        ' Storing the new timestamp read back from the output parameter lets the
                        ' next update's WHERE clause match the row as it now stands.
                        Me.mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCmd, "ConcurTimeStamp")
                    End If

                    'Save the audit fields
                    Me.SaveRecordAudit(zalbeRexAction)

                    ' Record was saved
                    Me.mDataRow.AcceptChanges()
                    ' Broadcast happens only after AcceptChanges, so listeners see a row with no
                    ' pending changes.
                    If broadCastEvents Then
                        Me.Broadcast(zalbeRexAction, Me.ID)
                    End If

                    ' OldId now targets the saved row for the next UPDATE and timestamp check, and
                    ' clearing mbIsNew makes the next save an update.
                    Me.OldId = Me.ID
                    Me.mbIsNew = False
                    SaveRecord.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception from building or running the command, the audit or the
                    ' broadcast is returned as a failed MethodResult instead of being thrown.
                    SaveRecord = New MethodResult("Error Saving Statistic", ex)
                End Try
                Return SaveRecord
        End Select
    End Function
    ''' <summary>
    ''' Checked-list saving is not available for this type and always throws.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & Me.GetTypeName)
    End Function
    ''' <summary>
    ''' Defers to the base change tracking, which SaveRecord uses to skip unchanged records.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
    ''' <summary>
    ''' Picks the command type from mbIsNew but passes bIsInsert to the parameter step. SaveRecord
    ''' passes mbIsNew for both, so the timestamp parameter direction matches the statement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand = Nothing

        If Me.mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(MyDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(MyDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(MyDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function
    ''' <summary>
    ''' The column list and the VALUES list must stay in the same order. StatisticId,
    ''' CreatedDateTime and ConcurTimeStamp are not inserted. The trailing SELECT finds the new row
    ''' through SCOPE_IDENTITY() and copies its key and timestamp into the ReturnId and
    ''' ConcurTimeStamp output parameters, which SaveRecord reads.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim strSQLColumns As New StringBuilder
        strSQLColumns.Append("INSERT INTO [Core].[Statistic](")
        strSQLColumns.Append(DISPLAY_FIELDNAME)
        strSQLColumns.Append(", Description")
        strSQLColumns.Append(", Version")
        strSQLColumns.Append(", StatisticType")
        strSQLColumns.Append(", Query")
        strSQLColumns.Append(", DrillDownStatisticId")
        strSQLColumns.Append(", ExpiresAfterNMinutes")
        strSQLColumns.Append(", WhereCondition")
        strSQLColumns.Append(", LayoutXML")
        strSQLColumns.Append(") VALUES(")
        strSQLColumns.Append(" @Title")
        strSQLColumns.Append(", @Description")
        strSQLColumns.Append(", @Version")
        strSQLColumns.Append(", @StatisticType")
        strSQLColumns.Append(", @Query")
        strSQLColumns.Append(", @DrillDownStatisticId")
        strSQLColumns.Append(", @ExpiresAfterNMinutes")
        strSQLColumns.Append(", @WhereCondition")
        strSQLColumns.Append(", @LayoutXML")
        strSQLColumns.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[Statistic] WHERE StatisticId= SCOPE_IDENTITY()")
        Dim result = strSQLColumns.ToString
        CreateInsertDbCommand = MyDb.GetSqlStringCommand(result)
        strSQLColumns = Nothing
    End Function
    ''' <summary>
    ''' Updates by OldId and the held timestamp together. For example, if this object loaded row 7
    ''' with timestamp T1 and another save has since moved it to T2, no row matches and SaveRecord
    ''' reports NoRowsChangedUpdateFailed. The trailing SELECT returns the current timestamp for the
    ''' updated row.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim strSQLColumns As New StringBuilder
        strSQLColumns.Append("UPDATE [Core].[Statistic] SET ")
        strSQLColumns.Append(Me.SaveRecordUpdateSQLGet())
        strSQLColumns.Append(" WHERE StatisticId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQLColumns.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[Statistic] WHERE StatisticId=@WhereId")
        CreateUpdateDbCommand = MyDb.GetSqlStringCommand(strSQLColumns.ToString)
        ' WhereId comes from OldId, not ID, so the row being updated is the one that was loaded
        ' even if ID was changed in memory.
        MyDb.AddInParameter(CreateUpdateDbCommand, "WhereId", DbType.Int32, Me.OldId)
        strSQLColumns = Nothing
    End Function
    ''' <summary>
    ''' Adds the parameters shared by insert and update; the database helper supplies the @ prefix.
    ''' ConcurTimeStamp is added directly on the SqlCommand, so the command must be a SqlCommand or
    ''' the cast throws. ReturnId is added as an output for both statements.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.Title)
        myDb.AddInParameter(myDbCommand, "Description", DbType.String, Me.Description)
        myDb.AddInParameter(myDbCommand, "Version", DbType.String, Me.Version)
        myDb.AddInParameter(myDbCommand, "StatisticType", DbType.Int32, Me.StatisticType)
        myDb.AddInParameter(myDbCommand, "Query", DbType.String, Me.Query)
        ' A Nothing drill-down key is sent as a typed DBNull so the column is stored as NULL.
        If Me.DrillDownStatisticId Is Nothing OrElse IsDBNull(Me.DrillDownStatisticId) Then
            myDb.AddInParameter(myDbCommand, "DrillDownStatisticId", DbType.Int32, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "DrillDownStatisticId", DbType.Int32, Me.DrillDownStatisticId)
        End If
        'CreatedDateTime not available on data params
        myDb.AddInParameter(myDbCommand, "ExpiresAfterNMinutes", DbType.Int32, Me.ExpiresAfterNMinutes)
        myDb.AddInParameter(myDbCommand, "WhereCondition", DbType.String, Me.WhereCondition)
        myDb.AddInParameter(myDbCommand, "LayoutXML", DbType.String, Me.LayoutXml)
        ' Output-only for inserts, where the database produces the first timestamp. InputOutput
        ' for updates, so the held value feeds the WHERE clause and the new one comes back.
        Dim Pm As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            Pm.Direction = ParameterDirection.Output
        Else
            Pm.Direction = ParameterDirection.InputOutput
            Pm.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "Validation"
    ''' <summary>
    ''' Adds one result per failed rule instead of stopping at the first. For example, a record
    ''' fresh from AddNew with only Title set fails the Description, StatisticType (0) and Query
    ''' checks together. ValidateQuery also runs here, which reads the user's saved filters through
    ''' GetFullQuery.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ValidateRecord = New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Title) Then ValidateRecord.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Title must be specified."))
        If String.IsNullOrEmpty(Description) Then ValidateRecord.Add(New ValidateRecordResult("Description", "Description must be specified."))
        If String.IsNullOrEmpty(Version) Then ValidateRecord.Add(New ValidateRecordResult("Version", "Version must be specified."))
        If Me.StatisticType = 0 Then ValidateRecord.Add(New ValidateRecordResult("StatisticType", "Type must be specified."))
        If String.IsNullOrEmpty(Query) Then ValidateRecord.Add(New ValidateRecordResult("Query", "Query must be specified."))
        ' The placeholder is required only when WhereCondition is set. For example, WhereCondition
        ' " WHERE A = 1" with Query "SELECT * FROM T" fails. A missing {0} when only user filters
        ' exist is reported through ValidateQuery instead.
        If Me.WhereCondition.Length > 0 AndAlso InStr(Me.Query, "{0}") = 0 Then ValidateRecord.Add(New ValidateRecordResult("Query", "Query requires a format item (i.e. {0}) to specify a position for the Where Condtion to be placed."))
        Dim errMsg = String.Empty
        If Not ValidateQuery(errMsg) Then
            ValidateRecord.Add(New ValidateRecordResult("Query", errMsg))
        End If
    End Function

    ''' <summary>
    ''' Counts other rows with the same Title, excluding this ID through the "&lt;&gt;" operator. A
    ''' new record has ID 0, so any existing row with that title counts as a duplicate. The
    ''' timestamp check runs afterwards, so both problems can be reported together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Title = Me.Title
            .Id("<>") = Me.ID
            If Me.RecordCount(CType(filterArgs, IFilterArguments)) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Title already exists. "))
            End If
        End With
        'Assert the underlying data has not changed since the user opened the data for edit
        If Not Me.IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
    End Sub
    ''' <summary>
    ''' Checks the stored row identified by OldId against the timestamp this object holds, leaving
    ''' the comparison to the base filter-based overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            'There are not Time Stamps in this object. Therefore the timestamp is good :-)
            Return True
        End If
        'Assert that the underlying data record time stamp has not changed.
        Dim filterArgs As New FilterArguments
        ' OldId is used so that the check targets the row that was loaded, matching the UPDATE's
        ' WhereId.
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(Me.OldId, Integer)
            .ConcurTimeStamp = Me.ConcurTimeStamp
            Return Me.IsTimeStampCurrent(CType(filterArgs, IFilterArguments))
        End With
    End Function
#End Region

#Region "Delete Data"
    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer zero. A zero of another numeric type, such as a
    ''' Long, passes this check and reaches OpenRecord, which rejects it after conversion.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim zalbeRexAction = IObjectEvents.zalbeRexAction.Deleted
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedError, "Unable to delete " & Me.ClassNameAsWords & " & record where StatisticId has not been specified.")

        End If
        Select Case Me.mSysArgs.ClientType
            ' Web and other clients delete through DalvaVanProvider, which receives EnforceDelete
            ' and returns its error text by reference.
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Other
                Dim ret = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, Me.EnforceDelete, ret.ErrorMessage) Then
                    'Broadcast that this record has been deleted
                    If broadCastEvents Then Me.Broadcast(zalbeRexAction, value)
                    ret.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ret.Result = IMethodResult.MethodResultStatus.FailedDataProvider
                End If
                Return ret
            Case Else
                ' The steps run in order and each returns early on failure. First the record is
                ' opened, then DeleteRecordOK checks for StatisticFilter references, then the link
                ' rows are deleted before the parent row, and finally the row itself is deleted by
                ' Id.
                Try
                    'Open the records to be deleted
                    DeleteRecord = Me.OpenRecord(value)
                    If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Success Then Return DeleteRecord
                    'If the minimum constraints are not passed then exit sub
                    DeleteRecord = Me.DeleteRecordOK(value, True)
                    If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Success Then Return DeleteRecord
                    'First delete records linked to this one via a Has a relationship
                    DeleteRecord = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If DeleteRecord.Result <> IMethodResult.MethodResultStatus.Success Then Return DeleteRecord
                    'Delete the record using the Id passed
                    Dim filterArgsByID As New FilterArguments
                    With filterArgsByID
                        .ClearFilterParameters()
                        .Id = CType(value, Integer)
                        Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgsByID)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With
                    'Set obejct state
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then Me.Broadcast(zalbeRexAction, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL error 547 is treated as a foreign-key conflict and gets the
                    ' application's foreign-key message. Any other error is wrapped with its own
                    ' message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Statistic' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Starts as FailedError so any early return reports failure. Web and other clients ask
    ''' DalvaVanProvider, which fills the error and warning text by reference. Other clients count
    ''' StatisticFilter rows referencing this key as of now; any count blocks the delete. For
    ''' example, a count of 2 yields "Statistic is currently assigned to 2 " followed by the filter
    ''' class's display name and " record(s), cannot delete".
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        DeleteRecordOK = New MethodResult(IMethodResult.MethodResultStatus.FailedError)
        ''If the minimum constraints are not passed then exit sub
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Other
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, DeleteRecordOK.ErrorMessage, DeleteRecordOK.WarningMessage, ignoreWarnings) Then
                    DeleteRecordOK.Result = IMethodResult.MethodResultStatus.Success
                Else
                    DeleteRecordOK.Result = IMethodResult.MethodResultStatus.FailedError
                End If
                Return DeleteRecordOK
            Case Else
                'Determine if the reference is being used
                Dim cnt As Integer = 0
                'The record is not being used in the Statistic Filter table
                Dim AppEntNm = Me.ClassNameAsWords
                'If in use by the other record then inform the user and cancel the delete
                Dim statFilter As New StatisticFilter(Me.mSysArgs, Me.mDbTransaction)
                cnt = statFilter.RecordCountByStatisticId(value, Date.Now)
                If cnt > 0 Then DeleteRecordOK.ErrorMessage = DeleteRecordOK.ErrorMessage & AppEntNm & " is currently assigned to " & cnt & " " & statFilter.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

                ' Errors always win. ignoreWarnings then allows the delete, and otherwise any
                ' warning text returns the result that still holds FailedError.
                If Len(DeleteRecordOK.ErrorMessage) > 0 Then
                    Return DeleteRecordOK
                ElseIf ignoreWarnings Then
                    'The record can be deleted
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(DeleteRecordOK.WarningMessage) > 0 Then
                    Return DeleteRecordOK
                End If
                DeleteRecordOK.Result = IMethodResult.MethodResultStatus.Success
                Return DeleteRecordOK
        End Select
    End Function

    'Delete all records that match the filter criteria and that have no child records with enforced foreign key references to them
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh Statistic built without the current transaction is passed to the base
        ' implementation as the prototype for the records to delete.
        Return Me.DeleteRecordsByIds(CType(New Statistic(Me.mSysArgs), IDataObject), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    'Delete all records that match the filter criteria and that have no child records with enforced foreign key references to them
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' An empty filter matches every row. Events are not broadcast and warnings are not
        ' ignored.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Only StatisticCanvasLayoutToPanel link rows are removed here, and the child manager copies
    ''' this object's EnforceDelete. StatisticFilter rows are not deleted; DeleteRecordOK blocks the
    ''' delete while they exist.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            'Delete child records from Link Tables, enforcing delete so that ignore warnings is irrelevant
            Dim result1 = New StatisticCanvasLayoutToPanel(Me.mSysArgs, Me.mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}.DeleteRecordsByStatisticId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result1.Result <> IMethodResult.MethodResultStatus.Success Then Return result1
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Statistic", ex)
        End Try
    End Function
    'Retruns filter arguments that respects the EnforceDelete property.
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters() 'In case any methods created this instnace of FilterArguments clear any preset filter conditions
        Return filterArgs
    End Function
    ''' <summary>
    ''' Deletes every row with the given StatisticType through the base filter-based delete.
    ''' </summary>
    Public Function DeleteRecordsByStatisticType(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = Me.GetDeleteFilterArguments()
        filterArgs.StatisticType("=") = value
        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every row whose drill-down key equals the value.
    ''' </summary>
    Public Function DeleteRecordsByDrillDownStatisticId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = Me.GetDeleteFilterArguments()
        filterArgs.DrillDownStatisticId("=") = value
        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' The string literal tested first is empty, so the method returns at once. This class has no
    ''' deleted-date column: UsesDeletedDate is False and DeletedDate ignores writes.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        'Re-activate this entity record and reactivated any records that were deleted at the same time
        If "".Length = 0 Then
            'This object does not have delete date columns on it
            Return
        End If
        Dim obj As New Statistic(Me.mSysArgs, Me.mDbTransaction)
        Dim result = obj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        Dim originalDeletedDate = obj.DeletedDate.AddMinutes(-1)
        obj.DeletedDate = EmptyDateValue
        result = obj.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        'Always try to reactivated any child records that were deleted
        Me.ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' No child records are reactivated for this type.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)

    End Sub
#End Region

#Region "Retrieve Data"
#Region "All records"
    ''' <summary>
    ''' The IQueryable wraps an array already loaded into memory, so any further LINQ filtering runs
    ''' in memory over every row fetched.
    ''' </summary>
    Function Statistics() As IQueryable(Of Statistic)
        Return Me.Statistics(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs a plain select with the filter's where clause and no ordering. Each result row becomes
    ''' its own Statistic that shares this object's system arguments and transaction.
    ''' </summary>
    Private Function Statistics(filterArgs As IFilterArguments) As IQueryable(Of Statistic)
        Dim arrEnt As New List(Of Statistic)
        Dim SQL As String = "SELECT  StatisticId, Title, Description, Version, StatisticType, Query, DrillDownStatisticId, CreatedDateTime, ConcurTimeStamp, ExpiresAfterNMinutes, WhereCondition, LayoutXML FROM [Core].[Statistic]"
        Dim orderBySQL As String = ""
        Dim dt As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, orderBySQL)
            'Perform the open
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        'Load the data using the query result
        Dim item As Statistic
        For Each Row As DataRow In dt.Rows
            item = New Statistic(Me.mSysArgs, Me.mDbTransaction)
            item.OpenRecordByDataRow(Row)
            arrEnt.Add(item)
        Next
        Return arrEnt.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Web and other clients get the provider's table. Other clients run LIST_SQL ordered by Title.
    ''' Only an empty OptionalStringArgument is accepted; any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        'A List of StatisticS and related data
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Other
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
            Case Else
                Dim sql As String
                Dim orderBySQL As String, optionalJoins As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBySQL = LIST_SQL_ORDER_BY
                        optionalJoins = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                'Some custom Arg support
                Dim whereSQL = Data.CreateWhereFromArrayList(filterArgs)
                'NOTE: By passing in the sqlOptionalArgs as "" and orderBySQL, we override the record manager's default action of filtering by the active property
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSQL, orderBySQL, optionalJoins)
                    'Perform the open
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns only the key as [ID] and the Title, for list controls. An empty
    ''' OptionalStringArgument is the only supported variant.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        'Returns a datatable result of an operation comprised of keys and displaytext
        Dim sql As String = ""
        Dim orderBySQL As String, optionalJoins As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                optionalJoins = ""
                sql = "SELECT  [Core].[Statistic].StatisticId As [ID], [Core].[Statistic].Title AS [Title] FROM [Core].[Statistic]"
                orderBySQL = " ORDER BY .[Core].[Statistic].Title ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Some custom Arg support
        Dim whereSQL = Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchListForComboControl(filterArgs, sql, whereSQL, orderBySQL, optionalJoins)
    End Function
    ''' <summary>
    ''' Maps the Title field name through GetMappedFieldNames and checks that no other row in the
    ''' table shares the row's value.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniquefieldnames() As String = {DISPLAY_FIELDNAME}
        uniquefieldnames = Me.GetMappedFieldNames(uniquefieldnames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniquefieldnames)
    End Function
    ''' <summary>
    ''' Delegates with an empty order-by.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = ""
        Return Me.FetchList(filterArgs, orderBySQL)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced with an empty one before its OptionalStringArgument is read.
    ''' The self LEFT OUTER JOIN through alias S1 shows the drill-down statistic's Title as [Drill
    ''' Down]; rows without a drill-down are still listed, with a NULL there.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
        'Return a List of Objects Descriptors. A Descriptor usually contains a KeyValuePair (Id,Desc) but can contain other data of relavence to the UI
        If filterArgs Is Nothing Then filterArgs = New FilterArguments 'This eliminates the need to check for nothing in the compuszution of the where clause
        'NOTE: Where clauses imported by argFilters are Anded by the calling routines.
        Dim sql As String, optionalJoins As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                optionalJoins = ""
                sql = "SELECT [Core].[Statistic].StatisticId AS [ID], [Core].[Statistic].Title AS [Title], [Core].[Statistic].Description AS [Description], [Core].[Statistic].Version AS [Version], [Core].[Statistic].StatisticType AS [Type], [Core].[Statistic].Query AS [Query], [Core].[Statistic].DrillDownStatisticId, S1.Title AS [Drill Down], [Core].[Statistic].ExpiresAfterNMinutes AS [Service Refresh (mins)], [Core].[Statistic].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[Statistic]  LEFT OUTER JOIN Core.[Statistic] S1 ON S1.[StatisticId] = [Core].[Statistic].[DrillDownStatisticId]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Some custom Arg support
        Dim whereSQL = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, sql, whereSQL, orderBySQL, optionalJoins)
    End Function
    ''' <summary>
    ''' Only web and other clients can fetch named datasets. Direct clients always get a
    ''' SystemException naming the fetch.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        'Return a dataset
        'NOTE: Where clauses imported by argFilters are Anded by the calling routines.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Other
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function
    ''' <summary>
    ''' Web and other clients forward to DalvaVanProvider. Direct clients get False and an
    ''' explanatory errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        'Some operation
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Other
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Same split as the string overload, but the data travels as a DataSet.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
        'Some operation
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.Other
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errmsg)
            Case Else
                errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Passes Nothing as the filter. The private overload hands it unchanged to Data.CreateCommand.
    ''' </summary>
    Public Function ListAsStatistics() As List(Of Statistic)
        Return Me.ListAsStatistics(Nothing)
    End Function
    ''' <summary>
    ''' Same query and row-to-object loading as Statistics, but returns a mutable List instead of a
    ''' queryable.
    ''' </summary>
    Private Function ListAsStatistics(filterArgs As IFilterArguments) As List(Of Statistic)
        Dim arrEnt As New List(Of Statistic)
        Dim SQL As String = "SELECT  StatisticId, Title, Description, Version, StatisticType, Query, DrillDownStatisticId, CreatedDateTime, ConcurTimeStamp, ExpiresAfterNMinutes, WhereCondition, LayoutXML FROM [Core].[Statistic]"
        Dim orderBySQL As String = ""
        Dim dt As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL, orderBySQL)
            'Perform the open
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        'Load the data using the query result
        Dim item As Statistic
        For Each Row As DataRow In dt.Rows
            item = New Statistic(Me.mSysArgs, Me.mDbTransaction)
            item.OpenRecordByDataRow(Row)
            arrEnt.Add(item)
        Next
        Return arrEnt
    End Function

#End Region

#Region "Filter Recods by StatisticType"
    ''' <summary>
    ''' Returns the statistics with the given StatisticType as an in-memory queryable.
    ''' </summary>
    Function StatisticsByStatisticType(Value As Integer) As IQueryable(Of Statistic)
        Dim filterArgs As New FilterArguments
        filterArgs.StatisticType("=") = Value
        Return Statistics(filterArgs)
    End Function
    ''' <summary>
    ''' Uses ListAsDataTable, so the client-type split and LIST_SQL columns apply.
    ''' </summary>
    Public Function ListAsDataTableByStatisticType(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.StatisticType("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsStatisticsByStatisticType(value As Integer) As List(Of Statistic)
        Dim filterArgs As New FilterArguments
        filterArgs.StatisticType("=") = value
        Return ListAsStatistics(filterArgs)
    End Function
    ''' <summary>
    ''' Returns key and Title pairs restricted to the given StatisticType.
    ''' </summary>
    Public Function FetchListForComboControlByStatisticType(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.StatisticType("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "Filter Recods by DrillDownStatisticId"
    ''' <summary>
    ''' Returns the statistics whose drill-down points at the given Statistic key.
    ''' </summary>
    Function StatisticsByDrillDownStatisticId(Value As Integer) As IQueryable(Of Statistic)
        Dim filterArgs As New FilterArguments
        filterArgs.DrillDownStatisticId("=") = Value
        Return Statistics(filterArgs)
    End Function
    Public Function ListAsDataTableByDrillDownStatisticId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DrillDownStatisticId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsStatisticsByDrillDownStatisticId(value As Integer) As List(Of Statistic)
        Dim filterArgs As New FilterArguments
        filterArgs.DrillDownStatisticId("=") = value
        Return ListAsStatistics(filterArgs)
    End Function
    ''' <summary>
    ''' Key and Title pairs for statistics that drill down to the given key.
    ''' </summary>
    Public Function FetchListForComboControlByDrillDownStatisticId(value As Integer) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DrillDownStatisticId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region "Values for filterArgs"

#Region "Filter Records Based on a link set whose primary key is present here"
    ''' <summary>
    ''' Counts rows using the given StatisticType; it returns the count without deleting anything.
    ''' </summary>
    Public Function RecordCountByStatisticType(value As Integer) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.StatisticType("=") = value
        Return Me.RecordCount(CType(filterArgs, IFilterArguments))
    End Function
    ''' <summary>
    ''' Counts rows whose drill-down points at the given key.
    ''' </summary>
    Public Function RecordCountByDrillDownStatisticId(value As Integer) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DrillDownStatisticId("=") = value
        Return Me.RecordCount(CType(filterArgs, IFilterArguments))
    End Function
#End Region
#End Region

#End Region
#End Region
    ''' <summary>
    ''' Does not call NewCommon, so system arguments and ClassNameAsWords stay unset until set
    ''' elsewhere.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        NewCommon(sysArgs, Nothing)
    End Sub
    ''' <summary>
    ''' Passes only the transaction to the base constructor.
    ''' </summary>
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        NewCommon(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Runs after the base setup so the display name and the no-deleted-date setting override its
    ''' values.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = Me.ClassNameToText
        Me.UsesDeletedDate = False

    End Sub

    ''' <summary>
    ''' The selected column names must match those defined in mDataTableInit so loaded rows fill the
    ''' same DataRow shape.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  StatisticId, Title, Description, Version, StatisticType, Query, DrillDownStatisticId, CreatedDateTime, ConcurTimeStamp, ExpiresAfterNMinutes, WhereCondition, LayoutXML FROM [Core].[Statistic]"
    End Function
    ''' <summary>
    ''' The getter converts the row to a dictionary. The setter creates a row when none exists,
    ''' copies the values in, and then derives OldId and mbIsNew from the key. For example, a
    ''' dictionary with StatisticId 12 gives OldId 12 and mbIsNew False, so the next save updates
    ''' row 12, while a key of 0 makes it an insert.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If Me.mDataRow Is Nothing Then Me.NewData()
            Data.RecordDataToDataRow(value, Me.mDataRow)
            Me.OldId = Me.ID
            Me.mbIsNew = CType(Me.mDataRow("StatisticId"), Integer) = 0
        End Set
    End Property

    ''' <summary>
    ''' Defines twelve columns. The string columns default to "" and the integer columns to 0, so
    ''' getters on a new row do not meet DBNull. DrillDownStatisticId defaults to DBNull, meaning
    ''' none, and CreatedDateTime has no default until AddNew stamps it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'Called in New to define the structure of the local (m) data table
        mDataTable = New DataTable
        With mDataTable
            Dim Col As DataColumn

            Col = New DataColumn("StatisticId", GetType(Integer))
            Col.DefaultValue = 0
            .Columns.Add(Col)

            Col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            Col.DefaultValue = ""
            .Columns.Add(Col)

            Col = New DataColumn("Description", GetType(String))
            Col.DefaultValue = ""
            .Columns.Add(Col)

            Col = New DataColumn("Version", GetType(String))
            Col.DefaultValue = ""
            .Columns.Add(Col)

            Col = New DataColumn("StatisticType", GetType(Integer))
            Col.DefaultValue = 0
            .Columns.Add(Col)

            Col = New DataColumn("Query", GetType(String))
            Col.DefaultValue = ""
            .Columns.Add(Col)

            Col = New DataColumn("DrillDownStatisticId", GetType(Integer))
            Col.DefaultValue = DBNull.Value
            .Columns.Add(Col)

            Col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(Col)

            Col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            Col.DefaultValue = Nothing
            .Columns.Add(Col)

            Col = New DataColumn("ExpiresAfterNMinutes", GetType(Integer))
            Col.DefaultValue = 0
            .Columns.Add(Col)

            Col = New DataColumn("WhereCondition", GetType(String))
            Col.DefaultValue = ""
            .Columns.Add(Col)

            Col = New DataColumn("LayoutXML", GetType(String))
            Col.DefaultValue = ""
            .Columns.Add(Col)

        End With
    End Sub
    ''' <summary>
    ''' Signature for an external handler that can supply the data for RunQuery instead of this
    ''' class.
    ''' </summary>
    Public Delegate Sub RunQueryHandler(ByVal sender As Object, ByVal e As Dashboard.RequestDataArgs)
    ''' <summary>
    ''' Shared by every Statistic in the process, and setting the property replaces any earlier
    ''' handler, so at most one override is active.
    ''' </summary>
    Private Shared mRunQueryHandler As RunQueryHandler 'Allows one other event on hook onto RunQueryHandler to override the report functionality
    Public Shared Property RunQueryOverrideHandler As RunQueryHandler
        Get
            Return mRunQueryHandler
        End Get
        Set(value As RunQueryHandler)
            mRunQueryHandler = value
        End Set
    End Property
    ''' <summary>
    ''' Caches the merged query per instance. It reflects the user filters at the time it was built
    ''' and is rebuilt only when it is empty or resetCache is True.
    ''' </summary>
    Private _FullQuery As String = String.Empty 'Internal cache of the SQL query to increase performance of calls to RunQuery
    ''' <summary>
    ''' Tries the override handler first, passing the raw Query and not the merged one; a handled
    ''' result is returned as is. Otherwise it builds or reuses the merged query, screens it and
    ''' runs it through the services layer when enabled or directly otherwise. Every exception
    ''' inside becomes an error DataTable instead of propagating.
    ''' </summary>
    Public Function RunQuery(resetCache As Boolean) As DataTable
        Try
            'Call the overridden version if available
            If RunQueryOverrideHandler IsNot Nothing Then
                Dim requestDataArgs = New Dashboard.RequestDataArgs With {.Query = Query}
                RunQueryOverrideHandler.Invoke(Me, requestDataArgs)
                If requestDataArgs.Handled Then Return requestDataArgs.DataSource
            End If

            'If resetcache is True then reset cache
            If resetCache Or _FullQuery.Length = 0 Then
                Dim errMsg = String.Empty
                ' The current user's id comes from SysArgs, so the cache holds that user's
                ' filters.
                _FullQuery = Me.GetFullQuery(CInt(SysArgs.AppUserId), errMsg)
                If errMsg.Length > 0 Then
                    Return ErrorData.CreateErrorDataTable(errMsg, String.Empty)
                End If
            End If
            'Ensure all SQL is safe
            Dim validateErrMsg = String.Empty
            ' ValidateQuery rebuilds the merged query from the database itself; it does not
            ' inspect the cached _FullQuery text.
            If Not ValidateQuery(validateErrMsg) Then
                Return ErrorData.CreateErrorDataTable(validateErrMsg, String.Empty)
            End If
            'Get Data
            If SysArgs.CoreApp.ServicesEnabled Then
                ' With services enabled, the Title, merged query, expiry minutes and resetCache
                ' flag go to Dashboard.GetData on the default services connection.
                Return SysArgs.CoreApp.Services.Dashboard.GetData(SysArgs.CoreApp.ServicesDefaultConnectionName, Title, _FullQuery, ExpiresAfterNMinutes, resetCache)
            End If
            Return Data.ExecuteDataTable(Me.SysArgs, mDbTransaction, _FullQuery)
        Catch ex As Exception
            Return ErrorData.CreateErrorDataTable(ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses this record's key as the statistic id.
    ''' </summary>
    Public Function GetFilterDescriptionsByAppUserId(appUserId As Integer) As String
        Return GetFilterDescriptionsByAppUserId(CInt(Me.ID), appUserId)
    End Function

    ''' <summary>
    ''' Joins each filter's UniqueDescription with a comma and line break. For example, filters A
    ''' and B give "A," then a line break then "B", and no filters give "&lt; No filters applied
    ''' &gt;".
    ''' </summary>
    Public Function GetFilterDescriptionsByAppUserId(statisticId As Integer, appUserId As Integer) As String
        Dim sb = New StringBuilder
        Dim userFilters = New StatisticFilter(mSysArgs).ListAsStatisticFiltersByStatisticBaseFilterIdAndAppUserId(statisticId, appUserId)
        If userFilters.Count = 0 Then Return "< No filters applied >"
        For Each userFilter In userFilters
            If sb.Length > 0 Then sb.Append(", " & vbCrLf)
            sb.Append(userFilter.UniqueDescription)
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Opens its own SqlConnection from the given connection string, outside mDbTransaction, and
    ''' reads this statistic's filters for one user whose DeletedDate equals EmptyDateValue. Each
    ''' row becomes " (" plus table.[field] plus the operator SQL plus ")", and rows are joined with
    ''' " AND ".
    ''' </summary>
    Private Function GetFilterExpressionByUserId(connectionString As String, appUserId As Integer) As String
        'SQL to see how many filters this AppUser has set up
        Dim sql As String
        sql = "SELECT Core.StatisticBaseFilter.TableName + '.[' + Core.StatisticBaseFilter.FieldName + ']' AS fieldName, Core.FilterOperator.SQL, Core.FilterOperator.ValueRequired, Core.StatisticFilter.Value, Core.FilterOperator.FilterOperatorName, Core.FilterSQLDataType.FilterSQLDataTypeName FROM Core.FilterOperator INNER JOIN Core.StatisticFilter ON Core.FilterOperator.FilterOperatorId = Core.StatisticFilter.FilterOperatorId INNER JOIN Core.FilterSQLDataType INNER JOIN Core.StatisticBaseFilter ON Core.FilterSQLDataType.FilterSQLDataTypeId = Core.StatisticBaseFilter.FilterSQLDataTypeId ON Core.StatisticFilter.StatisticBaseFilterId = Core.StatisticBaseFilter.StatisticBaseFilterId WHERE (Core.StatisticFilter.StatisticId = @StatisticId) AND (Core.StatisticFilter.DeletedDate = @DeletedDate) AND (Core.StatisticFilter.AppUserId = @AppUserId)"

        Dim filterExpression As New StringBuilder
        Dim fieldName As String
        Dim sqlFilter As String
        Dim reader As SqlDataReader = Nothing
        Dim sqlConn As SqlConnection = Nothing
        Try
            sqlConn = New SqlConnection(connectionString)
            sqlConn.Open()
            Dim command = New SqlCommand(sql, sqlConn)
            command.Parameters.Add("@StatisticId", SqlDbType.Int)
            command.Parameters("@StatisticId").Value = CInt(Me.ID)
            command.Parameters.Add("@AppUserId", SqlDbType.Int)
            command.Parameters("@AppUserId").Value = appUserId
            command.Parameters.Add("@DeletedDate", SqlDbType.DateTime)
            command.Parameters("@DeletedDate").Value = EmptyDateValue
            reader = command.ExecuteReader()
            If reader.HasRows Then
                Do While reader.Read()
                    fieldName = reader.GetString(0)
                    If filterExpression.Length > 0 Then filterExpression.Append(" AND ")
                    filterExpression.Append(" (")
                    filterExpression.Append(fieldName)
                    sqlFilter = reader.GetString(1)
                    ' When the operator needs a value, its SQL is used as a format string. Single
                    ' quotes in the value are doubled first. For example, operator text " = '{0}'"
                    ' with value a'b gives " = 'a''b'".
                    If reader.GetBoolean(2) Then
                        Dim filterValue As String = reader.GetString(3)
                        filterValue = filterValue.Replace("'", "''")
                        sqlFilter = String.Format(sqlFilter, filterValue)
                    End If
                    filterExpression.Append(sqlFilter)
                    filterExpression.Append(")")
                Loop
            End If
            ' The reader is closed here on success and in the Catch on failure; the Finally closes
            ' the connection on every path.
            reader.Close()
            Return filterExpression.ToString()
        Catch ex As Exception
            If reader IsNot Nothing Then reader.Close()
            Throw ex
        Finally
            If sqlConn IsNot Nothing Then sqlConn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Uppercases the merged query from GetFullQuery. A listed keyword counts when it starts the
    ''' text or follows whitespace, a parenthesis or a closing bracket; only the first hit is
    ''' reported. Matching is by prefix, so "WHERE (DELETED = 0)" is rejected for DELETE and "
    ''' UPDATEDBY" for UPDATE. Comment markers, LOAD_FILE, WAITFOR DELAY and semicolons add further
    ''' messages. errMsg is by reference and also receives any GetFullQuery error.
    ''' </summary>
    Private Function ValidateQuery(ByRef errMsg As String) As Boolean

        Dim blackList = New List(Of String) From {"DROP", "TRUNCATE", "DELETE", "CREATE", "UPDATE", "ALTER", "BEGIN TRAN", "COMMIT", "ROLLBACK", "BACKUP", "RESTORE", "EXEC", "INTO", "INSERT"}
        Dim queryString As String = GetFullQuery(CInt(SysArgs.AppUserId), errMsg).Trim.ToUpper()

        'Go through blacklist to check for banned words
        For Each item In blackList
            If Regex.IsMatch(queryString, "(^|[\s()\]])" & Regex.Escape(item)) Then
                errMsg = errMsg & "Invalid Operation Found: Query may only contain SELECT statement." & vbCrLf
                Exit For
            End If
        Next

        'Test that query doesn't contain comments
        'Comments could be used to nullify the where clause
        'Or could effect SQL injection. Ex. "+/*"
        If queryString.Contains("/*") OrElse queryString.Contains("*/") OrElse queryString.Contains("--") Then
            errMsg = errMsg & "Query cannot contain comments." & vbCrLf
        End If

        'Test that queries do not contain common injection statements
        If queryString.Contains("LOAD_FILE") Then
            errMsg = errMsg & "Cannot load file through stats." & vbCrLf
        End If

        If queryString.Contains("WAITFOR DELAY") Then
            errMsg = errMsg & "Query Cannot Contain Delays." & vbCrLf
        End If
        'Test that you're not allowed to chain queries. If you were allowed to chain queries an injection attack could be possible by adding injection command to the chain.
        If queryString.Contains(";") Then
            errMsg = errMsg & "Cannot Chain Queries Using ;" & vbCrLf
        End If

        ' Returns False when any message was added here or by GetFullQuery. An empty query that
        ' GetFullQuery rejected for a missing {0} still fails.
        If errMsg.Length > 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds the where text in one of three ways. With user filters and a WhereCondition, they are
    ''' joined by " AND ". With filters only, " WHERE " is added before them. With no filters, the
    ''' WhereCondition is used alone. For example, Query "SELECT * FROM T {0}" with no
    ''' WhereCondition and filter " (T.[A] = '1')" gives "SELECT * FROM T  WHERE  (T.[A] = '1')".
    ''' </summary>
    Public Function GetFullQuery(appUserId As Integer, ByRef errMsg As String) As String
        'Replace the WhereCondition into the query and return the full query
        Dim query As String = Me.Query
        Dim filterStr = Me.GetFilterExpressionByUserId(mSysArgs.CoreApp.DefaultConnectionString, appUserId)
        Dim fullWhereCondition As String
        If filterStr.Length > 0 Then
            If Me.WhereCondition.Length > 0 Then
                fullWhereCondition = String.Concat(Me.WhereCondition, " AND ", filterStr)
            Else
                fullWhereCondition = String.Concat(" WHERE ", filterStr)
            End If
        Else
            fullWhereCondition = Me.WhereCondition
        End If
        If fullWhereCondition.Length > 0 Then
            ' Non-empty where text needs a {0} placeholder. Without one, errMsg is set and an
            ' empty query is returned instead of silently dropping the filters.
            If InStr(query, "{0}") = 0 Then
                errMsg = String.Concat("{0}", " missing from Statistic record's query.")
                Return String.Empty
            End If
            ' String.Format treats any other braces in Query as format items, so a literal brace
            ' other than {0} raises FormatException.
            Return String.Format(query, fullWhereCondition)
        End If
        ' With nothing to add, the placeholder is replaced by an empty string so the stored Query
        ' runs unfiltered.
        Return String.Format(query, String.Empty)
    End Function

End Class
