' Queries the database view dbo.vw_PalletLocations, which pairs pallets with their current
' location, product and facility, and returns the rows as a DataTable. A caller builds a nested
' FilterArguments object and passes it to ListAsDataTable. ListAsDataTable turns those arguments
' into the WHERE text through the Torvovia.Core.Data helpers. It runs the query under the settings
' and transaction given to the constructor. FieldNames holds the view's column names. Both the
' filter properties and GetPropertysFieldName use those names, so a column rename must be made
' there first.
Imports System.Data.Common

<System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_PalletLocations

    ''' <summary>
    ''' Set only by the constructor and passed unchanged to CreateCommand and ExecuteDataTable on
    ''' every query this instance makes.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' The transaction given at construction, so every ListAsDataTable call on this instance runs
    ''' inside that same transaction.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' SQL Server table name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletLocations"

    ''' <summary>
    ''' Maps a reflected member to the view column it filters on by matching the member's name. For
    ''' example, a MemberInfo named "ProductCode" returns FieldNames.ProductCode, which is
    ''' "ProductCode". Only the nine single-value names are listed, so the list setters such as
    ''' "PalletIds" fall through to the exception below.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PalletId"
                Return FieldNames.PalletId
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "PalletStatusDescription"
                Return FieldNames.PalletStatusDescription
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case "CurrentLocation"
                Return FieldNames.CurrentLocation
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "LocationFacilityId"
                Return FieldNames.LocationFacilityId
            Case "PalletFacilityId"
                Return FieldNames.PalletFacilityId
            Case Else
                ' Any member name not listed above ends here, including the plural list properties
                ' and OpenRecordSelect, so callers get a NotSupportedException instead of an empty
                ' column name.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select
    End Function

#Region " Auto Generated (Don't modify) "

    ''' <summary>
    ''' Returns the class name "vw_PalletLocations", not any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Returns the SQL Server table name (for use in SQL statements).
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns only the columns in the filter as a datatable object.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' Builds the SELECT text, gets the WHERE text from filterArgs, and hands all the pieces to
        ' CreateCommand. It then executes the resulting command with ExecuteDataTable on the
        ' stored settings and transaction.
        Dim cmdSelect As String
        Dim cmdWhere As String
        ' No ordering or grouping is added, so both stay empty strings and row order is whatever
        ' the database returns.
        Dim cmdOrderBy As String = String.Empty
        Dim cmdGroupBy As String = String.Empty

        ' The nine columns are listed in the same order as ListAsDataTableColumnIndex, so index 4
        ' of a returned row is CurrentLocation.
        cmdSelect = "SELECT " & _
            " dbo.vw_PalletLocations.PalletId, dbo.vw_PalletLocations.PalletNumber, dbo.vw_PalletLocations.PalletStatusDescription, dbo.vw_PalletLocations.FacilityDescription, dbo.vw_PalletLocations.CurrentLocation, dbo.vw_PalletLocations.ProductCode, dbo.vw_PalletLocations.ProductDescription, dbo.vw_PalletLocations.LocationFacilityId, dbo.vw_PalletLocations.PalletFacilityId FROM dbo.vw_PalletLocations"
        ' The filter values set on the FilterArguments object become the WHERE text here. If
        ' filterArgs has no filters set, the view is read without a restriction supplied by this
        ' class.
        cmdWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable has returned the table,
            ' and also when it throws.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, cmdSelect, cmdWhere, cmdOrderBy, cmdGroupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message, so a catch
            ' for a specific type such as DbException will not match here.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Keeps both arguments for later queries and does no database work of its own.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Used to specify the filter fields and their values.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' PalletId : Gets/Sets a value to filter the list by.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <Torvovia.Interfaces.RadPropertyKey(vw_PalletLocations.TABLE_NAME, FieldNames.PalletId)>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback value passed to GetFilterValue when reading this filter back.
                Return Me.GetFilterValue(Of Integer)(vw_PalletLocations.TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal Value As Integer)
                ' The optional index argument sets the comparison. For example, args.PalletId(">")
                ' = 100 stores a PalletId filter with operator ">" and value 100, while
                ' args.PalletId = 100 uses "=".
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' Filters the same PalletId column as the single-value property, but takes a list
                ' of values under the key "PalletIds". The property is write-only, so the list
                ' cannot be read back through this class.
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.PalletId, DbType.Int32, Value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' PalletNumber : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String filters fall back to "" when read.
                Return Me.GetFilterValue(Of String)(vw_PalletLocations.TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.PalletNumber, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletStatusDescription : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property PalletStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletLocations.TABLE_NAME, FieldNames.PalletStatusDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.PalletStatusDescription, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FacilityDescription : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletLocations.TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.FacilityDescription, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CurrentLocation : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property CurrentLocation(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletLocations.TABLE_NAME, FieldNames.CurrentLocation, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.CurrentLocation, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductCode : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletLocations.TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.ProductCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductDescription : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_PalletLocations.TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.ProductDescription, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' LocationFacilityId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property LocationFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletLocations.TABLE_NAME, FieldNames.LocationFacilityId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.LocationFacilityId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' LocationFacilityId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public WriteOnly Property LocationFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                ' Uses the same pattern as PalletIds: a list of LocationFacilityId values, stored
                ' under its own key.
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.LocationFacilityId, DbType.Int32, Value, arithOperator, "LocationFacilityIds", "LocationFacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' PalletFacilityId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public Property PalletFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_PalletLocations.TABLE_NAME, FieldNames.PalletFacilityId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.PalletFacilityId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletFacilityId : Gets/Sets a value to filter the list by.
        ''' </summary>
        Public WriteOnly Property PalletFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal Value As List(Of Integer))
                Me.SetFilter(vw_PalletLocations.TABLE_NAME, FieldNames.PalletFacilityId, DbType.Int32, Value, arithOperator, "PalletFacilityIds", "PalletFacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Constructor.
        ''' </summary>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants for the view, used by the filter properties and by
    ''' GetPropertysFieldName.
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const PalletStatusDescription As String = "PalletStatusDescription"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const CurrentLocation As String = "CurrentLocation"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const LocationFacilityId As String = "LocationFacilityId"
        Public Const PalletFacilityId As String = "PalletFacilityId"
        ''' <summary>
        ''' Selects every column of the view with no WHERE clause, in the same order as ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, PalletStatusDescription, FacilityDescription, CurrentLocation, ProductCode, ProductDescription, LocationFacilityId, PalletFacilityId FROM dbo.vw_PalletLocations"
        Public Shared Function ToArray() As String()
            ' Returns the nine column names in view order, which matches
            ' ListAsDataTableColumnIndex, so position 0 is PalletId and position 8 is
            ' PalletFacilityId.
            Return New String() {PalletId, PalletNumber, PalletStatusDescription, FacilityDescription, CurrentLocation, ProductCode, ProductDescription, LocationFacilityId, PalletFacilityId}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the table that ListAsDataTable returns, matching the
    ''' order of its SELECT list.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId = 0
        PalletNumber = 1
        PalletStatusDescription = 2
        FacilityDescription = 3
        CurrentLocation = 4
        ProductCode = 5
        ProductDescription = 6
        LocationFacilityId = 7
        PalletFacilityId = 8
    End Enum

#End Region 'Auto Generated (Don't modify)

End Class
