' Collects query conditions for StorageType lookups. Each property setter passes the table name,
' column, DbType, value and a comparison operator (default "=") to the base SetFilter. Each getter
' reads the stored value back through GetFilterValue, with a fallback for its type. StorageType
' builds these objects, usually clearing the parameters first. It then hands them to its open,
' count, exists, list and delete queries.
Option Explicit On
Option Strict On

Imports System.Data

Partial Public Class StorageType

  Partial Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

#Region "Filter Properties"

    Public Sub New()
      'DeletedData is the default property that dictates that inactive records
      ' are ignored, unless specified.
      'If your object has such a flag, please replace fieldnamehere variable with
      'the field name in the database you have chosen to represent the inactive flag.
      MyBase.New()
      MyBase.AddDefaultDeletedDateParameter(StorageType.TABLE_NAME, "DeletedDate")
    End Sub


#Region "Filter Properties"


    ''' <summary>
    ''' The optional argument chooses the comparison. ValidateRecordUsingDatabase sets
    ''' Id("&lt;&gt;") to the current ID so the duplicate-code count skips the record being saved.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' 0 is the fallback when no Id condition is stored.
        Return GetFilterValue(Of Integer)(StorageType.TABLE_NAME, "StorageTypeId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(StorageType.TABLE_NAME, "StorageTypeId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property StorageTypeCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(StorageType.TABLE_NAME, "StorageTypeCode", "")
      End Get
      Set(ByVal value As String)
        SetFilter(StorageType.TABLE_NAME, "StorageTypeCode", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property StorageTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Keyed by DISPLAY_FIELDNAME, which holds the StorageTypeDescription column name, so
        ' changing that constant moves this filter too.
        Return GetFilterValue(Of String)(StorageType.TABLE_NAME, StorageType.DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(StorageType.TABLE_NAME, StorageType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' For a Date, Nothing is Date.MinValue.
        Return GetFilterValue(Of Date)(StorageType.TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(StorageType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Filters DeletedDate between the two dates in one call. The ByDeletedDate helpers in
    ''' StorageType instead set a single "&gt;=" condition.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(StorageType.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(StorageType.TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(ByVal value As Date)
        SetFilter(StorageType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(StorageType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(StorageType.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        ' IsTimeStampCurrent pairs this with Id("=") = OldId. A match means the stored row version
        ' is unchanged since the record was read.
        SetFilter(StorageType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

#End Region
#End Region

  End Class

End Class
