' Handles the storage side of the customer business object. It starts new or cloned rows, finds
' records by id or by customer code, saves the held data row, and exposes one property per column
' plus read-only lists of related child records. Every column property reads or writes the shared
' mDataRow, so AddNew or OpenRecord must run before any property is touched. Saving branches on
' the client type: web and Windows GUI clients hand the whole object to the DalvaVanProvider.
' Other clients validate the record, build an insert or update command, execute it in
' mDbTransaction, then audit, accept changes and broadcast.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Partial Public Class Customer
    Inherits BaseBusinessClass
    Implements ICharacteristicType

#Region "Overrides"
    ''' <summary>
    ''' Resets the object to an unsaved record: a fresh row from CreateDataRow, the creation time
    ''' stamped with local now, the deleted date set to the empty-date constant and DebtorId set to
    ''' -1. The mbIsNew flag set here is what later makes SaveRecordDbCommandCreate build an insert
    ''' and SaveRecord read back the new key.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
        DebtorId = -1
    End Sub
    ''' <summary>
    ''' Keeps every value in the current row but marks it new with a zero CustomerID, so the next
    ''' SaveRecord inserts a copy instead of updating the record it was loaded from.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("CustomerID") = 0

    End Sub
    ''' <summary>
    ''' Passes straight to the base filter check; the object-value overload below builds its filter
    ''' and routes through here.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106 ' Return value of function 'RecordExists' is not set on all code paths. Are you missing a 'Return' statement?
    ''' <summary>
    ''' A database null counts as not existing. Any other value must convert with CInt or an
    ''' exception is thrown. It then becomes an Id equality filter, and the result is returned
    ''' through the function name.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
       If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
            RecordExists = RecordExists(CType(filterArgs, IFilterArguments))
        End With
    End Function
#Enable Warning BC42106 ' Return value of function 'RecordExists' is not set on all code paths. Are you missing a 'Return' statement?
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Builds a blank row from a throwaway Customer that shares the same system arguments and
        ' transaction. That row goes, with the field names, to the three-argument InitDataRow
        ' overload as the template for dataRow.
        Dim objectDataTable As DataRow = New Customer(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, objectDataTable, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Resolves a customer code to its integer id through the generic base lookup.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' ToArray hands back a new array, so callers can't change FieldNames through the result.
        Return FieldNames.ToArray()
    End Function
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' An id of zero is rejected with MissingParameter before any query runs. CInt of Nothing
        ' also gives 0, so Nothing lands here too, while DBNull or non-numeric text throws
        ' instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.MissingParameter, "Unable to open record where Id has not been specified.")
        Else
            ' Opening by id goes through OpenRecordByFilterArguments, so any change to that method
            ' also changes this path and the code lookup below.
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                Return OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
            End With
        End If
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens the customer whose code equals customerCode, using the same filter-based opener as
    ''' OpenRecord.
    ''' </summary>
    Public Function OpenRecordByCustomerCode(customerCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomerCode("=") = customerCode
            Return OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
        End With
    End Function
    ''' <summary>
    ''' Existence check using the same customer-code equality filter as OpenRecordByCustomerCode.
    ''' </summary>
    Public Function RecordExistsForCustomerCode(customerCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomerCode("=") = customerCode
            Return RecordExists(CType(filterArgs, IFilterArguments))
        End With
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function
    ''' <summary>
    ''' The Created or Updated choice is taken from mbIsNew before saving. A successful insert
    ''' clears mbIsNew, but the audit and broadcast must still report the original action.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim iMethRes As IMethodResult = New MethodResult
        Dim actionType As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            actionType = IObjectEvents.zalbeRexAction.Created
        Else
            actionType = IObjectEvents.zalbeRexAction.Updated
        End If


        ' Web and Windows GUI clients don't touch the database here: the provider saves the object
        ' and fills ErrorMessage on failure, which maps to WebException. No local validation,
        ' audit, AcceptChanges or mbIsNew reset happens on this path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WindowsGUI
                Dim rsaMethRes As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), rsaMethRes.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(actionType, ID)
                    End If
                    rsaMethRes.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rsaMethRes.Result = IMethodResult.MethodResultStatus.WebException
                End If
                Return rsaMethRes
            Case Else
                ' Other clients save directly. ReOpenRequired is cleared first, so it is True
                ' afterwards only when this attempt hit a concurrency conflict.
                ReOpenRequired = False
                ' Errors from the object's own validation and from the database checks are
                ' gathered in one list. Any entry stops the save and is returned inside the
                ' result.
                Dim valerrs As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(valerrs)
                If valerrs.Count > 0 Then
                    Return New MethodResult(valerrs)
                End If
                ' An unchanged row counts as success without running a command, writing an audit
                ' entry or broadcasting.
                If HasChanges() = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Try
                    ' Zero affected rows is reported as InvalidConcurrency, and ReOpenRequired is
                    ' set so the caller reloads the record before trying again.
                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.InvalidConcurrency)
                    End If
                    If mbIsNew Then
                        ' For an insert, the new key comes back in the ReturnId output parameter
                        ' and is written into the row, so ID reflects the stored record.
                        mDataRow("CustomerID") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' Stores the concurrency stamp returned by the command, so the next update
                        ' is checked against the row as it now stands in the database.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If
                    ' The audit entry is written before AcceptChanges. AcceptChanges makes the
                    ' current values the row's originals, leaving the row in the unchanged state.
                    Me.SaveRecordAudit(actionType)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(actionType, ID)
                    End If
                    ' OldId and mbIsNew are updated last, so a later save on the same object
                    ' becomes an update of this record.
                    OldId = ID
                    mbIsNew = False
                    iMethRes.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    iMethRes = New MethodResult("Error Saving Customer", ex)
                End Try
        End Select
        Return iMethRes
    End Function
    ''' <summary>
    ''' Synchronises a checked list. Web and GUI clients delegate it to the provider. Other clients
    ''' first walk the checked values, calling AddNew and SaveRecord whenever the existence check
    ''' returns False. They then delete every unchecked id that still exists. The first failed save
    ''' or delete is returned at once, and changes already made stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WindowsGUI
                Dim rsaMethRes As New MethodResult
                ' The provider gets the same arguments plus the result's ErrorMessage to fill; a
                ' False return maps to WebException.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rsaMethRes.ErrorMessage) Then
                    rsaMethRes.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rsaMethRes.Result = IMethodResult.MethodResultStatus.WebException
                End If
                Return rsaMethRes
            Case Else
                Dim parentIdVal As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                With filterArgs
                    For intCnt = 0 To checkedValues.Length - 1
                        Dim value As Integer = CInt(checkedValues(intCnt))
                        .ClearFilterParameters()
                        If RecordExists(CType(filterArgs, IFilterArguments)) = False Then
                            ' The id is not therefore insert one
                            AddNew()
                            ' Saving with False suppresses the broadcast for each list item.
                            Dim methRes As IMethodResult = SaveRecord(False)
                            If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then Return methRes
                        End If
                    Next
                    ' Delete any items not in the checked array
                    For intCntB = 0 To unCheckedValues.Length - 1
                        ' Each unchecked value must convert with CInt and becomes an Id equality
                        ' filter on the reused filter object.
                        Dim value As Integer = CInt(unCheckedValues(intCntB))
                        .ClearFilterParameters()
                        .Id("=") = value
                        If RecordExists(CType(filterArgs, IFilterArguments)) Then
                            ' EnforceDelete is set to True before each delete and this method
                            ' doesn't reset it afterwards.
                            EnforceDelete = True
                            Dim methRes As IMethodResult = DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), False, True)
                            If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then Return methRes
                        End If
                    Next
                End With
                ' Reached only when every save and delete succeeded; two empty arrays come
                ' straight here.
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' The insert or update command follows mbIsNew, while bIsInsert only steers which parameters
    ''' are added. SaveRecord passes mbIsNew for both, so they agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function
#End Region
#Region "Properties"
    ''' <summary>
    ''' Each column property reads straight from mDataRow with CBool, CStr or CInt, so a DBNull in
    ''' that column throws on read. Setters write the value into the row without validating it.
    ''' </summary>
    <RadPropertyKey("[dbo].[Customer]", "OrderProductsByDefault")>
    <DisplayName("Order Products By Default"), UIHint("CheckBox")>
    Public Property OrderProductsByDefault As Boolean
        Get
            Return CBool(mDataRow("OrderProductsByDefault"))
        End Get
        Set(value As Boolean)
            mDataRow("OrderProductsByDefault") = value
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "ShipToForMasterPO")>
    <DisplayName("Ship To For Master PO"), UIHint("CheckBox")>
    Public Property ShipToForMasterPo As Boolean
        Get
            Return CBool(mDataRow("ShipToForMasterPO"))
        End Get
        Set(value As Boolean)
            mDataRow("ShipToForMasterPO") = value
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "BillToForMasterPO")>
    <DisplayName("Bill To For Master PO"), UIHint("CheckBox")>
    Public Property BillToForMasterPo As Boolean
        Get
            Return CBool(mDataRow("BillToForMasterPO"))
        End Get
        Set(value As Boolean)
            mDataRow("BillToForMasterPO") = value
        End Set
    End Property
    ''' <summary>
    ''' String setters trim before storing, and VB Trim turns Nothing into an empty string, so a
    ''' Nothing assignment stores "" rather than DBNull. The length and required attributes are
    ''' checked only by whatever validation reads them, not by the setter.
    ''' </summary>
    <RadPropertyKey("[dbo].[Customer]", "PhoneNumber")>
    <StringLengthAttribute(100)>
    <RequiredAttribute(ErrorMessage:="Phone Number is required")>
    <DisplayName("Phone Number")>
    Public Property PhoneNumber As String
        Get
            Return CStr(mDataRow("PhoneNumber"))
        End Get
        Set(value As String)
            mDataRow("PhoneNumber") = Trim(value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "Email")>
    <DataTypeAttribute(DataType.MultilineText)>
    <RequiredAttribute(ErrorMessage:="Email is required")>
    <DisplayName("Email")>
    Public Property Email As String
        Get
            Return CStr(mDataRow("Email"))
        End Get
        Set(value As String)
            mDataRow("Email") = Trim(value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "ContactPerson")>
    <StringLengthAttribute(50)>
    <RequiredAttribute(ErrorMessage:="Contact Person is required")>
    <DisplayName("Contact Person")>
    Public Property ContactPerson As String
        Get
            Return CStr(mDataRow("ContactPerson"))
        End Get
        Set(value As String)
            mDataRow("ContactPerson") = Trim(value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "BillOfLadingText")>
    <DataTypeAttribute(DataType.MultilineText)>
    <RequiredAttribute(ErrorMessage:="Bill Of Lading Text is required")>
    <DisplayName("Bill Of Lading Text")>
    Public Property BillOfLadingText As String
        Get
            Return CStr(mDataRow("BillOfLadingText"))
        End Get
        Set(value As String)
            mDataRow("BillOfLadingText") = Trim(value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "CarrierConfirmationText")>
    <DataTypeAttribute(DataType.MultilineText)>
    <RequiredAttribute(ErrorMessage:="Carrier Confirmation Text is required")>
    <DisplayName("Carrier Confirmation Text")>
    Public Property CarrierConfirmationText As String
        Get
            Return CStr(mDataRow("CarrierConfirmationText"))
        End Get
        Set(value As String)
            mDataRow("CarrierConfirmationText") = Trim(value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "PickTicketText")>
    <DataTypeAttribute(DataType.MultilineText)>
    <RequiredAttribute(ErrorMessage:="Pick Ticket Text is required")>
    <DisplayName("Pick Ticket Text")>
    Public Property PickTicketText As String
        Get
            Return CStr(mDataRow("PickTicketText"))
        End Get
        Set(value As String)
            mDataRow("PickTicketText") = Trim(value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "DeliveryNoteText")>
    <DataTypeAttribute(DataType.MultilineText)>
    <RequiredAttribute(ErrorMessage:="Delivery Note Text is required")>
    <DisplayName("Delivery Note Text")>
    Public Property DeliveryNoteText As String
        Get
            Return CStr(mDataRow("DeliveryNoteText"))
        End Get
        Set(value As String)
            mDataRow("DeliveryNoteText") = Trim(value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "UseEmailForInvoicing")>
    <DisplayName("Use Email For Invoicing"), UIHint("CheckBox")>
    Public Property UseEmailForInvoicing As Boolean
        Get
            Return CBool(mDataRow("UseEmailForInvoicing"))
        End Get
        Set(value As Boolean)
            mDataRow("UseEmailForInvoicing") = value
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "Blocked")>
    <DisplayName("Blocked"), UIHint("CheckBox")>
    Public Property Blocked As Boolean
        Get
            Return CBool(mDataRow("Blocked"))
        End Get
        Set(value As Boolean)
            mDataRow("Blocked") = value
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "EnableMobileOrders")>
    <DisplayName("Enable Mobile Orders"), UIHint("CheckBox")>
    Public Property EnableMobileOrders As Boolean
        Get
            Return CBool(mDataRow("EnableMobileOrders"))
        End Get
        Set(value As Boolean)
            mDataRow("EnableMobileOrders") = value
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "ExternalPackagingAccount")>
    <StringLengthAttribute(40)>
    <RequiredAttribute(ErrorMessage:="External Packaging Account is required")>
    <DisplayName("External Packaging Account")>
    Public Property ExternalPackagingAccount As String
        Get
            Return CStr(mDataRow("ExternalPackagingAccount"))
        End Get
        Set(value As String)
            mDataRow("ExternalPackagingAccount") = Trim(value)
        End Set
    End Property
    <RadPropertyKey("[dbo].[Customer]", "UseArrivalDatefor2icEffectiveDate")>
    <DisplayName("Use Arrival Datefor 2 ic Effective Date"), UIHint("CheckBox")>
    Public Property UseArrivalDatefor2icEffectiveDate As Boolean
        Get
            Return CBool(mDataRow("UseArrivalDatefor2icEffectiveDate"))
        End Get
        Set(value As Boolean)
            mDataRow("UseArrivalDatefor2icEffectiveDate") = value
        End Set
    End Property
    ''' <summary>
    ''' Changing this id doesn't reload the cached EmptyContainerAccount at once; the getter below
    ''' compares ids and catches up on the next read.
    ''' </summary>
    <RadPropertyKey("[dbo].[Customer]", "EmptyContainerAccountId")>
    <RequiredAttribute(ErrorMessage:="Empty Container Account is required")>
    <DisplayName("Empty Container Account"), UIHint("DDLEmptyContainerAccounts")>
    <RadListFilter(True, 0)>
    Public Property EmptyContainerAccountId As Integer
        Get
            Return CInt(mDataRow("EmptyContainerAccountId"))
        End Get
        Set(value As Integer)
            mDataRow("EmptyContainerAccountId") = value
        End Set
    End Property
    ''' <summary>
    ''' The account is created on first read, cached in _emptyContainerAccount and kept in step with
    ''' EmptyContainerAccountId. An id of -1 resets it to a new blank record, any other mismatched
    ''' id reopens it, and a failed open clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property EmptyContainerAccount As EmptyContainerAccount
        Get
            If _emptyContainerAccount Is Nothing Then
                _emptyContainerAccount = New EmptyContainerAccount(mSysArgs, mDbTransaction)
                _emptyContainerAccount.AddNew()
            End If
            With _emptyContainerAccount
                ' For example, if the cache holds account 5 and EmptyContainerAccountId is now 8,
                ' OpenRecord(8) runs; if the id is -1, AddNew runs instead; if it is still 5,
                ' nothing is reloaded.
                If CInt(.ID) <> EmptyContainerAccountId Then
                    If EmptyContainerAccountId = -1 Then
                        .AddNew()
                    Else
                        Dim methRes As IMethodResult = .OpenRecord(EmptyContainerAccountId)
                        If methRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _emptyContainerAccount = Nothing
                            ' .ClassNameAsWords still reads the old object, because the With block
                            ' keeps its own reference after the field is set to Nothing.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _emptyContainerAccount
        End Get
    End Property
    <RadPropertyKey("[dbo].[Customer]", "TrackEmptyContainers")>
    <DisplayName("Track Empty Containers"), UIHint("CheckBox")>
    Public Property TrackEmptyContainers As Boolean
        Get
            Return CBool(mDataRow("TrackEmptyContainers"))
        End Get
        Set(value As Boolean)
            mDataRow("TrackEmptyContainers") = value
        End Set
    End Property
    ''' <summary>
    ''' Each child-list property builds a new helper object on this object's system arguments and
    ''' transaction and returns its list for the current ID, also passing CreatedDateTime. Nothing
    ''' is cached, so every read calls the list method again and returns a new list.
    ''' </summary>
    Public ReadOnly Property CreditLimits() As List(Of CreditLimit)
        Get
            With New CreditLimit(mSysArgs, mDbTransaction)
                ' ID goes through CInt here, so it must hold a numeric value. A record that is new
                ' and not yet saved still asks with whatever id its row holds.
                Return .ListAsCreditLimitsByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property CustomerMobileProducts() As List(Of CustomerMobileProduct)
        Get
            With New CustomerMobileProduct(mSysArgs, mDbTransaction)
                Return .ListAsCustomerMobileProductsByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property CustomerMobileProductAttributes() As List(Of CustomerMobileProductAttribute)
        Get
            With New CustomerMobileProductAttribute(mSysArgs, mDbTransaction)
                Return .ListAsCustomerMobileProductAttributesByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property CustomerPackagingMaterialSummarys() As List(Of CustomerPackagingMaterialSummary)
        Get
            With New CustomerPackagingMaterialSummary(mSysArgs, mDbTransaction)
                Return .ListAsCustomerPackagingMaterialSummarysByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property CustomerPlanLines() As List(Of CustomerPlanLine)
        Get
            With New CustomerPlanLine(mSysArgs, mDbTransaction)
                Return .ListAsCustomerPlanLinesByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property CustomerProductPricings() As List(Of CustomerProductPricing)
        Get
            With New CustomerProductPricing(mSysArgs, mDbTransaction)
                Return .ListAsCustomerProductPricingsByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property CustomerToSubCustomers() As List(Of CustomerToSubCustomer)
        Get
            With New CustomerToSubCustomer(mSysArgs, mDbTransaction)
                Return .ListAsCustomerToSubCustomersByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property DefaultTransportCosts() As List(Of DefaultTransportCost)
        Get
            With New DefaultTransportCost(mSysArgs, mDbTransaction)
                Return .ListAsDefaultTransportCostsByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property EntityAddresss() As List(Of EntityAddress)
        Get
            With New EntityAddress(mSysArgs, mDbTransaction)
                Return .ListAsEntityAddresssByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property FreightLegs() As List(Of FreightLeg)
        Get
            With New FreightLeg(mSysArgs, mDbTransaction)
                Return .ListAsFreightLegsByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property FreightLegTemplates() As List(Of FreightLegTemplate)
        Get
            With New FreightLegTemplate(mSysArgs, mDbTransaction)
                Return .ListAsFreightLegTemplatesByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property MarketVarietyDocss() As List(Of MarketVarietyDocs)
        Get
            With New MarketVarietyDocs(mSysArgs, mDbTransaction)
                Return .ListAsMarketVarietyDocssByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property OrderTemplates() As List(Of OrderTemplate)
        Get
            With New OrderTemplate(mSysArgs, mDbTransaction)
                Return .ListAsOrderTemplatesByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property OrderVersions() As List(Of OrderVersion)
        Get
            With New OrderVersion(mSysArgs, mDbTransaction)
                Return .ListAsOrderVersionsByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property PaymentPoolCustomers() As List(Of PaymentPoolCustomer)
        Get
            With New PaymentPoolCustomer(mSysArgs, mDbTransaction)
                Return .ListAsPaymentPoolCustomersByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property ProductToCustomers() As List(Of ProductToCustomer)
        Get
            With New ProductToCustomer(mSysArgs, mDbTransaction)
                Return .ListAsProductToCustomersByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    Public ReadOnly Property PurchaseOrderImportFiles() As List(Of PurchaseOrderImportFile)
        Get
            With New PurchaseOrderImportFile(mSysArgs, mDbTransaction)
                Return .ListAsPurchaseOrderImportFilesByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property
    ''' <summary>
    ''' TransPacks and TransPallets are listed by ID alone, without CreatedDateTime.
    ''' </summary>
    Public ReadOnly Property TransPacks() As List(Of TransPack)
        Get
            With New TransPack(mSysArgs, mDbTransaction)
                Return .ListAsTransPacksByCustomerId(CInt(ID))
            End With
        End Get
    End Property
    ''' <summary>
    ''' Same pattern as TransPacks: a new TransPallet helper on this transaction, with the list
    ''' asked for by this customer's ID only.
    ''' </summary>
    Public ReadOnly Property TransPallets() As List(Of TransPallet)
        Get
            With New TransPallet(mSysArgs, mDbTransaction)
                Return .ListAsTransPalletsByCustomerId(CInt(ID))
            End With
        End Get
    End Property
    Public ReadOnly Property TwoIcCustomerPackagingSupplierAccounts() As List(Of TwoIcCustomerPackagingSupplierAccount)
        Get
            With New TwoIcCustomerPackagingSupplierAccount(mSysArgs, mDbTransaction)
                ' Last child list; like the others it is rebuilt on every read.
                Return .ListAsTwoIcCustomerPackagingSupplierAccountsByCustomerId(CInt(ID), CreatedDateTime)
            End With
        End Get
    End Property

#End Region
End Class
