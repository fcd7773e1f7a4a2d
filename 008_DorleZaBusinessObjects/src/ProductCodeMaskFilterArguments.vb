' Filter arguments for ProductCodeMask queries. Each property records a condition on one column of
' [dbo].[ProductCodeMask] through the base SetFilter, taking the comparison operator as an
' optional index that defaults to "=", and reads it back through GetFilterValue with a typed
' fallback. The constructor adds a default DeletedDate parameter, which the callers in
' ProductCodeMask keep or remove with ClearFilterParameters.
Imports Torvovia.Core
Imports Torvovia.Interfaces


Partial Public Class ProductCodeMask


#Region "Class  Filter Arguments"

    Public Class FilterArguments
        Inherits BaseFilterArguments
#Region "Constructors"

        ''' <summary>
        ''' Every new instance starts with the base's default DeletedDate parameter for this table,
        ''' so a filter used without ClearFilterParameters carries it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            'add property initialization here if necessary
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
#End Region

#Region "Properties"

        ''' <summary>
        ''' The index is the operator: filterArgs.Id("&lt;&gt;") = 7 adds a not-equal condition, as
        ''' ValidateRecordUsingDatabase does to leave out the record being saved. Reading falls back
        ''' to 0.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductCodeMaskCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductCodeMaskCode, String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(TABLE_NAME, FieldNames.ProductCodeMaskCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductCodeMaskDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductCodeMaskDescription, String.Empty)
            End Get
            Set(ByVal value As String)
                Call SetFilter(TABLE_NAME, FieldNames.ProductCodeMaskDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductCodeProductTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductCodeProductTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.ProductCodeProductTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductCodeFieldTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductCodeFieldTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                Call SetFilter(TABLE_NAME, FieldNames.ProductCodeFieldTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductCodeMask's By methods set this with "&gt;=" to make a lower bound; reading falls
        ''' back to Date.MinValue.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Call SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange;
        ''' CreatedDateTimeRangeSet below does the same for CreatedDateTime.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Call SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Call SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Call SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary condition that IsTimeStampCurrent combines with Id to find a row that still
        ''' carries a given version; reading falls back to Nothing.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                Call SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

    End Class

#End Region

End Class
