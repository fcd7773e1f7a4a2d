' Maps rows of the EmptyContainerTransactionType table to a business object built on
' TableBusinessClass. Each constructor passes system arguments and an optional transaction to the
' base class, and NewCommon then sets the readable class name. mDataTableInit defines the
' in-memory columns. The description property reads and writes the current row's column of the
' same name, and DisplayMember points at that same column.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' A type of empty container transaction.
''' </summary>
Public Class EmptyContainerTransactionType
    Inherits TableBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "EmptyContainerTransactionTypeDescription"
    Public Const ClassNameToText As String = "Empty Container Transaction Type"
    Public Const TABLE_NAME As String = "[dbo].[EmptyContainerTransactionType]"

    Public Enum EmptyContainerTransactionTypeIndex
        ''' <summary>
        ''' CreateNewBins takes its value from a shared constant, and ReturnEmpty, ReturnFull and
        ''' WriteOff follow it in steps of one, while Issue and Receipt stay fixed at 5 and 6.
        ''' </summary>
        CreateNewBins = DorleZa.Interfaces.DorleZaConstants.EmptyContainerTransactionTypeIndex.CreateNewBins
        ReturnEmpty
        ReturnFull
        WriteOff
        Issue = 5 ' value not given by any caller
        Receipt = 6 ' value not given by any caller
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
        ' Runs after the base setup, so the fixed text here is what ClassNameAsWords holds.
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

    Public Property EmptyContainerTransactionTypeDescription As String
        Get
            ' CType throws if the column holds DBNull; the "" default fills only newly created
            ' rows.
            Return CType(mDataRow("EmptyContainerTransactionTypeDescription"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("EmptyContainerTransactionTypeDescription") = value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns the nested FilterArguments, which adds nothing to BaseFilterArguments.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            ' Column names must match the description property and DISPLAY_FIELDNAME.
            ' CreatedDateTime and ConcurTimeStamp have no default, so they stay DBNull in a new
            ' row until set.
            .Columns.Add(New DataColumn("EmptyContainerTransactionTypeId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("EmptyContainerTransactionTypeDescription", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())))
        End With
    End Sub

#End Region

#Region " Inner Classes "

    Public Class FilterArguments
        Inherits BaseFilterArguments

    End Class

#End Region

End Class
