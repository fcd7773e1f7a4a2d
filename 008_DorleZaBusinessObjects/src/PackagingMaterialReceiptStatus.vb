' Maps one row of [dbo].[PackagingMaterialReceiptStatus] onto the base table class. mDataTableInit
' defines an id, a description, a deleted date and two tracking columns, and the one data property
' reads and writes the description in mDataRow. The description is also the display field, and the
' nested FilterArguments adds nothing to the base filters.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A status of a packaging material receipt.
''' </summary>
Public Class PackagingMaterialReceiptStatus
    Inherits TableBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "PackagingMaterialReceiptStatusDescription"
    Public Const ClassNameToText As String = "Packaging Material Receipt Status"
    Public Const TABLE_NAME As String = "[dbo].[PackagingMaterialReceiptStatus]"

    ''' <summary>
    ''' Only one status is named, with the value 2; other status ids have no enum member.
    ''' </summary>
    Public Enum PackagingMaterialReceiptStatusIndex
        Processed = 2
    End Enum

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

    Public Property PackagingMaterialReceiptStatusDescription As String
        Get
            ' A new row reads as "" because of the column default set in mDataTableInit.
            Return CType(mDataRow("PackagingMaterialReceiptStatusDescription"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("PackagingMaterialReceiptStatusDescription") = value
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
            ' As in the other table classes here, the key starts at 0 and DeletedDate at
            ' EmptyDateValue. CreatedDateTime and ConcurTimeStamp have no defaults and hold DBNull
            ' in a new row.
            .Columns.Add(New DataColumn("PackagingMaterialReceiptStatusId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PackagingMaterialReceiptStatusDescription", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " Inner Classes "

    ''' <summary>
    ''' No filter properties are declared, so only the base filter members apply.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

    End Class

#End Region

End Class
