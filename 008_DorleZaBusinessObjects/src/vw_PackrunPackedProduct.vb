' Reads rows of the dbo.vw_PackrunPackedProduct view, with PackrunId, Weight, Units and ProductID,
' into a DataTable. FilterArguments gathers conditions through its setters. ListAsDataTable, on an
' instance built with system arguments and a transaction, turns those conditions into a WHERE
' clause and runs a fixed SELECT through the shared Data helpers. The four columns are listed in
' the same order in GetPropertysFieldName, both SELECT strings, FieldNames and
' ListAsDataTableColumnIndex, and these must be kept in step.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Runtime.Serialization

<DataContract()>
Public Class vw_PackrunPackedProduct

#Region " Class Variables "

    Private mSysArgs As ISystemArguments


    Private mdbTransaction As DbTransaction


#End Region

    ''' <summary>
    ''' ProductId is the member whose column differs in spelling (ProductID). Weight, Units and
    ''' PackrunId map to identical names, and anything else throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "PackrunId" : Return "PackrunId"
            Case "Weight" : Return "Weight"
            Case "Units" : Return "Units"
            Case "ProductId" : Return "ProductID"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function
#Region " Constructors "

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function
    Public Const TABLE_NAME As String = "vw_PackrunPackedProduct"

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' The WHERE text comes from filterArgs outside the Try, so only command creation and execution
    ''' go through the wrapping Catch.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim orderByFields As String = String.Empty
        Dim groupByFields As String = String.Empty

        Dim selectClause As String = "SELECT  dbo.vw_PackrunPackedProduct.PackrunId, dbo.vw_PackrunPackedProduct.Weight, dbo.vw_PackrunPackedProduct.Units, dbo.vw_PackrunPackedProduct.ProductID FROM dbo.vw_PackrunPackedProduct"
        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

        Try
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, orderByFields, groupByFields)
                ' The Using block disposes the command once ExecuteDataTable has produced the
                ' table being returned.
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Only the message survives this rethrow; the original exception type is replaced by
            ' Exception.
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
        ' Both values are stored as given, and every query this instance runs hands them to the
        ' Data helpers.
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

#End Region

    ''' <summary>
    ''' PackrunId and ProductId also have write-only list setters, while Weight and Units accept
    ''' only a single value with an operator.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        <RadPropertyKey("vw_PackrunPackedProduct", "PackrunId")>
        <DisplayName("False")>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Falls back to 0 when no PackrunId filter has been stored.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                ' The list form writes to the same PackrunId column as the single-value property
                ' and passes PackrunIds as SetFilter's extra names.
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        <RadPropertyKey("vw_PackrunPackedProduct", "Weight")>
        <DisplayName("False")>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight")
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey("vw_PackrunPackedProduct", "Units")>
        <DisplayName("False")>
        Public Property Units(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "Units")
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "Units", DbType.Int32, value, arithOperator)
            End Set
        End Property

        <RadPropertyKey("vw_PackrunPackedProduct", "ProductId")>
        <DisplayName("False")>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The key is the column ProductID, matching FieldNames.ProductId, not the property
                ' spelling.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "ProductID")
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property


        Public Sub New()

        End Sub

    End Class

#Region " ListAsDataTable "


    Public Class FieldNames

        Public Const PackrunId As String = "PackrunId"

        Public Const Weight As String = "Weight"

        Public Const Units As String = "Units"

        Public Const ProductId As String = "ProductID"

        ''' <summary>
        ''' Array positions 0 to 3 line up with ListAsDataTableColumnIndex and with the SELECT
        ''' column order.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim values As New List(Of String)
            values.Add(PackrunId)
            values.Add(Weight)
            values.Add(Units)
            values.Add(ProductId)
            Return values.ToArray()
        End Function

        ''' <summary>
        ''' Same four columns as ListAsDataTable, unqualified and with no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, Weight, Units, ProductID FROM dbo.vw_PackrunPackedProduct"

    End Class

    ''' <summary>
    ''' For example, row(ListAsDataTableColumnIndex.Units) reads column 2 of the ListAsDataTable
    ''' result, Units.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackrunId = 0
        Weight = 1
        Units = 2
        ProductId = 3
    End Enum

#End Region

End Class
