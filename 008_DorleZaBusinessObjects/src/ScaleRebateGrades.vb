' Represents one row of [dbo].[ScaleRebateGrades], which links a scale rebate to a grade. Columns
' and defaults come from mDataTableInit, and the typed properties read and write them on mDataRow.
' The query methods build ParentFilterArguments on either ScaleRebateId or GradeId and pass them
' to the inherited ListAs, RecordCount or DeleteRecordsByFilterArguments.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A grade that a scale rebate applies to.
''' </summary>
Public Class ScaleRebateGrades
    Inherits TableBusinessClass

    ''' <summary>
    ''' DisplayMember returns GradeId, so the linked grade is the member shown for a row.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "GradeId"
    Public Const ClassNameToText As String = "Scale Rebate Grades"
    Public Const TABLE_NAME As String = "[dbo].[ScaleRebateGrades]"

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
    ''' CType fails with InvalidCastException on DBNull; a freshly made row reads -1 here.
    ''' </summary>
    Public Property ScaleRebateId As Integer
        Get
            Return CType(mDataRow("ScaleRebateId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("ScaleRebateId") = value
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

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Lists the grades of one scale rebate by passing ScaleRebateId, value and deletedDate to
    ''' ParentFilterArguments.
    ''' </summary>
    Public Function ListAsScaleRebateGradessByScaleRebateId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ScaleRebateGrades)
        Return ListAs(Of ScaleRebateGrades)(ParentFilterArguments("ScaleRebateId", value, deletedDate))
    End Function

    ''' <summary>
    ''' Counts rows with the same filter as ListAsScaleRebateGradessByScaleRebateId, so for the same
    ''' arguments the count equals that list's length without building the objects.
    ''' </summary>
    Public Function RecordCountByScaleRebateId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Return RecordCount(ParentFilterArguments("ScaleRebateId", value, deletedDate))
    End Function

    ''' <summary>
    ''' Works like the ScaleRebateId list, but keyed on GradeId, so it finds every scale rebate row
    ''' that names one grade.
    ''' </summary>
    Public Function ListAsScaleRebateGradessByGradeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ScaleRebateGrades)
        Return ListAs(Of ScaleRebateGrades)(ParentFilterArguments("GradeId", value, deletedDate))
    End Function

    ''' <summary>
    ''' Deletes by GradeId alone, with no deleted date in the filter; the IMethodResult from
    ''' DeleteRecordsByFilterArguments is returned as is.
    ''' </summary>
    Public Function DeleteRecordsByGradeId(ByVal value As Integer, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Return DeleteRecordsByFilterArguments(ParentFilterArguments("GradeId", value), broadCastEvents, ignoreWarnings)
    End Function

    ''' <summary>
    ''' Rows start with key 0, both foreign keys -1 and DeletedDate Constants.EmptyDateValue;
    ''' CreatedDateTime and ConcurTimeStamp have no default and start as DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn("ScaleRebateGradesId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ScaleRebateId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("GradeId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " Inner Classes "

    ''' <summary>
    ''' Declares no filter properties of its own; CreateInstanceOfFilterArguments still returns an
    ''' instance of this type.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

    End Class

#End Region

End Class
