' Filter and column-name helpers for the PalletStatus business object. FilterArguments exposes
' each table column as a parameterized property. Setting one records a filter on
' [dbo].[PalletStatus] with a comparison operator that defaults to "=". Reading one returns the
' stored filter value, or a type default when none is set. FieldNames holds the column names as
' constants, and its ToArray order matches the column order of OpenRecordSelect.
Partial Public Class PalletStatus


#Region "Filter Arguments"

    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments


#Region "Properties"

        ''' <summary>
        ''' The getter ignores arithOperator and returns 0 when no PalletStatusID filter is set. The
        ''' setter passes the operator through, so .Id("&lt;&gt;") = 5 records PalletStatusID
        ''' &lt;&gt; 5.
        ''' </summary>
        <System.Runtime.CompilerServices.IndexerName("Id")> _
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletStatusID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the DISPLAY_FIELDNAME column, and the getter returns "" when no filter is
        ''' set.
        ''' </summary>
        Public Property PalletStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", System.DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a fromDate/toDate range on DeletedDate through the base SetDateRange, instead of
        ''' a single-operator comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", System.DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' An unset timestamp filter reads back as Nothing.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        Public Sub New()
            MyBase.New()

            ' Every new instance starts with the base default DeletedDate parameter. The callers
            ' in PalletStatus call ClearFilterParameters before adding their own filters.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

    End Class

#End Region

#Region "Field Names"

    Public Class FieldNames

        ''' <summary>
        ''' Id and PalletStatusId name the same column, and ToArray lists it once.
        ''' </summary>
        Public Const Id As String = "PalletStatusID"

        Public Const PalletStatusId As String = "PalletStatusID"
        Public Const PalletStatusDescription As String = "PalletStatusDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PalletStatusID, PalletStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PalletStatus]"

        Public Shared Function ToArray() As String()
            Return New String() {PalletStatusId, PalletStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region


End Class
