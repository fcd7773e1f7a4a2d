' Reads rows of the dbo.vw_DespatchPackWeightsBySupplier view (despatch id, supplier id, weight)
' into a DataTable. Callers fill a nested FilterArguments object, where each property setter hands
' a typed value to SetFilter under the view name and a FieldNames column constant. They then pass
' that object to ListAsDataTable on an instance built with system arguments and a transaction.
' FieldNames, ListAsDataTableColumnIndex and the SELECT text in ListAsDataTable list the three
' columns in the same order, so a column change must be made in all of them.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract()> _
Public Class vw_DespatchPackWeightsBySupplier

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction
    Public Const TABLE_NAME As String = "vw_DespatchPackWeightsBySupplier"

    ''' <summary>
    ''' Turns a member name into its view column name; for example, a member named DespatchId gives
    ''' "DespatchID". Only the three single-value names match, so DespatchIds, SupplierIds or any
    ''' other name throws NotSupportedException with the name in the message.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "DespatchId"
                Return vw_DespatchPackWeightsBySupplier.FieldNames.DespatchId
            Case "SupplierId"
                Return vw_DespatchPackWeightsBySupplier.FieldNames.SupplierId
            Case "Weight"
                Return vw_DespatchPackWeightsBySupplier.FieldNames.Weight
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
	End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Class FilterArguments
        Inherits BaseFilterArguments


        <RadPropertyKey("vw_DespatchPackWeightsBySupplier", "DespatchID"), System.ComponentModel.DisplayName("False")> _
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
                ' plus the two name strings as given. The property is write-only, so the list
                ' cannot be read back through it.
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' 0D makes the passed literal a Decimal, matching the property type and the
                ' DbType.Decimal used by the setter.
                Return GetFilterValue(TABLE_NAME, FieldNames.Weight, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

    End Class
    Public Class FieldNames

        Public Const DespatchId As String = "DespatchID"
        Public Const SupplierId As String = "SupplierId"
        Public Const Weight As String = "Weight"
        Public Const OpenRecordSelect As String = "SELECT  DespatchID, SupplierId, Weight FROM dbo.vw_DespatchPackWeightsBySupplier"

        Public Shared Function ToArray() As String()
            Dim Arr() As String = {FieldNames.DespatchId, FieldNames.SupplierId, FieldNames.Weight}
            Return Arr
        End Function
    End Class

    ''' <summary>
    ''' Positions of the columns in the DataTable from ListAsDataTable, matching the SELECT order;
    ''' for example, Weight = 2 is the third column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchId = 0
        SupplierId = 1
        Weight = 2
    End Enum

    ''' <summary>
    ''' Returns a list of Vw_DespatchPackWeightBySuppliers as a DataTable object
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim fieldPart As String = String.Empty
        Dim wherePart As String = String.Empty
        ' fieldPart and orderBy stay empty in this method and are handed to CreateCommand
        ' unchanged.
        Dim orderBy As String = String.Empty

        Dim dt As DataTable

        Dim sql As String = "SELECT  dbo.vw_DespatchPackWeightsBySupplier.DespatchID, dbo.vw_DespatchPackWeightsBySupplier.SupplierId, dbo.vw_DespatchPackWeightsBySupplier.Weight FROM dbo.vw_DespatchPackWeightsBySupplier"
        'create the where part of the select using reflection to get the property values/names
        wherePart = Data.CreateWhereFromArrayList(filterArgs)

		Try
			' The command is disposed when the Using block ends, after ExecuteDataTable has built
			' dt from it.
			Using Cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, wherePart, fieldPart, orderBy)
				dt = ExecuteDataTable(mSysArgs, mdbTransaction, Cmd)
			End Using
			Return dt
		Catch ex As Exception
			' Callers see a plain Exception carrying only the original message. The original
			' exception type and stack trace are not kept as an inner exception.
			Throw New Exception(ex.Message)
		End Try

    End Function

    ''' <summary>
    ''' The system arguments and transaction are kept for every later ListAsDataTable call on this
    ''' instance.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

End Class
