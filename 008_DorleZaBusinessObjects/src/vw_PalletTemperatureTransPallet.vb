' Reads rows of the pallet temperature view into a DataTable and describes that view's six columns
' for filtering. A caller constructs the class with system arguments and a transaction, fills a
' nested FilterArguments object through its properties, and passes it to ListAsDataTable. That
' method builds a WHERE clause from the filters and runs a fixed SELECT through the
' Torvovia.Core.Data helpers. FieldNames, ListAsDataTableColumnIndex and the SELECT list all keep
' the same column order, from TransHeaderId at 0 to Description at 5.
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract()> _
Public Class vw_PalletTemperatureTransPallet

    ''' <summary>
    ''' Set only by the constructor and handed to every command this instance creates, so all
    ''' queries from one instance run with the same system arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The same transaction is shared by every ListAsDataTable call on this instance, so those
    ''' reads take part in whatever work that transaction already holds.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    Public Const TABLE_NAME As String = "vw_PalletTemperatureTransPallet"


    ''' <summary>
    ''' Maps a reflected member to its column name by matching the member's name. Each of the six
    ''' supported names maps to a constant with identical text. Any other name, such as TableName,
    ''' throws NotSupportedException rather than returning a guess.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "TransHeaderId"
                GetPropertysFieldName = FieldNames.TransHeaderId
            Case "PalletId"
                GetPropertysFieldName = FieldNames.PalletId
            Case "PalletNumber"
                GetPropertysFieldName = FieldNames.PalletNumber
            Case "Status"
                GetPropertysFieldName = FieldNames.Status
            Case "PalletTemperatureValue"
                GetPropertysFieldName = FieldNames.PalletTemperatureValue
            Case "Description"
                GetPropertysFieldName = FieldNames.Description
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        ' Returns the runtime type name, which for this class is the same text as TABLE_NAME.
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments
                              ) As DataTable

        ' Sort and extra select expressions start empty, and this method never sets them before
        ' passing them to CreateCommand.
        Dim whereText As String
        Dim sortExpression As String = String.Empty
        Dim selectExpressions As String = String.Empty

        Const selectSqlStatement As String =
            "SELECT  dbo.vw_PalletTemperatureTransPallet.TransHeaderId, dbo.vw_PalletTemperatureTransPallet.PalletId, dbo.vw_PalletTemperatureTransPallet.PalletNumber, dbo.vw_PalletTemperatureTransPallet.Status, dbo.vw_PalletTemperatureTransPallet.PalletTemperatureValue, dbo.vw_PalletTemperatureTransPallet.Description" &
            " FROM dbo.vw_PalletTemperatureTransPallet"

        ' The WHERE text is built from the filter arguments before the command exists, and the
        ' same filterArgs are passed to CreateCommand as well.
        whereText = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command once ExecuteDataTable has returned its table,
            ' including when the Return exits the block early.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs,
                                                                                          mdbTransaction,
                                                                                          filterArgs,
                                                                                          selectSqlStatement,
                                                                                          whereText,
                                                                                          sortExpression,
                                                                                          selectExpressions)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs,
                                                     mdbTransaction,
                                                     cmd)
            End Using

        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the message text, without the
            ' original exception type or an inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' Both values are stored as they are, and ListAsDataTable depends on them for every query.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments,
                     transaction As System.Data.Common.DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Each property records a filter under TABLE_NAME and a column name, with a comparison
    ''' operator that defaults to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Get the value of filter parameter 
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey("vw_PalletTemperatureTransPallet", "TransHeaderId")>
        Public Property [TransHeaderId](Optional arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no TransHeaderId filter has been set, because 0 is passed as the
                ' default value.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TransHeaderId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "TransHeaderId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form that filters the same TransHeaderId column, with extra
        ''' "TransHeaderIds" names passed to SetFilter. Reading a list back is not offered.
        ''' </summary>
        Public WriteOnly Property [TransHeaderIds](Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "TransHeaderId", System.Data.DbType.Int32, value, arithOperator, "TransHeaderIds", "TransHeaderIds")
            End Set
        End Property
        ''' <summary>
        ''' Get the value of filter parameter 
        ''' </summary>
        Public Property [PalletId](Optional arithOperator As String = "=") As Integer
            Get
                ' As with TransHeaderId, a PalletId filter that was never set reads back as 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property [PalletIds](Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Targets the PalletId column with the list of values, in the same way as
                ' TransHeaderIds.
                SetFilter(TABLE_NAME, "PalletId", System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        ''' <summary>
        ''' Get the value of filter parameter 
        ''' </summary>
        Public Property [PalletNumber](Optional arithOperator As String = "=") As String
            Get
                ' Text filters read back as an empty string when unset.
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletNumber", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Get the value of filter parameter 
        ''' </summary>
        Public Property [Status](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Status", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Status", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Get the value of filter parameter 
        ''' </summary>
        Public Property [PalletTemperatureValue](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletTemperatureValue", "")
            End Get
            Set(ByVal value As String)
                ' The temperature is filtered as text with DbType.String, not as a number.
                SetFilter(TABLE_NAME, "PalletTemperatureValue", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Get the value of filter parameter 
        ''' </summary>
        Public Property [Description](Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Description", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Description", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Column-name constants used by GetPropertysFieldName and by any code that builds queries
    ''' against the view.
    ''' </summary>
    Public Class FieldNames

        Public Const [TransHeaderId] As String = "TransHeaderId"
        Public Const [PalletId] As String = "PalletId"
        Public Const [PalletNumber] As String = "PalletNumber"
        Public Const [Status] As String = "Status"
        Public Const [PalletTemperatureValue] As String = "PalletTemperatureValue"
        Public Const [Description] As String = "Description"
        ''' <summary>
        ''' Same six columns in the same order as ListAsDataTable's SELECT, but without the
        ''' view-qualified column prefixes.
        ''' </summary>
        Public Const OpenRecordSelect As String =
            "SELECT  TransHeaderId, PalletId, PalletNumber, Status, PalletTemperatureValue, Description" &
            " FROM dbo.vw_PalletTemperatureTransPallet"

        ''' <summary>
        ''' Returns a new array on each call, in the same order as ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
                     {[TransHeaderId], [PalletId], [PalletNumber], [Status], [PalletTemperatureValue], [Description]}
        End Function
    End Class

    ''' <summary>
    ''' Positions of the columns in the table returned by ListAsDataTable; for example, row column 4
    ''' holds PalletTemperatureValue.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        [TransHeaderId] = 0
        [PalletId] = 1
        [PalletNumber] = 2
        [Status] = 3
        [PalletTemperatureValue] = 4
        [Description] = 5
    End Enum

End Class
