' Reads rows from the vw_TabletTruckLoadDespatchingData database view into a DataTable, with
' optional filtering and a fixed ascending sort on TruckLoadDate. A caller fills a FilterArguments
' object, whose properties each pass a column name, a DbType, a value and a comparison operator to
' the inherited SetFilter, then hands it to ListAsDataTable on an instance built with system
' arguments and a transaction. ListAsDataTable turns those filters into a where clause and, when
' an application registry setting is on, sends the whole query to the
' vw_TabletTruckLoadDespatchingDataOriginals view instead. FieldNames holds the column names, and
' GetPropertysFieldName and ListAsDataTableColumnIndex tie property names and result positions to
' them.
Option Explicit On
Option Strict On

Imports Torvovia.Core
Imports DorleZa.DapperObjects
Imports Dapper
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.ComponentModel


''' <summary>
''' Marked as a data contract, but the class itself has no data members of its own; it holds only
''' the query context and the nested filter and field-name types.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class vw_TabletTruckLoadDespatchingData

    ''' <summary>
    ''' Passed to Registry.AppReg, Data.CreateCommand and Data.ExecuteDataTable in ListAsDataTable,
    ''' so the setting lookup and the query both use the arguments given at construction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed unchanged to both the command builder and the executor, so every query from this
    ''' instance runs under whatever transaction the constructor received.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' The view name used both as the FROM target and as the table key each filter is stored under.
    ''' ListAsDataTable replaces every occurrence of this text when the original-pallets setting is
    ''' on.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_TabletTruckLoadDespatchingData"

    ' Values the filter getters return when no filter is set.
    Private Const NULL_STRING As String = ""
    ''' <summary>
    ''' Integer.MinValue is -2147483648, so an integer filter deliberately set to that value reads
    ''' back exactly like one that was never set.
    ''' </summary>
    Private Const NULL_INTEGER As Integer = Integer.MinValue
    ''' <summary>
    ''' Decimal.MinValue is the most negative Decimal, used only by the Quantity getter as its unset
    ''' marker; a Quantity filter equal to it cannot be told apart from no filter.
    ''' </summary>
    Private Const NULL_DECIMAL As Decimal = Decimal.MinValue
    ''' <summary>
    ''' Date.MinValue is midnight on 1 January 0001; the four date getters return it when their
    ''' filter is absent, so callers test for that value rather than Nothing.
    ''' </summary>
    Private Shared ReadOnly NULL_DATE As Date = Date.MinValue

    ''' <summary>
    ''' Maps a property's member name to its view column name, for building filter expressions from
    ''' member references. Matching is by exact, case-sensitive name through Select Case, and any
    ''' name not listed, including PalletSpace, throws NotSupportedException instead of returning a
    ''' default.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name

            Case "TruckLoadId" : Return FieldNames.TruckLoadId
            Case "TruckLoadNumber" : Return FieldNames.TruckLoadNumber
            Case "TruckLoadDate" : Return FieldNames.TruckLoadDate
            Case "TransportCompanyDescription" : Return FieldNames.TransportCompanyDescription
            Case "OrderNumber" : Return FieldNames.OrderNumber
            Case "CustomerDescription" : Return FieldNames.CustomerDescription
            Case "DespatchPalletNumber" : Return FieldNames.DespatchPalletNumber
            Case "LocationRoomCode" : Return FieldNames.LocationRoomCode
            Case "ProductDescription" : Return FieldNames.ProductDescription
            Case "LoadedDate" : Return FieldNames.LoadedDate
            ' The column text differs in case from the property name here: FieldNames.DespatchId
            ' is "DespatchID", matching the SELECT list and the filter setters.
            Case "DespatchId" : Return FieldNames.DespatchId
            Case "DespatchRef" : Return FieldNames.DespatchRef
            ' As with DespatchId, the column text returned is "OrderID" with an upper-case D, not
            ' the property name.
            Case "OrderId" : Return FieldNames.OrderId
            Case "TransportCompanyId" : Return FieldNames.TransportCompanyId
            Case "TruckLoadPalletId" : Return FieldNames.TruckLoadPalletId
            Case "LoadedPalletId" : Return FieldNames.LoadedPalletId
            Case "ProductCode" : Return FieldNames.ProductCode
            Case "ProductId" : Return FieldNames.ProductId
            Case "DespatchPalletId" : Return FieldNames.DespatchPalletId
            Case "DespatchPalletStatusId" : Return FieldNames.DespatchPalletStatusId
            Case "FacilityId" : Return FieldNames.FacilityId
            Case "TransportCompanyCode" : Return FieldNames.TransportCompanyCode
            Case "IsLoaded" : Return FieldNames.IsLoaded
            Case "DestinationRegionDescription" : Return FieldNames.DestinationRegionDescription
            Case "DestinationRegionCode" : Return FieldNames.DestinationRegionCode
            Case "FacilityCode" : Return FieldNames.FacilityCode
            Case "Quantity" : Return FieldNames.Quantity
            Case "EstimatedArrivalDate" : Return FieldNames.EstimatedArrivalDate
            Case "TruckReference" : Return FieldNames.TruckReference
            Case "DriverCode" : Return FieldNames.DriverCode
            Case "DriverName" : Return FieldNames.DriverName
            Case "DriverId" : Return FieldNames.DriverId
            Case "FullSpaces" : Return FieldNames.FullSpaces
            Case "PalletTypeCode" : Return FieldNames.PalletTypeCode
            Case "Comments" : Return FieldNames.Comments
            Case "ActualDepartureDate" : Return FieldNames.ActualDepartureDate
            ' The message names the member, so a failure here shows which property was used in an
            ' expression that has no column mapping.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns only the type name, so two instances print the same whatever their arguments or
    ''' transaction.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Always returns the base view name, even when ListAsDataTable is querying the Originals view
    ''' under the registry setting.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Zero-based positions of columns in the DataTable from ListAsDataTable, in the same order as
    ''' its SELECT list and FieldNames.ToArray. For example,
    ''' row(ListAsDataTableColumnIndex.Quantity) reads position 26. The SELECT also returns
    ''' PalletSpace at position 36, which has no member here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        TruckLoadId = 0
        TruckLoadNumber = 1
        TruckLoadDate = 2
        TransportCompanyDescription = 3
        OrderNumber = 4
        CustomerDescription = 5
        DespatchPalletNumber = 6
        LocationRoomCode = 7
        ProductDescription = 8
        LoadedDate = 9
        DespatchId = 10
        DespatchRef = 11
        OrderId = 12
        TransportCompanyId = 13
        TruckLoadPalletId = 14
        LoadedPalletId = 15
        ProductCode = 16
        ProductId = 17
        DespatchPalletId = 18
        DespatchPalletStatusId = 19
        FacilityId = 20
        TransportCompanyCode = 21
        IsLoaded = 22
        DestinationRegionDescription = 23
        DestinationRegionCode = 24
        FacilityCode = 25
        Quantity = 26
        EstimatedArrivalDate = 27
        TruckReference = 28
        DriverCode = 29
        DriverName = 30
        DriverId = 31
        FullSpaces = 32
        PalletTypeCode = 33
        Comments = 34
        ActualDepartureDate = 35
    End Enum

    ''' <summary>
    ''' Builds the SELECT text, a where clause from the filters and a fixed ORDER BY, optionally
    ''' points all three at the Originals view, then runs them as one command. The where clause must
    ''' be built before the rename step so that any view name inside it is rewritten along with the
    ''' rest.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim whereClauseString As String
        Dim prefix As String = String.Empty
        Dim orderBy As String = String.Empty
        ' Every column is qualified with dbo and the view name, which is what lets a single
        ' Replace of TABLE_NAME below switch the whole statement to another view. Thirty-seven
        ' columns are listed; the last, PalletSpace, has no FieldNames constant or enum member.
        Dim sql As String = "SELECT  dbo.vw_TabletTruckLoadDespatchingData.TruckLoadId, dbo.vw_TabletTruckLoadDespatchingData.TruckLoadNumber, dbo.vw_TabletTruckLoadDespatchingData.TruckLoadDate, dbo.vw_TabletTruckLoadDespatchingData.TransportCompanyDescription, dbo.vw_TabletTruckLoadDespatchingData.OrderNumber, dbo.vw_TabletTruckLoadDespatchingData.CustomerDescription, dbo.vw_TabletTruckLoadDespatchingData.DespatchPalletNumber, dbo.vw_TabletTruckLoadDespatchingData.LocationRoomCode, dbo.vw_TabletTruckLoadDespatchingData.ProductDescription, dbo.vw_TabletTruckLoadDespatchingData.LoadedDate, dbo.vw_TabletTruckLoadDespatchingData.DespatchID, dbo.vw_TabletTruckLoadDespatchingData.DespatchRef, dbo.vw_TabletTruckLoadDespatchingData.OrderID, dbo.vw_TabletTruckLoadDespatchingData.TransportCompanyId, dbo.vw_TabletTruckLoadDespatchingData.TruckLoadPalletId, dbo.vw_TabletTruckLoadDespatchingData.LoadedPalletId, dbo.vw_TabletTruckLoadDespatchingData.ProductCode, dbo.vw_TabletTruckLoadDespatchingData.ProductId, dbo.vw_TabletTruckLoadDespatchingData.DespatchPalletId, dbo.vw_TabletTruckLoadDespatchingData.DespatchPalletStatusId, dbo.vw_TabletTruckLoadDespatchingData.FacilityId, dbo.vw_TabletTruckLoadDespatchingData.TransportCompanyCode, dbo.vw_TabletTruckLoadDespatchingData.IsLoaded, dbo.vw_TabletTruckLoadDespatchingData.DestinationRegionDescription, dbo.vw_TabletTruckLoadDespatchingData.DestinationRegionCode, dbo.vw_TabletTruckLoadDespatchingData.FacilityCode, dbo.vw_TabletTruckLoadDespatchingData.Quantity, dbo.vw_TabletTruckLoadDespatchingData.EstimatedArrivalDate, dbo.vw_TabletTruckLoadDespatchingData.TruckReference, dbo.vw_TabletTruckLoadDespatchingData.DriverCode, dbo.vw_TabletTruckLoadDespatchingData.DriverName, dbo.vw_TabletTruckLoadDespatchingData.DriverId, dbo.vw_TabletTruckLoadDespatchingData.FullSpaces, dbo.vw_TabletTruckLoadDespatchingData.PalletTypeCode, dbo.vw_TabletTruckLoadDespatchingData.Comments, dbo.vw_TabletTruckLoadDespatchingData.ActualDepartureDate, dbo.vw_TabletTruckLoadDespatchingData.PalletSpace FROM dbo.vw_TabletTruckLoadDespatchingData"

        ' Builds the where text from the filters that the FilterArguments setters recorded; prefix
        ' stays empty and orderBy is only set below.
        whereClauseString = Data.CreateWhereFromArrayList(filterArgs)
        ' Rows always come back ordered by TruckLoadDate ascending; no filter argument changes
        ' this ordering.
        orderBy = " ORDER BY dbo.vw_TabletTruckLoadDespatchingData.TruckLoadDate ASC"
        ' Read on every call through the stored system arguments, so a change to this setting
        ' takes effect on the next query without rebuilding the object.
        If Registry.AppReg(mSysArgs).ShowOriginalPalletsV2 Then
            ' String.Replace changes every occurrence, so
            ' "dbo.vw_TabletTruckLoadDespatchingData.TruckLoadId" becomes
            ' "dbo.vw_TabletTruckLoadDespatchingDataOriginals.TruckLoadId", and the FROM target
            ' changes the same way; the Originals view must therefore expose the same column
            ' names.
            sql = sql.Replace(TABLE_NAME, "vw_TabletTruckLoadDespatchingDataOriginals")
            orderBy = orderBy.Replace(TABLE_NAME, "vw_TabletTruckLoadDespatchingDataOriginals")
            ' Without this step, any filter text naming the base view would refer to a table not
            ' in the FROM clause once the SQL had been switched.
            whereClauseString = whereClauseString.Replace(TABLE_NAME, "vw_TabletTruckLoadDespatchingDataOriginals")
        End If

        Try

            Dim dataSet As DataTable
            ' The filter arguments go to CreateCommand alongside the where text, together with the
            ' stored system arguments and transaction. The Using block disposes the command once
            ' the DataTable has been filled, and the returned table stays usable after that.
            Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClauseString, orderBy, prefix)
                dataSet = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            Return dataSet

        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message; the original
            ' exception type and its stack trace are not attached, so catching a specific
            ' data-provider exception type above this method will not match.
            Throw New Exception(ex.message)
        End Try

    End Function

    ''' <summary>
    ''' Both values are kept for the life of the instance and read by every ListAsDataTable call;
    ''' nothing here checks them, so a missing argument only shows up when the query runs.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Filter settings for ListAsDataTable, one property per view column. Each scalar setter
    ''' records a filter keyed by TABLE_NAME and the column name, with a DbType and an operator
    ''' defaulting to "="; each getter returns the stored value or the matching NULL_ constant. List
    ''' setters and DateRangeSet methods store multi-value and range filters on the same columns.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only this property carries the DisplayName and RadPropertyKey attributes; the key pairs
        ''' TABLE_NAME with the same column text that SetFilter uses.
        ''' </summary>
        <DisplayName("False"), RadPropertyKey(TABLE_NAME, "TruckLoadId")>
        Public Property TruckLoadId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' This getter falls back to NULL_INTEGER when no filter is set, like the other
                ' integer getters. Code that tests for an unset TruckLoadId must compare with
                ' NULL_INTEGER.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TruckLoadId", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "TruckLoadId", DbType.Int32, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' Write-only: a list filter is stored under the same singular column TruckLoadId, with the
        ''' plural property name passed twice as extra arguments, and no getter reads it back.
        ''' </summary>
        Public WriteOnly Property TruckLoadIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)

            Set(value As [List](Of Integer))
                SetFilter(TABLE_NAME, "TruckLoadId", DbType.Int32, value, arithOperator, "TruckLoadIds", "TruckLoadIds")
            End Set

        End Property

        Public Property TruckLoadNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TruckLoadNumber", NULL_STRING)
            End Get

            Set(ByVal value As String)
                ' String filters are sent as DbType.AnsiString, the non-Unicode string type; every
                ' string setter in this class follows this pattern.
                SetFilter(TABLE_NAME, "TruckLoadNumber", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property TruckLoadDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "TruckLoadDate", NULL_DATE)
            End Get

            Set(ByVal value As Date)
                ' Dates are sent as DbType.DateTime, so the time part of the value goes with the
                ' filter as well as the day.
                SetFilter(TABLE_NAME, "TruckLoadDate", DbType.DateTime, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' Stores a from/to range on the TruckLoadDate column through SetDateRange rather than a
        ''' single operator comparison; it is independent of the TruckLoadDate property.
        ''' </summary>
        Public Sub TruckLoadDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "TruckLoadDate", fromDate, toDate)
        End Sub

        Public Property TransportCompanyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyDescription", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TransportCompanyDescription", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OrderNumber", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomerDescription", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property DespatchPalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchPalletNumber", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchPalletNumber", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property LocationRoomCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LocationRoomCode", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "LocationRoomCode", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property LoadedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "LoadedDate", NULL_DATE)
            End Get

            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "LoadedDate", DbType.DateTime, value, arithOperator)
            End Set

        End Property

        Public Sub LoadedDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "LoadedDate", fromDate, toDate)
        End Sub

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Stored under "DespatchID" to match the column spelling in the SELECT; the
                ' property name itself ends in "Id".
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)

            Set(value As [List](Of Integer))
                ' The list filter for DespatchIds uses the same "DespatchID" column text as the
                ' scalar property, so both describe one column.
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set

        End Property

        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DespatchRef", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' As with DespatchId, the stored column text is "OrderID", matching the view's
                ' column spelling.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)

            Set(value As [List](Of Integer))
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set

        End Property

        Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TransportCompanyId", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public WriteOnly Property TransportCompanyIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)

            Set(value As [List](Of Integer))
                SetFilter(TABLE_NAME, "TransportCompanyId", DbType.Int32, value, arithOperator, "TransportCompanyIds", "TransportCompanyIds")
            End Set

        End Property

        Public Property TruckLoadPalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TruckLoadPalletId", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "TruckLoadPalletId", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public WriteOnly Property TruckLoadPalletIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)

            Set(value As [List](Of Integer))
                SetFilter(TABLE_NAME, "TruckLoadPalletId", DbType.Int32, value, arithOperator, "TruckLoadPalletIds", "TruckLoadPalletIds")
            End Set

        End Property

        Public Property LoadedPalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "LoadedPalletId", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "LoadedPalletId", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public WriteOnly Property LoadedPalletIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)

            Set(value As [List](Of Integer))
                SetFilter(TABLE_NAME, "LoadedPalletId", DbType.Int32, value, arithOperator, "LoadedPalletIds", "LoadedPalletIds")
            End Set

        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)

            Set(value As [List](Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set

        End Property

        Public Property DespatchPalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchPalletId", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchPalletId", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public WriteOnly Property DespatchPalletIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)

            Set(value As [List](Of Integer))
                SetFilter(TABLE_NAME, "DespatchPalletId", DbType.Int32, value, arithOperator, "DespatchPalletIds", "DespatchPalletIds")
            End Set

        End Property

        Public Property DespatchPalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchPalletStatusId", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchPalletStatusId", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public WriteOnly Property DespatchPalletStatusIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)

            Set(value As [List](Of Integer))
                SetFilter(TABLE_NAME, "DespatchPalletStatusId", DbType.Int32, value, arithOperator, "DespatchPalletStatusIds", "DespatchPalletStatusIds")
            End Set

        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)

            Set(value As [List](Of Integer))
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set

        End Property

        Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TransportCompanyCode", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TransportCompanyCode", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' IsLoaded is filtered as a 32-bit integer, not a Boolean, so callers pass numbers such as
        ''' 0 or 1 and an unset filter reads back as NULL_INTEGER.
        ''' </summary>
        Public Property IsLoaded(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "IsLoaded", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "IsLoaded", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public Property DestinationRegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationRegionDescription", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationRegionDescription", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property DestinationRegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DestinationRegionCode", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DestinationRegionCode", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' The only decimal filter; unset reads back as NULL_DECIMAL, and the value is sent as
        ''' DbType.Decimal.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", NULL_DECIMAL)
            End Get

            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set

        End Property

        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "EstimatedArrivalDate", NULL_DATE)
            End Get

            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' Range filter on EstimatedArrivalDate, set through SetDateRange like the other
        ''' DateRangeSet methods.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub

        Public Property TruckReference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "TruckReference", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "TruckReference", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property DriverCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DriverCode", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DriverCode", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property DriverName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DriverName", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "DriverName", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property DriverId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DriverId", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DriverId", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public WriteOnly Property DriverIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)

            Set(value As [List](Of Integer))
                SetFilter(TABLE_NAME, "DriverId", DbType.Int32, value, arithOperator, "DriverIds", "DriverIds")
            End Set

        End Property

        ''' <summary>
        ''' Integer filter; like the other integer getters it returns NULL_INTEGER when unset, and
        ''' unlike the Id columns it has no list setter.
        ''' </summary>
        Public Property FullSpaces(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FullSpaces", NULL_INTEGER)
            End Get

            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FullSpaces", DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletTypeCode", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        Public Property Comments(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Comments", NULL_STRING)
            End Get

            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Comments", DbType.AnsiString, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' Last of the date filters; the getter returns NULL_DATE when no filter is set.
        ''' </summary>
        Public Property ActualDepartureDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "ActualDepartureDate", NULL_DATE)
            End Get

            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "ActualDepartureDate", DbType.DateTime, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' Range filter on ActualDepartureDate through SetDateRange, matching the other three date
        ''' columns that have one.
        ''' </summary>
        Public Sub ActualDepartureDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "ActualDepartureDate", fromDate, toDate)
        End Sub

    End Class

    ''' <summary>
    ''' Column names of the view as string constants, shared by GetPropertysFieldName, the filter
    ''' columns and ToArray. Values match the database spelling, so DespatchId and OrderId hold
    ''' "DespatchID" and "OrderID".
    ''' </summary>
    Public Class FieldNames
        Public Const TruckLoadId As String = "TruckLoadId"
        Public Const TruckLoadNumber As String = "TruckLoadNumber"
        Public Const TruckLoadDate As String = "TruckLoadDate"
        Public Const TransportCompanyDescription As String = "TransportCompanyDescription"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const DespatchPalletNumber As String = "DespatchPalletNumber"
        Public Const LocationRoomCode As String = "LocationRoomCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const LoadedDate As String = "LoadedDate"
        Public Const DespatchId As String = "DespatchID"
        Public Const DespatchRef As String = "DespatchRef"
        Public Const OrderId As String = "OrderID"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const TruckLoadPalletId As String = "TruckLoadPalletId"
        Public Const LoadedPalletId As String = "LoadedPalletId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductId As String = "ProductId"
        Public Const DespatchPalletId As String = "DespatchPalletId"
        Public Const DespatchPalletStatusId As String = "DespatchPalletStatusId"
        Public Const FacilityId As String = "FacilityId"
        Public Const TransportCompanyCode As String = "TransportCompanyCode"
        Public Const IsLoaded As String = "IsLoaded"
        Public Const DestinationRegionDescription As String = "DestinationRegionDescription"
        Public Const DestinationRegionCode As String = "DestinationRegionCode"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const Quantity As String = "Quantity"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const TruckReference As String = "TruckReference"
        Public Const DriverCode As String = "DriverCode"
        Public Const DriverName As String = "DriverName"
        Public Const DriverId As String = "DriverId"
        Public Const FullSpaces As String = "FullSpaces"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const Comments As String = "Comments"
        Public Const ActualDepartureDate As String = "ActualDepartureDate"

        ''' <summary>
        ''' A standalone SELECT of the 36 named columns, without PalletSpace and without
        ''' view-qualified names. ListAsDataTable does not use it, so the Originals switch does not
        ''' apply to this text.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TruckLoadId, TruckLoadNumber, TruckLoadDate, TransportCompanyDescription, OrderNumber, CustomerDescription, DespatchPalletNumber, LocationRoomCode, ProductDescription, LoadedDate, DespatchID, DespatchRef, OrderID, TransportCompanyId, TruckLoadPalletId, LoadedPalletId, ProductCode, ProductId, DespatchPalletId, DespatchPalletStatusId, FacilityId, TransportCompanyCode, IsLoaded, DestinationRegionDescription, DestinationRegionCode, FacilityCode, Quantity, EstimatedArrivalDate, TruckReference, DriverCode, DriverName, DriverId, FullSpaces, PalletTypeCode, Comments, ActualDepartureDate FROM dbo.vw_TabletTruckLoadDespatchingData"
        ''' <summary>
        ''' Returns a new array on each call, so callers may change it freely. Entries follow the
        ''' ListAsDataTableColumnIndex order, so ToArray()(n) is the name of the column at position
        ''' n; for example, index 26 is "Quantity".
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' In Visual Basic the bound 35 is the upper index, so this array holds 36 elements, 0
            ' through 35, one per constant above.
            Dim s(35) As String
            s(0) = TruckLoadId
            s(1) = TruckLoadNumber
            s(2) = TruckLoadDate
            s(3) = TransportCompanyDescription
            s(4) = OrderNumber
            s(5) = CustomerDescription
            s(6) = DespatchPalletNumber
            s(7) = LocationRoomCode
            s(8) = ProductDescription
            s(9) = LoadedDate
            s(10) = DespatchId
            s(11) = DespatchRef
            s(12) = OrderId
            s(13) = TransportCompanyId
            s(14) = TruckLoadPalletId
            s(15) = LoadedPalletId
            s(16) = ProductCode
            s(17) = ProductId
            s(18) = DespatchPalletId
            s(19) = DespatchPalletStatusId
            s(20) = FacilityId
            s(21) = TransportCompanyCode
            s(22) = IsLoaded
            s(23) = DestinationRegionDescription
            s(24) = DestinationRegionCode
            s(25) = FacilityCode
            s(26) = Quantity
            s(27) = EstimatedArrivalDate
            s(28) = TruckReference
            s(29) = DriverCode
            s(30) = DriverName
            s(31) = DriverId
            s(32) = FullSpaces
            s(33) = PalletTypeCode
            s(34) = Comments
            s(35) = ActualDepartureDate
            Return s
        End Function
    End Class

End Class
