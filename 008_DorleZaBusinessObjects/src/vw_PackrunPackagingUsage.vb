' Reads rows of the dbo.vw_PackrunPackagingUsage view into a DataTable, narrowed by a
' FilterArguments instance. A caller sets FilterArguments properties, whose setters record column,
' DbType, value and operator through SetFilter, then passes it to ListAsDataTable on an instance
' built with system arguments and a transaction. ListAsDataTable turns the recorded filters into a
' WHERE clause and runs a fixed SELECT through the shared Data helpers. The same six columns
' appear in the same order in GetPropertysFieldName, both SELECT strings, FieldNames and
' ListAsDataTableColumnIndex, so a column change means editing all of them together.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Runtime.Serialization

<DataContract()>
Public Class vw_PackrunPackagingUsage

#Region " Class Variables "

    ''' <summary>
    ''' Passed unchanged to each Data call in ListAsDataTable; set only by the constructor.
    ''' </summary>
    Private mSysArgs As ISystemArguments


    ''' <summary>
    ''' Passed alongside mSysArgs to CreateCommand and ExecuteDataTable; set only by the
    ''' constructor.
    ''' </summary>
    Private mdbTransaction As DbTransaction


#End Region

    ''' <summary>
    ''' Maps a member name to its view column for filter expressions. PackrunId is the one member
    ''' whose column is spelled differently (PackrunID), and any member not listed throws
    ''' NotSupportedException, so a new filterable property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "FacilityId" : Return "FacilityId"
            Case "Quantity" : Return "Quantity"
            Case "PackagingMaterialId" : Return "PackagingMaterialId"
            Case "PackrunId" : Return "PackrunID"
            Case "BatchTracking" : Return "BatchTracking"
            Case "LocationTracking" : Return "LocationTracking"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function
#Region " Constructors "

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function
    Public Const TABLE_NAME As String = "vw_PackrunPackagingUsage"

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' The WHERE text is built from filterArgs before the Try, so a failure there reaches the
    ''' caller unwrapped; empty order and group strings are passed to CreateCommand.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim orderByFields As String = String.Empty
        Dim groupByFields As String = String.Empty

        ' ListAsDataTableColumnIndex relies on this column order; for example, index 3 reads
        ' PackrunID.
        Dim selectClause As String = "SELECT  dbo.vw_PackrunPackagingUsage.FacilityId, dbo.vw_PackrunPackagingUsage.Quantity, dbo.vw_PackrunPackagingUsage.PackagingMaterialId, dbo.vw_PackrunPackagingUsage.PackrunID, dbo.vw_PackrunPackagingUsage.BatchTracking, dbo.vw_PackrunPackagingUsage.LocationTracking FROM dbo.vw_PackrunPackagingUsage"
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

        Try
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, orderByFields, groupByFields)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Rethrows as a plain Exception carrying only the original message, so callers can
            ' catch only Exception and the original stack is not attached.
            Throw New Exception(ex.Message)
        End Try

    End Function
    '---------------------------------------------------
    ' Name:  New
    ' Inputs:   None 
    ' Outputs:  None 
    ' Purpose:  Creates a new instance of the 
    '           class.

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

#End Region

    ''' <summary>
    ''' Each setter records a condition keyed by table and column through the inherited SetFilter,
    ''' and each getter reads the stored value back through GetFilterValue.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        <RadPropertyKey("vw_PackrunPackagingUsage", "FacilityId")>
        <DisplayName("False")>
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Only this getter passes an explicit fallback of 0 for when no FacilityId filter
                ' is stored.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Int32)
                ' arithOperator defaults to "="; passing ">" as the index argument records
                ' FacilityId > value.
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a condition on the same FacilityId column from a list of values, passing
        ''' FacilityIds as the two extra name arguments of SetFilter.
        ''' </summary>
        WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        <RadPropertyKey("vw_PackrunPackagingUsage", "Quantity")>
        <DisplayName("False")>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity")
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey("vw_PackrunPackagingUsage", "PackagingMaterialId")>
        <DisplayName("False")>
        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackagingMaterialId")
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey("vw_PackrunPackagingUsage", "PackrunId")>
        <DisplayName("False")>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The filter key is the column spelling PackrunID, not the property name, which
                ' matches GetPropertysFieldName and FieldNames.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PackrunID")
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "PackrunID", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        <RadPropertyKey("vw_PackrunPackagingUsage", "BatchTracking")>
        <DisplayName("False")>
        Public Property BatchTracking(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "BatchTracking")
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "BatchTracking", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey("vw_PackrunPackagingUsage", "LocationTracking")>
        <DisplayName("False")>
        Public Property LocationTracking(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "LocationTracking")
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "LocationTracking", DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Sub New()

        End Sub

    End Class

#Region " ListAsDataTable "


    Public Class FieldNames

        Public Const FacilityId As String = "FacilityId"

        Public Const Quantity As String = "Quantity"

        Public Const PackagingMaterialId As String = "PackagingMaterialId"

        Public Const PackrunId As String = "PackrunID"

        Public Const BatchTracking As String = "BatchTracking"

        Public Const LocationTracking As String = "LocationTracking"

        ''' <summary>
        ''' Returns the six names in SELECT order, so each array position equals the matching
        ''' ListAsDataTableColumnIndex value.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim values As New List(Of String)
            values.Add(FacilityId)
            values.Add(Quantity)
            values.Add(PackagingMaterialId)
            values.Add(PackrunId)
            values.Add(BatchTracking)
            values.Add(LocationTracking)
            Return values.ToArray()
        End Function

        ''' <summary>
        ''' Lists the same columns in the same order as ListAsDataTable's SELECT, but without the
        ''' dbo.vw_PackrunPackagingUsage qualifier and with no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  FacilityId, Quantity, PackagingMaterialId, PackrunID, BatchTracking, LocationTracking FROM dbo.vw_PackrunPackagingUsage"

    End Class

    ''' <summary>
    ''' Gives column positions in the DataTable from ListAsDataTable; for example,
    ''' row(ListAsDataTableColumnIndex.Quantity) reads column 1, Quantity.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        FacilityId = 0
        Quantity = 1
        PackagingMaterialId = 2
        PackrunId = 3
        BatchTracking = 4
        LocationTracking = 5
    End Enum

#End Region

End Class
