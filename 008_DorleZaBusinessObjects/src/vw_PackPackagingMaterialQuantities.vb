' Produces summed packaging-material quantities from the database view
' vw_PackPackagingMaterialQuantities as a DataTable. The constructor stores system arguments and a
' transaction. ListAsDataTable then totals Quantity per packrun, material and facility, narrowed
' by a FilterArguments instance and executed through Torvovia.Core.Data under that transaction.
' FilterArguments records conditions against the view's raw columns, including PackId and
' Quantity, which are not part of the grouped output. FieldNames and ListAsDataTableColumnIndex
' describe the view's five raw columns.
#Region "Imports"

Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.Reflection
Imports Torvovia.Core
Imports System.ComponentModel

#End Region

''' <summary>
''' Instances hold only the query context, so one instance can serve repeated ListAsDataTable calls
''' in the same transaction.
''' </summary>
<DataContract>
Public Class vw_PackPackagingMaterialQuantities

#Region "Class Level Declarations"

    ''' <summary>
    ''' Set only in the constructor and passed unchanged to both data calls in ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The caller's transaction; the query joins it, and committing or disposing it remains with
    ''' the caller.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Shared by TableName and by every FilterArguments property as the table key for its
    ''' condition.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackPackagingMaterialQuantities"

#End Region

#Region "Field Name Lookup"

    ''' <summary>
    ''' Maps a member name from a filter expression to the view column; for example, PackrunId
    ''' yields "PackrunID". List properties such as PackIds are not listed, so they throw
    ''' NotSupportedException here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "PackagingMaterialId"
                Return FieldNames.PackagingMaterialId
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "Quantity"
                Return FieldNames.Quantity
            Case "PackId"
                Return FieldNames.PackId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Reports the runtime type name, not TABLE_NAME, so a derived class would show its own name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

#End Region

#Region "Properties"

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "Methods"

#Region "List As DataTable"

    ''' <summary>
    ''' Returns four columns: PackrunID, HandlingUnitPackagingMaterialId, HandlingUnitFacilityId and
    ''' HandlingUnitQuantity. Two view rows (7, 3, 1, 10) and (7, 3, 1, 5) that differ only by
    ''' PackID come back as a single row with HandlingUnitQuantity 15.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim dtResults As DataTable
        Dim orderByArgs As String = String.Empty
        Dim groupByArgs As String = String.Empty

        ' The aliases rename the grouped columns, so callers must read the result by these
        ' HandlingUnit names or by position, not by FieldNames.
        Dim preFilterSql As String = "SELECT  dbo.vw_PackPackagingMaterialQuantities.PackrunID, dbo.vw_PackPackagingMaterialQuantities.PackagingMaterialId AS HandlingUnitPackagingMaterialId, dbo.vw_PackPackagingMaterialQuantities.FacilityId AS HandlingUnitFacilityId, SUM(dbo.vw_PackPackagingMaterialQuantities.Quantity) AS HandlingUnitQuantity FROM dbo.vw_PackPackagingMaterialQuantities"
        ' Built before the Try, so a failure here reaches the caller as its original exception.
        Dim filterSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Grouping on the three columns outside SUM is what makes the aggregate valid. Because SQL
        ' applies WHERE before GROUP BY, filters on Quantity or PackId choose which rows are
        ' summed, not which totals are kept.
        groupByArgs = " GROUP BY PackrunId,PackagingMaterialId,FacilityId"

        Try

            ' The GROUP BY text travels separately from the WHERE text, leaving it to
            ' CreateCommand to place the WHERE text before it. The command is disposed after the
            ' fill.
            Using SQL_Select_Command As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs,
                                                                                     mdbTransaction,
                                                                                     filterArgs,
                                                                                     preFilterSql,
                                                                                     filterSql,
                                                                                     orderByArgs,
                                                                                     groupByArgs)

                ' Create the dataadapter and fill the records into the table.
                dtResults = Torvovia.Core.Data.ExecuteDataTable(mSysArgs,
                                                                mdbTransaction,
                                                                SQL_Select_Command)

            End Using

            Return dtResults

        Catch ex As Exception
            ' Any failure inside the Try reaches the caller as a base Exception with only the
            ' original message, so specific exception types cannot be caught.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Stores both arguments without checks; all later queries on this instance share the
    ''' transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' Each property takes an optional arithOperator that defaults to "=". For example,
    ''' f.Quantity("&gt;") = 0 keeps only rows with positive Quantity before they are summed.
    ''' </summary>
    <DefaultMember("PackrunId")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackrunId)>
        Public Property PackrunId(Optional arithOperator As String = "=") As Integer
            Get
                ' Passes 0 as the default to GetFilterValue when reading back the PackrunID
                ' condition.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sends a whole list for the PackrunID column together with the "PackrunIds" names; being
        ''' write-only, the list cannot be read back.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property PackagingMaterialId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackagingMaterialIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator, "PackagingMaterialIds", "PackagingMaterialIds")
            End Set
        End Property

        Public Property FacilityId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Filters individual view rows, not the summed HandlingUnitQuantity, because the condition
        ''' lands in the WHERE clause.
        ''' </summary>
        Public Property Quantity(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackID is not in the grouped output, yet filtering on it restricts which rows contribute
        ''' to each total.
        ''' </summary>
        Public Property PackId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Sub New()
        End Sub

    End Class

#End Region

#Region "FieldNames"

    ''' <summary>
    ''' Names of the view's raw columns; the spellings "PackrunID" and "PackID" match the SELECT and
    ''' OpenRecordSelect text.
    ''' </summary>
    Public Class FieldNames

        Public Const PackrunId As String = "PackrunID"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const FacilityId As String = "FacilityId"
        Public Const Quantity As String = "Quantity"
        Public Const PackId As String = "PackID"
        ''' <summary>
        ''' Lists the ungrouped raw columns, including PackID and the per-row Quantity, unlike
        ''' ListAsDataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunID, PackagingMaterialId, FacilityId, Quantity, PackID FROM dbo.vw_PackPackagingMaterialQuantities"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns the five names in the same order as ListAsDataTableColumnIndex and
        ''' OpenRecordSelect.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, PackagingMaterialId, FacilityId, Quantity, PackId}
        End Function

    End Class

#End Region

#Region "Column Indexes"

    ''' <summary>
    ''' Positions follow OpenRecordSelect's column list; ListAsDataTable's grouped result has only
    ''' four columns, under the HandlingUnit aliases.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunId = 0
        PackagingMaterialId = 1
        FacilityId = 2
        Quantity = 3
        PackId = 4
    End Enum

#End Region

End Class
