' Reads the production schedule report view as a DataTable. ListAsDataTable builds a fixed SELECT
' of seventeen view columns and asks the Core data helpers to turn the caller's filter arguments
' into a WHERE clause. It then runs the query with the system arguments and transaction captured
' by the constructor, and sorts rows by pack run code read as a number. The nested FilterArguments
' class stores each filter under this view's name and a FieldNames constant. FieldNames and
' ListAsDataTableColumnIndex both follow the column order of the SELECT, so all of them must
' change together when a column is added, removed or reordered.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces

<DataContract> _
Public Class vw_ProductionScheduleReport

#Region " Private Methods "

    ''' <summary>
    ''' Set only by the constructor and passed to both the command builder and the executor on every
    ''' ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed to command creation and execution, so each query runs against whatever transaction
    ''' the caller supplied at construction.
    ''' </summary>
    Private mdbTransaction As DbTransaction


#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Translates a member's name into its column constant by matching the name exactly. Because
    ''' each constant holds the same text as its case label, the result equals the input for
    ''' supported members: "Quantity" gives "Quantity". Routing through FieldNames keeps one place
    ''' to change if a column is renamed. Per the exception text, the mapping serves filter
    ''' expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "GraderId"
                Return FieldNames.GraderId
            Case "GraderDescription"
                Return FieldNames.GraderDescription
            Case "PackingDate"
                Return FieldNames.PackingDate
            Case "PackrunCode"
                Return FieldNames.PackrunCode
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "LabelTypeDescription"
                Return FieldNames.LabelTypeDescription
            Case "BestBeforeDate"
                Return FieldNames.BestBeforeDate
            Case "DisplayUntilDate"
                Return FieldNames.DisplayUntilDate
            Case "Quantity"
                Return FieldNames.Quantity
            Case "ProduceId"
                Return FieldNames.ProduceId
            ' Any other member, such as TableName or a misspelt name, is rejected here rather than
            ' passed through as an unknown column.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returns only the class name, "vw_ProductionScheduleReport", not any row or filter data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Serves as both the view name in the FROM clause text and the key under which every
    ''' FilterArguments entry is stored. Changing it affects both uses.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ProductionScheduleReport"

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the select text, asks Core for a WHERE clause from filterArgs, then creates and
    ''' executes one command and returns the filled table. Grouping is never applied, and the sort
    ''' order is fixed.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Casting to INT sorts pack runs numerically, so "10" comes after "9" instead of between
        ' "1" and "2". Any returned PackrunCode that cannot convert to an integer raises a
        ' conversion error when the query runs.
        Dim orderBy As String = "ORDER BY CAST(dbo.vw_ProductionScheduleReport.PackrunCode AS INT)"
        ' An empty group-by string is passed so the command builder adds no GROUP BY.
        Dim groupBy As String = String.Empty
        Dim sql As String
        Dim dt As DataTable

        ' Column order here defines the DataTable column positions that ListAsDataTableColumnIndex
        ' relies on. For example, PackingDate is the fifth column, at index 4.
        sql = "SELECT " & _
                 " dbo.vw_ProductionScheduleReport.FacilityId" & _
                 ", dbo.vw_ProductionScheduleReport.FacilityCode" & _
                 ", dbo.vw_ProductionScheduleReport.GraderId" & _
                 ", dbo.vw_ProductionScheduleReport.GraderDescription" & _
                 ", dbo.vw_ProductionScheduleReport.PackingDate" & _
                 ", dbo.vw_ProductionScheduleReport.PackrunCode" & _
                 ", dbo.vw_ProductionScheduleReport.SupplierCode" & _
                 ", dbo.vw_ProductionScheduleReport.SupplierDescription" & _
                 ", dbo.vw_ProductionScheduleReport.VarietyId" & _
                 ", dbo.vw_ProductionScheduleReport.VarietyCode" & _
                 ", dbo.vw_ProductionScheduleReport.ProductCode" & _
                 ", dbo.vw_ProductionScheduleReport.ProductDescription" & _
                 ", dbo.vw_ProductionScheduleReport.LabelTypeDescription" & _
                 ", dbo.vw_ProductionScheduleReport.BestBeforeDate" & _
                 ", dbo.vw_ProductionScheduleReport.DisplayUntilDate" & _
                 ", dbo.vw_ProductionScheduleReport.Quantity" & _
                 ", dbo.vw_ProductionScheduleReport.ProduceId" & _
             " FROM dbo.vw_ProductionScheduleReport"

        Dim whereClause As String

        ' The clause is built from filterArgs first. The same filterArgs object is then passed to
        ' CreateCommand together with this clause text.
        whereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command once execution returns. The DataTable is
            ' already filled by then, so the returned table stays usable.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, orderBy, groupBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch e As System.Exception
            Throw New System.Exception(e.Message)
        End Try


    End Function

    ''' <summary>
    ''' Each property takes an optional comparison operator, "=" by default, that is stored with the
    ''' value. Getters return the stored filter value, or a default when none is set: 0 for
    ''' integers, "" for strings, and DateTime.MinValue for dates.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.FacilityId)>
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' An unset facility filter reads back as 0, which cannot be told apart from a
                ' filter set to 0.
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form of the FacilityId filter. It targets the same column but also
        ''' passes "FacilityIds" twice as extra names, which keeps it separate from the single-value
        ''' filter. It has no getter, so the list cannot be read back.
        ''' </summary>
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, FieldNames.FacilityId & "s", FieldNames.FacilityId & "s")
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property GraderId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.GraderId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.GraderId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property GraderIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' Same list pattern as FacilityIds, stored with the extra name "GraderIds".
                SetFilter(TABLE_NAME, FieldNames.GraderId, DbType.Int32, value, arithOperator, FieldNames.GraderId & "s", FieldNames.GraderId & "s")
            End Set
        End Property

        Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderDescription, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property PackingDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' For DateTime, Nothing is DateTime.MinValue, so an unset packing date filter
                ' reads back as that value.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PackingDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.PackingDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to filter on PackingDate through the base class. Whether the bounds are
        ''' inclusive is decided by SetDateRange.
        ''' </summary>
        Public Sub PackingDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.PackingDate, fromDate, toDate)
        End Sub

        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' List filter on VarietyId, stored with the extra name "VarietyIds".
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, FieldNames.VarietyId & "s", FieldNames.VarietyId & "s")
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property LabelTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelTypeDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelTypeDescription, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.BestBeforeDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.BestBeforeDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date range on BestBeforeDate, using the same base helper as PackingDateRangeSet.
        ''' </summary>
        Public Sub BestBeforeDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.BestBeforeDate, fromDate, toDate)
        End Sub

        Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DisplayUntilDate, Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DisplayUntilDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date range on DisplayUntilDate, using the same base helper.
        ''' </summary>
        Public Sub DisplayUntilDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DisplayUntilDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Quantity supports operators like the other properties, so a caller can pass "&gt;" to
        ''' select rows above a threshold.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal Value As Int32)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                ' List filter on ProduceId, stored with the extra name "ProduceIds".
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, FieldNames.ProduceId & "s", FieldNames.ProduceId & "s")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column name constants whose text must match the view's column names exactly. They are used
    ''' by the filter properties, GetPropertysFieldName and ToArray.
    ''' </summary>
    Public Class FieldNames
        Public Const FacilityId As String = "FacilityId"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const GraderId As String = "GraderId"
        Public Const GraderDescription As String = "GraderDescription"
        Public Const PackingDate As String = "PackingDate"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const VarietyId As String = "VarietyId"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const LabelTypeDescription As String = "LabelTypeDescription"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const DisplayUntilDate As String = "DisplayUntilDate"
        Public Const Quantity As String = "Quantity"
        Public Const ProduceId As String = "ProduceId"

        ''' <summary>
        ''' Lists the same seventeen columns in the same order as ListAsDataTable, but with
        ''' unqualified column names and no WHERE or ORDER BY.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
                 "SELECT " & _
                 " FacilityId" & _
                 ", FacilityCode" & _
                 ", GraderId" & _
                 ", GraderDescription" & _
                 ", PackingDate" & _
                 ", PackrunCode" & _
                 ", SupplierCode" & _
                 ", SupplierDescription" & _
                 ", VarietyId" & _
                 ", VarietyCode" & _
                 ", ProductCode" & _
                 ", ProductDescription" & _
                 ", LabelTypeDescription" & _
                 ", BestBeforeDate" & _
                 ", DisplayUntilDate" & _
                 ", Quantity" & _
                 ", ProduceId" & _
                 " FROM dbo.vw_ProductionScheduleReport"

        ''' <summary>
        ''' Builds a new array on each call, in ListAsDataTableColumnIndex order, so
        ''' ToArray()(ListAsDataTableColumnIndex.Quantity) is "Quantity" at index 15.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FacilityId, FacilityCode, GraderId, GraderDescription, PackingDate, PackrunCode, SupplierCode, SupplierDescription, VarietyId, VarietyCode, ProductCode, ProductDescription, LabelTypeDescription, BestBeforeDate, DisplayUntilDate, Quantity, ProduceId}
        End Function

    End Class
#End Region

#Region " Data Column "

    ''' <summary>
    ''' Values run from 0 to 16 in SELECT order, so an index such as
    ''' ListAsDataTableColumnIndex.ProduceId (16) reads the last column of a ListAsDataTable row.
    ''' Inserting a member anywhere but the end shifts every later index.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        FacilityId
        FacilityCode
        GraderId
        GraderDescription
        PackingDate
        PackrunCode
        SupplierCode
        SupplierDescription
        VarietyId
        VarietyCode
        ProductCode
        ProductDescription
        LabelTypeDescription
        BestBeforeDate
        DisplayUntilDate
        Quantity
        ProduceId
    End Enum

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Stores both arguments unchanged. Every later query uses them, so the instance is tied to one
    ''' set of system arguments and one transaction for its lifetime.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

#End Region

End Class
