' Builds typed filter criteria for license records. Each property setter hands a field of the
' enclosing class's table, its DbType, the value and a comparison operator to the inherited
' SetFilter. Each getter reads the stored value back through GetFilterValue. The two RangeSet
' methods instead pass a from/to pair for a date field to SetDateRange. State lives in the
' inherited FilterParameters collection, which the constructor seeds with a DeletedDate > Now
' parameter, so filters set later sit alongside that default unless it is cleared.
Imports System.Data.Common
Imports System.Runtime.CompilerServices
Imports Torvovia.Interfaces

Partial Public Class ModuleLicense

  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    ''' <summary>
    ''' The optional operator is used only by the setter. For example, args.Id("&lt;&gt;") = 5
    ''' filters LicenseId &lt;&gt; 5, while reading Id returns the stored value whatever operator
    ''' is passed.
    ''' </summary>
    <IndexerName("Id")>
    Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Getters return the given default (0, "", Date.MinValue or Nothing) when no filter is
        ' set for the field.
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LicenseId, 0)
      End Get
      Set(Value As Integer)
        ' Each setter passes the DbType that matches its property type, Int32 here. The string
        ' fields use String, the two dates use DateTime and ConcurTimeStamp uses Binary, so a new
        ' field should pick its DbType the same way.
        SetFilter(TABLE_NAME, FieldNames.LicenseId, DbType.Int32, Value, arithOperator)
      End Set
    End Property

    Public Property [ModuleKey](Optional ByVal arithOperator As String = "=") As String
      Get
        ' Unset string filters read back as "", so a filter explicitly set to "" cannot be told
        ' apart from no filter through this getter. Id and ValidationKey have the same ambiguity
        ' with 0.
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ModuleKey, "")
      End Get
      Set(Value As String)
        SetFilter(TABLE_NAME, FieldNames.ModuleKey, DbType.String, Value, arithOperator)
      End Set
    End Property

    Public Property [ModuleName](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ModuleName, "")
      End Get
      Set(Value As String)
        SetFilter(TABLE_NAME, FieldNames.ModuleName, DbType.String, Value, arithOperator)
      End Set
    End Property

    Public Property [ValidationKey](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ValidationKey, 0)
      End Get
      Set(Value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ValidationKey, DbType.Int32, Value, arithOperator)
      End Set
    End Property

    Public Property [LicenseInfo](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LicenseInfo, "")
      End Get
      Set(Value As String)
        SetFilter(TABLE_NAME, FieldNames.LicenseInfo, DbType.String, Value, arithOperator)
      End Set
    End Property

    Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
      End Get
      Set(Value As Date)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Hands both bounds of DeletedDate to SetDateRange in one call, so the operators and whether
    ''' each bound is inclusive are decided there, not by an arithOperator argument.
    ''' </summary>
    Public Sub [DeletedDateRangeSet](fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
      Get
        ' The default here is Nothing, so when no stamp filter is set, callers must check for
        ' Nothing before using the array.
        Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(Value As Byte())
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
      End Set
    End Property

    Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
      End Get
      Set(Value As Date)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
      End Set
    End Property

    Public Sub [CreatedDateTimeRangeSet](fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    Public Sub New()
      MyBase.New()
      ' Every new FilterArguments filters out records whose DeletedDate has passed. Callers that
      ' must see those records call ClearFilterParameters first.
      FilterParameters.Add(New FilterParameter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Now, ">")) ' default argument
    End Sub

  End Class
End Class
