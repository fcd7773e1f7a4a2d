' Maps one row of [dbo].[PackToSubProduct] onto typed properties. mDataTableInit defines the
' columns and their defaults, and each property reads or writes the matching column of mDataRow,
' which the base class holds. The four constructors all pass their arguments straight to the base.
' Lists and counts by product go through the base ListAs and RecordCount with the same parent
' filter. The nested FilterArguments adds filters on the pack, product and sub customer columns,
' and each filter's operator defaults to equality.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' The quantity of a sub product, for a sub customer, that a pack holds.
''' </summary>
Public Class PackToSubProduct
    Inherits TableBusinessClass

    ''' <summary>
    ''' ProductId, a numeric link, is what DisplayMember reports as the field to show for a record.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductId"
    Public Const ClassNameToText As String = "Pack To Sub Product"
    Public Const TABLE_NAME As String = "[dbo].[PackToSubProduct]"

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

    ''' <summary>
    ''' The readable class name is assigned only after the base setup has run.
    ''' </summary>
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

    Public Property PackId As Integer
        Get
            ' The cast needs a value. The -1 default set in mDataTableInit means a new row already
            ' holds one, while a DBNull in this column would make CType throw.
            Return CType(mDataRow("PackId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackId") = value
        End Set
    End Property

    Public Property ProductId As Integer
        Get
            Return CType(mDataRow("ProductId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductId") = value
        End Set
    End Property

    Public Property SubCustomerId As Integer
        Get
            Return CType(mDataRow("SubCustomerId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("SubCustomerId") = value
        End Set
    End Property

    Public Property Quantity As Decimal
        Get
            Return CType(mDataRow("Quantity"), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Quantity") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' This method and RecordCountByProductId build their filter with the same
    ''' ParentFilterArguments call, so the list and the count are taken over the same filter for a
    ''' given product and deletedDate.
    ''' </summary>
    Public Function ListAsPackToSubProductsByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PackToSubProduct)
        Return ListAs(Of PackToSubProduct)(ParentFilterArguments("ProductId", value, deletedDate))
    End Function

    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Return RecordCount(ParentFilterArguments("ProductId", value, deletedDate))
    End Function

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            ' The row's own key starts at 0, while the three link columns below start at -1.
            .Columns.Add(New DataColumn("PackToSubProductId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PackId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("ProductId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("SubCustomerId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("Quantity", GetType(Decimal)) With {.DefaultValue = 0D})
            ' DeletedDate starts at EmptyDateValue. CreatedDateTime and ConcurTimeStamp have no
            ' default and stay DBNull in a new row.
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " Inner Classes "

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator argument defaults to "=", and the getter reads back through the same table
        ''' and column keys that the setter writes under.
        ''' </summary>
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This writes a list of values to the same PackId column as the single-value property,
        ''' with two extra name arguments. It has no getter, so a list filter cannot be read back
        ''' through it.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackId", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SubCustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubCustomerId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SubCustomerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

End Class
