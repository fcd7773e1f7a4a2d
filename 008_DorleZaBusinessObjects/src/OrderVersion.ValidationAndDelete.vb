Option Explicit On
Option Strict On
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.generic
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data.DataTable
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Linq
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports LocalResources = DorleZa.BusinessObjects.My.Resources.LocalFPMPResources

Partial Public Class OrderVersion
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Models Namespace Counterpart methods"
#Region "Database save functions"
    ''' <summary>
    ''' Parameter names must match those the save command expects. The order is inputs first, then
    ''' the timestamp, then ReturnId last.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters( _
        ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
        ByVal myDbCommand As System.Data.Common.DbCommand, _
        ByVal bIsInsert As Boolean)

        ' Add Parameters
        myDb.AddInParameter(myDbCommand, "OrderID", System.Data.DbType.Int32, OrderId)
        myDb.AddInParameter(myDbCommand, "CustomerID", System.Data.DbType.Int32, CustomerId)
        myDb.AddInParameter(myDbCommand, "OrderTypeID", System.Data.DbType.Int32, OrderTypeId)
        myDb.AddInParameter(myDbCommand, "OrderNumber", System.Data.DbType.String, OrderNumber)
        myDb.AddInParameter(myDbCommand, "PONumber", System.Data.DbType.String, PoNumber)
        myDb.AddInParameter(myDbCommand, "VersionNo", System.Data.DbType.Int32, VersionNo)
        myDb.AddInParameter(myDbCommand, "OrderStatusID", System.Data.DbType.Int32, OrderStatusId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "CreatedDateTime", System.Data.DbType.DateTime, CreatedDateTime)
        myDb.AddInParameter(myDbCommand, "OrderDate", System.Data.DbType.DateTime, OrderDate)
        myDb.AddInParameter(myDbCommand, "RequiredDate", System.Data.DbType.DateTime, RequiredDate)
        myDb.AddInParameter(myDbCommand, "Comment", System.Data.DbType.String, Comment)
        myDb.AddInParameter(myDbCommand, "Amount", System.Data.DbType.Decimal, Amount)
        myDb.AddInParameter(myDbCommand, "Priced", System.Data.DbType.Boolean, Priced)
        myDb.AddInParameter(myDbCommand, "DespatchDocComment", System.Data.DbType.String, DespatchDocComment)
        myDb.AddInParameter(myDbCommand, "FacilityId", System.Data.DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "PromotionId", System.Data.DbType.Int32, PromotionId)
        myDb.AddInParameter(myDbCommand, "GardeLinRequestId", System.Data.DbType.Int32, GardeLinRequestId)
        myDb.AddInParameter(myDbCommand, "MarketId", System.Data.DbType.Int32, MarketId)
        myDb.AddInParameter(myDbCommand, "MarketerId", System.Data.DbType.Int32, MarketerId)
        myDb.AddInParameter(myDbCommand, "PaymentTerms", System.Data.DbType.String, PaymentTerms)
        myDb.AddInParameter(myDbCommand, "DeliveryDocketNumber", System.Data.DbType.String, DeliveryDocketNumber)
        myDb.AddInParameter(myDbCommand, "Trade", System.Data.DbType.Boolean, Trade)
        myDb.AddInParameter(myDbCommand, "AutoTransfer", System.Data.DbType.Boolean, AutoTransfer)
        myDb.AddInParameter(myDbCommand, "ExportPermitNumber", System.Data.DbType.String, ExportPermitNumber)
        myDb.AddInParameter(myDbCommand, "CustomOrderNumber", System.Data.DbType.String, CustomOrderNumber)
        myDb.AddInParameter(myDbCommand, "CurrencyId", System.Data.DbType.Int32, CurrencyId)
        myDb.AddInParameter(myDbCommand, "ExchangeRate", System.Data.DbType.Decimal, ExchangeRate)
        myDb.AddInParameter(myDbCommand, "WebPortalUserId", System.Data.DbType.Int32, WebPortalUserId)
        ' The parameter is named PortId but carries DestinationPortId, matching the PortId column
        ' in the select list below. Renaming either side breaks the mapping.
        myDb.AddInParameter(myDbCommand, "PortId", System.Data.DbType.Int32, DestinationPortId)
        myDb.AddInParameter(myDbCommand, "ShipmentTypeId", System.Data.DbType.Int32, ShipmentTypeId)
        myDb.AddInParameter(myDbCommand, "ImportedFromFile", System.Data.DbType.Boolean, ImportedFromFile)
        myDb.AddInParameter(myDbCommand, "ImportFileName", System.Data.DbType.String, ImportFileName)
        myDb.AddInParameter(myDbCommand, "LoadPortId", System.Data.DbType.Int32, LoadPortId)
        myDb.AddInParameter(myDbCommand, "ShippingCompanyId", System.Data.DbType.Int32, ShippingCompanyId)
        myDb.AddInParameter(myDbCommand, "VesselId", System.Data.DbType.Int32, VesselId)
        myDb.AddInParameter(myDbCommand, "Voyage", System.Data.DbType.String, Voyage)
        myDb.AddInParameter(myDbCommand, "GardeLinConnectionId", System.Data.DbType.Int32, GardeLinConnectionId)
        myDb.AddInParameter(myDbCommand, "BookingRefNo", System.Data.DbType.String, BookingRefNo)
        myDb.AddInParameter(myDbCommand, "InspectionDate", System.Data.DbType.DateTime, InspectionDate)
        myDb.AddInParameter(myDbCommand, "OrderInspected", System.Data.DbType.Boolean, OrderInspected)
        myDb.AddInParameter(myDbCommand, "ContainerTypeId", System.Data.DbType.Int32, ContainerTypeId)
        myDb.AddInParameter(myDbCommand, "ContainerReleaseNo", System.Data.DbType.String, ContainerReleaseNo)
        myDb.AddInParameter(myDbCommand, "CutOff", System.Data.DbType.DateTime, CutOff)
        myDb.AddInParameter(myDbCommand, "DocumentCutOff", System.Data.DbType.DateTime, DocumentCutOff)
        myDb.AddInParameter(myDbCommand, "TemperatureSetting", System.Data.DbType.Decimal, TemperatureSetting)
        myDb.AddInParameter(myDbCommand, "VentSetting", System.Data.DbType.Int32, VentSetting)
        myDb.AddInParameter(myDbCommand, "HumiditySetting", System.Data.DbType.Decimal, HumiditySetting)
        myDb.AddInParameter(myDbCommand, "WaybillNumber", System.Data.DbType.String, WaybillNumber)
        myDb.AddInParameter(myDbCommand, "PaymentMethodId", System.Data.DbType.Int32, PaymentMethodId)
        myDb.AddInParameter(myDbCommand, "FeederShipmentBookingRefNo", System.Data.DbType.String, FeederShipmentBookingRefNo)
        myDb.AddInParameter(myDbCommand, "FeederShipmentShippingCompany", System.Data.DbType.String, FeederShipmentShippingCompany)
        ' This parameter name comes from DISPLAY_FIELDNAME instead of a literal. Changing that
        ' constant changes which save parameter receives FeederShipmentVesselName.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, FeederShipmentVesselName)
        myDb.AddInParameter(myDbCommand, "FeederShipmentVoyage", System.Data.DbType.String, FeederShipmentVoyage)
        myDb.AddInParameter(myDbCommand, "TraderId", System.Data.DbType.Int32, TraderId)
        myDb.AddInParameter(myDbCommand, "NotificationEnabled", System.Data.DbType.Boolean, NotificationEnabled)
        myDb.AddInParameter(myDbCommand, "NotificationText", System.Data.DbType.String, NotificationText)
        myDb.AddInParameter(myDbCommand, "ContainerDepot", System.Data.DbType.String, ContainerDepot)
        myDb.AddInParameter(myDbCommand, "OnlyShowOrderProducts", System.Data.DbType.Boolean, OnlyShowOrderProducts)
        myDb.AddInParameter(myDbCommand, "CutsComplete", System.Data.DbType.Boolean, CutsComplete)
        myDb.AddInParameter(myDbCommand, "WholesComplete", System.Data.DbType.Boolean, WholesComplete)
        myDb.AddInParameter(myDbCommand, "AppUserID", System.Data.DbType.Int32, AppUserId)
        myDb.AddInParameter(myDbCommand, "OrderVersionDate", System.Data.DbType.DateTime, OrderVersionDate)
        myDb.AddInParameter(myDbCommand, "OrderVersionReason", System.Data.DbType.String, OrderVersionReason)
        ' The cast to SqlCommand only succeeds when the command comes from SqlClient. Any other
        ' provider raises InvalidCastException here. The timestamp is sent as a fixed 14-byte
        ' binary value.
        Dim tsParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add( _
            "@ConcurTimeStamp", _
            System.Data.SqlDbType.Binary, 14)
        ' On insert there is no stored timestamp yet, so the parameter only carries the new value
        ' back. On update the current ConcurTimeStamp goes in, and the parameter can also return
        ' the new one.
        If bIsInsert Then
            tsParam.Direction = ParameterDirection.Output
        Else
            tsParam.Direction = ParameterDirection.InputOutput
            tsParam.Value = ConcurTimeStamp
        End If

        ' The new record id comes back through ReturnId as a 4-byte Int32.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub
#End Region
#End Region

#Region "Validation Functions"
    ''' <summary>
    ''' Do all validation checks that do not require access to the 
    ''' database.
    ''' </summary>
    Public Overloads Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        ' Zero ids and a null or empty OrderNumber count as unspecified. An OrderNumber of only
        ' spaces passes. All failures are collected, so the list can hold up to four entries.
        Dim errors As New System.Collections.Generic.List(Of IValidateRecordResult)
        If OrderId = 0 Then _
            errors.Add(New ValidateRecordResult("OrderID", "Order must be specified."))
        If CustomerId = 0 Then _
            errors.Add(New ValidateRecordResult("CustomerID", "Customer must be specified."))
        If OrderTypeId = 0 Then _
            errors.Add(New ValidateRecordResult("OrderTypeID", "Order Type must be specified."))
        If String.IsNullOrEmpty(OrderNumber) Then _
            errors.Add(New ValidateRecordResult("OrderNumber", "Order Number must be specified."))

        ' An empty list means every required field is set.
        Return errors
    End Function

    ''' <summary>
    ''' Do all validation that require access to the database.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase( _
            ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))
        'Check the Concurrency Control Timestamp
        If Not IsTimeStampCurrent() Then _
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' Checks to see whether the record has been updated by some other user
    ''' or process by comparing the concurrency control timestamps.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New OrderVersion.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId is used instead of the current id, so the check matches the row as it was
            ' loaded even if the key was changed in memory. CInt raises an exception if OldId
            ' cannot be converted.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function


#End Region

#Region "Delete Functions"
    ''' <summary>
    ''' Delete the record identified by the 'value' parameter. 
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero. A zero of another type, such as Long or
        ' String, passes this check. Nothing raises a NullReferenceException here.
        If value.Equals(0) = True Then
            Return New MethodResult(MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where OrderVersionID has not been specified.")
        End If
        Dim MR As IMethodResult
        ' Cssa and REST clients delete through DalvaVanProvider. Every other client type opens the
        ' record and deletes it directly through mDb inside mDbTransaction.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Cssa, ISystemArguments.ClientTypeIndex.RESTClient
                MR = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, MR.ErrorMessage) = True Then
                    'If the record has been successfully deleted then we will want
                    '(provided we have been requested) to broadcast the fact that
                    'the record has been deleted
                    If broadCastEvents = True Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    MR.Result = MethodResultStatus.Success
                Else
                    MR.Result = MethodResultStatus.DeleteFailure
                End If
                Return MR
            Case Else
                Try
                    MR = Me.OpenRecord(value)
                    ' A record whose DeletedDate is already earlier than the server date counts as
                    ' deleted. Success is returned without touching the database unless
                    ' EnforceDelete is set. The server date is read inside mDbTransaction, so it
                    ' comes from the same connection as the delete.
                    If MR.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(MethodResultStatus.Success)
                    End If
                    If MR.Result <> MethodResultStatus.Success Then
                        Return MR
                    End If
                    ' This passes True rather than ignoreWarnings, so warnings from DeleteRecordOK
                    ' never stop a direct delete. The caller's ignoreWarnings flag only reaches
                    ' DeleteChildren.
                    MR = DeleteRecordOK(value, True)
                    If MR.Result <> MethodResultStatus.Success Then
                        Return MR
                    End If
                    ' CInt raises an exception if value is not numeric, and the Catch below turns
                    ' it into a failed MethodResult. Children are removed before the parent row so
                    ' that rows referring to it do not block the delete.
                    MR = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If MR.Result <> MethodResultStatus.Success Then
                        Return MR
                    End If


                    ' Open a command abject to define the command used 
                    Dim filterArgs As New OrderVersion.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The Using block disposes the command even when execution throws.
                    Using myDBCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)

                        'Execute the command
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDBCommand)
                    End Using

                    'Make a record of having deleted this record
                    Me.RecordIsDeleted = True
                    ' The audit entry is written only after the delete command has run without an
                    ' exception.
                    Me.DeleteRecordAudit()


                    'If the record has been successfully deleted then we will want
                    '(provided we have been requested) to broadcast the fact that
                    'the record has been deleted
                    If broadCastEvents = True Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(MethodResultStatus.Success)

                Catch ex As Exception
                    ' Only a SqlException with this Number is reported through the foreign-key
                    ' message builder. Every other exception gets the generic Order Version
                    ' message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Order Version' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function
    ''' <summary>
    ''' Delete the record identified by the 'value' parameter. This function
    ''' is used to delete the version of the record already in the database,
    ''' not the new version of the record the user may have just entered new
    ''' values for.
    ''' </summary>
    ''' <remarks>
    ''' If this function successfully deletes the record then the 
    ''' MethodResult result property will hold the value
    ''' 'MethodResultStatus.Success' (i.e. 1) and the ErrorMessage empty. 
    ''' Otherwise result will have the value 
    ''' 'MethodResultStatus.Failure' and ErrorMessage will hold 
    ''' the reason why the delete failed.
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failure, and only the paths below set it to Success.
        Dim MR As New MethodResult(MethodResultStatus.Failure)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Cssa, ISystemArguments.ClientTypeIndex.RESTClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, MR.ErrorMessage, MR.WarningMessage, ignoreWarnings) = True Then
                    MR.Result = MethodResultStatus.Success
                Else
                    MR.Result = MethodResultStatus.Failure
                End If
                Return MR
            Case Else
                Dim sClassNameAsWords As String = ClassNameAsWords
                ' Len returns 0 for Nothing, so an unset message counts as empty here.
                If Len(MR.ErrorMessage) > 0 Then
                    Return MR
                End If
                ' With ignoreWarnings set, any warning text is skipped and Success is returned.
                If ignoreWarnings Then
                    Return New MethodResult(MethodResultStatus.Success)
                End If
                If Len(MR.WarningMessage) > 0 Then
                    Return MR
                End If

                MR.Result = MethodResultStatus.Success
                Return MR
        End Select
    End Function

    ''' <summary>
    ''' A fresh OrderVersion on the same mSysArgs is passed as the template for the base routine.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        'Provides the ability to delete multiple OrderVersion records
        'specified by their ids.
        Return DeleteRecordsByIds(New OrderVersion(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A new FilterArguments is used without ClearFilterParameters, so its default parameters still
    ''' limit which rows are removed. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New OrderVersion.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' Delete any records in other tables that have a parent-child
    ''' relationship with the record in the OrderVersion table identified
    ''' the parameter
    ''' </summary>
    ''' <param name="value">
    ''' Holds the ID of the record in the OrderVersion table who's children we want 
    ''' to delete.
    ''' </param>
    ''' <param name="broadCastEvents">
    ''' Indicates whether events should be broadcast when records are deleted from
    ''' other tables.If True events are broadcast, if False, events are not 
    ''' broad cast.
    ''' </param>
    ''' <param name="ignoreWarnings">
    ''' Indicates if warnings should be ignored or cause the function to fail.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' There are no child tables to clear, so this always succeeds.
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Order Version", ex)
        End Try
    End Function

#Region "Get Delete Filter Arguments"
#Region "Get Delete Filter arguemnts helper function"
    ''' <summary>
    ''' Only EnforceDelete clears the default filter parameters. Otherwise the new FilterArguments
    ''' keeps whatever parameters it starts with, and every DeleteRecordsBy method below inherits
    ''' that choice.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As OrderVersion.FilterArguments
        Dim myFArgs As New OrderVersion.FilterArguments
        If EnforceDelete = True Then
            myFArgs.ClearFilterParameters()
        End If
        Return myFArgs
    End Function
#End Region
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' OrderID value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the order id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByOrderId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        ' Each DeleteRecordsBy method adds a single equality filter on top of
        ' GetDeleteFilterArguments. An id with no matching rows goes to
        ' DeleteRecordsByFilterArguments unchanged.
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' CustomerID value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the customer id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByCustomerId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' OrderTypeID value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the order type id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByOrderTypeId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' OrderStatusID value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the order status id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByOrderStatusId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.OrderStatusId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' FacilityId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the facility id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByFacilityId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' PromotionId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the promotion id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByPromotionId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PromotionId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' MarketId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the market id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByMarketId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.MarketId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' MarketerId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the marketer id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByMarketerId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.MarketerId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' CurrencyId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the currency id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByCurrencyId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.CurrencyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' WebPortalUserId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the web portal user id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByWebPortalUserId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.WebPortalUserId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' PortId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the port id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByDestinationPortId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.DestinationPortId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' ShipmentTypeId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the shipment type id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByShipmentTypeId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.ShipmentTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' LoadPortId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the load port id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByLoadPortId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.LoadPortId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' ShippingCompanyId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the shipping company id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByShippingCompanyId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.ShippingCompanyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' VesselId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the vessel id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByVesselId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.VesselId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' ContainerTypeId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the container type id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByContainerTypeId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.ContainerTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' PaymentMethodId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the payment method id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByPaymentMethodId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentMethodId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' TraderId value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the trader id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByTraderId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.TraderId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Deletes all of the records from the OrderVersion table with matching 
    ''' AppUserID value(s).
    ''' records'. 
    ''' </summary>
    ''' <param name="value">
    ''' Holds the app user id value of the record(s) to be deleted.
    ''' </param>
    ''' <returns>
    ''' A MethodResult object whose result property has the value 
    ''' 'MethodResultStatus.Success' if the delete succeeded.
    ''' </returns>
    Function DeleteRecordsByAppUserId(value As Integer, _
                                   bBroadCastEvents As Boolean, _
                                   bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As OrderVersion.FilterArguments = GetDeleteFilterArguments()
        filterArgs.AppUserId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region
#End Region

#Region "Reactive and Reactive Child Functions"
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        ' A separate instance sharing mDbTransaction is opened, so this instance's fields are not
        ' changed by the reactivation.
        Dim myOrderVersion As New OrderVersion(mSysArgs, mDbTransaction)
        Dim MR As IMethodResult
        'Open the record meant to be deleted
        MR = myOrderVersion.OpenRecord(value)
        ' A record that cannot be opened is reported by throwing, not through a MethodResult.
        If MR.Result <> MethodResultStatus.Success Then
            Throw New InvalidOperationException(MR.ErrorMessage)
        End If
        ' This must be captured before the next line clears DeletedDate. It is one minute before
        ' the stored value, for example 10:30 becomes 10:29, and ReActivateChildRecords receives
        ' this earlier time.
        Dim originalDeletedDate As Date = myOrderVersion.DeletedDate.AddMinutes(-1)
        ' EmptyDateValue is the marker for a record that is not deleted.
        myOrderVersion.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The save goes through the normal SaveRecord path, so its validation and concurrency
        ' check apply. A failed save throws and leaves the children untouched.
        MR = myOrderVersion.SaveRecord()
        If MR.Result <> MethodResultStatus.Success Then
            Throw New InvalidOperationException(MR.ErrorMessage)
        End If

        ' Children are reactivated only after the parent row has been saved.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub
#End Region

#Region "Linq Function"
    ''' <summary>
    ''' This uses default FilterArguments, so the result is limited only by the parameters those
    ''' defaults carry.
    ''' </summary>
    Public Function OrderVersions() As IQueryable(Of OrderVersion)
        Return OrderVersions(New OrderVersion.FilterArguments)
    End Function

    ''' <summary>
    ''' Every matching row is read into memory first, then wrapped with AsQueryable. Any Where,
    ''' OrderBy or Select a caller adds afterwards runs in memory over the loaded list and is not
    ''' turned into SQL.
    ''' </summary>
    Private Function OrderVersions(filterArgs As IFilterArguments) As IQueryable(Of OrderVersion)
        Dim myList As New System.Collections.Generic.List(Of OrderVersion)
        Dim myTable As System.Data.DataTable
        ' This column list must cover every field OpenRecordByDataRow reads, including
        ' OrderVersionID and ConcurTimeStamp.
        Dim mySelectCommand As String = "SELECT  OrderVersionID, OrderID, CustomerID, OrderTypeID, OrderNumber, PONumber, VersionNo, OrderStatusID, DeletedDate, CreatedDateTime, ConcurTimeStamp, OrderDate, RequiredDate, Comment, Amount, Priced, DespatchDocComment, FacilityId, PromotionId, GardeLinRequestId, MarketId, MarketerId, PaymentTerms, DeliveryDocketNumber, Trade, AutoTransfer, ExportPermitNumber, CustomOrderNumber, CurrencyId, ExchangeRate, WebPortalUserId, PortId, ShipmentTypeId, ImportedFromFile, ImportFileName, LoadPortId, ShippingCompanyId, VesselId, Voyage, GardeLinConnectionId, BookingRefNo, InspectionDate, OrderInspected, ContainerTypeId, ContainerReleaseNo, CutOff, DocumentCutOff, TemperatureSetting, VentSetting, HumiditySetting, WaybillNumber, PaymentMethodId, FeederShipmentBookingRefNo, FeederShipmentShippingCompany, FeederShipmentVesselName, FeederShipmentVoyage, TraderId, NotificationEnabled, NotificationText, ContainerDepot, OnlyShowOrderProducts, CutsComplete, WholesComplete, AppUserID, OrderVersionDate, OrderVersionReason FROM [dbo].[OrderVersion]"
        ' With an empty sort string, rows come back in whatever order the database returns.
        Dim mySortOrderString As String = String.Empty

        Using myDBCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mySelectCommand, mySortOrderString)

            myTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDBCmd)

        End Using

        Dim myRow As System.Data.DataRow
        Dim myOrderVersion As OrderVersion
        For Each myRow In myTable.Rows
            ' Each row gets its own instance sharing mSysArgs and mDbTransaction, so later saves
            ' on any of them join the same transaction.
            myOrderVersion = New OrderVersion(mSysArgs, mDbTransaction)
            myOrderVersion.OpenRecordByDataRow(myRow)
            myList.Add(myOrderVersion)
        Next

        Dim myreturnList As System.Collections.Generic.IList(Of OrderVersion)

        ' The list is copied to an array, which also implements IList, so the returned query sees
        ' a fixed set of rows.
        myreturnList = myList.ToArray


        Return myreturnList.AsQueryable
    End Function

#End Region

#Region "List As Data Table Functions"
    ''' <summary>
    ''' List all records as a Data Table.
    ''' </summary>
    ''' <returns>A datatable holding the raw data rows selected.</returns>
    Public Overrides Function ListAsDataTable() As DataTable
        ' This lists rows using the default FilterArguments.
        Return ListAsDataTable(New OrderVersion.FilterArguments)
    End Function

#End Region

End Class
