' Maps an inwards receipt onto a single DataRow and saves it. Scalar properties read and write
' columns of that row. The lookup properties each cache one related object and reopen it when the
' stored foreign key changes. The list properties query child records each time they are read.
' SaveRecord either hands the object to a remote data provider or, for local clients, validates
' it, writes it with a generated insert or update command, audits the change and accepts it. It
' then broadcasts the change and may run the received-status step. AddNew, Clone and OpenRecord
' set the row and the new-record flag that SaveRecord relies on.
Option Explicit On

Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Collections.Generic
Imports DorleZa.Interfaces

Partial Public Class InwardsReceipt
   Inherits BaseBusinessClass

#Region "Instance Variables"
#End Region

#Region "Properties"

   ''' <summary>
   ''' Lazily creates one related pick gang and keeps it in sync with PickGangId. For example, if
   ''' the cached object holds Id 5 and PickGangId is now 7, it is reopened with record 7. An Id of
   ''' -1 resets it to a blank new record. If the open fails, the cache is cleared before throwing,
   ''' so the next read starts from a fresh object instead of a half-loaded one.
   ''' </summary>
   Public ReadOnly Property PickGang As PickGang
      Get
         If _pickGang Is Nothing Then
            _pickGang = New PickGang(mSysArgs, mDbTransaction)
            _pickGang.AddNew()
         End If
         With _pickGang
            ' Comparing against the current foreign key on every read means changing PickGangId is
            ' enough to make the next read load the matching record.
            If CInt(.ID) <> PickGangId Then
               If PickGangId = -1 Then
                  .AddNew()
               Else
                  Dim mr As IMethodResult = .OpenRecord(PickGangId)
                  If mr.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                     _pickGang = Nothing
                     Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                  End If
               End If
            End If
         End With
         Return _pickGang
      End Get
   End Property

   ''' <summary>
   ''' The conversion throws if the column holds DBNull, so the row must carry a value before this
   ''' is read.
   ''' </summary>
   <DisplayName("Transport Cost"), RadPropertyKey("[dbo].[InwardsReceipt]", "TransportCost"), StringLength(12)>
   Public Property TransportCost As Decimal
      Get
         Return CDec(mDataRow("TransportCost"))
      End Get
      Set(value As Decimal)
         mDataRow("TransportCost") = value
      End Set
   End Property

   <DisplayName("Comment"), RadPropertyKey("[dbo].[InwardsReceipt]", "Comment"), DataType(DataType.MultilineText)>
   Public Property Comment As String
      Get
         Return CStr(mDataRow("Comment"))
      End Get
      Set(value As String)
         ' Trim strips surrounding spaces, so " abc " is stored as "abc". A value of Nothing is
         ' stored as an empty string rather than DBNull.
         mDataRow("Comment") = Trim(value)
      End Set
   End Property

   <DisplayName("Status"), RadPropertyKey("[dbo].[InwardsReceipt]", "InwardsReceiptStatusId"), Required(ErrorMessage:="Status is required"), UIHint("DDLInwardsReceiptStatuss"), RadListFilter(True, 0)>
   Public Property InwardsReceiptStatusId As Integer
      Get
         Return CInt(mDataRow("InwardsReceiptStatusId"))
      End Get
      Set(value As Integer)
         mDataRow("InwardsReceiptStatusId") = value
      End Set
   End Property

   ''' <summary>
   ''' Uses the same cache-and-resync pattern as PickGang, keyed on InwardsReceiptStatusId. A failed
   ''' open clears the cache and throws an ApplicationException carrying the provider's error
   ''' message.
   ''' </summary>
   Public ReadOnly Property InwardsReceiptStatus As InwardsReceiptStatus
      Get
         If _inwardsReceiptStatus Is Nothing Then
            _inwardsReceiptStatus = New InwardsReceiptStatus(mSysArgs, mDbTransaction)
            _inwardsReceiptStatus.AddNew()
         End If
         With _inwardsReceiptStatus
            If CInt(.ID) <> InwardsReceiptStatusId Then
               If InwardsReceiptStatusId = -1 Then
                  .AddNew()
               Else
                  Dim mr As IMethodResult = .OpenRecord(InwardsReceiptStatusId)
                  If mr.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                     _inwardsReceiptStatus = Nothing
                     Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                  End If
               End If
            End If
         End With
         Return _inwardsReceiptStatus
      End Get
   End Property

   <DisplayName("Shipment"), RadPropertyKey("[dbo].[InwardsReceipt]", "ShipmentId"), Required(ErrorMessage:="Shipment is required"), UIHint("DDLShipments"), RadListFilter(True, 0)>
   Public Property ShipmentId As Integer
      Get
         Return CInt(mDataRow("ShipmentId"))
      End Get
      Set(value As Integer)
         mDataRow("ShipmentId") = value
      End Set
   End Property

   ''' <summary>
   ''' Cached shipment that is reopened whenever ShipmentId differs from the cached Id. It is reset
   ''' to a blank record when ShipmentId is -1.
   ''' </summary>
   Public ReadOnly Property Shipment As Shipment
      Get
         If _shipment Is Nothing Then
            _shipment = New Shipment(mSysArgs, mDbTransaction)
            _shipment.AddNew()
         End If
         With _shipment
            If CInt(.ID) <> ShipmentId Then
               If ShipmentId = -1 Then
                  .AddNew()
               Else
                  Dim mr As IMethodResult = .OpenRecord(ShipmentId)
                  If mr.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                     _shipment = Nothing
                     Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                  End If
               End If
            End If
         End With
         Return _shipment
      End Get
   End Property

   <DisplayName("Harvest Date"), RadPropertyKey("[dbo].[InwardsReceipt]", "HarvestDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
   Public Property HarvestDate As Date
      Get
         ' CDate throws on DBNull, so a missing harvest date makes this getter fail rather than
         ' return a default.
         Return CDate(mDataRow("HarvestDate"))
      End Get
      Set(value As Date)
         mDataRow("HarvestDate") = value
      End Set
   End Property

   <DisplayName("Lot Number"), RadPropertyKey("[dbo].[InwardsReceipt]", "LotNumber"), StringLength(50), Required(ErrorMessage:="Lot Number is required")>
   Public Property LotNumber As String
      Get
         Return CStr(mDataRow("LotNumber"))
      End Get
      Set(value As String)
         ' The value is trimmed before storage, so the 50-character length rule applies to the
         ' trimmed text.
         mDataRow("LotNumber") = Trim(value)
      End Set
   End Property

   <DisplayName("Master Purchase Order"), RadPropertyKey("[dbo].[InwardsReceipt]", "MasterPurchaseOrderID"), Required(ErrorMessage:="Master Purchase Order is required"), UIHint("DDLMasterPurchaseOrders"), RadListFilter(True, 0)>
   Public Property MasterPurchaseOrderId As Integer
      Get
         ' The column name here uses a different casing ("ID") from the property name, and the
         ' attribute key matches the column.
         Return CInt(mDataRow("MasterPurchaseOrderID"))
      End Get
      Set(value As Integer)
         mDataRow("MasterPurchaseOrderID") = value
      End Set
   End Property

   ''' <summary>
   ''' Cached master purchase order that follows MasterPurchaseOrderId in the same way as the other
   ''' lookup properties.
   ''' </summary>
   Public ReadOnly Property MasterPurchaseOrder As MasterPurchaseOrder
      Get
         If _masterPurchaseOrder Is Nothing Then
            _masterPurchaseOrder = New MasterPurchaseOrder(mSysArgs, mDbTransaction)
            _masterPurchaseOrder.AddNew()
         End If
         With _masterPurchaseOrder
            If CInt(.ID) <> MasterPurchaseOrderId Then
               If MasterPurchaseOrderId = -1 Then
                  .AddNew()
               Else
                  Dim mr As IMethodResult = .OpenRecord(MasterPurchaseOrderId)
                  If mr.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                     _masterPurchaseOrder = Nothing
                     Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                  End If
               End If
            End If
         End With
         Return _masterPurchaseOrder
      End Get
   End Property

   <DisplayName("Liquidated"), RadPropertyKey("[dbo].[InwardsReceipt]", "Liquidated"), UIHint("CheckBox")>
   Public Property Liquidated As Boolean
      Get
         Return CBool(mDataRow("Liquidated"))
      End Get
      Set(value As Boolean)
         mDataRow("Liquidated") = value
      End Set
   End Property

   <DisplayName("Liquidated Date"), RadPropertyKey("[dbo].[InwardsReceipt]", "LiquidatedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
   Public Property LiquidatedDate As Date
      Get
         ' Like the other date columns, this throws on DBNull, so callers reading an unliquidated
         ' receipt depend on the row holding some date value.
         Return CDate(mDataRow("LiquidatedDate"))
      End Get
      Set(value As Date)
         mDataRow("LiquidatedDate") = value
      End Set
   End Property

   <DisplayName("Intended Run Type"), RadPropertyKey("[dbo].[InwardsReceipt]", "IntendedRunTypeId"), Required(ErrorMessage:="Intended Run Type is required"), UIHint("DDLIntendedRunTypes"), RadListFilter(True, 0)>
   Public Property IntendedRunTypeId As Integer
      Get
         Return CInt(mDataRow("IntendedRunTypeId"))
      End Get
      Set(value As Integer)
         mDataRow("IntendedRunTypeId") = value
      End Set
   End Property

   ''' <summary>
   ''' Cached intended run type that is reopened when IntendedRunTypeId changes and reset to blank
   ''' when it is -1.
   ''' </summary>
   Public ReadOnly Property IntendedRunType As IntendedRunType
      Get
         If _intendedRunType Is Nothing Then
            _intendedRunType = New IntendedRunType(mSysArgs, mDbTransaction)
            _intendedRunType.AddNew()
         End If
         With _intendedRunType
            If CInt(.ID) <> IntendedRunTypeId Then
               If IntendedRunTypeId = -1 Then
                  .AddNew()
               Else
                  Dim mr As IMethodResult = .OpenRecord(IntendedRunTypeId)
                  If mr.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                     _intendedRunType = Nothing
                     Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                  End If
               End If
            End If
         End With
         Return _intendedRunType
      End Get
   End Property

   <DisplayName("Pick Type"), RadPropertyKey("[dbo].[InwardsReceipt]", "PickTypeId"), Required(ErrorMessage:="Pick Type is required"), UIHint("DDLPickTypes"), RadListFilter(True, 0)>
   Public Property PickTypeId As Integer
      Get
         Return CInt(mDataRow("PickTypeId"))
      End Get
      Set(value As Integer)
         mDataRow("PickTypeId") = value
      End Set
   End Property

   ''' <summary>
   ''' Cached pick type that follows PickTypeId, with the same open-failure behaviour as the other
   ''' lookup properties.
   ''' </summary>
   Public ReadOnly Property PickType As PickType
      Get
         If _pickType Is Nothing Then
            _pickType = New PickType(mSysArgs, mDbTransaction)
            _pickType.AddNew()
         End If
         With _pickType
            If CInt(.ID) <> PickTypeId Then
               If PickTypeId = -1 Then
                  .AddNew()
               Else
                  Dim mr As IMethodResult = .OpenRecord(PickTypeId)
                  If mr.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                     _pickType = Nothing
                     Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                  End If
               End If
            End If
         End With
         Return _pickType
      End Get
   End Property

   ''' <summary>
   ''' Not cached: each read builds a fresh helper object and runs the list query again, so repeated
   ''' reads in a loop each go to the data source. The receipt's Id and CreatedDateTime are both
   ''' passed to the query.
   ''' </summary>
   Public ReadOnly Property DespatchProductSummarys As List(Of DespatchProductSummary)
      Get
         Dim o As New DespatchProductSummary(mSysArgs, mDbTransaction)
         Return o.ListAsDespatchProductSummarysByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   ''' <summary>
   ''' Each read rebuilds the list from this receipt's Id and CreatedDateTime.
   ''' </summary>
   Public ReadOnly Property EmptyContainerTransactions As List(Of EmptyContainerTransaction)
      Get
         Dim o As New EmptyContainerTransaction(mSysArgs, mDbTransaction)
         Return o.ListAsEmptyContainerTransactionsByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   ''' <summary>
   ''' Each read rebuilds the list from this receipt's Id and CreatedDateTime.
   ''' </summary>
   Public ReadOnly Property InwardsBins As List(Of InwardsBin)
      Get
         Dim o As New InwardsBin(mSysArgs, mDbTransaction)
         Return o.ListAsInwardsBinsByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   Public ReadOnly Property InwardsReceiptHandlingUnitSummarys As List(Of InwardsReceiptHandlingUnitSummary)
      Get
         Dim o As New InwardsReceiptHandlingUnitSummary(mSysArgs, mDbTransaction)
         Return o.ListAsInwardsReceiptHandlingUnitSummarysByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   Public ReadOnly Property InwardsReceiptPacks As List(Of InwardsReceiptPack)
      Get
         Dim o As New InwardsReceiptPack(mSysArgs, mDbTransaction)
         Return o.ListAsInwardsReceiptPacksByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   Public ReadOnly Property InwardsReceiptPackagaingMaterialSummarys As List(Of InwardsReceiptPackagaingMaterialSummary)
      Get
         Dim o As New InwardsReceiptPackagaingMaterialSummary(mSysArgs, mDbTransaction)
         Return o.ListAsInwardsReceiptPackagaingMaterialSummarysByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   Public ReadOnly Property InwardsReceiptPallets As List(Of InwardsReceiptPallet)
      Get
         Dim o As New InwardsReceiptPallet(mSysArgs, mDbTransaction)
         Return o.ListAsInwardsReceiptPalletsByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   Public ReadOnly Property InwardsReceiptPalletSummarys As List(Of InwardsReceiptPalletSummary)
      Get
         Dim o As New InwardsReceiptPalletSummary(mSysArgs, mDbTransaction)
         Return o.ListAsInwardsReceiptPalletSummarysByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   ''' <summary>
   ''' Unlike the other child lists, this query receives only the receipt Id and no CreatedDateTime.
   ''' </summary>
   Public ReadOnly Property InwardsTranss As List(Of InwardsTrans)
      Get
         Dim o As New InwardsTrans(mSysArgs, mDbTransaction)
         Return o.ListAsInwardsTranssByInwardsReceiptId(CInt(ID))
      End Get
   End Property

   Public ReadOnly Property OfflineReceiptSyncStagings As List(Of OfflineReceiptSyncStaging)
      Get
         Dim o As New OfflineReceiptSyncStaging(mSysArgs, mDbTransaction)
         Return o.ListAsOfflineReceiptSyncStagingsByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   ''' <summary>
   ''' Each read rebuilds the list from this receipt's Id and CreatedDateTime.
   ''' </summary>
   Public ReadOnly Property Pallets As List(Of Pallet)
      Get
         Dim o As New Pallet(mSysArgs, mDbTransaction)
         Return o.ListAsPalletsByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   Public ReadOnly Property PaymentAccountPaymentLines As List(Of PaymentAccountPaymentLine)
      Get
         Dim o As New PaymentAccountPaymentLine(mSysArgs, mDbTransaction)
         Return o.ListAsPaymentAccountPaymentLinesByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   Public ReadOnly Property PaymentInvoiceLines As List(Of PaymentInvoiceLine)
      Get
         Dim o As New PaymentInvoiceLine(mSysArgs, mDbTransaction)
         Return o.ListAsPaymentInvoiceLinesByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   Public ReadOnly Property PurchaseOrders As List(Of PurchaseOrder)
      Get
         Dim o As New PurchaseOrder(mSysArgs, mDbTransaction)
         Return o.ListAsPurchaseOrdersByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

   ''' <summary>
   ''' Like the other list properties, this runs a new query on every read and shares the current
   ''' transaction.
   ''' </summary>
   Public ReadOnly Property ShippingContainers As List(Of ShippingContainer)
      Get
         Dim o As New ShippingContainer(mSysArgs, mDbTransaction)
         Return o.ListAsShippingContainersByInwardsReceiptId(CInt(ID), CreatedDateTime)
      End Get
   End Property

#End Region

#Region "Methods"

   ''' <summary>
   '''     AddNew is used to prepare this record for a new entry.
   ''' </summary>
   Public Overrides Sub AddNew()
      ' Marking the record as new makes SaveRecord choose the insert path and request the
      ' generated Id back.
      mbIsNew = True
      OldId = 0
      RecordIsDeleted = False

      ' Replaces the whole row, so any previously loaded values and cached change state are
      ' discarded.
      mDataRow = CreateDataRow()

      ' CreatedDateTime is stamped with the local time of the call, not the time of saving.
      mDataRow("CreatedDateTime") = Date.Now
      ' DeletedDate gets the shared empty-date constant rather than DBNull, so date reads of this
      ' column on a new record do not fail.
      mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
   End Sub

   ''' <summary>
   '''     The Clone method prepares the record to be inserted as a new row in the table, but has all the field values
   '''     copied from the original object.  All that remains is to set any new values and Save, which will insert a new row.
   ''' </summary>
   ''' <remarks>
   '''     When cloning objects be aware that any one_to_one associated objects will not be cloned.
   '''     It is up to the developer to set these after the clone operation has taken place.
   ''' </remarks>
   Public Overrides Sub Clone()
      ' Only the flags and the key are reset, so every other column keeps its copied value. The
      ' next SaveRecord then inserts a new row.
      mbIsNew = True
      OldId = 0
      ' A zero key matches how OpenRecord treats an unspecified Id.
      mDataRow("InwardsReceiptId") = 0
   End Sub

   Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
      Return MyBase.RecordExists(filterArgs)
   End Function

   Public Overrides Function RecordExists(value As Object) As Boolean
      ' A DBNull key is answered as not existing without querying.
      If IsDBNull(value) Then
         Return False
      End If

      Dim oArgs As New FilterArguments
      With oArgs
         .ClearFilterParameters()
         ' CType throws if the value cannot convert to Integer, for example a non-numeric string.
         .ID("=") = CType(value, Integer)
      End With

      Return RecordExists(oArgs)
   End Function

   Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
      ' A throwaway instance supplies a blank row with this table's schema, which the base
      ' overload uses as the template for the given row's fields.
      Dim o As New InwardsReceipt(mSysArgs, mDbTransaction)
      Dim oRow As DataRow = o.mDataTable.NewRow
      InitDataRow(dataRow, oRow, InwardsReceipt.FieldNames.ToArray)
   End Sub

   ''' <summary>
   '''     The GetIdByCode method returns the Id of a record matching the passed code value.	
   ''' </summary>
   ''' <returns> Integer </returns>
   Public Shadows Function GetIdByCode(value As String) As Integer
      ' Shadows the base member and fixes the key type to Integer.
      Return MyBase.GetIdByCode(Of Integer)(value)
   End Function

   Public Overrides Function GetFieldNames() As String()
      Return InwardsReceipt.FieldNames.ToArray
   End Function

   Public Overrides Function OpenRecord(value As Object) As IMethodResult
      ' CType of Nothing gives 0, so both Nothing and 0 return Failed without touching the
      ' database.
      If CType(value, Integer) = 0 Then
         Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
      Else
         Dim oArgs As New FilterArguments
         With oArgs
            .ClearFilterParameters()
            .ID("=") = CType(value, Integer)
         End With

         Return OpenRecordByFilterArguments(oArgs)
      End If
   End Function

   ''' <summary>
   ''' The OpenRecordByFilterArguments method opens a single record matching the passed arguments and populates this instance with the result.
   ''' The caller is responsible for checking the value of the Result contained in the returned MethodResult.
   ''' </summary>
   Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
      Return MyBase.OpenRecordByFilterArguments(filterArgs)
   End Function


   ''' <summary>
   ''' Opens by receipt number with an equality filter. As with OpenRecordByFilterArguments, the
   ''' caller must check the returned result.
   ''' </summary>
   Public Function OpenRecordByInwardsReceiptNumber(inwardsReceiptNumber As String) As IMethodResult
      Dim o As New FilterArguments
      With o
         .ClearFilterParameters()
         .InwardsReceiptNumber("=") = inwardsReceiptNumber
      End With
      Return OpenRecordByFilterArguments(o)
   End Function

   ''' <summary>
   ''' Existence check by exact receipt number, using the same filter as
   ''' OpenRecordByInwardsReceiptNumber.
   ''' </summary>
   Public Function RecordExistsForInwardsReceiptNumber(inwardsReceiptNumber As String) As Boolean
      Dim args As New FilterArguments
      With args
         .ClearFilterParameters()
         .InwardsReceiptNumber("=") = inwardsReceiptNumber
      End With
      Return RecordExists(args)
   End Function

   Public Overrides Function SaveRecord() As IMethodResult
      Return MyBase.SaveRecord()
   End Function

   ''' <summary>
   '''     The SaveRecord method is responsible for saving this object's data into the database.
   '''     In a Service layer environment this function is responsible for interfacing with a service call to
   '''     carry out the updates on the server.
   ''' </summary>
   Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
      Dim methodResult As IMethodResult = New MethodResult
      ' The action is fixed before saving so the audit entry and the broadcast report insert or
      ' update consistently, even after mbIsNew is cleared further down.
      Dim editAction As IObjectEvents.zalbeRexAction = IIf(mbIsNew, IObjectEvents.zalbeRexAction.Insert, IObjectEvents.zalbeRexAction.Update)

      ' Web-service and client-server clients send the whole object to the remote provider, which
      ' fills in the error message when it reports failure. Every other client type writes to the
      ' database directly.
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.TorvoviaWebService, ISystemArguments.ClientTypeIndex.ClientServer
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
               If broadCastEvents Then
                  Broadcast(editAction, ID)
               End If
               methodResult.Result = IMethodResult.MethodResultStatus.Succeeded
            Else
               methodResult.Result = IMethodResult.MethodResultStatus.DatabaseProviderError
            End If
            Return methodResult
         Case Else
            Dim validationResult As List(Of IValidateRecordResult)

            Dim changedFields As List(Of String)

            ReOpenRequired = False
            ' Database-backed validation appends to the same list, so one non-empty list means any
            ' rule from either stage failed and nothing is written.
            validationResult = ValidateRecord()
            ValidateRecordUsingDatabase(validationResult)

            If validationResult.Count > 0 Then
               methodResult = New MethodResult(validationResult)
               Return methodResult
            End If

            ' An unchanged record returns Succeeded without any write, audit or broadcast.
            If Not HasChanges Then
               methodResult = New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
               Return methodResult
            End If

            ' The changed fields are captured before AcceptChanges, which clears the row's change
            ' tracking; the status check below needs this list.
            changedFields = GetListOfChangedFields()

            Try
               Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
               Dim rowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
               ' Zero affected rows is reported as RecordDidntExist, and ReOpenRequired is set so
               ' the caller knows to reload the record.
               If rowsAffected = 0 Then
                  ReOpenRequired = True
                  methodResult = New MethodResult(IMethodResult.MethodResultStatus.RecordDidntExist)
                  Return methodResult
               End If

               If mbIsNew Then
                  ' For inserts the generated key comes back through the ReturnId output parameter
                  ' and is written into the row, so ID is valid for the audit and the broadcast.
                  mDataRow("InwardsReceiptId") = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
               End If

               If "ConcurTimeStamp" <> "" Then
                  ' The timestamp returned by the command is stored so the next update's
                  ' concurrency check compares against the current value.
                  mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
               End If

               ' Auditing runs before AcceptChanges, while the row still holds its original and
               ' changed values.
               SaveRecordAudit(editAction)

               mDataRow.AcceptChanges()

               If broadCastEvents Then
                  Broadcast(editAction, ID)
               End If

               ' The received-status step runs only when the application setting is on, the status
               ' column was part of this save, and the new status is Received.
               If Registry.AppReg(mSysArgs).UseInwardsReceiptStatus Then
                  If changedFields.Contains("InwardsReceiptStatusId") Then
                     If Me.InwardsReceiptStatusId = InwardsReceiptStatus.InwardsReceiptStatusIndex.Received Then
                        SetInwardsReceiptAsRecieved(Convert.ToInt32(ID))
                     End If
                  End If

               End If

               ' These flags are cleared only after every prior step has completed.
               OldId = ID

               mbIsNew = False
               methodResult.Result = IMethodResult.MethodResultStatus.Succeeded
            Catch ex As Exception
               ' Any exception from the command, the audit, the broadcast or the status step
               ' becomes a failed result instead of propagating.
               methodResult = New MethodResult("Error Saving Inwards Receipt", ex)
            End Try

            Return methodResult
      End Select
   End Function

   Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
      Select Case mSysArgs.ClientType
         Case ISystemArguments.ClientTypeIndex.TorvoviaWebService, ISystemArguments.ClientTypeIndex.ClientServer
            Dim methodResult As New MethodResult
            ' Remote client types delegate the whole checked-list update to the provider.
            If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
               methodResult.Result = IMethodResult.MethodResultStatus.Succeeded
            Else
               methodResult.Result = IMethodResult.MethodResultStatus.DatabaseProviderError
            End If
            Return methodResult
         Case Else


            Dim oReceiptId As Integer = CType(parentId, Integer)
            Dim lProductId As Integer
            Dim args As FilterArguments

            args = New FilterArguments

            Dim arfArgs As IFilterArguments
            arfArgs = args

            With args
               ' New Values to be added.
               For j = 0 To checkedValues.Length - 1
                  lProductId = CType(checkedValues(j), Integer)
                  .ClearFilterParameters()
                  .Id = lProductId
                  If Not RecordExists(arfArgs) Then
                     AddNew()
                     Dim mr As IMethodResult = SaveRecord(False)
                     If mr.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                        Return mr
                     End If
                  End If
               Next

               ' Values to be removed.
               For j = 0 To unCheckedValues.Length - 1
                  lProductId = CType(unCheckedValues(j), Integer)
                  .ClearFilterParameters()
                  .Id = lProductId
                  If RecordExists(arfArgs) Then
                     EnforceDelete = True
                     Dim mr As IMethodResult = DeleteRecordsByFilterArguments(arfArgs, False, True)
                     If mr.Result <> IMethodResult.MethodResultStatus.Succeeded Then
                        Return mr
                     End If
                  End If
               Next
            End With
            ' Succeeded is returned only after both loops finish without an early return.
            Return New MethodResult(IMethodResult.MethodResultStatus.Succeeded)
      End Select
   End Function

   Public Overrides ReadOnly Property HasChanges() As Boolean
      Get
         Return MyBase.HasChanges
      End Get
   End Property

   Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
      Dim cmd As DbCommand

      ' The insert-or-update choice comes from mbIsNew, while bIsInsert is passed only to the
      ' parameter step. SaveRecord passes mbIsNew for both, so the two agree on that path.
      If mbIsNew Then
         cmd = CreateInsertDbCommand(myDb)
      Else
         cmd = CreateUpdateDbCommand(myDb)
      End If

      SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)

      Return cmd
   End Function

#End Region

End Class
