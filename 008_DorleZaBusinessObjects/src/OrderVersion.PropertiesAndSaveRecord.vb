' Maps one row of the [dbo].[OrderVersion] table onto typed properties and writes it back to the
' database. Scalar properties read and write columns of the shared mDataRow, trimming strings as
' they are stored. PaymentMethod, Trader and AppUser build a related object on first use and
' reopen it whenever the stored id changes. SaveRecord either hands the whole save to
' DalvaVanProvider for web and Windows DB clients, or validates the row, builds an INSERT or a
' timestamp-guarded UPDATE, runs it under mDbTransaction, copies the new id and ConcurTimeStamp
' back into the row, audits and optionally broadcasts. AddNew or OpenRecord must fill mDataRow
' before any property is used.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Newtonsoft.Json.Linq
Imports DorleZa.BusinessObjects.PurchaseOrderItem
Imports DorleZa.BusinessObjects.OrderItem
Imports DorleZa.BusinessObjects.OrderItemSplit

Partial Public Class OrderVersion
    Inherits BaseBusinessClass

#Region " Lookup Object(s) "

#End Region

#Region " Properties "

    ''' <summary>
    ''' Each getter in this region returns the raw Object from mDataRow, and VB converts it
    ''' implicitly to the declared type, so a DBNull in the column makes the read throw rather than
    ''' return a default.
    ''' </summary>
    <DisplayName("Temperature Setting"), RadPropertyKey("[dbo].[OrderVersion]", "TemperatureSetting"), StringLength(12)>
    Public Property TemperatureSetting() As Decimal
        Get
            Return mDataRow("TemperatureSetting")
        End Get
        Set(value As Decimal)
            mDataRow("TemperatureSetting") = value
        End Set
    End Property

    <DisplayName("Vent Setting"), RadPropertyKey("[dbo].[OrderVersion]", "VentSetting")>
    Public Property VentSetting() As Integer
        Get
            Return mDataRow("VentSetting")
        End Get
        Set(value As Integer)
            mDataRow("VentSetting") = value
        End Set
    End Property

    ''' <summary>
    ''' Like TemperatureSetting, the value is stored as the column's decimal with no rounding here,
    ''' so the caller controls the precision that is saved.
    ''' </summary>
    <DisplayName("Humidity Setting"), RadPropertyKey("[dbo].[OrderVersion]", "HumiditySetting"), StringLength(12)>
    Public Property HumiditySetting() As Decimal
        Get
            Return mDataRow("HumiditySetting")
        End Get
        Set(value As Decimal)
            mDataRow("HumiditySetting") = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores Trim(value), so " AB12 " is saved as "AB12" and Nothing becomes an empty
    ''' string; the same trimming applies to every String property below.
    ''' </summary>
    <DisplayName("Waybill Number"), RadPropertyKey("[dbo].[OrderVersion]", "WaybillNumber"), StringLength(50)>
    Public Property WaybillNumber() As String
        Get
            Return mDataRow("WaybillNumber")
        End Get
        Set(value As String)
            mDataRow("WaybillNumber") = Trim(value)
        End Set
    End Property

    ' PaymentMethod
    <DisplayName("Payment Method"), RadPropertyKey("[dbo].[OrderVersion]", "PaymentMethodId"),
    UIHint("DDLCustomerPaymentMethods"), RadListFilterAttribute(True, 0)>
    Public Property PaymentMethodId() As Integer
        Get
            ' A value of -1 marks "no payment method": the PaymentMethod property then returns a
            ' blank new object instead of opening a record.
            Return mDataRow("PaymentMethodId")
        End Get
        Set(value As Integer)
            mDataRow("PaymentMethodId") = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps one CustomerPaymentMethod in _paymentMethod and syncs it to PaymentMethodId on each
    ''' read. For example, if the cache holds id 3 and PaymentMethodId is now 7, it calls
    ''' OpenRecord(7); if PaymentMethodId is -1, it resets the object with AddNew. It shares
    ''' mSysArgs and mDbTransaction, so the lookup reads inside the same transaction as this record.
    ''' </summary>
    Public ReadOnly Property PaymentMethod As CustomerPaymentMethod
        Get
            If _paymentMethod Is Nothing Then
                _paymentMethod = New CustomerPaymentMethod(mSysArgs, mDbTransaction)
                _paymentMethod.AddNew()
            End If
            With _paymentMethod
                ' The database is queried only when the cached object's ID differs from the stored
                ' id, so repeated reads of an unchanged id cost nothing.
                If CInt(.ID) <> PaymentMethodId Then
                    If PaymentMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PaymentMethodId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts with a
                            ' fresh object rather than one left half-opened by the failed
                            ' OpenRecord.
                            _paymentMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentMethod
        End Get
    End Property

    <DisplayName("Feeder Shipment Booking Ref No"), RadPropertyKey("[dbo].[OrderVersion]", "FeederShipmentBookingRefNo"), StringLength(50)>
    Public Property FeederShipmentBookingRefNo() As String
        Get
            Return mDataRow("FeederShipmentBookingRefNo")
        End Get
        Set(value As String)
            mDataRow("FeederShipmentBookingRefNo") = Trim(value)
        End Set
    End Property

    <DisplayName("Feeder Shipment Shipping Company"), RadPropertyKey("[dbo].[OrderVersion]", "FeederShipmentShippingCompany"), StringLength(50)>
    Public Property FeederShipmentShippingCompany() As String
        Get
            Return mDataRow("FeederShipmentShippingCompany")
        End Get
        Set(value As String)
            mDataRow("FeederShipmentShippingCompany") = Trim(value)
        End Set
    End Property

    <DisplayName("Feeder Shipment Vessel Name"), RadPropertyKey("[dbo].[OrderVersion]", "FeederShipmentVesselName"), StringLength(50)>
    Public Property FeederShipmentVesselName() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Feeder Shipment Voyage"), RadPropertyKey("[dbo].[OrderVersion]", "FeederShipmentVoyage"), StringLength(50)>
    Public Property FeederShipmentVoyage() As String
        Get
            Return mDataRow("FeederShipmentVoyage")
        End Get
        Set(value As String)
            mDataRow("FeederShipmentVoyage") = Trim(value)
        End Set
    End Property

    ' Trader
    <DisplayName("Trader"), RadPropertyKey("[dbo].[OrderVersion]", "TraderId"),
    UIHint("DDLTraders"), RadListFilterAttribute(True, 0)>
    Public Property TraderId() As Integer
        Get
            ' -1 means no trader, and the Trader property then returns a blank new object.
            Return mDataRow("TraderId")
        End Get
        Set(value As Integer)
            mDataRow("TraderId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy-load pattern as PaymentMethod, keyed on TraderId and cached in _trader. The
    ''' failure path also clears the cache and throws, with the object's ClassNameAsWords and the
    ''' error message from OpenRecord.
    ''' </summary>
    Public ReadOnly Property Trader As Trader
        Get
            If _trader Is Nothing Then
                _trader = New Trader(mSysArgs, mDbTransaction)
                _trader.AddNew()
            End If
            With _trader
                If CInt(.ID) <> TraderId Then
                    If TraderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(TraderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _trader = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _trader
        End Get
    End Property

    <DisplayName("Notification Enabled"), RadPropertyKey("[dbo].[OrderVersion]", "NotificationEnabled"), UIHint("CheckBox")>
    Public Property NotificationEnabled() As Boolean
        Get
            Return mDataRow("NotificationEnabled")
        End Get
        Set(value As Boolean)
            mDataRow("NotificationEnabled") = value
        End Set
    End Property

    ''' <summary>
    ''' Limited to 400 characters by StringLength; the length is counted after the setter has
    ''' trimmed the value.
    ''' </summary>
    <DisplayName("Notification Text"), RadPropertyKey("[dbo].[OrderVersion]", "NotificationText"), StringLength(400)>
    Public Property NotificationText() As String
        Get
            Return mDataRow("NotificationText")
        End Get
        Set(value As String)
            mDataRow("NotificationText") = Trim(value)
        End Set
    End Property
    <DisplayName("Container Depot"), RadPropertyKey("[dbo].[OrderVersion]", "ContainerDepot"), StringLength(50)>
    Public Property ContainerDepot() As String
        Get
            Return mDataRow("ContainerDepot")
        End Get
        Set(value As String)
            mDataRow("ContainerDepot") = Trim(value)
        End Set
    End Property

    <DisplayName("Only Show Order Products"), RadPropertyKey("[dbo].[OrderVersion]", "OnlyShowOrderProducts"), UIHint("CheckBox")>
    Public Property OnlyShowOrderProducts() As Boolean
        Get
            Return mDataRow("OnlyShowOrderProducts")
        End Get
        Set(value As Boolean)
            mDataRow("OnlyShowOrderProducts") = value
        End Set
    End Property

    <DisplayName("Cuts Complete"), RadPropertyKey("[dbo].[OrderVersion]", "CutsComplete"), UIHint("CheckBox")>
    Public Property CutsComplete() As Boolean
        Get
            Return mDataRow("CutsComplete")
        End Get
        Set(value As Boolean)
            mDataRow("CutsComplete") = value
        End Set
    End Property

    <DisplayName("Wholes Complete"), RadPropertyKey("[dbo].[OrderVersion]", "WholesComplete"), UIHint("CheckBox")>
    Public Property WholesComplete() As Boolean
        Get
            Return mDataRow("WholesComplete")
        End Get
        Set(value As Boolean)
            mDataRow("WholesComplete") = value
        End Set
    End Property

    ' AppUser
    <DisplayName("App User"), RadPropertyKey("[dbo].[OrderVersion]", "AppUserID"),
    UIHint("DDLAppUsers"), RadListFilterAttribute(True, 0)>
    Public Property AppUserId() As Integer
        Get
            ' The column is named AppUserID while the property is AppUserId, and the INSERT column
            ' list uses the same column spelling.
            Return mDataRow("AppUserID")
        End Get
        Set(value As Integer)
            mDataRow("AppUserID") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy-load pattern as PaymentMethod, keyed on AppUserId and cached in _appUser; -1
    ''' yields a blank AppUser from AddNew.
    ''' </summary>
    Public ReadOnly Property AppUser As AppUser
        Get
            If _appUser Is Nothing Then
                _appUser = New AppUser(mSysArgs, mDbTransaction)
                _appUser.AddNew()
            End If
            With _appUser
                If CInt(.ID) <> AppUserId Then
                    If AppUserId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(AppUserId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _appUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _appUser
        End Get
    End Property

    ''' <summary>
    ''' The display format shows a two-digit day, month and year separated by slashes; the stored
    ''' value keeps its full date and time.
    ''' </summary>
    <DisplayName("Date"), RadPropertyKey("[dbo].[OrderVersion]", "OrderVersionDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property OrderVersionDate() As Date
        Get
            Return mDataRow("OrderVersionDate")
        End Get
        Set(value As Date)
            mDataRow("OrderVersionDate") = value
        End Set
    End Property

    <DisplayName("Reason"), RadPropertyKey("[dbo].[OrderVersion]", "OrderVersionReason"), StringLength(200)>
    Public Property OrderVersionReason() As String
        Get
            Return mDataRow("OrderVersionReason")
        End Get
        Set(value As String)
            mDataRow("OrderVersionReason") = Trim(value)
        End Set
    End Property

#End Region

#Region " Overridden Events "


    ''' <summary>
    ''' Replaces mDataRow with a fresh row and marks the object new, so the next SaveRecord takes
    ''' the INSERT path. CreatedDateTime is stamped with the local clock, and DeletedDate is set to
    ''' Constants.EmptyDateValue rather than left null. The cached lookup objects are not reset
    ''' here, but each one rechecks its id on its next read.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0   ' Must specify an Old Id as 0 so that the data access layer can cope
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub


    ''' <summary>
    ''' Keeps every current column value but zeroes the key and marks the object new, so the next
    ''' SaveRecord inserts a copy and receives a new identity.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0   ' Must specify an Old Id as 0 so that the data access layer can cope
        mDataRow("OrderVersionID") = 0
    End Sub

    ''' <summary>
    ''' Delegates unchanged to the base implementation; the overload below routes through it.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull id returns False without a query. Any other value goes through CInt, so a numeric
    ''' string such as "12" becomes 12, and a non-numeric string throws before the lookup runs.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Creates a separate OrderVersion only to get a blank row from its mDataTable. That row and
    ''' the FieldNames list are passed to the base overload along with the caller's row, which is
    ''' passed ByRef.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim initOrderVersion As New OrderVersion(mSysArgs, mDbTransaction)
        Me.InitDataRow(dataRow, initOrderVersion.mDataTable.NewRow, OrderVersion.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Fixes the base generic lookup to Integer, so callers get an Integer id for a code string.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the same FieldNames list that InitDataRow uses, as an array.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return OrderVersion.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt accepts a string such as "15" as well as an integer. Nothing converts to 0, and 0
    ''' returns RecordNotFound without touching the database. Any other id is turned into an
    ''' equality filter on Id and handed to OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim result As IMethodResult
        ' When called via Web Services, i've had the value passed through as a String rather than an Integer.
        If CInt(value) = 0 Then
            result = New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            result = OpenRecordByFilterArguments(filterArgs)
        End If
        Return result
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The parameterless overload defers to the base class, which decides whether events are
    ''' broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The event kind is chosen before saving because mbIsNew is cleared after a successful insert.
    ''' Web and Windows DB clients delegate to DalvaVanProvider. Every other client runs validation,
    ''' the SQL command, the audit and the broadcast in this method. The result is Success,
    ''' SaveError, ConcurrencyError, a validation-error result, or an error result built from an
    ''' exception.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim mSysEvent As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            mSysEvent = IObjectEvents.zalbeRexAction.OnAdd
        Else
            mSysEvent = IObjectEvents.zalbeRexAction.OnUpdate
        End If
        Select Case mSysArgs.ClientType
            ' For these client types the whole save is handed to DalvaVanProvider. The
            ' validation, concurrency check and audit below are not run here, and the
            ' broadcast happens only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.WebClientIndex, ISystemArguments.ClientTypeIndex.WindowsDBClientIndex
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(mSysEvent, ID)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.SaveError
                End If
                Return result
            Case Else
                ' Reset on each call, so only a concurrency failure in this save leaves
                ' ReOpenRequired True for the caller.
                ReOpenRequired = False
                ' In-memory rules and database-backed rules add to the same list. Any entry stops
                ' the save before a command is built, and all the messages are returned together.
                Dim mValidationResults As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(mValidationResults)
                If mValidationResults.Count > 0 Then
                    result = New MethodResult(mValidationResults)
                Else
                    ' When nothing has changed, the method returns Success without executing SQL,
                    ' writing an audit entry or broadcasting.
                    If HasChanges = False Then
                        result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        Try

                            Dim dbParent As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            ' Zero affected rows means the UPDATE's WHERE on id and
                            ' ConcurTimeStamp matched nothing, because the row was changed or
                            ' removed since it was read. The early return leaves mbIsNew and the
                            ' row's pending changes as they were, so the caller can reopen and
                            ' retry.
                            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbParent) = 0 Then
                                ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                            End If
                            ' For an insert, the new identity comes back through the ReturnId
                            ' parameter filled by the SELECT appended to the command text.
                            If mbIsNew Then mDataRow("OrderVersionID") = CInt(mDb.GetParameterValue(dbParent, "ReturnId"))
                            If "ConcurTimeStamp".Length > 0 Then
                                ' Storing the refreshed timestamp is what lets the next UPDATE's
                                ' WHERE clause match. Without it, the following save of this
                                ' object would report a ConcurrencyError.
                                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbParent, "ConcurTimeStamp")
                            End If

                            ' The audit runs before AcceptChanges, while the row still holds its
                            ' pending changes. After AcceptChanges, HasChanges reads False, so an
                            ' immediate second SaveRecord does no work.
                            SaveRecordAudit(mSysEvent)
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then Broadcast(mSysEvent, ID)
                            ' Moving OldId to the saved id makes the next UPDATE target this row
                            ' through @WhereId, which matters most after an insert, when OldId was
                            ' 0.
                            OldId = ID
                            mbIsNew = False
                            result.Result = IMethodResult.MethodResultStatus.Success
                        Catch ex As Exception
                            ' Any exception from the command or the audit becomes a failed result
                            ' carrying the exception. No rollback happens here, so the outcome of
                            ' mDbTransaction is left to its owner.
                            result = New MethodResult("Error Saving Order Version", ex)
                        End Try
                        Return result
                    End If
                End If
        End Select
        Return result
    End Function


    ''' <summary>
    ''' Applies a checklist: checked values lead to records being added, and unchecked values lead
    ''' to matching records being deleted. Web and Windows DB clients make a single provider call
    ''' that reports Success or SaveError. Other clients process the arrays one by one. An empty
    ''' array skips its loop, and an array passed as Nothing throws on .Length.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String,
        parentId As Object, checkedValues As Object(), unCheckedValues() As Object,
        optionalArgument As Object) As IMethodResult

        ' For these client types the checked and unchecked values are handed to
        ' DalvaVanProvider in a single call.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClientIndex, ISystemArguments.ClientTypeIndex.WindowsDBClientIndex
                ' The outcome is reduced to Success or SaveError, with any message the provider
                ' supplies carried in ErrorMessage.
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName,
                                       parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.SaveError
                End If
                Return result

            Case Else
                ' If the checked value is not in the BusinessObjects table then add a new record
                Dim mParentId As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For mCtr As Integer = 0 To checkedValues.Length - 1
                        Dim mValueId As Integer
                        ' Get the Id of value 
                        mValueId = CType(checkedValues(mCtr), Integer)
                        .ClearFilterParameters()
                        If RecordExists(filterArgs) = False Then
                            ' No record so create a new one
                            AddNew()
                            ' Saved with broadcasting off, one record per checked value. The first
                            ' failure is returned at once, and records saved earlier in the loop
                            ' stay saved.
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                    ' If an "Unchecked" value is in the BusinessObjects table then we need to
                    ' delete the record
                    For mCtr As Integer = 0 To unCheckedValues.Length - 1
                        Dim mValueId As Integer
                        ' Get the Id of value 
                        mValueId = CType(unCheckedValues(mCtr), Integer)
                        ' Each unchecked value becomes an equality filter on Id, and the filter is
                        ' cleared first so no earlier condition carries over.
                        .ClearFilterParameters()
                        .Id("=") = mValueId
                        If RecordExists(filterArgs) Then
                            ' if it exists then we can delete it
                            EnforceDelete = True
                            ' EnforceDelete is set before the delete call. The first failed delete
                            ' is returned at once, and deletions already made are not undone here.
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                End With
                ' Reached only when every add and delete succeeded, including when both arrays
                ' were empty and nothing was done.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

#End Region

#Region " Private Events "

    ''' <summary>
    ''' SaveRecord reads this to skip the database when the row is unchanged; it defers entirely to
    ''' the base class.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL text is an INSERT when mbIsNew is set and an UPDATE otherwise. The shared parameter
    ''' step then receives bIsInsert and adds the values for the columns named in that text.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim mDbCommand As DbCommand
        If mbIsNew Then
            mDbCommand = CreateInsertDbCommand(myDb)
        Else
            mDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, mDbCommand, bIsInsert)
        Return mDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim mSQLQuery As New StringBuilder

        ' Lets create the basic SQL Query
        mSQLQuery.Append("INSERT INTO [dbo].[OrderVersion](")
        mSQLQuery.Append("OrderID")
        mSQLQuery.Append(", CustomerID")
        mSQLQuery.Append(", OrderTypeID")
        mSQLQuery.Append(", OrderNumber")
        mSQLQuery.Append(", PONumber")
        mSQLQuery.Append(", VersionNo")
        mSQLQuery.Append(", OrderStatusID")
        mSQLQuery.Append(", DeletedDate")
        mSQLQuery.Append(", CreatedDateTime")
        mSQLQuery.Append(", OrderDate")
        mSQLQuery.Append(", RequiredDate")
        mSQLQuery.Append(", Comment")
        mSQLQuery.Append(", Amount")
        mSQLQuery.Append(", Priced")
        mSQLQuery.Append(", DespatchDocComment")
        mSQLQuery.Append(", FacilityId")
        mSQLQuery.Append(", PromotionId")
        mSQLQuery.Append(", GardeLinRequestId")
        mSQLQuery.Append(", MarketId")
        mSQLQuery.Append(", MarketerId")
        mSQLQuery.Append(", PaymentTerms")
        mSQLQuery.Append(", DeliveryDocketNumber")
        mSQLQuery.Append(", Trade")
        mSQLQuery.Append(", AutoTransfer")
        mSQLQuery.Append(", ExportPermitNumber")
        mSQLQuery.Append(", CustomOrderNumber")
        mSQLQuery.Append(", CurrencyId")
        mSQLQuery.Append(", ExchangeRate")
        mSQLQuery.Append(", WebPortalUserId")
        mSQLQuery.Append(", PortId")
        mSQLQuery.Append(", ShipmentTypeId")
        mSQLQuery.Append(", ImportedFromFile")
        mSQLQuery.Append(", ImportFileName")
        mSQLQuery.Append(", LoadPortId")
        mSQLQuery.Append(", ShippingCompanyId")
        mSQLQuery.Append(", VesselId")
        mSQLQuery.Append(", Voyage")
        mSQLQuery.Append(", GardeLinConnectionId")
        mSQLQuery.Append(", BookingRefNo")
        mSQLQuery.Append(", InspectionDate")
        mSQLQuery.Append(", OrderInspected")
        mSQLQuery.Append(", ContainerTypeId")
        mSQLQuery.Append(", ContainerReleaseNo")
        mSQLQuery.Append(", CutOff")
        mSQLQuery.Append(", DocumentCutOff")
        mSQLQuery.Append(", TemperatureSetting")
        mSQLQuery.Append(", VentSetting")
        mSQLQuery.Append(", HumiditySetting")
        mSQLQuery.Append(", WaybillNumber")
        mSQLQuery.Append(", PaymentMethodId")
        mSQLQuery.Append(", FeederShipmentBookingRefNo")
        mSQLQuery.Append(", FeederShipmentShippingCompany")
        mSQLQuery.Append(", FeederShipmentVesselName")
        mSQLQuery.Append(", FeederShipmentVoyage")
        mSQLQuery.Append(", TraderId")
        mSQLQuery.Append(", NotificationEnabled")
        mSQLQuery.Append(", NotificationText")
        mSQLQuery.Append(", ContainerDepot")
        mSQLQuery.Append(", OnlyShowOrderProducts")
        mSQLQuery.Append(", CutsComplete")
        mSQLQuery.Append(", WholesComplete")
        mSQLQuery.Append(", AppUserID")
        mSQLQuery.Append(", OrderVersionDate")
        mSQLQuery.Append(", OrderVersionReason")
        mSQLQuery.Append(") VALUES(")
        mSQLQuery.Append(" @OrderID")
        mSQLQuery.Append(", @CustomerID")
        mSQLQuery.Append(", @OrderTypeID")
        mSQLQuery.Append(", @OrderNumber")
        mSQLQuery.Append(", @PONumber")
        mSQLQuery.Append(", @VersionNo")
        mSQLQuery.Append(", @OrderStatusID")
        mSQLQuery.Append(", @DeletedDate")
        mSQLQuery.Append(", @CreatedDateTime")
        mSQLQuery.Append(", @OrderDate")
        mSQLQuery.Append(", @RequiredDate")
        mSQLQuery.Append(", @Comment")
        mSQLQuery.Append(", @Amount")
        mSQLQuery.Append(", @Priced")
        mSQLQuery.Append(", @DespatchDocComment")
        mSQLQuery.Append(", @FacilityId")
        mSQLQuery.Append(", @PromotionId")
        mSQLQuery.Append(", @GardeLinRequestId")
        mSQLQuery.Append(", @MarketId")
        mSQLQuery.Append(", @MarketerId")
        mSQLQuery.Append(", @PaymentTerms")
        mSQLQuery.Append(", @DeliveryDocketNumber")
        mSQLQuery.Append(", @Trade")
        mSQLQuery.Append(", @AutoTransfer")
        mSQLQuery.Append(", @ExportPermitNumber")
        mSQLQuery.Append(", @CustomOrderNumber")
        mSQLQuery.Append(", @CurrencyId")
        mSQLQuery.Append(", @ExchangeRate")
        mSQLQuery.Append(", @WebPortalUserId")
        mSQLQuery.Append(", @PortId")
        mSQLQuery.Append(", @ShipmentTypeId")
        mSQLQuery.Append(", @ImportedFromFile")
        mSQLQuery.Append(", @ImportFileName")
        mSQLQuery.Append(", @LoadPortId")
        mSQLQuery.Append(", @ShippingCompanyId")
        mSQLQuery.Append(", @VesselId")
        mSQLQuery.Append(", @Voyage")
        mSQLQuery.Append(", @GardeLinConnectionId")
        mSQLQuery.Append(", @BookingRefNo")
        mSQLQuery.Append(", @InspectionDate")
        mSQLQuery.Append(", @OrderInspected")
        mSQLQuery.Append(", @ContainerTypeId")
        mSQLQuery.Append(", @ContainerReleaseNo")
        mSQLQuery.Append(", @CutOff")
        mSQLQuery.Append(", @DocumentCutOff")
        mSQLQuery.Append(", @TemperatureSetting")
        mSQLQuery.Append(", @VentSetting")
        mSQLQuery.Append(", @HumiditySetting")
        mSQLQuery.Append(", @WaybillNumber")
        mSQLQuery.Append(", @PaymentMethodId")
        mSQLQuery.Append(", @FeederShipmentBookingRefNo")
        mSQLQuery.Append(", @FeederShipmentShippingCompany")
        mSQLQuery.Append(", @FeederShipmentVesselName")
        mSQLQuery.Append(", @FeederShipmentVoyage")
        mSQLQuery.Append(", @TraderId")
        mSQLQuery.Append(", @NotificationEnabled")
        mSQLQuery.Append(", @NotificationText")
        mSQLQuery.Append(", @ContainerDepot")
        mSQLQuery.Append(", @OnlyShowOrderProducts")
        mSQLQuery.Append(", @CutsComplete")
        mSQLQuery.Append(", @WholesComplete")
        mSQLQuery.Append(", @AppUserID")
        mSQLQuery.Append(", @OrderVersionDate")
        mSQLQuery.Append(", @OrderVersionReason")
        ' Run in the same batch as the INSERT. SCOPE_IDENTITY returns only the identity created in
        ' this scope, so an identity generated by a trigger on another table is not picked up. The
        ' trailing SELECT also reads the server-generated ConcurTimeStamp into @ConcurTimeStamp.
        mSQLQuery.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderVersion] WHERE OrderVersionID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(mSQLQuery.ToString)
    End Function

    ''' <summary>
    ''' The UPDATE is guarded by both id and ConcurTimeStamp, which gives optimistic concurrency. If
    ''' another save changed the timestamp first, no row matches, and SaveRecord reports a
    ''' ConcurrencyError. The appended SELECT returns the same id and the new timestamp through the
    ''' output parameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim mSQLQuery As New StringBuilder

        mSQLQuery.Append("UPDATE [dbo].[OrderVersion] SET ")
        ' Find out which values have changed and append to the StringBuilder
        mSQLQuery.Append(SaveRecordUpdateSQLGet())
        mSQLQuery.Append(" WHERE OrderVersionID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mSQLQuery.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderVersion] WHERE OrderVersionID=@WhereId")
        Dim mDbCommand As DbCommand = myDb.GetSqlStringCommand(mSQLQuery.ToString)
        ' The row is located by OldId rather than the current id column, so the WHERE targets the
        ' row as it was loaded or last saved.
        myDb.AddInParameter(mDbCommand, "WhereId", DbType.Int32, OldId)
        Return mDbCommand
    End Function

#End Region

End Class
