' Wraps one row of the core ScheduleDaysOfWeek table as a business object. The typed properties
' read and write the current row (mDataRow), using Data.Nz to swap stored nulls for fallback
' values. mDataTableInit defines that table's columns and their defaults, and the constructors
' hand the system arguments and an optional transaction to the base class. The nested
' FilterArguments builds a query filter on the DeletedDate column.
Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' A day of the week that a weekly or monthly schedule can select (1 = Sunday to 7 = Saturday).
''' </summary>
Partial Public Class ScheduleDaysOfWeek
    Inherits BaseTableBusinessClass

#Region "Class Constants"
    Public Const ClassNameToText As String = "Schedule Days Of Week"
    Public Const TABLE_NAME As String = "[Core].[ScheduleDaysOfWeek]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "ScheduleDaysOfWeekId"
    Public Const DISPLAY_FIELDNAME As String = "ScheduleDaysOfWeekDescription"
#End Region

#Region "Names"
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return PRIMARY_KEY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region "Properties"
    Public Property ScheduleDaysOfWeekCode As String
        Get
            ' A null stored code reads back as String.Empty, so callers never get Nothing.
            Return Data.Nz(mDataRow("ScheduleDaysOfWeekCode"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("ScheduleDaysOfWeekCode") = value
        End Set
    End Property
    Public Property ScheduleDaysOfWeekDescription As String
        Get
            Return Data.Nz(mDataRow("ScheduleDaysOfWeekDescription"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("ScheduleDaysOfWeekDescription") = value
        End Set
    End Property
    Public Property DeletedDate As Date
        Get
            ' The fallback is EmptyDateValue, the same value used as the column default, so an
            ' unset deletion date reads the same on new rows and on loaded rows holding null.
            Return Data.Nz(mDataRow("DeletedDate"), EmptyDateValue)
        End Get
        Set(value As Date)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    ''' <summary>
    ''' Has no setter, so the value only comes from the stored row; a null reads as Date.MinValue
    ''' rather than EmptyDateValue.
    ''' </summary>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            Return Data.Nz(mDataRow("CreatedDateTime"), Date.MinValue)
        End Get
    End Property
#End Region

#Region "Data Table"
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable(TABLE_NAME)
        ' After the key, the arguments alternate column name and type; ConcurTimeStamp is added to
        ' the table but has no property here.
        TypedDataSetSupport.AddColumns(mDataTable, TABLE_NAME, PRIMARY_KEY_FIELDNAME, GetType(Integer), "ScheduleDaysOfWeekCode", GetType(String), "ScheduleDaysOfWeekDescription", GetType(String), "DeletedDate", GetType(Date), "CreatedDateTime", GetType(Date), "ConcurTimeStamp", GetType(Byte()))
        ' These defaults apply to new rows; CreatedDateTime and ConcurTimeStamp get none.
        mDataTable.Columns("ScheduleDaysOfWeekId").DefaultValue = 0
        mDataTable.Columns("ScheduleDaysOfWeekCode").DefaultValue = String.Empty
        mDataTable.Columns("ScheduleDaysOfWeekDescription").DefaultValue = String.Empty
        mDataTable.Columns("DeletedDate").DefaultValue = EmptyDateValue
    End Sub
#End Region

#Region "Constructors"
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs, Nothing)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region "FilterArguments"
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' The getter ignores arithOperator; for example, setting DeletedDate("&gt;") = d passes
        ''' "&gt;" to SetFilter.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The Nothing fallback becomes Date.MinValue for a Date type argument.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
    End Class
#End Region
End Class
