Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Core.RadExtensions

<System.Runtime.Serialization.DataContract()> _
Public Class VisibleCharacteristic
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Public Const Display Member Name "
    Public Const DISPLAY_FIELDNAME As String = "CharacteristicParentId"
#End Region

#Region " Public Const ClassNameToText "
    'v2.37 Moved from BaseBusinessClass
    Public Const ClassNameToText As String = "Visible Characteristic"
#End Region

#Region " Public Readonly TABLENAME "
    Public Const TABLE_NAME As String = "[dbo].[VisibleCharacteristic]"
#End Region

    Public SkipDbUniquesness As Boolean

    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

#Region " FilterArguments Subclass "
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            ' Every new filter starts with a DeletedDate parameter; callers clear it with
            ' ClearFilterParameters when it should not apply.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads 0 when no id filter has been set.
                Return MyBase.GetFilterValue(TABLE_NAME, "VisibleCharacteristicId", 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "VisibleCharacteristicId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [CharacteristicParentId](Optional [arithOperator] As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, [arithOperator])
            End Set
        End Property

        Public Property [VisibleCharacteristicIds](Optional [arithOperator] As String = "=") As String
            Get
                Return MyBase.GetFilterValue(TABLE_NAME, "VisibleCharacteristicIds", "")
            End Get
            Set(value As String)
                MyBase.SetFilter(TABLE_NAME, "VisibleCharacteristicIds", DbType.AnsiString, value, [arithOperator])
            End Set
        End Property

        Public Property [DeletedDate](Optional [arithOperator] As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, [arithOperator])
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional [arithOperator] As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, [arithOperator])
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional [arithOperator] As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, [arithOperator])
            End Set
        End Property

    End Class
#End Region

#Region " FieldNames Class Definition "
    ''' <summary>
    ''' FieldNames Class just contains the names of the fields in the object class
    ''' which are not used in the Filter Arguments Subclass
    ''' must have public constants for every name on database record no more no less.
    ''' Entity may have readonly values but never used in FilterArguments subclass
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames

        'Old needed for compatibility with older code
        Public Const Id As String = "VisibleCharacteristicId"
        Public Const VisibleCharacteristicId As String = "VisibleCharacteristicId"
        Public Const CharacteristicParentId As String = "CharacteristicParentId"
        Public Const VisibleCharacteristicIds As String = "VisibleCharacteristicIds"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  VisibleCharacteristicId, CharacteristicParentId, VisibleCharacteristicIds, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[VisibleCharacteristic]"
        '-----------------------------------------------------------------------------------------------------------------------

        ''' <summary>
        ''' FieldNames array used to create record passed in subclasses
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared Function ToArray() As String()

            Return {VisibleCharacteristicId, CharacteristicParentId, VisibleCharacteristicIds, DeletedDate, CreatedDateTime, ConcurTimeStamp}

        End Function

    End Class
#End Region

#Region " Dictionary Translation function converts properties to Database fields "

    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name

            ' The property name "ID" maps to the key column. Any name not listed throws
            ' NotSupportedException, so a new filterable property needs a case here.
            Case "ID"
                Return "VisibleCharacteristicId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "VisibleCharacteristicIds"
                Return "VisibleCharacteristicIds"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region 'Dictionary Translation 

    'RAD 2016 version of interface, override default property
#Region " IDataObject GenericUIEnabled property Implementation "
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
#End Region 'IDataObject GenericUIEnabled

#Region " Public ToString Representation of Object "
    Public Overrides Function ToString() As String
        ' Same text as UniqueDescription: the parent id as digits, for example "12".
        Return UniqueDescription
    End Function
#End Region

#Region " IDataObject UniqueDescription Function Implementation  "
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New System.Text.StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.CharacteristicParentId.ToString())

            Return sb.ToString()
        End Get
    End Property
#End Region 'IDataObject UniqueDescription

#Region " Find Member Property "
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return ""
        End Get
    End Property
#End Region

#Region " Primary Key Property "
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "VisibleCharacteristicId"
        End Get
    End Property
#End Region

#Region " Value and Display Member Properties "
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "VisibleCharacteristicId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
#End Region

#Region " Table Name Property "
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
#End Region

#Region " ObjectHasBeenUpdated overridable method to check for updates "
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region " ID Property "
    ''' - ID property get/set
    Public Overrides Property ID() As Object
        Get
            ' An unsaved or cleared id reads as 0, never DBNull.
            If IsDBNull(mDataRow("VisibleCharacteristicId")) Then
                Return 0
            End If

            Return mDataRow("VisibleCharacteristicId")
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull.Value.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("VisibleCharacteristicId") = DBNull.Value
            Else
                mDataRow("VisibleCharacteristicId") = value
            End If
        End Set
    End Property
#End Region 'ID Property

#Region " Scoped Object Related Property "
    Private _characteristicParent As CharacteristicParent
    <DisplayName("Characteristic Parent"), RadPropertyKey("[dbo].[VisibleCharacteristic]", "CharacteristicParentId")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Characteristic Parent is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLCharacteristicParents")>
    <RadListFilter(True)>
    Public Property CharacteristicParentId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Loaded lazily and cached, then reloaded whenever CharacteristicParentId no longer matches
    ''' the cached record's ID.
    ''' </summary>
    Public ReadOnly Property CharacteristicParent As CharacteristicParent
        Get
            'if appropriate sub object not instantiated yet then create
            If _characteristicParent Is Nothing Then
                _characteristicParent = New CharacteristicParent(mSysArgs, mDbTransaction)
                _characteristicParent.AddNew()
            End If

            With _characteristicParent
                'If appropriate record has not been selected then try and select it
                If .ID <> CharacteristicParentId Then

                    ' -1 asks for a fresh, unsaved parent record rather than a database lookup.
                    If CharacteristicParentId = -1 Then
                        'New record required
                        .AddNew()
                    Else
                        Dim methodResult As Torvovia.Interfaces.IMethodResult
                        methodResult = .OpenRecord(CharacteristicParentId)
                        If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                            ' The cache is dropped before throwing, so the next read tries the
                            ' open again instead of returning the wrong record.
                            _characteristicParent = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If

                End If

            End With

            Return _characteristicParent
        End Get
    End Property
#End Region 'Scoped Object Related Property

#Region " VisibleCharacteristicIds Property "
    ''' - VisibleCharacteristicIds property get/set
    <DisplayName("Ids"), RadPropertyKey("[dbo].[VisibleCharacteristic]", "VisibleCharacteristicIds")>
    <System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Ids is required")>
    Public Property VisibleCharacteristicIds() As String
        Get
            Return mDataRow("VisibleCharacteristicIds")
        End Get
        Set(ByVal value As String)
            ' Both ends are trimmed before storing. An all-blank value becomes "" and then fails
            ' the "Ids must be specified" check.
            mDataRow("VisibleCharacteristicIds") = Trim(value)
        End Set
    End Property
#End Region 'VisibleCharacteristicIds Property

#Region " DeletedDate Property "
    ''' - DeletedDate property get/set
    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[VisibleCharacteristic]", "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Nothing (Date.MinValue) is stored as EmptyDateValue, so "not deleted" always has one
            ' stored value. RecordIsDeleted is derived from it on every set.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            'If DeletedDate is updated then record must be deleted passed as true
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property
#End Region 'DeletedDate Property

#Region " CreatedDateTime Property "
    ''' - CreatedDateTime property get
    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[VisibleCharacteristic]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            End If

            Return mDataRow("CreatedDateTime")
        End Get
    End Property
#End Region 'CreatedDateTime Property

#Region " ConcurTimeStamp Property "
    ''' - ConcurTimeStamp property
    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[VisibleCharacteristic]", "ConcurTimeStamp"), System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If

            Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
#End Region

#Region " New Data Row added, plus ID "
    ''' <summary>
    ''' Setup new property 'row', setting all default values and also ID field to 'new'
    ''' Plus setup any other 'flags' for a new record
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()

        ' Resets every flag a new record needs. OldId 0 means there is no database row to update
        ' or check against.
        mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False

        Me.mDataRow = CreateDataRow()

        With Me.mDataRow
            ' Set in memory only; the insert command does not write CreatedDateTime.
            .Item("CreatedDateTime") = Date.Now
            .Item("DeletedDate") = Constants.EmptyDateValue
        End With

    End Sub
#End Region 'New Data Row added, plus ID

#Region " Clone Data Record "
    ''' <summary>
    ''' this function will turn a opened record in add mode to clone the currently opened record 
    ''' by removing the unique identifier and marking the record as a new record 'IsNew'
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()

        'Mark as New record
        mbIsNew = True

        'Clear ID and Update ID for ON Record to be cloned
        Me.OldId = 0
        ' Only the id is reset. Every other value, including the old ConcurTimeStamp, stays; the
        ' insert treats the timestamp as output only, so the copied value is not sent.
        mDataRow("VisibleCharacteristicId") = 0

    End Sub
#End Region

#Region " Record Exists passed Filter Arguments returns True if found "

    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
#End Region 'Record Exists

#Region " Record Exists by Value returns True if found "
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull is answered without a database call.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Removes the constructor's default DeletedDate parameter, so the lookup goes by id
            ' alone.
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return Me.RecordExists(filterArgs)

    End Function
#End Region 'Record Exists

#Region " Initialise Datarow provided "
    ''' <summary>
    ''' This public function allows a datarow variable to be initialised and given
    ''' default values as per the table record when requested
    ''' </summary>
    ''' <param name="datRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef datarow As DataRow)
        Dim datTable As New VisibleCharacteristic(mSysArgs, mDbTransaction)
        Dim datNewRow As DataRow = datTable.mDataTable.NewRow()

        InitDataRow(datarow, datNewRow, VisibleCharacteristic.FieldNames.ToArray())
    End Sub
#End Region

#Region " Return Id by Code command returns Id of record located by passed code "
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function
#End Region 'Return Id by Code

#Region "Completed"
    Public Overrides Function GetFieldNames() As String()

        Return VisibleCharacteristic.FieldNames.ToArray()

    End Function
#End Region

#Region " OpenRecord by Primary Key "
    ''' <summary>
    ''' This command open a record setting all the porperty values for 
    ''' to that passed by ID value, returning True is successfull or
    ''' False if record not found
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="sMsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        ' The late-bound compare also treats Nothing as 0, so a missing id is reported instead of
        ' running a query.
        If value = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnableToCompleteAtThisTime, "Unable to open record where Id has not been specified.")
        End If

        'Create a FilterArguments class with appropriate Primary Key filterArgument parameter
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region 'OpenRecord by Primary Key

#Region " OpenRecordByFilterArguments Implementation "
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region 'OpenRecordByFilterArguments

#Region " SaveRecord Save Live Object to Database "
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return SaveRecord(True)
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim retMethodResult As New Torvovia.Core.MethodResult

        'Determine Action Type Insert or Edit
        Dim lAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because mbIsNew is cleared once the save succeeds, and
        ' the audit and broadcast need the original Insert or Edited.
        If mbIsNew Then
            lAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert
        Else
            lAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edited
        End If

        'V2.32 Functionality moved to the DalvaVanProvider in the BLL Application
        'v2.24 added so that Web version of RAD always updates data via FRD AppServer
        Select Case mSysArgs.ClientType
            ' Web clients hand the whole save to DalvaVanProvider. None of the validation,
            ' timestamp, audit or flag-resetting steps below run in this process for them.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                Dim syncActionMethodResult As New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, syncActionMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        ' This method is from the Interface IObjectEvents
                        Broadcast(lAction, Me.ID)
                    End If
                    syncActionMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    syncActionMethodResult.Result = IMethodResult.MethodResultStatus.UnExpectedError
                End If

                Return syncActionMethodResult
            Case Else
                'ReOpenRequired is a Control Flag that if set to True will require the current record to be re-opened. 
                'So mainly used in AppendOnly objects where record is deleted  & added & needs to be reopened.
                ReOpenRequired = False

                '1. Validate Record for correct and complete data
                Dim validateErrors As List(Of IValidateRecordResult)

                ' Validation and the timestamp check both run before HasChanges is looked at, so a
                ' stale record is rejected even when nothing was edited.
                validateErrors = ValidateRecord()

                'Carry out any additional validation using database
                ValidateRecordUsingDatabase(validateErrors)

                'Return any errors found before carryng out any database update
                If validateErrors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(validateErrors)
                End If

                ' With nothing changed, OK is returned without a database call, an audit record or
                ' a broadcast.
                If Not HasChanges Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                End If

                '2. Create a Insert or Update DbCommand
                Try
                    Dim myDbCommand As System.Data.Common.DbCommand

                    'Create a Insert or Update DbCommand
                    myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    'Then update record 
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ' Zero rows means the concurrency check in the UPDATE failed.
                        ' ReOpenRequired tells the caller to reload the record before trying
                        ' again.
                        ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.RecordBeenUpdated)
                    End If
                    'Retrieve any values updated in the record (IDENTITY Value and Timestamp)
                    If mbIsNew Then
                        ' Only an insert gets a new identity back; an update keeps its id.
                        mDataRow("VisibleCharacteristicId") = mDb.GetParameterValue(myDbCommand, "ReturnId")
                    End If
                    'Return the updated ConcurTimeStamp value
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' Add audit record
                    SaveRecordAudit(lAction)

                    'Accept changes to datIble is the record saved must be here or  
                    'the ConcurTimeStamp value will not be updated as we have just saved
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        ' This method is from the Interface IObjectEvents
                        Broadcast(lAction, Me.ID)
                    End If

                    'Update OldId and ConcurTimeStamp
                    Me.OldId = Me.ID 'ConcurTimeStamp value will remain same

                    'Make sure Insert Flag is now FALSE
                    mbIsNew = False

                    retMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                Catch ex As Exception
                    ' Exceptions are returned as a result, not rethrown. mbIsNew and OldId are
                    ' left as they were before the call.
                    retMethodResult = New Torvovia.Core.MethodResult("Error Saving Visible Characteristic", ex)
                End Try

                Return retMethodResult
        End Select

    End Function
#End Region 'SaveRecord

#Region " SaveRecordChildren Data from a Generic Control "
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                Dim syncActionMethodResult As New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, syncActionMethodResult.ErrorMessage) Then
                    syncActionMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    syncActionMethodResult.Result = IMethodResult.MethodResultStatus.UnExpectedError
                End If

                Return syncActionMethodResult
            Case Else
                Dim lParentId As Integer = parentId

                'Create an empty filterargs object
                Dim filterArgs As New FilterArguments

                'Create records for the checked values
                With filterArgs
                    Dim obj As Integer
                    For Each obj In checkedValues
                        .ClearFilterParameters()
                        .CharacteristicParentId("=") = lParentId
                        .VisibleCharacteristicIds("=") = CStr(obj)

                        'See if record already exists, only insert it not already there
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()
                            Me.CharacteristicParentId = lParentId
                            Me.VisibleCharacteristicIds = CStr(obj)

                            ' False suppresses a broadcast for each row. The first failure returns
                            ' at once, and rows already saved in this loop stay saved.
                            Dim saveAsNewMethodResult As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                            If saveAsNewMethodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return saveAsNewMethodResult
                            End If
                        End If
                    Next obj

                    'Delete records which have now been reset
                    For Each obj In unCheckedValues
                        .ClearFilterParameters()
                        .CharacteristicParentId("=") = lParentId
                        .VisibleCharacteristicIds("=") = CStr(obj)

                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop ends.
                            EnforceDelete = True
                            Dim deleteMethodResult As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteMethodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return deleteMethodResult
                            End If
                        End If
                    Next obj
                End With

                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

        End Select

    End Function
#End Region 'SaveRecordChildren

#Region " HasChanges read only property indicating Live record updated "
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region 'HasChanges

#Region " CreateSaveRecordDbCommand Database generic Insert or Update Record command "
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand

        ' The command type comes from mbIsNew, while the parameters come from bIsInsert, so
        ' callers must pass the same value. SaveRecord passes mbIsNew.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        'Then add parameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        'Create Dbcommand for Insert
        Dim sbsql As New Text.StringBuilder
        sbsql.Append("INSERT INTO [dbo].[VisibleCharacteristic](")
        sbsql.Append(DISPLAY_FIELDNAME)
        sbsql.Append(", VisibleCharacteristicIds")
        sbsql.Append(", DeletedDate")
        sbsql.Append(") VALUES(")
        sbsql.Append(" @CharacteristicParentId")
        sbsql.Append(", @VisibleCharacteristicIds")
        sbsql.Append(", @DeletedDate")
        ' The INSERT and the read-back run in one batch. SCOPE_IDENTITY is limited to this batch's
        ' scope, so identities created elsewhere (for example by triggers) do not leak into
        ' ReturnId. CreatedDateTime is not in the column list, so the value AddNew puts in memory
        ' is never written by this insert.
        sbsql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[VisibleCharacteristic] WHERE VisibleCharacteristicId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sbsql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        'Now Create Dbcommand for Update
        Dim sbsql As New Text.StringBuilder
        Dim myDbCommand As System.Data.Common.DbCommand

        sbsql.Append("UPDATE [dbo].[VisibleCharacteristic] SET ")
        sbsql.Append(SaveRecordUpdateSQLGet())
        ' Optimistic concurrency: the row is updated only if its ConcurTimeStamp still equals the
        ' value read with the record. If another save has changed it, no row matches and
        ' ExecuteNonQuery returns 0.
        sbsql.Append(" WHERE VisibleCharacteristicId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' The trailing SELECT only assigns variables, so it adds nothing to the affected-row
        ' count. It hands back the new timestamp through the output parameter, and it runs even
        ' when the UPDATE matched nothing.
        sbsql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[VisibleCharacteristic] WHERE VisibleCharacteristicId=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(sbsql.ToString)
        'The record whose Id we are about to update is still carrying the original ID
        'so we can locate the record excatly using this OldId including where change is not timestamp related.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function
    ''' <summary>
    ''' Add non-SQL command type specific parameters
    ''' common to this object class any InsertType(IsInsert) differences, note ConcurTimeStamp for Insert and Update
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <param name="bIsInsert"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.CharacteristicParentId)
        myDb.AddInParameter(myDbCommand, "VisibleCharacteristicIds", DbType.String, Me.VisibleCharacteristicIds)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)


        ' The cast needs a SqlClient command; any other provider's command throws
        ' InvalidCastException here.
        Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert = True Then
            'Mark as an output parameter
            param.Direction = ParameterDirection.Output
        Else
            'Mark as both Input/Output parameter
            param.Direction = ParameterDirection.InputOutput
            'Assign last known ConcurTimeStamp value, will be updated if successfull.
            param.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is an output on both commands: the insert sets it from SCOPE_IDENTITY and the
        ' update copies @WhereId into it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region 'CreateSaveRecordDbCommand 

#Region " ValidateRecord Validate Record Contents for complete and relevant message "
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim results As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        'Characteristic Parent must be entered
        If Me.CharacteristicParentId = 0 Then
            results.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Characteristic Parent must be specified."))
        End If

        'Ids must be entered
        If String.IsNullOrEmpty(Me.VisibleCharacteristicIds) Then
            results.Add(New Torvovia.Core.ValidateRecordResult("VisibleCharacteristicIds", "Ids must be specified."))
        End If

        Return results
    End Function

    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub
#End Region 'ValidateRecord

#Region " IsTimeStampCurrent Check timestamp compare Live to database "
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Looks the row up by OldId together with the timestamp read with the record; once the
            ' stored timestamp has moved on, the pair no longer matches.
            .Id("=") = Me.OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region " DeleteRecord by value, either ID or Unique Code, then resets "
    ''' <summary>
    ''' This public function will delete the record by value either ID or Code
    ''' returning true and resetting VisibleCharacteristicId to 0, or setting DeletedDate to 
    ''' ConcurTimeStamp if audit fields are included if successful.
    ''' 
    ''' This form of the DeleteRecord will not allow 'EnforceDelete to be passed 
    ''' but is used by DeleteRecordsByFilterArguments which delete all records
    ''' </summary>
    ''' <param name="value">ID value of record to be deleted</param>
    ''' <returns>True if deleted successfully or failure False</returns>
    ''' <remarks>see also DeleteRecordsByFilterArguments</remarks>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Equals(0) only catches a boxed Integer zero. A zero of another numeric type goes on to
        ' OpenRecord, whose value = 0 test rejects it.
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnableToCompleteAtThisTime, "Unable to delete " & Me.ClassNameAsWords & " & record where VisibleCharacteristicId has not been specified.")
        End If

        '.V2.32 Functionality moved to the DalvaVanProvider in the BLL Application
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                Dim syncActionMethodResult As New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, syncActionMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
                    syncActionMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    'V3.07 An error indicates a serious issue that needs further investigation
                    syncActionMethodResult.Result = IMethodResult.MethodResultStatus.UnExpectedError
                End If

                Return syncActionMethodResult
            Case Else
                Try
                    'Open record before we delete to ensure were not re-deleting an already deleted record
                    Dim methodResult As Torvovia.Interfaces.IMethodResult = OpenRecord(value)

                    'Check and return the result of the open, if we discover record has been deleted.
                    'Note that check is done against System validated SerDate so that EnforceDelete can be used without errors.
                    If methodResult.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                    End If

                    'Alternatively return an error to the calling method via any VB mechanism
                    If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methodResult
                    End If

                    'Check that we are allowed to delete record from things like Inventory Transactions etc. with invisible records
                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methodResult
                    End If

                    'Delete any child entities using the childs DeleteRecordByFieldName method 
                    methodResult = DeleteChildren(value, broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methodResult
                    End If

                    'Now actually do the delete by filter argument using EnforceDelete & the appropriate field
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With

                    Using myDbComm As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbComm)
                    End Using

                    ' Set once the delete command has run, before the audit and broadcast.
                    RecordIsDeleted = True

                    ' Add audit record
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)

                    'Occurs after delete irrespective of audit or soft record being used
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)

                Catch ex As Exception

                    '547 is SQL Server's error number for a foreign key error
                    If TypeOf (ex) Is SqlClient.SqlException Then
                        ' Only this error code is turned into the foreign-key message; every other
                        ' exception gets the generic delete message.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If

                    Return New Torvovia.Core.MethodResult("Error Deleting 'Visible Characteristic' Record: " & ex.Message, ex)
                End Try

        End Select

    End Function
#End Region

#Region " DeleteRecordOK Overridable Function overrides the BaseClass "
    ''' <summary>
    ''' This Function will indicate whether it is OK to delete the record for this object
    ''' 
    ''' For Example
    ''' If the record is referenced in the Invoice Table and that Invoice is live 
    ''' and has a status of 'Active' then returning 'True' would still allow deletion otherwise
    ''' flag as an error by returning 'False'
    ''' 
    ''' Note. Current Invoice Status is not held in the InvoiceDetail so this will have to be looked 
    ''' up via the 'Invoice' Table in 'DeleteRecordOK Method'           
    ''' Also important. This query should not look for 'Deleted' records else deletion of an Object 
    ''' which has already been 'Deleted' could occur.  If a record can only be viewed then this rule 
    ''' may also apply here too!
    ''' 
    ''' </summary>
    ''' <param name="value">Id/Code</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Starts as UnableToCompleteAtThisTime, so a False from the web data provider keeps that
        ' status with whatever messages the provider filled in.
        Dim retMethodResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.UnableToCompleteAtThisTime)

        'v2.33 End Result of Delete Entity for web clients
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, retMethodResult.ErrorMessage, retMethodResult.WarningMessage, ignoreWarnings) Then
                    retMethodResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    retMethodResult.Result = IMethodResult.MethodResultStatus.UnableToCompleteAtThisTime
                End If

                Return retMethodResult
            Case Else
                Dim sCheckMsg As String = "You should not delete '" & Me.ClassNameAsWords & "' Records this way!" & vbCrLf & vbCrLf

                'Error Message Catch all
                If Len(retMethodResult.ErrorMessage) > 0 Then
                    Return retMethodResult
                End If

                'Inform User they are about to delete a critical link, 
                If ignoreWarnings Then
                    ' With ignoreWarnings set, OK is returned before any warning message is
                    ' examined.
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                End If

                'Warning Message Catch all
                If Len(retMethodResult.WarningMessage) > 0 Then
                    Return retMethodResult
                End If

                'Now we have OK to Delete!
                retMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK

                Return retMethodResult
        End Select

    End Function
#End Region

    ''' <summary>
    ''' Deletes a list of items by array of ID Values
    ''' </summary>
    ''' <param name="ids">array of object IDs, probably long data type</param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <param name="allowEnforcedDelete"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The worker instance is built from mSysArgs only, without mDbTransaction.
        Return MyBase.DeleteRecordsByIds(New VisibleCharacteristic(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#Region " DeleteAllRecords Only Bulk Delete Routine allowed to Dad layer at present "
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        ' The filter keeps the constructor's default DeletedDate parameter and has no other
        ' condition.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
#End Region

#Region " DeleteChildren Detail Delete Routine Called by DeleteRecord "
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Visible Characteristic", ex)
        End Try
    End Function
#End Region

#Region " DeleteRecord by passing ALL or just 'SOME Filter Arguments, using EnforceDelete "
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' Without EnforceDelete, the DeletedDate parameter added by the FilterArguments
        ' constructor stays on the filter.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

#Region " DeleteRecordsByParentId " 
    Public Function DeleteRecordsByCharacteristicParentId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()

        filterArgs.CharacteristicParentId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#End Region

#Region " ReActivateRecord if DeletedDate option used "

    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        Dim lastMomentDeleted As Date
        ' A separate instance is opened and saved, so this object's own row and flags are left
        ' untouched.
        Dim rec As New VisibleCharacteristic(mSysArgs, mDbTransaction)
        Dim methodResult As Torvovia.Interfaces.IMethodResult = rec.OpenRecord(value)

        'Ensure Record is opened OK
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
            ' Failures here are thrown as InvalidOperationException, not returned as a result.
            Throw New InvalidOperationException(methodResult.ErrorMessage)
        End If
        lastMomentDeleted = rec.DeletedDate.AddMinutes(-1)

        With rec
            ' Through the DeletedDate setter this also sets RecordIsDeleted to False.
            .DeletedDate = Constants.EmptyDateValue
            methodResult = .SaveRecord()

            'Ensure Record is saved OK
            If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New InvalidOperationException(methodResult.ErrorMessage)
            End If

            'Need to call reactivate for all child entities
            ReActivateChildRecords(value, lastMomentDeleted)
        End With

    End Sub

    ''' <summary>
    ''' There are no child entities to reactivate, so this does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub
#End Region

#Region "----------------------------- List Record Functionality -------------------------------"

    ' This constant string is used to create a standard 'Full' List.SQL    
    ' Ensuring that the ORDER BY clause matches real database index sequence
    Const LIST_SQL As String = "SELECT VisibleCharacteristicId, CharacteristicParentId As [Characteristic Parent] FROM [dbo].[VisibleCharacteristic]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY CharacteristicParentId"

#Region " Select All records for given filter args return List(Of Object) Also not NULL "
    Public Function ListByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of VisibleCharacteristic)

        Dim records As New List(Of VisibleCharacteristic)
        Dim datTable As DataTable
        Dim datRecord As VisibleCharacteristic

        'V2.22 Added Concur time stamp to all queries data query to set Live record ConcurTimeStamp 
        'V2.33 changed CreateCommand methods to reside in Torvovia.Core.Data
        Dim szSQL As String = "SELECT  VisibleCharacteristicId, CharacteristicParentId, VisibleCharacteristicIds, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[VisibleCharacteristic]"
        Dim WhereFromArrayList As String = String.Empty
        Using myDbComm As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, szSQL, WhereFromArrayList)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbComm)
        End Using
        For Each datrow As DataRow In datTable.Rows
            datRecord = New VisibleCharacteristic(mSysArgs, mDbTransaction)
            ' Each row gets its own instance sharing this object's mSysArgs and transaction.
            datRecord.OpenRecordByDataRow(datrow)
            records.Add(datRecord)
        Next

        Return records

    End Function

    Public Function VisibleCharacteristics() As IQueryable(Of VisibleCharacteristic)
        Return VisibleCharacteristics(New FilterArguments)
    End Function

    ''' <summary>
    ''' This very useful public function allows a filter argument to be passed 
    ''' specifying just the records to be included.  It a List(Of VisibleCharacteristic) containing 
    ''' just those records but with full IQueryable content for use with LINQ.
    ''' </summary>
    ''' <returns>List(Of CodeTable)</returns>
    ''' <remarks></remarks>
    Private Function VisibleCharacteristics(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of VisibleCharacteristic)

        Dim records As New List(Of VisibleCharacteristic)
        Dim datTable As DataTable
        Dim datRecord As VisibleCharacteristic

        'V2.22 Added Concur time stamp to all queries data query to set Live record ConcurTimeStamp 
        'V2.33 changed CreateCommand methods to reside in Torvovia.Core.Data
        Dim szSQL As String = "SELECT  VisibleCharacteristicId, CharacteristicParentId, VisibleCharacteristicIds, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[VisibleCharacteristic]"
        Dim WhereFromArrayList As String = String.Empty
        Using myDbComm As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, szSQL, WhereFromArrayList)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbComm)
        End Using
        For Each datrow As DataRow In datTable.Rows
            datRecord = New VisibleCharacteristic(mSysArgs, mDbTransaction)
            datRecord.OpenRecordByDataRow(datrow)
            records.Add(datRecord)
        Next

        ' The rows are already in memory, so LINQ run over this IQueryable filters the fetched
        ' list and is not turned into SQL.
        Return records.ToArray().AsQueryable()

    End Function
#End Region

#Region " ListAsDataTable Select All Records Return Generic All Fields "

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim datTable As DataTable

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                'get SQL Text, OrderBy and ValueMember
                Dim listSqlText As String
                Dim sOrderBy As String
                Dim valueMember As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ' Returns only the id and the parent id (aliased); the other columns are
                        ' not selected.
                        listSqlText = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        valueMember = ""
                    Case Else
                        ' Only an empty OptionalStringArgument is supported; any other value
                        ' throws.
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim whereFromArrayList As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using myDbComm As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSqlText, whereFromArrayList, sOrderBy, valueMember)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbComm)
                End Using
        End Select

        Return datTable

    End Function
#End Region

#Region " FetchListForComboControl option returning just ID/Code/Description in a DataTable "
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim listSQLText As String
        Dim whereFromArrayList As String
        Dim sOrderBy As String
        Dim valueMember As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sOrderBy = ""
                valueMember = ""
                ' LEFT OUTER JOIN keeps rows whose parent is missing, with a null description.
                listSQLText = "SELECT  [dbo].[VisibleCharacteristic].VisibleCharacteristicId As [ID], [dbo].[CharacteristicParent].CharacteristicParentDescription AS [Characteristic Parent] FROM [dbo].[VisibleCharacteristic]  LEFT OUTER JOIN [dbo].[CharacteristicParent] ON [dbo].[VisibleCharacteristic].CharacteristicParentId = [dbo].[CharacteristicParent].CharacteristicParentId"
                'forcing a sort order here is possible as 
                'SQL Server client has means of implementing the sort order examining the current column.
                sOrderBy = " ORDER BY dbo.CharacteristicParent.CharacteristicParentDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereFromArrayList = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, listSQLText, whereFromArrayList, sOrderBy, valueMember)
    End Function
#End Region

#Region " FetchListTestUnique Filters out records that match the current users list "
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean

        Dim fieldNames() As String = {}

        fieldNames = GetMappedFieldNames(fieldNames)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function
#End Region

#Region " FetchList option string SQL query returning an IDataReader or Datatable "

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        'get SQL Text, OrderBy and ValueMember
        Dim listSqlText As String
        Dim theOrderBySql As String
        Dim valueMember As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' INNER JOIN drops rows whose parent record is missing, unlike the combo list,
                ' which keeps them.
                listSqlText = "SELECT [dbo].[VisibleCharacteristic].VisibleCharacteristicId AS [ID], dbo.CharacteristicParent.CharacteristicParentId, dbo.CharacteristicParent.CharacteristicParentDescription AS [Characteristic Parent], [dbo].[VisibleCharacteristic].VisibleCharacteristicIds AS [Ids], [dbo].[VisibleCharacteristic].DeletedDate AS [Deleted Date], [dbo].[VisibleCharacteristic].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[VisibleCharacteristic]  INNER JOIN dbo.CharacteristicParent ON [dbo].[VisibleCharacteristic].[CharacteristicParentId] = dbo.CharacteristicParent.[CharacteristicParentId]"
                theOrderBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereFromArrayList As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql is passed along beside this method's own empty default.
        Return MyBase.FetchList(filterArgs, listSqlText, whereFromArrayList, orderBySql, theOrderBySql)
    End Function
#End Region

#Region " FetchDataset option parameters returning a populated DataSet "
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        'V2.32 V2.32 FetchDataset for WebClient & WebApp handled in the DataProvider Layer
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)

                End Select
        End Select

    End Function
#End Region

#Region " PerformGenericOperation string option parameters returning Boolean Result "
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        'Obsolete in v2.18
        'Use currrentfirmuser (mSysArgs) as optional arguement for BLL member.
        'V2.32 V2.32 PerformGenericOperation for WebClient & WebApp handled in the DataProvider Layer
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function
#End Region

#Region " PerformGenericOperation string option parameters returning Boolean Result and a DataSet (sort of like a DataReader )"
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        'Obsolete in v2.18
        'Use currrentfirmuser (mSysArgs) as optional arguement for BLL member.
        'V2.32 PerformGenericOperation for WebClient & WebApp handled in the DataProvider Layer
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApp
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select

    End Function
#End Region

#Region " Specific List as Object List with one parameter "

#Region " List(Of) VisibleCharacteristic for one parameter return List of objects or empty list if not present "
    Public Function ListAsVisibleCharacteristics() As List(Of VisibleCharacteristic)
        Return ListAsVisibleCharacteristics(Nothing)
    End Function

    ''' <summary>
    ''' This very useful public function allows a filter argument to be passed 
    ''' specifying just the records to be included.  It a List(Of VisibleCharacteristic) containing 
    ''' just those records.
    ''' </summary>
    ''' <returns>List(Of CodeTable)</returns>
    ''' <remarks></remarks>
    Private Function ListAsVisibleCharacteristics(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of VisibleCharacteristic)

        Dim records As New List(Of VisibleCharacteristic)
        Dim datTable As DataTable
        Dim datRecord As VisibleCharacteristic

        'V2.22 Added Concur time stamp to all queries data query to set Live record ConcurTimeStamp 
        'V2.33 changed CreateCommand methods to reside in Torvovia.Core.Data
        Dim szSQL As String = "SELECT  VisibleCharacteristicId, CharacteristicParentId, VisibleCharacteristicIds, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[VisibleCharacteristic]"
        Dim WhereFromArrayList As String = String.Empty
        Using myDbComm As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, szSQL, WhereFromArrayList)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbComm)
        End Using
        For Each datrow As DataRow In datTable.Rows
            datRecord = New VisibleCharacteristic(mSysArgs, mDbTransaction)
            datRecord.OpenRecordByDataRow(datrow)
            records.Add(datRecord)
        Next

        Return records

    End Function
#End Region

#Region " ListWithProperties populates ONLY selected properties "
    Public Function ListAsVisibleCharacteristicsWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of VisibleCharacteristic)

        Dim records As New List(Of VisibleCharacteristic)
        Dim datTable As DataTable = FetchListWithProperties(filterArgs, propertyList)
        Dim datRecord As VisibleCharacteristic

        For Each datrow As DataRow In datTable.Rows
            datRecord = New VisibleCharacteristic(mSysArgs, mDbTransaction)
            datRecord.OpenRecordByDataRow(datrow)
            records.Add(datRecord)
        Next

        Return records

    End Function
#End Region

#Region " VisibleCharacteristictsByCharacteristicParentId specific property and multi parameters "
    ''' <summary>
    ''' Rows whose DeletedDate is on or after the given date are included, so the caller chooses the
    ''' cut-off. The same rule applies to every ByDeletedDate and ByCharacteristicParentId helper
    ''' below.
    ''' </summary>
    Public Function VisibleCharacteristicsByCharacteristicParentId(value As Integer, deletedDate As Date) As IQueryable(Of VisibleCharacteristic)
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId("=") = value
        Return VisibleCharacteristics(filterArgs)
    End Function


#Region " DataTable of VisibleCharacteristicsByCharacteristicParentId with two parameters "
    Public Function ListAsDataTableByCharacteristicParentId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region " List(Of VisibleCharacteristic) of VisibleCharacteristictsByCharacteristicParentId with two parameters "
    Public Function ListAsVisibleCharacteristicsByCharacteristicParentId(value As Integer, deletedDate As Date) As List(Of VisibleCharacteristic)
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId("=") = value
        Return ListAsVisibleCharacteristics(filterArgs)
    End Function
#End Region

    Public Function FetchListForComboControlByCharacteristicParentId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region " VisibleCharacteristictsByDeletedDate specific property and single parameters "
    Public Function VisibleCharacteristicsByDeletedDate(value As Date) As IQueryable(Of VisibleCharacteristic)
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value
        Return VisibleCharacteristics(filterArgs)
    End Function

#Region " DataTable of VisibleCharacteristicsByDeletedDate single parameter "
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
#End Region

#Region " List(Of VisibleCharacteristic) of VisibleCharacteristictsByDeletedDate single parameter "
    Public Function ListAsVisibleCharacteristicsByDeletedDate(value As Date) As List(Of VisibleCharacteristic)
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value
        Return ListAsVisibleCharacteristics(filterArgs)
    End Function
#End Region

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

#Region " RecordCount By Parameter here Filter Arguments VisibleCharacteristicsByCharacteristicParentId "
    Public Function RecordCountByCharacteristicParentId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CharacteristicParentId("=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#Region " RecordCount By Parameter here Filter Arguments VisibleCharacteristictsByDeletedDate "
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#End Region 'Specific List as Object List

#End Region 'List Record Functionality

#Region " Class Methods"

    '*Note code must match the class constructors in the Baseclass

    ''' <summary>
    ''' This sub new is not needed but included for documentation purposes only
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        'Executes Instance of BaseClassObject in/with
        'No SystemArguments, no database transaction
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Default No Parameter Sub to self construct object. 
    ''' Database Transaction defaults to Nothing
    ''' Database Connection initialised
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        'Executes Instance of BaseClassObject in/with
        'V2.10 constructor class reset on web Service (sysArgs passed over for every operation)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Constructor accepts a datbase transaction parameter which when not nothing
    ''' </summary>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' This constructor provides support for Java style Business logic layers
    ''' </summary>
    ''' <param name="app"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        'Executes Instance of BaseClassObject in with 
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True
    End Sub

#Region " Open Record and List SQL Select Commands "
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  VisibleCharacteristicId, CharacteristicParentId, VisibleCharacteristicIds, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[VisibleCharacteristic]"
    End Function
#End Region

#Region " Class Properties "

#Region " RecordData Property Get/Set "
    ''' <summary>
    ''' Record Data property is a dictionary property get/set with each key being
    ''' the fieldname from the table and the value its updated value. This property can be
    ''' used to either save a live record, getting all the datatable name value pairs
    ''' or to actually update the property values of a live object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            'Call AddNew to initialise mDatRow with correct columns
            If Me.mDataRow Is Nothing Then
                Me.NewData()
            End If

            Call Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            'Reset OldId and IsNew flag to ensure record handled properly by Insert or Update to Table
            Me.OldId = Me.ID
            ' An id of 0 makes the next save an INSERT; any other id makes it an UPDATE.
            mbIsNew = mDataRow("VisibleCharacteristicId") = 0

            'Set RecordIsDeleted flag, in case record is being Un-deleted by this process
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region

#End Region 'Class properties

#Region " mDataTableInit Create Its mDataTable Property "
    Protected Overrides Sub mDataTableInit()
        ' v2.33 All Datatables now include a default 'Empty' row which is a clone of the 'mDataRow'
        'Create and Populate Table structure only no records
        mDataTable = New DataTable
        With mDataTable
            Dim myCol As DataColumn

            myCol = New DataColumn("VisibleCharacteristicId", GetType(System.Int32))
            ' New rows start with id 0 and parent 0; parent 0 fails validation until it is set.
            myCol.DefaultValue = 0
            .Columns.Add(myCol)

            myCol = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            myCol.DefaultValue = 0
            .Columns.Add(myCol)

            myCol = New DataColumn("VisibleCharacteristicIds", GetType(System.String))
            myCol.DefaultValue = ""
            .Columns.Add(myCol)

            myCol = New DataColumn("DeletedDate", GetType(System.DateTime))
            myCol.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myCol)

            ' There is no default, so a new table row has DBNull here and the CreatedDateTime
            ' getter returns Nothing.
            myCol = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(myCol)

            myCol = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            ' Nothing becomes DBNull in the column, which the ConcurTimeStamp getter returns as
            ' Nothing.
            myCol.DefaultValue = Nothing
            .Columns.Add(myCol)

        End With
    End Sub
#End Region

#End Region

#Region "Getters"
    ''' <summary>
    ''' Builds a grid with one row per characteristic parent and one Boolean column per
    ''' characteristic type, where True means that type is in the parent's VisibleCharacteristicIds
    ''' list. For example, the text "3,7" ticks the columns for types 3 and 7 and leaves every other
    ''' column False.
    ''' </summary>
    Public Shared Function GetCharVisibilityData(sysArgs As Torvovia.Interfaces.ISystemArguments) As DataTable

        Const SQL As String =
                "
                SELECT 
                    CharacteristicParent.CharacteristicParentDescription AS [Operational Cost Area], 
                    ISNULL(VisibleCharacteristic.VisibleCharacteristicIds,'') AS CharacteristicTypeIds
                FROM 
                    VisibleCharacteristic 
                        RIGHT OUTER JOIN
                    CharacteristicParent ON VisibleCharacteristic.CharacteristicParentId = CharacteristicParent.CharacteristicParentId
                WHERE
                    CharacteristicParent.CharacteristicParentId <> {0} "


        Dim myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(sysArgs, Torvovia.Core.SystemArguments).Db
        Dim visibilityDatatable As DataTable
        Dim dbCmd As System.Data.Common.DbCommand
        Dim typeDictionary As Dictionary(Of Integer, String)

        Try
            ' The excluded parent id goes into the SQL text through String.Format, not as a
            ' parameter, so it has to stay an integer literal.
            dbCmd = myDb.GetSqlStringCommand(String.Format(SQL, 6))
            visibilityDatatable = Torvovia.Core.Data.ExecuteDataTable(sysArgs, Nothing, dbCmd)

            ' Keys are characteristic type ids and values are their descriptions; the descriptions
            ' become the column names.
            typeDictionary = CharacteristicType.GetDictionary(sysArgs)

            Dim cleanDatatable As New DataTable
            Dim col As DataColumn

            ' The first column takes its name from the SQL alias, so renaming the alias renames
            ' the grid's first column.
            cleanDatatable.Columns.Add(visibilityDatatable.Columns(0).ColumnName)

            ' Columns are named by type description and added in alphabetical order, not id order,
            ' so their position says nothing about the id. Two types with the same description, or
            ' one named like the first column, make Columns.Add throw.
            For Each col In (From val As String In typeDictionary.Values
                             Order By val
                             Select New DataColumn(val, GetType(Boolean)) With {.DefaultValue = False})
                cleanDatatable.Columns.Add(col)
            Next

            For Each row As DataRow In visibilityDatatable.Rows
                Dim newRow As DataRow = cleanDatatable.NewRow()
                newRow(0) = row(0)

                Dim IdList As IEnumerable(Of Integer) = New List(Of Integer)()
                ' row(1) is never DBNull because the query wraps it in ISNULL. A parent with no
                ' VisibleCharacteristic row (kept by the RIGHT OUTER JOIN) arrives with '' and its
                ' row stays all False.
                If CType(row(1), String).Length > 0 Then
                    ' Each comma-separated piece goes through CInt. An empty or non-numeric piece,
                    ' such as the one a trailing comma in "3,7," leaves, makes CInt throw and the
                    ' whole call fails.
                    IdList = (From s As String In row.NzStr("CharacteristicTypeIds").Split(",".ToCharArray) Select CInt(s))
                End If

                For Each visId As Integer In IdList
                    ' The id must be a key of typeDictionary, otherwise KeyNotFoundException ends
                    ' the call. An id listed twice just sets the same column True again.
                    Dim colName As String = typeDictionary(visId)
                    newRow(colName) = True
                Next

                cleanDatatable.Rows.Add(newRow)

            Next

            Return cleanDatatable

        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

End Class
