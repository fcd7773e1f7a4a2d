' Reads rows from the database view dbo.vw_PackSeason into a DataTable, with an optional filter on
' any of its 37 selected columns. A caller builds the object with system arguments and a
' transaction, fills a FilterArguments instance through its property setters, then passes that
' instance to ListAsDataTable. ListAsDataTable turns the same filter arguments into WHERE text,
' builds a command from the fixed SELECT, runs it under the stored transaction and returns the
' table. FieldNames holds the view's column names, which the filter properties,
' GetPropertysFieldName and OpenRecordSelect all share. ListAsDataTableColumnIndex gives each
' column's position in the returned rows.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces

''' <summary>
''' Each instance holds only the system arguments and transaction from its constructor and keeps no
''' query results, so ListAsDataTable can be called again with a different filter on the same
''' instance.
''' </summary>
<DataContract()>
Public Class vw_PackSeason

    ''' <summary>
    ''' Set only in the constructor and passed unchanged to both CreateCommand and ExecuteDataTable,
    ''' so every query from this instance uses the same system arguments.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' The caller's transaction, passed to both the command builder and the executor; this class
    ''' never commits, rolls back or disposes it, so the caller keeps ownership.
    ''' </summary>
    Private mdbTransaction As Data.Common.DbTransaction
    ''' <summary>
    ''' Passed as the table argument to every filter getter and setter in FilterArguments, which
    ''' ties each filter to this view; its text matches the view name in both SELECT strings.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PackSeason"

    ''' <summary>
    ''' Maps a member's name to its database column name through FieldNames, so a filter expression
    ''' over a property can be turned into a column reference. Only the 37 single-value property
    ''' names are matched: the plural list setters such as PackIds and the date range methods have
    ''' no case here and reach the exception.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            ' For example, the member name "PackId" returns "PackID", the column spelling used in
            ' the SELECT list, not the property's own casing.
            Case "PackId" : Return FieldNames.PackId
            Case "PackNumber" : Return FieldNames.PackNumber
            Case "PackedOnDate" : Return FieldNames.PackedOnDate
            Case "BestBeforeDate" : Return FieldNames.BestBeforeDate
            Case "PackStatusId" : Return FieldNames.PackStatusId
            Case "ProductId" : Return FieldNames.ProductId
            Case "PackJobId" : Return FieldNames.PackJobId
            Case "PlantingId" : Return FieldNames.PlantingId
            Case "PalletId" : Return FieldNames.PalletId
            Case "PackedOrderLineId" : Return FieldNames.PackedOrderLineId
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "ReasonForLossId" : Return FieldNames.ReasonForLossId
            Case "WriteOffValue" : Return FieldNames.WriteOffValue
            Case "Reprint" : Return FieldNames.Reprint
            Case "Contract" : Return FieldNames.Contract
            ' Unlike PackId, this name comes back unchanged as "FacilityId", because FieldNames
            ' keeps whatever casing the view column has.
            Case "FacilityId" : Return FieldNames.FacilityId
            Case "Weight" : Return FieldNames.Weight
            Case "BatchId" : Return FieldNames.BatchId
            Case "ReworkRunId" : Return FieldNames.ReworkRunId
            Case "PackrunQcLotId" : Return FieldNames.PackrunQcLotId
            Case "DisplayUntilDate" : Return FieldNames.DisplayUntilDate
            Case "ExternalPackNumber" : Return FieldNames.ExternalPackNumber
            Case "PickerId" : Return FieldNames.PickerId
            Case "PayrollExported" : Return FieldNames.PayrollExported
            Case "FieldPackQualityId" : Return FieldNames.FieldPackQualityId
            Case "PickRateId" : Return FieldNames.PickRateId
            Case "HarvestDate" : Return FieldNames.HarvestDate
            Case "TempPalletId" : Return FieldNames.TempPalletId
            Case "SequenceNumber" : Return FieldNames.SequenceNumber
            Case "PrintingStationAreaId" : Return FieldNames.PrintingStationAreaId
            Case "PaymentPoolId" : Return FieldNames.PaymentPoolId
            Case "PoolManuallyAssigned" : Return FieldNames.PoolManuallyAssigned
            Case "FairTrade" : Return FieldNames.FairTrade
            Case "PaymentAccountId" : Return FieldNames.PaymentAccountId
            Case "SeasonId" : Return FieldNames.SeasonId
            ' Any other member name stops the translation with NotSupportedException, and the
            ' message includes the member's name so the caller can see which property was
            ' rejected.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name "vw_PackSeason" whatever the instance's state, so logs and debug
    ''' views show which view object this is rather than any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME for callers that hold an object rather than the type; it
    ''' always returns "vw_PackSeason".
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Builds the WHERE text from filterArgs, hands it with the fixed SELECT and the stored system
    ''' arguments and transaction to CreateCommand, then runs the command through ExecuteDataTable.
    ''' The result's columns follow the SELECT order given by ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        ' Both ordering values stay empty, so this method asks for no particular order and callers
        ' that need sorted rows must sort the returned table.
        Dim orderBy As String = String.Empty
        Dim orderByDirection As String = String.Empty
        ' The column order here fixes the positions in the returned DataTable: PackID is column 0,
        ' ConcurTimeStamp column 12 and SeasonId column 36, matching ListAsDataTableColumnIndex.
        ' Adding or moving a column here means updating that enum, FieldNames.ToArray and
        ' OpenRecordSelect in step. There is no WHERE clause in this string; the filter text is
        ' built separately.
        Dim selectSQL As String = "SELECT " & _
                " dbo.vw_PackSeason.PackID," & _
                " dbo.vw_PackSeason.PackNumber," & _
                " dbo.vw_PackSeason.PackedOnDate," & _
                " dbo.vw_PackSeason.BestBeforeDate," & _
                " dbo.vw_PackSeason.PackStatusID," & _
                " dbo.vw_PackSeason.ProductID," & _
                " dbo.vw_PackSeason.PackJobID," & _
                " dbo.vw_PackSeason.PlantingID," & _
                " dbo.vw_PackSeason.PalletID," & _
                " dbo.vw_PackSeason.PackedOrderLineID," & _
                " dbo.vw_PackSeason.DeletedDate," & _
                " dbo.vw_PackSeason.CreatedDateTime," & _
                " dbo.vw_PackSeason.ConcurTimeStamp," & _
                " dbo.vw_PackSeason.ReasonForLossID," & _
                " dbo.vw_PackSeason.WriteOffValue," & _
                " dbo.vw_PackSeason.Reprint," & _
                " dbo.vw_PackSeason.Contract," & _
                " dbo.vw_PackSeason.FacilityId," & _
                " dbo.vw_PackSeason.Weight," & _
                " dbo.vw_PackSeason.BatchId," & _
                " dbo.vw_PackSeason.ReworkRunId," & _
                " dbo.vw_PackSeason.PackrunQcLotId," & _
                " dbo.vw_PackSeason.DisplayUntilDate," & _
                " dbo.vw_PackSeason.ExternalPackNumber," & _
                " dbo.vw_PackSeason.PickerId," & _
                " dbo.vw_PackSeason.PayrollExported," & _
                " dbo.vw_PackSeason.FieldPackQualityId," & _
                " dbo.vw_PackSeason.PickRateId," & _
                " dbo.vw_PackSeason.HarvestDate," & _
                " dbo.vw_PackSeason.TempPalletId," & _
                " dbo.vw_PackSeason.SequenceNumber," & _
                " dbo.vw_PackSeason.PrintingStationAreaId," & _
                " dbo.vw_PackSeason.PaymentPoolId," & _
                " dbo.vw_PackSeason.PoolManuallyAssigned," & _
                " dbo.vw_PackSeason.FairTrade," & _
                " dbo.vw_PackSeason.PaymentAccountId," & _
                " dbo.vw_PackSeason.SeasonId" & _
                " FROM dbo.vw_PackSeason"
        Dim whereSQL As String
        ' The WHERE text is derived from the same filterArgs object that is also passed to
        ' CreateCommand below, so both calls see the same set of filters.
        whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command once ExecuteDataTable has returned, including
            ' when Return leaves the block early.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSQL, whereSQL, orderBy, orderByDirection)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Any failure is rethrown as a plain Exception carrying only the message text, so
            ' callers must catch Exception rather than a provider-specific type, and the original
            ' exception is not attached.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores both arguments as given; the constructor does not check either one, and the first use
    ''' of them is in ListAsDataTable.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Names PackId as the default member for reflection-based callers. Each filter property's
    ''' setter records a column, DbType, value and comparison operator through the base class; its
    ''' getter reads the stored value back for the same column.
    ''' </summary>
    <DefaultMember("PackId")>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
        ''' <summary>
        ''' Only PackId has these attributes. RadPropertyKey pairs the property with TABLE_NAME and
        ''' the PackID column.
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackId)>
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter does not use arithOperator, so reading PackId(">") looks up the same
                ' stored value as PackId(). The value 0 is passed to the base lookup as the
                ' default.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Setting PackId(">=") = 100 records the PackID column as Int32 with the value 100
                ' and the operator ">="; leaving out the operator uses "=".
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only: passes a whole list for the same PackID column, plus the property's own name
        ''' twice as two extra arguments. There is no getter, so a list filter cannot be read back
        ''' through this property.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property
        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As [String]
            Get
                ' String getters pass "" as the default rather than Nothing.
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.PackNumber, "")
            End Get
            Set(ByVal value As [String])
                ' Registered as AnsiString, so the value goes to the database as a non-Unicode
                ' parameter; ExternalPackNumber uses the same type.
                SetFilter(TABLE_NAME, FieldNames.PackNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As [DateTime]
            Get
                ' Date getters pass Date.MinValue as their default value.
                Return GetFilterValue(Of [DateTime])(TABLE_NAME, FieldNames.PackedOnDate, Date.MinValue)
            End Get
            Set(ByVal value As [DateTime])
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a PackedOnDate range in one call through SetDateRange, instead of two
        ''' operator-based assignments to the same property.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Same pattern as PackedOnDate, with its own range method just below for the
        ''' BestBeforeDate column.
        ''' </summary>
        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As [DateTime]
            Get
                Return GetFilterValue(Of [DateTime])(TABLE_NAME, FieldNames.BestBeforeDate, Date.MinValue)
            End Get
            Set(ByVal value As [DateTime])
                SetFilter(TABLE_NAME, FieldNames.BestBeforeDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub BestBeforeDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.BestBeforeDate, fromDate, toDate)
        End Sub
        Public Property PackStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Like the other plural setters, this sends the list with the single-value column name
        ''' PackStatusID, so the single and list forms name the same column.
        ''' </summary>
        Public WriteOnly Property PackStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackStatusId, DbType.Int32, value, arithOperator, "PackStatusIds", "PackStatusIds")
            End Set
        End Property
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                ' For example, ProductId("<>") = 7 records ProductID, Int32, 7 and "<>".
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list goes to the same ProductID column as the single-value setter above.
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackJobId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator, "PackJobIds", "PackJobIds")
            End Set
        End Property
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PlantingId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property
        ''' <summary>
        ''' PalletId and the TempPalletId property further down are separate filters on two
        ''' different columns, PalletID and TempPalletId.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        Public Property PackedOrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackedOrderLineId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackedOrderLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackedOrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The two trailing strings match the property name exactly, as for every plural
                ' setter in this class.
                SetFilter(TABLE_NAME, FieldNames.PackedOrderLineId, DbType.Int32, value, arithOperator, "PackedOrderLineIds", "PackedOrderLineIds")
            End Set
        End Property
        ''' <summary>
        ''' A date filter on DeletedDate; the getter passes Date.MinValue as its default like the
        ''' other date getters.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As [DateTime]
            Get
                Return GetFilterValue(Of [DateTime])(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As [DateTime])
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Passes both range ends for DeletedDate to SetDateRange in one call.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As [DateTime]
            Get
                Return GetFilterValue(Of [DateTime])(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As [DateTime])
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for CreatedDateTime, which is registered as DbType.DateTime like the other
        ''' date columns.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' A binary filter: it has no list or range form, and its getter passes Nothing as the
        ''' default because Byte() is a reference type.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property ReasonForLossId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ReasonForLossId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ReasonForLossId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ReasonForLossIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ReasonForLossId, DbType.Int32, value, arithOperator, "ReasonForLossIds", "ReasonForLossIds")
            End Set
        End Property
        Public Property WriteOffValue(Optional ByVal arithOperator As String = "=") As [Decimal]
            Get
                ' Decimal getters pass 0D as the default; the setter below registers the value as
                ' DbType.Decimal.
                Return GetFilterValue(Of [Decimal])(TABLE_NAME, FieldNames.WriteOffValue, 0D)
            End Get
            Set(ByVal value As [Decimal])
                SetFilter(TABLE_NAME, FieldNames.WriteOffValue, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property Reprint(Optional ByVal arithOperator As String = "=") As [Boolean]
            Get
                ' Boolean getters pass False as the default; Contract, PayrollExported,
                ' PoolManuallyAssigned and FairTrade follow the same pattern.
                Return GetFilterValue(Of [Boolean])(TABLE_NAME, FieldNames.Reprint, False)
            End Get
            Set(ByVal value As [Boolean])
                ' Registered as DbType.Boolean with the given operator, which defaults to "=".
                SetFilter(TABLE_NAME, FieldNames.Reprint, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property Contract(Optional ByVal arithOperator As String = "=") As [Boolean]
            Get
                Return GetFilterValue(Of [Boolean])(TABLE_NAME, FieldNames.Contract, False)
            End Get
            Set(ByVal value As [Boolean])
                SetFilter(TABLE_NAME, FieldNames.Contract, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form for FacilityId; the column name's casing differs from the PackID style, as
        ''' FieldNames shows.
        ''' </summary>
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property
        ''' <summary>
        ''' Weight has a single-value property only; there is no list or range form for it.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As [Decimal]
            Get
                Return GetFilterValue(Of [Decimal])(TABLE_NAME, FieldNames.Weight, 0D)
            End Get
            Set(ByVal value As [Decimal])
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The list goes to the BatchId column with "BatchIds" passed twice.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property
        Public Property ReworkRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ReworkRunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ReworkRunId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ReworkRunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list goes to the ReworkRunId column, the same column as the single-value
                ' setter above.
                SetFilter(TABLE_NAME, FieldNames.ReworkRunId, DbType.Int32, value, arithOperator, "ReworkRunIds", "ReworkRunIds")
            End Set
        End Property
        Public Property PackrunQcLotId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunQcLotId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunQcLotId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackrunQcLotIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list goes to the PackrunQcLotId column with "PackrunQcLotIds" passed twice.
                SetFilter(TABLE_NAME, FieldNames.PackrunQcLotId, DbType.Int32, value, arithOperator, "PackrunQcLotIds", "PackrunQcLotIds")
            End Set
        End Property
        Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As [DateTime]
            Get
                Return GetFilterValue(Of [DateTime])(TABLE_NAME, FieldNames.DisplayUntilDate, Date.MinValue)
            End Get
            Set(ByVal value As [DateTime])
                SetFilter(TABLE_NAME, FieldNames.DisplayUntilDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for DisplayUntilDate, passed through to SetDateRange.
        ''' </summary>
        Public Sub DisplayUntilDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DisplayUntilDate, fromDate, toDate)
        End Sub
        Public Property ExternalPackNumber(Optional ByVal arithOperator As String = "=") As [String]
            Get
                ' Defaults to "" like PackNumber, and has no list form.
                Return GetFilterValue(Of [String])(TABLE_NAME, FieldNames.ExternalPackNumber, "")
            End Get
            Set(ByVal value As [String])
                SetFilter(TABLE_NAME, FieldNames.ExternalPackNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PickerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PickerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickerId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PickerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List filter on the PickerId column.
                SetFilter(TABLE_NAME, FieldNames.PickerId, DbType.Int32, value, arithOperator, "PickerIds", "PickerIds")
            End Set
        End Property
        Public Property PayrollExported(Optional ByVal arithOperator As String = "=") As [Boolean]
            Get
                Return GetFilterValue(Of [Boolean])(TABLE_NAME, FieldNames.PayrollExported, False)
            End Get
            Set(ByVal value As [Boolean])
                ' Boolean filter on PayrollExported, with the same False default and operator
                ' handling as the other Boolean properties.
                SetFilter(TABLE_NAME, FieldNames.PayrollExported, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property FieldPackQualityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FieldPackQualityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FieldPackQualityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property FieldPackQualityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form for the FieldPackQualityId column.
                SetFilter(TABLE_NAME, FieldNames.FieldPackQualityId, DbType.Int32, value, arithOperator, "FieldPackQualityIds", "FieldPackQualityIds")
            End Set
        End Property
        Public Property PickRateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PickRateId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickRateId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PickRateIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form for the PickRateId column.
                SetFilter(TABLE_NAME, FieldNames.PickRateId, DbType.Int32, value, arithOperator, "PickRateIds", "PickRateIds")
            End Set
        End Property
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As [DateTime]
            Get
                Return GetFilterValue(Of [DateTime])(TABLE_NAME, FieldNames.HarvestDate, Date.MinValue)
            End Get
            Set(ByVal value As [DateTime])
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for HarvestDate, the last of the six date columns that have a range method.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub
        Public Property TempPalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.TempPalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TempPalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property TempPalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form for TempPalletId, separate from the PalletIds list on PalletID.
                SetFilter(TABLE_NAME, FieldNames.TempPalletId, DbType.Int32, value, arithOperator, "TempPalletIds", "TempPalletIds")
            End Set
        End Property
        ''' <summary>
        ''' SequenceNumber has a single-value filter only; there is no SequenceNumbers list setter,
        ''' unlike most Int32 columns.
        ''' </summary>
        Public Property SequenceNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SequenceNumber, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SequenceNumber, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PrintingStationAreaId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PrintingStationAreaId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrintingStationAreaId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PrintingStationAreaIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form for PrintingStationAreaId, with the property name passed twice.
                SetFilter(TABLE_NAME, FieldNames.PrintingStationAreaId, DbType.Int32, value, arithOperator, "PrintingStationAreaIds", "PrintingStationAreaIds")
            End Set
        End Property
        Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentPoolId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PaymentPoolIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form for PaymentPoolId.
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolId, DbType.Int32, value, arithOperator, "PaymentPoolIds", "PaymentPoolIds")
            End Set
        End Property
        Public Property PoolManuallyAssigned(Optional ByVal arithOperator As String = "=") As [Boolean]
            Get
                Return GetFilterValue(Of [Boolean])(TABLE_NAME, FieldNames.PoolManuallyAssigned, False)
            End Get
            Set(ByVal value As [Boolean])
                ' Boolean filter on PoolManuallyAssigned, registered as DbType.Boolean.
                SetFilter(TABLE_NAME, FieldNames.PoolManuallyAssigned, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property FairTrade(Optional ByVal arithOperator As String = "=") As [Boolean]
            Get
                Return GetFilterValue(Of [Boolean])(TABLE_NAME, FieldNames.FairTrade, False)
            End Get
            Set(ByVal value As [Boolean])
                ' Boolean filter on FairTrade.
                SetFilter(TABLE_NAME, FieldNames.FairTrade, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property PaymentAccountId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentAccountId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PaymentAccountIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form for PaymentAccountId.
                SetFilter(TABLE_NAME, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator, "PaymentAccountIds", "PaymentAccountIds")
            End Set
        End Property
        Public Property SeasonId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' SeasonId, the last selected column, follows the same Int32 pattern with 0 as the
                ' getter's default.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SeasonId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SeasonId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property SeasonIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' List form for SeasonId, the last filter property; it sends "SeasonIds" twice
                ' with the SeasonId column.
                SetFilter(TABLE_NAME, FieldNames.SeasonId, DbType.Int32, value, arithOperator, "SeasonIds", "SeasonIds")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column names for the view, used by the filter properties, GetPropertysFieldName and ToArray.
    ''' Changing a value here changes the column that every one of those uses.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Spelled "PackID" with a capital D to match the view column, while the property and enum
        ''' member are PackId.
        ''' </summary>
        Public Const PackId As String = "PackID"
        Public Const PackNumber As String = "PackNumber"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const PackStatusId As String = "PackStatusID"
        Public Const ProductId As String = "ProductID"
        Public Const PackJobId As String = "PackJobID"
        Public Const PlantingId As String = "PlantingID"
        Public Const PalletId As String = "PalletID"
        Public Const PackedOrderLineId As String = "PackedOrderLineID"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ReasonForLossId As String = "ReasonForLossID"
        Public Const WriteOffValue As String = "WriteOffValue"
        Public Const Reprint As String = "Reprint"
        Public Const Contract As String = "Contract"
        ''' <summary>
        ''' Keeps the view's mixed casing "FacilityId"; the later names in this list use the "Id"
        ''' form, unlike the earlier "ID" columns.
        ''' </summary>
        Public Const FacilityId As String = "FacilityId"
        Public Const Weight As String = "Weight"
        Public Const BatchId As String = "BatchId"
        Public Const ReworkRunId As String = "ReworkRunId"
        Public Const PackrunQcLotId As String = "PackrunQcLotId"
        Public Const DisplayUntilDate As String = "DisplayUntilDate"
        Public Const ExternalPackNumber As String = "ExternalPackNumber"
        Public Const PickerId As String = "PickerId"
        Public Const PayrollExported As String = "PayrollExported"
        Public Const FieldPackQualityId As String = "FieldPackQualityId"
        Public Const PickRateId As String = "PickRateId"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const TempPalletId As String = "TempPalletId"
        Public Const SequenceNumber As String = "SequenceNumber"
        Public Const PrintingStationAreaId As String = "PrintingStationAreaId"
        Public Const PaymentPoolId As String = "PaymentPoolId"
        Public Const PoolManuallyAssigned As String = "PoolManuallyAssigned"
        Public Const FairTrade As String = "FairTrade"
        Public Const PaymentAccountId As String = "PaymentAccountId"
        Public Const SeasonId As String = "SeasonId"
        ''' <summary>
        ''' The same 37 columns in the same order as ListAsDataTable's SELECT, but without the table
        ''' prefix, and with no WHERE clause of its own.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
                " PackID," & _
                " PackNumber," & _
                " PackedOnDate," & _
                " BestBeforeDate," & _
                " PackStatusID," & _
                " ProductID," & _
                " PackJobID," & _
                " PlantingID," & _
                " PalletID," & _
                " PackedOrderLineID," & _
                " DeletedDate," & _
                " CreatedDateTime," & _
                " ConcurTimeStamp," & _
                " ReasonForLossID," & _
                " WriteOffValue," & _
                " Reprint," & _
                " Contract," & _
                " FacilityId," & _
                " Weight," & _
                " BatchId," & _
                " ReworkRunId," & _
                " PackrunQcLotId," & _
                " DisplayUntilDate," & _
                " ExternalPackNumber," & _
                " PickerId," & _
                " PayrollExported," & _
                " FieldPackQualityId," & _
                " PickRateId," & _
                " HarvestDate," & _
                " TempPalletId," & _
                " SequenceNumber," & _
                " PrintingStationAreaId," & _
                " PaymentPoolId," & _
                " PoolManuallyAssigned," & _
                " FairTrade," & _
                " PaymentAccountId," & _
                " SeasonId" & _
                " FROM dbo.vw_PackSeason"

        ''' <summary>
        ''' Returns a new array on each call with the 37 column names in SELECT order, so element i
        ''' matches ListAsDataTableColumnIndex value i; for example, element 0 is "PackID" and
        ''' element 36 is "SeasonId".
        ''' </summary>
        Public Shared Function ToArray() As [String]()
            Return New [String]() {PackId, PackNumber, PackedOnDate, BestBeforeDate, PackStatusId, ProductId, PackJobId, PlantingId, PalletId, PackedOrderLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ReasonForLossId, WriteOffValue, Reprint, Contract, FacilityId, Weight, BatchId, ReworkRunId, PackrunQcLotId, DisplayUntilDate, ExternalPackNumber, PickerId, PayrollExported, FieldPackQualityId, PickRateId, HarvestDate, TempPalletId, SequenceNumber, PrintingStationAreaId, PaymentPoolId, PoolManuallyAssigned, FairTrade, PaymentAccountId, SeasonId}
        End Function

    End Class

    ''' <summary>
    ''' Column positions in the DataTable returned by ListAsDataTable, from 0 to 36, so rows can be
    ''' read by index without looking names up.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' Must stay equal to the column's position in ListAsDataTable's SELECT list; PackID is
        ''' selected first.
        ''' </summary>
        PackId = 0
        PackNumber = 1
        PackedOnDate = 2
        BestBeforeDate = 3
        PackStatusId = 4
        ProductId = 5
        PackJobId = 6
        PlantingId = 7
        PalletId = 8
        PackedOrderLineId = 9
        DeletedDate = 10
        CreatedDateTime = 11
        ''' <summary>
        ''' ConcurTimeStamp is the thirteenth selected column, so its index is 12.
        ''' </summary>
        ConcurTimeStamp = 12
        ReasonForLossId = 13
        WriteOffValue = 14
        Reprint = 15
        Contract = 16
        FacilityId = 17
        Weight = 18
        BatchId = 19
        ReworkRunId = 20
        PackrunQcLotId = 21
        DisplayUntilDate = 22
        ExternalPackNumber = 23
        PickerId = 24
        PayrollExported = 25
        FieldPackQualityId = 26
        PickRateId = 27
        HarvestDate = 28
        TempPalletId = 29
        SequenceNumber = 30
        PrintingStationAreaId = 31
        PaymentPoolId = 32
        PoolManuallyAssigned = 33
        FairTrade = 34
        PaymentAccountId = 35
        ''' <summary>
        ''' SeasonId is selected last, so its index is 36 and the table has 37 columns.
        ''' </summary>
        SeasonId = 36
    End Enum
End Class
