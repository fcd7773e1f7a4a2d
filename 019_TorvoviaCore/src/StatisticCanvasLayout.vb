' Wraps one row of the StatisticCanvasLayout table, which holds a user's canvas name and the saved
' Layout text, behind typed properties over the base class's mDataRow. OpenRecordByAppUserId loads
' a user's layout: it searches by AppUserId and either opens the record it finds or leaves a fresh
' new record ready to be filled. mDataTableInit sets the columns and the defaults that new records
' start with. FilterArguments builds filters on AppUserId and DeletedDate.
Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' A user's dashboard canvas: its name and the saved arrangement of its statistic panels.
''' </summary>
Partial Public Class StatisticCanvasLayout
    Inherits BaseTableBusinessClass

#Region "Class Constants"
    Public Const ClassNameToText As String = "Statistic Canvas Layout"
    Public Const TABLE_NAME As String = "[Core].[StatisticCanvasLayout]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "StatisticCanvasLayoutId"
    Public Const DISPLAY_FIELDNAME As String = "StatisticCanvasLayoutName"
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
    Public Property StatisticCanvasLayoutName As String
        Get
            Return Data.Nz(mDataRow("StatisticCanvasLayoutName"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("StatisticCanvasLayoutName") = value
        End Set
    End Property
    Public Property AppUserId As Integer
        Get
            Return Data.Nz(mDataRow("AppUserId"), 0)
        End Get
        Set(value As Integer)
            mDataRow("AppUserId") = value
        End Set
    End Property
    ''' <summary>
    ''' Layout is stored as plain text, and this class neither parses nor checks its content.
    ''' </summary>
    Public Property Layout As String
        Get
            Return Data.Nz(mDataRow("Layout"), String.Empty)
        End Get
        Set(value As String)
            mDataRow("Layout") = value
        End Set
    End Property
    Public Property DeletedDate As Date
        Get
            Return Data.Nz(mDataRow("DeletedDate"), EmptyDateValue)
        End Get
        Set(value As Date)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    Public ReadOnly Property CreatedDateTime As Date
        Get
            Return Data.Nz(mDataRow("CreatedDateTime"), Date.MinValue)
        End Get
    End Property
#End Region

#Region "Lists"
    ''' <summary>
    ''' Opens the user's live layout; NoRecord when the user has none.
    ''' </summary>
    Public Function OpenRecordByAppUserId(ByVal appUserId As Integer) As IMethodResult
        ' Passes Now as the date argument and takes the first match, so when a user has several
        ' layouts the one returned is whichever ListByField yields first.
        Dim layout As StatisticCanvasLayout = ListByField(Of StatisticCanvasLayout)("AppUserId", appUserId, Now).FirstOrDefault
        If layout Is Nothing Then
            ' AddNew runs before NoRecord is returned, so the caller can set AppUserId and a
            ' Layout on a blank record and does not have to open one.
            AddNew()
            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecord)
        End If
        ' Opens the found record by the ID of the listed object, and the caller gets OpenRecord's
        ' own result.
        Return OpenRecord(layout.ID)
    End Function
#End Region

#Region "Data Table"
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable(TABLE_NAME)
        ' Column order follows the name and type pairs. CreatedDateTime and ConcurTimeStamp get no
        ' default below, so they stay empty on a new row.
        TypedDataSetSupport.AddColumns(mDataTable, TABLE_NAME, PRIMARY_KEY_FIELDNAME, GetType(Integer), "StatisticCanvasLayoutName", GetType(String), "AppUserId", GetType(Integer), "Layout", GetType(String), "DeletedDate", GetType(Date), "CreatedDateTime", GetType(Date), "ConcurTimeStamp", GetType(Byte()))
        mDataTable.Columns("StatisticCanvasLayoutId").DefaultValue = 0
        mDataTable.Columns("StatisticCanvasLayoutName").DefaultValue = String.Empty
        mDataTable.Columns("AppUserId").DefaultValue = 0
        mDataTable.Columns("Layout").DefaultValue = String.Empty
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
        Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator and only the setter passes it to SetFilter; for
                ' example, args.AppUserId = 12 sends 12 with "=".
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AppUserId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "AppUserId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
    End Class
#End Region
End Class
