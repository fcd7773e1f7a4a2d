' Wraps one row of [dbo].[Port] held in mDataRow. Each property reads or writes a column of that
' row, and AddNew, OpenRecord or RecordData must have filled the row first. For the NonSql and
' WcfClient client types, saving, deleting, listing and generic operations are handed to
' mSysArgs.DalvaVanProvider. Otherwise the class builds SQL itself through the core data helpers.
' A save validates in memory and against the database, then runs an insert or an update guarded by
' a timestamp. mbIsNew and OldId carry over from one save to the next, and deletes are refused
' while child tables still reference the port.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
<DataContract>
Partial Public Class Port
    Inherits BaseBusinessClass

#Region "Class Declarations - Db Table, Fields, SQL"
    ''' <summary>
    ''' Description is the display column, so DisplayMember and the PortDescription property both
    ''' read the row through this constant.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = FieldNames.PortDescription
    Public Const ClassNameToText As String = "Port"
    Public SkipDbUniquesness As Boolean
#End Region

#Region "Base Overrides for Unique Key Columns"
    ''' <summary>
    ''' Lets shared base code obtain Port's own FilterArguments, so its filters carry this table's
    ''' name and the constructor's deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function
    ''' <summary>
    ''' Translates a property used in a filter expression into its column. The "ID" case matches the
    ''' property's upper-case name. Any property not listed here, including one added to the class
    ''' later, throws NotSupportedException until a case is added.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name

            Case "ID" : Return FieldNames.PortId
            Case "PortCode" : Return FieldNames.PortCode
            Case "PortDescription" : Return FieldNames.PortDescription
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case "DefaultFacilityId" : Return FieldNames.DefaultFacilityId
            Case "RegionId" : Return FieldNames.RegionId
            Case "ArrivalWeeks" : Return FieldNames.ArrivalWeeks
            Case "ExternalPortCode" : Return FieldNames.ExternalPortCode
            Case "MarketId" : Return FieldNames.MarketId

            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select

    End Function
#End Region

#Region "Overrided Properties"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get

    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Returns only the port code, and ToString uses the same text, so lists and combo items show
    ''' the code rather than the description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PortCode)
            Return sb.ToString()

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.PortCode
        End Get
    End Property

    ''' <summary>
    ''' PortId serves as both the primary key and the ValueMember, so bound controls hand back the
    ''' key.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PortId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PortId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return Port.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return Port.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
#End Region

#Region "Properties - Db Table Fields"
    ''' <summary>
    ''' A DBNull PortId reads as 0, and assigning Nothing or DBNull stores DBNull, which then also
    ''' reads as 0. That 0 is what OpenRecord and DeleteRecord treat as "not specified".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PortId")) Then
                Return 0
            Else
                Return mDataRow("PortId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PortId") = DBNull.Value
            Else
                mDataRow("PortId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims, so " ABC " is stored as "ABC". The column defaults to "" in
    ''' mDataTableInit, so a fresh row reads as empty rather than DBNull.
    ''' </summary>
    <System.ComponentModel.DisplayName("Code")>
    <RadPropertyKey(Port.TABLE_NAME, FieldNames.PortCode)>
    <StringLength(50)> _
    <Required(ErrorMessage:="Code is required")> _
    Public Property PortCode() As String
        Get
            Return CType(mDataRow("PortCode"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("PortCode") = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Description")>
    <RadPropertyKey(Port.TABLE_NAME, FieldNames.PortDescription)>
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> _
    Public Property PortDescription() As String
        Get
            ' Goes through DISPLAY_FIELDNAME, which is the PortDescription column.
            Return CType(mDataRow(Port.DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            mDataRow(Port.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing (DateTime.MinValue) is turned into Constants.EmptyDateValue.
    ''' RecordIsDeleted is then true for any other date, so ReActivateRecord setting EmptyDateValue
    ''' clears the deleted flag on that object.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(Port.TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
        End Get
        Set(ByVal Value As DateTime)
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' AddNew sets this column to DateTime.Now. It is not among the insert or update parameters, so
    ''' that local value is never written by a save. A DBNull value reads as Nothing.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey(Port.TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
        End Get
    End Property

    ''' <summary>
    ''' Holds the stamp the update's WHERE clause compares against. SaveRecord replaces it after
    ''' each successful write, and a DBNull value reads as Nothing.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey(Port.TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' New rows start at -1 (see mDataTableInit), which the DefaultFacility property treats as "no
    ''' facility to load".
    ''' </summary>
    <System.ComponentModel.DisplayName("Default Facility")>
    <RadPropertyKey(Port.TABLE_NAME, FieldNames.DefaultFacilityId)>
    <Required(ErrorMessage:="Default Facility is required")> _
    <UIHint("DDLFacilitys")> _
    Public Property DefaultFacilityId() As Integer
        Get
            Return CType(mDataRow(FieldNames.DefaultFacilityId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.DefaultFacilityId) = Value
        End Set
    End Property
    Private _DefaultFacility As Facility
    ''' <summary>
    ''' The Facility object is created lazily on first access with this object's sysArgs and
    ''' transaction, starting blank. It reloads whenever its ID no longer equals DefaultFacilityId,
    ''' so changing the id refreshes it on the next read. For example, with DefaultFacilityId 7 and
    ''' a cached ID of 0, OpenRecord(7) runs. A value of -1 resets it to a blank record instead.
    ''' </summary>
    Public ReadOnly Property DefaultFacility() As Facility
        Get
            If _DefaultFacility Is Nothing Then
                _DefaultFacility = New DorleZa.BusinessObjects.Facility(mSysArgs, mDbTransaction)
                _DefaultFacility.AddNew()
            End If
            With _DefaultFacility
                If CType(.ID, Integer) <> DefaultFacilityId Then
                    If DefaultFacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(DefaultFacilityId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared so the next access rebuilds it. The With block
                            ' still holds the old reference, so .ClassNameAsWords in the message
                            ' below still resolves.
                            _DefaultFacility = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If

                    End If
                End If
            End With

            Return _DefaultFacility

        End Get

    End Property
    <System.ComponentModel.DisplayName("Region")>
    <RadPropertyKey(Port.TABLE_NAME, FieldNames.RegionId)>
    <Required(ErrorMessage:="Region is required")> _
    <UIHint("DDLRegions")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property RegionId() As Integer
        Get
            Return CType(mDataRow(FieldNames.RegionId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.RegionId) = Value
        End Set
    End Property
    Private _Region As Region
    ''' <summary>
    ''' Same lazy, id-matched loading as DefaultFacility, keyed on RegionId. A failed open clears
    ''' the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property Region() As Region
        Get
            If _Region Is Nothing Then
                _Region = New DorleZa.BusinessObjects.Region(mSysArgs, mDbTransaction)
                _Region.AddNew()
            End If
            With _Region
                If CType(.ID, Integer) <> RegionId Then
                    If RegionId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(RegionId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _Region = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If

                    End If
                End If
            End With

            Return _Region

        End Get

    End Property
    <System.ComponentModel.DisplayName("Arrival Weeks")>
    <RadPropertyKey(Port.TABLE_NAME, FieldNames.ArrivalWeeks)>
    Public Property ArrivalWeeks() As Integer
        Get
            Return CType(mDataRow(FieldNames.ArrivalWeeks), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.ArrivalWeeks) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("External Code")>
    <RadPropertyKey(Port.TABLE_NAME, FieldNames.ExternalPortCode)>
    <StringLength(50)> _
    Public Property ExternalPortCode() As String
        Get
            Return CType(mDataRow(FieldNames.ExternalPortCode), String)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.ExternalPortCode) = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Market")>
    <RadPropertyKey(Port.TABLE_NAME, FieldNames.MarketId)>
    <UIHint("DDLMarkets")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property MarketId() As Integer
        Get
            Return CType(mDataRow(FieldNames.MarketId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.MarketId) = Value
        End Set
    End Property
    Private _Market As Market
    ''' <summary>
    ''' Same lazy, id-matched loading as DefaultFacility, keyed on MarketId. -1 gives a blank Market
    ''' and a failed open throws.
    ''' </summary>
    Public ReadOnly Property Market() As Market
        Get
            If _Market Is Nothing Then
                _Market = New DorleZa.BusinessObjects.Market(mSysArgs, mDbTransaction)
                _Market.AddNew()
            End If
            With _Market
                If CType(.ID, Integer) <> MarketId Then
                    If MarketId = -1 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(MarketId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _Market = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If

                    End If
                End If
            End With

            Return _Market

        End Get

    End Property
#End Region

#Region "Child Fields"
    ''' <summary>
    ''' Each child list runs a fresh query on every access because nothing is cached. It passes this
    ''' port's id and its CreatedDateTime as the date argument.
    ''' </summary>
    ReadOnly Property FacilityDaysToArrives As List(Of FacilityDaysToArrive)
        Get
            Dim child As New BusinessObjects.FacilityDaysToArrive(mSysArgs, mDbTransaction)
            Return child.ListAsFacilityDaysToArrivesByPortId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property
    ReadOnly Property MarketVarietyDocss As List(Of MarketVarietyDocs)
        Get
            Dim child As New BusinessObjects.MarketVarietyDocs(mSysArgs, mDbTransaction)
            Return child.ListAsMarketVarietyDocssByPortId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Orders are matched on their load port, while Shipments below are matched on their
    ''' destination port.
    ''' </summary>
    ReadOnly Property Orders As List(Of Order)
        Get
            Dim child As New BusinessObjects.Order(mSysArgs, mDbTransaction)
            Return child.ListAsOrdersByLoadPortId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property
    ReadOnly Property Shipments As List(Of Shipment)
        Get
            Dim child As New BusinessObjects.Shipment(mSysArgs, mDbTransaction)
            Return child.ListAsShipmentsByDestinationPortId(CType(ID, Integer), CreatedDateTime)
        End Get
    End Property
#End Region

#Region "Methods - AddNew & Clone, RecordExists, Fetch/Set Data Row"
    ''' <summary>
    ''' Replaces the whole row with one carrying the column defaults from mDataTableInit: PortId 0,
    ''' empty strings and -1 foreign ids. CreatedDateTime is stamped now and DeletedDate is set to
    ''' EmptyDateValue, so the record counts as live and new. Cached related objects are kept but
    ''' reload on their next read when the ids differ.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True

        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub
    ''' <summary>
    ''' Keeps every column value but zeroes the key and marks the object new, so the next SaveRecord
    ''' inserts a copy. The insert treats the timestamp as output only, so the copied stamp is not
    ''' sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PortId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull yields False without a query. Any other value must convert to Integer and becomes an
    ''' Id filter checked by the filter overload above.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            RecordExists = False
        Else
            Dim args As New FilterArguments()
            With args
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
            End With
            RecordExists = Me.RecordExists(args)
        End If
    End Function

    ''' <summary>
    ''' Borrows the DataTable of a freshly built Port so the template row has this table's schema
    ''' and defaults. It then lets the base overload copy the listed columns.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dataTableTemplate = New BusinessObjects.Port(mSysArgs, mDbTransaction).mDataTable
        Dim newDataRow As DataRow = dataTableTemplate.NewRow()

        InitDataRow(dataRow, newDataRow, BusinessObjects.Port.FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region "Methods - GetFieldNames"
    Public Overrides Function GetFieldNames() As String()
        Return Port.FieldNames.ToArray
    End Function
#End Region

#Region "Methods - Open & Save Record"
    ''' <summary>
    ''' An id of 0 returns Failed without touching the database. Because CType(Nothing, Integer) is
    ''' 0, Nothing also ends here, while a string such as "12" converts and opens id 12.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id() = CType(value, Integer)
        End With

        Return Me.OpenRecordByFilterArguments(args)

    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches on code only. Duplicate codes are kept out by the check in
    ''' ValidateRecordUsingDatabase, so normally at most one row qualifies.
    ''' </summary>
    Public Function OpenRecordByPortCode(ByVal portCode As String) As IMethodResult

        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .PortCode = portCode
        End With

        Return OpenRecordByFilterArguments(args)

    End Function

    Public Function RecordExistsForPortCode(ByVal portCode As String) As Boolean
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .PortCode() = portCode
        End With

        Return RecordExists(args)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function
    ''' <summary>
    ''' The event kind is fixed from mbIsNew before anything is saved, so a first save broadcasts
    ''' Add and later saves broadcast Update. On both paths, events are broadcast only after a
    ''' successful write and only when broadCastEvents is True.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim objEvent As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            objEvent = IObjectEvents.zalbeRexAction.Add
        Else
            objEvent = IObjectEvents.zalbeRexAction.Update
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NonSql, ISystemArguments.ClientTypeIndex.WcfClient
                Dim rmObj As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rmObj.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(objEvent, ID)
                    End If
                    rmObj.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rmObj.Result = IMethodResult.MethodResultStatus.UnSuccessful
                End If
                Return rmObj
            Case Else

                Dim validationResults As List(Of IValidateRecordResult)
                ' Cleared at the start so that only a zero-row write from this save leaves it set.
                ReOpenRequired = False

                ' In-memory checks run first and database checks add to the same list, so one
                ' failed save reports every problem together. Any entry stops the save before a
                ' command is built.
                validationResults = ValidateRecord()
                Me.ValidateRecordUsingDatabase(validationResults)

                If validationResults.Count > 0 Then
                    Return New MethodResult(validationResults)
                ElseIf Me.HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful) 'nothing to save
                End If

                Try
                    'create command for the database
                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the update's WHERE on PortId and ConcurTimeStamp
                    ' matched nothing. This happens when another user saved first, and the caller
                    ' gets Disabled with ReOpenRequired set.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Disabled)
                    End If
                    'get the new Id
                    If mbIsNew Then
                        ' The insert batch puts SCOPE_IDENTITY into ReturnId, and copying it here
                        ' gives the new record its real key.
                        mDataRow(FieldNames.PortId) = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
                    End If

                    ' The constant is non-empty, so the stamp produced by the write is always
                    ' copied back. The next update then compares against the stamp now stored in
                    ' the row.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If

                    SaveRecordAudit(objEvent)
                    ' Accepting changes only after the audit lets the audit see the row's pending
                    ' changes. It also marks the row unchanged, so a repeat save with no edits
                    ' returns early.
                    mDataRow.AcceptChanges()
                    ' broadcast changes
                    If broadCastEvents Then
                        Broadcast(objEvent, ID)
                    End If

                    ' OldId becomes the key for the next update's WhereId and timestamp check, and
                    ' clearing mbIsNew makes that save an update.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    result = New MethodResult("Error Saving Port", ex)
                End Try

                Return result
        End Select

    End Function

    ''' <summary>
    ''' On the remote client types the provider does the work. Locally, each checked value runs a
    ''' RecordExists check and, when it reports False, a blank record from AddNew is saved without
    ''' broadcast. The first failed save ends the method with that result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NonSql, ISystemArguments.ClientTypeIndex.WcfClient
                Dim rmObj As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rmObj.ErrorMessage) Then
                    rmObj.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    rmObj.Result = IMethodResult.MethodResultStatus.UnSuccessful
                End If
                Return rmObj
            Case Else
                Dim parentIdInteger As Integer = CType(parentId, Integer)
                Dim childValue As Integer
                Dim recArgs = New FilterArguments()

                With recArgs
                    For idx As Integer = 0 To checkedValues.Length - 1
                        childValue = CType(checkedValues(idx), Integer)
                        .ClearFilterParameters()

                        If RecordExists(recArgs) = False Then
                            AddNew()

                            Dim result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next

                    ' Each unchecked value becomes an Id filter. Rows that exist are deleted with
                    ' enforcement on, no broadcast and warnings ignored, and the first failure is
                    ' returned. EnforceDelete is left True afterwards, which changes later
                    ' DeleteRecord and GetDeleteFilterArguments behaviour on this object.
                    For idx As Integer = 0 To unCheckedValues.Length - 1
                        childValue = CType(unCheckedValues(idx), Integer)
                        .ClearFilterParameters()
                        .Id = childValue


                        If RecordExists(recArgs) Then
                            EnforceDelete = True
                            Dim result = DeleteRecordsByFilterArguments(recArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL choice follows mbIsNew while the parameter builder follows bIsInsert. SaveRecord
    ''' passes mbIsNew for both, so the Output or InputOutput stamp direction matches the statement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand

        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)

        Return cmd
    End Function
    ''' <summary>
    ''' PortId, CreatedDateTime and ConcurTimeStamp are left to the database. The trailing SELECT in
    ''' the same batch reads the new identity and its stamp into the ReturnId and ConcurTimeStamp
    ''' output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[Port](")
        sql.Append(FieldNames.PortCode)
        sql.Append(", " & FieldNames.PortDescription)
        sql.Append(", " & FieldNames.DeletedDate)
        sql.Append(", " & FieldNames.DefaultFacilityId)
        sql.Append(", " & FieldNames.RegionId)
        sql.Append(", " & FieldNames.ArrivalWeeks)
        sql.Append(", " & FieldNames.ExternalPortCode)
        sql.Append(", " & FieldNames.MarketId)

        sql.Append(") VALUES(")
        sql.Append(" @" & FieldNames.PortCode)
        sql.Append(", @" & FieldNames.PortDescription)
        sql.Append(", @" & FieldNames.DeletedDate)
        sql.Append(", @" & FieldNames.DefaultFacilityId)
        sql.Append(", @" & FieldNames.RegionId)
        sql.Append(", @" & FieldNames.ArrivalWeeks)
        sql.Append(", @" & FieldNames.ExternalPortCode)
        sql.Append(", @" & FieldNames.MarketId)
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[Port] WHERE " & FieldNames.PortId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function
    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. WhereId is bound to OldId rather than ID, so
    ''' the row loaded is the one updated. The stamp condition yields zero rows when the stored
    ''' stamp has changed, and the final SELECT returns the new stamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[Port] SET ")
        sql.Append(SaveRecordUpdateSQLGet)
        sql.Append(" WHERE " & FieldNames.PortId & " = @" & "WhereId" & " AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@" & "WhereId, @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[Port] WHERE " & FieldNames.PortId & "=@" & "WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, _
                                                        ByVal myDbCommand As DbCommand, _
                                                        ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FieldNames.PortCode, DbType.String, PortCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PortDescription, DbType.String, PortDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.DefaultFacilityId, DbType.Int32, DefaultFacilityId)
        myDb.AddInParameter(myDbCommand, FieldNames.RegionId, DbType.Int32, RegionId)
        myDb.AddInParameter(myDbCommand, FieldNames.ArrivalWeeks, DbType.Int32, ArrivalWeeks)
        myDb.AddInParameter(myDbCommand, FieldNames.ExternalPortCode, DbType.String, ExternalPortCode)
        myDb.AddInParameter(myDbCommand, FieldNames.MarketId, DbType.Int32, MarketId)

        'Concurrency
        Dim tsParameter As SqlParameter
        tsParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the stamp only comes back. On update the loaded stamp goes in for the WHERE
        ' comparison and the new one comes out.
        If bIsInsert Then
            tsParameter.Direction = ParameterDirection.Output
        Else
            tsParameter.Direction = ParameterDirection.InputOutput
            tsParameter.Value = ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region

#Region "Methods - Validate, IsTimeStampCurrent"
    ''' <summary>
    ''' Checks only in-memory values: empty or null strings, and foreign ids equal to 0. An empty
    ''' list means these checks passed.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim validated As New List(Of IValidateRecordResult)

        'non - database validations first
        If String.IsNullOrEmpty(PortCode) Then
            validated.Add(New ValidateRecordResult(FieldNames.PortCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(PortDescription) Then
            validated.Add(New ValidateRecordResult(FieldNames.PortDescription, "Description must be specified."))
        End If
        If DefaultFacilityId = 0 Then
            validated.Add(New ValidateRecordResult(FieldNames.DefaultFacilityId, "Default Facility must be specified."))
        End If
        If RegionId = 0 Then
            validated.Add(New ValidateRecordResult(FieldNames.RegionId, "Region must be specified."))
        End If
        If MarketId = 0 Then
            validated.Add(New ValidateRecordResult(FieldNames.MarketId, "Market must be specified."))
        End If

        Return validated
    End Function

    ''' <summary>
    ''' Counts other rows with the same code. For a new record ID is 0, so any existing row with
    ''' that code is counted, and the message points users to deleted rows as a possible clash. The
    ''' concurrency result is added to the same list afterwards.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .PortCode() = PortCode
            .Id("<>") = CType(ID, Integer)
        End With
        If RecordCount(args) > 0 Then
            Dim msg As String
            msg = "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."
            errors.Add(New ValidateRecordResult(FieldNames.PortCode, msg))
        End If

        'concurrency
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The early return never fires because the constant is non-empty. The check uses OldId, the
    ''' key the record was loaded with, together with the stamp it holds now.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id() = CType(OldId, Integer)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(args)
    End Function
#End Region

#Region "Methods - DeleteRecord"
    ''' <summary>
    ''' value.Equals(0) is True only for a boxed Integer 0, so Nothing would throw here, and a Long
    ''' 0 or the string "0" would go on to OpenRecord.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.PortId & " has not been specified.")
        End If

        Dim mr As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NonSql, ISystemArguments.ClientTypeIndex.WcfClient
                mr = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.UnSuccessful
                End If
                Return mr
            Case Else
                Try
                    mr = Me.OpenRecord(value)

                    ' When the opened row's DeletedDate is before the server date and
                    ' EnforceDelete is off, success is returned without running any further delete
                    ' steps.
                    If mr.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mr
                    End If

                    'test for deletion ok (warnings)
                    mr = DeleteRecordOK(value, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mr
                    End If
                    mr = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return mr
                    End If
                    ' delete the record
                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id() = CType(value, Integer)
                    End With
                    ' Filters on the single id and disposes the command once the statement has
                    ' run. The audit and broadcast below happen only if no exception was thrown.
                    Using cmd As DbCommand = CreateDeleteDbCommand(args)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    ' SqlException number 547 is routed to the core foreign-key message builder,
                    ' while any other error is wrapped with the Port text below.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Port' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    ''' <summary>
    ''' The result starts as Failed, so any accumulated error text is returned with that status. The
    ''' local path counts, for each of four child tables, rows pointing at this port with
    ''' DateTime.Now as the date, and adds one line per table with a non-zero count. For example, 3
    ''' orders give "… is currently assigned to 3 … record(s), cannot delete".
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NonSql, ISystemArguments.ClientTypeIndex.WcfClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else

                Dim title As String
                Dim ctr As Integer

                title = ClassNameAsWords ' used for multiple messages

                Dim childFacilityDaysToArrive As New FacilityDaysToArrive(mSysArgs, mDbTransaction)
                ctr = childFacilityDaysToArrive.RecordCountByPortId(CType(value, Integer), DateTime.Now)
                If ctr > 0 Then
                    result.ErrorMessage &= title & " is currently assigned to " & ctr & " " & childFacilityDaysToArrive.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If
                Dim childMarketVarietyDocs As New MarketVarietyDocs(mSysArgs, mDbTransaction)
                ctr = childMarketVarietyDocs.RecordCountByPortId(CType(value, Integer), DateTime.Now)
                If ctr > 0 Then
                    result.ErrorMessage &= title & " is currently assigned to " & ctr & " " & childMarketVarietyDocs.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If
                Dim childOrder As New Order(mSysArgs, mDbTransaction)
                ctr = childOrder.RecordCountByLoadPortId(CType(value, Integer), DateTime.Now)
                If ctr > 0 Then
                    result.ErrorMessage &= title & " is currently assigned to " & ctr & " " & childOrder.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If
                Dim childShipment As New Shipment(mSysArgs, mDbTransaction)
                ctr = childShipment.RecordCountByDestinationPortId(CType(value, Integer), DateTime.Now)
                If ctr > 0 Then
                    result.ErrorMessage &= title & " is currently assigned to " & ctr & " " & childShipment.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                ' Errors always block. ignoreWarnings then short-circuits to success, and only
                ' otherwise does any warning text return the result. With neither present the
                ' status is switched to Successful.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Successful
                Return result
        End Select
    End Function

    ''' <summary>
    ''' A fresh Port without this object's transaction is handed to the base, so those deletes do
    ''' not join mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New BusinessObjects.Port(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new filter that carries only the constructor's default parameter, and deletes with no
    ''' broadcast and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments()

        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' Deletes no child rows. Children that still reference the port are refused earlier by
    ''' DeleteRecordOK, so this step always reports success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        Try
            result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Port", ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' With EnforceDelete on, the default parameters are cleared before the caller adds its column
    ''' filter. Otherwise the constructor's default parameter stays in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments

        If Me.EnforceDelete Then
            args.ClearFilterParameters()
        End If

        Return args
    End Function

    Public Function DeleteRecordsByDefaultFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DefaultFacilityId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByRegionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.RegionId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByMarketId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.MarketId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' The early exit never fires because the constant is non-empty. A separate Port instance is
    ''' opened and saved, so Me's own row and flags are unchanged. Any failed open or save throws
    ''' ApplicationException with the provider's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim objRec As New Port(mSysArgs, mDbTransaction)
        Dim rm As IMethodResult = objRec.OpenRecord(value)
        If rm.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New System.ApplicationException(rm.ErrorMessage)
        End If

        Dim originalDeletedDate As DateTime

        ' Backing off one minute widens the window used to find child rows. For example, a port
        ' deleted at 10:30 passes 10:29, so children stamped within that minute are still found.
        originalDeletedDate = objRec.DeletedDate.AddMinutes(-1)

        objRec.DeletedDate = Constants.EmptyDateValue
        rm = objRec.SaveRecord()

        If rm.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New System.ApplicationException(rm.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Each child list is fetched by this port's id and the widened date, and each child's own
    ''' ReActivateRecord runs. Orders are matched on their load port and Shipments on their
    ''' destination port.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        Dim childFacilityDaysToArrive As New FacilityDaysToArrive(mSysArgs, mDbTransaction)
        Dim listFacilityDaysToArrive As List(Of FacilityDaysToArrive) = childFacilityDaysToArrive.ListAsFacilityDaysToArrivesByPortId(CType(value, Integer), originalDeletedDate)
        For Each x As FacilityDaysToArrive In listFacilityDaysToArrive
            x.ReActivateRecord(x.ID)
        Next
        Dim childMarketVarietyDocs As New MarketVarietyDocs(mSysArgs, mDbTransaction)
        Dim listMarketVarietyDocs As List(Of MarketVarietyDocs) = childMarketVarietyDocs.ListAsMarketVarietyDocssByPortId(CType(value, Integer), originalDeletedDate)
        For Each x As MarketVarietyDocs In listMarketVarietyDocs
            x.ReActivateRecord(x.ID)
        Next
        Dim childOrder As New Order(mSysArgs, mDbTransaction)
        Dim listOrder As List(Of Order) = childOrder.ListAsOrdersByLoadPortId(CType(value, Integer), originalDeletedDate)
        For Each x As Order In listOrder
            x.ReActivateRecord(x.ID)
        Next
        Dim childShipment As New Shipment(mSysArgs, mDbTransaction)
        Dim listShipment As List(Of Shipment) = childShipment.ListAsShipmentsByDestinationPortId(CType(value, Integer), originalDeletedDate)
        For Each x As Shipment In listShipment
            x.ReActivateRecord(x.ID)
        Next
    End Sub
#End Region

#Region "Methods - Lists : Ports, ListAsDataTable, ListAsUtilizing"
    ''' <summary>
    ''' All matching rows are loaded before the IQueryable is returned. It wraps an in-memory array,
    ''' so any further LINQ filtering runs in memory, not in SQL.
    ''' </summary>
    Public Function Ports() As IQueryable(Of Port)
        Return Ports(New FilterArguments())
    End Function
    Private Function Ports(ByVal filterArgs As IFilterArguments) As IQueryable(Of Port)
        Dim list As New List(Of Port)
        Dim datTable As DataTable
        Dim dataObject As Port
        Dim sqlFields As String = Port.FieldNames.OpenRecordSelect
        Dim sqlOrderBy As String = String.Empty

        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFields, sqlOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        ' Each row becomes its own Port sharing this object's sysArgs and transaction, filled
        ' through OpenRecordByDataRow without another query.
        For Each datRow As DataRow In datTable.Rows
            dataObject = New Port(mSysArgs, mDbTransaction)
            dataObject.OpenRecordByDataRow(datRow)
            list.Add(dataObject)
        Next
        Return list.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Column aliases with spaces become the headings of the DataTable returned to lists, ordered
    ''' by description.
    ''' </summary>
    Const LIST_SQL As String = "SELECT PortId, PortCode As [Port Code], PortDescription As [Port Description] FROM [dbo].[Port]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY PortDescription"

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim datTable As DataTable  'Done like this as can't yield from a Using
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NonSql, ISystemArguments.ClientTypeIndex.WcfClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String

                ' Only an empty argument is supported. Visual Basic compares Nothing equal to "",
                ' so an unset argument also takes this branch. Anything else throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""  'Must be blank, not null
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
                Return datTable

        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function
    ''' <summary>
    ''' Combo rows expose ID, Code and Description, sorted by code and then description, and the
    ''' same single-argument rule as ListAsDataTable applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case filterArgs.OptionalStringArgument

            Case ""
                Dim sqlOrderBy As String = ""

                Dim sqlFields As String = "SELECT " & " [dbo].[Port].PortId As [ID], [dbo].[Port].PortCode AS [Code], [dbo].[Port].PortDescription AS [Description] FROM [dbo].[Port]"
                sqlOrderBy = " ORDER BY [dbo].[Port].PortCode ASC, [dbo].[Port].PortDescription ASC"
                Dim sqlGroupBy As String = ""

                Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Return FetchListForComboControl(filterArgs, sqlFields, sqlWhere, sqlOrderBy, sqlGroupBy)

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

    End Function
    ''' <summary>
    ''' Code is the only uniqueness column. It is passed through GetMappedFieldNames before the core
    ''' helper checks the row against the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim uniqueFieldNames() As String = {FieldNames.PortCode}

        uniqueFieldNames = Me.GetMappedFieldNames(uniqueFieldNames)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' A missing filter becomes a new one. Id &gt; 0 is then added to whichever object is used,
    ''' including the caller's, and the cast needs a Port FilterArguments. Inner joins drop ports
    ''' lacking a matching Facility or Region row, while the left join keeps ports without a Market.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If
        CType(filterArgs, FilterArguments).Id(">") = 0

        Dim sqlFields As String
        Dim sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlFields = "SELECT [dbo].[Port].PortId AS [ID], [dbo].[Port].PortCode AS [Code], [dbo].[Port].PortDescription AS [Description], [dbo].[Port].DeletedDate AS [Deleted Date], [dbo].[Port].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityCode AS [Default Facility], [dbo].[Region].RegionId, [dbo].[Region].RegionDescription AS [Region], [dbo].[Port].ArrivalWeeks AS [Arrival Weeks], [dbo].[Port].ExternalPortCode AS [External Code], [dbo].[Market].MarketId, [dbo].[Market].MarketDescription AS [Market] FROM [dbo].[Port]  INNER JOIN dbo.[Facility] ON [dbo].[Port].[DefaultFacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[Region] ON [dbo].[Port].[RegionId] = dbo.[Region].[RegionId] LEFT OUTER JOIN dbo.[Market] ON [dbo].[Port].[MarketId] = dbo.[Market].[MarketId]"
                sqlGroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, sqlFields, sqlWhere, orderBySql, sqlGroupBy)

    End Function

    ''' <summary>
    ''' On the local path no fetch name is recognised, so every call throws. Only the provider path
    ''' can return a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NonSql, ISystemArguments.ClientTypeIndex.WcfClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Locally every method name is rejected, errmsg explains why and False is returned. The
    ''' DataSet overload below behaves the same way.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NonSql, ISystemArguments.ClientTypeIndex.WcfClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.NonSql, ISystemArguments.ClientTypeIndex.WcfClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, leaving CreateCommand to decide how an absent filter is
    ''' handled. The result is a List rather than an IQueryable.
    ''' </summary>
    Public Function ListAsPorts() As List(Of Port)
        Return ListAsPorts(Nothing)
    End Function
    Private Function ListAsPorts(ByVal filterArgs As IFilterArguments) As List(Of Port)
        Dim list As New List(Of Port)
        Dim datTable As DataTable
        Dim dataObject As Port

        Dim sqlFields As String = Port.FieldNames.OpenRecordSelect
        Dim sqlOrderBy As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlFields, sqlOrderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each datRow As DataRow In datTable.Rows
            dataObject = New Port(mSysArgs, mDbTransaction)
            dataObject.OpenRecordByDataRow(datRow)
            list.Add(dataObject)
        Next
        Return list
    End Function
#Region "Property Lists"
    ''' <summary>
    ''' These helpers add DeletedDate &gt;= value on top of the constructor's default parameter
    ''' without clearing it. For example, PortsByRegionId(4, d) also adds RegionId = 4.
    ''' </summary>
    Public Function PortsByDeletedDate(ByVal value As DateTime) As IQueryable(Of Port)
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = value
        Return Ports(args)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function
    Public Function ListAsPortsByDeletedDate(ByVal value As DateTime) As List(Of Port)
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = value
        Return ListAsPorts(args)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(args)
    End Function
    Public Function PortsByDefaultFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of Port)
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.DefaultFacilityId() = value
        Return Ports(args)
    End Function
    Public Function ListAsDataTableByDefaultFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.DefaultFacilityId() = value
        Return ListAsDataTable(args)
    End Function
    Public Function ListAsPortsByDefaultFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Port)
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.DefaultFacilityId() = value
        Return ListAsPorts(args)
    End Function

    Public Function FetchListForComboControlByDefaultFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.DefaultFacilityId() = value
        Return Me.FetchListForComboControl(args)
    End Function
    Public Function PortsByRegionId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of Port)
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.RegionId() = value
        Return Ports(args)
    End Function
    Public Function ListAsDataTableByRegionId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.RegionId() = value
        Return ListAsDataTable(args)
    End Function
    Public Function ListAsPortsByRegionId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Port)
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.RegionId() = value
        Return ListAsPorts(args)
    End Function

    Public Function FetchListForComboControlByRegionId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.RegionId() = value
        Return Me.FetchListForComboControl(args)
    End Function
    Public Function PortsByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of Port)
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.MarketId() = value
        Return Ports(args)
    End Function
    Public Function ListAsDataTableByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.MarketId() = value
        Return ListAsDataTable(args)
    End Function
    Public Function ListAsPortsByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of Port)
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.MarketId() = value
        Return ListAsPorts(args)
    End Function

    Public Function FetchListForComboControlByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.MarketId() = value
        Return Me.FetchListForComboControl(args)
    End Function
#End Region

    ''' <summary>
    ''' Count variants build the same filters as the list helpers above and pass them to
    ''' RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function
    Public Function RecordCountByDefaultFacilityId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.DefaultFacilityId() = value
        Return RecordCount(args)
    End Function
    Public Function RecordCountByRegionId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.RegionId() = value
        Return RecordCount(args)
    End Function
    Public Function RecordCountByMarketId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments()
        args.DeletedDate(">=") = deletedDate
        args.MarketId() = value
        Return RecordCount(args)
    End Function
#End Region

#Region " New() "
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' Runs after the base setup for each constructor. It sets the display name of the class and
    ''' turns on deleted-date handling.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = Port.ClassNameToText  'Defaults to name
        UsesDeletedDate = True

    End Sub

#End Region

#Region "Methods - GetOpenRecordSelect & RecordData"
    Public Overrides Function GetOpenRecordSelect() As String
        Return Port.FieldNames.OpenRecordSelect
    End Function
    ''' <summary>
    ''' The getter flattens the row into a dictionary. The setter creates a row if none exists,
    ''' copies the values in, then derives the tracking state from them. For example, a PortId of 12
    ''' gives OldId 12 and an update on the next save, while 0 marks the record new.
    ''' </summary>
    Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CType(mDataRow(FieldNames.PortId), Integer) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Methods - DataTable Initialise"
    ''' <summary>
    ''' The defaults set here are what AddNew and NewRow produce: 0 ids, empty strings,
    ''' EmptyDateValue and -1 for the three foreign keys. CreatedDateTime has no default, so it
    ''' reads as Nothing until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim dcID As New DataColumn(Port.FieldNames.PortId, GetType(System.Int32))
            dcID.DefaultValue = 0
            .Columns.Add(dcID)

            Dim dcCode As New DataColumn(Port.FieldNames.PortCode, GetType(System.String))
            dcCode.DefaultValue = ""
            .Columns.Add(dcCode)

            Dim dcDescription As New DataColumn(Port.FieldNames.PortDescription, GetType(System.String))
            dcDescription.DefaultValue = ""
            .Columns.Add(dcDescription)

            Dim dcDeletedDate As New DataColumn(Port.FieldNames.DeletedDate, GetType(System.DateTime))
            dcDeletedDate.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dcDeletedDate)

            Dim dcCreatedDateTime As New DataColumn(Port.FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(dcCreatedDateTime)

            Dim dcConcurTimeStamp As New DataColumn(Port.FieldNames.ConcurTimeStamp, GetType(Byte()))
            dcConcurTimeStamp.DefaultValue = Nothing
            .Columns.Add(dcConcurTimeStamp)

            Dim dcDefaultFacilityId As New DataColumn(Port.FieldNames.DefaultFacilityId, GetType(System.Int32))
            ' -1 is the value the DefaultFacility, Region and Market getters treat as "load a
            ' blank record".
            dcDefaultFacilityId.DefaultValue = -1
            .Columns.Add(dcDefaultFacilityId)

            Dim dcRegionId As New DataColumn(Port.FieldNames.RegionId, GetType(System.Int32))
            dcRegionId.DefaultValue = -1
            .Columns.Add(dcRegionId)

            Dim dcArrivalWeeks As New DataColumn(Port.FieldNames.ArrivalWeeks, GetType(System.Int32))
            dcArrivalWeeks.DefaultValue = 0
            .Columns.Add(dcArrivalWeeks)

            Dim dcExternalCode As New DataColumn(Port.FieldNames.ExternalPortCode, GetType(System.String))
            dcExternalCode.DefaultValue = ""
            .Columns.Add(dcExternalCode)

            Dim dcMarketId As New DataColumn(Port.FieldNames.MarketId, GetType(System.Int32))
            dcMarketId.DefaultValue = -1
            .Columns.Add(dcMarketId)

        End With

    End Sub
#End Region

#Region "Methods - CreateLookupDataTalbeFromExternalCodes"
    ''' <summary>
    ''' Uses the sysArgs argument and no transaction, so the query runs outside this object's
    ''' transaction. The whole code list goes in as one parameter with "=", and the result pairs
    ''' ExternalPortCode with PortId. Returning inside Using still disposes the command after the
    ''' table is built.
    ''' </summary>
    Public Function CreateLookupDataTableFromExternalCodes(ByVal sysArgs As ISystemArguments, ByVal externalCodes As List(Of String)) As DataTable
        Dim sqlSelect As String = "SELECT ExternalPortCode, PortId from [dbo].Port"
        Dim filterArgs As New Port.FilterArguments()
        filterArgs.AddParameter(Port.TABLE_NAME, Port.FieldNames.ExternalPortCode, DbType.AnsiString, externalCodes, "=")
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs.FilterParameters)
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(sysArgs, Nothing, filterArgs, sqlSelect, sqlWhere, String.Empty, String.Empty)
            Return Torvovia.Core.Data.ExecuteDataTable(sysArgs, cmd)
        End Using
    End Function

#End Region

End Class
