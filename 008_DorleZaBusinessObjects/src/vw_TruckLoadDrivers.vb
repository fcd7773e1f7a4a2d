' Reads rows from the database view dbo.vw_TruckLoadDrivers, which holds eight truck-load and
' driver columns, and returns them as a DataTable. A caller first fills the nested
' FilterArguments: each property setter records a condition on one column. The caller then passes
' those arguments to ListAsDataTable, which turns them into a WHERE clause and builds and runs the
' command through the shared Data helpers. The system arguments and transaction given to the
' constructor are kept and reused for every query made by the instance.
Imports Torvovia.Core
Imports System.Reflection
Imports Torvovia.Interfaces


<System.Runtime.Serialization.DataContract>
Public Class vw_TruckLoadDrivers

    ''' <summary>
    ''' Set only by the constructor and passed to each Data call in ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Every query from this instance runs with the transaction the constructor received, alongside
    ''' mSysArgs.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Returned by TableName and used by FilterArguments as the table key of every filter it
    ''' records.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_TruckLoadDrivers"


    Public Class FieldNames
        Public Const TruckLoadNumber As String = "TruckLoadNumber"
        Public Const DriverName As String = "DriverName"
        Public Const TruckLoadDate As String = "TruckLoadDate"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const TruckLoadId As String = "TruckLoadId"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const DriverId As String = "DriverId"
        Public Const FacilityId As String = "FacilityId"


        ''' <summary>
        ''' Returns a new array on each call, in the same column order as ListAsDataTableColumnIndex
        ''' and the select lists, so index 2 is TruckLoadDate.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {TruckLoadNumber,
                   DriverName,
                   TruckLoadDate,
                   TransportCompanyId,
                   TruckLoadId,
                   TransportCompanyDescription,
                   DriverId,
                   FacilityId}
        End Function

        ''' <summary>
        ''' Selects the same eight columns in the same order as ListAsDataTable, but with
        ''' unqualified column names.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TruckLoadNumber, DriverName, TruckLoadDate, TransportCompanyId, TruckLoadId, TransportCompanyDescription, DriverId, FacilityId FROM dbo.vw_TruckLoadDrivers"
    End Class


    ''' <summary>
    ''' Maps a member used in a filter expression to its column name; each of the eight view columns
    ''' maps to a column of the same name, and any other member, such as TableName, throws
    ''' NotSupportedException naming that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "TruckLoadNumber"
                Return "TruckLoadNumber"
            Case "DriverName"
                Return "DriverName"
            Case "TruckLoadDate"
                Return "TruckLoadDate"
            Case "TransportCompanyId"
                Return "TransportCompanyId"
            Case "TruckLoadId"
                Return "TruckLoadId"
            Case "TransportCompanyDescription"
                Return "TransportCompanyDescription"
            Case "DriverId"
                Return "DriverId"
            Case "FacilityId"
                Return "FacilityId"
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function


    ''' <summary>
    ''' Gives the column positions in the DataTable returned by ListAsDataTable, which follow the
    ''' order of its select list; if that list is reordered, these values must change with it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        TruckLoadNumber = 0
        DriverName = 1
        TruckLoadDate = 2
        TransportCompanyId = 3
        TruckLoadId = 4
        TransportCompanyDescription = 5
        DriverId = 6
        FacilityId = 7
    End Enum


    ''' <summary>
    ''' Builds the WHERE text from filterArgs, creates a command from the fixed select, the WHERE
    ''' text and empty ordering and grouping, then executes it into a DataTable using the stored
    ''' system arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable

        ' Both stay empty, so no ordering or grouping is passed to CreateCommand.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)

        ' Column names are qualified with the view name, unlike FieldNames.OpenRecordSelect.
        Const selectStr As String = "SELECT  dbo.vw_TruckLoadDrivers.TruckLoadNumber, dbo.vw_TruckLoadDrivers.DriverName, dbo.vw_TruckLoadDrivers.TruckLoadDate, dbo.vw_TruckLoadDrivers.TransportCompanyId, dbo.vw_TruckLoadDrivers.TruckLoadId, dbo.vw_TruckLoadDrivers.TransportCompanyDescription, dbo.vw_TruckLoadDrivers.DriverId, dbo.vw_TruckLoadDrivers.FacilityId FROM dbo.vw_TruckLoadDrivers"

        Try
            ' The Using block disposes the command after execution, including when execution
            ' throws.
            Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStr, where, orderBy, groupBy)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception that carries only the original
            ' message, without an inner exception.
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    Public Overrides Function ToString() As String
        ' Uses the runtime type, so a derived class would report its own name.
        Return Me.GetType.Name
    End Function


    ''' <summary>
    ''' Stores both arguments without checking them. Every later query depends on these two values.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Each setter records a condition keyed by TABLE_NAME and a column, with its DbType and an
    ''' operator that defaults to "=". Each getter reads back the stored value, or the fallback
    ''' given as the third argument: "" for strings, 0 for integers and DateTime.MinValue for the
    ''' date.
    ''' </summary>
    Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

        <RadPropertyKey(TABLE_NAME, "TruckLoadNumber"), System.ComponentModel.DisplayName("False")>
        Public Property TruckLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TruckLoadNumber", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TruckLoadNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property



        Public Property DriverName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DriverName", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "DriverName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property



        ''' <summary>
        ''' Reading this property returns DateTime.MinValue when no date filter has been set.
        ''' </summary>
        Public Property TruckLoadDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "TruckLoadDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "TruckLoadDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from/to range on the TruckLoadDate column through SetDateRange, instead of one
        ''' value with an operator.
        ''' </summary>
        Public Sub TruckLoadDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "TruckLoadDate", fromDate, toDate)
        End Sub

        Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "TransportCompanyId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Write-only list variant of TransportCompanyId. It filters the same column but passes the
        ''' whole list, for example {3, 7}, plus two extra names to SetFilter, and it has no getter
        ''' to read back.
        ''' </summary>
        Public WriteOnly Property TransportCompanyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator, "TransportCompanyIds", "TransportCompanyIds")
            End Set
        End Property

        Public Property TruckLoadId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "TruckLoadId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "TruckLoadId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' List variant for TruckLoadId; it filters the same column and passes the extra names
        ''' TruckLoadIds.
        ''' </summary>
        Public WriteOnly Property TruckLoadIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "TruckLoadId", DbType.Int32, value, arithOperator, "TruckLoadIds", "TruckLoadIds")
            End Set
        End Property

        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property



        Public Property DriverId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "DriverId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "DriverId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' List variant for DriverId, built the same way as the other list setters.
        ''' </summary>
        Public WriteOnly Property DriverIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "DriverId", DbType.Int32, value, arithOperator, "DriverIds", "DriverIds")
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(value As Int32)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' List variant for FacilityId, the last column in the view's column order.
        ''' </summary>
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

    End Class

End Class
