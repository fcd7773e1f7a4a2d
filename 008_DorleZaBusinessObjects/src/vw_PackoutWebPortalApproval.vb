' Reads rows of the dbo.vw_PackoutWebPortalApproval view into a DataTable, filtered through the
' nested FilterArguments class. Callers build the object with system arguments and a transaction.
' They then set FilterArguments properties (single values with an optional comparison operator, ID
' lists, or date ranges) and pass the filter to ListAsDataTable. ListAsDataTable builds a WHERE
' section from it and returns rows with the highest PackrunId first. FieldNames holds the column
' names that the filter properties and GetPropertysFieldName resolve to, and
' ListAsDataTableColumnIndex gives each column's position in the SELECT.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports Torvovia.Core
Imports DorleZa.Models
<Runtime.Serialization.DataContractAttribute()> _
Public Class vw_PackoutWebPortalApproval

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to CreateCommand and ExecuteDataTable;
    ''' nothing else in the class reads it.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Transaction the query runs under; like mSysArgs it is stored by the constructor and passed
    ''' through to both data calls in ListAsDataTable.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Used as the table key in every filter call and returned by TableName; it matches the view
    ''' named in both SELECT strings.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackoutWebPortalApproval"

    ''' <summary>
    ''' Each property reads or writes one column's filter entry, keyed by TABLE_NAME and a
    ''' FieldNames constant. arithOperator defaults to "=", so setting PackrunId = 5 sends "=",
    ''' while PackrunId("&gt;") = 5 sends "&gt;" for the same column.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <DisplayName("False"), Torvovia.Interfaces.RadPropertyKey("vw_PackoutWebPortalApproval", "PackrunId")>
        Public Overloads Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' 0 is passed to GetFilterValue as the default value; the other Int32 filters
                ' below do the same.
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form that targets the same PackrunId column as the scalar property and
        ''' also passes "PackrunIds" as the two extra name arguments; FacilityIds, SupplierIds and
        ''' PackrunTypeIds follow the same pattern.
        ''' </summary>
        Public Overloads WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Overloads Property ApprovedForWebPortal(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' False is passed as the default value for this Boolean filter.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.ApprovedForWebPortal, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.ApprovedForWebPortal, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The string filters pass "" as their default value.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackrunDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is passed as the default value for both date filters.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.StartDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on StartDateTime through SetDateRange instead of a single
        ''' comparison, so one call gives a bounded range; EndDateTimeRangeSet does the same for
        ''' EndDateTime.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.StartDateTime, fromDate, toDate)
        End Sub

        Public Overloads Property EndDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.EndDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.EndDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub EndDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.EndDateTime, fromDate, toDate)
        End Sub

        Public Overloads Property FacilityId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Overloads Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Overloads Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackrunTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.PackrunTypeId, 0)
            End Get
            Set(ByVal value As Int32)
                ' The column name sent here is "PackrunTypeID" from FieldNames, whose casing
                ' differs from this property's name.
                SetFilter(TABLE_NAME, FieldNames.PackrunTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads WriteOnly Property PackrunTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.PackrunTypeId, DbType.Int32, value, arithOperator, "PackrunTypeIds", "PackrunTypeIds")
            End Set
        End Property

        Public Overloads Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunTypeDescription, DbType.String, value, arithOperator)
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Column names of the view; the filter properties, GetPropertysFieldName and ToArray all read
    ''' these constants, so a renamed column needs only the constant's value changed.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId As String = "PackrunId"
        Public Const ApprovedForWebPortal As String = "ApprovedForWebPortal"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const PackrunDescription As String = "PackrunDescription"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const FacilityId As String = "FacilityId"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierDescription As String = "SupplierDescription"
        ''' <summary>
        ''' The value keeps the view's "PackrunTypeID" casing while the constant name ends in "Id";
        ''' both SELECT strings use the same "PackrunTypeID" casing.
        ''' </summary>
        Public Const PackrunTypeId As String = "PackrunTypeID"
        Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
        ''' <summary>
        ''' Unqualified column list in the same order as ToArray and ListAsDataTableColumnIndex,
        ''' with no WHERE or ORDER BY.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, ApprovedForWebPortal, PackrunCode, PackrunDescription, StartDateTime, EndDateTime, FacilityId, FacilityDescription, SupplierId, SupplierDescription, PackrunTypeID, PackrunTypeDescription FROM dbo.vw_PackoutWebPortalApproval"
        Public Shared Function ToArray() As String()
            Return New String() {PackrunId, ApprovedForWebPortal, PackrunCode, PackrunDescription, StartDateTime, EndDateTime, FacilityId, FacilityDescription, SupplierId, SupplierDescription, PackrunTypeId, PackrunTypeDescription}
        End Function
    End Class


#Region " Public Functions "

    ''' <summary>
    ''' Maps a member's name to its column name; for example, a member named "PackrunTypeId" yields
    ''' "PackrunTypeID". Any other name throws NotSupportedException, including the list properties
    ''' such as "PackrunIds".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "ApprovedForWebPortal"
                Return FieldNames.ApprovedForWebPortal
            Case "PackrunCode"
                Return FieldNames.PackrunCode
            Case "PackrunDescription"
                Return FieldNames.PackrunDescription
            Case "StartDateTime"
                Return FieldNames.StartDateTime
            Case "EndDateTime"
                Return FieldNames.EndDateTime
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "PackrunTypeId"
                Return FieldNames.PackrunTypeId
            Case "PackrunTypeDescription"
                Return FieldNames.PackrunTypeDescription
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Returns the runtime type name, not any row content.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function
#End Region ' Public Functions

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Positions match the SELECT order in ListAsDataTable. For example,
    ''' row(ListAsDataTableColumnIndex.FacilityId) reads index 6, the seventh selected column,
    ''' FacilityId. Reordering the SELECT means renumbering here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunId = 0
        ApprovedForWebPortal = 1
        PackrunCode = 2
        PackrunDescription = 3
        StartDateTime = 4
        EndDateTime = 5
        FacilityId = 6
        FacilityDescription = 7
        SupplierId = 8
        SupplierDescription = 9
        PackrunTypeId = 10
        PackrunTypeDescription = 11
    End Enum
    ''' <summary>
    ''' Builds the WHERE section from filterArgs, then hands the SELECT, WHERE, ORDER BY and an
    ''' empty GROUP BY, plus the same filterArgs, to CreateCommand. It runs the command with
    ''' ExecuteDataTable and returns the table.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim WhereSection As String
        Dim OrderBySection As String = String.Empty
        Dim GroupBySection As String = String.Empty
        Dim SelectSql As String = "SELECT  dbo.vw_PackoutWebPortalApproval.PackrunId, dbo.vw_PackoutWebPortalApproval.ApprovedForWebPortal, dbo.vw_PackoutWebPortalApproval.PackrunCode, dbo.vw_PackoutWebPortalApproval.PackrunDescription, dbo.vw_PackoutWebPortalApproval.StartDateTime, dbo.vw_PackoutWebPortalApproval.EndDateTime, dbo.vw_PackoutWebPortalApproval.FacilityId, dbo.vw_PackoutWebPortalApproval.FacilityDescription, dbo.vw_PackoutWebPortalApproval.SupplierId, dbo.vw_PackoutWebPortalApproval.SupplierDescription, dbo.vw_PackoutWebPortalApproval.PackrunTypeID, dbo.vw_PackoutWebPortalApproval.PackrunTypeDescription FROM dbo.vw_PackoutWebPortalApproval"
        ' filterArgs is passed both here and to CreateCommand below.
        WhereSection = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Puts the highest PackrunId first; without this the row order would be left to the
        ' database.
        OrderBySection = " ORDER BY dbo.vw_PackoutWebPortalApproval.PackrunId DESC"

        Try
            ' The Using block disposes the command when the method returns.
            Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SelectSql, WhereSection, OrderBySection, GroupBySection)
                Dim myDataTable As System.Data.DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, myDbCommand)

                Return myDataTable
            End Using
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception holding only the original message; the
            ' original exception type, inner exception and stack trace are not carried along.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores both arguments for later ListAsDataTable calls without checking them.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
