' Maps one row of the ShippingContainer table onto a typed object, together with a nested filter
' class for building queries and a class that lists the column names. A record enters through
' AddNew, OpenRecord or the RecordData setter, is edited through the typed properties, and is
' written back by SaveRecord. SaveRecord checks in-memory rules first, then a database uniqueness
' rule on InwardsReceiptId and the row timestamp, and then runs a parameterised INSERT or UPDATE.
' OldId, mbIsNew and ConcurTimeStamp carry state from a load to the next save or delete: the
' UPDATE targets OldId and matches only while the stored timestamp is unchanged. The list methods
' build SQL text here and pass it, with a FilterArguments instance, to the Data helpers, which
' return DataTables or new ShippingContainer objects that share this object's system arguments and
' transaction.
Option Explicit On
Option Strict On

Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.DapperObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object for one ShippingContainer row. Field values live in mDataRow. Saves and
''' deletes go either through mSysArgs.DalvaVanProvider (UltraThin and WCF clients) or
''' straight to SQL Server through mDb. Every query here uses the columns listed in FieldNames,
''' mDataTableInit and GetOpenRecordSelect, so a new column has to be added in all of those
''' places.
''' </summary>
<DataContract()>
Public Class ShippingContainer
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "ShippingContainerNumber"
    Public Const ClassNameToText As String = "Shipping Container"
    ''' <summary>
    ''' The bracketed, schema-qualified name is pasted straight into SQL text. It is also the table
    ''' key given to every SetFilter and GetFilterValue call and to the RadPropertyKey attributes.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ShippingContainer]"
    '* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *
    '* The following constants are used for concur management
    '* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase reports this text against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String =
        "This record has been modified by another user."

    ''' <summary>
    ''' Base-class code that needs a filter gets this type's nested FilterArguments. Its constructor
    ''' already adds the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

#Region " Object-Specific Filter-Handling Code "

    ''' <summary>
    ''' Returns the name where the specified member 'belongs' in the database table 
    ''' </summary>
    ''' <param name="m">The System.Reflection.MemberInfo which represents the property to check the mapping of</param>
    ''' <returns>A Field name as string</returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Translates a property name into the column used in filter SQL. For example, "ID" becomes
        ' "ShippingContainerId", and every other listed name maps to itself. Any unlisted property
        ' name throws NotSupportedException, so a new property must be added here before it can be
        ' filtered on.
        Select Case m.Name
            Case "ID" : Return "ShippingContainerId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "TemperatureSetting" : Return "TemperatureSetting"
            Case "VentSetting" : Return "VentSetting"
            Case "ContainerTypeId" : Return "ContainerTypeId"
            Case "HumiditySetting" : Return "HumiditySetting"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "InwardsReceiptId" : Return "InwardsReceiptId"
            Case "AvailableDate" : Return "AvailableDate"
            Case "UseShipmentAvailableDate" : Return "UseShipmentAvailableDate"
            Case Else
                Throw New NotSupportedException(
                    String.Concat("Using the property '", m.Name, "' in filter expressions is not supported."))
        End Select
    End Function

#End Region

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False

        End Get
    End Property

#Region " Object Overrides "

    ''' <summary>
    ''' Reading the text goes through InwardsReceipt. That may open the linked record from the
    ''' database, and it throws ApplicationException if the open fails.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description comes only from the linked inwards receipt, so two containers on the same
    ''' receipt would read alike. The save-time uniqueness check on InwardsReceiptId is what keeps
    ''' them apart in practice.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim stbUnique As New StringBuilder()
            If stbUnique.Length > 0 Then stbUnique.Append(", ")
            stbUnique.Append(InwardsReceipt.UniqueDescription)
            Return stbUnique.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    
    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column that the INSERT fills
    ''' through SCOPE_IDENTITY.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ShippingContainerId"
        End Get
    End Property
    
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ShippingContainerId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' A DBNull id reads as 0, which OpenRecord and DeleteRecord treat as "no id given". The setter
    ''' stores both Nothing and DBNull as DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("ShippingContainerId")) Then
                Return 0
            Else
                Return mDataRow("ShippingContainerId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("ShippingContainerId") = DBNull.Value
            Else
                mDataRow("ShippingContainerId") = value
            End If
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    Required(ErrorMessage:="Number is required"),
    DisplayName("Number"),
    StringLength(50)>
    Public Property ShippingContainerNumber As String
        Get
            ' CStr would fail on DBNull. The column default of an empty string keeps a row created
            ' through mDataTableInit readable.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(Value As String)
            ' Surrounding spaces are removed before storing, so " ABC1 " is saved as "ABC1". This
            ' also affects the uniqueness and required checks.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' The value is kept as a Decimal column that defaults to 0 and is sent as DbType.Decimal on
    ''' save.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "TemperatureSetting"),
     StringLength(12),
     DisplayName("Temperature Setting")>
    Public Property TemperatureSetting As Decimal
        Get
            Return CDec(mDataRow("TemperatureSetting"))
        End Get
        Set(value As Decimal)
            mDataRow("TemperatureSetting") = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "VentSetting"),
     StringLength(12),
     DisplayName("Vent Setting")>
    Public Property VentSetting As Decimal
        Get
            Return CDec(mDataRow("VentSetting"))
        End Get
        Set(value As Decimal)
            mDataRow("VentSetting") = value
        End Set
    End Property

    ''' <summary>
    ''' On a fresh row the column default is -1, not 0. The ContainerType property treats -1 as "no
    ''' linked record" and gives back a blank object.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ContainerTypeId"),
    Required(ErrorMessage:="Container Type is required"),
    UIHint("DDLContainerTypes"),
    RadListFilter(True, 0),
    DisplayName("Container Type")>
    Public Property ContainerTypeId As Integer
        Get
            Return CInt(mDataRow("ContainerTypeId"))
        End Get
        Set(value As Integer)
            mDataRow("ContainerTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Caches the linked object across reads. It is reloaded only when its ID no longer equals
    ''' ContainerTypeId.
    ''' </summary>
    Private _containerType As ContainerType
    Public ReadOnly Property ContainerType As ContainerType
        Get
            If _containerType Is Nothing Then
                ' The linked object is built with this object's system arguments and transaction,
                ' so its OpenRecord runs inside the same transaction.
                _containerType = New ContainerType(mSysArgs, mDbTransaction)
                _containerType.AddNew()
            End If

            With _containerType
                ' Example: the cached ID is 3 and ContainerTypeId is changed to 5, so
                ' OpenRecord(5) runs. A later read with ContainerTypeId still 5 makes no database
                ' call.
                If CInt(.ID) <> ContainerTypeId Then
                    If ContainerTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim iRslt As IMethodResult = .OpenRecord(ContainerTypeId)
                        If iRslt.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts again
                            ' with a new blank instance rather than the one whose open failed.
                            _containerType = Nothing
                            Throw New ApplicationException(
                                String.Concat("Unable to open ", .ClassNameAsWords,
                                              " record. ", iRslt.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _containerType
        End Get
    End Property

    ''' <summary>
    ''' Stored the same way as the other two settings: a Decimal column with a default of 0.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "HumiditySetting"),
     StringLength(12),
     DisplayName("Humidity Setting")>
    Public Property HumiditySetting As Decimal
        Get
            Return CDec(mDataRow("HumiditySetting"))
        End Get
        Set(value As Decimal)
            mDataRow("HumiditySetting") = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "DeletedDate"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     DisplayName("Deleted Date")>
    Public Property DeletedDate As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As Date)
            ' A default Date (Nothing) is turned into Constants.EmptyDateValue, so the row never
            ' holds the bare minimum date as a "not deleted" marker.
            If value = #12:00:00 AM# Then value = Constants.EmptyDateValue
            ' RecordIsDeleted is kept in step with the stored value. Any date other than
            ' EmptyDateValue marks the record as deleted.
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' This column has no table default and is not in the INSERT column list. AddNew fills
            ' it in memory, and database loads replace it. A DBNull value reads as Nothing, that
            ' is, Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
     UIHint("HiddenInput"),
     DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp As [Byte]()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), [Byte]())
            End If
        End Get
        Set(ByVal value As [Byte]())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecordUsingDatabase enforces this id as unique among the rows it counts, so at most
    ''' one container is expected per inwards receipt.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "InwardsReceiptId"),
    Required(ErrorMessage:="Inwards Receipt is required"),
    UIHint("DDLInwardsReceipts"),
    RadListFilter(True, 0),
    DisplayName("Inwards Receipt")>
    Public Property InwardsReceiptId As Integer
        Get
            Return CInt(mDataRow("InwardsReceiptId"))
        End Get
        Set(value As Integer)
            mDataRow("InwardsReceiptId") = value
        End Set
    End Property

    ''' <summary>
    ''' This works the same way as the ContainerType cache: the receipt is reloaded only when
    ''' InwardsReceiptId changes, -1 gives a blank object, and a failed open clears the cache and
    ''' throws.
    ''' </summary>
    Private _inwardsReceipt As InwardsReceipt
    Public ReadOnly Property InwardsReceipt As InwardsReceipt
        Get
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()
            End If

            With _inwardsReceipt
                If CInt(.ID) <> InwardsReceiptId Then
                    If InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim iRslt As IMethodResult = .OpenRecord(InwardsReceiptId)
                        If iRslt.Result <> IMethodResult.MethodResultStatus.Success Then
                            _inwardsReceipt = Nothing
                            Throw New ApplicationException(
                                String.Concat("Unable to open ", .ClassNameAsWords,
                                              " record. ", iRslt.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, "AvailableDate"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     DisplayName("Available Date")>
    Public Property AvailableDate As Date
        Get
            ' Unlike DeletedDate, no normalisation is applied. A new row starts at
            ' Constants.EmptyDateValue from the column default.
            Return CDate(mDataRow("AvailableDate"))
        End Get
        Set(value As Date)
            mDataRow("AvailableDate") = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "UseShipmentAvailableDate"),
     UIHint("CheckBox"),
     DisplayName("Use Shipment Available Date")>
    Public Property UseShipmentAvailableDate As Boolean
        Get
            ' New rows default to True through the column definition in mDataTableInit.
            Return CBool(mDataRow("UseShipmentAvailableDate"))
        End Get
        Set(value As Boolean)
            mDataRow("UseShipmentAvailableDate") = value
        End Set
    End Property

#End Region

#Region " Public Subs "

    ''' <summary>
    ''' Replaces mDataRow outright, so any unsaved values are dropped. The cached linked objects
    ''' stay but are re-checked against the new ids on their next read.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0    'This is because we need to have a non-null OldId
        RecordIsDeleted = False 'set up for audit trail processing
        ' CreatedDateTime is stamped with the local clock here, but the INSERT does not send it.
        mDataRow = CreateDataRow()
        '---------------------------------------
        'Set default values for fields required
        '---------------------------------------
        'Manual properties
        mDataRow("CreatedDateTime") = Date.Now

        ' Written to the row directly rather than through the DeletedDate setter. RecordIsDeleted
        ' has already been set to False above, so the two still agree.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but clears the id and marks the object new, so the next SaveRecord
    ''' inserts a copy. The copy keeps InwardsReceiptId, so the uniqueness check will count the
    ''' original row unless that id is changed first.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0    'This is because we need to have a non-null OldId
        'set up for audit trail processing
        mDataRow("ShippingContainerId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query. Any other value must convert with CInt, so a
    ''' non-numeric value throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A separate instance supplies a fresh row from its own table, so the base overload gets a
        ' row with this table's column defaults. The base overload is given the column list from
        ' FieldNames.
        Dim newRow As DataRow = New ShippingContainer(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Looks up an id by code through the base class and returns it typed as Integer.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the columns in the same order as mDataTableInit defines them.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

#Region " Open Record Methods "

    ''' <summary>
    ''' An id of 0 fails at once without a query. CInt(Nothing) is also 0, so a missing id takes the
    ''' same path.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure,
                                        "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by the linked receipt instead of by primary key. Because saves keep InwardsReceiptId
    ''' unique among the rows they count, this normally finds at most one container.
    ''' </summary>
    Public Function OpenRecordByInwardsReceiptId(ByVal inwardsReceiptId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .InwardsReceiptId() = inwardsReceiptId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' This existence check uses the same filter as OpenRecordByInwardsReceiptId, including the
    ''' constructor's default DeletedDate parameter.
    ''' </summary>
    Public Function RecordExistsForInwardsReceiptId(ByVal inwardsReceiptId As Integer) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .InwardsReceiptId() = inwardsReceiptId
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region

#Region " Save Methods "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Remote client types hand the whole object to the provider. Every other client validates and
    ''' writes straight to the database.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult()
        ' The action is captured before the save, because mbIsNew is cleared once an insert
        ' succeeds. The audit and the broadcast still need to report Added.
        Dim rtype As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            rtype = IObjectEvents.zalbeRexAction.Added
        Else
            rtype = IObjectEvents.zalbeRexAction.Updated
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UltraThin, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Dim providerResult As New MethodResult()
                ' The provider fills providerResult.ErrorMessage itself. Events are raised only
                ' when it reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(
                    CType(Me, IDataObject), providerResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(rtype, ID)
                    providerResult.Result = (IMethodResult.MethodResultStatus.Success)
                Else
                    providerResult.Result = (IMethodResult.MethodResultStatus.ProviderFailure)
                End If
                Return providerResult

            Case Else

                ' Cleared at the start so that only a concurrency miss in this call leaves it set.
                ReOpenRequired = False

                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Database rules are added to the same list, so one failed save can report field
                ' errors, a duplicate receipt and a stale timestamp together.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                Else
                    ' An unchanged record returns Success without SQL, audit or broadcast, and
                    ' mbIsNew and OldId are left as they were.
                    If HasChanges = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        Try

                            Dim update As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            ' The UPDATE matches on both id and timestamp. Example: two users load
                            ' timestamp T, and the first save changes it to T2. The second user's
                            ' WHERE still carries T, affects 0 rows, and lands here.
                            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, update) = 0 Then
                                ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.DbConcurrencyFailure)
                            End If
                            If mbIsNew Then
                                'Update the Database Id to the object
                                mDataRow("ShippingContainerId") = CInt(mDb.GetParameterValue(update, "ReturnId"))
                            End If

                            If ("ConcurTimeStamp".Length > 0) _
                                Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(update, "ConcurTimeStamp")
                            ' The audit runs before AcceptChanges, while the DataRow still holds
                            ' both its original and its current versions.
                            SaveRecordAudit(rtype)
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then Broadcast(rtype, ID)
                            ' OldId now points at the saved row, so the next update and timestamp
                            ' check target it.
                            OldId = ID

                            '...and make sure the object knows that the update has already been done
                            mbIsNew = False
                            result.Result = IMethodResult.MethodResultStatus.Success
                        Catch ex As Exception
                            ' On an exception, mbIsNew and OldId are left unchanged, so retrying a
                            ' failed insert tries the insert again.
                            result = New MethodResult("Error Saving Shipping Container", ex)
                        End Try

                        Return result
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' Adds link rows for checked values and removes those for unchecked values. Remote clients
    ''' pass the whole request to the provider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(
        ByVal datObject As IDataObject,
        ByVal parentObjectTypeName As String,
        ByVal parentId As Object,
        ByVal checkedValues As Object(),
        ByVal unCheckedValues As Object(),
        ByVal optionalArgument As Object) _
        As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UltraThin, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Dim providerResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(
                    CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues,
                    optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = (IMethodResult.MethodResultStatus.Success)
                Else
                    providerResult.Result = (IMethodResult.MethodResultStatus.ProviderFailure)
                End If
                Return providerResult
            Case Else

                Dim parId As Integer = CInt(parentId)
                Dim fArgs As New FilterArguments()
                With fArgs
                    ' For each checked value, a RecordExists test runs and, when it is False,
                    ' AddNew is followed by SaveRecord without broadcasting. The first failed save
                    ' is returned, and any remaining values are skipped.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim newId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If (Not RecordExists(fArgs)) Then
                            AddNew()

                            'Add new record for link
                            Dim saveResult As IMethodResult = SaveRecord(False)

                            'Put any custom constraints here 

                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If

                        End If
                    Next

                    ' Each unchecked value is used as a primary key. A matching row is deleted
                    ' with EnforceDelete set, and the first failure ends the method.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim newId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = newId
                        If RecordExists(fArgs) Then
                            'Need to delete this record
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(fArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then

                                'Put any custom constraints here 

                                Return deleteResult
                            End If
                        End If
                    Next

                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>
    ''' This private Boolean form of the parameterless save reports only whether the result was
    ''' Success.
    ''' </summary>
    Private Overloads Function SaveRecord(ByVal e As System.EventArgs) As Boolean
        Dim saveResult As IMethodResult = SaveRecord()
        Return (saveResult.Result = IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    '* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *
    '*  NOTE: following methods assist the readablility of Save Methods SaveRecord() &
    '*         SaveRecord(ByVal broadCastEvents As Boolean) above
    '* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *

    Protected Overrides Function SaveRecordDbCommandCreate(
        ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
        ByVal bIsInsert As Boolean) As Common.DbCommand
        ' The choice between INSERT and UPDATE follows mbIsNew, while bIsInsert sets the timestamp
        ' parameter's direction. SaveRecord passes mbIsNew for both, so they agree.
        Dim myCommand As Common.DbCommand
        If mbIsNew Then
            myCommand = CreateInsertDbCommand(myDb)
        Else
            myCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCommand, bIsInsert)
        Return myCommand
    End Function

    ''' <summary>
    ''' Neither the identity column nor CreatedDateTime is in the column list, so both get their
    ''' values from the table.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(
        ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim sbSql As New StringBuilder()
        sbSql.Append("INSERT INTO ")
        sbSql.Append(TABLE_NAME)
        sbSql.Append("(")
        sbSql.Append(DISPLAY_FIELDNAME)
        sbSql.Append(", TemperatureSetting")
        sbSql.Append(", VentSetting")
        sbSql.Append(", ContainerTypeId")
        sbSql.Append(", HumiditySetting")
        sbSql.Append(", DeletedDate")
        sbSql.Append(", InwardsReceiptId")
        sbSql.Append(", AvailableDate")
        sbSql.Append(", UseShipmentAvailableDate")
        sbSql.Append(") VALUES(")
        sbSql.Append(" @ShippingContainerNumber")
        sbSql.Append(", @TemperatureSetting")
        sbSql.Append(", @VentSetting")
        sbSql.Append(", @ContainerTypeId")
        sbSql.Append(", @HumiditySetting")
        sbSql.Append(", @DeletedDate")
        sbSql.Append(", @InwardsReceiptId")
        sbSql.Append(", @AvailableDate")
        sbSql.Append(", @UseShipmentAvailableDate")
        ' This second statement runs in the same batch, so SCOPE_IDENTITY still refers to the row
        ' just inserted. It returns both that id and the row's new timestamp through output
        ' parameters.
        sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ShippingContainer] WHERE ShippingContainerId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sbSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(
        ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim sbSql As New StringBuilder()
        sbSql.Append("UPDATE ")
        sbSql.Append(TABLE_NAME)
        sbSql.Append(" SET ")
        ' The SET clause comes from the base class's SaveRecordUpdateSQLGet. The parameter names
        ' it uses must match those added in SaveRecordDbCommandCreateAddParameters.
        sbSql.Append(SaveRecordUpdateSQLGet())
        sbSql.Append(" WHERE ShippingContainerId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This SELECT runs even when the UPDATE matched nothing. SaveRecord decides on a
        ' concurrency failure from the row count returned by ExecuteNonQuery.
        sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ShippingContainer] WHERE ShippingContainerId=@WhereId")
        Dim myCommand As Common.DbCommand = myDb.GetSqlStringCommand(sbSql.ToString)
        ' The WHERE clause uses OldId, the id the row was loaded with, rather than the current ID
        ' value.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)
        Return myCommand

    End Function

    ''' <summary>
    ''' Adds one input parameter per saved column, plus the two outputs that the INSERT and UPDATE
    ''' batches fill.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(
        ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
        ByVal myDbCommand As DbCommand,
        ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ShippingContainerNumber)
        myDb.AddInParameter(myDbCommand, "TemperatureSetting", DbType.Decimal, TemperatureSetting)
        myDb.AddInParameter(myDbCommand, "VentSetting", DbType.Decimal, VentSetting)
        myDb.AddInParameter(myDbCommand, "ContainerTypeId", DbType.Int32, ContainerTypeId)
        myDb.AddInParameter(myDbCommand, "HumiditySetting", DbType.Decimal, HumiditySetting)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "InwardsReceiptId", DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "AvailableDate", DbType.DateTime, AvailableDate)
        myDb.AddInParameter(myDbCommand, "UseShipmentAvailableDate", DbType.Boolean, UseShipmentAvailableDate)

        ' The cast means the command must be a SQL Server command, or it throws
        ' InvalidCastException. The parameter is added with its "@" prefix, unlike the ones added
        ' through myDb.
        Dim param = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert there is no old timestamp to compare against, so the value is only
            ' returned.
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            ' On update, the loaded timestamp goes in for the WHERE comparison, and the batch's
            ' SELECT writes the new one back into the same parameter.
            param.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
    
#End Region

#Region " Validate Methods "

    ''' <summary>
    ''' Do on screen validation here
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This method is used by the Save Record Method</remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' These checks need no database: an empty or Nothing number, or a link id of exactly 0, is
        ' reported.
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(ShippingContainerNumber) Then _
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Number must be specified."))
        If ContainerTypeId = 0 Then _
            errors.Add(New ValidateRecordResult("ContainerTypeId", "Container Type must be specified."))
        If InwardsReceiptId = 0 Then _
            errors.Add(New ValidateRecordResult("InwardsReceiptId", "Inwards Receipt must be specified."))

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Counts other rows with the same InwardsReceiptId. Example: saving the row with ID 7 and
        ' receipt 42 looks for receipt 42 with ID <> 7. Any such row is a duplicate.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .InwardsReceiptId() = InwardsReceiptId
            ' For a new record the ID is 0, so every existing row with that receipt id is counted.
            .Id("<>") = CInt(ID)

            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult("InwardsReceiptId",
                                                    "A record with this Inwards Receipt already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

            If Not IsTimeStampCurrent() _
                Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

        End With
    End Sub

#End Region

    ''' <summary>
    ''' Builds a filter on the loaded id and the timestamp held in memory, and passes it to the base
    ''' overload to decide.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(OldId) 'important to test using the old (actual) id
            .ConcurTimeStamp() = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

#Region " Delete Methods "

    ''' <summary>
    ''' Remote clients delegate to the provider. Otherwise the record is opened, checked, its
    ''' children removed, the row deleted, and the deletion audited and broadcast, in that order.
    ''' </summary>
    Public Overrides Function DeleteRecord(
        ByVal value As Object,
        ByVal broadCastEvents As Boolean,
        ByVal ignoreWarnings As Boolean) _
        As IMethodResult

        ' Only a boxed Integer zero matches here. Other id values go on to the provider or to
        ' OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure,
                                    "Unable to delete " & ClassNameAsWords & " & record where ShippingContainerId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UltraThin, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Dim providerResult As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(
                    CType(Me, IDataObject), value, ignoreWarnings, EnforceDelete, providerResult.ErrorMessage) _
                    Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    providerResult.Result = (IMethodResult.MethodResultStatus.Success)
                Else
                    providerResult.Result = (IMethodResult.MethodResultStatus.ProviderFailure)
                End If
                Return providerResult
            Case Else

                Try
                    ' This loads the target row into this object, replacing its current data. The
                    ' DeletedDate tested next is the one just read.
                    Dim resultCheck As IMethodResult = OpenRecord(value)
                    ' When DeletedDate is earlier than the server's current date and EnforceDelete
                    ' is False, the method returns Success without running the delete command.
                    If resultCheck.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If resultCheck.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return resultCheck
                    End If
                    resultCheck = DeleteRecordOK(value, True) 'Check that a relationship doesn't exists with another table
                    If resultCheck.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return resultCheck
                    End If
                    ' DeleteChildren gets the same broadcast and warning flags, so child deletions
                    ' can raise their own events.
                    resultCheck = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If resultCheck.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return resultCheck
                    End If

                    Dim deleteArgs As New FilterArguments()
                    With deleteArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                    End With
                    ' The delete command is built by the base class from a filter holding only the
                    ' primary key.
                    Using delete As DbCommand = CreateDeleteDbCommand(deleteArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, delete)

                    End Using
                    ' RecordIsDeleted is set before DeleteRecordAudit, so the audit sees the
                    ' record as deleted.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    If TypeOf ex Is SqlClient.SqlException Then
                        ' SQL Server error 547 is a constraint conflict. The raw message is
                        ' converted into the application's foreign-key wording.
                        If DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Shipping Container' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failure and becomes Success only on the paths that allow the
        ' delete.
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UltraThin, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(
                    CType(Me, IDataObject), value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) _
                    Then
                    result.Result = (IMethodResult.MethodResultStatus.Success)
                Else
                    result.Result = (IMethodResult.MethodResultStatus.Failure)
                End If
                Return result
            Case Else

                ' On the direct path the checks run in a fixed order: an error message blocks
                ' first, then ignoreWarnings allows, then a warning message blocks.
                Dim objectNameAsWords As String = ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Success

                Return result
        End Select
    End Function
    
    Public Overrides Function DeleteRecordsByIds(
        ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean,
        allowEnforcedDelete As Boolean) As IMethodResult

        ' A new instance without a transaction is passed to the base implementation, along with
        ' the ids and flags.
        Return DeleteRecordsByIds(New ShippingContainer(mSysArgs), ids, broadCastEvents, ignoreWarnings,
                                  allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' WARNING: This function will delete all records in this data table
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter carries only what the FilterArguments constructor adds, so the rows removed
        ' are those matching the default DeletedDate parameter. No events are broadcast and
        ' warnings are not ignored.
        Dim filtArgs = New FilterArguments()
        Return DeleteRecordsByFilterArguments(filtArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled here, so this always reports Success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(
        ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) _
        As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Shipping Container", ex)
        End Try
    End Function

    ''' <summary>
    ''' To allow for easy delete of child objects and then override to this method and add
    ''' specific delete arguments which we want to enforce.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' With EnforceDelete set, ClearFilterParameters runs first. Otherwise the constructor's
        ' default DeletedDate parameter stays in the filter along with the caller's key.
        Dim filterArgs = New FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every container with the given ContainerTypeId, passing the event and warning flags
    ''' through to the base method.
    ''' </summary>
    Public Overloads Function DeleteRecordsByContainerTypeId(
        ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As _
        IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.ContainerTypeId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as the container-type version, but keyed on the linked inwards receipt.
    ''' </summary>
    Public Overloads Function DeleteRecordsByInwardsReceiptId(
        ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As _
        IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.InwardsReceiptId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " ReActive Methods "

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance is loaded and saved, so the fields held by this object are not
        ' changed.
        Dim containerRecord As New ShippingContainer(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = containerRecord.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' One minute before the recorded deletion time is passed on, so child rows deleted at
        ' about the same moment still fall inside the window.
        Dim originalDeletedDate = containerRecord.DeletedDate.AddMinutes(-1)

        ' The DeletedDate setter also resets RecordIsDeleted to False.
        containerRecord.DeletedDate = Constants.EmptyDateValue
        ' This save runs the full validation, so a newer container already holding the same
        ' InwardsReceiptId blocks the reactivation with an exception.
        result = containerRecord.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Has no child records to reactivate, so it does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub


#End Region

#End Region

#Region "Specialised Methods"

    '* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *
    '* These methods do not return a data set for the primary object, thus
    '* they are specialised methods rather than default cls methods
    '* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *

    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of ShippingContainer)
        ' Builds full business objects. The column list matches GetOpenRecordSelect, so
        ' OpenRecordByDataRow finds every field.
        Dim objs As New List(Of ShippingContainer)

        'Create the SQL Statement
        Dim sFields As String =
                "SELECT  ShippingContainerId, ShippingContainerNumber, " +
                "TemperatureSetting, VentSetting, ContainerTypeId, " +
                "HumiditySetting, DeletedDate, CreatedDateTime, " +
                "ConcurTimeStamp, InwardsReceiptId, AvailableDate, UseShipmentAvailableDate" +
                " FROM [dbo].[ShippingContainer]"

        Dim sOrderBy As String = String.Empty
        Dim datTable As DataTable
        ' Data.CreateCommand combines the SELECT, the filter's WHERE parameters and the empty
        ' ORDER BY, so row order is whatever the database returns.
        Using fetch As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFields, sOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, fetch)
        End Using

        For Each datrow As DataRow In datTable.Rows
            ' Each row gets its own instance sharing this object's system arguments and
            ' transaction, so later saves on them join the same transaction.
            Dim obj As New ShippingContainer(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datrow)
            objs.Add(obj)
        Next

        Return objs
    End Function

    ''' <summary>
    ''' Lists with a default filter, which holds only the constructor's DeletedDate parameter.
    ''' </summary>
    Public Function ShippingContainers() As IQueryable(Of ShippingContainer)
        Return ShippingContainers(New FilterArguments())
    End Function

    ''' <summary>
    ''' This uses the same query as ListByFilterArguments, but exposes the result as IQueryable.
    ''' </summary>
    Private Function ShippingContainers(
        ByVal filterArgs As IFilterArguments) _
        As IQueryable(Of ShippingContainer)

        Dim objectList As New List(Of ShippingContainer)

        'Create the SQL Statement
        Dim sFields As String =
                "SELECT  ShippingContainerId, ShippingContainerNumber, " +
                "TemperatureSetting, VentSetting, ContainerTypeId, " +
                "HumiditySetting, DeletedDate, CreatedDateTime, " +
                "ConcurTimeStamp, InwardsReceiptId, AvailableDate, UseShipmentAvailableDate" +
                " FROM [dbo].[ShippingContainer]"

        Dim sOrderBy As String = String.Empty
        Dim datTable As DataTable
        Using fetch As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFields, sOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, fetch)
        End Using

        For Each datrow As DataRow In datTable.Rows
            Dim obj As New ShippingContainer(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datrow)
            objectList.Add(obj)
        Next

        ' The queryable wraps an in-memory array. Any LINQ applied afterwards runs over the loaded
        ' objects, not as SQL.
        Return objectList.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' This is the lightweight list of id and number. Remote clients get the provider's table
    ''' instead.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim listSql As String
        Dim listSqlOrderBy As String
        Dim listSqlGroupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UltraThin, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only an empty OptionalStringArgument has a query defined. Any other value throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listSql = LIST_SQL
                        listSqlOrderBy = LIST_SQL_ORDER_BY
                        listSqlGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter and passed with the filter itself, so
                ' its parameters can be bound to the command.
                Dim filterWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Using listCmd As System.Data.Common.DbCommand =
                          Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, filterWhere, listSqlOrderBy, listSqlGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, listCmd)
                End Using
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns an ID and Number pair for drop-down lists, ordered by number. Any non-empty
    ''' OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sFields As String
        Dim sOrderBy As String
        Dim sOrderByForComboControl As String

        Select Case filterArgs.OptionalStringArgument
            Case "" 'Standard
                sOrderByForComboControl = ""
                sOrderBy = ""
                sFields =
                        "SELECT  [dbo].[ShippingContainer].ShippingContainerId As [ID], " +
                        "[dbo].[ShippingContainer].ShippingContainerNumber AS [Number] " +
                        "FROM [dbo].[ShippingContainer]"
                ' This replaces the empty ORDER BY set a few lines above.
                sOrderBy =
                    " ORDER BY [dbo].[ShippingContainer].ShippingContainerNumber ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sFields, sWhere, sOrderBy, sOrderByForComboControl)

    End Function

    ''' <summary>
    ''' Tests uniqueness of InwardsReceiptId against other rows already in a DataTable, the same
    ''' rule that ValidateRecordUsingDatabase applies in the database.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields As String() = {"InwardsReceiptId"}
        
        ' The property-level names are converted to the column names used in the table before the
        ' comparison.
        uniqueFields = GetMappedFieldNames(uniqueFields)
        
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a default one before its OptionalStringArgument is read.
    ''' </summary>
    Public Overrides Function FetchList(
        ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim sFields As String
        Dim sOrderBy As String

        Select Case filterArgs.OptionalStringArgument
            Case "" 'Standard

                ' The grid query joins both linked tables with INNER JOIN, so a container whose
                ' ContainerTypeId or InwardsReceiptId has no matching row is left out. The joined
                ' id columns keep their own names, and the others get display aliases.
                sFields =
                    "SELECT " &
                    "[dbo].[ShippingContainer].ShippingContainerId" & _
                    " AS [ID]" &
                    ", [dbo].[ShippingContainer].ShippingContainerNumber" & _
                    " AS [Number]" &
                    ", [dbo].[ShippingContainer].TemperatureSetting" & _
                    " AS [Temperature Setting]" &
                    ", [dbo].[ShippingContainer].VentSetting" & _
                    " AS [Vent Setting]" &
                    ", dbo.ContainerType.ContainerTypeId" &
                    ", dbo.ContainerType.ContainerTypeDescription" & _
                    " AS [Container Type]" &
                    ", [dbo].[ShippingContainer].HumiditySetting" & _
                    " AS [Humidity Setting]" &
                    ", [dbo].[ShippingContainer].DeletedDate" & _
                    " AS [Deleted Date]" &
                    ", [dbo].[ShippingContainer].ConcurTimeStamp" & _
                    " AS [Concur Time Stamp]" &
                    ", dbo.InwardsReceipt.InwardsReceiptId" &
                    ", dbo.InwardsReceipt.InwardsReceiptNumber" & _
                    " AS [Inwards Receipt]" &
                    ", [dbo].[ShippingContainer].AvailableDate" & _
                    " AS [Available Date]" &
                    ", [dbo].[ShippingContainer].UseShipmentAvailableDate" & _
                    " AS [Use Shipment Available Date]" &
                    " FROM [dbo].[ShippingContainer] " &
                    " INNER JOIN dbo.ContainerType" &
                    " ON [dbo].[ShippingContainer].[ContainerTypeId] = dbo.ContainerType.[ContainerTypeId]" &
                    " INNER JOIN dbo.InwardsReceipt" &
                    " ON [dbo].[ShippingContainer].[InwardsReceiptId] = dbo.InwardsReceipt.[InwardsReceiptId]"

                sOrderBy = ""
            Case Else

                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim where1 As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The caller's orderBySql and the local, empty sOrderBy are both passed to the base
        ' FetchList.
        Return (FetchList(filterArgs, sFields, where1, orderBySql, sOrderBy))
    End Function

    ''' <summary>
    ''' On the direct database path no fetch names are defined, so every name throws
    ''' NotImplementedException. Only remote clients get a DataSet.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String,
                                                    ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UltraThin, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName

                    Case Else
                        Throw New NotImplementedException(
                            "FetchName = " & fetchName &
                            " is not supported for " & Me.GetType.Name)

                End Select
        End Select

    End Function

    ''' <summary>
    ''' On the direct path no method names are handled: errmsg is set and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(
                                                 ByVal methodName As String,
                                                 ByVal szData As String,
                                                 ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UltraThin, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName &
                            " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select
    End Function

    ''' <summary>
    ''' This DataSet overload behaves the same way: the provider handles remote clients, and direct
    ''' calls report the name as unsupported.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(
                                                 ByVal fetchName As String,
                                                 ByVal dsData As DataSet,
                                                 ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UltraThin, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return (False)
                End Select

        End Select

    End Function

#Region " . . .List As Typed Objects "

    Public Function ListAsShippingContainers() As List(Of ShippingContainer)
        Return ListAsShippingContainers(Nothing)
    End Function

    ''' <summary>
    ''' The public overload passes Nothing as the filter, so Data.CreateCommand receives no filter
    ''' object.
    ''' </summary>
    Private Function ListAsShippingContainers(ByVal filterArgs As IFilterArguments) As List(Of ShippingContainer)

        Dim objectList As New List(Of ShippingContainer)

        'Create the SQL Statement
        Dim sFields As String =
                "SELECT  ShippingContainerId, ShippingContainerNumber, " +
                "TemperatureSetting, VentSetting, ContainerTypeId, " +
                "HumiditySetting, DeletedDate, CreatedDateTime, " +
                "ConcurTimeStamp, InwardsReceiptId, AvailableDate, UseShipmentAvailableDate" +
                " FROM [dbo].[ShippingContainer]"

        Dim sOrderBy As String = String.Empty
        Dim datTable As DataTable
        Using fetch As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sFields, sOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, fetch)
        End Using

        For Each datrow As DataRow In datTable.Rows
            Dim obj As New ShippingContainer(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datrow)
            objectList.Add(obj)
        Next

        Return objectList
    End Function

    Public Function ListAsShippingContainersWithProperties(
        ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) _
        As List(Of ShippingContainer)

        Dim objectList As New List(Of ShippingContainer)

        ' The base class returns Object, cast here to a DataTable. A different return type would
        ' throw InvalidCastException.
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each datrow As DataRow In datTable.Rows
            Dim obj As New ShippingContainer(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datrow)
            objectList.Add(obj)
        Next

        Return objectList
    End Function

#End Region
#End Region

#Region ".   .   .   . Fields and their Values "

    ''' <summary>
    ''' Each helper in this region adds DeletedDate("&gt;=") with the given date to a new
    ''' FilterArguments and, where it has one, an equality filter on the named key. For example, a
    ''' date d keeps rows whose DeletedDate is on or after d.
    ''' </summary>
    Public Function ShippingContainersByContainerTypeId(
        ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ShippingContainer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ContainerTypeId() = value

        ' Goes through the private ShippingContainers overload, so the result is an in-memory
        ' queryable.
        Return ShippingContainers(filterArgs)
    End Function

    Public Function ListAsDataTableByContainerTypeId(ByVal value As Integer,
            ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ContainerTypeId() = value

        ' Goes through ListAsDataTable, so remote clients are still routed to the provider.
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsShippingContainersByContainerTypeId(
        ByVal value As Integer,
        ByVal deletedDate As Date) As List(Of ShippingContainer)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ContainerTypeId() = value

        Return ListAsShippingContainers(filterArgs)
    End Function

    Public Function FetchListForComboControlByContainerTypeId(
        ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ContainerTypeId() = value

        ' Returns only the ID and Number columns, ordered by number.
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ShippingContainersByDeletedDate(
        ByVal value As Date) As IQueryable(Of ShippingContainer)
        Dim filterArgs As New FilterArguments
        ' No key filter is added here; only the DeletedDate lower bound applies.
        filterArgs.DeletedDate(">=") = value

        Return ShippingContainers(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsShippingContainersByDeletedDate(
        ByVal value As Date) As List(Of ShippingContainer)

        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsShippingContainers(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(
        ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function ShippingContainersByInwardsReceiptId(
        ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ShippingContainer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        ' Because InwardsReceiptId is kept unique on save, this usually yields at most one
        ' container.
        filterArgs.InwardsReceiptId() = value

        Return ShippingContainers(filterArgs)
    End Function

    Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId() = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsShippingContainersByInwardsReceiptId(ByVal value As Integer,
                                                                   ByVal deletedDate As Date) As List(Of ShippingContainer)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId() = value

        Return ListAsShippingContainers(filterArgs)
    End Function

    Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId() = value

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByContainerTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
  
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ContainerTypeId() = value

        ' The count comes from the base RecordCount using the two filters set above.
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
  
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        ' Counts every row whose DeletedDate is on or after the given date.
        Return RecordCount(filterArgs)

    End Function

    Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId() = value

        ' Counts rows for one receipt; ValidateRecordUsingDatabase relies on a count like this to
        ' detect duplicates.
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments,
                   ByVal transaction As DbTransaction)

        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the words used in messages built from ClassNameAsWords and turns on deleted-date
    ''' handling for this type after the base set-up has run.
    ''' </summary>
    Protected Overrides Sub NewCommon(
                                ByVal sysArgs As ISystemArguments,
                                ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

#End Region

#Region " Class Related SQL Strings "

    '* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *
    '*  NOTE: LIST_SQL & LIST_SQL_ORDER_BY are used by 
    '* ListAsDataTable(ByVal filterArgs As IFilterArguments)
    '* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *
    
    Private Const LIST_SQL As String =
            "SELECT ShippingContainerId, " &
            DISPLAY_FIELDNAME & " As [Shipping Container Number]" &
            " FROM [dbo].[ShippingContainer]"

    ''' <summary>
    ''' Orders the lightweight list by container number.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String =
            " ORDER BY " & DISPLAY_FIELDNAME

    ''' <summary>
    ''' The column list must stay in step with mDataTableInit and FieldNames, because the rows it
    ''' returns are loaded into the same DataRow layout.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return ("SELECT  ShippingContainerId, ShippingContainerNumber, " +
                "TemperatureSetting, VentSetting, ContainerTypeId, " +
                "HumiditySetting, DeletedDate, CreatedDateTime, " +
                "ConcurTimeStamp, InwardsReceiptId, AvailableDate, UseShipmentAvailableDate" +
                " FROM [dbo].[ShippingContainer]")
    End Function

#End Region

    ''' <summary>
    ''' Exposes the row as a dictionary for transfer, for example to or from the provider used by
    ''' remote clients.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))

            ' An object that has never been initialised gets a data row first, so the copy has
            ' somewhere to go.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)

            ' After the copy, OldId, mbIsNew and RecordIsDeleted are worked out from the incoming
            ' values. An id of 0 arrives as a new record that still needs inserting.
            OldId = ID
            mbIsNew = (CInt(mDataRow("ShippingContainerId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

#Region " Data Table Init "

''' <summary>
''' Defines the in-memory columns with the defaults that every new row starts from. Names and types
''' must match the SELECT lists and the save parameters.
''' </summary>
Protected Overrides Sub mDataTableInit()

    mDataTable = New DataTable

    With mDataTable
        Dim mDataColumn As New DataColumn("ShippingContainerId", GetType(Integer))
        ' 0 is the "unsaved" id, which OpenRecord and RecordData treat as new.
        mDataColumn.DefaultValue = 0
        .Columns.Add(mDataColumn)
        mDataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
        mDataColumn.DefaultValue = ""
        .Columns.Add(mDataColumn)
        mDataColumn = New DataColumn("TemperatureSetting", GetType(Decimal))
        mDataColumn.DefaultValue = 0
        .Columns.Add(mDataColumn)
        mDataColumn = New DataColumn("VentSetting", GetType(Decimal))
        mDataColumn.DefaultValue = 0
        .Columns.Add(mDataColumn)
        mDataColumn = New DataColumn("ContainerTypeId", GetType(Integer))
        ' -1 marks "no container type chosen" and makes the ContainerType property return a blank
        ' object instead of opening a record.
        mDataColumn.DefaultValue = -1
        .Columns.Add(mDataColumn)
        mDataColumn = New DataColumn("HumiditySetting", GetType(Decimal))
        mDataColumn.DefaultValue = 0
        .Columns.Add(mDataColumn)
        mDataColumn = New DataColumn("DeletedDate", GetType(Date))
        mDataColumn.DefaultValue = Constants.EmptyDateValue
        .Columns.Add(mDataColumn)
        mDataColumn = New DataColumn("CreatedDateTime", GetType(Date))
        ' No default is set, so this is DBNull until AddNew or a database load fills it.
        .Columns.Add(mDataColumn)
        mDataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
        ' Setting Nothing leaves the column's default unset, so a fresh row reads back Nothing
        ' through the ConcurTimeStamp property.
        mDataColumn.DefaultValue = Nothing
        .Columns.Add(mDataColumn)
        mDataColumn = New DataColumn("InwardsReceiptId", GetType(Integer))
        ' Same -1 convention as ContainerTypeId, used by the InwardsReceipt property.
        mDataColumn.DefaultValue = -1
        .Columns.Add(mDataColumn)
        mDataColumn = New DataColumn("AvailableDate", GetType(Date))
        mDataColumn.DefaultValue = Constants.EmptyDateValue
        .Columns.Add(mDataColumn)
        mDataColumn = New DataColumn("UseShipmentAvailableDate", GetType(Boolean))
        ' New containers default to using the shipment's available date.
        mDataColumn.DefaultValue = True
        .Columns.Add(mDataColumn)
    End With

End Sub

#End Region

#Region " Filter Arguments Class "

    ''' <summary>
    ''' Each property records a column, DbType, value and comparison operator under TABLE_NAME. The
    ''' Data helpers later turn these into WHERE text and parameters.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional operator defaults to "=". ValidateRecordUsingDatabase passes "&lt;&gt;" to
        ''' exclude the record being saved.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ShippingContainerId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ShippingContainerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ShippingContainerNumber(Optional ByVal arithOperator As String = "=") As String
            Get

                ' Returns "" when no number filter has been set.
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")

            End Get
            Set(value As String)

                ' Sent as AnsiString, a non-Unicode parameter type.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)

            End Set
        End Property

        Public Property TemperatureSetting(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "TemperatureSetting", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "TemperatureSetting", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property VentSetting(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "VentSetting", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "VentSetting", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property ContainerTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ContainerTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ContainerTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HumiditySetting(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "HumiditySetting", 0D)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "HumiditySetting", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The getter's fallback is the bare default Date, not Constants.EmptyDateValue.
                Return GetFilterValue(TABLE_NAME, "DeletedDate", #12:00:00 AM#)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            ' Sets a from-to window on DeletedDate through the base class's SetDateRange.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", #12:00:00 AM#)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As [Byte]()
            Get
                ' Returns Nothing when no timestamp filter has been set. IsTimeStampCurrent sets
                ' one before asking the base class.
                Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, [Byte]()))
            End Get
            Set(value As [Byte]())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "InwardsReceiptId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AvailableDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "AvailableDate", #12:00:00 AM#)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "AvailableDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub AvailableDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "AvailableDate", fromDate, toDate)
        End Sub

        Public Property UseShipmentAvailableDate(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, "UseShipmentAvailableDate", False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, "UseShipmentAvailableDate", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the base class's default parameter on DeletedDate. Callers
        ''' that add DeletedDate("&gt;=") or clear the parameters build on or replace that starting
        ''' point.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Holds the column names as constants so callers can refer to fields without repeating string
    ''' literals.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and ShippingContainerId name the same column, so either can be used.
        ''' </summary>
        Public Const Id As String = "ShippingContainerId"
        Public Const ShippingContainerId As String = "ShippingContainerId"
        Public Const ShippingContainerNumber As String = "ShippingContainerNumber"
        Public Const TemperatureSetting As String = "TemperatureSetting"
        Public Const VentSetting As String = "VentSetting"
        Public Const ContainerTypeId As String = "ContainerTypeId"
        Public Const HumiditySetting As String = "HumiditySetting"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const AvailableDate As String = "AvailableDate"
        Public Const UseShipmentAvailableDate As String = "UseShipmentAvailableDate"

        ''' <summary>
        ''' The same SELECT text as GetOpenRecordSelect, available without an instance.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ShippingContainerId, ShippingContainerNumber, " +
                                              "TemperatureSetting, VentSetting, ContainerTypeId, " +
                                              "HumiditySetting, DeletedDate, CreatedDateTime, " +
                                              "ConcurTimeStamp, InwardsReceiptId, AvailableDate, UseShipmentAvailableDate" +
                                              " FROM [dbo].[ShippingContainer]"

        Public Shared Function ToArray() As String()
            ' The order matches the columns added in mDataTableInit. InitDataRow and GetFieldNames
            ' both rely on this list to know which columns to copy.
            Return New String() {"ShippingContainerId", "ShippingContainerNumber", TemperatureSetting,
                VentSetting, ContainerTypeId, HumiditySetting, DeletedDate, CreatedDateTime,
                ConcurTimeStamp, InwardsReceiptId, AvailableDate, UseShipmentAvailableDate}
        End Function
    End Class

End Class
