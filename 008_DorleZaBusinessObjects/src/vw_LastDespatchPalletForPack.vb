' Reads rows from the database view vw_LastDespatchPalletForPack, which exposes PackId,
' DespatchRef, PackNumber and PalletNumber, and returns them as a DataTable. A caller fills a
' nested FilterArguments object, whose setters record column conditions through
' BaseFilterArguments. ListAsDataTable turns those conditions into a WHERE clause with the shared
' Data helpers. It runs the query with the system arguments and transaction given to the
' constructor. FieldNames, the column-index enum and GetPropertysFieldName all describe the same
' four columns, so a change to the view's columns has to be made in each of them.
Imports System.Data.Common
Imports Torvovia
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel

<DataContract()> _
Public Class vw_LastDespatchPalletForPack

#Region " Basic "
	Private mSysArgs As ISystemArguments
	Private mdbTransaction As DbTransaction
	Public Const TABLE_NAME As String = "vw_LastDespatchPalletForPack"

    ''' <summary>
    ''' Both values are kept for the object's lifetime and passed to every Data call in
    ''' ListAsDataTable, so the query is issued with the transaction supplied here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Each setter records a condition on one view column with the given operator, "=" unless
    ''' another is passed; getters read the stored value back under the same column name.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        <DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, vw_LastDespatchPalletForPack.FieldNames.PackId)> _
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackId", 0)
            End Get
            Set(ByVal value As Int32)
                MyBase.SetFilter(TABLE_NAME, vw_LastDespatchPalletForPack.FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only: records one condition on the PackId column from a list of ids rather than a
        ''' single value, so there is no getter to read the list back.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                MyBase.SetFilter(TABLE_NAME, vw_LastDespatchPalletForPack.FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "DespatchRef", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, vw_LastDespatchPalletForPack.FieldNames.DespatchRef, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PackNumber", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, vw_LastDespatchPalletForPack.FieldNames.PackNumber, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, vw_LastDespatchPalletForPack.FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    Public Class FieldNames
        Public Const PackId As String = "PackId"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const PackNumber As String = "PackNumber"
        Public Const PalletNumber As String = "PalletNumber"
        ''' <summary>
        ''' Names the same four columns in the same order as ListAsDataTable's SELECT, but without
        ''' the dbo and view qualifiers.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackId, DespatchRef, PackNumber, PalletNumber FROM dbo.vw_LastDespatchPalletForPack"

        Public Shared Function ToArray() As String()
            Return New String() {PackId, DespatchRef, PackNumber, PalletNumber}
        End Function
    End Class

    ''' <summary>
    ''' Ordinals match the column order of ListAsDataTable's SELECT, so PackNumber = 2 reads the
    ''' third column of each returned row.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackId = 0
        DespatchRef = 1
        PackNumber = 2
        PalletNumber = 3
    End Enum


    ''' <summary>
    ''' Maps a property member to its view column; names match one to one, and any other member,
    ''' such as TableName, raises NotSupportedException naming that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
		Select Case m.Name
			Case "PackId"
				Return "PackId"
			Case "DespatchRef"
				Return "DespatchRef"
			Case "PackNumber"
				Return "PackNumber"
			Case "PalletNumber"
				Return "PalletNumber"

			Case Else
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function

	Public Overrides Function ToString() As String
		Return MyBase.GetType.Name
	End Function

	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim colsCsv As String = String.Empty
		Dim sortCsv As String = String.Empty
        Dim sql As String = "SELECT  dbo.vw_LastDespatchPalletForPack.PackId, dbo.vw_LastDespatchPalletForPack.DespatchRef, dbo.vw_LastDespatchPalletForPack.PackNumber, dbo.vw_LastDespatchPalletForPack.PalletNumber FROM dbo.vw_LastDespatchPalletForPack"
		' colsCsv and sortCsv stay empty here, so only the WHERE text built from filterArgs is
		' added to the fixed SELECT.
		Dim [where] As String = Data.CreateWhereFromArrayList(filterArgs)
		Try
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, [where], colsCsv, sortCsv)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
		Catch ex As Exception
			Throw New Exception(ex.Message)
		End Try
    End Function

#End Region

End Class
