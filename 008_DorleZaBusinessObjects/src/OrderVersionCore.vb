' Defines how OrderVersion records are stored and how a new version is created as a copy of an
' Order and its OrderLines under an increasing version number. GetOpenRecordSelect supplies the
' column list, and mDataTableInit builds the in-memory DataTable with a default for each column.
' RecordData converts between that row and a dictionary, refreshing the new and deleted flags as
' it writes. CreateOrderVersion opens one transaction and stores it in mDbTransaction, so
' GetCurrentVersionNumber queries inside it. It then copies the order and every line, and on
' success commits both the database and the object-event cache; on failure it rolls both back.
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports DorleZa.Interfaces

Partial Public Class OrderVersion
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Returns the base SELECT with no WHERE clause. The column list needs to stay in step with the
    ''' columns added in mDataTableInit, so adding a field means changing both.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  OrderVersionID, OrderID, CustomerID, OrderTypeID, OrderNumber, PONumber, VersionNo, OrderStatusID, DeletedDate, CreatedDateTime, " &
               "ConcurTimeStamp, OrderDate, RequiredDate, Comment, Amount, Priced, DespatchDocComment, FacilityId, PromotionId, GardeLinRequestId, " &
               "MarketId, MarketerId, PaymentTerms, DeliveryDocketNumber, Trade, AutoTransfer, ExportPermitNumber, CustomOrderNumber, CurrencyId, " &
               "ExchangeRate, WebPortalUserId, PortId, ShipmentTypeId, ImportedFromFile, ImportFileName, LoadPortId, ShippingCompanyId, " &
               "VesselId, Voyage, GardeLinConnectionId, BookingRefNo, InspectionDate, OrderInspected, ContainerTypeId, ContainerReleaseNo, " &
               "CutOff, DocumentCutOff, TemperatureSetting, VentSetting, HumiditySetting, WaybillNumber, PaymentMethodId, " &
               "FeederShipmentBookingRefNo, FeederShipmentShippingCompany, FeederShipmentVesselName, FeederShipmentVoyage, TraderId, " &
               "NotificationEnabled, NotificationText, ContainerDepot, OnlyShowOrderProducts, CutsComplete, WholesComplete, " &
               "AppUserID, OrderVersionDate, OrderVersionReason " &
               "FROM [dbo].[OrderVersion]"
    End Function

    ''' <summary>
    ''' The getter turns the current mDataRow into a dictionary. The setter writes a dictionary into
    ''' the row and then recomputes identity and status flags from it.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A record that was never opened or added has no row yet, so one is prepared before
            ' values are copied in.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            ' OldId is taken after the copy, so it reflects the id carried in the incoming
            ' dictionary.
            OldId = Id
            ' An OrderVersionID of 0 marks an unsaved record, matching that column's default of 0
            ' in mDataTableInit. For example, a dictionary with OrderVersionID 0 sets mbIsNew to
            ' True, and one with 42 sets it to False.
            mbIsNew = CInt(mDataRow.Item("OrderVersionID")) = 0
            ' Deletion is a soft flag: any DeletedDate other than Constants.EmptyDateValue, which
            ' is the column's default, counts as deleted.
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Every column gets a default so new rows start in a known state. The record's own key starts
    ''' at 0, which RecordData reads as new. Most foreign keys start at -1, optional dates start at
    ''' Constants.EmptyDateValue, and text starts empty.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn

            dc = New DataColumn("OrderVersionID", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("OrderID", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("CustomerID", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("OrderTypeID", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("OrderNumber", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("PONumber", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("VersionNo", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("OrderStatusID", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("DeletedDate", GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("CreatedDateTime", GetType(Date))
            ' DefaultValue is a fixed value, so Date.Now is captured once when this table is
            ' built. Every row added to the table later receives that same moment, not its own
            ' creation time.
            dc.DefaultValue = Date.Now
            .Columns.Add(dc)

            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

            dc = New DataColumn("OrderDate", GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("RequiredDate", GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("Comment", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("Amount", GetType(Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("Priced", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn("DespatchDocComment", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("FacilityId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("PromotionId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            ' GardeLinRequestId and GardeLinConnectionId default to 0 rather than the -1 used by
            ' most other id columns, so code testing these two for an unset value must test for 0.
            dc = New DataColumn("GardeLinRequestId", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("MarketId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("MarketerId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("PaymentTerms", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("DeliveryDocketNumber", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("Trade", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn("AutoTransfer", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn("ExportPermitNumber", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("CustomOrderNumber", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("CurrencyId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("ExchangeRate", GetType(Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("WebPortalUserId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("PortId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("ShipmentTypeId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("ImportedFromFile", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn("ImportFileName", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("LoadPortId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("ShippingCompanyId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("VesselId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("Voyage", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("GardeLinConnectionId", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("BookingRefNo", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("InspectionDate", GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("OrderInspected", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn("ContainerTypeId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("ContainerReleaseNo", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("CutOff", GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("DocumentCutOff", GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("TemperatureSetting", GetType(Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("VentSetting", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("HumiditySetting", GetType(Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn("WaybillNumber", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("PaymentMethodId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("FeederShipmentBookingRefNo", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("FeederShipmentShippingCompany", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            ' This column's name comes from the DISPLAY_FIELDNAME constant instead of a literal,
            ' so its actual name follows that constant.
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("FeederShipmentVoyage", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("TraderId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("NotificationEnabled", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn("NotificationText", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("ContainerDepot", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("OnlyShowOrderProducts", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn("CutsComplete", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn("WholesComplete", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn("AppUserID", GetType(Integer))
            ' The application user id is read from mSysArgs once, when the table is built, and
            ' becomes the default for every new row.
            dc.DefaultValue = CInt(mSysArgs.AppUserId)
            .Columns.Add(dc)

            dc = New DataColumn("OrderVersionDate", GetType(Date))
            ' Like CreatedDateTime, OrderVersionDate defaults to the moment this table was built.
            dc.DefaultValue = Now
            .Columns.Add(dc)

            dc = New DataColumn("OrderVersionReason", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

        End With

    End Sub

    ''' <summary>
    ''' Returns the new saved version, or Nothing with errmsg set if any step fails. errmsg is
    ''' written only on failure, so test the returned object rather than the message.
    ''' </summary>
    Public Function CreateOrderVersion(ByVal orderId As Integer, ByRef errmsg As String, Optional ByVal importFile As Boolean = False) As OrderVersion
        Dim cn As DbConnection = Nothing
        Dim tn As DbTransaction = Nothing

        Try

            cn = mSysArgs.Db.CreateConnection
            cn.Open()
            ' All reads and writes below share this one transaction, so the version header and its
            ' lines are stored together or not at all.
            tn = cn.BeginTransaction

            ' Storing the transaction on this instance is what makes GetNextVersionNumber, called
            ' on Me further down, run its MAX query inside the same transaction.
            mDbTransaction = tn
            ' CacheStart is paired with CacheObjectTypeCommit after tn.Commit and with CacheDrop
            ' in the Catch, so the cache follows the transaction's outcome.
            mSysArgs.ObjectEvents.CacheStart()
            'create a new versionNo from the passed in OrderId

            Dim ordCore As New Order(mSysArgs, tn)
            ordCore.OpenRecord(orderId)
            Dim ordVerCore As New OrderVersion(mSysArgs, tn)
            ordVerCore.AddNew()

            Dim ordVerBaseDataRow As DataRow = ordVerCore.GetBaseDataRow
            'Get all the order details and transfer to orderVersion details
            ordVerBaseDataRow = Util.CopyFromDataRow(ordCore.GetBaseDataRow, ordVerBaseDataRow)

            ' The two column names passed with the copied row are fields of the version itself
            ' rather than the order. VersionNo is assigned explicitly just below.
            ordVerCore.PopulatePropertiesFromDataRow(ordVerBaseDataRow, "VersionNo", "OrderVersionID")

            ' OrderId is set explicitly, so the link to the source order does not depend on what
            ' the row copy carried over.
            ordVerCore.OrderId = orderId

            ' For example, if versions 1 to 3 exist for this order, the query returns 3 and the
            ' new version is 4. An order with no versions gets 1.
            ordVerCore.VersionNo = GetNextVersionNumber(orderId)

            ' Imported orders take a default version reason from the application registry. Other
            ' callers leave OrderVersionReason at its empty default.
            If importFile Then
                ordVerCore.OrderVersionReason = Registry.AppReg(mSysArgs).DefaultOrderVersionReason
            End If
            ' The header is saved before any line because each line needs ordVerCore.Id.
            ' ThrowIfError turns a failed save into an exception, so the Catch rolls everything
            ' back.
            ordVerCore.SaveRecord.ThrowIfError()

            Dim OrdLnCore As New OrderLine(mSysArgs, tn)
            Dim ordLnFilt As New OrderLine.FilterArguments
            ordLnFilt.OrderId = orderId
            ' Fetches every line of the order with all OrderLine fields, so each column is
            ' available to the row copy below.
            Dim ordLineDataTable As DataTable =
                OrdLnCore.FetchListWithProperties(ordLnFilt, OrderLine.FieldNames.ToArray)

            For Each ordLineData As DataRow In ordLineDataTable.Rows
                Dim ordVerLineCore As New OrderVersionLine(mSysArgs, tn)
                ordVerLineCore.AddNew()

                Dim ordVerLineBaseDataRow As DataRow =
                Util.CopyFromDataRow(ordLineData, ordVerLineCore.GetBaseDataRow)
                ' OrderVersionID is named because the line's link comes from the header just
                ' saved, assigned on the next line, not from the order line.
                ordVerLineCore.PopulatePropertiesFromDataRow(ordVerLineBaseDataRow, "OrderVersionID")
                ordVerLineCore.OrderVersionId = ordVerCore.Id
                If importFile Then
                    ' Import runs also stamp each copied line with the registry's default line
                    ' reason id.
                    ordVerLineCore.OrderVersionReasonId = Registry.AppReg(mSysArgs).DefaultOrderlineVersionReasonId
                End If
                ordVerLineCore.SaveRecord.ThrowIfError()
                ordVerLineCore = Nothing
            Next
            ' The commit runs only after every line has saved. A failure on any line leaves
            ' nothing of this version in the database.
            tn.Commit()
            mSysArgs.ObjectEvents.CacheObjectTypeCommit()

            ' The method returns the new version object, not this instance, which only coordinated
            ' the copy.
            Return ordVerCore

        Catch ex As Exception
            ' The exception is turned into a message instead of being rethrown, so failure
            ' surfaces only through errmsg and the Nothing result.
            errmsg = ex.Message
            mSysArgs.ObjectEvents.CacheDrop()
            If tn IsNot Nothing Then
                ' tn is still Nothing if the failure came before BeginTransaction, for example
                ' when the connection could not be opened.
                tn.Rollback()
            End If
            Return Nothing
        Finally
            If cn IsNot Nothing Then
                ' Disposing the connection in Finally covers both the success and the failure
                ' paths.
                cn.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Adds one to the current highest version number, so an order with no versions gets 1.
    ''' </summary>
    Public Function GetNextVersionNumber(ByVal orderID As Integer) As Integer
        Return GetCurrentVersionNumber(orderID) + 1
    End Function

    Public Function GetCurrentVersionNumber(ByVal orderID As Integer) As Integer
        Dim result As Integer
        Try

            ' MAX runs over every version row of the order, including those with a DeletedDate,
            ' since the query does not filter on it.
            Dim sqlStmt As String = "SELECT MAX(VersionNo) FROM OrderVersion WHERE OrderID = @orderID"
            ' The command uses mDbTransaction, so when called from CreateOrderVersion it runs in
            ' the same transaction as the pending saves.
            Using dbCmd As DbCommand = CreateCommand(mSysArgs.Db, mDbTransaction, sqlStmt)
                mSysArgs.Db.AddInParameter(dbCmd, "OrderID", DbType.Int32, orderID)

                ' When no version rows exist, MAX yields no value and the default of 0 is used,
                ' giving 1 from GetNextVersionNumber.
                result = ExecuteScalar(Of Integer)(mSysArgs.Db, dbCmd, 0)
                'Pass a default that will be returned if record not found
            End Using

        Catch ex As Exception
            ' Any query failure is passed on to the caller.
            Throw
        End Try
        ' The result is the highest VersionNo stored for the order, or 0 if there are none.
        Return result
    End Function

End Class
