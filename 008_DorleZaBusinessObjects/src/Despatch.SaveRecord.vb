' Saves a despatch record and keeps its row in step with the database. Forms and WPF clients hand
' the save to the provider in the system arguments. Every other client type first validates the
' record, then runs a parameterised INSERT or UPDATE against dbo.Despatch on the current
' transaction. SaveRecord(Boolean) drives that path: ValidateRecord and
' ValidateRecordUsingDatabase collect errors, SaveRecordDbCommandCreate picks the insert or update
' text, and SaveRecordDbCommandCreateAddParameters binds every column plus the ConcurTimeStamp and
' ReturnId parameters. Optimistic concurrency rests on ConcurTimeStamp: an update only matches a
' row whose stamp is unchanged, and the fresh stamp is read back into the data row after each
' successful save.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers

Imports Torvovia.CoolstoreMap
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports Newtonsoft

Imports DorleZa.MYOBApiCommunication

Imports DorleZa.FreshPlatformApiCommunication

Imports WinSCP

Partial Public Class Despatch
	Inherits BaseBusinessClass
	Implements ICustomFileExportObject
	Implements IOperationalCostClass


#Region " Class Specific Constants "
#End Region

	''' <summary>
	''' Opens the record whose DespatchRef equals the given value, using the shared filter-based
	''' loader with a single equality test set after clearing the filter.
	''' </summary>
	Public Overloads Function OpenRecordByDespatchRef(ByVal despatchRef As String) As IMethodResult

		Dim args As New FilterArguments
		With args
			.ClearFilterParameters()
			.DespatchRef("=") = despatchRef
		End With

		Return OpenRecordByFilterArguments(args)

	End Function
	''' <summary>
	''' Uses the same DespatchRef equality filter as OpenRecordByDespatchRef but returns only the
	''' existence test, without opening the record.
	''' </summary>
	Public Overloads Function RecordExistsForDespatchRef(ByVal despatchRef As String) As Boolean

		Dim args As New FilterArguments
		With args
			.ClearFilterParameters()
			.DespatchRef("=") = despatchRef
		End With

		Return RecordExists(args)

	End Function

	Public Overrides Function SaveRecord() As IMethodResult

		Return MyBase.SaveRecord()

	End Function
	''' <summary>
	''' Returns OK, a validation result wrapping the collected errors, NoRecordSavedError when no
	''' row was written, or a failure carrying the exception. The broadcastEvents argument controls
	''' only whether Broadcast is called after a successful write.
	''' </summary>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

		Dim rs As New MethodResult
		Dim sBroadcastAction As IObjectEvents.zalbeRexAction
		' The action is fixed before anything is saved because mbIsNew is cleared after a
		' successful insert, and the audit and broadcast calls later in this method must still
		' report rNew for that save.
		If mbIsNew = True Then sBroadcastAction = IObjectEvents.zalbeRexAction.rNew Else sBroadcastAction = IObjectEvents.zalbeRexAction.rUpdate

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.ClientTypeForms, ISystemArguments.ClientTypeIndex.ClientTypeWpf
				Dim resultSet As New MethodResult

                ' Forms and WPF clients skip local validation and SQL entirely, and the provider's
                ' Boolean result alone decides between GeneralOK and GeneralFailureError. Events
                ' are broadcast only on success and only when the caller asked for them.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, resultSet.ErrorMessage) = True Then

                    If broadCastEvents Then Broadcast(sBroadcastAction, Me.ID)

					resultSet.Result = IMethodResult.MethodResultStatus.GeneralOK

				Else
					resultSet.Result = IMethodResult.MethodResultStatus.GeneralFailureError
				End If

				Return resultSet

			Case Else    ' Any other client type - save to the database

				Dim er As List(Of IValidateRecordResult)
				Dim cmd As DbCommand    ' set as DbCommand to avoid cast requirement in common 'Concurrency' validation code in some cases

				' Resetting this first means a caller sees ReOpenRequired as True only when this
				' particular save matched no row below, not because of an earlier attempt.
				Me.ReOpenRequired = False   ' Set to false at the start of the save actions

                ' Validate the record to be inserted/updated
                er = ValidateRecord()

				' Validate the rest of the fields here...
				ValidateRecordUsingDatabase(er)

				' Any validation error stops the save before any database work, so a rejected
				' record leaves the table, the audit and the DataRow state untouched.
				If er.Count > 0 Then
					rs = New MethodResult(er)
					Return rs
				End If

				' Check here if we no longer have changes....
				If HasChanges = False Then
                    ' When nothing has changed after validation, the save reports success without
                    ' running SQL, writing audit or broadcasting.
                    rs = New MethodResult(IMethodResult.MethodResultStatus.GeneralOK)
                    Return rs
				End If


                ' Stamp Sent To EDI to false after any despatch revision 
                If Registry.AppReg(mSysArgs).UseDorrotiaNADocs = True AndAlso Me.GetListOfChangedFields.Contains("Revised") AndAlso Me.Revised = True Then
                    ' These flags are cleared before the command is built, so the cleared values
                    ' are bound into the same statement as the revision. This happens only when
                    ' the registry setting is on, Revised is among the changed fields, and Revised
                    ' is now True.
                    Me.EdiSent = False
                    Me.ConsignmentRequiresUpdate = False
                End If


                ' Perform a standard database save handling inserts/updates
                Try
                    ' SaveRecord passes mbIsNew, so the SQL text chosen inside and the direction
                    ' of the timestamp parameter agree for both inserts and updates.
                    cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Check Despatch data
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ' A zero count means the UPDATE matched no row, for example when another
                        ' user saved in between and changed ConcurTimeStamp. The caller is told to
                        ' reopen, and the identity, audit, AcceptChanges and broadcast steps below
                        ' are all skipped.
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordSavedError)
                    End If

                    ' Record new record id if relevant.....
                    If mbIsNew Then Me.mDataRow("DespatchID") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))

                    ' Just above, a new row takes its DespatchID from the ReturnId output. Here
                    ' the stamp read by the trailing SELECT is copied back; the literal is
                    ' non-empty, so this step always runs. Without the fresh stamp, the next
                    ' update from this instance would match no row.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

                    ' Audit runs while the DataRow still holds its original values, before
                    ' AcceptChanges below replaces them.
                    SaveRecordAudit(sBroadcastAction)

                    ' AcceptChanges marks the DataRow Unchanged and makes its current values the
                    ' new originals, so any step that needs the old values must come before this
                    ' line.
                    mDataRow.AcceptChanges()

                    ' Send Events / Ui updates to change class instances here...
                    If broadCastEvents Then Broadcast(sBroadcastAction, Me.ID)

                    ' CreateUpdateDbCommand finds the row by OldId, so rebasing it here lets the
                    ' next save locate the row. Clearing mbIsNew makes that next save build an
                    ' UPDATE instead of a second INSERT.
                    Me.OldId = Me.ID ' Rebase the Old ID. No need to check if the id changed.
                    ' If a field defined as a pk has changed, the db save code would catch that.
                    mbIsNew = False

                    rs.Result = IMethodResult.MethodResultStatus.GeneralOK

                Catch ex As Exception
                    ' Any exception from building or running the command, or from the audit,
                    ' becomes a failure result. The steps after the throwing line, such as
                    ' AcceptChanges and clearing mbIsNew, do not run, so the instance keeps its
                    ' pending state.
                    rs = New MethodResult("Error Saving Despatch", ex)
                End Try

                Return rs

		End Select

	End Function

#Region " Custom Save Actions (not auto generated) "

    ' SaveCheckedListData - Implements and combines delete/resave for Checked List data. 

    ' Standard SaveCheckedListData functionality replaces all linked lower level data saving it again from detail table.
    ' Reasons to implement a custom save.....
    ' 1     Performance - on large data sets (invoicing for example)
    ' 2     Filtering - implement the same filtering logic to prevent duplicate records and record clashes - using business logic
    ' 3     Detail Table - change to delete redundant lines instead of replacing. So that the detail table data is available 
    '       for subsequent audit and for reporting

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        ' Forms and WPF clients hand both lists to the provider in one call. Other clients walk
        ' the checked ids and then the unchecked ids here, and return at the first save or delete
        ' that is not OK.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ClientTypeForms, ISystemArguments.ClientTypeIndex.ClientTypeWpf
                Dim resultSet As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, resultSet.ErrorMessage) = True Then
                    resultSet.Result = IMethodResult.MethodResultStatus.GeneralOK
                Else
                    resultSet.Result = IMethodResult.MethodResultStatus.GeneralFailureError
                End If

                Return resultSet

            Case Else    ' Any other client type apply the custom save server side service code here.

                Dim oParentId As Integer = parentId
                Dim oId As Integer

                Dim args As New FilterArguments

                With args

                    For Idx As Integer = 0 To checkedValues.Length - 1
                        ' Each array element is converted to Integer, so a value that cannot
                        ' convert throws here instead of returning a failure result.
                        oId = checkedValues(Idx)

                        .ClearFilterParameters()
                        .Id("=") = oId
                        ' A checked id only leads to a new record when no record with that id
                        ' exists. For example, with checked ids {5, 9} where 5 already exists,
                        ' only 9 triggers AddNew and a save, and that save does not broadcast.
                        If Me.RecordExists(args) = False Then ' Add the record
                            Me.AddNew()
                            Dim rs As IMethodResult = SaveRecord(False)
                            If rs.Result <> IMethodResult.MethodResultStatus.GeneralOK Then Return rs
                        End If

                    Next

                    For idx As Integer = 0 To unCheckedValues.Length - 1
                        oId = unCheckedValues(idx)

                        .ClearFilterParameters()
                        .Id("=") = oId
                        ' An unchecked id with no matching record is skipped instead of being
                        ' treated as an error. Existing ones are removed through the filter-based
                        ' delete after EnforceDelete is set, and the flag is not reset afterwards.
                        If Me.RecordExists(args) = True Then ' Delete the record
                            EnforceDelete = True
                            Dim rs As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                            If rs.Result <> IMethodResult.MethodResultStatus.GeneralOK Then Return rs
                        End If

                    Next
                End With


                ' Also reached straight away when both arrays are empty, which reports success
                ' without any database work.
                Return New MethodResult(IMethodResult.MethodResultStatus.GeneralOK)

        End Select

    End Function

#End Region


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

	''' <summary>
	''' The SQL text follows the mbIsNew field, while the parameter setup follows bIsInsert.
	''' SaveRecord passes mbIsNew for both, so they agree on that path.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand

		If mbIsNew Then
			SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
		Else
			SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
		End If

		SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)

	End Function

	Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

		Dim sSql As New StringBuilder

		sSql.Append("INSERT INTO [dbo].[Despatch](")
		sSql.Append(DISPLAY_FIELDNAME)
		sSql.Append(", DespatchDate")
		sSql.Append(", OrderID")
		sSql.Append(", DespatchStatusID")
		sSql.Append(", ConsignmentID")
		sSql.Append(", ConsignmentNo")
		sSql.Append(", ConsignmentRequiresUpdate")
        sSql.Append(", Truck")
        sSql.Append(", Driver")
        sSql.Append(", DeletedDate")
		sSql.Append(", EntityAddressID")
		sSql.Append(", DeliveryNote")
		sSql.Append(", SupplierID")
		sSql.Append(", Exported")
		sSql.Append(", LocalTransportCompanyID")
		sSql.Append(", OutofTownTransportCompanyID")
		sSql.Append(", ChargeableFreight")
		sSql.Append(", InvoiceEmailed")
		sSql.Append(", PalletSpaces")
		sSql.Append(", EstimatedArrivalDate")
		sSql.Append(", ChepDocketNumber")
		sSql.Append(", TransportCost")
		sSql.Append(", SourceFacilityId")
		sSql.Append(", SentToAccounts")
		sSql.Append(", LoadingComplete")
		sSql.Append(", AccountPaid")
		sSql.Append(", GSTApplicable")
		sSql.Append(", CustomerPackingNumber")
		sSql.Append(", InProgress")
		sSql.Append(", PrimaryDespatch")
		sSql.Append(", LoadInspectionDate")
		sSql.Append(", ContainerTypeId")
		sSql.Append(", ContainerNumber")
		sSql.Append(", SealNumber")
		sSql.Append(", TempRecorder1")
		sSql.Append(", TempRecorder2")
		sSql.Append(", EstDepartureDate")
		sSql.Append(", GrossWeight")
		sSql.Append(", ContainerTareWeight")
		sSql.Append(", VentSetting")
		sSql.Append(", HumiditySetting")
		sSql.Append(", TemperatureSetting")
		sSql.Append(", FreightForwarderId")
		sSql.Append(", MarketStoreExported")
		sSql.Append(", EdiVersionNumber")
		sSql.Append(", TruckLoadId")
		sSql.Append(", Docket2")
		sSql.Append(", Docket3")
		sSql.Append(", EdiSent")
		sSql.Append(", BillofLadingComments")
		sSql.Append(", CarrierConfirmationComments")
		sSql.Append(", PickTicketComments")
		sSql.Append(", TransportTemp")
		sSql.Append(", Revised")
		sSql.Append(", USDASealNumber")
		sSql.Append(", USDACertNumber")
		sSql.Append(", SolicitationItem")
		sSql.Append(", SolicitationNumber")
		sSql.Append(", SolicitationDescription")
		sSql.Append(", MinTemp")
		sSql.Append(", MaxTemp")
		sSql.Append(", LoadingTime")
		sSql.Append(", FreightChargeId")
		sSql.Append(", AccountPartPaid")
		sSql.Append(", AmountPaid")
		sSql.Append(", FreightCustomerNumber")
		sSql.Append(", ASNSent")
		sSql.Append(", PackagingExported")
		sSql.Append(", DestinationPortId")
		sSql.Append(", BookingRefNo")
		sSql.Append(", DestinationPlantingId")
		sSql.Append(") VALUES(")
		sSql.Append(" @DespatchRef")
		sSql.Append(", @DespatchDate")
		sSql.Append(", @OrderID")
		sSql.Append(", @DespatchStatusID")
		sSql.Append(", @ConsignmentID")
		sSql.Append(", @ConsignmentNo")
		sSql.Append(", @ConsignmentRequiresUpdate")
        sSql.Append(", @Truck")
        sSql.Append(", @Driver")
        sSql.Append(", @DeletedDate")
		sSql.Append(", @EntityAddressID")
		sSql.Append(", @DeliveryNote")
		sSql.Append(", @SupplierID")
		sSql.Append(", @Exported")
		sSql.Append(", @LocalTransportCompanyID")
		sSql.Append(", @OutofTownTransportCompanyID")
		sSql.Append(", @ChargeableFreight")
		sSql.Append(", @InvoiceEmailed")
		sSql.Append(", @PalletSpaces")
		sSql.Append(", @EstimatedArrivalDate")
		sSql.Append(", @ChepDocketNumber")
		sSql.Append(", @TransportCost")
		sSql.Append(", @SourceFacilityId")
		sSql.Append(", @SentToAccounts")
		sSql.Append(", @LoadingComplete")
		sSql.Append(", @AccountPaid")
		sSql.Append(", @GSTApplicable")
		sSql.Append(", @CustomerPackingNumber")
		sSql.Append(", @InProgress")
		sSql.Append(", @PrimaryDespatch")
		sSql.Append(", @LoadInspectionDate")
		sSql.Append(", @ContainerTypeId")
		sSql.Append(", @ContainerNumber")
		sSql.Append(", @SealNumber")
		sSql.Append(", @TempRecorder1")
		sSql.Append(", @TempRecorder2")
		sSql.Append(", @EstDepartureDate")
		sSql.Append(", @GrossWeight")
		sSql.Append(", @ContainerTareWeight")
		sSql.Append(", @VentSetting")
		sSql.Append(", @HumiditySetting")
		sSql.Append(", @TemperatureSetting")
		sSql.Append(", @FreightForwarderId")
		sSql.Append(", @MarketStoreExported")
		sSql.Append(", @EdiVersionNumber")
		sSql.Append(", @TruckLoadId")
		sSql.Append(", @Docket2")
		sSql.Append(", @Docket3")
		sSql.Append(", @EdiSent")
		sSql.Append(", @BillofLadingComments")
		sSql.Append(", @CarrierConfirmationComments")
		sSql.Append(", @PickTicketComments")
		sSql.Append(", @TransportTemp")
		sSql.Append(", @Revised")
		sSql.Append(", @USDASealNumber")
		sSql.Append(", @USDACertNumber")
		sSql.Append(", @SolicitationItem")
		sSql.Append(", @SolicitationNumber")
		sSql.Append(", @SolicitationDescription")
		sSql.Append(", @MinTemp")
		sSql.Append(", @MaxTemp")
		sSql.Append(", @LoadingTime")
		sSql.Append(", @FreightChargeId")
		sSql.Append(", @AccountPartPaid")
		sSql.Append(", @AmountPaid")
		sSql.Append(", @FreightCustomerNumber")
		sSql.Append(", @ASNSent")
		sSql.Append(", @PackagingExported")
		sSql.Append(", @DestinationPortId")
		sSql.Append(", @BookingRefNo")
		sSql.Append(", @DestinationPlantingId")
		' SCOPE_IDENTITY() is read in the same batch and scope as the INSERT, so it returns this
		' row's identity. ConcurTimeStamp is not in the insert list, so the stamp read here is the
		' one the database generated.
		sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Despatch] WHERE DespatchID= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sSql.ToString)

	End Function

	''' <summary>
	''' The SET list comes from SaveRecordUpdateSQLGet and must use only parameter names bound
	''' below. The WHERE clause needs both the original id and the loaded stamp, so a row changed
	''' elsewhere matches nothing and SaveRecord returns NoRecordSavedError. The trailing SELECT
	''' returns the id and the new stamp.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

		Dim sSql As New StringBuilder

		sSql.Append("UPDATE [dbo].[Despatch] SET ")
		sSql.Append(Me.SaveRecordUpdateSQLGet)

		sSql.Append(" WHERE DespatchID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

		sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Despatch] WHERE DespatchID=@WhereId")

		Dim cmd As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)

		' Setup Parameters used only in where clause, not used in the Update SET statement....
		myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)  ' Use OldId in case user has amended PrimaryKey

		Return cmd

	End Function

	''' <summary>
	''' Binds one parameter for each data column, and both the insert text and the update SET list
	''' draw on these names. Each value is passed straight from the matching property, with a DbType
	''' that must suit the column.
	''' </summary>
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)

		' Setup Parameters for SQL Command.....
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.DespatchRef)
		myDb.AddInParameter(myDbCommand, "DespatchDate", DbType.DateTime, Me.DespatchDate)
		myDb.AddInParameter(myDbCommand, "OrderID", DbType.Int32, Me.OrderId)
		myDb.AddInParameter(myDbCommand, "DespatchStatusID", DbType.Int32, Me.DespatchStatusId)
		myDb.AddInParameter(myDbCommand, "ConsignmentID", DbType.Int32, Me.ConsignmentId)
		myDb.AddInParameter(myDbCommand, "ConsignmentNo", DbType.String, Me.ConsignmentNo)
		myDb.AddInParameter(myDbCommand, "ConsignmentRequiresUpdate", DbType.Boolean, Me.ConsignmentRequiresUpdate)
        myDb.AddInParameter(myDbCommand, "Truck", DbType.String, Me.Truck)
        myDb.AddInParameter(myDbCommand, "Driver", DbType.String, Me.Driver)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
		myDb.AddInParameter(myDbCommand, "EntityAddressID", DbType.Int32, Me.EntityAddressId)
		myDb.AddInParameter(myDbCommand, "DeliveryNote", DbType.String, Me.DeliveryNote)
		myDb.AddInParameter(myDbCommand, "SupplierID", DbType.Int32, Me.SupplierId)
		myDb.AddInParameter(myDbCommand, "Exported", DbType.Boolean, Me.Exported)
		myDb.AddInParameter(myDbCommand, "LocalTransportCompanyID", DbType.Int32, Me.LocalTransportCompanyId)
		myDb.AddInParameter(myDbCommand, "OutofTownTransportCompanyID", DbType.Int32, Me.OutofTownTransportCompanyId)
		myDb.AddInParameter(myDbCommand, "ChargeableFreight", DbType.Boolean, Me.ChargeableFreight)
		myDb.AddInParameter(myDbCommand, "InvoiceEmailed", DbType.Boolean, Me.InvoiceEmailed)
		myDb.AddInParameter(myDbCommand, "PalletSpaces", DbType.Decimal, Me.PalletSpaces)
		myDb.AddInParameter(myDbCommand, "EstimatedArrivalDate", DbType.DateTime, Me.EstimatedArrivalDate)
		myDb.AddInParameter(myDbCommand, "ChepDocketNumber", DbType.String, Me.ChepDocketNumber)
		myDb.AddInParameter(myDbCommand, "TransportCost", DbType.Decimal, Me.TransportCost)
		myDb.AddInParameter(myDbCommand, "SourceFacilityId", DbType.Int32, Me.SourceFacilityId)
		myDb.AddInParameter(myDbCommand, "SentToAccounts", DbType.Boolean, Me.SentToAccounts)
		myDb.AddInParameter(myDbCommand, "LoadingComplete", DbType.Boolean, Me.LoadingComplete)
		myDb.AddInParameter(myDbCommand, "AccountPaid", DbType.Boolean, Me.AccountPaid)
		myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, Me.GstApplicable)
		myDb.AddInParameter(myDbCommand, "CustomerPackingNumber", DbType.String, Me.CustomerPackingNumber)
		myDb.AddInParameter(myDbCommand, "InProgress", DbType.Boolean, Me.InProgress)
		myDb.AddInParameter(myDbCommand, "PrimaryDespatch", DbType.Boolean, Me.PrimaryDespatch)
		myDb.AddInParameter(myDbCommand, "LoadInspectionDate", DbType.DateTime, Me.LoadInspectionDate)
		myDb.AddInParameter(myDbCommand, "ContainerTypeId", DbType.Int32, Me.ContainerTypeId)
		myDb.AddInParameter(myDbCommand, "ContainerNumber", DbType.String, Me.ContainerNumber)
		myDb.AddInParameter(myDbCommand, "SealNumber", DbType.String, Me.SealNumber)
		myDb.AddInParameter(myDbCommand, "TempRecorder1", DbType.String, Me.TempRecorder1)
		myDb.AddInParameter(myDbCommand, "TempRecorder2", DbType.String, Me.TempRecorder2)
		myDb.AddInParameter(myDbCommand, "EstDepartureDate", DbType.DateTime, Me.EstDepartureDate)
		myDb.AddInParameter(myDbCommand, "GrossWeight", DbType.Decimal, Me.GrossWeight)
		myDb.AddInParameter(myDbCommand, "ContainerTareWeight", DbType.Decimal, Me.ContainerTareWeight)
		myDb.AddInParameter(myDbCommand, "VentSetting", DbType.Int32, Me.VentSetting)
		myDb.AddInParameter(myDbCommand, "HumiditySetting", DbType.Decimal, Me.HumiditySetting)
		myDb.AddInParameter(myDbCommand, "TemperatureSetting", DbType.Decimal, Me.TemperatureSetting)
		myDb.AddInParameter(myDbCommand, "FreightForwarderId", DbType.Int32, Me.FreightForwarderId)
		myDb.AddInParameter(myDbCommand, "MarketStoreExported", DbType.Boolean, Me.MarketStoreExported)
		myDb.AddInParameter(myDbCommand, "EdiVersionNumber", DbType.Int32, Me.EdiVersionNumber)
		myDb.AddInParameter(myDbCommand, "TruckLoadId", DbType.Int32, Me.TruckLoadId)
		myDb.AddInParameter(myDbCommand, "Docket2", DbType.String, Me.Docket2)
		myDb.AddInParameter(myDbCommand, "Docket3", DbType.String, Me.Docket3)
		myDb.AddInParameter(myDbCommand, "EdiSent", DbType.Boolean, Me.EdiSent)
		myDb.AddInParameter(myDbCommand, "BillofLadingComments", DbType.String, Me.BillofLadingComments)
		myDb.AddInParameter(myDbCommand, "CarrierConfirmationComments", DbType.String, Me.CarrierConfirmationComments)
		myDb.AddInParameter(myDbCommand, "PickTicketComments", DbType.String, Me.PickTicketComments)
		myDb.AddInParameter(myDbCommand, "TransportTemp", DbType.String, Me.TransportTemp)
		myDb.AddInParameter(myDbCommand, "Revised", DbType.Boolean, Me.Revised)
		myDb.AddInParameter(myDbCommand, "USDASealNumber", DbType.String, Me.UsdaSealNumber)
		myDb.AddInParameter(myDbCommand, "USDACertNumber", DbType.String, Me.UsdaCertNumber)
		myDb.AddInParameter(myDbCommand, "SolicitationItem", DbType.String, Me.SolicitationItem)
		myDb.AddInParameter(myDbCommand, "SolicitationNumber", DbType.String, Me.SolicitationNumber)
		myDb.AddInParameter(myDbCommand, "SolicitationDescription", DbType.String, Me.SolicitationDescription)
		myDb.AddInParameter(myDbCommand, "MinTemp", DbType.Decimal, Me.MinTemp)
		myDb.AddInParameter(myDbCommand, "MaxTemp", DbType.Decimal, Me.MaxTemp)
		myDb.AddInParameter(myDbCommand, "LoadingTime", DbType.DateTime, Me.LoadingTime)
		myDb.AddInParameter(myDbCommand, "FreightChargeId", DbType.Int32, Me.FreightChargeId)
		myDb.AddInParameter(myDbCommand, "AccountPartPaid", DbType.Boolean, Me.AccountPartPaid)
		myDb.AddInParameter(myDbCommand, "AmountPaid", DbType.Decimal, Me.AmountPaid)
		myDb.AddInParameter(myDbCommand, "FreightCustomerNumber", DbType.String, Me.FreightCustomerNumber)
		myDb.AddInParameter(myDbCommand, "ASNSent", DbType.Boolean, Me.AsnSent)
		myDb.AddInParameter(myDbCommand, "PackagingExported", DbType.Boolean, Me.PackagingExported)
		myDb.AddInParameter(myDbCommand, "DestinationPortId", DbType.Int32, Me.DestinationPortId)
		myDb.AddInParameter(myDbCommand, "BookingRefNo", DbType.String, Me.BookingRefNo)
		myDb.AddInParameter(myDbCommand, "DestinationPlantingId", DbType.Int32, Me.DestinationPlantingId)


		' The timestamp parameter is added through SqlClient directly, so the command must be a
		' SqlCommand for this cast to work. An insert only receives the new stamp. An update sends
		' the loaded stamp for its WHERE test and receives the fresh one back.
		Dim sc As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

		If bIsInsert Then
			sc.Direction = ParameterDirection.Output
		Else
			sc.Direction = ParameterDirection.InputOutput
			sc.Value = Me.ConcurTimeStamp
		End If

		' Both command texts assign ReturnId in their trailing SELECT, but SaveRecord reads it
		' only for inserts, to set DespatchID.
		myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

	End Sub

	''' <summary>
	''' Appends database-dependent errors to the list from ValidateRecord, and SaveRecord refuses to
	''' save if any are present. The checks are independent, so one record can collect several
	''' errors in a single pass.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

		' Check whether another record already uses this reference.
		' Note: checking for and warning user if a record has been deleted which contains
		'       a value which has a unique constraint causing this duplicate key insert to fail
		'       Return an error message if this situation occurs

		Dim args As New FilterArguments
		With args
			.ClearFilterParameters()
			.DespatchRef("=") = DespatchRef
			' Excluding this record's own ID lets an existing record be re-saved with its own
			' reference. For example, record 12 with reference D100 fails only if some other row
			' also holds D100.
			.Id("<>") = ID
		End With

		If Me.RecordCount(args) > 0 Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Reference already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
		End If

		' Check if the record has been modified by another user
		If IsTimeStampCurrent() = False Then
			' A stale stamp is reported here as a validation error keyed on ConcurTimeStamp,
			' before the UPDATE's own timestamp test would make the write match no row.
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If


		' Check for blocked customer
		If Me.IsOrderCustomerBlocked({CInt(ID)}) = True Then errors.Add(New ValidateRecordResult("OrderID", "This customer has been set to Blocked and no further orders can be placed until this block is removed."))

		' Has Primary Despatch been selected  (then check only one is selected for this order)
		If Registry.AppReg(mSysArgs).UsePrimaryDespatch = True AndAlso Me.PrimaryDespatch = True Then
			'Only one per order, they cannot select two despatches both this is the primary despateches
			With args
				' The same args object is reused, so it is cleared to drop the reference test
				' before the primary-despatch filter is set. For example, if despatch 7 is already
				' primary for order 40, saving despatch 8 as primary for order 40 adds this error.
				.ClearFilterParameters()
				.PrimaryDespatch("=") = True
				.Id("<>") = ID
				.OrderId("=") = OrderId
			End With
			If Me.RecordCount(args) > 0 Then
				errors.Add(New ValidateRecordResult("PrimaryDespatch", "Only one despatch per order can be set as the Primary Despatch."))
			End If
		End If

		'validate transport company
		If New TransportCompany(mSysArgs).OpenRecord(Me.LocalTransportCompanyId).Result <> IMethodResult.MethodResultStatus.GeneralOK Then
			' Any result other than GeneralOK from opening the local transport company by
			' LocalTransportCompanyId becomes an error on that field.
			errors.Add(New ValidateRecordResult("LocalTransportCompanyID", "Transport Company must be set."))
		End If

	End Sub

    ''' <summary>
    ''' Compares the stored stamp with the one this instance loaded, looking the row up by OldId so
    ''' an amended key still finds the original row. The literal in the guard is non-empty, so that
    ''' guard never returns early.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = Me.OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

End Class
