' Stores which location height a coolstore location row has, as records of the
' LocationRowToLocationHeight table, on top of TableBusinessClass, whose current row is mDataRow.
' Each constructor passes its system arguments and transaction on to the base, and NewCommon sets
' the readable class name. mDataTableInit defines the columns and the defaults a new record starts
' with, and the typed properties read and write those columns of the current row.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A height that a coolstore location row has.
''' </summary>
Public Class LocationRowToLocationHeight
    Inherits TableBusinessClass

    ''' <summary>
    ''' DisplayMember returns this, so a record is shown by its height id.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LocationHeightId"
    Public Const ClassNameToText As String = "Location Row To Location Height"
    Public Const TABLE_NAME As String = "[dbo].[LocationRowToLocationHeight]"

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

    Public Property LocationRowId As Integer
        Get
            ' CType throws if the column holds DBNull; a new row starts at -1 from the column
            ' default.
            Return CType(mDataRow("LocationRowId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("LocationRowId") = value
        End Set
    End Property

    Public Property LocationHeightId As Integer
        Get
            Return CType(mDataRow("LocationHeightId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("LocationHeightId") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    Public Function DeleteRecordsByLocationRowId(ByVal value As Integer, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Builds a filter on LocationRowId = value and deletes the matching records through the
        ' base, passing broadCastEvents and ignoreWarnings on unchanged.
        Return DeleteRecordsByFilterArguments(ParentFilterArguments("LocationRowId", value), broadCastEvents, ignoreWarnings)
    End Function

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            ' A new row gets key 0, both ids -1 and DeletedDate at Torvovia's empty date value;
            ' CreatedDateTime and ConcurTimeStamp have no default and stay DBNull until set.
            .Columns.Add(New DataColumn("LocationRowToLocationHeightId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("LocationRowId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("LocationHeightId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " Inner Classes "

    ''' <summary>
    ''' Adds nothing to BaseFilterArguments; CreateInstanceOfFilterArguments returns it for this
    ''' table.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

    End Class

#End Region

End Class
