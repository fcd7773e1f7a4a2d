' Reads rows of the packaging purchase order material transactions view into a DataTable. The
' constructor stores system arguments and a database transaction, which ListAsDataTable passes to
' the Torvovia data helpers; those helpers build a WHERE clause from the filter arguments, create
' the command and execute it. GetPropertysFieldName translates property names into column names,
' and ListAsDataTableColumnIndex gives each column's position in the result.
Imports System.Data.Common
Imports System.Runtime.Serialization

<DataContract>
Public Class vw_PackagingPurchaseOrderMaterialTransactions


#Region "Members"
    ''' <summary>
    ''' Both fields are set only by the constructor and are handed unchanged to the command that
    ''' ListAsDataTable builds.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As DbTransaction
    Public Const TABLE_NAME As String = "vw_PackagingPurchaseOrderMaterialTransactions"
#End Region


#Region "PropertyToFieldNameConversion"

    ''' <summary>
    ''' Maps a member name to its view column, so "AppUser" gives "App User"; any other name, such
    ''' as "TableName", throws NotSupportedException.
    ''' </summary>
    Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "PackagingPurchaseOrderId" : Return "PackagingPurchaseOrderId"
            Case "PackagingMaterialId" : Return "PackagingMaterialId"
            Case "PackagingMaterialInventoryId" : Return "PackagingMaterialInventoryId"
            Case "TransactionDate" : Return "Transaction Date"
            Case "PackagingMaterialDescription" : Return "PackagingMaterialDescription"
            Case "PackagingReceiptNumber" : Return "Packaging Receipt Number"
            Case "AppUser" : Return "App User"
            Case "Facility" : Return "Facility"
            Case "AdjustedAvailableStock" : Return "Adjusted Available Stock"
            Case "Rate" : Return "Rate"
            Case "Total" : Return "Total"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function
#End Region 'PropertyToFieldNameConversion

    ''' <summary>
    ''' Returns the runtime type's name, not row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name

    End Function

#Region "ListAsDataTable"


    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' Both are left empty, so the command is built with no sort or grouping text.
        Dim sortBy As String = String.Empty
        Dim groupBy As String = String.Empty

        ' Columns are qualified with the view name and listed in the order that
        ' ListAsDataTableColumnIndex assumes.
        Dim selectStatement As String = "SELECT  dbo.vw_PackagingPurchaseOrderMaterialTransactions.PackagingPurchaseOrderId, " & "dbo.vw_PackagingPurchaseOrderMaterialTransactions.PackagingMaterialId, " & "dbo.vw_PackagingPurchaseOrderMaterialTransactions.PackagingMaterialInventoryId, " & "dbo.vw_PackagingPurchaseOrderMaterialTransactions.[Transaction Date], " & "dbo.vw_PackagingPurchaseOrderMaterialTransactions.PackagingMaterialDescription, " & "dbo.vw_PackagingPurchaseOrderMaterialTransactions.[Packaging Receipt Number], " & "dbo.vw_PackagingPurchaseOrderMaterialTransactions.[App User], " & "dbo.vw_PackagingPurchaseOrderMaterialTransactions.Facility, " & "dbo.vw_PackagingPurchaseOrderMaterialTransactions.[Adjusted Available Stock], " & "dbo.vw_PackagingPurchaseOrderMaterialTransactions.Rate, " & "dbo.vw_PackagingPurchaseOrderMaterialTransactions.Total FROM dbo.vw_PackagingPurchaseOrderMaterialTransactions"


        Dim foundWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try

            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, foundWhere, sortBy, groupBy)

                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)

            End Using


        Catch ex As Exception
            ' Callers receive a plain Exception with only the original message; the original
            ' exception type and stack trace are not carried over.
            Throw New Exception(ex.Message)

        End Try

    End Function


    ''' <summary>
    ''' Index 3 is TransactionDate, so row(ListAsDataTableColumnIndex.TransactionDate) reads the
    ''' "Transaction Date" column; reordering the SELECT would shift these positions.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackagingPurchaseOrderId = 0
        PackagingMaterialId = 1
        PackagingMaterialInventoryId = 2
        TransactionDate = 3
        PackagingMaterialDescription = 4
        PackagingReceiptNumber = 5
        AppUser = 6
        Facility = 7
        AdjustedAvailableStock = 8
        Rate = 9
        Total = 10
    End Enum

#End Region 'ListAsDataTable

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
