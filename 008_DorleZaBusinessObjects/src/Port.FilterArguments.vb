' Builds the search filters and column constants for the [dbo].[Port] table that the Port business
' object in Port.vb relies on. Each FilterArguments property getter reads back the value already
' registered for its column through the base GetFilterValue, returning a type default when none is
' set. Each setter registers the column with its DbType, the value and a comparison operator.
' FieldNames holds the column names that Port.vb uses to build SQL text, command parameters and
' its in-memory DataTable columns. OpenRecordSelect and ToArray list the same eleven columns in
' the same order.
Imports Torvovia.Core
Partial Public Class Port

#Region "FilterArguments Class"

    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Constructor"

        ''' <summary>
        ''' Every new instance starts with a deleted-date parameter already added, before any caller
        ''' filter. Port.vb methods that call ClearFilterParameters right after construction do so
        ''' before setting their own filters, so their filters come after the clear.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub

#End Region

#Region "Properties - Field Properties"
        ''' <summary>
        ''' The optional arithOperator lets callers set a comparison in place of equality, as
        ''' Port.vb does with args.Id("&lt;&gt;") = 5 or Id("&gt;") = 0. The getter ignores the
        ''' operator and returns 0 when no PortId filter has been set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PortId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PortId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Code filters are sent as AnsiString, and the getter returns an empty string when no code
        ''' filter is present.
        ''' </summary>
        <System.ComponentModel.DefaultValue("="), System.ComponentModel.Category("Search"), System.ComponentModel.Description("value for PortCode")> _
        Public Property PortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PortCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PortCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        <System.ComponentModel.DefaultValue("="), System.ComponentModel.Category("Search"), System.ComponentModel.Description("value for PortDescription")> _
        Public Property PortDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PortDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PortDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The getter passes Nothing, which for DateTime in Visual Basic is DateTime.MinValue, as
        ''' the value to return when no DeletedDate filter exists. Port.vb's "By" list and count
        ''' methods set this with "&gt;=" to include rows deleted on or after a given date.
        ''' </summary>
        <System.ComponentModel.DefaultValue("="), System.ComponentModel.Category("Search"), System.ComponentModel.Description("value for DeletedDate")> _
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Bounds DeletedDate at both ends in one call through SetDateRange, instead of the single
        ''' operator and value that the property setter takes.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        <System.ComponentModel.DefaultValue("="), System.ComponentModel.Category("Search"), System.ComponentModel.Description("value for CreatedDateTime")> _
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Port.IsTimeStampCurrent pairs this with an Id filter, so a row only matches while its
        ''' stored stamp still equals the one the object loaded.
        ''' </summary>
        <System.ComponentModel.DefaultValue("="), System.ComponentModel.Category("Search"), System.ComponentModel.Description("value for ConcurTimeStamp")> _
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value() As Byte)
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property
        <System.ComponentModel.DefaultValue("="), System.ComponentModel.Category("Search"), System.ComponentModel.Description("value for DefaultFacilityId")> _
        Public Property DefaultFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DefaultFacilityId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DefaultFacilityId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        <System.ComponentModel.DefaultValue("="), System.ComponentModel.Category("Search"), System.ComponentModel.Description("value for RegionId")> _
        Public Property RegionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.RegionId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.RegionId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        <System.ComponentModel.DefaultValue("="), System.ComponentModel.Category("Search"), System.ComponentModel.Description("value for ArrivalWeeks")> _
        Public Property ArrivalWeeks(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ArrivalWeeks, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ArrivalWeeks, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        <System.ComponentModel.DefaultValue("="), System.ComponentModel.Category("Search"), System.ComponentModel.Description("value for ExternalPortCode")> _
        Public Property ExternalPortCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalPortCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalPortCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        <System.ComponentModel.DefaultValue("="), System.ComponentModel.Category("Search"), System.ComponentModel.Description("value for MarketId")> _
        Public Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MarketId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.MarketId, DbType.Int32, Value, arithOperator)
            End Set
        End Property


#End Region


    End Class
#End Region

#Region "Constants - Table, Field and sps"
    ''' <summary>
    ''' Used both as the table key for every filter parameter and as the FROM target in
    ''' OpenRecordSelect and Port.vb's SQL.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Port]"
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent reports that the stored row has
    ''' moved on.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

    ''' <summary>
    ''' Id and PortId both resolve to the PortId column, so filter code can use either name.
    ''' </summary>
    Public Class FieldNames

#Region "FieldNames Constants"
        Public Const Id As String = "PortId"
        Public Const PortId As String = "PortId"
        Public Const PortCode As String = "PortCode"
        Public Const PortDescription As String = "PortDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const DefaultFacilityId As String = "DefaultFacilityId"
        Public Const RegionId As String = "RegionId"
        Public Const ArrivalWeeks As String = "ArrivalWeeks"
        Public Const ExternalPortCode As String = "ExternalPortCode"
        Public Const MarketId As String = "MarketId"

        ''' <summary>
        ''' Concatenated at compile time from the constants above. The columns appear in the same
        ''' order as ToArray, and Port.vb uses this string for single-record opens and for its
        ''' object lists.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & FieldNames.PortId & ", " & FieldNames.PortCode & ", " & FieldNames.PortDescription & ", " & FieldNames.DeletedDate & ", " & FieldNames.CreatedDateTime & ", " & FieldNames.ConcurTimeStamp & ", " & FieldNames.DefaultFacilityId & ", " & FieldNames.RegionId & ", " & FieldNames.ArrivalWeeks & ", " & FieldNames.ExternalPortCode & ", " & FieldNames.MarketId & " FROM " & TABLE_NAME

        ''' <summary>
        ''' Builds a new array on each call, so callers may change the array they receive.
        ''' InitDataRow and GetFieldNames both rely on it naming every column of the table.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim Fields As String() = {FieldNames.PortId, FieldNames.PortCode, FieldNames.PortDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.DefaultFacilityId, FieldNames.RegionId, FieldNames.ArrivalWeeks, FieldNames.ExternalPortCode, FieldNames.MarketId}
            Return Fields
        End Function
#End Region

    End Class

End Class
