' Wraps a read-only query over the database view vw_PackagingMaterialThresholdReport and returns
' its six columns as a DataTable. A caller builds an instance with system arguments and a
' transaction, fills a nested FilterArguments object through its typed properties, and passes it
' to ListAsDataTable. ListAsDataTable turns those filters into a WHERE clause and runs the SELECT
' using the stored arguments and transaction. FieldNames, the column index enum,
' GetPropertysFieldName and the SELECT text all repeat the same six column names in the same
' order, so adding or renaming a column means updating each of them together.
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common

<System.Runtime.Serialization.DataContract>
Public Class vw_PackagingMaterialThresholdReport

    ''' <summary>
    ''' Both fields are set once by the constructor and passed unchanged to command creation and
    ''' execution on every ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    Public Const TABLE_NAME As String = "vw_PackagingMaterialThresholdReport"

    ''' <summary>
    ''' Accepts only the six view columns, each mapped to its FieldNames constant. For example, a
    ''' member named "AvailableStock" yields "AvailableStock", while "TableName" falls to Case Else
    ''' and throws NotSupportedException naming that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackagingMaterialCode"
                Return FieldNames.PackagingMaterialCode
            Case "PackagingMaterialDescription"
                Return FieldNames.PackagingMaterialDescription
            Case "PackagingMaterialInventoryId"
                Return FieldNames.PackagingMaterialInventoryId
            Case "ThresholdQty"
                Return FieldNames.ThresholdQty
            Case "AvailableStock"
                Return FieldNames.AvailableStock
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the runtime type name, e.g. "vw_PackagingMaterialThresholdReport", or the derived
    ''' type's name if the class is subclassed.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim upToSelect As String
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        ' The column order here fixes the DataTable column positions that
        ' ListAsDataTableColumnIndex relies on, so reordering this list shifts every index.
        upToSelect = "SELECT  dbo.vw_PackagingMaterialThresholdReport.PackagingMaterialCode, dbo.vw_PackagingMaterialThresholdReport.PackagingMaterialDescription, dbo.vw_PackagingMaterialThresholdReport.PackagingMaterialInventoryId, dbo.vw_PackagingMaterialThresholdReport.ThresholdQty, dbo.vw_PackagingMaterialThresholdReport.AvailableStock, dbo.vw_PackagingMaterialThresholdReport.FacilityDescription FROM dbo.vw_PackagingMaterialThresholdReport"
        ' The WHERE text is built from the filter arguments first, and the same filterArgs is also
        ' handed to CreateCommand alongside it.
        Dim where As String = CreateWhereFromArrayList(filterArgs)
        Try
            Dim ret As DataTable
            ' No ordering or grouping is requested because empty strings are passed for both. The
            ' Using block disposes the command once the table has been filled, even if execution
            ' throws.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, upToSelect, where, orderBy, groupBy)
                ret = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return ret
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Each setter records one filter on a view column, under TABLE_NAME, with a comparison
    ''' operator that defaults to "=". Each getter reads the stored value back, falling back to ""
    ''' for text columns or 0 for numeric ones.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_PackagingMaterialThresholdReport", "PackagingMaterialCode")>
        Public Overloads Property PackagingMaterialCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackagingMaterialCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackagingMaterialCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackagingMaterialDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackagingMaterialDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackagingMaterialDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackagingMaterialInventoryId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialInventoryId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialInventoryId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This write-only list form takes several ids and targets the same
        ''' PackagingMaterialInventoryId column as the single-value property.
        ''' </summary>
        Public Overloads WriteOnly Property PackagingMaterialInventoryIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "PackagingMaterialInventoryId", DbType.Int32, value, arithOperator, "PackagingMaterialInventoryIds", "PackagingMaterialInventoryIds")
            End Set
        End Property

        Public Overloads Property ThresholdQty(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ThresholdQty", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "ThresholdQty", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property AvailableStock(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "AvailableStock", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "AvailableStock", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    Public Class FieldNames
        Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
        Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
        Public Const PackagingMaterialInventoryId As String = "PackagingMaterialInventoryId"
        Public Const ThresholdQty As String = "ThresholdQty"
        Public Const AvailableStock As String = "AvailableStock"
        Public Const FacilityDescription As String = "FacilityDescription"
        ''' <summary>
        ''' Selects the same six columns as ListAsDataTable, but without the schema-qualified column
        ''' prefixes.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialCode, PackagingMaterialDescription, PackagingMaterialInventoryId, ThresholdQty, AvailableStock, FacilityDescription FROM dbo.vw_PackagingMaterialThresholdReport"
        ''' <summary>
        ''' Returns the names in the same order as the SELECT list and the index enum, so position i
        ''' here matches column i of the returned table.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackagingMaterialCode, PackagingMaterialDescription, PackagingMaterialInventoryId, ThresholdQty, AvailableStock, FacilityDescription}
        End Function
    End Class

    ''' <summary>
    ''' Gives the column positions in the table returned by ListAsDataTable. For example,
    ''' row(ListAsDataTableColumnIndex.ThresholdQty) reads column 3, the fourth name in the SELECT
    ''' list.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackagingMaterialCode = 0
        PackagingMaterialDescription = 1
        PackagingMaterialInventoryId = 2
        ThresholdQty = 3
        AvailableStock = 4
        FacilityDescription = 5
    End Enum

End Class
