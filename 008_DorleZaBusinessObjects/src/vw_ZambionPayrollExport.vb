' Reads the vw_ZambionPayrollExport view in two ways: row by row through ListAsDataTable, or
' summarised into payment lines through ListAsDataTableForExport. Both methods take a
' FilterArguments built by the caller and turn it into WHERE text with CreateWhereFromArrayList.
' Both then run the command with the ISystemArguments and DbTransaction given to the constructor.
' Several column names contain spaces, so the SQL wraps them in brackets, while
' GetPropertysFieldName, FieldNames and the filter keys use the bare names. The mapping, the enum,
' FieldNames.ToArray and the detail SELECT all list the thirteen columns in one order.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract()> _
Public Class vw_ZambionPayrollExport

  Private mSysArgs As ISystemArguments
  Private mdbTransaction As DbTransaction

  ''' <summary>
  ''' Maps a property name to its view column, e.g. Payslipadditionaltext becomes "Pay slip
  ''' additional text" and PackId becomes PackID; names not listed raise NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

    Select Case m.Name
      Case "StaffNumber"
        Return "Staff Number"
      Case "PaymentName"
        Return "Payment Name"
      Case "Accountcode"
        Return "Account code"
      Case "Payslipadditionaltext"
        Return "Pay slip additional text"
      Case "PackId"
        Return "PackID"
      Case "Rate"
        Return "Rate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "PackStatusId"
        Return "PackStatusID"
      Case "FieldPackNumber"
        Return "FieldPackNumber"
      Case "PickerGroupId"
        Return "PickerGroupId"
      Case "PickerGroupCode"
        Return "PickerGroupCode"
      Case "SupplierCode"
        Return "Supplier Code"
      Case "SupplierDescription"
        Return "Supplier Description"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select

  End Function

  Public Overrides Function ToString() As String
    Return Me.GetType.Name
  End Function

  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Returns one DataTable row per view row with all thirteen columns; GroupBy and OrderBy are
  ''' passed empty, so nothing is summarised or sorted here.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    Dim GroupBy As String = String.Empty
    Dim OrderBy As String = String.Empty

    ' Names containing spaces must be bracketed, e.g. [Staff Number]; without the brackets the
    ' SELECT would not parse.
    Dim SQLselect As String =
      "SELECT " &
        " dbo.vw_ZambionPayrollExport.[Staff Number], " &
        "dbo.vw_ZambionPayrollExport.[Payment Name], " &
        "dbo.vw_ZambionPayrollExport.[Account code], " &
        "dbo.vw_ZambionPayrollExport.[Pay slip additional text], " &
        "dbo.vw_ZambionPayrollExport.PackID, " &
        "dbo.vw_ZambionPayrollExport.Rate, " &
        "dbo.vw_ZambionPayrollExport.CreatedDateTime, " &
        "dbo.vw_ZambionPayrollExport.PackStatusID, " &
        "dbo.vw_ZambionPayrollExport.FieldPackNumber, " &
        "dbo.vw_ZambionPayrollExport.PickerGroupId, " &
        "dbo.vw_ZambionPayrollExport.PickerGroupCode, " &
        "dbo.vw_ZambionPayrollExport.[Supplier Code], " &
        "dbo.vw_ZambionPayrollExport.[Supplier Description] " &
      "FROM dbo.vw_ZambionPayrollExport"
    Dim SQLwhere As String = CreateWhereFromArrayList(filterArgs)

    Try

      ' The command is disposed when the Using block ends, whether execution returns or throws.
      Using Cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SQLselect, SQLwhere, GroupBy, OrderBy)

        Return ExecuteDataTable(mSysArgs, mdbTransaction, Cmd)

      End Using

    Catch ex As Exception
      ' Only the message survives; callers get a plain Exception whatever the original type was.
      Throw New Exception(ex.Message)
    End Try

  End Function

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

    mSysArgs = sysArgs
    mdbTransaction = transaction

  End Sub

  Public Const TABLE_NAME As String = "vw_ZambionPayrollExport"

  ''' <summary>
  ''' Positions of columns in the table from ListAsDataTable, e.g. Rate is 5 because it is the sixth
  ''' column selected. They do not apply to ListAsDataTableForExport, whose columns differ.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex As Integer
    StaffNumber = 0
    PaymentName = 1
    Accountcode = 2
    Payslipadditionaltext = 3
    PackId = 4
    Rate = 5
    CreatedDateTime = 6
    PackStatusId = 7
    FieldPackNumber = 8
    PickerGroupId = 9
    PickerGroupCode = 10
    SupplierCode = 11
    SupplierDescription = 12
  End Enum

  ''' <summary>
  ''' String columns are filtered as DbType.AnsiString, ids as Int32, Rate as Decimal and
  ''' CreatedDateTime as DateTime. Each setter keys its condition by TABLE_NAME and the database
  ''' column name, spaces included.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Sub New()
    End Sub

    ''' <summary>
    ''' arithOperator defaults to "=", so filter.StaffNumber = x records an equality, while
    ''' filter.StaffNumber("&lt;&gt;") = x passes that operator instead.
    ''' </summary>
    <System.Runtime.CompilerServices.IndexerName("StaffNumber")> _
    <DisplayName("False")> _
    <RadPropertyKey(TABLE_NAME, "Staff Number")> _
    Public Property StaffNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Staff Number", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "Staff Number", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property PaymentName(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Payment Name", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "Payment Name", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property Accountcode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Account code", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "Account code", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property Payslipadditionaltext(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Pay slip additional text", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "Pay slip additional text", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property PackId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackID", Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Write-only list variant for PackID; it hands the whole list and two extra name strings to
    ''' SetFilter and offers no getter.
    ''' </summary>
    Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
      End Set
    End Property

    Public Property Rate(Optional arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Records a from/to pair on CreatedDateTime through SetDateRange instead of a single operator
    ''' condition.
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    Public Property PackStatusId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackStatusID", Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "PackStatusID", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PackStatusIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "PackStatusID", DbType.Int32, value, arithOperator, "PackStatusIds", "PackStatusIds")
      End Set
    End Property

    Public Property FieldPackNumber(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "FieldPackNumber", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "FieldPackNumber", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property PickerGroupId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PickerGroupId", Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "PickerGroupId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PickerGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "PickerGroupId", DbType.Int32, value, arithOperator, "PickerGroupIds", "PickerGroupIds")
      End Set
    End Property

    Public Property PickerGroupCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "PickerGroupCode", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "PickerGroupCode", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property SupplierCode(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Supplier Code", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "Supplier Code", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property SupplierDescription(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "Supplier Description", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "Supplier Description", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Bare column names, spaces included, matching the keys used by the filter and by
  ''' GetPropertysFieldName; ToArray keeps the enum's order.
  ''' </summary>
  Public Class FieldNames
    Public Const StaffNumber As String = "Staff Number"
    Public Const PaymentName As String = "Payment Name"
    Public Const Accountcode As String = "Account code"
    Public Const Payslipadditionaltext As String = "Pay slip additional text"
    Public Const PackId As String = "PackID"
    Public Const Rate As String = "Rate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const PackStatusId As String = "PackStatusID"
    Public Const FieldPackNumber As String = "FieldPackNumber"
    Public Const PickerGroupId As String = "PickerGroupId"
    Public Const PickerGroupCode As String = "PickerGroupCode"
    Public Const SupplierCode As String = "Supplier Code"
    Public Const SupplierDescription As String = "Supplier Description"
    Public Const OpenRecordSelect As String = "SELECT " &
                                                " Staff Number, " &
                                                "Payment Name, " &
                                                "Account code, " &
                                                "Pay slip additional text, " &
                                                "PackID, " &
                                                "Rate, " &
                                                "CreatedDateTime, " &
                                                "PackStatusID, " &
                                                "FieldPackNumber, " &
                                                "PickerGroupId, " &
                                                "PickerGroupCode, " &
                                                "Supplier Code, " &
                                                "Supplier Description " &
                                                "FROM dbo.vw_ZambionPayrollExport"

    Public Shared Function ToArray() As String()
      Return New String() {StaffNumber, PaymentName, Accountcode, Payslipadditionaltext, PackId, Rate, CreatedDateTime, PackStatusId, FieldPackNumber, PickerGroupId, PickerGroupCode, SupplierCode, SupplierDescription}
    End Function

  End Class


      ''' <summary>
      ''' Summarises the filtered view into export lines, one row per distinct combination of the
      ''' GROUP BY columns. Units counts distinct packs and Amount is Units times Rate. The WHERE
      ''' text filters view rows before grouping, so only matching rows are counted.
      ''' </summary>
      Public Function ListAsDataTableForExport(ByVal filterArgs As IFilterArguments) As DataTable

          Dim OrderBy As String = String.Empty
          Dim GroupBy As String = String.Empty
          Dim dt As DataTable

          ' COUNT(DISTINCT PackID) counts each pack once even if it appears on several view rows.
          ' For example, rows for packs 10, 10 and 11 at Rate 12.50 give Units 2 and Amount 25.00.
          ' Capital balance is a constant column not drawn from the view.
          Dim SQLselect As String =
    "SELECT [Staff Number], [Payment Name], [Account code], [Pay slip additional text], COUNT(DISTINCT PackID) AS Units, Rate, COUNT(DISTINCT PackID) * Rate + 0.00 AS Amount, '' AS [Capital balance], [Supplier Code] AS [Supplier Code], [Supplier Description] AS [Supplier Description] FROM vw_ZambionPayrollExport"
          Dim SQLwhere As String = CreateWhereFromArrayList(filterArgs)
          ' PickerGroupCode is grouped on but not selected. A staff member with the same payment
          ' line in two picker groups therefore yields two output rows whose visible columns look
          ' identical.
          GroupBy = "GROUP BY [Staff Number], [Payment Name], [Account code], [Pay slip additional text], Rate, PickerGroupCode, [Supplier Code], [Supplier Description]"

          Try

              ' The result is held in dt so the formatting loop can run after the command has been
              ' disposed.
              Using Cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SQLselect, SQLwhere, OrderBy, GroupBy)
                  dt = ExecuteDataTable(mSysArgs, mdbTransaction, Cmd)
              End Using

              ' Rewrites each Amount with Format(..., "0.00"), a string rounded to two places,
              ' e.g. 25 becomes "25.00"; how it is then held depends on the Amount column's data
              ' type. A DBNull Amount, as when Rate is null, cannot be cast to Decimal and throws,
              ' and the Catch below rethrows it as a plain Exception.
              For Each row As DataRow In dt.Rows
                  row("Amount") = Format(CType(row("Amount"), Decimal), "0.00")
              Next
              Return dt

          Catch ex As Exception
              Throw New Exception(ex.Message)
          End Try

      End Function

  End Class
