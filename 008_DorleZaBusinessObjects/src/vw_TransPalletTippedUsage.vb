' Reads rows from the database view vw_TransPalletTippedUsage into a DataTable, optionally
' narrowed by a filter. A caller fills the nested FilterArguments through typed properties that
' record column, operator and value conditions in the base class. ListAsDataTable turns those
' conditions into a WHERE clause, builds a command from the system arguments and transaction given
' to the constructor, and runs it. FieldNames holds the view's column-name constants,
' GetPropertysFieldName maps member names onto them for filter expressions, and
' ListAsDataTableColumnIndex gives each column's position in the returned table. The constructor
' must run before ListAsDataTable, since both fields it sets are passed to every data call.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Public Class vw_TransPalletTippedUsage
''' <summary>
''' System arguments passed to every Torvovia.Core.Data call in ListAsDataTable; set only by the
''' constructor.
''' </summary>
Private mSysArgs As ISystemArguments
''' <summary>
''' Passed unchanged to CreateCommand and ExecuteDataTable, so the query runs on whatever
''' transaction the caller supplied at construction.
''' </summary>
Private mdbTransaction As System.Data.Common.DbTransaction
''' <summary>
''' Used both as the TableName value and as the table key in every FilterArguments call, so all
''' filters are recorded against this view.
''' </summary>
Public Const TABLE_NAME As String = "vw_TransPalletTippedUsage"

''' <summary>
''' Maps a member's name to the view's column name for use in filter expressions. For example, a
''' member named "PalletTypeId" returns "PalletTypeID", the spelling used in the SELECT list. Names
''' are matched exactly, so a different casing falls through to the exception.
''' </summary>
Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
    Select Case m.Name
        Case "TransHeaderId"
            Return FieldNames.TransHeaderId
        Case "TransTypeId"
            Return FieldNames.TransTypeId
        Case "HandlingUnitId"
            Return FieldNames.HandlingUnitId
        Case "HandlingUnitPackagingMaterialId"
            Return FieldNames.HandlingUnitPackagingMaterialId
        Case "TransactionDate"
            Return FieldNames.TransactionDate
        Case "FacilityId"
            Return FieldNames.FacilityId
        Case "FirstPackAdded"
            Return FieldNames.FirstPackAdded
        Case "LastPackRemoved"
            Return FieldNames.LastPackRemoved
        Case "PalletTypeId"
            Return FieldNames.PalletTypeId
        Case "PalletTypePackagingMaterialId"
            Return FieldNames.PalletTypePackagingMaterialId
        Case "PackrunId"
            Return FieldNames.PackrunId
    End Select
    ' Reached only when no Case matched, so an unmapped member fails with NotSupportedException
    ' instead of producing an empty column name.
    Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
End Function

''' <summary>
''' Gives the class name rather than any row content.
''' </summary>
Public Overrides Function ToString() As String
    Return Me.GetType.Name
End Function

Public ReadOnly Property TableName() As String
    Get
        Return TABLE_NAME
    End Get
End Property

''' <summary>
''' The column list is fixed, and orderBy and ColumnSet stay empty, so CreateCommand receives no
''' ordering or column override; only filterArgs changes the query.
''' </summary>
Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim resultsDataTable As DataTable
    Dim whereString As String
    Dim orderBy As String = String.Empty
    Dim ColumnSet As String = String.Empty

    ' Column order here defines the DataTable's column positions and must match
    ' ListAsDataTableColumnIndex. For example, PalletTypeID is the ninth column, so it is read at
    ' index 8.
    Dim selectCmd As String = "SELECT  dbo.vw_TransPalletTippedUsage.TransHeaderId, dbo.vw_TransPalletTippedUsage.TransTypeId, dbo.vw_TransPalletTippedUsage.HandlingUnitId, dbo.vw_TransPalletTippedUsage.HandlingUnitPackagingMaterialId, dbo.vw_TransPalletTippedUsage.TransactionDate, dbo.vw_TransPalletTippedUsage.FacilityId, dbo.vw_TransPalletTippedUsage.FirstPackAdded, dbo.vw_TransPalletTippedUsage.LastPackRemoved, dbo.vw_TransPalletTippedUsage.PalletTypeID, dbo.vw_TransPalletTippedUsage.PalletTypePackagingMaterialId, dbo.vw_TransPalletTippedUsage.PackrunId FROM dbo.vw_TransPalletTippedUsage"
    ' The clause is built from the same filterArgs that is also handed to CreateCommand along with
    ' the clause.
    whereString = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Try
        ' The Using block disposes the command once the table is filled; the returned DataTable
        ' does not depend on it.
        Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectCmd, whereString, orderBy, ColumnSet)
            resultsDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)
        End Using

        Return resultsDataTable
    Catch ex As Exception
        ' Any failure is rethrown as a plain Exception carrying only the original message, so
        ' callers cannot catch the original exception type and do not receive it as an inner
        ' exception.
        Throw New Exception(ex.Message)
    End Try
End Function


''' <summary>
''' Stores the two values later used by ListAsDataTable; no query runs here.
''' </summary>
Public Sub New(ByVal sysArgs As ISystemArguments,
               ByVal transaction As System.Data.Common.DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
End Sub


''' <summary>
''' Each scalar setter records one condition through SetFilter with the table, the column, its
''' DbType, the value and an operator that defaults to "=". Each getter reads that condition back
''' through GetFilterValue. For example, setting FacilityId("&gt;") = 5 records a FacilityId
''' condition with operator "&gt;".
''' </summary>
Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    <System.ComponentModel.DisplayName("False")>
    <RadPropertyKey("vw_TransPalletTippedUsage", "TransHeaderId")>
    Public Property TransHeaderId(Optional ByVal arithOperator As String = "=") As System.Int32
        Get
            Return GetFilterValue(Of System.Int32)(TABLE_NAME, "TransHeaderId", 0)
        End Get
        Set(ByVal value As System.Int32)
            SetFilter(TABLE_NAME, "TransHeaderId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' The list form passes the whole list with one operator, plus the plural property name twice.
    ''' It has no getter, so a list filter cannot be read back through this class.
    ''' </summary>
    Public WriteOnly Property TransHeaderIds(Optional ByVal arithOperator As String = "=") As List(Of System.Int32)
        Set(ByVal value As List(Of System.Int32))
            SetFilter(TABLE_NAME, "TransHeaderId", DbType.Int32, value, arithOperator, "TransHeaderIds", "TransHeaderIds")
        End Set
    End Property
    Public Property TransTypeId(Optional ByVal arithOperator As String = "=") As System.Int32
        Get
            Return GetFilterValue(Of System.Int32)(TABLE_NAME, "TransTypeId", 0)
        End Get
        Set(ByVal value As System.Int32)
            SetFilter(TABLE_NAME, "TransTypeId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property TransTypeIds(Optional ByVal arithOperator As String = "=") As List(Of System.Int32)
        Set(ByVal value As List(Of System.Int32))
            SetFilter(TABLE_NAME, "TransTypeId", DbType.Int32, value, arithOperator, "TransTypeIds", "TransTypeIds")
        End Set
    End Property
    Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As System.Int32
        Get
            Return GetFilterValue(Of System.Int32)(TABLE_NAME, "HandlingUnitId", 0)
        End Get
        Set(ByVal value As System.Int32)
            SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of System.Int32)
        Set(ByVal value As List(Of System.Int32))
            SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
        End Set
    End Property
    Public Property HandlingUnitPackagingMaterialId(Optional ByVal arithOperator As String = "=") As System.Int32
        Get
            Return GetFilterValue(Of System.Int32)(TABLE_NAME, "HandlingUnitPackagingMaterialId", 0)
        End Get
        Set(ByVal value As System.Int32)
            SetFilter(TABLE_NAME, "HandlingUnitPackagingMaterialId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property HandlingUnitPackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of System.Int32)
        Set(ByVal value As List(Of System.Int32))
            SetFilter(TABLE_NAME, "HandlingUnitPackagingMaterialId", DbType.Int32, value, arithOperator, "HandlingUnitPackagingMaterialIds", "HandlingUnitPackagingMaterialIds")
        End Set
    End Property
    ''' <summary>
    ''' Uses DbType.DateTime and passes DateTime.MinValue to GetFilterValue where the Int32
    ''' properties pass 0.
    ''' </summary>
    Public Property TransactionDate(Optional ByVal arithOperator As String = "=") As System.DateTime
        Get
            Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "TransactionDate", System.DateTime.MinValue)
        End Get
        Set(ByVal value As System.DateTime)
            SetFilter(TABLE_NAME, "TransactionDate", DbType.DateTime, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' The only range helper. It records a from/to pair on TransactionDate through SetDateRange and
    ''' takes no operator argument.
    ''' </summary>
    Public Sub TransactionDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
        SetDateRange(TABLE_NAME, "TransactionDate", fromDate, toDate)
    End Sub
    Public Property FacilityId(Optional ByVal arithOperator As String = "=") As System.Int32
        Get
            Return GetFilterValue(Of System.Int32)(TABLE_NAME, "FacilityId", 0)
        End Get
        Set(ByVal value As System.Int32)
            SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of System.Int32)
        Set(ByVal value As List(Of System.Int32))
            SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
        End Set
    End Property
    ''' <summary>
    ''' FirstPackAdded and LastPackRemoved have scalar properties only and no list setter.
    ''' </summary>
    Public Property FirstPackAdded(Optional ByVal arithOperator As String = "=") As System.Int32
        Get
            Return GetFilterValue(Of System.Int32)(TABLE_NAME, "FirstPackAdded", 0)
        End Get
        Set(ByVal value As System.Int32)
            SetFilter(TABLE_NAME, "FirstPackAdded", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public Property LastPackRemoved(Optional ByVal arithOperator As String = "=") As System.Int32
        Get
            Return GetFilterValue(Of System.Int32)(TABLE_NAME, "LastPackRemoved", 0)
        End Get
        Set(ByVal value As System.Int32)
            SetFilter(TABLE_NAME, "LastPackRemoved", DbType.Int32, value, arithOperator)
        End Set
    End Property
    ''' <summary>
    ''' The property is named PalletTypeId, but the column string is "PalletTypeID", matching the
    ''' SELECT list and FieldNames.PalletTypeId. Keep that spelling if column names are compared
    ''' exactly.
    ''' </summary>
    Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As System.Int32
        Get
            Return GetFilterValue(Of System.Int32)(TABLE_NAME, "PalletTypeID", 0)
        End Get
        Set(ByVal value As System.Int32)
            SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of System.Int32)
        Set(ByVal value As List(Of System.Int32))
            SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
        End Set
    End Property
    Public Property PalletTypePackagingMaterialId(Optional ByVal arithOperator As String = "=") As System.Int32
        Get
            Return GetFilterValue(Of System.Int32)(TABLE_NAME, "PalletTypePackagingMaterialId", 0)
        End Get
        Set(ByVal value As System.Int32)
            SetFilter(TABLE_NAME, "PalletTypePackagingMaterialId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property PalletTypePackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of System.Int32)
        Set(ByVal value As List(Of System.Int32))
            SetFilter(TABLE_NAME, "PalletTypePackagingMaterialId", DbType.Int32, value, arithOperator, "PalletTypePackagingMaterialIds", "PalletTypePackagingMaterialIds")
        End Set
    End Property
    Public Property PackrunId(Optional ByVal arithOperator As String = "=") As System.Int32
        Get
            Return GetFilterValue(Of System.Int32)(TABLE_NAME, "PackrunId", 0)
        End Get
        Set(ByVal value As System.Int32)
            SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
        End Set
    End Property
    Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of System.Int32)
        Set(ByVal value As List(Of System.Int32))
            SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
        End Set
    End Property

End Class

''' <summary>
''' Column names exactly as the view spells them. GetPropertysFieldName returns these constants and
''' ToArray lists them.
''' </summary>
Public Class FieldNames
    Public Const TransHeaderId As String = "TransHeaderId"
    Public Const TransTypeId As String = "TransTypeId"
    Public Const HandlingUnitId As String = "HandlingUnitId"
    Public Const HandlingUnitPackagingMaterialId As String = "HandlingUnitPackagingMaterialId"
    Public Const TransactionDate As String = "TransactionDate"
    Public Const FacilityId As String = "FacilityId"
    Public Const FirstPackAdded As String = "FirstPackAdded"
    Public Const LastPackRemoved As String = "LastPackRemoved"
    ''' <summary>
    ''' Unlike the other constants, the value differs from the constant's name, with an upper-case
    ''' D.
    ''' </summary>
    Public Const PalletTypeId As String = "PalletTypeID"
    Public Const PalletTypePackagingMaterialId As String = "PalletTypePackagingMaterialId"
    Public Const PackrunId As String = "PackrunId"

    ''' <summary>
    ''' Same columns in the same order as ListAsDataTable's query, but unqualified by the view name;
    ''' nothing in this class uses it.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  TransHeaderId, TransTypeId, HandlingUnitId, HandlingUnitPackagingMaterialId, TransactionDate, FacilityId, FirstPackAdded, LastPackRemoved, PalletTypeID, PalletTypePackagingMaterialId, PackrunId FROM dbo.vw_TransPalletTippedUsage"

    ''' <summary>
    ''' Returns all eleven names in SELECT order, so element i is the name of the column at
    ''' ListAsDataTableColumnIndex value i, e.g. element 4 is "TransactionDate".
    ''' </summary>
    Public Shared Function ToArray() As String()
        Return New String() {TransHeaderId, TransTypeId, HandlingUnitId, HandlingUnitPackagingMaterialId, TransactionDate, FacilityId, FirstPackAdded, LastPackRemoved, PalletTypeId, PalletTypePackagingMaterialId, PackrunId}
    End Function


End Class

''' <summary>
''' Ordinal positions of columns in the table from ListAsDataTable. For example,
''' row(ListAsDataTableColumnIndex.TransactionDate) reads column 4. These values are valid only
''' while the SELECT list keeps this order.
''' </summary>
Public Enum ListAsDataTableColumnIndex
    TransHeaderId = 0
    TransTypeId = 1
    HandlingUnitId = 2
    HandlingUnitPackagingMaterialId = 3
    TransactionDate = 4
    FacilityId = 5
    FirstPackAdded = 6
    LastPackRemoved = 7
    PalletTypeId = 8
    PalletTypePackagingMaterialId = 9
    PackrunId = 10
End Enum

End Class
