' Holds the generated filter class that DebitNote queries use and the column-name constants the
' whole class shares. Each filter property records a condition on one [dbo].[DebitNote] column,
' with the comparison operator defaulting to equality, and reads it back with a fallback value;
' FieldNames supplies the exact column spellings and the column list used for building and loading
' rows.
Option Strict On
Option Explicit On
Option Compare Binary

Imports System.ComponentModel.DataAnnotations

Partial Public Class DebitNote
	Inherits Torvovia.Core.BaseBusinessClass
	
    #Region "Generated Code - Filter Arguments Class."
    Public Class FilterArguments
		Inherits Torvovia.Core.BaseFilterArguments

		''' <summary>
		''' Every instance starts with the base's default deleted-date parameter, so a fresh filter
		''' already carries that condition before any other is set.
		''' </summary>
		Public Sub New()
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
		End Sub
		
		''' <summary>
		''' The optional argument picks the comparison, e.g. Id("&gt;") = 5 sets a DebitNoteID &gt;
		''' 5 condition; the getter falls back to 0.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
		End Get
		Set(value As Integer)
			SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property DebitRef(Optional ByVal arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DebitRef, "")
		End Get
		Set(value As String)
			' Text columns are filtered with AnsiString parameters, unlike the DbType.String used
			' when saving.
			SetFilter(TABLE_NAME, FieldNames.DebitRef, DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property DebitDate(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DebitDate, Date.MinValue)
		End Get
		Set(value As Date)
			SetFilter(TABLE_NAME, FieldNames.DebitDate, DbType.DateTime, value, arithOperator)
		End Set
	End Property
	
	Public Sub DebitDateRangeSet(fromDate As Date, toDate As Date)
		' Range setters hand both ends to the base SetDateRange for this one column; the
		' DeletedDate, CreatedDateTime and ExportedDateTime ranges below work the same way.
		SetDateRange(TABLE_NAME, FieldNames.DebitDate, fromDate, toDate)
	End Sub

	Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.AppUserId, 0)
		End Get
		Set(value As Integer)
			SetFilter(TABLE_NAME, FieldNames.AppUserId, DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
		Get
			Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, False)
		End Get
		Set(value As Boolean)
			SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, value, arithOperator)
		End Set
	End Property

	Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
		End Get
		Set(value As Date)
			SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
		End Set
	End Property
	
	Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
		SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
	End Sub

	Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
		End Get
		Set(value As Date)
			SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
		End Set
	End Property
	
	Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
		SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
	End Sub

	Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
		Get
			Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
		End Get
		Set(value As Byte())
			' Binary filter used by IsTimeStampCurrent to match the loaded timestamp exactly.
			SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
		End Set
	End Property

	Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
		Get
			' Nothing converts to 0D as the Decimal fallback.
			Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Total, Nothing)
		End Get
		Set(value As Decimal)
			SetFilter(TABLE_NAME, FieldNames.Total, DbType.Decimal, value, arithOperator)
		End Set
	End Property

	Public Property DebitTypeId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DebitTypeId, 0)
		End Get
		Set(value As Integer)
			SetFilter(TABLE_NAME, FieldNames.DebitTypeId, DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property Comment(Optional ByVal arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Comment, "")
		End Get
		Set(value As String)
			SetFilter(TABLE_NAME, FieldNames.Comment, DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
		Get
			Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
		End Get
		Set(value As Integer)
			SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
		End Set
	End Property

	Public Property Emailed(Optional ByVal arithOperator As String = "=") As Boolean
		Get
			Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Emailed, False)
		End Get
		Set(value As Boolean)
			SetFilter(TABLE_NAME, FieldNames.Emailed, DbType.Boolean, value, arithOperator)
		End Set
	End Property

	Public Property ExportedFileName(Optional ByVal arithOperator As String = "=") As String
		Get
			Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExportedFileName, "")
		End Get
		Set(value As String)
			SetFilter(TABLE_NAME, FieldNames.ExportedFileName, DbType.AnsiString, value, arithOperator)
		End Set
	End Property

	Public Property ExportedDateTime(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.ExportedDateTime, Date.MinValue)
		End Get
		Set(value As Date)
			SetFilter(TABLE_NAME, FieldNames.ExportedDateTime, DbType.DateTime, value, arithOperator)
		End Set
	End Property
	
	Public Sub ExportedDateTimeRangeSet(fromDate As Date, toDate As Date)
		SetDateRange(TABLE_NAME, FieldNames.ExportedDateTime, fromDate, toDate)
	End Sub

	End Class
    #End Region

    #Region "Generated Code - Field Name Constants Class."
    Public Class FieldNames
        ''' <summary>
        ''' Id and DebitNoteId hold the same column name; ToArray lists it once, under Id.
        ''' </summary>
        Public Const Id As String = "DebitNoteID" 'The 'Primary Key' that is automatically assigned by the Db server. 
        Public Const DebitNoteId As String = "DebitNoteID"
        Public Const DebitRef As String = "DebitRef"
        Public Const DebitDate As String = "DebitDate"
        ''' <summary>
        ''' Spellings differ from the property names in places, e.g. AppUserID and DebitTypeID, but
        ''' OrderId; SQL text and DataRow lookups must use these constants.
        ''' </summary>
        Public Const AppUserId As String = "AppUserID"
        Public Const Exported As String = "Exported"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const Total As String = "Total"
        Public Const DebitTypeId As String = "DebitTypeID"
        Public Const Comment As String = "Comment"
        Public Const OrderId As String = "OrderId"
        Public Const Emailed As String = "Emailed"
        Public Const ExportedFileName As String = "ExportedFileName"
        Public Const ExportedDateTime As String = "ExportedDateTime"

		''' <summary>
		''' Column order here matches the select text in ListByFilterArguments and the order
		''' returned by ToArray.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  DebitNoteID, DebitRef, DebitDate, AppUserID, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, Total, DebitTypeID, Comment, OrderId, Emailed, ExportedFileName, ExportedDateTime FROM [dbo].[DebitNote]"

        ''' <summary>
        ''' Used by InitDataRow and GetFieldNames; the fifteen names match the columns defined in
        ''' mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return {
                        FieldNames.Id _
                        , FieldNames.DebitRef _
                        , FieldNames.DebitDate _
                        , FieldNames.AppUserId _
                        , FieldNames.Exported _
                        , FieldNames.DeletedDate _
                        , FieldNames.CreatedDateTime _
                        , FieldNames.ConcurTimeStamp _
                        , FieldNames.Total _
                        , FieldNames.DebitTypeId _
                        , FieldNames.Comment _
                        , FieldNames.OrderId _
                        , FieldNames.Emailed _
                        , FieldNames.ExportedFileName _
                        , FieldNames.ExportedDateTime
                    }

        End Function

    End Class
    #End Region


End Class
