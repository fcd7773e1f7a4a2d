' Reads rows of the vw_LocationsDisplay view into a DataTable, ordered by room code and then row
' code. A nested FilterArguments class collects typed conditions on room and row columns. Callers
' construct the class with system arguments and a transaction, set filter properties, then call
' ListAsDataTable. That method derives the WHERE clause from those filters and runs the query
' through the Data helpers. FieldNames, ToArray, ListAsDataTableColumnIndex and the select list
' all keep the same six-column order, which index-based reads of the result depend on.
#Region " vw_LocationsDisplay select "

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common

<Runtime.Serialization.DataContractAttribute()> _
Partial Public Class vw_LocationsDisplay

    ''' <summary>
    ''' Set by the constructor and handed unchanged to CreateCommand and ExecuteDataTable on every
    ''' ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Key shared by every filter property and by TableName, tying each filter entry to this view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_LocationsDisplay"

    Public Partial Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' Room and row ids each have a scalar property and a write-only list form; only the two
        ''' scalar id properties carry RadPropertyKey here.
        ''' </summary>
        <RadPropertyKey(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRoomId)> _
        Public Property LocationRoomId(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRoomId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRoomId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form of the room filter with no getter. It reaches the same LocationRoomId column
        ''' as Int32 and tags the entry with the name LocationRoomIds.
        ''' </summary>
        Public WriteOnly Property LocationRoomIds(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRoomId, DbType.Int32, value, arithOperator, "LocationRoomIds", "LocationRoomIds")
            End Set
        End Property

        ''' <summary>
        ''' Takes a List(Of Object) but still declares DbType.Int32. It passes the same
        ''' LocationRoomIds name strings as the integer-list property, so its values go on as Int32
        ''' parameters with no conversion here.
        ''' </summary>
        Public WriteOnly Property LocationRoomObjectIds(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As List(Of Object)
            Set(value As List(Of Object))
                SetFilter(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRoomId, DbType.Int32, value, arithOperator, "LocationRoomIds", "LocationRoomIds")
            End Set
        End Property

        <RadPropertyKey(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRowId)> _
        Public Property LocationRowId(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRowId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRowId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as LocationRoomIds, applied to the LocationRowId column under the name
        ''' LocationRowIds.
        ''' </summary>
        Public WriteOnly Property LocationRowIds(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRowId, DbType.Int32, value, arithOperator, "LocationRowIds", "LocationRowIds")
            End Set
        End Property

        Public Property LocationRoomCode(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As String
            Get
                ' Text filters pass an empty string as the getter's default, while the integer
                ' filters pass 0.
                Return GetFilterValue(Of String)(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRoomCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRoomCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property LocationRoomDescription(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As String
            Get
                Return GetFilterValue(Of String)(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRoomDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRoomDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property LocationRowCode(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As String
            Get
                Return GetFilterValue(Of String)(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRowCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.LocationRowCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the view's Columns field as an Int32, with 0 as the getter's default like the
        ''' id filters.
        ''' </summary>
        Public Property Columns(Optional ByVal arithOperator As String = BaseFilterArguments.ExactMatchOperator) As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.Columns, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_LocationsDisplay.TABLE_NAME, vw_LocationsDisplay.FieldNames.Columns, DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

    Public Class FieldNames

        Public Const LocationRoomId As String = "LocationRoomId"
        Public Const LocationRowId As String = "LocationRowId"
        Public Const LocationRoomCode As String = "LocationRoomCode"
        Public Const LocationRoomDescription As String = "LocationRoomDescription"
        Public Const LocationRowCode As String = "LocationRowCode"
        Public Const Columns As String = "Columns"
        ''' <summary>
        ''' Unlike ListAsDataTable, this select has no ORDER BY and no dbo.vw_LocationsDisplay
        ''' prefix on the columns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  LocationRoomId, LocationRowId, LocationRoomCode, LocationRoomDescription, LocationRowCode, Columns FROM dbo.vw_LocationsDisplay"

        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.LocationRoomId, FieldNames.LocationRowId, FieldNames.LocationRoomCode, FieldNames.LocationRoomDescription, FieldNames.LocationRowCode, FieldNames.Columns}
        End Function

    End Class

    ''' <summary>
    ''' Indexes into the DataTable from ListAsDataTable. LocationRowCode = 4 matches the fifth
    ''' selected column, so reordering sSelect needs a matching change here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        LocationRoomId = 0
        LocationRowId = 1
        LocationRoomCode = 2
        LocationRoomDescription = 3
        LocationRowCode = 4
        Columns = 5
    End Enum

    ''' <summary>
    ''' Maps a member name to the view column. All six supported names equal their columns, so
    ''' LocationRowCode returns "LocationRowCode". Any other name throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name

            Case "LocationRoomId"
                Return vw_LocationsDisplay.FieldNames.LocationRoomId

            Case "LocationRowId"
                Return vw_LocationsDisplay.FieldNames.LocationRowId

            Case "LocationRoomCode"
                Return vw_LocationsDisplay.FieldNames.LocationRoomCode

            Case "LocationRoomDescription"
                Return vw_LocationsDisplay.FieldNames.LocationRoomDescription

            Case "LocationRowCode"
                Return vw_LocationsDisplay.FieldNames.LocationRowCode

            Case "Columns"
                Return vw_LocationsDisplay.FieldNames.Columns

            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returns the runtime type name, for this class vw_LocationsDisplay, whatever the field
    ''' values.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return [GetType]().Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return vw_LocationsDisplay.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Unlike the pallet view, this listing always applies a fixed ORDER BY, whatever filters are
    ''' set.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sWhere As String
        Dim sGroupBy As String = String.Empty
        Dim sOrderBy As String = String.Empty

        Dim sSelect As String = "SELECT  " & _
                "dbo.vw_LocationsDisplay.LocationRoomId, " & _
                "dbo.vw_LocationsDisplay.LocationRowId, " & _
                "dbo.vw_LocationsDisplay.LocationRoomCode, " & _
                "dbo.vw_LocationsDisplay.LocationRoomDescription, " & _
                "dbo.vw_LocationsDisplay.LocationRowCode, " & _
                "dbo.vw_LocationsDisplay.Columns " & _
            "FROM dbo.vw_LocationsDisplay"

        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' Rooms come out in descending code order, rows ascending within each room. Room,row pairs
        ' (A,R2), (B,R1), (A,R1) return as (B,R1), (A,R1), (A,R2). The string carries the ORDER BY
        ' keyword itself.
        sOrderBy = "ORDER BY LocationRoomCode DESC, LocationRowCode ASC"

        Try
            ' Disposed by Using when ExecuteDataTable returns or throws.
            Using cmd As DbCommand = Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
                Return Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cmd)
            End Using

        Catch ex As System.Exception
            ' Any failure is rethrown as a new plain Exception with only the message text, so
            ' callers cannot catch provider-specific types.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Stores both arguments without checks; a Nothing transaction is passed on to the Data helpers
    ''' as Nothing.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

End Class
#End Region
