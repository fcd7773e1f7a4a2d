' Reads rows of the dbo.vw_DespatchPallets view into a DataTable, with despatch, pallet, product,
' product size, handling unit and quantity columns. A caller sets properties on a nested
' FilterArguments object, where each setter hands a typed value to SetFilter under the view name
' and a FieldNames column constant. The caller then passes that object to ListAsDataTable on an
' instance built with system arguments and a transaction. The eleven columns appear in the same
' order in FieldNames.ToArray, OpenRecordSelect, ListAsDataTableColumnIndex and the SELECT in
' ListAsDataTable, so adding or reordering a column means changing all four together and keeping
' GetPropertysFieldName in step.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract()> _
Public Class vw_DespatchPallets

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction
    Public Const TABLE_NAME As String = "vw_DespatchPallets"

    ''' <summary>
    ''' Maps each of the eleven single-value property names to its column constant. The names match
    ''' except DespatchId, which gives "DespatchID". The list properties DespatchIds, PalletIds and
    ''' ProductIds have no case here, so passing one throws NotSupportedException naming the member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "DespatchId"
                Return vw_DespatchPallets.FieldNames.DespatchId
            Case "PalletId"
                Return vw_DespatchPallets.FieldNames.PalletId
            Case "PalletNumber"
                Return vw_DespatchPallets.FieldNames.PalletNumber
            Case "ProductId"
                Return vw_DespatchPallets.FieldNames.ProductId
            Case "ProductCode"
                Return vw_DespatchPallets.FieldNames.ProductCode
            Case "ProductDescription"
                Return vw_DespatchPallets.FieldNames.ProductDescription
            Case "ProductSizeCode"
                Return vw_DespatchPallets.FieldNames.ProductSizeCode
            Case "ProductSizeDescription"
                Return vw_DespatchPallets.FieldNames.ProductSizeDescription
            Case "HandlingUnitCode"
                Return vw_DespatchPallets.FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription"
                Return vw_DespatchPallets.FieldNames.HandlingUnitDescription
            Case "Quantity"
                Return vw_DespatchPallets.FieldNames.Quantity
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Overrides Function ToString() As String
        ' Returns the runtime type name, which for an instance of this class equals TABLE_NAME.
        Return Me.GetType().Name
	End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Class FilterArguments
        Inherits BaseFilterArguments


        <RadPropertyKey("vw_DespatchPallets", "DespatchID"), System.ComponentModel.DisplayName("False")> _
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Passes the whole list for the DespatchID column with the same operator index,
                ' plus two name strings as given. The property is write-only, so the list cannot
                ' be read back through it.
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' Pallet numbers are filtered as text with DbType.String, unlike the Int32 PalletId. The
        ''' getter passes an empty string where the integer properties pass 0.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list form as DespatchIds, applied to the ProductId column.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' The code, description and handling unit properties below all follow this pattern: String
        ''' values with DbType.String, and an empty-string argument to GetFilterValue.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Quantity, like the text columns, has no list property. For example,
        ''' args.Quantity("&gt;=") = 20 passes 20 with operator "&gt;=" and DbType.Int32.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class
    Public Class FieldNames

        Public Const DespatchId As String = "DespatchID"
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const Quantity As String = "Quantity"
        ''' <summary>
        ''' Same eleven columns as ToArray, without the view prefix that ListAsDataTable puts on
        ''' each one.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, PalletId, PalletNumber, ProductId, ProductCode, ProductDescription, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, Quantity FROM dbo.vw_DespatchPallets"

        Public Shared Function ToArray() As String()
            ' The order here must match ListAsDataTableColumnIndex, so FieldNames.ToArray()(i)
            ' names the column at index i.
            Dim Arr() As String = {FieldNames.DespatchId, FieldNames.PalletId, FieldNames.PalletNumber, FieldNames.ProductId, FieldNames.ProductCode, FieldNames.ProductDescription, FieldNames.ProductSizeCode, FieldNames.ProductSizeDescription, FieldNames.HandlingUnitCode, FieldNames.HandlingUnitDescription, FieldNames.Quantity}
            Return Arr
        End Function
    End Class

    ''' <summary>
    ''' Index of each column in the DataTable from ListAsDataTable; for example, ProductCode = 4 is
    ''' the fifth column of the SELECT and Quantity = 10 is the last.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId = 0
        PalletId = 1
        PalletNumber = 2
        ProductId = 3
        ProductCode = 4
        ProductDescription = 5
        ProductSizeCode = 6
        ProductSizeDescription = 7
        HandlingUnitCode = 8
        HandlingUnitDescription = 9
        Quantity = 10
    End Enum

    ''' <summary>
    ''' Returns a list of Vw_DespatchPallets as a DataTable object
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim fieldPart As String = String.Empty
        Dim wherePart As String = String.Empty
        ' fieldPart and orderBy are never set in this method and reach CreateCommand as empty
        ' strings.
        Dim orderBy As String = String.Empty

        Dim dt As DataTable

        ' Every column is prefixed with dbo.vw_DespatchPallets. The where text built from
        ' filterArgs is passed to CreateCommand separately rather than appended here.
        Dim sql As String = "SELECT  dbo.vw_DespatchPallets.DespatchID, dbo.vw_DespatchPallets.PalletId, dbo.vw_DespatchPallets.PalletNumber, dbo.vw_DespatchPallets.ProductId, dbo.vw_DespatchPallets.ProductCode, dbo.vw_DespatchPallets.ProductDescription, dbo.vw_DespatchPallets.ProductSizeCode, dbo.vw_DespatchPallets.ProductSizeDescription, dbo.vw_DespatchPallets.HandlingUnitCode, dbo.vw_DespatchPallets.HandlingUnitDescription, dbo.vw_DespatchPallets.Quantity FROM dbo.vw_DespatchPallets"
        'create the where part of the select using reflection to get the property values/names
        wherePart = Data.CreateWhereFromArrayList(filterArgs)

		Try
			' Both the stored transaction and filterArgs go to CreateCommand. The command is
			' disposed at End Using once ExecuteDataTable has returned the table.
			Using Cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, wherePart, fieldPart, orderBy)
				dt = ExecuteDataTable(mSysArgs, mdbTransaction, Cmd)
			End Using
			Return dt
		Catch ex As Exception
			' Rethrows as a plain Exception with only the original message, so callers cannot
			' catch by the original exception type and the stack trace is not kept.
			Throw New Exception(ex.Message)
		End Try

    End Function

    ''' <summary>
    ''' Keeps the system arguments and transaction for every ListAsDataTable call on this instance;
    ''' nothing in the class replaces them afterwards.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

End Class
