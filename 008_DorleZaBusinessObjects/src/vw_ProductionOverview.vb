' Reads rows from the database view vw_ProductionOverview into a DataTable, narrowed by criteria
' the caller sets. An instance keeps the system arguments and transaction given to its constructor
' and hands both to CreateCommand and ExecuteDataTable when ListAsDataTable runs. Callers fill a
' nested FilterArguments by setting its properties, and ListAsDataTable turns those into a WHERE
' clause through CreateWhereFromArrayList before running a fixed column SELECT. The FieldNames
' constants are the column names shared by the filters, GetPropertysFieldName and the column
' lists, and ListAsDataTableColumnIndex gives each column's position in the returned table.
#Region "Imports"

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Models
Imports DorleZa.DapperObjects
Imports System.Runtime.Serialization
Imports System.Data.Common

#End Region

<DataContract()>
Public Class vw_ProductionOverview

#Region " Private variables "

    ''' <summary>
    ''' Set only in the constructor and passed unchanged to CreateCommand and ExecuteDataTable on
    ''' every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed alongside the system arguments so the query runs inside the caller's transaction;
    ''' this class never commits, rolls back or disposes it.
    ''' </summary>
    Private mdbTransaction As DbTransaction

#End Region

#Region " Constants "

    ''' <summary>
    ''' Used as the table key in every SetFilter and GetFilterValue call and in RadPropertyKey, and
    ''' equals the view name in the SELECT text, so all of these must change together.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_ProductionOverview"

#End Region

#Region " Properties "

#End Region

#Region "Helper Methods"

    ''' <summary>
    ''' Maps a member, such as a property used in a filter expression, to its column name by
    ''' comparing m.Name against the fourteen column names; each match returns the FieldNames
    ''' constant with the same text. Any other name throws, so a member named GraderIds, though a
    ''' FilterArguments property, is rejected here.
    ''' </summary>
    Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "PackrunCode"
                Return FieldNames.PackrunCode
            Case "GraderId"
                Return FieldNames.GraderId
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "PrintingStationName"
                Return FieldNames.PrintingStationName
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "BrandDescription"
                Return FieldNames.BrandDescription
            Case "BackColour"
                Return FieldNames.BackColour
            Case "TippedQuantity"
                Return FieldNames.TippedQuantity
            Case "AllocatedQuantity"
                Return FieldNames.AllocatedQuantity
            Case "PrintingStationAreaName"
                Return FieldNames.PrintingStationAreaName
            Case Else
                ' The message names the rejected member so the caller can see which property the
                ' filter expression used.
                Throw New NotSupportedException("Using the property '" + m.Name + "' in " &
                                                "filter expressions is not supported.")
        End Select

    End Function

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Neither argument is checked here; both are only used later, when ListAsDataTable builds and
    ''' runs its command.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns the runtime type name, so a derived class reports its own name rather than
    ''' vw_ProductionOverview.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return Me.GetType().Name

    End Function

#End Region

#Region "Standard Properties"

    ''' <summary>
    ''' Exposes the TABLE_NAME constant through an instance, for code that holds an object rather
    ''' than the type.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "Standard List All Method"

    ''' <summary>
    ''' Builds the WHERE text from filterArgs, passes it with the fixed SELECT to CreateCommand
    ''' together with filterArgs, the stored system arguments and the transaction, then fills and
    ''' returns a DataTable through ExecuteDataTable.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        'Declare variables
        Dim strWhere As String
        ' strFrom and strGroupBy stay empty because this query needs nothing beyond the view named
        ' in Select1; they are passed empty to CreateCommand.
        Dim strFrom As String = String.Empty
        Dim strGroupBy As String = String.Empty
        Dim sqlCmd As String

        ' Column order here must match ListAsDataTableColumnIndex and FieldNames.ToArray; adding,
        ' removing or reordering a column means changing all three.
        Const Select1 = "SELECT  dbo.vw_ProductionOverview.PackrunCode, " & _
            "dbo.vw_ProductionOverview.GraderId, " & _
            "dbo.vw_ProductionOverview.VarietyDescription, " & _
            "dbo.vw_ProductionOverview.SupplierCode, " & _
            "dbo.vw_ProductionOverview.PlantingCode, " & _
            "dbo.vw_ProductionOverview.PrintingStationName, " & _
            "dbo.vw_ProductionOverview.HandlingUnitCode, " & _
            "dbo.vw_ProductionOverview.GradeDescription, " & _
            "dbo.vw_ProductionOverview.ProductSizeCode, " & _
            "dbo.vw_ProductionOverview.BrandDescription, " & _
            "dbo.vw_ProductionOverview.BackColour, " & _
            "dbo.vw_ProductionOverview.TippedQuantity, " & _
            "dbo.vw_ProductionOverview.AllocatedQuantity, " & _
            "dbo.vw_ProductionOverview.PrintingStationAreaName " & _
            "FROM dbo.vw_ProductionOverview"

        Dim dt As DataTable

        'Build where clause and param list
        strWhere = CreateWhereFromArrayList(filterArgs)

        Try

            ' The Using block disposes the command once ExecuteDataTable returns or throws; the
            ' table is read into dt before disposal.
            Using dbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, Select1, strWhere, strFrom, strGroupBy)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using

            Return dt

        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the message text; the original
            ' exception type and its inner exception are not passed on.
            Throw New Exception(ex.Message)
        End Try

    End Function


#End Region

#Region " Class Specific Filter Arguments part of constructor "

    ''' <summary>
    ''' Each property records one condition by passing TABLE_NAME, a column from FieldNames, a
    ''' DbType, the value and a comparison operator to SetFilter. The optional arithOperator
    ''' defaults to "=", so setting GraderId("&gt;") = 3 records GraderId, Int32, 3 and "&gt;".
    ''' Getters read the stored value back, returning "" for strings and 0 for integers when the
    ''' column has no filter.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()

        End Sub

        ''' <summary>
        ''' These two attributes apply only to PackrunCode; no other filter property carries them.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackrunCode)>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GraderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GraderId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Targets the same GraderId column as GraderId but passes a list of values and two extra
        ''' "GraderIds" arguments to a different SetFilter overload; it has no getter.
        ''' </summary>
        Public WriteOnly Property GraderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GraderId, DbType.Int32, value, arithOperator, "GraderIds", "GraderIds")
            End Set
        End Property
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PrintingStationName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PrintingStationName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PrintingStationName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filtered as Int32, like GraderId and the two quantity columns; the other filter
        ''' properties use AnsiString.
        ''' </summary>
        Public Property BackColour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BackColour, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BackColour, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property TippedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TippedQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TippedQuantity, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property AllocatedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.AllocatedQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.AllocatedQuantity, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PrintingStationAreaName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PrintingStationAreaName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PrintingStationAreaName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
    End Class

#End Region

#Region " Class Specific FieldNames part of constructor "

    ''' <summary>
    ''' Each constant equals the column name in the view, so the same text serves as SQL column,
    ''' filter key and DataTable column name.
    ''' </summary>
    Public Class FieldNames

        Public Const PackrunCode As String = "PackrunCode"
        Public Const GraderId As String = "GraderId"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const PrintingStationName As String = "PrintingStationName"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const BackColour As String = "BackColour"
        Public Const TippedQuantity As String = "TippedQuantity"
        Public Const AllocatedQuantity As String = "AllocatedQuantity"
        Public Const PrintingStationAreaName As String = "PrintingStationAreaName"

        ''' <summary>
        ''' Lists the same fourteen columns in the same order as Select1 but without the
        ''' dbo.vw_ProductionOverview prefix; nothing in this class reads it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunCode, GraderId, VarietyDescription, " & _
            "SupplierCode, PlantingCode, PrintingStationName, " & _
            "HandlingUnitCode, GradeDescription, ProductSizeCode, " & _
            "BrandDescription, BackColour, TippedQuantity, " & _
            "AllocatedQuantity, PrintingStationAreaName FROM dbo.vw_ProductionOverview"

        ''' <summary>
        ''' Builds a new array on each call, with names in SELECT order, so the name at index i
        ''' matches the ListAsDataTableColumnIndex member whose value is i.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackrunCode, GraderId, VarietyDescription, SupplierCode,
                                 PlantingCode, PrintingStationName, HandlingUnitCode,
                                 GradeDescription, ProductSizeCode, BrandDescription, BackColour,
                                 TippedQuantity, AllocatedQuantity, PrintingStationAreaName}
        End Function

    End Class

    ''' <summary>
    ''' Values are column positions in the DataTable from ListAsDataTable; for example
    ''' TippedQuantity = 11 reads the twelfth column, which Select1 lists twelfth.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunCode = 0
        GraderId = 1
        VarietyDescription = 2
        SupplierCode = 3
        PlantingCode = 4
        PrintingStationName = 5
        HandlingUnitCode = 6
        GradeDescription = 7
        ProductSizeCode = 8
        BrandDescription = 9
        BackColour = 10
        TippedQuantity = 11
        AllocatedQuantity = 12
        PrintingStationAreaName = 13
    End Enum

#End Region


End Class
