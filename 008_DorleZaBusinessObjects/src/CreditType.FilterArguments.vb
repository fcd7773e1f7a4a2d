' Typed filter helpers for the CreditType table, built on BaseFilterArguments. Each property
' setter registers a filter with SetFilter, passing the table, the column, its DbType and a
' comparison operator that defaults to "="; each getter reads the stored value back with
' GetFilterValue, passing a per-type default. The range subs set a from/to pair on a date column.
' The constructor adds a DeletedDate parameter first, and CreditType calls ClearFilterParameters
' before it sets its own filters.
Imports Torvovia.Core
Imports System.Runtime.InteropServices

Partial Public Class CreditType

    ''' <summary>
    ''' Provide quick access to register CreditType filter arguments so you don't need to fully qualify filterArgs.CreditTypeId = ....
    ''' </summary>
    ''' <remarks>
    ''' FilterArguments is generated from the table field list by the GenBase.vb code in SeltaRen.
    ''' </remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' The operator argument lets a caller write .Id("&lt;&gt;") = ID, as
        ''' ValidateRecordUsingDatabase does so that the record being saved is left out of the
        ''' duplicate check.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CreditType.TABLE_NAME, CreditType.FieldNames.CreditTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CreditType.TABLE_NAME, CreditType.FieldNames.CreditTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Filters on the DISPLAY_FIELDNAME column, which has the same value as
        ''' FieldNames.CreditTypeDescription.
        ''' </summary>
        Property CreditTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(CreditType.TABLE_NAME, CreditType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(CreditType.TABLE_NAME, CreditType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' RecordsByDeletedDate helpers in CreditType set this with "&gt;=".
        ''' </summary>
        Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get

                Return GetFilterValue(Of Date)(CreditType.TABLE_NAME, CreditType.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(CreditType.TABLE_NAME, CreditType.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Sets both bounds on DeletedDate in one call, instead of two operator-based sets.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(CreditType.TABLE_NAME, CreditType.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get

                Return GetFilterValue(Of Date)(CreditType.TABLE_NAME, CreditType.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(CreditType.TABLE_NAME, CreditType.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property


        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(CreditType.TABLE_NAME, CreditType.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent sets this filter together with Id so that a match exists only if the
        ''' stored timestamp is unchanged.
        ''' </summary>
        Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get

                Return GetFilterValue(Of Byte())(CreditType.TABLE_NAME, CreditType.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(CreditType.TABLE_NAME, CreditType.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Runs before any caller filter is set, so a later ClearFilterParameters call also removes
        ''' this default.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(CreditType.TABLE_NAME, CreditType.FieldNames.DeletedDate)

        End Sub
    End Class

End Class
