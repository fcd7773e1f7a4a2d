' Holds the filter and field-name helpers nested inside TemplateGraderSetup. FilterArguments has
' one indexed property per column. Setting a property records a filter on that column of
' TABLE_NAME, with a DbType and a comparison operator. Reading it returns the stored value or a
' type default. The data class builds these objects for its open, existence, duplicate, delete and
' list queries and hands them to base-class query builders. FieldNames supplies the column-name
' constants, the full single-record SELECT, and the ordered column list that InitDataRow and
' GetFieldNames use.
Imports System.Xml.Serialization
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class TemplateGraderSetup

#Region "Filter Class"
    ' Filter class is basically the same as an object (It could and maybe should have been just
    ' another property of the object)

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every property in this class takes an optional operator that defaults to "=". So
        ''' filterArgs.GraderId = 3 filters on GraderId = 3, while filterArgs.GraderId("&lt;&gt;") =
        ''' 3 filters on GraderId &lt;&gt; 3. The getters ignore the operator. GraderId is not a
        ''' column of TemplateGraderSetup; FetchList rewrites the generated
        ''' [TemplateGraderSetup].[GraderId] reference to the joined TemplateGraderSetupToGrader
        ''' table.
        ''' </summary>
        Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Falls back to 0 when no GraderId filter has been set, so reading 0 cannot be
                ' told apart from an explicit filter on 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GraderId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "GraderId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Generic name for the TemplateGraderSetupId key. OpenRecord, RecordExists,
        ''' IsTimeStampCurrent and the delete paths filter through it, and
        ''' ValidateRecordUsingDatabase sets it with "&lt;&gt;" to leave out the record being saved.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TemplateGraderSetupId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "TemplateGraderSetupId", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Code and name together form the key that the duplicate check in
        ''' ValidateRecordUsingDatabase filters on.
        ''' </summary>
        Public Property TemplateGraderSetupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TemplateGraderSetupCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "TemplateGraderSetupCode", DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on DISPLAY_FIELDNAME, so renaming that constant moves this filter with it.
        ''' </summary>
        Public Property TemplateGraderSetupName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property


        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Keeps the column's ProduceID spelling, matching FieldNames.ProduceId and the SQL text in
        ''' the data class.
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "ProduceID", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The list and count helpers set this with "&gt;=" and a cut-off date, for example
        ''' DeletedDate("&gt;=") = Now. The getter falls back to Date.MinValue.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through SetDateRange instead of a single comparison;
        ''' CreatedDateTimeRangeSet does the same for CreatedDateTime.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the binary row-version value. IsTimeStampCurrent sets it together with Id to
        ''' test the loaded timestamp against the stored row. The getter yields Nothing when unset.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property PrintPalletCards(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "PrintPalletCards", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "PrintPalletCards", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property PrintPackLabels(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "PrintPackLabels", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "PrintPackLabels", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property PalletCardFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletCardFormatId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PalletCardFormatId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "MarketId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "MarketId", DbType.Int32, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Adds the base class's default DeletedDate parameter when the object is built. OpenRecord
        ''' and RecordExists call ClearFilterParameters after construction; the By-column list
        ''' helpers do not.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region


#Region "Field Names"
    ''' <summary>
    ''' Column-name constants. Id and TemplateGraderSetupId both name the key column, and GraderId
    ''' appears in neither OpenRecordSelect nor ToArray.
    ''' </summary>
    Public Class FieldNames
        Public Const GraderId As String = "GraderId"
        Public Const Id As String = "TemplateGraderSetupId"
        Public Const TemplateGraderSetupId As String = "TemplateGraderSetupId"
        Public Const TemplateGraderSetupCode As String = "TemplateGraderSetupCode"
        Public Const TemplateGraderSetupName As String = "TemplateGraderSetupName"
        Public Const VarietyId As String = "VarietyId"
        Public Const FacilityId As String = "FacilityId"
        Public Const ProduceId As String = "ProduceID"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PrintPalletCards As String = "PrintPalletCards"
        Public Const PrintPackLabels As String = "PrintPackLabels"
        Public Const PalletCardFormatId As String = "PalletCardFormatId"
        Public Const MarketId As String = "MarketId"
        ''' <summary>
        ''' Selects the same thirteen columns, in the same order, as ToArray; GetOpenRecordSelect
        ''' returns this text.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TemplateGraderSetupId, TemplateGraderSetupCode, TemplateGraderSetupName, VarietyId, FacilityId, ProduceID, DeletedDate, CreatedDateTime, ConcurTimeStamp, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId FROM [dbo].[TemplateGraderSetup]"

        ''' <summary>
        ''' Builds a new array on each call, so a caller can change the result without affecting
        ''' later calls. InitDataRow copies these columns and GetFieldNames returns them.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim returnArray() As String = {TemplateGraderSetupId, TemplateGraderSetupCode, TemplateGraderSetupName, VarietyId, FacilityId, ProduceId, DeletedDate, CreatedDateTime, ConcurTimeStamp, PrintPalletCards, PrintPackLabels, PalletCardFormatId, MarketId}
            Return returnArray
        End Function
    End Class
#End Region

End Class
