' Reads rows of the dbo.vw_PackEnquirySubPacks view (pack id, product code, product description
' and quantity) into a DataTable. A caller fills the nested FilterArguments, whose setters record
' one condition per column through the base class. ListAsDataTable turns those conditions into
' WHERE text and runs a fixed SELECT with the system arguments and transaction held since
' construction. FieldNames holds the database column names that the filters, the reflection lookup
' and the SQL strings all share, so renaming a column means changing FieldNames and both SQL
' strings together.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Torvovia.Interfaces

<DataContract()>
Public Class vw_PackEnquirySubPacks

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to every CreateCommand and ExecuteDataTable
    ''' call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction

    Public Const TABLE_NAME As String = "vw_PackEnquirySubPacks"

    ''' <summary>
    ''' Turns a member name, as reflection reports it, into the view column it filters on. Only the
    ''' four single-value names are matched, so a list property such as PackIds, or any other name,
    ''' ends in NotSupportedException. The property PackId maps to the column spelled PackID.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim propName = m.Name
        Select Case propName
            Case "PackId"
                Return vw_PackEnquirySubPacks.FieldNames.PackId
            Case "ProductCode"
                Return vw_PackEnquirySubPacks.FieldNames.ProductCode
            Case "ProductDescription"
                Return vw_PackEnquirySubPacks.FieldNames.ProductDescription
            Case "Quantity"
                Return vw_PackEnquirySubPacks.FieldNames.Quantity
            Case Else
                Throw New NotSupportedException($"Using the property '{propName}' in filter expressions is not supported.")
        End Select
    End Function


    ''' <summary>
    ''' Each property takes an optional comparison operator as its parameter, and "=" is used when
    ''' it is left out. For example, args.Quantity("&gt;=") = 10 hands SetFilter the Quantity
    ''' column, DbType.Int32, 10 and "&gt;=". Getters read back the value stored for the same table
    ''' and column, passing 0 or an empty string as the default argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, vw_PackEnquirySubPacks.FieldNames.PackId)>
        Public Property PackId(Optional [arithOperator] As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackEnquirySubPacks.TABLE_NAME, vw_PackEnquirySubPacks.FieldNames.PackId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PackEnquirySubPacks.TABLE_NAME, vw_PackEnquirySubPacks.FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only. A list of ids goes to the same PackID column through the list overload of
        ''' SetFilter, with the property's own name given for both trailing arguments.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional [arithOperator] As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_PackEnquirySubPacks.TABLE_NAME, vw_PackEnquirySubPacks.FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Property ProductCode(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackEnquirySubPacks.TABLE_NAME, vw_PackEnquirySubPacks.FieldNames.ProductCode, "")
            End Get
            Set(value As String)
                ' Strings are sent as DbType.AnsiString, the non-Unicode parameter type.
                SetFilter(vw_PackEnquirySubPacks.TABLE_NAME, vw_PackEnquirySubPacks.FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional [arithOperator] As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_PackEnquirySubPacks.TABLE_NAME, vw_PackEnquirySubPacks.FieldNames.ProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_PackEnquirySubPacks.TABLE_NAME, vw_PackEnquirySubPacks.FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional [arithOperator] As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_PackEnquirySubPacks.TABLE_NAME, vw_PackEnquirySubPacks.FieldNames.Quantity, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_PackEnquirySubPacks.TABLE_NAME, vw_PackEnquirySubPacks.FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Members keep the order of FieldNames.ToArray, from PackId at 0 to Quantity at 3.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackId
        ProductCode
        ProductDescription
        Quantity
    End Enum

    Public Class FieldNames
        Public Const PackId As String = "PackID"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const Quantity As String = "Quantity"

        ''' <summary>
        ''' Uses bare column names, while ListAsDataTable qualifies each column with
        ''' dbo.vw_PackEnquirySubPacks.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackID, ProductCode, ProductDescription, Quantity FROM dbo.vw_PackEnquirySubPacks"

        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PackId, FieldNames.ProductCode, FieldNames.ProductDescription, FieldNames.Quantity}
        End Function
    End Class

    ''' <summary>
    ''' Returns the class name, which here equals TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the WHERE text from filterArgs first, then passes it to CreateCommand with the
    ''' qualified SELECT and empty select-field and order-by strings. The command is disposed as
    ''' soon as ExecuteDataTable has filled the table.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim selectFields As String = [String].Empty
        Dim orderBy As String = [String].Empty

        Dim selectSql As String = "SELECT  dbo.vw_PackEnquirySubPacks.PackID, dbo.vw_PackEnquirySubPacks.ProductCode, dbo.vw_PackEnquirySubPacks.ProductDescription, dbo.vw_PackEnquirySubPacks.Quantity FROM dbo.vw_PackEnquirySubPacks"

        Dim whereFromArrayList As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Try
            Using cm As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSql, whereFromArrayList, selectFields, orderBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cm)
            End Using
            Return dt
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both values are stored as given and reused by every ListAsDataTable call on this instance.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
