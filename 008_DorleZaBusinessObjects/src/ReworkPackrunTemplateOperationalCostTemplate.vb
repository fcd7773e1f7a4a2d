' Represents one row of [dbo].[ReworkPackrunTemplateOperationalCostTemplate], which pairs a rework
' packrun template with an operational cost template. The row's columns are declared in
' mDataTableInit and accessed through typed properties over mDataRow. Listing and deleting by
' parent go through ParentFilterArguments keyed on ReworkPackrunTemplateId. The nested
' FilterArguments exposes only that one column for filtering.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' An operational cost template of a rework packrun template.
''' </summary>
Public Class ReworkPackrunTemplateOperationalCostTemplate
    Inherits TableBusinessClass

    ''' <summary>
    ''' Rows are displayed by the linked operational cost template id rather than by their own key.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OperationalCostTemplateId"
    Public Const ClassNameToText As String = "Rework Packrun Template Operational Cost Template"
    Public Const TABLE_NAME As String = "[dbo].[ReworkPackrunTemplateOperationalCostTemplate]"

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
    ''' ClassNameAsWords is set only after the base NewCommon has run, so base setup cannot
    ''' overwrite it afterwards.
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
    ''' Reading this property throws InvalidCastException when the column holds DBNull; new rows
    ''' from mDataTable hold -1 until it is assigned.
    ''' </summary>
    Public Property ReworkPackrunTemplateId As Integer
        Get
            Return CType(mDataRow("ReworkPackrunTemplateId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("ReworkPackrunTemplateId") = value
        End Set
    End Property

    Public Property OperationalCostTemplateId As Integer
        Get
            Return CType(mDataRow("OperationalCostTemplateId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("OperationalCostTemplateId") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' The deletedDate argument goes into ParentFilterArguments together with the parent key;
    ''' ListAs then returns each match typed as ReworkPackrunTemplateOperationalCostTemplate.
    ''' </summary>
    Public Function ListAsReworkPackrunTemplateOperationalCostTemplatesByReworkPackrunTemplateId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ReworkPackrunTemplateOperationalCostTemplate)
        Return ListAs(Of ReworkPackrunTemplateOperationalCostTemplate)(ParentFilterArguments("ReworkPackrunTemplateId", value, deletedDate))
    End Function

    ''' <summary>
    ''' The deletion filter is built without a deleted date, unlike the list above. The
    ''' broadCastEvents and ignoreWarnings flags and the returned IMethodResult pass through
    ''' DeleteRecordsByFilterArguments untouched.
    ''' </summary>
    Public Function DeleteRecordsByReworkPackrunTemplateId(ByVal value As Integer, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Return DeleteRecordsByFilterArguments(ParentFilterArguments("ReworkPackrunTemplateId", value), broadCastEvents, ignoreWarnings)
    End Function

    ''' <summary>
    ''' New rows get key 0, ReworkPackrunTemplateId and OperationalCostTemplateId -1, and
    ''' DeletedDate Constants.EmptyDateValue. CreatedDateTime and the ConcurTimeStamp byte array
    ''' have no default, so they stay DBNull until filled.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn("ReworkPackrunTemplateOperationalCostTemplateId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ReworkPackrunTemplateId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("OperationalCostTemplateId", GetType(Integer)) With {.DefaultValue = -1})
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
        ''' Setting stores an Int32 filter on this column using arithOperator, which defaults to
        ''' "=", so ReworkPackrunTemplateId("&lt;&gt;") = 3 excludes template 3. Getting reads the
        ''' value back with 0 as the fallback.
        ''' </summary>
        Public Property ReworkPackrunTemplateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ReworkPackrunTemplateId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ReworkPackrunTemplateId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

End Class
