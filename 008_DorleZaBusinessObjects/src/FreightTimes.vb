' Maps one FreightTimes row, a transport company, facility and delivery region with a Days value,
' onto a business object that keeps its state in mDataRow. Column properties read and write that
' row directly, and the TransportCompany, Facility and DeliveryRegion properties lazily open the
' related objects from the stored ids. Save, delete and reactivate either hand the work to
' DalvaVanProvider on Rad thick or thin clients, or run SQL here: checks first, then a write
' guarded by ConcurTimeStamp, then audit and broadcast. The list and fetch methods build SQL from
' a nested FilterArguments, whose constructor seeds a default DeletedDate parameter.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Text
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Linq
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.DapperObjects
Imports DorleZa.Models
Imports Z.BulkOperations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.Collections.Generic
Imports DorleZa.FreshPlatformApiCommunication
Imports DorleZa.FreshPlatformApiCommunication.FreshPlatformApiEnums

<DataContract()> Public Class FreightTimes
    Inherits BaseBusinessClass
#Region " Constants "

    ''' <summary>
    ''' The TransportCompanyId column, which doubles as display member, find member, filter field,
    ''' SQL parameter name and DataRow column name throughout the class, so renaming it changes all
    ''' of those at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TransportCompanyId"

    Public Const ClassNameToText As String = "Freight Times"

    Public Const TABLE_NAME As String = "[dbo].[FreightTimes]"

    ''' <summary>
    ''' Added as the ConcurTimeStamp error by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored timestamp no longer matches the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The list query returns the raw TransportCompanyId under the alias [Transport Company], not
    ''' the company's description; ListAsDataTable joins this with the WHERE built from the filter
    ''' and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FreightTimesId, TransportCompanyId As [Transport Company] FROM [dbo].[FreightTimes]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TransportCompanyId"

#End Region

    ''' <summary>
    ''' Returns a fresh FilterArguments, which already carries the default DeletedDate parameter
    ''' added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FreightTimes.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a member name used in a filter expression into its column name; only the id, the
    ''' three foreign keys, Days, DeletedDate, CreatedDateTime and ConcurTimeStamp are mapped. For
    ''' example, member "ID" gives "FreightTimesId", while the navigation property
    ''' "TransportCompany" falls to Case Else and throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim lName As String = m.Name
        Select Case lName
            Case "ID"
                Return "FreightTimesId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "FacilityId"
                Return "FacilityId"
            Case "DeliveryRegionId"
                Return "DeliveryRegionId"
            Case "Days"
                Return "Days"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & lName & "' in filter expressions is not supported.")
        End Select
    End Function
#Region " Core Properties "

    ''' <summary>
    ''' Returns False, so the generic UI path is turned off for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Builds its text from UniqueDescription, so calling ToString can open up to three related
    ''' records from the database and can throw if any of them fails to open.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Joins the three related records' descriptions with ", ". A separator is added only when the
    ''' builder already holds text, so an empty builder gets no leading comma: descriptions "A",
    ''' "B", "C" give "A, B, C", and if the transport company's description is empty the result
    ''' starts directly with "B".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.TransportCompany.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.Facility.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(DeliveryRegion.UniqueDescription)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find, display and value members point at column names; DisplayMember is the integer
    ''' TransportCompanyId rather than a description column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FreightTimesId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FreightTimesId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Pure pass-through to the base class; kept as an override point.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when the id column holds DBNull, so callers get a number rather than DBNull. The
    ''' setter stores DBNull for either Nothing or DBNull and the value unchanged otherwise.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("FreightTimesId")) Then Return 0
            Return mDataRow("FreightTimesId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("FreightTimesId") = DBNull.Value
            Else
                mDataRow("FreightTimesId") = value
            End If
        End Set
    End Property


    <System.ComponentModel.DisplayName("Transport Company"),
     RadPropertyKey(FreightTimes.TABLE_NAME, FreightTimes.DISPLAY_FIELDNAME),
     Required(ErrorMessage:="Transport Company is required"),
     UIHint("DDLTransportCompanys"),
     RadListFilter(True, 0)>
    Public Property TransportCompanyId() As Integer
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps one cached TransportCompany and re-syncs it on each read. When the cached ID differs
    ''' from TransportCompanyId, -1 resets it with AddNew and any other id loads it with OpenRecord.
    ''' For example, after TransportCompanyId changes from 5 to 7, the next read calls
    ''' OpenRecord(7).
    ''' </summary>
    Public ReadOnly Property TransportCompany() As TransportCompany
        Get
            If _transportCompany Is Nothing Then
                _transportCompany = New TransportCompany(mSysArgs, mDbTransaction)
                _transportCompany.AddNew()
            End If

            With _transportCompany
                If CType(.ID, Integer) <> TransportCompanyId Then
                    If TransportCompanyId = -1 Then
                        .AddNew()
                    Else
                        Dim lenResult As IMethodResult = .OpenRecord(TransportCompanyId)
                        If lenResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing means the next read builds a new
                            ' object and retries the open. The With block still holds its own
                            ' reference, so .ClassNameAsWords in the message reads from the object
                            ' that failed.
                            _transportCompany = Nothing
                            Throw New ApplicationException("Unable to open " & _
                            .ClassNameAsWords & " record. " & lenResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _transportCompany
        End Get
    End Property
    ''' <summary>
    ''' Cache behind the TransportCompany property, created with this object's sysArgs and
    ''' transaction so the related open runs in the same transaction.
    ''' </summary>
    Private _transportCompany As TransportCompany


    <System.ComponentModel.DisplayName("Facility"),
     RadPropertyKey(FreightTimes.TABLE_NAME, "FacilityId"),
     Required(ErrorMessage:="Facility is required"),
     UIHint("DDLFacilitys"),
     RadListFilter(True, 0)>
    Public Property FacilityId() As Integer
        Get
            Return CType(mDataRow("FacilityId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("FacilityId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as TransportCompany: the cached Facility is reopened whenever its ID no
    ''' longer equals FacilityId, -1 gives a blank record through AddNew, and a failed open clears
    ''' the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            If _facility Is Nothing Then
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If

            With _facility
                If CType(.ID, Integer) <> FacilityId Then
                    If FacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim lenResult As IMethodResult = .OpenRecord(FacilityId)
                        If lenResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & _
                            .ClassNameAsWords & " record. " & lenResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _facility
        End Get
    End Property
    ''' <summary>
    ''' Cache behind the Facility property, created with the same sysArgs and transaction as this
    ''' object.
    ''' </summary>
    Private _facility As Facility


    <System.ComponentModel.DisplayName("Delivery Region"),
     RadPropertyKey(FreightTimes.TABLE_NAME, "DeliveryRegionId"),
     Required(ErrorMessage:="Delivery Region is required"),
     UIHint("DDLRegions"),
     RadListFilter(True, 0)>
    Public Property DeliveryRegionId() As Integer
        Get
            Return CType(mDataRow("DeliveryRegionId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("DeliveryRegionId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern for the delivery region, held as a Region object; it is matched against
    ''' DeliveryRegionId, with -1 meaning a blank record and a failed open clearing the cache before
    ''' throwing.
    ''' </summary>
    Public ReadOnly Property DeliveryRegion() As Region
        Get
            If _deliveryRegion Is Nothing Then
                _deliveryRegion = New Region(mSysArgs, mDbTransaction)
                _deliveryRegion.AddNew()
            End If

            With _deliveryRegion
                If CType(.ID, Integer) <> DeliveryRegionId Then
                    If DeliveryRegionId = -1 Then
                        .AddNew()
                    Else
                        Dim lenResult As IMethodResult = .OpenRecord(DeliveryRegionId)
                        If lenResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _deliveryRegion = Nothing
                            Throw New ApplicationException("Unable to open " & _
                            .ClassNameAsWords & " record. " & lenResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _deliveryRegion
        End Get
    End Property
    ''' <summary>
    ''' Cache behind the DeliveryRegion property, created with the same sysArgs and transaction as
    ''' this object.
    ''' </summary>
    Private _deliveryRegion As Region


    <System.ComponentModel.DisplayName("Days"),
     RadPropertyKey(FreightTimes.TABLE_NAME, "Days"),
     Required(ErrorMessage:="Days is required")>
    Public Property Days() As Integer
        Get
            ' Days defaults to 0 in a new row, and ValidateRecord rejects 0, so a record cannot be
            ' saved until Days is set to another value.
            Return CType(mDataRow("Days"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("Days") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"),
     RadPropertyKey(FreightTimes.TABLE_NAME, "DeletedDate"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CType to Date throws if the column holds DBNull; new rows avoid that because the
            ' column defaults to Constants.EmptyDateValue.
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal value As Date)
            ' #12:00:00 AM# is the default Date value, so an unset date is normalised to
            ' Constants.EmptyDateValue. Every other value marks the record as deleted through
            ' RecordIsDeleted, keeping that flag in step with the column.
            If value = #12:00:00 AM# Then value = Constants.EmptyDateValue
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"),
     RadPropertyKey(FreightTimes.TABLE_NAME, "CreatedDateTime"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so a row not filled by AddNew or a load holds
            ' DBNull; the default Date is returned in that case instead of throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return #12:00:00 AM#
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp"),
     RadPropertyKey(FreightTimes.TABLE_NAME, "ConcurTimeStamp"),
     UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull becomes Nothing. That happens for a record that has never been saved, because
            ' only the database supplies the timestamp.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Starts a fresh record: a new row takes the column defaults from mDataTableInit (id 0,
    ''' foreign ids -1, Days 0). CreatedDateTime is set to local time only in memory, because the
    ''' insert SQL does not write that column.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now()
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: all column values stay, but id 0 and mbIsNew
    ''' make the next save an insert. The copied ConcurTimeStamp is not sent, because the insert
    ''' binds that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("FreightTimesId") = 0

    End Sub

    ''' <summary>
    ''' Pure pass-through to the base class's filter-based existence check.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False with no query. Any other value is cast to Integer and checked by id
    ''' through the filter overload; VB ignores case in names, so .Id and .ID are the same filter
    ''' property.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New FreightTimes.FilterArguments
            With args
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
            End With
            Return RecordExists(args)
        End If
    End Function

    ''' <summary>
    ''' Builds an empty template row from a throwaway FreightTimes's table and hands it, with the
    ''' column list from FieldNames.ToArray, to the base InitDataRow to shape the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim newDataRow As System.Data.DataRow
        newDataRow = New FreightTimes(mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, newDataRow, FreightTimes.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Thin wrapper that fixes the base generic GetIdByCode to Integer ids.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Column names in the same order as the open-record SELECT and the columns built by
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FreightTimes.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' An id of 0 returns a Warning without touching the database; any other value opens by an id
    ''' filter. A DBNull or non-numeric value makes the CType throw rather than return a result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, _
                    "Unable to open record where Id has not been specified.")
        Else
            Dim args As New FreightTimes.FilterArguments
            With args
                .ClearFilterParameters()
                .ID = CType(value, Integer)
            End With
            Return OpenRecordByFilterArguments(args)
        End If
    End Function


    ''' <summary>
    ''' Pure pass-through to the base class's filter-based open.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by the three-field combination that ValidateRecordUsingDatabase treats as unique, so
    ''' at most one match is expected among the rows the filter lets through.
    ''' </summary>
    Public Function OpenRecordByTransportCompanyIdFacilityIdDeliveryRegionId(ByVal transportCompanyId As Integer, ByVal facilityId As Integer, ByVal deliveryRegionId As Integer) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FreightTimes.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TransportCompanyId("=") = transportCompanyId
            .FacilityId("=") = facilityId
            .DeliveryRegionId("=") = deliveryRegionId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Existence check on the same three-field combination, built with "=" filters after clearing
    ''' the defaults.
    ''' </summary>
    Public Function RecordExistsForTransportCompanyIdFacilityIdDeliveryRegionId(ByVal transportCompanyId As Integer, ByVal facilityId As Integer, ByVal deliveryRegionId As Integer) As Boolean
        Dim filterArgs As New FreightTimes.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TransportCompanyId("=") = transportCompanyId
            .FacilityId("=") = facilityId
            .DeliveryRegionId("=") = deliveryRegionId
        End With
        Return RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Parameterless save defers to the base implementation; ReActivateRecord uses this overload.
    ''' </summary>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Rad thick and thin clients hand the whole save to DalvaVanProvider, and no local validation,
    ''' audit or id refresh happens here. On the server path the order is field checks, then
    ''' database uniqueness and timestamp checks, then the write. Any error returns every collected
    ''' error and writes nothing. A record with no changes returns Success with no write, audit or
    ''' broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim aMethodResult As IMethodResult = New MethodResult
        Dim eEvent As IObjectEvents.zalbeRexAction
        ' The event kind is captured before the write, because mbIsNew is set to False once the
        ' save succeeds.
        If mbIsNew Then eEvent = IObjectEvents.zalbeRexAction.rNewRecord Else eEvent = IObjectEvents.zalbeRexAction.rUpdateRecord
        Dim lenClientTypeResult As IMethodResult
        Dim errors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadThick, ISystemArguments.ClientTypeIndex.RadThin
                lenClientTypeResult = New MethodResult
                ' The provider fills the result's ErrorMessage; any False return is reported as
                ' ServerError whatever the cause.
                If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), lenClientTypeResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(eEvent, ID)
                    lenClientTypeResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    lenClientTypeResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return lenClientTypeResult
            Case Else
                ' Reset here and set True only when the write touches no row, so callers can tell
                ' a conflict that needs a reload apart from other failures.
                ReOpenRequired = False
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                ' Both validation passes add to the same list, so field errors and database errors
                ' come back together in one result.
                If errors.Count > 0 Then Return New MethodResult(errors)

                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try
                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim nRecordsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    ' The update's WHERE also matches on ConcurTimeStamp, so a change by another
                    ' writer after validation leaves zero rows affected; that is returned as
                    ' Conflict with ReOpenRequired set.
                    If nRecordsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Conflict)
                    End If
                    ' Only inserts read ReturnId, the identity picked up by SCOPE_IDENTITY in the
                    ' insert batch; updates keep the id they already have.
                    If mbIsNew Then mDataRow("FreightTimesId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    ' The literal is not empty, so this always runs, storing the server's new
                    ' timestamp so the next update's WHERE matches it.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    ' Audit runs before AcceptChanges, while the row still holds its pending
                    ' changes.
                    SaveRecordAudit(eEvent)
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(eEvent, ID)
                    ' OldId follows the saved id, because the next update uses it as @WhereId and
                    ' IsTimeStampCurrent looks the record up by it.
                    OldId = ID
                    mbIsNew = False
                    aMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception during the write, audit or broadcast ends up as an error
                    ' result here. mbIsNew and OldId are then left unchanged, so a retry takes the
                    ' same insert or update path.
                    aMethodResult = New MethodResult("Error Saving Freight Times", ex)
                End Try
                Return aMethodResult
        End Select
    End Function


    ''' <summary>
    ''' Rad clients delegate the whole operation. On the server, checked values with no record get a
    ''' fresh AddNew record saved without broadcast, and unchecked values with a record are
    ''' force-deleted. The first non-success result stops the loop and is returned, so earlier items
    ''' stay saved or deleted.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadThick, ISystemArguments.ClientTypeIndex.RadThin
                Dim listResult As New MethodResult
                With mSysArgs.DalvaVanProvider
                    If .SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, listResult.ErrorMessage) Then
                        listResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        listResult.Result = IMethodResult.MethodResultStatus.ServerError
                    End If
                End With
                Return listResult
            Case Else
                Dim lParentId As Integer = CInt(parentId)

                Dim filterArgs As New FreightTimes.FilterArguments
                With filterArgs
                    Dim lCheckedValue As Integer
                    Dim itemResult As IMethodResult

                    For parseIndex As Integer = 0 To checkedValues.Length - 1
                        lCheckedValue = CType(checkedValues(parseIndex), Integer)

                        .ClearFilterParameters()
                        ' The filter is cleared for each value, so only the id condition is used
                        ' when testing whether that value already has a record.
                        .Id = lCheckedValue

                        If RecordExists(filterArgs) = False Then
                            ' AddNew replaces this instance's row, so after the loop the object
                            ' holds the last record created, not what it held before the call.
                            AddNew()

                            itemResult = SaveRecord(False)
                            If itemResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return itemResult
                            End If
                        End If
                    Next

                    For parseIndex As Integer = 0 To unCheckedValues.Length - 1
                        lCheckedValue = CType(unCheckedValues(parseIndex), Integer)

                        .ClearFilterParameters()
                        .Id = lCheckedValue

                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is switched on and left on, so later deletes through
                            ' this instance also include rows that already carry a DeletedDate.
                            EnforceDelete = True
                            itemResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If itemResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return itemResult
                            End If
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>
    ''' Pure pass-through; SaveRecord skips the write, audit and broadcast when this is False.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL choice follows mbIsNew while parameter directions follow bIsInsert; SaveRecord
    ''' passes mbIsNew for both, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        If mbIsNew Then
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
        Else
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)
    End Function

    ''' <summary>
    ''' Writes only the four business columns and DeletedDate; the id, CreatedDateTime and
    ''' ConcurTimeStamp come from the database. The trailing SELECT in the same batch returns the
    ''' new identity and its timestamp through the output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim insertSql As New StringBuilder
        With insertSql
            .Append("INSERT INTO [dbo].[FreightTimes](")
            .Append(DISPLAY_FIELDNAME)
            .Append(", FacilityId")
            .Append(", DeliveryRegionId")
            .Append(", Days")
            .Append(", DeletedDate")
            .Append(") VALUES(")
            .Append(" @TransportCompanyId")
            .Append(", @FacilityId")
            .Append(", @DeliveryRegionId")
            .Append(", @Days")
            .Append(", @DeletedDate")
            .Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightTimes] WHERE FreightTimesId= SCOPE_IDENTITY()")
        End With
        Return myDb.GetSqlStringCommand(insertSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim updateSql As New StringBuilder
        With updateSql
            .Append("UPDATE [dbo].[FreightTimes] SET ")
            .Append(SaveRecordUpdateSQLGet())
            .Append(" WHERE FreightTimesId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
            .Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightTimes] WHERE FreightTimesId=@WhereId")
        End With
        Dim updateDbCommand As DbCommand = myDb.GetSqlStringCommand(updateSql.ToString)
        ' WhereId is bound to OldId, the id the record was loaded or last saved under, not to the
        ' current ID value.
        myDb.AddInParameter(updateDbCommand, "WhereId", DbType.Int32, OldId)
        Return updateDbCommand
    End Function

    ''' <summary>
    ''' Parameter names equal the column names used by the insert and update SQL, so renaming either
    ''' side breaks the statement binding.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.TransportCompanyId)
        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, Me.FacilityId)
        myDb.AddInParameter(myDbCommand, "DeliveryRegionId", DbType.Int32, Me.DeliveryRegionId)
        myDb.AddInParameter(myDbCommand, "Days", DbType.Int32, Me.Days)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' The cast requires the command to be a SqlClient.SqlCommand. The timestamp is output only
        ' on insert, since there is no old value to compare, and InputOutput on update, where it
        ' feeds the WHERE and receives the new value.
        With CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then .Direction = ParameterDirection.Output _
            Else _
            .Direction = ParameterDirection.InputOutput : .Value = Me.ConcurTimeStamp
        End With
        ' Filled on both paths: the insert sets it from SCOPE_IDENTITY and the update echoes
        ' @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#Region " ValidateRecord Functionality "

    ''' <summary>
    ''' Only exact 0 counts as missing. A new row's foreign ids default to -1 and so pass, while
    ''' Days defaults to 0 and fails: an untouched new record yields only "Days must be specified.".
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If TransportCompanyId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Transport Company must be specified."))
        If FacilityId = 0 Then errors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
        If DeliveryRegionId = 0 Then errors.Add(New ValidateRecordResult("DeliveryRegionId", "Delivery Region must be specified."))
        If Days = 0 Then errors.Add(New ValidateRecordResult("Days", "Days must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Adds to the caller's list rather than returning one. Uniqueness is skipped only when
    ''' SkipDbUniquesness is set and the record is new; the timestamp check at the end runs in every
    ''' case.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim lIsValidated As Boolean

        If Not (SkipDbUniquesness And IsNew) Then
            Dim filterArgs As New FreightTimes.FilterArguments
            With filterArgs
                .TransportCompanyId("=") = TransportCompanyId
                .FacilityId("=") = FacilityId
                .DeliveryRegionId("=") = DeliveryRegionId
                ' Excluding the record's own id lets an update keep its key. A new record has ID
                ' 0, so any matching row counts: saving id 12 as (3, 4, 5) while row 9 holds (3,
                ' 4, 5) gives a tally of 1 and the duplicate error.
                .Id("<>") = CInt(ID)
                ' The filter is not cleared, so the constructor's default DeletedDate parameter
                ' stays in the count query alongside the three key fields and the id exclusion.
                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(FreightTimesId) AS Tally FROM [dbo].[FreightTimes] ")
                    lIsValidated = (Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0) <= 0)
                End Using
            End With

            If lIsValidated = False Then errors.Add(New ValidateRecordResult("FreightTimesId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' The literal guard is never empty, so the check always goes to the base overload with the
    ''' record's OldId and its currently held timestamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim args As New FreightTimes.FilterArguments
        With args
            .ClearFilterParameters()
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function

#End Region

#Region " DeleteRecord Functionality "

    ''' <summary>
    ''' value.Equals(0) compares a boxed Integer, so only an Integer 0 is rejected here; a Long 0 or
    ''' the string "0" is not equal and goes on to the open.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & ClassNameAsWords & " & record where FreightTimesId has not been specified.")

        Dim lenClientTypeResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadThick, ISystemArguments.ClientTypeIndex.RadThin
                lenClientTypeResult = New MethodResult
                ' Rad clients pass EnforceDelete and ignoreWarnings straight to the provider; a
                ' False return becomes ServerError with the provider's message.
                If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, EnforceDelete, lenClientTypeResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rDeleteRecord, value)
                    lenClientTypeResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    lenClientTypeResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return lenClientTypeResult
            Case Else
                Try
                    Dim delResult As IMethodResult

                    ' Opening first lets the soft-delete test below read the stored DeletedDate of
                    ' the record being deleted.
                    delResult = OpenRecord(value)


                    ' With EnforceDelete off, a record whose stored DeletedDate is earlier than
                    ' the server date is left alone and Success is returned. Both sides of And are
                    ' evaluated, so the server date is fetched whenever the open succeeded.
                    If delResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If delResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return delResult
                    End If
                    ' ignoreWarnings is always passed as True here, so only an error from
                    ' DeleteRecordOK stops the delete, whatever the caller passed.
                    delResult = DeleteRecordOK(value, True)
                    If delResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return delResult
                    End If
                    delResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If delResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return delResult
                    End If

                    Dim args As New FreightTimes.FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id() = CType(value, Integer)
                        Using cmd As DbCommand = CreateDeleteDbCommand(args)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                    End With
                    ' Set only after the delete command has run, just before the audit and
                    ' broadcast.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.rDeleteRecord, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    If TypeOf (ex) Is SqlClient.SqlException Then
                        ' An SqlException with this Number gets the message built by
                        ' CreateForeignKeyConstraintErrorMessage; every other failure gets the
                        ' generic message with ex.Message appended.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(Torvovia.Core.CoreApplication _
                             .CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Freight Times' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' The result starts as Warning and is only raised to Success at the end. On the server the
    ''' order is: an error message returns the result as is, ignoreWarnings returns a new Success, a
    ''' warning message returns the result, and otherwise Success. Rad failures are reported as
    ''' Warning, not ServerError.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim deleteResult As New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadThick, ISystemArguments.ClientTypeIndex.RadThin
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, deleteResult.ErrorMessage, deleteResult.WarningMessage, ignoreWarnings) Then
                    deleteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return deleteResult
            Case Else
                Dim className As String = ClassNameAsWords
                If Len(deleteResult.ErrorMessage) > 0 Then Return deleteResult
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                If Len(deleteResult.WarningMessage) > 0 Then Return deleteResult
                deleteResult.Result = IMethodResult.MethodResultStatus.Success
                Return deleteResult
        End Select
    End Function

    ''' <summary>
    ''' The base is given a new FreightTimes built from sysArgs alone, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(CType(New FreightTimes(mSysArgs), IDataObject), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes through a fresh FilterArguments that holds only its default DeletedDate parameter,
    ''' with no broadcast and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FreightTimes.FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled, so this always returns Success and DeleteRecord continues to
    ''' the row delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Freight Times", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete on, the filter is cleared first so the delete starts from
    ''' ClearFilterParameters rather than from the constructor's default DeletedDate parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FreightTimes.FilterArguments
        Dim args As New FreightTimes.FilterArguments
        If EnforceDelete Then args.ClearFilterParameters()
        Return args
    End Function

    ''' <summary>
    ''' Each of these three deletes matches one foreign key with "=" on top of the filter from
    ''' GetDeleteFilterArguments, and passes the broadcast and warning flags through unchanged.
    ''' </summary>
    Public Function DeleteRecordsByTransportCompanyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FreightTimes.FilterArguments = GetDeleteFilterArguments()
        filterArgs.TransportCompanyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FreightTimes.FilterArguments = GetDeleteFilterArguments()
        filterArgs.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByDeliveryRegionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FreightTimes.FilterArguments = GetDeleteFilterArguments()
        filterArgs.DeliveryRegionId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " ReActivateRecord Functionality "

    ''' <summary>
    ''' The literal guard is never empty, so reactivation always runs. The record is loaded into a
    ''' separate instance so this object's row is untouched, and a failed open or save throws
    ''' ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Return
        Dim delRecord As New FreightTimes(mSysArgs, mDbTransaction)
        Dim activateResult As IMethodResult = delRecord.OpenRecord(value)
        If activateResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(activateResult.ErrorMessage)
        End If
        ' Children are matched against a date one minute before the parent's: a parent deleted at
        ' 10:30 passes 10:29 to ReActivateChildRecords.
        Dim origDeletedDate As Date = delRecord.DeletedDate.AddMinutes(-1)
        delRecord.DeletedDate = Constants.EmptyDateValue
        activateResult = delRecord.SaveRecord()
        If activateResult.Result <> IMethodResult.MethodResultStatus.Success Then _
         Throw New ApplicationException(activateResult.ErrorMessage)

        ReActivateChildRecords(value, origDeletedDate)
    End Sub

    ''' <summary>
    ''' Left empty: this type reactivates no child records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#Region " List Method "

    ''' <summary>
    ''' Builds the list from a default FilterArguments, so the constructor's DeletedDate parameter
    ''' applies.
    ''' </summary>
    Public Function FreightTimess() As IQueryable(Of FreightTimes)
        Return FreightTimess(New FreightTimes.FilterArguments)
    End Function

    ''' <summary>
    ''' Each row becomes a full FreightTimes through OpenRecordByDataRow, in the same transaction.
    ''' The array is exposed with AsQueryable, so later LINQ operators run in memory, not as SQL.
    ''' </summary>
    Private Function FreightTimess(ByVal filterArgs As IFilterArguments) As IQueryable(Of FreightTimes)
        Dim datTable As DataTable
        Dim class1 As FreightTimes
        Dim nativeClass As New List(Of FreightTimes)
        Dim sql As String = "SELECT  FreightTimesId, TransportCompanyId, FacilityId, DeliveryRegionId, Days, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightTimes]"
        Dim orderBy As String = ""

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each fetchDataRow As DataRow In datTable.Rows

            ' Create a new class to load the data into
            class1 = New FreightTimes(mSysArgs, mDbTransaction)

            ' Fill the new class with the data - This also caters for concurrency. 
            ' The SELECT statement above and OpenRecordByDataRow must match.
            class1.OpenRecordByDataRow(fetchDataRow)

            ' Add the class to the class collection
            nativeClass.Add(class1)
        Next

        Return nativeClass.ToArray.AsQueryable()
    End Function


    ''' <summary>
    ''' Overload that lists with a default FilterArguments.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FreightTimes.FilterArguments)
    End Function


    ''' <summary>
    ''' Rad clients return whatever the provider gives. On the server only an empty
    ''' OptionalStringArgument is handled; any other value throws SystemException before a query is
    ''' built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim datTable As DataTable
        Dim listSql As String
        Dim listSqlOrderBy As String
        Dim listSqlPreWhere As String
        Dim listSqlWhere As String
        Dim optionalString As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadThick, ISystemArguments.ClientTypeIndex.RadThin
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
        End Select

        optionalString = filterArgs.OptionalStringArgument
        Select Case optionalString
            Case ""
                listSql = FreightTimes.LIST_SQL
                listSqlOrderBy = FreightTimes.LIST_SQL_ORDER_BY
                listSqlPreWhere = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        listSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, _
                        filterArgs, listSql, listSqlWhere, listSqlOrderBy, listSqlPreWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FreightTimes.FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike the other fetches there is no Rad branch, so this always builds SQL. The LEFT OUTER
    ''' JOIN keeps rows whose company is missing, with a null [Transport Company], sorted by the
    ''' company description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim orderBy As String
        Dim selectSql As String
        Dim whereSql As String
        Dim preWhereSql As String

        Dim optionalString As String = filterArgs.OptionalStringArgument
        Select Case optionalString
            Case ""
                preWhereSql = ""
                orderBy = ""
                selectSql = "SELECT  [dbo].[FreightTimes].FreightTimesId As [ID], [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company] FROM [dbo].[FreightTimes] " & _
           " LEFT OUTER JOIN [dbo].[TransportCompany] ON [dbo].[FreightTimes].TransportCompanyId = [dbo].[TransportCompany].TransportCompanyId"
                orderBy = " ORDER BY dbo.TransportCompany.TransportCompanyDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBy, preWhereSql)

    End Function
    ''' <summary>
    ''' When True, new records skip the duplicate check in ValidateRecordUsingDatabase; updates are
    ''' still checked, and the timestamp check runs either way.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' In-memory counterpart of the database uniqueness check: the row must differ from every other
    ''' row in datTable on the three key fields, after their names pass through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim uniqueFields() As String

        ReDim uniqueFields(2)
        uniqueFields(0) = DISPLAY_FIELDNAME
        uniqueFields(1) = "FacilityId"
        uniqueFields(2) = "DeliveryRegionId"

        uniqueFields = GetMappedFieldNames(uniqueFields)

        ' Uniqueness test
        FetchListTestUnique = Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)

    End Function

    ''' <summary>
    ''' Delegates with an empty ORDER BY, so row order is left to the database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = ""
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' A null filter is replaced by a default FilterArguments. The INNER JOINs drop any row whose
    ''' company, facility or region is missing, unlike the combo list's LEFT JOIN, and orderBySql is
    ''' passed through as given.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim preWhereSql As String
        Dim selectSql As String
        Dim whereSql As String
        If filterArgs Is Nothing Then filterArgs = New FreightTimes.FilterArguments

        Dim optionalString As String = filterArgs.OptionalStringArgument
        Select Case optionalString
            Case ""
                selectSql = "SELECT [dbo].[FreightTimes].FreightTimesId AS [ID], [dbo].[TransportCompany].TransportCompanyId, [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[Region].RegionId, [dbo].[Region].RegionDescription AS [Delivery Region], [dbo].[FreightTimes].Days AS [Days], [dbo].[FreightTimes].DeletedDate AS [Deleted Date], [dbo].[FreightTimes].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[FreightTimes] " & _
           " INNER JOIN dbo.[TransportCompany] ON [dbo].[FreightTimes].[TransportCompanyId] = dbo.[TransportCompany].[TransportCompanyId] INNER JOIN dbo.[Facility] ON [dbo].[FreightTimes].[FacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[Region] ON [dbo].[FreightTimes].[DeliveryRegionId] = dbo.[Region].[RegionId]"
                preWhereSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, preWhereSql)
    End Function

    ''' <summary>
    ''' Rad clients delegate; on the server no fetch name is supported, so every call throws
    ''' SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadThick, ISystemArguments.ClientTypeIndex.RadThin
                Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Rad clients delegate; on the server every method name fails, returning False with errmsg
    ''' set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadThick, ISystemArguments.ClientTypeIndex.RadThin
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function
    ''' <summary>
    ''' DataSet overload with the same behaviour: delegated on Rad clients, always False with a
    ''' message otherwise.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadThick, ISystemArguments.ClientTypeIndex.RadThin
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, so no FilterArguments instance and none of its default
    ''' DeletedDate parameter is involved in the query.
    ''' </summary>
    Public Function ListAsFreightTimess() As List(Of FreightTimes)
        Return ListAsFreightTimess(Nothing)
    End Function
    ''' <summary>
    ''' Same row-to-object loading as FreightTimess, but returns the List itself rather than a
    ''' queryable array.
    ''' </summary>
    Private Function ListAsFreightTimess(ByVal filterArgs As IFilterArguments) As List(Of FreightTimes)
        Dim datTable As DataTable
        Dim class1 As FreightTimes
        Dim nativeClass As New List(Of FreightTimes)
        Dim sql As String = "SELECT  FreightTimesId, TransportCompanyId, FacilityId, DeliveryRegionId, Days, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightTimes]"
        Dim orderBy As String = ""

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each fetchDataRow As DataRow In datTable.Rows
            class1 = New FreightTimes(mSysArgs, mDbTransaction)

            class1.OpenRecordByDataRow(fetchDataRow)

            nativeClass.Add(class1)
        Next

        Return nativeClass
    End Function
    ''' <summary>
    ''' All of the By methods below combine an "=" match on one key with DeletedDate "&gt;=" the
    ''' given date, so only rows deleted on or after that date are returned, then hand the filter to
    ''' the matching list, combo or count method.
    ''' </summary>
    Public Function FreightTimessByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of FreightTimes)
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.TransportCompanyId("=") = value
        Return FreightTimess(args)
    End Function

    Public Function ListAsDataTableByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.TransportCompanyId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsFreightTimessByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of FreightTimes)
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.TransportCompanyId("=") = value
        Return ListAsFreightTimess(args)
    End Function

    Public Function FetchListForComboControlByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.TransportCompanyId("=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function FreightTimessByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of FreightTimes)
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.FacilityId("=") = value
        Return FreightTimess(args)
    End Function

    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.FacilityId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsFreightTimessByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of FreightTimes)
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.FacilityId("=") = value
        Return ListAsFreightTimess(args)
    End Function

    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.FacilityId("=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function FreightTimessByDeliveryRegionId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of FreightTimes)
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DeliveryRegionId("=") = value
        Return FreightTimess(args)
    End Function

    Public Function ListAsDataTableByDeliveryRegionId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DeliveryRegionId("=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsFreightTimessByDeliveryRegionId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of FreightTimes)
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DeliveryRegionId("=") = value
        Return ListAsFreightTimess(args)
    End Function

    Public Function FetchListForComboControlByDeliveryRegionId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DeliveryRegionId("=") = value
        Return FetchListForComboControl(args)
    End Function


    ''' <summary>
    ''' Filters on DeletedDate alone, with rows whose DeletedDate is on or after the given value.
    ''' </summary>
    Public Function FreightTimessByDeletedDate(ByVal value As Date) As IQueryable(Of FreightTimes)
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = value
        Return FreightTimess(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsFreightTimessByDeletedDate(ByVal value As Date) As List(Of FreightTimes)
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsFreightTimess(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function


    ''' <summary>
    ''' Count variants use the same DeletedDate "&gt;=" plus key filters and defer to the base
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.TransportCompanyId("=") = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.FacilityId("=") = value
        Return RecordCount(args)
    End Function

    Public Function RecordCountByDeliveryRegionId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.DeliveryRegionId("=") = value
        Return RecordCount(args)
    End Function


    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FreightTimes.FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

#Region "Filter Arguments"

    ''' <summary>
    ''' Each property names a FreightTimes column; its setter stores a filter using the operator
    ''' argument, which defaults to "=", and its getter returns the stored value or 0 or Nothing
    ''' when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        <System.Runtime.CompilerServices.IndexerName("Id")>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(FreightTimes.TABLE_NAME, "FreightTimesId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FreightTimes.TABLE_NAME, "FreightTimesId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(FreightTimes.TABLE_NAME, FreightTimes.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FreightTimes.TABLE_NAME, FreightTimes.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(FreightTimes.TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FreightTimes.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property DeliveryRegionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(FreightTimes.TABLE_NAME, "DeliveryRegionId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FreightTimes.TABLE_NAME, "DeliveryRegionId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property Days(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(FreightTimes.TABLE_NAME, "Days", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FreightTimes.TABLE_NAME, "Days", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(FreightTimes.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(FreightTimes.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range filter on DeletedDate through the base SetDateRange, as an alternative to a
        ''' single-operator filter.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(FreightTimes.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(FreightTimes.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(FreightTimes.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(FreightTimes.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter used by IsTimeStampCurrent to match the loaded timestamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(FreightTimes.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(FreightTimes.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new instance starts with a default DeletedDate parameter, which is why callers
        ''' that need other rows call ClearFilterParameters first.
        ''' </summary>
        Public Sub New()
            ' Called when created.
            MyBase.AddDefaultDeletedDateParameter(FreightTimes.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

#End Region

#Region " FieldNames object getter "

    ''' <summary>
    ''' Column name constants; ToArray lists them in the same order as OpenRecordSelect and the
    ''' columns from mDataTableInit, and InitDataRow and GetFieldNames rely on that list.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "FreightTimesId"

        Public Const FreightTimesId As String = "FreightTimesId"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const FacilityId As String = "FacilityId"
        Public Const DeliveryRegionId As String = "DeliveryRegionId"
        Public Const Days As String = "Days"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same text as GetOpenRecordSelect and the two list SELECTs; the existing list comment
        ''' says the SELECT must match OpenRecordByDataRow, so all copies have to change together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  FreightTimesId, TransportCompanyId, FacilityId, DeliveryRegionId, Days, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightTimes]"

        Public Shared Function ToArray() As String()
            Return New String() {"FreightTimesId", "TransportCompanyId", FacilityId, DeliveryRegionId, Days, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region


#Region " New code "

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then names the class for messages and enables soft deletion
    ''' through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  FreightTimesId, TransportCompanyId, FacilityId, DeliveryRegionId, Days, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightTimes]"
    End Function

    ''' <summary>
    ''' The getter converts the row to a dictionary. The setter creates a row through NewData when
    ''' none exists, copies the values in, then derives OldId, mbIsNew and RecordIsDeleted, so a
    ''' dictionary with FreightTimesId 0 becomes a new record that saves as an insert.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("FreightTimesId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defaults set the state of a new record: id 0 marks it unsaved, -1 foreign ids make the lazy
    ''' getters call AddNew instead of OpenRecord, and Days 0 fails validation. CreatedDateTime has
    ''' no default, so it stays DBNull until AddNew or a load fills it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn

            col = New DataColumn("FreightTimesId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FreightTimes.DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("FacilityId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("DeliveryRegionId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("Days", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

End Class
