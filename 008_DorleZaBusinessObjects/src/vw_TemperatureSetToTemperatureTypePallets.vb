' Reads rows of the vw_TemperatureSetToTemperatureTypePallets database view, which links
' temperature sets, temperature types, pallet types and pallets, and returns them as a DataTable.
' A caller builds the class with system arguments and a transaction, fills a nested
' FilterArguments object, and passes it to ListAsDataTable. That method turns the filters into
' WHERE text and runs a fixed SELECT through the Torvovia.Core.Data helpers. FieldNames holds the
' column names shared by the filter setters and GetPropertysFieldName, and the column-index enum
' follows the SELECT column order.
Imports System.Data.Common
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports Torvovia.Core

<Runtime.Serialization.DataContract()>
Public Class vw_TemperatureSetToTemperatureTypePallets
    ''' <summary>
    ''' Set once by the constructor and handed unchanged to every Torvovia.Core.Data call, together
    ''' with mdbTransaction; this class never commits or disposes the transaction itself.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Maps a property name from a filter expression to its view column. The name PalletTypeId
    ''' resolves to the column spelled "PalletTypeID". Any other name throws NotSupportedException,
    ''' so a new filterable column also needs a Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "TemperatureSetToTemperatureTypeId"
                Return vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureSetToTemperatureTypeId
            Case "TemperatureSetId"
                Return vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureSetId
            Case "PalletTypeId"
                Return vw_TemperatureSetToTemperatureTypePallets.FieldNames.PalletTypeId
            Case "PalletId"
                Return vw_TemperatureSetToTemperatureTypePallets.FieldNames.PalletId
            Case "TemperatureTypeId"
                Return vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureTypeId
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns only the class name, never any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public Const TABLE_NAME As String = "vw_TemperatureSetToTemperatureTypePallets"
    ''' <summary>
    ''' The same constant is the table key in every SetFilter call below, so filters and this name
    ''' always agree.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME
        End Get
    End Property

    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim whereStatement As String
        Dim joinStatement As String = String.Empty
        Dim unionStatement As String = String.Empty
        ' The column order here defines ListAsDataTableColumnIndex, so PalletId is column 3. The
        ' join and union texts stay empty, so only the view is queried.
        Const SelectStatement As String = "SELECT  dbo.vw_TemperatureSetToTemperatureTypePallets.TemperatureSetToTemperatureTypeId, dbo.vw_TemperatureSetToTemperatureTypePallets.TemperatureSetId, dbo.vw_TemperatureSetToTemperatureTypePallets.PalletTypeID, dbo.vw_TemperatureSetToTemperatureTypePallets.PalletId, dbo.vw_TemperatureSetToTemperatureTypePallets.TemperatureTypeId" & _
                 " FROM dbo.vw_TemperatureSetToTemperatureTypePallets"
        ' Built outside the Try, so an error while building the WHERE text reaches the caller with
        ' its original type.
        whereStatement = CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using disposes the command once the table is filled; the returned DataTable does
            ' not depend on it.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, SelectStatement, whereStatement, joinStatement, unionStatement)
                ListAsDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message, so they cannot
            ' catch by the original exception type.
            Throw New Exception(ex.Message)
        End Try
    End Function

#Region "Constructors"
    'Standard constructor.
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' Both values are stored without checks; every query from this instance runs with this
        ' transaction.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region

#Region "Column Names"
    ''' <summary>
    '''Field and property name constants.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames
        Public Const TemperatureSetToTemperatureTypeId As String = "TemperatureSetToTemperatureTypeId"
        Public Const TemperatureSetId As String = "TemperatureSetId"
        ''' <summary>
        ''' The value keeps the view's "PalletTypeID" spelling while the constant name ends in "Id";
        ''' code that looks up columns by string must use the value.
        ''' </summary>
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletId As String = "PalletId"
        Public Const TemperatureTypeId As String = "TemperatureTypeId"

        ''' <summary>
        ''' Lists the same five columns in the same order as SelectStatement, without the dbo view
        ''' prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TemperatureSetToTemperatureTypeId, TemperatureSetId, PalletTypeID, PalletId, TemperatureTypeId" & _
        " FROM dbo.vw_TemperatureSetToTemperatureTypePallets"
        ''' <summary>
        ''' Returns a new array on each call, in SELECT order, so index i matches
        ''' ListAsDataTableColumnIndex value i.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New System.String() {FieldNames.TemperatureSetToTemperatureTypeId, FieldNames.TemperatureSetId, FieldNames.PalletTypeId, FieldNames.PalletId, FieldNames.TemperatureTypeId}
        End Function

    End Class

    ''' <summary>
    '''Column indexs.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Values run from 0 to 4 in SELECT order; reordering the SELECT columns without this enum
        ''' breaks index-based reads.
        ''' </summary>
        TemperatureSetToTemperatureTypeId
        TemperatureSetId
        PalletTypeId
        PalletId
        TemperatureTypeId
    End Enum
#End Region

#Region "Filter Arguments"
    ''' <summary>
    ''' Argument to pass into the List method to filter the data returned.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Exact match table column filters
        ''' </summary>
        ''' <remarks></remarks>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_TemperatureSetToTemperatureTypePallets", "TemperatureSetToTemperatureTypeId")>
        Public Property TemperatureSetToTemperatureTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter looks up only the table and column, so the arithOperator argument has
                ' no effect on what it returns.
                Return Me.GetFilterValue(Of Integer)(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureSetToTemperatureTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Records a single Int32 filter with the given operator, so
                ' TemperatureSetToTemperatureTypeId(">") = 10 asks for ids above 10, and a plain
                ' assignment uses "=".
                SetFilter(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureSetToTemperatureTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only, because a list filter is stored through the list overload of SetFilter,
        ''' which takes the two extra name strings; the scalar getter above cannot read it back.
        ''' </summary>
        Public WriteOnly Property TemperatureSetToTemperatureTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureSetToTemperatureTypeId, DbType.Int32, value, arithOperator, "TemperatureSetToTemperatureTypeIds", "TemperatureSetToTemperatureTypeIds")
            End Set
        End Property
        ''' <summary>
        ''' Follows the same pattern as the first filter: an Int32 column, an operator that defaults
        ''' to "=", and a getter that ignores the operator.
        ''' </summary>
        Public Property TemperatureSetId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureSetId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureSetId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the TemperatureSetId filter, stored under the name "TemperatureSetIds".
        ''' </summary>
        Public WriteOnly Property TemperatureSetIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureSetId, DbType.Int32, value, arithOperator, "TemperatureSetIds", "TemperatureSetIds")
            End Set
        End Property
        ''' <summary>
        ''' Filters on the column spelled "PalletTypeID", taken from FieldNames, so the SQL matches
        ''' the view spelling.
        ''' </summary>
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.PalletTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.PalletTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the pallet type filter, stored under the name "PalletTypeIds".
        ''' </summary>
        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.PalletTypeId, DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property
        ''' <summary>
        ''' Scalar pallet filter, for example PalletId = 42 for rows of one pallet.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the pallet filter, stored under the name "PalletIds".
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        ''' <summary>
        ''' Scalar temperature type filter with the same operator and getter rules as the other
        ''' scalar filters.
        ''' </summary>
        Public Property TemperatureTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the temperature type filter, stored under the name "TemperatureTypeIds".
        ''' </summary>
        Public WriteOnly Property TemperatureTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_TemperatureSetToTemperatureTypePallets.TABLE_NAME, vw_TemperatureSetToTemperatureTypePallets.FieldNames.TemperatureTypeId, DbType.Int32, value, arithOperator, "TemperatureTypeIds", "TemperatureTypeIds")
            End Set
        End Property

    End Class

#End Region
End Class
