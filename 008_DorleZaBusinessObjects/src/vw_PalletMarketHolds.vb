' Reads rows from the view vw_PalletMarketHolds, with columns PalletId, PalletNumber and MarketId,
' into a DataTable. Conditions are set on a FilterArguments instance, each property recording a
' value against this view's TABLE_NAME and a FieldNames column. ListAsDataTable turns those
' conditions into WHERE text, builds a command around a fixed SELECT, and runs it using the system
' arguments and transaction given to the constructor.
#Region "Imports"

Imports Torvovia.Interfaces

#End Region

<Global.System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_PalletMarketHolds

#Region "Attributes"

    Private mSysArgs As ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction
    Public Const TABLE_NAME As String = "vw_PalletMarketHolds"

    ''' <summary>
    ''' Maps a member name to its SQL column. Here all three names match their column strings
    ''' exactly, and any other name throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim pr As String
        Select Case m.Name
            Case "PalletId"
                pr = FieldNames.PalletId
            Case "PalletNumber"
                pr = FieldNames.PalletNumber
            Case "MarketId"
                pr = FieldNames.MarketId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return pr
    End Function

#End Region

    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function


    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property


#Region "Class methods"

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sWhere As String

        Dim sOrderBy As String = String.Empty
        Dim sGroupBy As String = String.Empty

        ' The three selected columns match FieldNames and ListAsDataTableColumnIndex one for one,
        ' so column index 2 of the result is MarketId.
        Dim selSql As String = "SELECT  " _
& "dbo.vw_PalletMarketHolds.PalletId, " _
& "dbo.vw_PalletMarketHolds.PalletNumber, " _
& "dbo.vw_PalletMarketHolds.MarketId " _
& "FROM dbo.vw_PalletMarketHolds"

        ' Computed outside the Try, so errors while building the WHERE text keep their original
        ' type. Errors from creating or running the command are rewrapped as a plain Exception
        ' carrying only the message.
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            Dim dt As DataTable
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, _
                                                                                          mdbTransaction, _
                                                                                          filterArgs, _
                                                                                          selSql, _
                                                                                          sWhere, _
                                                                                          sOrderBy, _
                                                                                          sGroupBy)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try


    End Function


#End Region

#Region "Structures"

    Public Class FilterArguments

        Inherits Torvovia.Core.BaseFilterArguments


        ''' <summary>
        ''' Only this property carries the DisplayName and RadPropertyKey attributes. Its getter
        ''' ignores arithOperator and passes 0 as the fallback value.
        ''' </summary>
        <System.ComponentModel.DisplayName("False"), _
         RadPropertyKey("vw_PalletMarketHolds", "PalletId")> _
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of System.Int32)(vw_PalletMarketHolds.TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(vw_PalletMarketHolds.TABLE_NAME, FieldNames.PalletId, Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)

            Set(ByVal Value As System.Collections.Generic.List(Of Int32))
                SetFilter(vw_PalletMarketHolds.TABLE_NAME, FieldNames.PalletId, Data.DbType.Int32, Value, arithOperator, "PalletIds", "PalletIds")

            End Set
        End Property


        ''' <summary>
        ''' In vw_PalletListForUndespatchMarketStore, PalletNumber is a String filtered as
        ''' AnsiString. Here it is an Integer filtered as DbType.Int32, with 0 as the getter's
        ''' fallback, and it has no list form.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of System.Int32)(vw_PalletMarketHolds.TABLE_NAME, FieldNames.PalletNumber, 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(vw_PalletMarketHolds.TABLE_NAME, FieldNames.PalletNumber, Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property


        Public Property MarketId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of System.Int32)(vw_PalletMarketHolds.TABLE_NAME, FieldNames.MarketId, 0)

            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(vw_PalletMarketHolds.TABLE_NAME, FieldNames.MarketId, Data.DbType.Int32, Value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' List form of MarketId, writing to the same column as the scalar property. Being
        ''' write-only, the list can't be read back through this class.
        ''' </summary>
        Public WriteOnly Property MarketIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Int32)

            Set(ByVal Value As System.Collections.Generic.List(Of Int32))
                SetFilter(vw_PalletMarketHolds.TABLE_NAME, FieldNames.MarketId, Data.DbType.Int32, Value, arithOperator, "MarketIds", "MarketIds")

            End Set
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

    End Class


    ''' <summary>
    ''' The sql column names in the table/view: vw_PalletMarketHolds
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const MarketId As String = "MarketId"
        Public Shared Function ToArray() As String()
            Return New String() {PalletId, PalletNumber, MarketId}
        End Function


        ''' <summary>
        ''' Same three columns as ListAsDataTable, but without schema and view qualification.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, MarketId FROM dbo.vw_PalletMarketHolds"
    End Class

    'The index of columns in the dataTable returned from 'ListAsDataTable'
    Public Enum ListAsDataTableColumnIndex As Integer

        PalletId = 0
        PalletNumber = 1
        MarketId = 2

    End Enum

#End Region


    ''' <summary>
    ''' Binds the instance to one ISystemArguments and one DbTransaction. Nothing else sets these
    ''' fields, so a different transaction needs a new instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
