' Wraps one row of the ProductIssuePack table as a business object, exposing its pallet, line,
' pack and inwards receipt pack ids as typed properties that read and write mDataRow by column
' name. mDataTableInit builds the column schema and defaults those properties rely on. The nested
' FilterArguments builds PackId filters against the same TABLE_NAME constant the class reports as
' its table.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A pack issued in a product issue, through its issue pallet and line.
''' </summary>
Public Class ProductIssuePack
    Inherits TableBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "PackId"
    Public Const ClassNameToText As String = "Product Issue Pack"
    Public Const TABLE_NAME As String = "[dbo].[ProductIssuePack]"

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

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Runs after the base initialisation, so the readable class name is set whichever
        ' constructor was used.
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

    Public Property ProductIssuePalletId As Integer
        Get
            ' CType converts the stored object directly, so a DBNull in this column raises an
            ' InvalidCastException, while a fresh row built from mDataTableInit reads -1 until the
            ' id is assigned.
            Return CType(mDataRow("ProductIssuePalletId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductIssuePalletId") = value
        End Set
    End Property

    Public Property ProductIssueLineId As Integer
        Get
            Return CType(mDataRow("ProductIssueLineId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductIssueLineId") = value
        End Set
    End Property

    Public Property PackId As Integer
        Get
            Return CType(mDataRow("PackId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("PackId") = value
        End Set
    End Property

    Public Property InwardsReceiptPackId As Integer
        Get
            Return CType(mDataRow("InwardsReceiptPackId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("InwardsReceiptPackId") = value
        End Set
    End Property

#End Region

#Region " Methods "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            ' Each column name here must match the string the matching property uses to index
            ' mDataRow, because a mismatch is only caught at run time.
            .Columns.Add(New DataColumn("ProductIssuePackId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("ProductIssuePalletId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("ProductIssueLineId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("PackId", GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn("InwardsReceiptPackId", GetType(Integer)) With {.DefaultValue = -1})
            ' DeletedDate defaults to the shared empty-date constant rather than DBNull, so new
            ' rows always hold a DateTime here.
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            ' CreatedDateTime and ConcurTimeStamp have no default, so they stay DBNull on new rows
            ' until values are loaded into them.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " Inner Classes "

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' arithOperator is used only by the setter; the getter ignores it and returns the stored
        ''' PackId filter value, passing 0 as the fallback.
        ''' </summary>
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackId", 0)
            End Get
            Set(ByVal value As Integer)
                ' DbType.Int32 matches the Integer type of the PackId column defined in
                ' mDataTableInit.
                SetFilter(TABLE_NAME, "PackId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

End Class
