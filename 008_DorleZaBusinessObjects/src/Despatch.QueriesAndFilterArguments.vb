' Despatch queries for truck-load pallet lists, profit-and-loss selection, credit and debit note
' lookups, tablet combo lists and packaging export details. Each method pairs fixed SQL text with
' a nested FilterArguments object or a list of filter parameters.
' Torvovia.Core.Data.CreateWhereFromArrayList turns that filter into a WHERE clause, and the same
' filter goes to CreateCommand or FetchList with the SQL. Commands run against the shared
' mSysArgs/mDb and mDbTransaction, so every query joins whatever transaction the object already
' holds. Some methods catch failures and return Nothing or an empty list, while others let
' exceptions reach the caller.
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class Despatch
    Inherits Torvovia.Core.BaseBusinessClass
    Implements DorleZa.Interfaces.ICustomFileExportObject
    Implements DorleZa.Interfaces.IOperationalCostClass

    ''' <summary>
    ''' Returns one row per despatch with its order number, customer, reference, date, source
    ''' facility and pallet count, filtered by the caller's args; any failure returns Nothing rather
    ''' than an empty table, so callers must test for Nothing before reading rows.
    ''' </summary>
    Public Function GetDespatchPalletListForTruckLoad(args As IFilterArguments) As DataTable

        Dim tblPallet As DataTable

        ' The pallet count is a correlated subquery rather than a join, so a despatch with no
        ' DespatchPallet rows still appears with a count of 0 instead of being dropped; the text
        ' ends after the joins so the generated WHERE clause can be appended directly.
        Dim sSQL As String = "
			SELECT
				Despatch.DespatchId,
				[Order].OrderNumber,
Customer.CustomerDescription,
				Despatch.DespatchRef,
				Despatch.DespatchDate,
				Facility.FacilityDescription AS [Source Facility],
				(SELECT
					COUNT(*)
				 FROM
					DespatchPallet
				 WHERE DespatchPallet.DespatchID = Despatch.DespatchID) AS [Pallet Quantity]
			FROM [Order]
				INNER JOIN Despatch
					ON [Order].OrderID = Despatch.OrderID
				INNER JOIN Facility
					ON Despatch.SourceFacilityId = Facility.FacilityId
INNER JOIN Customer
ON Customer.CustomerID = [Order].CustomerID"

        'And now append where clause onto SQL.

        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        Try

            ' args goes to FetchList along with the WHERE text built from it, so the filter values
            ' stay available with the clause.
            tblPallet = FetchList(args, sSQL, sWhere, String.Empty, String.Empty)

        Catch ex As Exception

            ' Every exception, including one raised inside FetchList, ends up here and is
            ' discarded.
            tblPallet = Nothing

        End Try

        Return tblPallet

    End Function

    ''' <summary>
    ''' Returns the ids of exported despatches whose order has OrderTypeID 1 or 3, optionally
    ''' limited to despatch dates on or after fromDate and to one season; any seasonId of 0 or below
    ''' (the default is -1) skips the season filter, and a database failure returns an empty list,
    ''' the same result as no matches.
    ''' </summary>
    Public Function GetDespatchIdsForProfitAndLossCalculation(ByVal fromDate As DateTime, Optional ByVal seasonId As Integer = -1) As List(Of Integer)

        Dim despatchIds As List(Of Integer)

        ' The CTE gives each despatch one season: the highest SeasonId among the plantings behind
        ' the batches on its pallets, so a despatch carrying stock from seasons 4 and 5 counts as
        ' season 5; a despatch with no pallet lines has no CTE row.
        Try
            ' Create cte to retrieve the season for each despatch.
            Dim cteDespatchSeason As String = "
WITH cte_DespatchSeason AS (
SELECT DISTINCT DespatchPallet.DespatchId, MAX(Planting.SeasonId) AS SeasonId
FROM DespatchPallet
INNER JOIN PalletLine ON DespatchPallet.PalletId = PalletLine.PalletId
INNER JOIN Batch ON Batch.BatchId = PalletLine.BatchId
INNER JOIN Planting ON Planting.PlantingId = Batch.PlantingId
GROUP BY DespatchPallet.DespatchId
)
"
            Dim fromClause As String = "SELECT Despatch.DespatchId FROM Despatch INNER JOIN [Order] ON Despatch.OrderID = [Order].OrderID"
            Dim args As New FilterArguments()
            ' Adds a DespatchID <> -1 condition, and Exported = True limits the result to exported
            ' despatches.
            args.Id("<>") = -1
            args.Exported("=") = True
            ' The list {1, 3} is bound as OrderTypeID on the order table, which the FROM clause
            ' joins; these are the same two types DespatchRequiresProfitAndLossCalculation
            ' accepts, so the two checks should change together.
            Call args.AddParameter(Me.Order.TableName, "OrderTypeID", DbType.Int32, {1, 3}.ToList, "=")
            If seasonId > 0 Then
                ' The WITH text must come before the SELECT because a CTE has to open the
                ' statement; the join is INNER, so when a season is requested, despatches with no
                ' pallet lines drop out.
                fromClause = cteDespatchSeason & fromClause & " INNER JOIN cte_DespatchSeason ON Despatch.DespatchID = cte_DespatchSeason.DespatchId"
                ' The parameter is qualified with the CTE name, so it is added only in this
                ' branch, where the CTE is joined and the name exists in the query.
                args.AddParameter("cte_DespatchSeason", "SeasonId", DbType.Int32, seasonId, "=")
            End If
            ' EmptyDateValue means no lower bound on the despatch date.
            If fromDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then args.DespatchDate(">=") = fromDate

            Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)
            ' The command receives the filter's parameter list plus the FROM text and WHERE
            ' clause; the Using block disposes it once the rows are read.
            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, args.FilterParameters, fromClause, sWhere, "")
                ' NzInt reads DespatchID from each row, giving one id per row returned.
                despatchIds = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand).AsEnumerable.Select(Function(r) r.NzInt("DespatchID")).ToList

            End Using

        Catch ex As Exception

            despatchIds = New List(Of Integer)

        End Try

        Return despatchIds
    End Function

    ''' <summary>
    ''' True only when the despatch exists and its order's OrderTypeID is 1 or 3; an unknown id
    ''' returns False, and database errors are not caught here, so they reach the caller.
    ''' </summary>
    Public Function DespatchRequiresProfitAndLossCalculation(ByVal despatchId As Integer) As Boolean

        Dim sqlStatement As String = "SELECT Despatch.DespatchID
, [Order].OrderTypeID
FROM Despatch INNER JOIN
[Order] ON Despatch.OrderID = [Order].OrderID"
        Dim args As New FilterArguments()
        args.Id("=") = despatchId
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, args.FilterParameters, sqlStatement, sWhere, "")
            Dim despatchTable As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            If despatchTable.Rows.Count = 0 Then
                DespatchRequiresProfitAndLossCalculation = False
            Else
                ' For example, an order type of 3 gives False Or True = True, while a type of 2
                ' gives False; only the first row is read, and filtering on DespatchID should
                ' yield at most one row.
                DespatchRequiresProfitAndLossCalculation = (despatchTable.Rows(0).NzInt("OrderTypeID") = 1) Or (despatchTable.Rows(0).NzInt("OrderTypeID") = 3)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Lists the credit notes on the order that owns the given despatch, with the deleted-date rule
    ''' applied to CreditNote; this overload of CreateCommand takes mDb and the whole args object
    ''' plus a GROUP BY text, and no exception is caught.
    ''' </summary>
    Public Function GetCreditNoteIdsForDespatchOrder(ByVal DespatchId As Integer) As List(Of Integer)

        Dim args As New FilterArguments
        args.Id("=") = DespatchId
        ' The deleted-date condition is attached to CreditNote.DeletedDate, so it screens credit
        ' notes rather than the despatch or order rows.
        args.AddDefaultDeletedDateParameter("[dbo].[CreditNote]", "DeletedDate")
        Dim sqlStatement As String = "SELECT CreditNote.CreditNoteID
FROM dbo.CreditNote INNER JOIN
[Order] ON dbo.CreditNote.OrderId = [Order].OrderID INNER JOIN
Despatch ON [Order].OrderID = Despatch.OrderID"
        ' Grouping on CreditNoteID returns each credit note id once even if the joins produce
        ' repeated rows.
        Dim groupBy As String = " GROUP BY dbo.CreditNote.CreditNoteID"

        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)
        Dim creditNoteIds As New List(Of Integer)
        ' The empty list created above is replaced by the query result, so the method returns the
        ' query's ids and nothing else.
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, args, sqlStatement, sWhere, "", groupBy)
            creditNoteIds = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand).AsEnumerable.Select(Function(r) r.NzInt("CreditNoteID")).ToList
        End Using
        Return creditNoteIds
    End Function

    ''' <summary>
    ''' Mirrors GetCreditNoteIdsForDespatchOrder for debit notes on the despatch's order, with the
    ''' deleted-date rule on DebitNote; exceptions are not caught and reach the caller.
    ''' </summary>
    Public Function GetDebitNoteIds(
          ByVal despatchId As Integer) As List(Of Integer)

        Dim args As New FilterArguments
        args.Id("=") = despatchId

        args.AddDefaultDeletedDateParameter("[dbo].[DebitNote]", "DeletedDate")

        Dim sqlStatement As String = "SELECT DebitNote.DebitNoteID
FROM dbo.DebitNote INNER JOIN
[Order] ON dbo.DebitNote.OrderId = [Order].OrderID INNER JOIN
Despatch ON [Order].OrderID = Despatch.OrderID"
        Dim groupBy As String = " GROUP BY dbo.DebitNote.DebitNoteID"
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(args)

        Dim billPaymentIds As New List(Of Integer)
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, args, sqlStatement, sWhere, "", groupBy)
            Dim tbl As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            ' Distinct repeats the de-duplication the GROUP BY already applies, so each debit note
            ' id appears once; the list is named billPaymentIds but holds DebitNoteID values.
            billPaymentIds.AddRange(tbl.AsEnumerable.Select(Function(dr) dr.NzInt("DebitNoteID")).Distinct.ToList)
        End Using

        Return billPaymentIds

    End Function

    ''' <summary>
    ''' Builds the tablet combo filter and hands it to FetchListForComboControl: rows with
    ''' DeletedDate on or after the given date, the given source facility, not yet exported, and a
    ''' despatch date from now to DaysAheadToShowOnTablet days ahead.
    ''' </summary>
    Public Function FetchListForComboControlBySourceFacilityIdDays(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim f As New FilterArguments
        f.DeletedDate(">=") = deletedDate
        f.SourceFacilityId("=") = value
        With f
            ' Now includes the time of day, so with a setting of 3 at 10:00 on a Monday the range
            ' runs from Monday 10:00 to Thursday 10:00, not from midnight; how the bounds are
            ' compared is decided by SetDateRange.
            .DespatchDateRangeSet(Now, Now.AddDays(Registry.AppReg(mSysArgs).DaysAheadToShowOnTablet))
            .Exported("=") = False
        End With

        Return FetchListForComboControl(f)

    End Function


    ''' <summary>
    ''' Get packaging details from despatch attached to order.
    ''' </summary>

    Public Function GetDespatchPackagingDetailsForExport(ByVal despatchId As Integer) As DataTable

        ' Unions pallet-summary quantities (IsPalletSummary 1) and handling-unit-summary
        ' quantities (0), each summed per hire equipment code and packaging material alongside the
        ' facility, transport company and customer packaging accounts; every join is INNER, so a
        ' despatch lacking a local transport company or packaging material returns no rows. The
        ' union is wrapped as the derived table DespatchDetails so one WHERE clause filters both
        ' halves.
        Dim sqlStatement As String = "SELECT DespatchID, HireEquipmentCode, ExternalPackagingAccount, TCExternalPackagingAccount, CustExternalPackagingAccount, UseArrivalDatefor2icEffectiveDate,
Quantity, EstimatedArrivalDate, DespatchDate, DespatchRef, PONumber, PackagingMaterialId, IsPalletSummary
FROM (SELECT Despatch.DespatchID, PalletType.HireEquipmentCode, Facility.ExternalPackagingAccount, TransportCompany.ExternalPackagingAccount AS TCExternalPackagingAccount, 
Customer.ExternalPackagingAccount AS CustExternalPackagingAccount, Customer.UseArrivalDatefor2icEffectiveDate,
SUM(DespatchPalletSummary.Quantity) AS Quantity, Despatch.EstimatedArrivalDate, Despatch.DespatchDate, 
Despatch.DespatchRef, [Order].PONumber, PackagingMaterial.PackagingMaterialId, 1 AS IsPalletSummary
FROM Despatch INNER JOIN
[Order] ON Despatch.OrderID = [Order].OrderID INNER JOIN
Customer ON [Order].CustomerID = Customer.CustomerID INNER JOIN
DespatchPalletSummary ON Despatch.DespatchID = DespatchPalletSummary.DespatchID INNER JOIN
PalletType ON DespatchPalletSummary.PalletTypeID = PalletType.PalletTypeID INNER JOIN
Facility ON Despatch.SourceFacilityId = Facility.FacilityId INNER JOIN
TransportCompany ON Despatch.LocalTransportCompanyID = TransportCompany.TransportCompanyID INNER JOIN
PackagingMaterial ON PalletType.PackagingMaterialId = PackagingMaterial.PackagingMaterialId
GROUP BY Despatch.DespatchID, PalletType.HireEquipmentCode, Facility.ExternalPackagingAccount, TransportCompany.ExternalPackagingAccount, Customer.ExternalPackagingAccount, 
Despatch.EstimatedArrivalDate, Despatch.DespatchDate, Despatch.DespatchRef,
[Order].PONumber, Customer.UseArrivalDatefor2icEffectiveDate, PackagingMaterial.PackagingMaterialId
UNION ALL
SELECT Despatch.DespatchID, HandlingUnit.HireEquipmentCode, Facility.ExternalPackagingAccount, TransportCompany.ExternalPackagingAccount AS TCExternalPackagingAccount, 
Customer.ExternalPackagingAccount AS CustExternalPackagingAccount, Customer.UseArrivalDatefor2icEffectiveDate,
SUM(DespatchHandlingUnitSummary.Quantity) AS Quantity, Despatch.EstimatedArrivalDate, Despatch.DespatchDate, 
Despatch.DespatchRef, [Order].PONumber, PackagingMaterial.PackagingMaterialId, 0 AS IsPalletSummary
FROM Despatch INNER JOIN
[Order] ON Despatch.OrderID = [Order].OrderID INNER JOIN
Customer ON [Order].CustomerID = Customer.CustomerID INNER JOIN
DespatchHandlingUnitSummary ON Despatch.DespatchID = DespatchHandlingUnitSummary.DespatchID INNER JOIN
HandlingUnit ON DespatchHandlingUnitSummary.HandlingUnitID = HandlingUnit.HandlingUnitId INNER JOIN
Facility ON Despatch.SourceFacilityId = Facility.FacilityId INNER JOIN
TransportCompany ON Despatch.LocalTransportCompanyID = TransportCompany.TransportCompanyID INNER JOIN
PackagingMaterial ON HandlingUnit.PackagingMaterialId = PackagingMaterial.PackagingMaterialId
GROUP BY Despatch.DespatchID, HandlingUnit.HireEquipmentCode, Facility.ExternalPackagingAccount, TransportCompany.ExternalPackagingAccount, Customer.ExternalPackagingAccount, 
Despatch.EstimatedArrivalDate, Despatch.DespatchDate, Despatch.DespatchRef,
[Order].PONumber, Customer.UseArrivalDatefor2icEffectiveDate, PackagingMaterial.PackagingMaterialId) AS DespatchDetails"

        Dim filterParameters As New List(Of IFilterParameter)
        ' The parameter names are unqualified because they apply to the DespatchDetails columns;
        ' the second parameter compares HireEquipmentCode with "<>" against an empty string, so
        ' rows whose code equals the empty string are left out.
        filterParameters.Add(New Torvovia.Core.FilterParameter("DespatchId", DbType.Int32, despatchId))
        filterParameters.Add(New Torvovia.Core.FilterParameter("HireEquipmentCode", DbType.String, "", "<>"))
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterParameters)
        Dim db As Database = mSysArgs.Db

        ' Exceptions are caught only to be thrown again, so any failure reaches the caller, unlike
        ' the Nothing returned by GetDespatchPalletListForTruckLoad.
        Try
            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, filterParameters, sqlStatement, sWhere, "")
                GetDespatchPackagingDetailsForExport = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Class for filter arguments.
    ''' </summary>
    Partial Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Each FilterArguments member records or reads a filter on one column of TABLE_NAME
        ''' through SetFilter and GetFilterValue; the optional argument is the comparison operator
        ''' used by the setter, so args.DespatchDate("&gt;=") = d adds DespatchDate &gt;= d. Ids and
        ''' OrderIds are write-only and take a list of values for one column.
        ''' </summary>
        Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Id maps to the DespatchID column; the getter ignores the operator and returns 0 when no
        ''' filter is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Id = MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' DespatchRef targets the column named by DISPLAY_FIELDNAME rather than a literal column
        ''' name, and string filters are bound as AnsiString.
        ''' </summary>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                DespatchRef = MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Date getters pass Nothing as the fallback, which for a VB Date is DateTime.MinValue, so
        ''' an unset date filter reads as that value.
        ''' </summary>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                DespatchDate = MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DespatchDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds on DespatchDate through SetDateRange in one call;
        ''' FetchListForComboControlBySourceFacilityIdDays uses it for its tablet window.
        ''' </summary>
        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                OrderId = MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "OrderID", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DespatchStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                DespatchStatusId = MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "DespatchStatusID", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "DespatchStatusID", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property ConsignmentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ConsignmentId = MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "ConsignmentID", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "ConsignmentID", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property ConsignmentNo(Optional ByVal arithOperator As String = "=") As String
            Get
                ConsignmentNo = MyBase.GetFilterValue(Of String)(TABLE_NAME, "ConsignmentNo", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "ConsignmentNo", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Boolean getters fall back to Nothing, which is False, so an unset Boolean filter reads
        ''' the same as one set to False.
        ''' </summary>
        Public Property ConsignmentRequiresUpdate(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ConsignmentRequiresUpdate = MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "ConsignmentRequiresUpdate", Nothing)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "ConsignmentRequiresUpdate", DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        Public Property Truck(Optional ByVal arithOperator As String = "=") As String
            Get
                Truck = MyBase.GetFilterValue(Of String)(TABLE_NAME, "Truck", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "Truck", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property Driver(Optional ByVal arithOperator As String = "=") As String
            Get
                Driver = MyBase.GetFilterValue(Of String)(TABLE_NAME, "Driver", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "Driver", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' DeletedDate is the filter FetchListForComboControlBySourceFacilityIdDays sets with
        ''' "&gt;=".
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                DeletedDate = MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                CreatedDateTime = MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' The timestamp is bound as DbType.Binary, and its getter returns Nothing when no filter
        ''' is set.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ConcurTimeStamp = MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property
        Public Property EntityAddressId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                EntityAddressId = MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "EntityAddressID", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "EntityAddressID", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DeliveryNote(Optional ByVal arithOperator As String = "=") As String
            Get
                DeliveryNote = MyBase.GetFilterValue(Of String)(TABLE_NAME, "DeliveryNote", "")
            End Get
            Set(ByVal Value As String)
                MyBase.SetFilter(TABLE_NAME, "DeliveryNote", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                SupplierId = MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierID", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "SupplierID", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Exported is set to True by the profit-and-loss id query and to False by the tablet combo
        ''' filter.
        ''' </summary>
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Exported = MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", Nothing)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "Exported", DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        Public Property LocalTransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                LocalTransportCompanyId = MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "LocalTransportCompanyID", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "LocalTransportCompanyID", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property OutofTownTransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                OutofTownTransportCompanyId = MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "OutofTownTransportCompanyID", 0)
            End Get
            Set(ByVal Value As Integer)
                MyBase.SetFilter(TABLE_NAME, "OutofTownTransportCompanyID", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property ChargeableFreight(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ChargeableFreight = MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "ChargeableFreight", Nothing)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "ChargeableFreight", DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        Public Property InvoiceEmailed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                InvoiceEmailed = MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "InvoiceEmailed", Nothing)
            End Get
            Set(ByVal Value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "InvoiceEmailed", DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PalletSpaces is bound as Decimal, and its getter returns 0 when no filter is set.
        ''' </summary>
        Public Property PalletSpaces(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                PalletSpaces = MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "PalletSpaces", 0)
            End Get
            Set(ByVal Value As Decimal)
                MyBase.SetFilter(TABLE_NAME, "PalletSpaces", DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        Public Property EstimatedArrivalDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                EstimatedArrivalDate = MyBase.GetFilterValue(Of Date)(TABLE_NAME, "EstimatedArrivalDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                MyBase.SetFilter(TABLE_NAME, "EstimatedArrivalDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Works like DespatchDateRangeSet, but sets both bounds on EstimatedArrivalDate.
        ''' </summary>
        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "EstimatedArrivalDate", fromDate, toDate)
        End Sub
    End Class

End Class
