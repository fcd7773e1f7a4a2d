' Reads rows of the database view dbo.vw_ReworkRunReport into a DataTable, with optional
' filtering. A caller builds a FilterArguments object, and each typed property setter records a
' column, a DbType, a value and an operator against TABLE_NAME. ListAsDataTable then hands those
' arguments to Torvovia.Core.Data, which builds the WHERE clause and the command and runs it under
' the system arguments and transaction stored by the constructor. FieldNames, ToArray and
' ListAsDataTableColumnIndex all repeat the same thirteen columns in the same order as the select,
' so a column change has to be made in every one of these places.
Option Explicit On

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel

Imports DorleZa.Models

<DataContract()>
Public Class vw_ReworkRunReport

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to every Torvovia.Core.Data call made by
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed to both CreateCommand and ExecuteDataTable, so the query runs inside the caller's
    ''' transaction. This class never begins, commits, rolls back or disposes it.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction


    ''' <summary>
    ''' Table key that every FilterArguments property passes to SetFilter or GetFilterValue. It must
    ''' stay equal to the view name used in the select text.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ReworkRunReport"

    ''' <summary>
    ''' Maps a member's name to its column name, and each supported name maps to itself. Any other
    ''' member, for example TableName or ToString, falls through to the exception below, so a new
    ''' column needs its own Case here.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim PropertySetterGetter As String = m.Name
        Select Case PropertySetterGetter
            Case "PackrunId" : Return "PackrunId"
            Case "ProductCode" : Return "ProductCode"
            Case "ProductDescription" : Return "ProductDescription"
            Case "UnitCount" : Return "UnitCount"
            Case "PalletCount" : Return "PalletCount"
            Case "Origin" : Return "Origin"
            Case "Instructions" : Return "Instructions"
            Case "ReworkReportTitle" : Return "ReworkReportTitle"
            Case "FacilityDescription" : Return "FacilityDescription"
            Case "EntityId" : Return "EntityId"
            Case "PalletNumber" : Return "PalletNumber"
            Case "AlternatePalletNumber" : Return "AlternatePalletNumber"
            Case "StartDateTime" : Return "StartDateTime"

        End Select
        ' The message names the unsupported member, so a failing filter expression can be traced
        ' to the property it used.
        Throw New System.NotSupportedException("Using the property '" & PropertySetterGetter & "' in filter expressions is not supported.")
    End Function

    ''' <summary>
    ''' Returns only the class name, "vw_ReworkRunReport", and never any row values.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Separate literal from TABLE_NAME, and the two must be changed together.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return "vw_ReworkRunReport"
        End Get
    End Property

    Public Shadows Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' Empty strings mean no default sort and no extra filter text are passed to CreateCommand,
        ' so row order is whatever the command and filters produce.
        Dim defaultOrderBy As String = String.Empty
        Dim customFilter As String = String.Empty
        ' The column order here fixes the DataTable column positions that
        ' ListAsDataTableColumnIndex relies on. For example, PalletNumber is the eleventh column,
        ' at index 10.
        Dim selectQuery As String = "SELECT  dbo.vw_ReworkRunReport.PackrunId, dbo.vw_ReworkRunReport.ProductCode, dbo.vw_ReworkRunReport.ProductDescription, dbo.vw_ReworkRunReport.UnitCount, dbo.vw_ReworkRunReport.PalletCount, dbo.vw_ReworkRunReport.Origin, dbo.vw_ReworkRunReport.Instructions, dbo.vw_ReworkRunReport.ReworkReportTitle, dbo.vw_ReworkRunReport.FacilityDescription, dbo.vw_ReworkRunReport.EntityId, dbo.vw_ReworkRunReport.PalletNumber, dbo.vw_ReworkRunReport.AlternatePalletNumber, dbo.vw_ReworkRunReport.StartDateTime FROM dbo.vw_ReworkRunReport"
        ' Built outside the Try, so an exception raised while creating the WHERE clause reaches
        ' the caller with its original type.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try

            ' The Using block disposes the command once the table has been filled, and the
            ' returned DataTable stays usable after that.
            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, Me.mdbTransaction, filterArgs, selectQuery, whereClause, defaultOrderBy, customFilter)
                Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Me.mdbTransaction, dbCommand)
                Return dt
            End Using
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception that carries only the message. The
            ' original type, inner exception and stack trace do not reach the caller.
            Throw New Exception(ex.Message())
        End Try


    End Function

    ''' <summary>
    ''' Both arguments are stored as given and used by ListAsDataTable, so an instance must be built
    ''' this way before any query.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub


    ''' <summary>
    ''' Each property takes an optional operator that defaults to "=". For example, setting
    ''' UnitCount("&gt;") = 5 records column UnitCount, DbType Int32, value 5 and operator "&gt;"
    ''' for vw_ReworkRunReport. Getters read back the stored value through GetFilterValue.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments
        ''' <summary>
        ''' Unlike the other getters, this one passes 0 explicitly as the third argument to
        ''' GetFilterValue.
        ''' </summary>
        <RadPropertyKey("vw_ReworkRunReport", "PackrunId"), DisplayName("False")> Public Shadows Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_ReworkRunReport.TABLE_NAME, "PackrunId", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of PackrunId that filters the same PackrunId column. It passes the
        ''' list together with two extra name arguments, "PackrunIds", to a SetFilter overload.
        ''' </summary>
        Public Shadows WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "PackrunId", System.Data.DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property


        Public Shadows Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ReworkRunReport.TABLE_NAME, "ProductCode")
            End Get
            Set(ByVal value As String)
                ' Text columns are registered as DbType.AnsiString rather than String.
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "ProductCode", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Shadows Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ReworkRunReport.TABLE_NAME, "ProductDescription")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "ProductDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer count filter. The getter omits the explicit 0 that PackrunId passes.
        ''' </summary>
        Public Shadows Property UnitCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_ReworkRunReport.TABLE_NAME, "UnitCount")
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "UnitCount", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Shadows Property PalletCount(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_ReworkRunReport.TABLE_NAME, "PalletCount")
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "PalletCount", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Shadows Property Origin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ReworkRunReport.TABLE_NAME, "Origin")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "Origin", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Shadows Property Instructions(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ReworkRunReport.TABLE_NAME, "Instructions")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "Instructions", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Shadows Property ReworkReportTitle(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ReworkRunReport.TABLE_NAME, "ReworkReportTitle")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "ReworkReportTitle", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Shadows Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ReworkRunReport.TABLE_NAME, "FacilityDescription")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "FacilityDescription", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Shadows Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_ReworkRunReport.TABLE_NAME, "EntityId")
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "EntityId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of EntityId, built the same way as PackrunIds and filtering the EntityId
        ''' column.
        ''' </summary>
        Public Shadows WriteOnly Property EntityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "EntityId", System.Data.DbType.Int32, value, arithOperator, "EntityIds", "EntityIds")
            End Set
        End Property


        ''' <summary>
        ''' PalletNumber and AlternatePalletNumber are separate columns, so setting one filter does
        ''' not affect the other.
        ''' </summary>
        Public Shadows Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ReworkRunReport.TABLE_NAME, "PalletNumber")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "PalletNumber", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Shadows Property AlternatePalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_ReworkRunReport.TABLE_NAME, "AlternatePalletNumber")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "AlternatePalletNumber", System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters with DbType.DateTime, so a single value combined with an operator such as
        ''' "&gt;=" gives an open-ended bound.
        ''' </summary>
        Public Shadows Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(vw_ReworkRunReport.TABLE_NAME, "StartDateTime")
            End Get
            Set(ByVal value As DateTime)
                Me.SetFilter(vw_ReworkRunReport.TABLE_NAME, "StartDateTime", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sends both bounds in one SetDateRange call for StartDateTime instead of two
        ''' operator-based SetFilter calls.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            Me.SetDateRange(vw_ReworkRunReport.TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

    End Class



    ''' <summary>
    ''' String constants holding the column names, usable where a column must be named without
    ''' spelling the literal inline.
    ''' </summary>
    Public Class FieldNames

        Public Const PackrunId As String = "PackrunId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const UnitCount As String = "UnitCount"
        Public Const PalletCount As String = "PalletCount"
        Public Const Origin As String = "Origin"
        Public Const Instructions As String = "Instructions"
        Public Const ReworkReportTitle As String = "ReworkReportTitle"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const EntityId As String = "EntityId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const AlternatePalletNumber As String = "AlternatePalletNumber"
        Public Const StartDateTime As String = "StartDateTime"
        ''' <summary>
        ''' Same thirteen columns in the same order as selectQuery, but without the
        ''' dbo.vw_ReworkRunReport prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, ProductCode, ProductDescription, UnitCount, PalletCount, Origin, Instructions, ReworkReportTitle, FacilityDescription, EntityId, PalletNumber, AlternatePalletNumber, StartDateTime FROM dbo.vw_ReworkRunReport"
        ''' <summary>
        ''' Builds a new array on every call, so a caller may change its copy without affecting
        ''' later calls. The order matches the select.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"PackrunId", "ProductCode", "ProductDescription", "UnitCount", "PalletCount", "Origin", "Instructions", "ReworkReportTitle", "FacilityDescription", "EntityId", "PalletNumber", "AlternatePalletNumber", "StartDateTime"}
        End Function
    End Class
    ' Note that this enum gives the column index as returned by ListAsDataTable; it will vary depending on the columns returned in the select statement.

    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Values start at 0 here and run up to StartDateTime = 12, matching the column positions
        ''' produced by the selectQuery in ListAsDataTable.
        ''' </summary>
        PackrunId
        ProductCode
        ProductDescription
        UnitCount
        PalletCount
        Origin
        Instructions
        ReworkReportTitle
        FacilityDescription
        EntityId
        PalletNumber
        AlternatePalletNumber
        StartDateTime

    End Enum


End Class
