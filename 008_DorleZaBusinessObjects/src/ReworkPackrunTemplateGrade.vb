' Represents one row of [dbo].[ReworkPackrunTemplateGrade], which links a rework packrun template
' to a grade and marks it inwards or outwards. mDataTableInit defines the columns and their
' defaults, and the typed properties read and write those columns on mDataRow. The parent-keyed
' methods build ParentFilterArguments on ReworkPackrunTemplateId and pass them to the inherited
' ListAs and DeleteRecordsByFilterArguments. The nested FilterArguments lets callers filter on
' ReworkPackrunTemplateId and IsInwards with a chosen operator.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A grade of a rework packrun template, inwards or outwards.
''' </summary>
Public Class ReworkPackrunTemplateGrade
    Inherits TableBusinessClass

    ''' <summary>
    ''' DisplayMember returns this column name, so the grade id is the member shown for a row, not
    ''' the row's own key.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "GradeId"
    Public Const ClassNameToText As String = "Rework Packrun Template Grade"
    Public Const TABLE_NAME As String = "[dbo].[ReworkPackrunTemplateGrade]"

#Region " Class Contructors "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Base setup runs first and ClassNameAsWords is assigned after it, so the readable class name
    ''' is in place once NewCommon returns.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
    End Sub

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' CType on the raw row value throws InvalidCastException if the column holds DBNull; a row
    ''' made with NewRow from the table in mDataTableInit starts at -1 here.
    ''' </summary>
    Public Property ReworkPackrunTemplateId As Integer
        Get
            Return CType(mDataRow("ReworkPackrunTemplateId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("ReworkPackrunTemplateId") = value
        End Set
    End Property

    Public Property GradeId As Integer
        Get
            Return CType(mDataRow("GradeId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("GradeId") = value
        End Set
    End Property

    Public Property IsInwards As Boolean
        Get
            Return CType(mDataRow("IsInwards"), Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow("IsInwards") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Builds ParentFilterArguments from the ReworkPackrunTemplateId column, value and deletedDate,
    ''' and hands them to ListAs(Of ReworkPackrunTemplateGrade), so the results come back typed as
    ''' this class.
    ''' </summary>
    Public Function ListAsReworkPackrunTemplateGradesByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ReworkPackrunTemplateGrade)
        Return ListAs(Of ReworkPackrunTemplateGrade)(ParentFilterArguments("ReworkPackrunTemplateId", value, deletedDate))
    End Function

    ''' <summary>
    ''' Unlike the list method, this filter is built from the key alone, with no deleted date;
    ''' broadCastEvents and ignoreWarnings go straight through, and the IMethodResult is returned
    ''' unchanged.
    ''' </summary>
    Public Function DeleteRecordsByReworkPackrunTemplateId(ByVal value As Integer, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Return DeleteRecordsByFilterArguments(ParentFilterArguments("ReworkPackrunTemplateId", value), broadCastEvents, ignoreWarnings)
    End Function

    ''' <summary>
    ''' Defaults apply to rows made from this table: the key is 0, both foreign keys are -1,
    ''' IsInwards is False and DeletedDate is Constants.EmptyDateValue. CreatedDateTime and
    ''' ConcurTimeStamp have no default, so they start as DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn("ReworkPackrunTemplateGradeId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ReworkPackrunTemplateId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("GradeId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("IsInwards", GetType(Boolean)) With {.DefaultValue = False})
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " Inner Classes "

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The setter records an Int32 filter on TABLE_NAME's ReworkPackrunTemplateId with
        ''' arithOperator, so ReworkPackrunTemplateId("&gt;=") = 5 compares with &gt;= instead of
        ''' the default =. The getter reads the stored value back, passing 0 as its fallback.
        ''' </summary>
        Public Property ReworkPackrunTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ReworkPackrunTemplateId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ReworkPackrunTemplateId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Follows the same pattern as ReworkPackrunTemplateId, but typed DbType.Boolean with False
        ''' as the read fallback.
        ''' </summary>
        Public Property IsInwards(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsInwards", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "IsInwards", DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

End Class
