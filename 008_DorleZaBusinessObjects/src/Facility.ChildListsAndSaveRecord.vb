' Maps the Facility table's report-format, EDI and second-contact columns onto the shared
' mDataRow, and exposes each dependent record set as a list fetched on demand. It also runs the
' record lifecycle: creating, cloning, checking and opening by Id or FacilityCode, and saving. For
' ThinClient and Web clients, saving and checked-list updates go to mSysArgs.DalvaVanProvider.
' Otherwise SaveRecord validates the record, builds an INSERT or an UPDATE inside mDbTransaction,
' and writes the new identity and ConcurTimeStamp back into the row. It then audits, accepts the
' row changes and can broadcast. The ConcurTimeStamp column is part of the UPDATE filter, so a row
' changed or removed since it was read updates nothing, and the save reports it.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports Newtonsoft.Json

Imports DorleZa.DapperObjects
Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports System.Data.Common
Imports System.Text

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel.DataAnnotations.Schema

Partial Public Class Facility
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Properties"

    ''' <summary>
    ''' Each property reads and writes its column in mDataRow directly, with no local copy, so a
    ''' value set here goes into the next insert or update built from the same row. The
    ''' DataAnnotations attributes carry the display name, length limit and required-message for
    ''' this column.
    ''' </summary>
    <DisplayName("Inwards Edi Report Format")>
    <RadPropertyKey("[dbo].[Facility]", "InwardsEdiReportFormatId")>
    <Required(ErrorMessage:="Inwards Edi Report Format is required")>
    Public Property InwardsEdiReportFormatId As Integer
        Get
            ' The Integer return relies on Visual Basic's implicit conversion of the stored column
            ' value.
            Return mDataRow("InwardsEdiReportFormatId")
        End Get
        Set(value As Integer)
            mDataRow("InwardsEdiReportFormatId") = value
        End Set
    End Property
    <DisplayName("Packrun Edi Report Format")>
    <RadPropertyKey("[dbo].[Facility]", "PackrunEdiReportFormatId")>
    <Required(ErrorMessage:="Packrun Edi Report Format is required")>
    Public Property PackrunEdiReportFormatId As Integer
        Get
            Return mDataRow("PackrunEdiReportFormatId")
        End Get
        Set(value As Integer)
            mDataRow("PackrunEdiReportFormatId") = value
        End Set
    End Property
    <DisplayName("Despatch Edi Report Format")>
    <RadPropertyKey("[dbo].[Facility]", "DespatchEdiReportFormatId")>
    <Required(ErrorMessage:="Despatch Edi Report Format is required")>
    Public Property DespatchEdiReportFormatId As Integer
        Get
            Return mDataRow("DespatchEdiReportFormatId")
        End Get
        Set(value As Integer)
            mDataRow("DespatchEdiReportFormatId") = value
        End Set
    End Property
    ''' <summary>
    ''' The string setters pass the value through Trim first, so only the trimmed text reaches the
    ''' row and the StringLength limit. For example, "  ABC " is stored as "ABC".
    ''' </summary>
    <DisplayName("EDIName")>
    <RadPropertyKey("[dbo].[Facility]", "EDIName")>
    <StringLength(50)>
    <Required(ErrorMessage:="EDIName is required")>
    Public Property EdiName As String
        Get
            Return mDataRow("EDIName")
        End Get
        Set(value As String)
            ' Visual Basic's Trim returns an empty string for Nothing, so assigning Nothing stores
            ' "" rather than DBNull.
            mDataRow("EDIName") = Trim(value)
        End Set
    End Property
    <DisplayName("External Packaging Account")>
    <RadPropertyKey("[dbo].[Facility]", "ExternalPackagingAccount")>
    <StringLength(40)>
    <Required(ErrorMessage:="External Packaging Account is required")>
    Public Property ExternalPackagingAccount As String
        Get
            Return mDataRow("ExternalPackagingAccount")
        End Get
        Set(value As String)
            mDataRow("ExternalPackagingAccount") = Trim(value)
        End Set
    End Property
    <DisplayName("Two ICPhone")>
    <RadPropertyKey("[dbo].[Facility]", "TwoICPhone")>
    <StringLength(40)>
    <Required(ErrorMessage:="Two ICPhone is required")>
    Public Property TwoIcPhone As String
        Get
            Return mDataRow("TwoICPhone")
        End Get
        Set(value As String)
            mDataRow("TwoICPhone") = Trim(value)
        End Set
    End Property
    <DisplayName("Two ICEmail")>
    <RadPropertyKey("[dbo].[Facility]", "TwoICEmail")>
    <StringLength(40)>
    <Required(ErrorMessage:="Two ICEmail is required")>
    Public Property TwoIcEmail As String
        Get
            Return mDataRow("TwoICEmail")
        End Get
        Set(value As String)
            mDataRow("TwoICEmail") = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Marked MultilineText for display, with no StringLength attribute on it, unlike the other
    ''' contact fields.
    ''' </summary>
    <DisplayName("Two ICAddress")>
    <RadPropertyKey("[dbo].[Facility]", "TwoICAddress")>
    <DataType(DataType.MultilineText)>
    <Required(ErrorMessage:="Two ICAddress is required")>
    Public Property TwoIcAddress As String
        Get
            Return mDataRow("TwoICAddress")
        End Get
        Set(value As String)
            mDataRow("TwoICAddress") = Trim(value)
        End Set
    End Property

#End Region

#Region " Child Properties"

    ''' <summary>
    ''' Every child-list getter builds a fresh child object on the same mSysArgs and mDbTransaction,
    ''' so the query runs inside any open save transaction. Nothing is cached: each read of the
    ''' property queries again and returns a new list. Both this record's ID and its CreatedDateTime
    ''' are passed to the child's list method.
    ''' </summary>
    Public ReadOnly Property CreditNotes As List(Of CreditNote)
        Get
            Dim oCreditNote As New CreditNote(mSysArgs, mDbTransaction)
            Return oCreditNote.ListAsCreditNotesByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Filters on the child's SourceFacilityId column rather than a plain FacilityId.
    ''' </summary>
    Public ReadOnly Property DefaultTransportCosts As List(Of DefaultTransportCost)
        Get
            Dim oDefaultTransportCost As New DefaultTransportCost(mSysArgs, mDbTransaction)
            Return oDefaultTransportCost.ListAsDefaultTransportCostsBySourceFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Also keyed on SourceFacilityId.
    ''' </summary>
    Public ReadOnly Property DeliveryDaysToRegions As List(Of DeliveryDaysToRegion)
        Get
            Dim oDeliveryDaysToRegion As New DeliveryDaysToRegion(mSysArgs, mDbTransaction)
            Return oDeliveryDaysToRegion.ListAsDeliveryDaysToRegionsBySourceFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property FacilityCostsTemplates As List(Of FacilityCostsTemplate)
        Get
            Dim oFacilityCostsTemplate As New FacilityCostsTemplate(mSysArgs, mDbTransaction)
            Return oFacilityCostsTemplate.ListAsFacilityCostsTemplatesByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property FacilityDaysToArrives As List(Of FacilityDaysToArrive)
        Get
            Dim oFacilityDaysToArrive As New FacilityDaysToArrive(mSysArgs, mDbTransaction)
            Return oFacilityDaysToArrive.ListAsFacilityDaysToArrivesByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property FacilityUserMappings As List(Of FacilityUserMapping)
        Get
            Dim oFacilityUserMapping As New FacilityUserMapping(mSysArgs, mDbTransaction)
            Return oFacilityUserMapping.ListAsFacilityUserMappingsByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' FreightLegs match this facility as the source.
    ''' </summary>
    Public ReadOnly Property FreightLegs As List(Of FreightLeg)
        Get
            Dim oFreightLeg As New FreightLeg(mSysArgs, mDbTransaction)
            Return oFreightLeg.ListAsFreightLegsBySourceFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' FreightLegTemplates match this facility as the destination, the opposite direction from
    ''' FreightLegs.
    ''' </summary>
    Public ReadOnly Property FreightLegTemplates As List(Of FreightLegTemplate)
        Get
            Dim oFreightLegTemplate As New FreightLegTemplate(mSysArgs, mDbTransaction)
            Return oFreightLegTemplate.ListAsFreightLegTemplatesByDestinationFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Graders As List(Of Grader)
        Get
            Dim oGrader As New Grader(mSysArgs, mDbTransaction)
            Return oGrader.ListAsGradersByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property HarvestEvents As List(Of HarvestEvent)
        Get
            Dim oHarvestEvent As New HarvestEvent(mSysArgs, mDbTransaction)
            Return oHarvestEvent.ListAsHarvestEventsByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property InwardsReceiptPacks As List(Of InwardsReceiptPack)
        Get
            Dim oInwardsReceiptPack As New InwardsReceiptPack(mSysArgs, mDbTransaction)
            Return oInwardsReceiptPack.ListAsInwardsReceiptPacksByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property LabourTemplates As List(Of LabourTemplate)
        Get
            Dim oLabourTemplate As New LabourTemplate(mSysArgs, mDbTransaction)
            Return oLabourTemplate.ListAsLabourTemplatesByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property LocationRooms As List(Of LocationRoom)
        Get
            Dim oLocationRoom As New LocationRoom(mSysArgs, mDbTransaction)
            Return oLocationRoom.ListAsLocationRoomsByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Orders As List(Of Order)
        Get
            Dim oOrder As New Order(mSysArgs, mDbTransaction)
            Return oOrder.ListAsOrdersByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Keyed on SourceFacilityId.
    ''' </summary>
    Public ReadOnly Property OrderTemplates As List(Of OrderTemplate)
        Get
            Dim oOrderTemplate As New OrderTemplate(mSysArgs, mDbTransaction)
            Return oOrderTemplate.ListAsOrderTemplatesBySourceFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Packs As List(Of Pack)
        Get
            Dim oPack As New Pack(mSysArgs, mDbTransaction)
            Return oPack.ListAsPacksByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackagingMaterialInventorys As List(Of PackagingMaterialInventory)
        Get
            Dim oPackagingMaterialInventory As New PackagingMaterialInventory(mSysArgs, mDbTransaction)
            Return oPackagingMaterialInventory.ListAsPackagingMaterialInventorysByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackagingMaterialReceipts As List(Of PackagingMaterialReceipt)
        Get
            Dim oPackagingMaterialReceipt As New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
            Return oPackagingMaterialReceipt.ListAsPackagingMaterialReceiptsByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Packruns As List(Of Packrun)
        Get
            Dim oPackrun As New Packrun(mSysArgs, mDbTransaction)
            Return oPackrun.ListAsPackrunsByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Pallets As List(Of Pallet)
        Get
            Dim oPallet As New Pallet(mSysArgs, mDbTransaction)
            Return oPallet.ListAsPalletsByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ProductionPlans As List(Of ProductionPlan)
        Get
            Dim oProductionPlan As New ProductionPlan(mSysArgs, mDbTransaction)
            Return oProductionPlan.ListAsProductionPlansByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ProductionPlanTemplates As List(Of ProductionPlanTemplate)
        Get
            Dim oProductionPlanTemplate As New ProductionPlanTemplate(mSysArgs, mDbTransaction)
            Return oProductionPlanTemplate.ListAsProductionPlanTemplatesByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ProductToPalletTypeFacilityToMaterialSets As List(Of ProductToPalletTypeFacilityToMaterialSet)
        Get
            Dim oProductToPalletTypeFacilityToMaterialSet As New ProductToPalletTypeFacilityToMaterialSet(mSysArgs, mDbTransaction)
            Return oProductToPalletTypeFacilityToMaterialSet.ListAsProductToPalletTypeFacilityToMaterialSetsByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ReworkRuns As List(Of ReworkRun)
        Get
            Dim oReworkRun As New ReworkRun(mSysArgs, mDbTransaction)
            Return oReworkRun.ListAsReworkRunsByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property SupplierModules As List(Of SupplierModule)
        Get
            Dim oSupplierModule As New SupplierModule(mSysArgs, mDbTransaction)
            Return oSupplierModule.ListAsSupplierModulesByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property TemplateGraderSetups As List(Of TemplateGraderSetup)
        Get
            Dim oTemplateGraderSetup As New TemplateGraderSetup(mSysArgs, mDbTransaction)
            Return oTemplateGraderSetup.ListAsTemplateGraderSetupsByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property TransPackagingMaterialInventorys As List(Of TransPackagingMaterialInventory)
        Get
            Dim oTransPackagingMaterialInventory As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
            Return oTransPackagingMaterialInventory.ListAsTransPackagingMaterialInventorysByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property TruckLoads As List(Of TruckLoad)
        Get
            Dim oTruckLoad As New TruckLoad(mSysArgs, mDbTransaction)
            Return oTruckLoad.ListAsTruckLoadsByFacilityId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property
#End Region

#Region " Public Methods"

    ''' <summary>
    ''' Prepares an empty record for insertion. mbIsNew makes the next SaveRecord build an INSERT,
    ''' and OldId is reset to 0 because it supplies the WhereId of later updates.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        'Create the row and add it to our Table (ie our List of rows).
        Me.mDataRow = Me.CreateDataRow
        ' CreatedDateTime is set from local time, and the child lists later pass it as a filter
        ' argument.
        mDataRow("CreatedDateTime") = DateTime.Now
        ' DeletedDate starts at Constants.EmptyDateValue, the value this code writes for a record
        ' that is not deleted.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
        'Initialise Foreign Key Values
        GraderId = -1
        PackerId = -1

    End Sub

    ''' <summary>
    ''' Keeps every column value but marks the record new and zeroes FacilityId. The next SaveRecord
    ''' therefore inserts a copy under a new identity instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        Me.OldId = 0
        Me.mDataRow("FacilityId") = 0

        'This is just a place holder, you can over ride it in the partial parent
        'so that it sets things like date fields to blank
        ' so that the user is forced to reenter them.

    End Sub

    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean

        ' A DBNull value returns False without running any query.
        If IsDBNull(value) Then Return False

        ' Builds an Id-equality filter and reuses the filter-based overload.
        Dim oFa As New Facility.FilterArguments
        With oFa
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return Me.RecordExists(oFa)

    End Function

    ''' <summary>
    ''' A throwaway Facility supplies a row with this table's schema that is not attached to any
    ''' table. InitDataRow copies from that blank row into dataRow across FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        '(sh)Construct a brand new row (not from the table so it's not added to the table)
        '  which we'll pass to InitDataRow

        Dim oNewDataRow As DataRow = New Facility(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, oNewDataRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' The base generic lookup is typed to Integer, matching the FacilityId key.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' CInt(Nothing) is 0 in Visual Basic, so a missing value is rejected here just like 0. A value
    ''' that cannot convert raises an exception, because this method has no Try.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        'Open the record corresponding to the passed in value.

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
        End If

        Dim oFa As New Facility.FilterArguments
        With oFa
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return Me.OpenRecordByFilterArguments(oFa)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record whose FacilityCode equals the argument exactly, through the same filter
    ''' path used for Id lookups.
    ''' </summary>
    Public Function OpenRecordByFacilityCode(facilityCode As String) As IMethodResult

        Dim oFa As New Facility.FilterArguments
        With oFa
            .ClearFilterParameters()
            .FacilityCode("=") = facilityCode
        End With
        Return Me.OpenRecordByFilterArguments(oFa)

    End Function

    Public Function RecordExistsForFacilityCode(facilityCode As String) As Boolean

        Dim oFa As New Facility.FilterArguments
        With oFa
            .ClearFilterParameters()
            .FacilityCode("=") = facilityCode
        End With
        Return Me.RecordExists(oFa)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The insert-or-update action is fixed before anything else because mbIsNew is cleared after a
    ''' successful save. That action goes to both the audit and the broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim oRetVal As IMethodResult = New MethodResult

        Dim oRsAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            oRsAction = IObjectEvents.zalbeRexAction.InsertRecord
        Else
            oRsAction = IObjectEvents.zalbeRexAction.UpdateRecord
        End If

        ' Only ThinClient and Web return inside this Select. Every other client type falls through
        ' to the local validation and SQL path below.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ThinClient, ISystemArguments.ClientTypeIndex.Web

                Dim oMRSave As New MethodResult
                With oMRSave
                    ' The provider does the whole save and fills ErrorMessage on failure. Local
                    ' validation, the audit and the row updates below do not run on this path.
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            ' A broadcast is sent only after the provider reports success.
                            Me.Broadcast(oRsAction, ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failed
                    End If
                End With

                Return oMRSave

        End Select

        ' Cleared at the start so a flag left by an earlier concurrency failure does not survive a
        ' later save attempt.
        Me.ReOpenRequired = False

        'Validate based on table constraints
        Dim alValidationResults = Me.ValidateRecord
        Me.ValidateRecordUsingDatabase(alValidationResults)

        If alValidationResults.Count > 0 Then
            Return New MethodResult(alValidationResults)
        End If

        'No validation errors, so Save

        If Not Me.HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try

            'Get our insert/update command based on whether it's a new record or not
            Dim oCmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, Me.mbIsNew)

            ' Zero affected rows means the WHERE on FacilityId and ConcurTimeStamp matched
            ' nothing: the row was deleted or saved by someone else since it was read.
            ' ReOpenRequired tells the caller to reload before trying again.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oCmd) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordRemovedByOtherUser)
            End If

            ' For an insert, the identity comes back through the ReturnId output parameter set by
            ' SCOPE_IDENTITY() in the insert SQL.
            If mbIsNew Then
                'Update the id field in the DataRow with the Id
                Me.mDataRow("FacilityId") = CInt(mDb.GetParameterValue(oCmd, "ReturnId"))
            End If

            ' The condition tests a non-empty literal, so it is always true and the timestamp is
            ' always copied back. The next update's WHERE needs this fresh value, or it would
            ' match no row.
            If "ConcurTimeStamp".Length > 0 Then
                Me.mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(oCmd, "ConcurTimeStamp")
            End If

            'Save an audit using the interface.
            Me.SaveRecordAudit(oRsAction)

            ' DataRow.AcceptChanges makes the current values the original ones and marks the row
            ' Unchanged.
            Me.mDataRow.AcceptChanges()

            If broadCastEvents Then
                Me.Broadcast(oRsAction, Me.ID)
            End If

            ' OldId becomes the saved ID, and CreateUpdateDbCommand sends it as WhereId, so later
            ' updates target this row.
            Me.OldId = Me.ID

            ' Cleared last, after the earlier steps have succeeded, so later saves build an
            ' UPDATE.
            mbIsNew = False

            oRetVal.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            oRetVal = New MethodResult("Error Saving Facility", ex)
        End Try

        Return oRetVal

    End Function

    ''' <summary>
    ''' Makes records exist for checked values and removes them for unchecked values, processing all
    ''' checked values first. The first failed save or delete returns at once, and changes already
    ''' made in earlier iterations stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ThinClient, ISystemArguments.ClientTypeIndex.Web

                Dim oMRSave As New MethodResult
                With oMRSave
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failed
                    End If
                End With

                Return oMRSave

        End Select

        Dim iParentId As Integer = CInt(parentId)
        Dim iDataValue As Integer

        ' One FilterArguments object is reused. ClearFilterParameters runs before each Id filter
        ' so conditions from the previous item do not pile up.
        Dim oFa As New Facility.FilterArguments
        With oFa
            'loop through all checked items and see if they exist, if not create them...
            For i As Integer = 0 To checkedValues.Length - 1
                iDataValue = CInt(checkedValues(i))
                'If not exists then add
                .ClearFilterParameters()
                .Id("=") = iDataValue
                If RecordExists(oFa) = False Then
                    ' AddNew replaces this object's current row, so whatever record it held before
                    ' is no longer loaded.
                    Me.AddNew()
                    ' Saved with broadCastEvents False, so no per-item broadcast is sent.
                    Dim oMrSave = Me.SaveRecord(False)
                    If oMrSave.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oMrSave
                    End If
                End If
            Next

            'loop through all UNchecked items and see if they exist, if so remove them...
            For i As Integer = 0 To unCheckedValues.Length - 1
                iDataValue = CInt(unCheckedValues(i))
                'If exists then delete
                .ClearFilterParameters()
                .Id("=") = iDataValue
                If RecordExists(oFa) Then
                    ' EnforceDelete is set before each delete and stays set on this object after
                    ' the method returns.
                    Me.EnforceDelete = True
                    Dim oMrDelete As IMethodResult = DeleteRecordsByFilterArguments(oFa, False, True)
                    If oMrDelete.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return oMrDelete
                    End If
                End If
            Next
        End With


        'we are done....
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

#End Region

#Region " Friend Methods"

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region " Protected Methods"

    ''' <summary>
    ''' The command type follows mbIsNew, not bIsInsert. bIsInsert is only passed to the parameter
    ''' step, and SaveRecord passes mbIsNew for both, so they agree there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim oRetVal As DbCommand
        If Me.mbIsNew Then
            oRetVal = Me.CreateInsertDbCommand(myDb)
        Else
            oRetVal = Me.CreateUpdateDbCommand(myDb)
        End If
        ' The parameters for every @name in the SQL are added here. They must include ReturnId and
        ' ConcurTimeStamp, because SaveRecord reads both back after execution.
        Me.SaveRecordDbCommandCreateAddParameters(myDb, oRetVal, bIsInsert)
        Return oRetVal
    End Function

    ''' <summary>
    ''' The column list and the VALUES list are parallel and must stay in the same order. Adding a
    ''' column means adding it to both lists and to the parameter step. FacilityId is absent because
    ''' the database generates it.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim oSql As New StringBuilder()

        oSql.Append("INSERT INTO [dbo].[Facility](")
        oSql.Append("FacilityCode")
        oSql.Append(", FacilityDescription")
        oSql.Append(", FacilityTypeId")
        oSql.Append(", DeletedDate")
        oSql.Append(", IpNumber")
        oSql.Append(", EntityId")
        oSql.Append(", CustomerGroupId")
        oSql.Append(", PackerId")
        oSql.Append(", GraderId")
        oSql.Append(", LabelAddressText")
        oSql.Append(", AutoTransfer")
        oSql.Append(", TransferToFacilityId")
        oSql.Append(", FreightPayeeCode")
        oSql.Append(", AutoLoadAndTransfer")
        oSql.Append(", WeightOnInwardsReceipt")
        oSql.Append(", EnableSiteToSiteTransfers")
        oSql.Append(", AccountingBranchId")
        oSql.Append(", MarketCreditSystemCode")
        oSql.Append(", LocationRoomID")
        oSql.Append(", UseDetailsForDocs")
        oSql.Append(", ReportAddress")
        oSql.Append(", Phone")
        oSql.Append(", Fax")
        oSql.Append(", Email")
        oSql.Append(", WebAddress")
        oSql.Append(", GSTNumber")
        oSql.Append(", ABNNumber")
        oSql.Append(", Logo")
        oSql.Append(", BankDetails")
        oSql.Append(", RepName")
        oSql.Append(", SpecifyTransferValidation")
        oSql.Append(", StrictTransferValidation")
        oSql.Append(", RegionId")
        oSql.Append(", InwardsCustomFileFormatId")
        oSql.Append(", EnableInwardsReceiptEdi")
        oSql.Append(", DespatchCustomFileFormatId")
        oSql.Append(", EnableDespatchEdi")
        oSql.Append(", InwardsEdiDeliveryMethodId")
        oSql.Append(", EnablePackrunEdi")
        oSql.Append(", DespatchEdiDeliveryMethodId")
        oSql.Append(", PackrunCustomFileFormatId")
        oSql.Append(", PackrunEdiDeliveryMethodId")
        oSql.Append(", InwardsEdiReportFormatId")
        oSql.Append(", PackrunEdiReportFormatId")
        oSql.Append(", DespatchEdiReportFormatId")
        oSql.Append(", EDIName")
        oSql.Append(", ExternalPackagingAccount")
        oSql.Append(", TwoICPhone")
        oSql.Append(", TwoICEmail")
        oSql.Append(", TwoICAddress")
        oSql.Append(") VALUES(")
        oSql.Append(" @FacilityCode")
        oSql.Append(", @FacilityDescription")
        oSql.Append(", @FacilityTypeId")
        oSql.Append(", @DeletedDate")
        oSql.Append(", @IpNumber")
        oSql.Append(", @EntityId")
        oSql.Append(", @CustomerGroupId")
        oSql.Append(", @PackerId")
        oSql.Append(", @GraderId")
        oSql.Append(", @LabelAddressText")
        oSql.Append(", @AutoTransfer")
        oSql.Append(", @TransferToFacilityId")
        oSql.Append(", @FreightPayeeCode")
        oSql.Append(", @AutoLoadAndTransfer")
        oSql.Append(", @WeightOnInwardsReceipt")
        oSql.Append(", @EnableSiteToSiteTransfers")
        oSql.Append(", @AccountingBranchId")
        oSql.Append(", @MarketCreditSystemCode")
        oSql.Append(", @LocationRoomID")
        oSql.Append(", @UseDetailsForDocs")
        oSql.Append(", @ReportAddress")
        oSql.Append(", @Phone")
        oSql.Append(", @Fax")
        oSql.Append(", @Email")
        oSql.Append(", @WebAddress")
        oSql.Append(", @GSTNumber")
        oSql.Append(", @ABNNumber")
        oSql.Append(", @Logo")
        oSql.Append(", @BankDetails")
        oSql.Append(", @RepName")
        oSql.Append(", @SpecifyTransferValidation")
        oSql.Append(", @StrictTransferValidation")
        oSql.Append(", @RegionId")
        oSql.Append(", @InwardsCustomFileFormatId")
        oSql.Append(", @EnableInwardsReceiptEdi")
        oSql.Append(", @DespatchCustomFileFormatId")
        oSql.Append(", @EnableDespatchEdi")
        oSql.Append(", @InwardsEdiDeliveryMethodId")
        oSql.Append(", @EnablePackrunEdi")
        oSql.Append(", @DespatchEdiDeliveryMethodId")
        oSql.Append(", @PackrunCustomFileFormatId")
        oSql.Append(", @PackrunEdiDeliveryMethodId")
        oSql.Append(", @InwardsEdiReportFormatId")
        oSql.Append(", @PackrunEdiReportFormatId")
        oSql.Append(", @DespatchEdiReportFormatId")
        oSql.Append(", @EDIName")
        oSql.Append(", @ExternalPackagingAccount")
        oSql.Append(", @TwoICPhone")
        oSql.Append(", @TwoICEmail")
        oSql.Append(", @TwoICAddress")
        ' The trailing SELECT assigns variables rather than returning rows. It puts the new
        ' identity in @ReturnId and the server-generated ConcurTimeStamp of that same row in
        ' @ConcurTimeStamp.
        oSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Facility] WHERE FacilityId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(oSql.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

        Dim oSql As New StringBuilder()
        oSql.Append("UPDATE [dbo].[Facility] SET ")
        oSql.Append(SaveRecordUpdateSQLGet())


        oSql.Append(" WHERE FacilityId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This SELECT runs even when the update matched nothing. SaveRecord returns before reading
        ' the outputs in that case.
        oSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Facility] WHERE FacilityId=@WhereId")

        Dim oRetVal As DbCommand = myDb.GetSqlStringCommand(oSql.ToString)

        ' WhereId comes from OldId, not the current ID. It identifies the row as it was last
        ' saved, and SaveRecord sets OldId after each successful save.
        myDb.AddInParameter(oRetVal, "WhereId", DbType.Int32, OldId)

        Return oRetVal

    End Function

#End Region

End Class
