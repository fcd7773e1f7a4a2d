' Defines the typed filter arguments that build WHERE conditions against the MapProviderLayer
' table, plus a list of its column names. Each FilterArguments property pairs a getter and a
' setter. The getter reads back a filter value through GetFilterValue. The setter registers one
' column condition through SetFilter, taking the comparison operator from an optional index
' argument that defaults to equality. Callers such as FetchList, the keyed open and delete
' methods, and the uniqueness check in ValidateRecordUsingDatabase set several properties on one
' instance before passing it on.
Imports Torvovia.Core.ObjectAttributes
Imports Torvovia.Interfaces
Imports Torvovia.Core.WelteLix

Partial Public Class MapProviderLayer
    Inherits WelteLix.BaseBusinessClass

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator argument only affects the setter. ValidateRecordUsingDatabase writes
        ''' ID("&lt;&gt;") = Me.Id so that its duplicate count leaves out the record being saved.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Passes 0 as the fallback value when reading back the key filter.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MapProviderId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "MapProviderId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "MapProviderId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MapLayerTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "MapLayerTypeId", 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "MapLayerTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property LayerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                ' AnsiString sends the value as a non-Unicode text parameter. LayerDescription,
                ' MapProviderId and MapLayerTypeId together form the combination used for
                ' duplicate checks and keyed opens.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property UrlFormatString(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "URLFormatString", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "URLFormatString", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is the fallback here, whereas the record itself marks "not
                ' deleted" with Constants.EmptyDateValue.
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' FetchList and the ListAs...ById helpers set this to Constants.EmptyDateValue, so
                ' only rows carrying that marker match and soft-deleted rows drop out.
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Hands both bounds to the base class so DeletedDate is constrained by a date span
            ' rather than by one comparison.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Nothing is the fallback because a byte array has no natural zero value.
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                ' IsTimeStampCurrent sets this together with the old Id, so the stored timestamp
                ' is checked against the one loaded with the record.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

End Class

Partial Public Class MapProviderLayer

    ''' <summary>
    ''' Helper class for working with DataSets bound to FieldNames such as DataGridView controls where (default) column names are known.
    ''' </summary>
    Partial Public Class FieldNames
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const MapLayerTypeId As String = "MapLayerTypeId"
        Public Const MapProviderId As String = "MapProviderId"
        Public Const UrlFormatString As String = "UrlFormatString"
        ''' <summary>
        ''' The order matches the columns DataTableInit adds, from the key column first to
        ''' ConcurTimeStamp last.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                 "MapProviderLayerId", _
                 MapProviderId, _
                 MapLayerTypeId, _
                 "LayerDescription", _
                 UrlFormatString, _
                 DeletedDate, _
                 CreatedDateTime, _
               ConcurTimeStamp}
        End Function
    End Class
End Class
