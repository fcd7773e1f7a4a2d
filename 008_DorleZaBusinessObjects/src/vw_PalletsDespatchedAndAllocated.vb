' Gives read-only access to the dbo.vw_PalletsDespatchedAndAllocated view. FilterArguments records
' filters on its three columns. ListAsDataTable converts those filters to a WHERE string and runs
' a fixed SELECT, using the system arguments and transaction stored at construction. The
' DespatchId member name maps to the column spelled DespatchID throughout the filter keys,
' FieldNames and SQL.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Data.Linq.Mapping
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.Serialization

Imports Torvovia.Interfaces
Imports Torvovia.Core


<DataContract()>
Public Class vw_PalletsDespatchedAndAllocated
	Private mSysArgs As ISystemArguments
    Private mdbTransaction As DBTransaction

    Public Const TABLE_NAME As String = "vw_PalletsDespatchedAndAllocated"

    ''' <summary>
    ''' The only entry that changes its input: member DespatchId becomes column DespatchID, while
    ''' PalletId and PalletNumber pass through and any other name raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
			Case "DespatchId"
				Return "DespatchID"
			Case "PalletId"
				Return "PalletId"
			Case "PalletNumber"
				Return "PalletNumber"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString As String
        ' Essentially return the class name
        Return Me.GetType().Name
    End Function
    
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filter key and attribute both use the column spelling DespatchID, matching
        ''' GetPropertysFieldName, so filters set here and filters built from the DespatchId member
        ''' share one key.
        ''' </summary>
        <RadPropertyKey(vw_PalletsDespatchedAndAllocated.TABLE_NAME, "DespatchID")> Public Property DespatchId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Writes the whole list under the same DespatchID key as the single-value property, with
        ''' the optional operator defaulting to "=".
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_PalletsDespatchedAndAllocated.TABLE_NAME, "PalletId")> Public Property PalletId(Optional arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        <RadPropertyKey(vw_PalletsDespatchedAndAllocated.TABLE_NAME, "PalletNumber")> Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property

    End Class


    Public Class FieldNames

		Public Const DespatchId       As String = "DespatchID"
		Public Const PalletId       As String = "PalletId"
		Public Const PalletNumber       As String = "PalletNumber"

		Public Const OpenRecordSelect As String = "SELECT " & _
										   " DespatchID, " & _
										   "PalletId, " & _
										   "PalletNumber " & _
										   "FROM dbo.vw_PalletsDespatchedAndAllocated"

        ''' <summary>
        ''' Order matches the SELECT list and the column-index enum: DespatchID, PalletId,
        ''' PalletNumber.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {
                    DespatchId, 
                    PalletId, 
                    PalletNumber 
                    } 
        End Function

    End Class
	
    ''' <summary>
    ''' Builds the WHERE string from filterArgs, then passes the three-column SELECT, that string
    ''' and empty suffix and orderBy to CreateCommand, returning the DataTable before the Using
    ''' block disposes the command.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim suffix = String.Empty
        Dim orderBy = String.Empty
        Dim sqlText As String = "SELECT " & _
                                " dbo.vw_PalletsDespatchedAndAllocated.DespatchID, " & _
                                "dbo.vw_PalletsDespatchedAndAllocated.PalletId, " & _
                                "dbo.vw_PalletsDespatchedAndAllocated.PalletNumber " & _
                                "FROM dbo.vw_PalletsDespatchedAndAllocated"
        Dim whereString As String
        whereString = CreateWhereFromArrayList(filterArgs)

        Try
            Using selectCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlText, whereString, suffix, orderBy)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, selectCommand)
            End Using

        Catch ex As Exception
            ' Callers receive a plain Exception with only the original message, so they can't
            ' catch by the original exception type.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' DespatchId is 0, PalletId 1 and PalletNumber 2; these must stay aligned with the column
    ''' order in sqlText.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
	
		DespatchId
		PalletId
		PalletNumber
	End Enum
	
    ''' <summary>
    ''' Stores the arguments passed on to every query this instance runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
End Class
