' Gives the Pack business object a typed way to build query filters and one place for its column
' names. Each FilterArguments property passes four things to the inherited SetFilter: the Pack
' table name, a column constant from FieldNames, a DbType and an optional comparison operator. Its
' getter reads the value back through GetFilterValue, with a fallback that depends on the type.
' The four date columns also get a RangeSet method that hands a from/to pair to SetDateRange.
' FieldNames builds a constant SELECT from its column names and returns the same names, in the
' same order, from ToArray, so the two must be edited together.
Imports Csla
Imports DorleZa
Imports DorleZa.Interfaces

Imports DorleZa.Models


Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Core.BusinessFactory
Imports Newtonsoft.Json
Imports DorleZa.DapperObjects
Imports Dapper
Partial Public Class Pack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

#Region "Business Methods"
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' A parameterized property, so callers choose the comparison with an index-like argument.
        ''' For example, args.ProductId("&gt;=") = 10 sends column ProductID, DbType.Int32, the
        ''' value 10 and the operator "&gt;=". Writing args.ProductId = 10 uses the default "=".
        ''' Only the setter uses the operator; the getter accepts it but never passes it on.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' CType(Nothing, Integer) evaluates to 0, so 0 is the fallback handed to
                ' GetFilterValue with the table and column; every Integer property below uses the
                ' same fallback.
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                ' The arithOperator string reaches SetFilter unchanged, so whatever the caller
                ' writes ("=", "<>", ">" and so on) is what SetFilter gets; DbType.Int32 declares
                ' the parameter as a 32-bit integer.
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This and the other Int32 filters that follow repeat the ProductId pattern; the getter
        ''' and setter of each must name the same FieldNames constant as the property itself, or the
        ''' filter lands on another column.
        ''' </summary>
        Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackJobId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PlantingId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PalletId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PackedOrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackedOrderLineId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackedOrderLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' A DateTime filter on the deleted-date column. For example, args.DeletedDate("&lt;") =
        ''' cutoff sends the cutoff with DbType.DateTime and the operator "&lt;".
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' CType(Nothing, Date) is DateTime.MinValue; CreatedDateTime, DisplayUntilDate and
                ' HarvestDate use this same fallback.
                Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, CType(Nothing, Date))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to window on DeletedDate with one SetDateRange call. The two dates are
        ''' passed in the order given, and nothing here checks that fromDate is not after toDate, so
        ''' callers must keep them in order.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' CreatedDateTime works like DeletedDate: a single DateTime value with an operator, or a
        ''' window through the RangeSet method below.
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, CType(Nothing, Date))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same from/to helper as DeletedDateRangeSet, aimed at CreatedDateTime; the argument order
        ''' rule is the same.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the concurrency stamp column, sent as DbType.Binary.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' CType(Nothing, Byte()) is Nothing rather than an empty array, so code reading
                ' this property must check for Nothing before touching its length.
                Return GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property ReasonForLossId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ReasonForLossId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ReasonForLossId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The Decimal filters, WriteOffValue here and Weight below, use DbType.Decimal and fall
        ''' back to CType(Nothing, Decimal), which is 0D.
        ''' </summary>
        Public Property WriteOffValue(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.WriteOffValue, CType(Nothing, Decimal))
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.WriteOffValue, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The Boolean flags Reprint, Contract, PayrollExported, PoolManuallyAssigned and FairTrade
        ''' are all sent as DbType.Boolean, and their getter fallback is CType(Nothing, Boolean),
        ''' which is False.
        ''' </summary>
        Public Property Reprint(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Reprint, CType(Nothing, Boolean))
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Reprint, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Contract(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Contract, CType(Nothing, Boolean))
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Contract, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FacilityId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Weight, CType(Nothing, Decimal))
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.BatchId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ReworkRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ReworkRunId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ReworkRunId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PackrunQcLotId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackrunQcLotId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunQcLotId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DisplayUntilDate, CType(Nothing, Date))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DisplayUntilDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DisplayUntilDate has its own from/to helper, with the same argument order rule as the
        ''' other RangeSet methods.
        ''' </summary>
        Public Sub DisplayUntilDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DisplayUntilDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The only String filter. Its getter fallback is an empty string rather than Nothing.
        ''' </summary>
        Public Property ExternalPackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ExternalPackNumber, "")
            End Get
            Set(ByVal value As String)
                ' DbType.AnsiString types the parameter as non-Unicode text, unlike the String
                ' type of the property itself.
                SetFilter(TABLE_NAME, FieldNames.ExternalPackNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PickerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PickerId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickerId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PayrollExported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PayrollExported, CType(Nothing, Boolean))
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.PayrollExported, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property FieldPackQualityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FieldPackQualityId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FieldPackQualityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PickRateId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PickRateId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PickRateId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.HarvestDate, CType(Nothing, Date))
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HarvestDate, DisplayUntilDate, CreatedDateTime and DeletedDate are the four columns here
        ''' with a RangeSet helper; each forwards its own FieldNames constant to SetDateRange.
        ''' </summary>
        Public Sub HarvestDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        Public Property TempPalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.TempPalletId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.TempPalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SequenceNumber(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SequenceNumber, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SequenceNumber, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PrintingStationAreaId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PrintingStationAreaId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PrintingStationAreaId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PaymentPoolId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PoolManuallyAssigned(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PoolManuallyAssigned, CType(Nothing, Boolean))
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.PoolManuallyAssigned, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property FairTrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FairTrade, CType(Nothing, Boolean))
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.FairTrade, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PaymentAccountId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PaymentAccountId, CType(Nothing, Integer))
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentAccountId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ' Make sure only records with a 'null' deleted date are fetched by default
        Public Sub New()
            ' Runs on every construction, so each new FilterArguments starts with a DeletedDate
            ' condition before any property is set. The DeletedDate setter and DeletedDateRangeSet
            ' name the same column, so they are the members that touch that condition afterwards.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub


    End Class

    ''' <summary>
    ''' Each constant is the exact identifier written into SQL. Casing follows each column rather
    ''' than one convention, for example "ProductID" beside "FacilityId". Changing a constant's
    ''' value changes every query and filter built from it.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and PackId hold the same column name, PackID. Only Id is used in OpenRecordSelect and
        ''' ToArray, so the key column appears there once.
        ''' </summary>
        Public Const Id As String = "PackID"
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
        ''' <summary>
        ''' DeletedDate is both selected and used by the FilterArguments constructor for its default
        ''' condition.
        ''' </summary>
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ReasonForLossId As String = "ReasonForLossID"
        Public Const WriteOffValue As String = "WriteOffValue"
        Public Const Reprint As String = "Reprint"
        Public Const Contract As String = "Contract"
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

        ''' <summary>
        ''' Built only from Const values, so the whole statement is a compile-time constant. "SELECT
        ''' " followed by " " puts two spaces before PackID, which SQL ignores. The text ends at
        ''' FROM [dbo].[table] with no WHERE clause, so any condition has to be appended after it.
        ''' Adding a column means a new constant, a line here and an entry in ToArray at the same
        ''' position.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " _
        & " " & FieldNames.Id _
        & ", " & FieldNames.PackNumber _
        & ", " & FieldNames.PackedOnDate _
        & ", " & FieldNames.BestBeforeDate _
        & ", " & FieldNames.PackStatusId _
        & ", " & FieldNames.ProductId _
        & ", " & FieldNames.PackJobId _
        & ", " & FieldNames.PlantingId _
         & ", " & FieldNames.PalletId _
        & ", " & FieldNames.PackedOrderLineId _
        & ", " & FieldNames.DeletedDate _
        & ", " & FieldNames.CreatedDateTime _
        & ", " & FieldNames.ConcurTimeStamp _
        & ", " & FieldNames.ReasonForLossId _
        & ", " & FieldNames.WriteOffValue _
         & ", " & FieldNames.Reprint _
         & ", " & FieldNames.Contract _
          & ", " & FieldNames.FacilityId _
           & ", " & FieldNames.Weight _
        & ", " & FieldNames.BatchId _
         & ", " & FieldNames.ReworkRunId _
               & ", " & FieldNames.PackrunQcLotId _
           & ", " & FieldNames.DisplayUntilDate _
               & ", " & FieldNames.ExternalPackNumber _
           & ", " & FieldNames.PickerId _
             & ", " & FieldNames.PayrollExported _
                          & ", " & FieldNames.FieldPackQualityId _
           & ", " & FieldNames.PickRateId _
            & ", " & FieldNames.HarvestDate _
               & ", " & FieldNames.TempPalletId _
                & ", " & FieldNames.SequenceNumber _
                & ", " & FieldNames.PrintingStationAreaId _
                & ", " & FieldNames.PaymentPoolId _
                & ", " & FieldNames.PoolManuallyAssigned _
                  & ", " & FieldNames.FairTrade _
                  & ", " & FieldNames.PaymentAccountId _
                & " FROM [dbo].[" & TABLE_NAME & "]"

        ''' <summary>
        ''' Builds a new array on each call, so a caller can change its copy without affecting
        ''' others. It holds 36 names in the same order as the SELECT list, so index i matches the
        ''' i-th selected column.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' PackId is left out because its value repeats Id's; listing both would name PackID
            ' twice.
            Return New String() {Id, PackNumber, PackedOnDate, BestBeforeDate, PackStatusId, ProductId, PackJobId, PlantingId, PalletId, PackedOrderLineId, DeletedDate, CreatedDateTime, ConcurTimeStamp, ReasonForLossId, WriteOffValue, Reprint, Contract, FacilityId, Weight, BatchId, ReworkRunId, PackrunQcLotId, DisplayUntilDate, ExternalPackNumber, PickerId, PayrollExported, FieldPackQualityId, PickRateId, HarvestDate, TempPalletId, SequenceNumber, PrintingStationAreaId, PaymentPoolId, PoolManuallyAssigned, FairTrade, PaymentAccountId}
        End Function

    End Class

#End Region


End Class
