' Builds the filter conditions used by AppAuthenticate's queries. Each typed property records a
' condition for one column, keyed by TABLE_NAME and the column name, through BaseFilterArguments.
' Setters take an optional operator that defaults to "=", while getters return the recorded value
' or a default. FieldNames provides column-name constants, and ToArray lists all six columns in
' the order DataTableInit creates them.
Option Explicit On
Option Infer Off
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.IBusinessObject

Partial Class AppAuthenticate

#Region "Filter Arguments"
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Sub New()
      Call MyBase.New()

    End Sub

    ''' <summary>
    ''' Setting Id("&lt;&gt;") records a not-equal condition, as ValidateRecordUsingDatabase does.
    ''' The getter ignores the operator and returns 0 when nothing is set.
    ''' </summary>
    Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, PRIMARY_KEY_FIELDNAME, 0)
      End Get
      Set(ByVal value As Integer)
        MyBase.SetFilter(TABLE_NAME, PRIMARY_KEY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Overloads Property ExeName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Overloads Property CommandLineSecret(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CommandLineSecret", "")
      End Get
      Set(ByVal value As String)
        MyBase.SetFilter(TABLE_NAME, "CommandLineSecret", DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' When unset, the getter returns Date.MinValue, while FetchList sets Constants.EmptyDateValue
    ''' here to hide deleted rows.
    ''' </summary>
    Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Records a from-to condition on DeletedDate, so a caller can select rows deleted within a
    ''' period.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
      End Get
      Set(ByVal value As Date)
        MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    ''' <summary>
    ''' The timestamp is compared as DbType.Binary, and IsTimeStampCurrent sets it with the default
    ''' "=" to find an unchanged row.
    ''' </summary>
    Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

  End Class

  Partial Public Class FieldNames
      ''' <summary>
      ''' Only four columns have constants here; ToArray writes the key and ExeName column names as
      ''' literals.
      ''' </summary>
      Public Const CommandLineSecret As String = "CommandLineSecret"
      Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
      Public Const CreatedDateTime As String = "CreatedDateTime"
      Public Const DeletedDate As String = "DeletedDate"

    Public Shared Function ToArray() As String()
      ' The order matches the columns that DataTableInit adds: key, name, secret, deleted date,
      ' created time, then timestamp.
      Dim list As String() = {"AppAuthenticateId", "ExeName", CommandLineSecret, DeletedDate, CreatedDateTime, ConcurTimeStamp}
      Return list
    End Function

  End Class

#End Region

End Class
