' Reads pallet rows from the database view vw_PalletListByPackrunQcLot into a DataTable, narrowed
' by optional filters. A caller fills the nested FilterArguments through its typed properties. It
' then passes that object to ListAsDataTable on an instance built with system arguments and a
' transaction. ListAsDataTable turns the filters into filter text, pairs it with a fixed
' three-column SELECT and runs it. FieldNames supplies the column names used by the filters, the
' SELECT text and GetPropertysFieldName, and the column index enum follows the query's column
' order.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces.SeltaRenPropertyDefinitions
Imports System.Linq.Expressions

<DataContract()>
Public Class vw_PalletListByPackrunQcLot

    ''' <summary>
    ''' Maps a member name used in a filter expression to its view column; for example, a member
    ''' named "PalletId" yields FieldNames.PalletId. Any name other than the three listed raises
    ''' NotSupportedException quoting that name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackrunQcLotId"
                Return FieldNames.PackrunQcLotId

            Case "PalletId"
                Return FieldNames.PalletId

            Case "PalletStatusId"
                Return FieldNames.PalletStatusId

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Set once by the constructor and handed to every CreateCommand and ExecuteDataTable call, so
    ''' all queries from one instance share the same system arguments and transaction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As Common.DbTransaction

    Public Const TABLE_NAME As String = "vw_PalletListByPackrunQcLot"

    ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim filterString As String
        ' Both stay empty, so the query is neither grouped nor ordered.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim rsltDataTable As DataTable

        Dim resultsDataTable As DataTable


        Dim SqlString As String = "SELECT  dbo.vw_PalletListByPackrunQcLot.PackrunQcLotId, " &
                                                     "dbo.vw_PalletListByPackrunQcLot.PalletId, " &
                                                     "dbo.vw_PalletListByPackrunQcLot.PalletStatusId " &
                                                     "FROM dbo.vw_PalletListByPackrunQcLot"

        ' This call sits outside the Try, so an exception raised here reaches the caller unchanged
        ' rather than rewrapped below.
        filterString = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SqlString, filterString, groupBy, orderBy)
                resultsDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            rsltDataTable = resultsDataTable

        Catch ex As System.Exception
            ' Callers get a plain Exception holding only the original message; the original
            ' exception type is not carried over.
            Throw New System.Exception(ex.Message)
        End Try
        Return rsltDataTable
    End Function

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Parameterized property: a caller can write args.PackrunQcLotId("&gt;") = 10 to filter on
        ''' PackrunQcLotId &gt; 10; leaving out the operator compares with "=".
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackrunQcLotId)>
        Public Property PackrunQcLotId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunQcLotId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.PackrunQcLotId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the same column filter, aimed at FieldNames.PackrunQcLotId like the
        ''' single-value property; it is write-only and also passes its own property name.
        ''' </summary>
        Public WriteOnly Property PackrunQcLotIds(Optional arithOperator As String = "=") As  Generic.List(Of Integer)
            Set(value As  Generic.List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PackrunQcLotId, System.Data.DbType.int32, value, arithOperator, NameOf(PackrunQcLotIds), NameOf(PackrunQcLotIds))
            End Set
        End Property

        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As  Generic.List(Of Integer)
            Set(value As  Generic.List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PalletId, System.Data.DbType.int32, value, arithOperator, NameOf(PalletIds), NameOf(PalletIds))
            End Set
        End Property

        Public Property PalletStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletStatusId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.PalletStatusId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletStatusIds(Optional arithOperator As String = "=") As  Generic.List(Of Integer)
            Set(value As  Generic.List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PalletStatusId, System.Data.DbType.int32, value, arithOperator, NameOf(PalletStatusIds), NameOf(PalletStatusIds))
            End Set
        End Property

    End Class

    Public Class FieldNames
        Public Const PackrunQcLotId As String = "PackrunQcLotId"
        Public Const PalletId As String = "PalletId"
        Public Const PalletStatusId As String = "PalletStatusId"


        Public Const OpenRecordSelect = "SELECT  PackrunQcLotId, PalletId, PalletStatusId FROM dbo.vw_PalletListByPackrunQcLot"
        Public Shared Function ToArray  As String()
            Dim ar as String()
            ' ReDim ar(2) creates indexes 0 to 2, one for each column, in the same order as the
            ' SELECT and ListAsDataTableColumnIndex.
            ReDim ar(2)
            ar(0) = PackrunQcLotId
            ar(1) = PalletId
            ar(2) = PalletStatusId
            Return  ar
        End Function

    End Class

#Region "Column Index Enums"


    ''' <summary>
    ''' Ordinals follow the SELECT column order (PackrunQcLotId = 0, PalletId = 1, PalletStatusId =
    ''' 2), so they can index columns of the table ListAsDataTable returns.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        PackrunQcLotId
        PalletId
        PalletStatusId
    End Enum


#End Region

End Class
